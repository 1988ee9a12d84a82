/*
 * Describes a Repris ventilation item placed by Index_Systeme_Mecanique and Index_Groupe. It holds
 * settable flows for the normal, CH and FR modes with _cond variants, interior Rho, W and Temp,
 * flags set from outside, and read-only derived flows. Calcul_Debits_Volumiques and
 * Calcul_Debit_Massique return nothing, while Calcul_Massique_Specifique returns a double.
 */
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IMoteur_Ventil_Specifique_Repris
    {
        double Qm { get; }
        double Ratfuitevc { get; set; }
        double A_cond_rep { get; set; }

        double R_rep { get; set; }

        int Index { get; }
        int Index_Systeme_Mecanique { get; set; }
        int Index_Groupe { get; set; }

        /// <summary>
        /// En m3/h
        /// </summary>
        double Qv_rep_max { get; set; }

        /// <summary>
        /// En m3/h
        /// </summary>
        double Qv_rep { get; set; }

        /// <summary>
        /// En m3/h
        /// </summary>
        double Qv_rep_cond { get; set; }

        /// <summary>
        /// En m3/h
        /// </summary>
        double Qv_modeCH_rep { get; set; }

        /// <summary>
        /// En m3/h
        /// </summary>
        double Qv_modeCH_rep_cond { get; set; }

        /// <summary>
        /// En m3/h
        /// </summary>
        double Qv_modeFR_rep { get; set; }

        /// <summary>
        /// En m3/h
        /// </summary>
        double Qv_modeFR_rep_cond { get; set; }
        /// <summary>
        /// Ivent is exposed as a mutable int[]. IMoteur_Ventilation_Mecanique and the Souffle
        /// contract each declare an Ivent of the same type.
        /// </summary>
        int[] Ivent { get; set; }

        bool Irelance { get; set; }
        double Dugd { get; set; }
        double C_vent_Qv { get; set; }

        int Ven_State { get; set; }

        double Rho_Int { get; set; }
        double W_Int { get; set; }
        double Temp_Int { get; set; }

        /// <summary>
        /// Echange_Air has no setter, but the members of IMoteur_Echange_Air are settable, so
        /// callers can update Qmaj, Taj and Wj through this reference without replacing it.
        /// </summary>
        IMoteur_Echange_Air Echange_Air { get; }
        int Aut_Ch_Int { get; set; }

        int Aut_Fr_Int { get; set; }

        bool Aut_Fr_Int_pro { get; set; }

        bool IsRelieClim { get; set; }

        double Theta_op_h_1 { get; set; }

        int I_rafnoc_active { get; set; }

        /// <summary>
        /// These three flows have no setter, so only the implementation produces their values.
        /// </summary>
        double Qv_rep_dep_inocc { get; }
        double Qv_rep_dep_occ { get; }
        double Qv_rep_fuites { get; }
        double Calcul_Massique_Specifique();

        /// <summary>
        /// Returns nothing. The argument's settable Debit_Massique_Total is its one writable
        /// member, so it is the only slot on that argument through which a result can be passed
        /// out.
        /// </summary>
        void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil);
        void Calcul_Debits_Volumiques();
    }
}
