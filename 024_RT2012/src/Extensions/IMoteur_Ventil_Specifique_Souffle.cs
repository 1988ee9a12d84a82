/*
 * Souffle-side counterpart of IMoteur_Ventil_Specifique_Repris: the same index, flow, control and
 * indoor air members under _souf names, and the same three calculation methods. It adds the supply
 * air state (Rho_Souff, W_Souff, Temp_Souff), two generator report flags and settable Qsys_ch and
 * Qsys_fr. The two interfaces share no base, so code handling both must treat them as separate
 * types.
 */
using System.ComponentModel.Composition;

namespace RT2012.Extensions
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

        int[] Ivent { get; set; }

        int Ven_State { get; set; }

        /// <summary>
        /// Read-only dep and fuites flow parts, matching those on the repris side.
        /// </summary>
        double Qv_souf_fuites { get; }

        double Qv_souf_dep_inocc { get; }

        double Qv_souf_dep_occ { get; }

        double Dugd { get; set; }

        /// <summary>
        /// Settable bool flags with no equivalent on the repris-side interface.
        /// </summary>
        bool Is_Gen_report_Ch_h_1 { get; set; }

        bool Is_Gen_report_Fr_h_1 { get; set; }

        bool Irelance { get; set; }

        double C_vent_Qv { get; set; }

        double Qm { get; }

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

        /// <summary>
        /// Récupération IsRelieClim
        /// </summary>
        bool IsRelieClim { get; set; }

        double Theta_op_h_1 { get; set; }

        int I_rafnoc_active { get; set; }

        /// <summary>
        /// Settable, unlike the read-only Qm, so callers can write these from outside.
        /// </summary>
        double Qsys_ch { get; set; }

        double Qsys_fr { get; set; }

        double Calcul_Massique_Specifique();

        void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil);

        void Calcul_Debits_Volumiques();
    }
}
