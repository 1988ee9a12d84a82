using ANO_Createur_Acteur;
using ANO_Createur_Acteur_WPF;
using ANO_Dimelec;
using ANO_DimElec_Network;
using ANO_DimElec_Network_WPF;
using ANO_Outils;
using ANO_Outils_WPF;
using ANO_Projet;
using ANO_Projet_WPF;
using System.Collections.Generic;
using ANO_Range;
using ANO_Range_WPF;
using RentaRo;
using RentaRoWPF;
using CSTB_Generic_CalculationService_WPF;
using RE2020.Extensions.Base;
using RE2020.Extensions.MoteurInterface_ActeurDesignAssistant;

namespace RE2020.Extensions.Ventilateur_Local
{
    /// <summary>
    /// Being an IList, the collection can be enumerated and indexed, and it also exposes totals
    /// over its units.
    /// </summary>
    public interface IMoteur_Ventilateur_Local_Collection : IList<IMoteur_Ventilateur_Local>
    {
        double Phi_Vent_Loc_vc { get; }

        double W_vent_loc { get; }

        /// <summary>
        /// Runs the units of the collection; the totals should be read afterwards.
        /// </summary>
        void Run();

    }
}
