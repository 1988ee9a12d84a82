/*
 * Describes a Souffle ventilation item in the same shape as the Repris contract: placement
 * indices, settable mode flows with _cond variants, and read-only fuites and dep flows. It adds
 * supply-side Rho_Souff, W_Souff and Temp_Souff next to the interior values, two previous-hour
 * report flags, and Qsys_ch and Qsys_fr. The two Calcul_ methods return nothing, and
 * Calcul_Massique_Specifique returns a double.
 */
namespace RE2020.Extensions
{
    public interface IMoteur_Ventil_Specifique_Souffle
    {
        int Index { get; }
        int Index_Groupe { get; set; }
        double Ratfuitevc { get; set; }

        double A_cond_souf { get; set; }

        double R_souf { get; set; }

        int Index_Systeme_Mecanique { get; set; }
        /// <summary>
        /// En m3/h
        /// </summary>
        double Qv_souf { get; set; }

        double Qv_souf_max { get; set; }

        /// <summary>
        /// En m3/h
        /// </summary>
        double Qv_souf_cond { get; set; }

        /// <summary>
        /// En m3/h
        /// </summary>
        double Qv_modeCH_souf { get; set; }

        /// <summary>
        /// En m3/h
        /// </summary>
        double Qv_modeCH_souf_cond { get; set; }

        /// <summary>
        /// En m3/h
        /// </summary>
        double Qv_modeFR_souf { get; set; }

        /// <summary>
        /// En m3/h
        /// </summary>
        double Qv_modeFR_souf_cond { get; set; }
        /// <summary>
        /// Ivent is a mutable int[] of the same type as Ivent on the Repris contract and on
        /// IMoteur_Ventilation_Mecanique.
        /// </summary>
        int[] Ivent { get; set; }
        int Ven_State { get; set; }
        double Qv_souf_fuites { get; }
        double Qv_souf_dep_inocc { get; }
        double Qv_souf_dep_occ { get; }

        double Dugd { get; set; }

        /// <summary>
        /// Is_Gen_report_Ch_h_1 and Is_Gen_report_Fr_h_1 are settable bools with no counterpart on
        /// the Repris contract.
        /// </summary>
        bool Is_Gen_report_Ch_h_1 { get; set; }

        bool Is_Gen_report_Fr_h_1 { get; set; }

        bool Irelance { get; set; }

        double C_vent_Qv { get; set; }
        double Qm { get; }

        double Rho_Souff { get; set; }
        double W_Souff { get; set; }
        double Temp_Souff { get; set; }

        /// <summary>
        /// Echange_Air cannot be reassigned, but its Qmaj, Taj and Wj can be written through this
        /// reference.
        /// </summary>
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
        /// Qsys_ch and Qsys_fr are settable doubles that appear on the Souffle side only.
        /// </summary>
        double Qsys_ch { get; set; }
        double Qsys_fr { get; set; }

        double Calcul_Massique_Specifique();
        /// <summary>
        /// Receives an IMoteur_Calcul_Ventil whose only writable member is Debit_Massique_Total,
        /// and returns nothing.
        /// </summary>
        void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil);
        void Calcul_Debits_Volumiques();

    }
}
