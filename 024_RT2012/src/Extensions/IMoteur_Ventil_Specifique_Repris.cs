/*
 * Repris-side specific ventilation contract: it links to a mechanical system and a group by index,
 * carries Qv_rep flows in base, maximum, _cond and per-mode (CH, FR) variants, indoor air state
 * and control flags, and exposes read-only dep and fuites flow parts. Three calculation methods
 * close it: one returns a double, one takes an IMoteur_Calcul_Ventil, one works with no argument.
 */
namespace RT2012.Extensions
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

        double Qv_rep_max { get; set; }

        double Qv_rep { get; set; }

        double Qv_rep_cond { get; set; }

        double Qv_modeCH_rep { get; set; }

        double Qv_modeCH_rep_cond { get; set; }

        double Qv_modeFR_rep { get; set; }

        double Qv_modeFR_rep_cond { get; set; }

        int[] Ivent { get; set; } //booléen

        bool Irelance { get; set; }

        double Dugd { get; set; }

        double C_vent_Qv { get; set; }

        int Ven_State { get; set; }

        double Rho_Int { get; set; }

        double W_Int { get; set; }

        double Temp_Int { get; set; }

        /// <summary>
        /// Read-only, so callers cannot swap the air exchange object through this interface.
        /// </summary>
        IMoteur_Echange_Air Echange_Air { get; }

        int Aut_Ch_Int { get; set; }

        int Aut_Fr_Int { get; set; }

        /// <summary>
        /// Aut_Fr_Int_pro is a bool, while Aut_Ch_Int and Aut_Fr_Int are ints.
        /// </summary>
        bool Aut_Fr_Int_pro { get; set; }

        /// <summary>
        /// Récupération IsRelieClim
        /// </summary>
        bool IsRelieClim { get; set; }

        double Theta_op_h_1 { get; set; }

        int I_rafnoc_active { get; set; }

        double Qv_rep_dep_inocc { get; }

        double Qv_rep_dep_occ { get; }

        double Qv_rep_fuites { get; }

        double Calcul_Massique_Specifique();

        /// <summary>
        /// Takes the ventilation calculation object as input and returns nothing.
        /// </summary>
        void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil);

        void Calcul_Debits_Volumiques();
    }
}
