using RentaRo;
using System;

namespace RT2012.Extensions
{
    /// <summary>
    /// Dual-flow ventilation input data, covering the exchanger, bypass thresholds, fan powers and
    /// night cooling.
    /// </summary>
    public interface IRT_Data_Double_Flux : IRT_Data_Ventil_Meca_Partie_I, IRT_Data_Ventilation_Mecanique
    {
        int Id_Et { get; }

        RT_Type_Rafnoc Is_Raf_noc { get; }

        double Epsilon { get; }

        /// <summary>
        /// Bypass temperature thresholds come as outdoor and indoor pairs, one pair for winter and
        /// one for summer.
        /// </summary>
        RT_Oui_Non Is_ByPass { get; }

        double T_ext_bp_hiver { get; }

        double T_int_bp_hiver { get; }

        double T_ext_bp_ete { get; }

        double T_int_bp_ete { get; }

        double UA { get; }

        double Pvent_base_souf { get; }

        double Pvent_pointe_souf { get; }

        double Pvent_base_rep { get; }

        double Pvent_pointe_rep { get; }

        double Pvent_souf_occ { get; }

        double Pvent_souf_inocc { get; }

        double Pvent_rep_occ { get; }

        double Pvent_rep_inocc { get; }

        /// <summary>
        /// Night-cooling parameter arrays for mid-season and summer; their length is not fixed by
        /// this contract.
        /// </summary>
        Double[] Param_Rafnoc_MiSaison { get; }

        Double[] Param_Rafnoc_Ete { get; }

        double Pvent_rafnoc_rep { get; }

        double Pvent_rafnoc_souf { get; }

        /// <summary>
        /// Type de l'échangeur de la vmc Double flux
        /// </summary>
        RT_Type_Echangeur_Ventilation Type_Echangeur { get; }

        /// <summary>
        /// Type détaillé de l'échangeur (Roue, Cross, CoFlux, Autres) rempli par l'utilisateur que si Type d'échangeur == Pas d'echangeur
        /// </summary>
        RT_Type_Echangeur_Detaille Type_Echangeur_Detaille { get; }

        /// <summary>
        /// Certificat d'efficacité de l'échangeur en champ 4
        /// </summary>
        RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur { get; }
    }
}
