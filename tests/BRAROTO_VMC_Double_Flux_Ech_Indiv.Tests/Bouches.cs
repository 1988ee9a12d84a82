/*
 * Two classes implement the engine's supply and extract terminal interfaces for the ventilation
 * plug-in tests. Those tests fill in their properties, add them to a plug-in engine's terminal
 * collections and read back what the plug-in writes. Nearly every member is an auto-property that
 * holds whatever was last set. The mass flows are computed on each read, and the flow methods do
 * nothing, so flows stay exactly as a test sets them.
 */
using RT2012.Extensions;

namespace RT2012.Extensions.Tests
{
    /// <summary>
    /// Stand-ins for the engine's supply and extract terminals of a zone (COMETH_Ventil_Specifique_*,
    /// in 068, which does not build yet), as the engine hands them to a ventilation plug-in; shared by
    /// the ventilation plug-in tests.
    /// </summary>
    internal class Bouche_Soufflage : IMoteur_Ventil_Specifique_Souffle_DAV
    {
        public int Index { get; set; }
        public int Index_Groupe { get; set; }
        public double Ratfuitevc { get; set; }
        public double A_cond_souf { get; set; }
        public double R_souf { get; set; }
        public int Index_Systeme_Mecanique { get; set; }
        public double Qv_souf { get; set; }
        public double Qv_souf_max { get; set; }
        public double Qv_souf_cond { get; set; }
        public double Qv_modeCH_souf { get; set; }
        public double Qv_modeCH_souf_cond { get; set; }
        public double Qv_modeFR_souf { get; set; }
        public double Qv_modeFR_souf_cond { get; set; }
        public int[] Ivent { get; set; }
        public int Ven_State { get; set; }
        public double Qv_souf_fuites { get; set; }
        public double Qv_souf_dep_inocc { get; set; }
        public double Qv_souf_dep_occ { get; set; }
        /// <summary>
        /// Weekly hours at peak flow. The ventilation tests set 42, so a fan of 40 W peak and 20 W
        /// base averages (40 × 42 + 20 × 126) / 168 = 25 W.
        /// </summary>
        public double Dugd { get; set; }
        public bool Is_Gen_report_Ch_h_1 { get; set; }
        public bool Is_Gen_report_Fr_h_1 { get; set; }
        public bool Irelance { get; set; }
        /// <summary>
        /// Written by the plug-in during Run; the tests expect 50 W, the two 25 W fans charged to
        /// this terminal.
        /// </summary>
        public double C_vent_Qv { get; set; }
        /// <summary>
        /// Mass flow in kg/s, read from the current Qv_souf and Rho_Souff: 0.1 m3/s at 1.2 kg/m3
        /// gives 0.12.
        /// </summary>
        public double Qm { get { return Qv_souf * Rho_Souff; } }
        public double Rho_Souff { get; set; }
        public double W_Souff { get; set; }
        /// <summary>
        /// Supply temperature that the plug-in sets after the exchanger and the fan heat; the tests
        /// read it back rather than set it.
        /// </summary>
        public double Temp_Souff { get; set; }
        /// <summary>
        /// Always null: no air-exchange object is attached, so a plug-in reading it gets null.
        /// </summary>
        public IMoteur_Echange_Air Echange_Air { get { return null; } }
        public double Rho_Int { get; set; }
        public double W_Int { get; set; }
        public double Temp_Int { get; set; }
        public int Aut_Ch_Int { get; set; }
        public int Aut_Fr_Int { get; set; }
        public bool Aut_Fr_Int_pro { get; set; }
        public bool IsRelieClim { get; set; }
        public double Theta_op_h_1 { get; set; }
        public int I_rafnoc_active { get; set; }
        public double Qsys_ch { get; set; }
        public double Qsys_fr { get; set; }
        public double Qv_souf_ZN_cond { get; set; }
        public double Qv_souf_CH_cond { get; set; }
        /// <summary>
        /// Returns Qm, so it follows later changes to flow or density.
        /// </summary>
        public double Calcul_Massique_Specifique() { return Qm; }
        /// <summary>
        /// Empty, like Calcul_Debits_Volumiques: flows are never recomputed from aCalculVentil.
        /// </summary>
        public void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil) { }
        public void Calcul_Debits_Volumiques() { }
    }

    internal class Bouche_Reprise : IMoteur_Ventil_Specifique_Repris_DAV
    {
        /// <summary>
        /// The extract mass flow uses the room density Rho_Int, since this class has no air density
        /// of its own: 0.1 × 1.2 = 0.12 kg/s.
        /// </summary>
        public double Qm { get { return Qv_rep * Rho_Int; } }
        public double Ratfuitevc { get; set; }
        public double A_cond_rep { get; set; }
        public double R_rep { get; set; }
        public int Index { get; set; }
        public int Index_Systeme_Mecanique { get; set; }
        public int Index_Groupe { get; set; }
        public double Qv_rep_max { get; set; }
        public double Qv_rep { get; set; }
        public double Qv_rep_cond { get; set; }
        public double Qv_modeCH_rep { get; set; }
        public double Qv_modeCH_rep_cond { get; set; }
        public double Qv_modeFR_rep { get; set; }
        public double Qv_modeFR_rep_cond { get; set; }
        public int[] Ivent { get; set; }
        public bool Irelance { get; set; }
        public double Dugd { get; set; }
        public double C_vent_Qv { get; set; }
        public int Ven_State { get; set; }
        public double Rho_Int { get; set; }
        public double W_Int { get; set; }
        public double Temp_Int { get; set; }
        public IMoteur_Echange_Air Echange_Air { get { return null; } }
        /// <summary>
        /// Heating permission of the zone. The tests switch it from 1 to 0 between hours to turn
        /// heating off, which brings out the bypass and the antifreeze cut-off.
        /// </summary>
        public int Aut_Ch_Int { get; set; }
        public int Aut_Fr_Int { get; set; }
        public bool Aut_Fr_Int_pro { get; set; }
        public bool IsRelieClim { get; set; }
        public double Theta_op_h_1 { get; set; }
        public int I_rafnoc_active { get; set; }
        public double Qv_rep_dep_inocc { get; set; }
        public double Qv_rep_dep_occ { get; set; }
        public double Qv_rep_fuites { get; set; }
        public double Qv_rep_ZN_cond { get; set; }
        public double Qv_rep_CH_cond { get; set; }
        public double Calcul_Massique_Specifique() { return Qm; }
        public void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil) { }
        public void Calcul_Debits_Volumiques() { }
    }
}
