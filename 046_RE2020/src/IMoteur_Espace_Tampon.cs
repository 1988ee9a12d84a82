/*
 * Declares the two-value E_Fr_Non_F enum and the IMoteur_Espace_Tampon contract. That contract is
 * an indexed object exposing Theta and three b_ coefficients, holds settable lists of connected
 * envelope and system elements, and has Init and Run entry points.
 */
using System;
using System.Xml.Serialization;
using System.Collections.Generic;

namespace RE2020
{
    public enum E_Fr_Non_F { Non_Fractionne, Fractionne };
    public interface IMoteur_Espace_Tampon
    {
        int Index { get; }
        double Theta { get; }
        double b_therm { get; }
        double b_solaire { get; }
        double b_ecl { get; }

        IList<IMoteur_Element_Enveloppe_Connecte_EspaceTampon> Elements_Enveloppe_Connectes_Collection { get; set; }
        IList<IMoteur_Element_Systeme_Connecte_Espace_Tampon> Elements_Systeme_Connectes_Collection { get; set; }

        void Init();
        void Run();
    }
}
