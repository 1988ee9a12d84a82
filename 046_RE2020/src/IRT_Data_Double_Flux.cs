using System.Xml.Serialization;

namespace RE2020
{
    public interface IRT_Data_Double_Flux : IRT_Data_Ventil_Meca_Partie_I
    {
        int Id_Et { get; }
        int Index { get; }
        string Name { get; }
        int Id_Puits_Climatique { get; }
        int Id_Puits_Hydraulique { get; }
        double Pch { get; }
        double Pfr { get; }
        RT_Type_Surventilation_Puits Synchro_Surventil_Puits { get; }
        RT_Type_Efficacite_Echangeur Type_eff_echangeur { get; }
        RT_Type_Rafnoc Is_Raf_noc { get; }
        double Epsilon { get; }
        RT_Oui_Non Is_ByPass { get; }
        /// <summary>
        /// Four bypass temperatures, one exterior and one interior for each of hiver and ete,
        /// alongside the Is_ByPass choice.
        /// </summary>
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
        /// The rafnoc parameters are plain double arrays, one per season; the type fixes no length,
        /// so readers must not assume one.
        /// </summary>
        double[] Param_Rafnoc_MiSaison { get; }
        double[] Param_Rafnoc_Ete { get; }
        double Pvent_rafnoc_rep { get; }
        double Pvent_rafnoc_souf { get; }
        RT_Type_Echangeur_Ventilation Type_Echangeur { get; }
        RT_Type_Echangeur_Detaille Type_Echangeur_Detaille { get; }
        RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur { get; }
    }
}
