/*
 * Describes one repris air flow; IMoteur_Ventilation_Mecanique holds a list of these. Each flow
 * carries its own volume flows for the CH, FR and ECS modes, with conditioned variants, plus the
 * interior air state (Rho_Int, W_Int, Temp_Int) and authorisation and relance flags. Computation
 * goes through Calcul_Debits_Volumiques, through Calcul_Debit_Massique, which takes an
 * IMoteur_Calcul_Ventil, and through Calcul_Massique_Specifique. The DAV sub-interface adds two
 * more conditioned flows.
 */
using System;

namespace RE2020
{
    public interface IMoteur_Ventil_Specifique_Repris
    {
        /// <summary>
        /// Debit de repris modulé suivant la puissance du système terminal
        /// </summary>
        double Qm { get; }
        /// <summary>
        /// ratio de fuite faible pente en VC
        /// </summary>
        double Ratfuitevc { get; set; }
        double A_cond_rep { get; set; }
        double R_rep { get; set; }
        int Index { get; }
        /// <summary>
        /// These link the flow to a mechanical system and to a group by integer index rather than
        /// by reference. Both are settable, so the owner can assign or change them.
        /// </summary>
        int Index_Systeme_Mecanique { get; set; }
        int Index_Groupe { get; set; }
        double Qv_rep_max { get; set; }
        double Qv_rep { get; set; }
        /// <summary>
        /// Every Qv_ flow comes as a plain and a _cond pair, both for the overall flow and for each
        /// of the CH, FR and ECS modes.
        /// </summary>
        double Qv_rep_cond { get; set; }
        double Qv_modeCH_rep { get; set; }
        double Qv_modeCH_rep_cond { get; set; }
        double Qv_modeFR_rep { get; set; }
        double Qv_modeFR_rep_cond { get; set; }
        double Qv_modeECS_rep { get; set; }
        double Qv_modeECS_rep_cond { get; set; }
        /// <summary>
        /// Ivent is a float array, unlike the double flows, and matches the type of the Ivent
        /// exposed by IMoteur_Ventilation_Mecanique.
        /// </summary>
        float[] Ivent { get; set; }
        bool Irelance { get; set; }
        double Dugd { get; set; }
        double C_vent_Qv { get; set; }
        int Ven_State { get; set; }
        double Rho_Int { get; set; }
        double W_Int { get; set; }
        double Temp_Int { get; set; }
        IMoteur_Echange_Air Echange_Air { get; }
        int Aut_Ch_Int { get; set; }
        int Aut_Fr_Int { get; set; }
        bool Aut_Fr_Int_pro { get; set; }
        bool IsRelieClim { get; set; }
        double Theta_op_h_1 { get; set; }
        int I_rafnoc_active { get; set; }
        double Qv_rep_dep_inocc { get; }
        double Qv_rep_dep_occ { get; }
        double Qv_rep_fuites { get; }

        double Calcul_Massique_Specifique();
        void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil);
        void Calcul_Debits_Volumiques();
    }
    /// <summary>
    /// DAV variant that adds Qv_rep_ZN_cond and Qv_rep_CH_cond to the inherited members.
    /// </summary>
    public interface IMoteur_Ventil_Specifique_Repris_DAV : IMoteur_Ventil_Specifique_Repris
    {
        double Qv_rep_ZN_cond { get; set; }
        double Qv_rep_CH_cond { get; set; }
    }
}
