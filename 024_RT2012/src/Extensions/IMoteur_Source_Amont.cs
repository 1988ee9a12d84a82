/*
 * Upstream source engine linked to a buffer space: it holds its NORBEMEX data, the thermodynamic
 * generators and the mechanical ventilation attached to it, and exposes temperatures, identifiers,
 * source types and tower and fan powers. Run_Temp_Amont takes no argument and returns nothing, so
 * its inputs and results are not in its signature.
 */
using System.ComponentModel.Composition;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RT2012.Extensions
{
    public interface IMoteur_Source_Amont : RT2012.Extensions.EspaceTampon.IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        NORBEMEX_Data_Source_Amont Data { get; set; }

        /// <summary>
        /// Settable list, so callers can replace it whole; elements are typed as thermodynamic
        /// generators.
        /// </summary>
        List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes { get; set; }

        IMoteur_Ventilation_Mecanique VMC_DF_SF_Extraction { get; set; }

        int Index { get; }

        D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale { get; }

        double Theta_Amont_Gnr { get; }

        double Theta_be { get; }

        int Id_Et { get; }

        int Id_DF_SF_Extraction { get; }

        int Id_Fl_Amont { get; }

        RT_Source_Amont_Eau Idamont_Eau_Type { get; }

        RT_Types_Source_Amont_Air Idamont_Air_Type { get; }

        double Theta_ET { get; set; }

        double Pvent_Gaine { get; } // Pvent_gaine

        double Qv_nom_tour { get; } // Qv_nom_tour

        double Theta_Es_Tour_Consigne { get; } // Theta_Es_Tour_Consigne

        double Pvent_Tour { get; } // Pvent_Tour

        double Ppompes_Tour { get; } // Ppompes_Tour

        void Run_Temp_Amont();

        /// <summary>
        /// aAut_gen_ch and aAut_gen_fr are ints, and aGenerateur_en_froid is typed as the general
        /// IMoteur_Generateur, not the thermodynamic type held in
        /// Generateurs_Thermodynamiques_connectes.
        /// </summary>
        void Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid);
    }
}
