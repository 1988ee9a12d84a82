/*
 * Counterpart of the repris flow for soufflage; IMoteur_Ventilation_Mecanique holds a list of
 * these as well. It has the same system and group index links, the same plain and _cond flow pairs
 * per CH, FR and ECS mode, and the same Ivent, interior air state, flags and three calculation
 * methods. It adds the state of the blown air itself, two _h_1 report flags, and settable Qsys_ch
 * and Qsys_fr values.
 */
using System;

namespace RE2020
{
    public interface IMoteur_Ventil_Specifique_Souffle
    {
        int Index { get; }
        int Index_Groupe { get; set; }
        double Ratfuitevc { get; set; }
        double A_cond_souf { get; set; }
        double R_souf { get; set; }
        int Index_Systeme_Mecanique { get; set; }
        double Qv_souf { get; set; }
        double Qv_souf_max { get; set; }
        double Qv_souf_cond { get; set; }
        double Qv_modeCH_souf { get; set; }
        double Qv_modeCH_souf_cond { get; set; }
        double Qv_modeFR_souf { get; set; }
        double Qv_modeFR_souf_cond { get; set; }
        double Qv_modeECS_souf { get; set; }
        double Qv_modeECS_souf_cond { get; set; }
        float[] Ivent { get; set; }
        int Ven_State { get; set; }
        double Qv_souf_fuites { get; }
        double Qv_souf_dep_inocc { get; }
        double Qv_souf_dep_occ { get; }
        /// <summary>
        /// Deperdition Ponts thermiques et gains internes RT 2005
        /// </summary>
        double Dugd { get; set; }
        /// <summary>
        /// These flags, like Theta_op_h_1, use the _h_1 suffix. They are settable, so a caller must
        /// write them before they are read.
        /// </summary>
        bool Is_Gen_report_Ch_h_1 { get; set; }
        bool Is_Gen_report_Fr_h_1 { get; set; }
        bool Irelance { get; set; }
        double C_vent_Qv { get; set; }
        /// <summary>
        /// Debit massique
        /// </summary>
        double Qm { get; }
        /// <summary>
        /// The soufflage air state is held as the density, W and temperature triple, parallel to
        /// the Rho_Int, W_Int and Temp_Int triple below.
        /// </summary>
        double Rho_Souff { get; set; }
        double W_Souff { get; set; }
        double Temp_Souff { get; set; }
        IMoteur_Echange_Air Echange_Air { get; }
        double Rho_Int { get; set; }
        double W_Int { get; set; }
        double Temp_Int { get; set; }
        int Aut_Ch_Int { get; set; }
        int Aut_Fr_Int { get; set; }
        bool Aut_Fr_Int_pro { get; set; }
        bool IsRelieClim { get; set; }
        double Theta_op_h_1 { get; set; }
        int I_rafnoc_active { get; set; }
        /// <summary>
        /// Settable, so a caller writes them in; the repris interface has no equivalent pair.
        /// </summary>
        double Qsys_ch { get; set; }
        double Qsys_fr { get; set; }

        double Calcul_Massique_Specifique();
        void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil);
        void Calcul_Debits_Volumiques();
    }

    /// <summary>
    /// DAV variant that adds Qv_souf_ZN_cond and Qv_souf_CH_cond to the inherited members.
    /// </summary>
    public interface IMoteur_Ventil_Specifique_Souffle_DAV : IMoteur_Ventil_Specifique_Souffle
    {
        double Qv_souf_ZN_cond { get; set; }
        double Qv_souf_CH_cond { get; set; }
    }
}
