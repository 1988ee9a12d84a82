/*
 * Models an hourly double-flow ventilation unit: a heat exchanger, fans, ducts and secondary vents
 * turn outdoor air into supply air, and the unit can boost heating or cooling either by raising
 * the airflow through the secondary vents or by recirculating room air on the primary branch.
 * Initialise runs Convert_Data once to turn the input record into boost, leakage and recirculation
 * flows, exchanger efficiencies and occupancy fan powers, and writes per-vent boost flows into the
 * supply and extract vent objects. Each step, Run_PartieII_Run calls Calcul_Debits_PartieII, which
 * sums the heating and cooling needs already held by the supply vents and runs cooling first, then
 * heating, then fan-off. Each boost case runs an extraction pass and then a supply pass that reads
 * the extraction fields m_T_extr2, m_T_extr3 and m_Qm_rep_cond. The supply pass rewrites each
 * vent's temperature, density and flow and adds boost energy to its Qsys_ch or Qsys_fr, and the
 * densities reached are kept for the next step.
 */
using RentaRo_Lib.Const;
using RE2020.Entree.Gen;
using RE2020.Extensions;
using RE2020.Extensions.EspaceTampon;
using RE2020.Extensions.Lormevex;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Linq;

namespace RE2020.Moteur.Gen
{
    /// <summary>
    /// MEF export: the class is published as an IMoteur_Ventilation_Mecanique_Extension, with a
    /// DataType metadata string naming the input data class that pData later casts to.
    /// </summary>
    [Export(typeof(IMoteur_Ventilation_Mecanique_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.T5_Lormevext_Ventilation_Double_Flux_Data")]
    public class T5_Lormevex_Ventilation_Double_Flux_Moteur : Moteur_Object_Base, IMoteur_Ventilation_Mecanique_Extension, IMoteur_Element_Systeme_Connecte_Espace_Tampon, IMoteur_Ventilation_Mecanique_Multi_Fonctions
    {
        /// <summary>
        /// Used as the air heat capacity: every energy balance below multiplies it by a mass flow
        /// in kg/s and a temperature difference.
        /// </summary>
        private const double m_Ca = 1006;
        private const double m_Theta_ref = 20;
        /// <summary>
        /// Start value for the _h_1 densities; the ideal-gas form 351.6 / (273 + T) used later
        /// gives the same 1.2 at 20, since 351.6 / 293 = 1.2.
        /// </summary>
        private const double m_Rho_ref = 1.2;
        /// <summary>
        /// Ceiling for the default (forfait) efficiency Min(Epsilon * 0.8, 0.5), so an input of 0.8
        /// gives 0.64, which is capped to 0.5.
        /// </summary>
        private const double m_Epsilon_util_max = 0.5;
        /// <summary>
        /// Pressure difference for recirculation duct leakage, raised to the power 0.667 in
        /// Convert_Data, where 80^0.667 is about 18.6.
        /// </summary>
        private const double m_dP = 80;// (Pa)
        private const double m_BP = 0.2;
        /// <summary>
        /// Multiplies mass flow times humidity change in Calcul_Deshumidification_FR to give the
        /// latent part of Qsys_fr.
        /// </summary>
        private const double m_L = 2.501E6;

        public T5_Lormevex_Ventilation_Double_Flux_Moteur()
        {
            // Both vent lists exist from construction, so every sum and loop below runs on them
            // even while they are empty; this class never adds to them, other code fills them
            // through the read-only collection properties.
            m_Ventil_Specifique_Repris_Collection = new List<IMoteur_Ventil_Specifique_Repris>();
            m_Ventil_Specifique_Soufflage_Collection = new List<IMoteur_Ventil_Specifique_Souffle>();
        }

        ~T5_Lormevex_Ventilation_Double_Flux_Moteur()
        {
        }

        #region IMoteur
        /// <summary>
        /// Climate values read through Valeur during the hourly boost passes; they must be assigned
        /// before Calcul_Debits_PartieII runs a heating or cooling case.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Theta_ext { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Rho_ext)]
        public ISortieMoteur<double> Rho_ext { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.W_ext)]
        public ISortieMoteur<double> W_ext { get; set; }



        #endregion

        #region private IMoteur_Extension members

        // Data source conversion
        private void Convert_Data()
        {
            // Runs once from Initialise. Data must already hold a
            // T5_Lormevext_Ventilation_Double_Flux_Data and both vent lists must be filled,
            // because the totals and per-vent shares below are computed once and never refreshed.
            this.m_Id = this.pData.Index;
            this.m_Name = this.pData.Name;

            // The surdebit checks compare each saisi input divided by 3600 against these sums, and
            // leakage terms are multiplied by 3600 to match the units of the saisi inputs.
            double aQv_souf_dep_occ_total = 0; //Débit de soufflage total équivalent en occupation, hors éventuelles fuites
            foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in this.m_Ventil_Specifique_Soufflage_Collection)
                aQv_souf_dep_occ_total += ventil_s.Qv_souf_dep_occ;
            
            double aQv_rep_dep_occ_total = 0; //Débit de reprise total équivalent en occupation, hors éventuelles fuites
            foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
                aQv_rep_dep_occ_total += ventil_r.Qv_rep_dep_occ;

            // Surdebit heating: the boost flows come straight from the input, must not fall below
            // the ventilation-only totals, and leakage is added on top of them.
            if (pData.Id_mode_CH == E_Type_Mode_Boost.DebitVolumique_BouchesSec)
            {
                // Example: with extract vents totalling 0.05, an input of 144 gives 144 / 3600 =
                // 0.04, which is below 0.05 and throws; an input of 180 gives exactly 0.05 and
                // passes.
                if(Math.Abs(pData.Qrep_modeCH_dep_saisi/3600) < aQv_rep_dep_occ_total)
                    throw new Exception("Le débit volumique d’air repris en mode de chauffage doit être supérieur ou égal au débit volumique en mode ventilation seule");
                if(pData.Qsouf_modeCH_dep_saisi/3600 < aQv_souf_dep_occ_total)
                    throw new Exception("Le débit volumique d’air soufflé en mode de chauffage doit être supérieur ou égal au débit volumique en mode ventilation seule");
                // Unit-level boost extract flow is the input plus, for each extract vent, 3600 *
                // Qv_rep_fuites weighted by Ratfuitevc; the _cond value adds the full leakage.
                // Example: input 180 and one vent with leakage 0.001 and Ratfuitevc 0.5 give 181.8
                // and 183.6.
                m_Qv_modeCH_rep = pData.Qrep_modeCH_dep_saisi;
                m_Qv_modeCH_rep_cond = pData.Qrep_modeCH_dep_saisi;
                foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
                {
                    m_Qv_modeCH_rep += 3600 * ventil_r.Qv_rep_fuites * ventil_r.Ratfuitevc;
                    m_Qv_modeCH_rep_cond += 3600 * ventil_r.Qv_rep_fuites;
                }
                // Same build on the supply side: the input plus the Ratfuitevc share of leakage,
                // and a _cond total that carries the full leakage.
                m_Qv_modeCH_souf = pData.Qsouf_modeCH_dep_saisi;
                m_Qv_modeCH_souf_cond = pData.Qsouf_modeCH_dep_saisi;
                foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                {
                    m_Qv_modeCH_souf += 3600 * ventil_s.Qv_souf_fuites * ventil_s.Ratfuitevc;
                    m_Qv_modeCH_souf_cond += 3600 * ventil_s.Qv_souf_fuites;
                }
                // Each supply vent gets a share of the input in proportion to its occupancy flow;
                // a zero total makes that share NaN or infinite. Example: vents of 0.02 and 0.03
                // with input 360 get 144 and 216 before leakage.
                foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                {
                    ventil_s.Qv_modeCH_souf = pData.Qsouf_modeCH_dep_saisi * (ventil_s.Qv_souf_dep_occ / aQv_souf_dep_occ_total) + 3600 * ventil_s.Qv_souf_fuites * ventil_s.Ratfuitevc;
                    // The _cond flow adds the remaining (1 - Ratfuitevc) part, so a vent's _cond
                    // flow equals its share plus all of its leakage.
                    ventil_s.Qv_modeCH_souf_cond = ventil_s.Qv_modeCH_souf + 3600 * ventil_s.Qv_souf_fuites * (1 - ventil_s.Ratfuitevc);
                }
                foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
                {
                    // Extract vents subtract leakage instead, so after the next assignment
                    // Qv_modeCH_rep_cond equals the share minus 3600 * Qv_rep_fuites.
                    ventil_r.Qv_modeCH_rep = pData.Qrep_modeCH_dep_saisi * (ventil_r.Qv_rep_dep_occ / aQv_rep_dep_occ_total) - 3600 * ventil_r.Qv_rep_fuites * ventil_r.Ratfuitevc;
                    ventil_r.Qv_modeCH_rep_cond = ventil_r.Qv_modeCH_rep - 3600 * ventil_r.Qv_rep_fuites * (1 - ventil_r.Ratfuitevc);
                }
            }
            else if (pData.Id_mode_CH == E_Type_Mode_Boost.Recyclage)
            {
                // Recirculation heating: the duct airtightness class picks the leakage
                // coefficient, and any class other than A, B or C takes the largest value.
                switch (pData.Classe_Etancheite_Recyclage)
                {
                    case E_Classe_Etancheite.A:
                        m_Kres_recyclage = 2.7E-05;
                        break;
                    case E_Classe_Etancheite.B:
                        m_Kres_recyclage = 9.0E-06;
                        break;
                    case E_Classe_Etancheite.C:
                        m_Kres_recyclage = 3.0E-06;
                        break;
                    default:
                        m_Kres_recyclage = 6.75E-05;  //non    désigné ou ND
                        break;
                }
                // Recirculation leakage = 3600 * 0.02 * Qrecycle_CH * 80^0.667 * Kres. Example:
                // Qrecycle_CH = 1000 with class A gives 3600 * 20 * 18.6 * 2.7E-05, about 36.
                m_Qv_recycle_CH_fuites = 3600 * (0.02 * pData.Qrecycle_CH) * Math.Pow(m_dP, 0.667) * m_Kres_recyclage;
                // Only the Rat_vc_recyclage share of that leakage counts in m_Qv_recycle_CH, while
                // the _cond value carries all of it; Calcul_T_air_souffle_CH_recyclage uses both.
                m_Qv_recycle_CH = pData.Qrecycle_CH + pData.Rat_vc_recyclage * m_Qv_recycle_CH_fuites;
                m_Qv_recycle_CH_cond = pData.Qrecycle_CH + m_Qv_recycle_CH_fuites;

                // Extra flow through the secondary vents is added to recirculation only when both
                // supply and extract inputs are positive; otherwise the else branch builds the
                // supply side from recirculation and occupancy flows alone.
                if (pData.Qsouf_modeCH_dep_saisi > 0 && pData.Qrep_modeCH_dep_saisi > 0)
                {
                    if (pData.Qrep_modeCH_dep_saisi < aQv_rep_dep_occ_total)
                        throw new Exception("Le débit volumique d’air repris en mode de chauffage doit être supérieur ou égal au débit volumique en mode ventilation seule");
                    if (pData.Qsouf_modeCH_dep_saisi < aQv_souf_dep_occ_total)
                        throw new Exception("Le débit volumique d’air soufflé en mode de chauffage doit être supérieur ou égal au débit volumique en mode ventilation seule");
                    m_Qv_modeCH_rep = pData.Qrep_modeCH_dep_saisi;
                    m_Qv_modeCH_rep_cond = pData.Qrep_modeCH_dep_saisi;
                    foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
                    {
                        m_Qv_modeCH_rep += 3600 * ventil_r.Qv_rep_fuites * ventil_r.Ratfuitevc;
                        m_Qv_modeCH_rep_cond += 3600 * ventil_r.Qv_rep_fuites;
                    }

                    foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
                    {
                        ventil_r.Qv_modeCH_rep = pData.Qrep_modeCH_dep_saisi * (ventil_r.Qv_rep_dep_occ / aQv_rep_dep_occ_total) - 3600 * ventil_r.Qv_rep_fuites * ventil_r.Ratfuitevc;
                        ventil_r.Qv_modeCH_rep_cond = ventil_r.Qv_modeCH_rep - 3600 * ventil_r.Qv_rep_fuites * (1 - ventil_r.Ratfuitevc);
                    }

                    // Boost supply total = recirculated flow with all its leakage + supply input +
                    // 3600 * each vent's occupancy flow, and this total, not the input, is then
                    // split over the vents. Example: 1036 + 200 + 3600 * 0.05 = 1416.
                    m_Qsouf_modeCH_dep = m_Qv_recycle_CH_cond + pData.Qsouf_modeCH_dep_saisi;
                    foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                        m_Qsouf_modeCH_dep += 3600 * ventil_s.Qv_souf_dep_occ;

                    // m_Qv_modeCH_souf adds the Ratfuitevc share of supply leakage and
                    // m_Qv_modeCH_souf_cond then adds the rest, the same leakage split as in
                    // surdebit.
                    m_Qv_modeCH_souf = m_Qsouf_modeCH_dep;
                    foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                        m_Qv_modeCH_souf += 3600 * ventil_s.Qv_souf_fuites * ventil_s.Ratfuitevc;

                    m_Qv_modeCH_souf_cond = m_Qv_modeCH_souf;
                    foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                        m_Qv_modeCH_souf_cond += 3600 * ventil_s.Qv_souf_fuites * (1 - ventil_s.Ratfuitevc);

                    foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        // Per-vent split of m_Qsouf_modeCH_dep by occupancy share, with leakage
                        // added as in surdebit.
                        ventil_s.Qv_modeCH_souf = m_Qsouf_modeCH_dep * (ventil_s.Qv_souf_dep_occ / aQv_souf_dep_occ_total) + 3600 * ventil_s.Qv_souf_fuites * ventil_s.Ratfuitevc;
                        ventil_s.Qv_modeCH_souf_cond = ventil_s.Qv_modeCH_souf + 3600 * ventil_s.Qv_souf_fuites * (1 - ventil_s.Ratfuitevc);
                    }
                }
                else
                {
                    // With a zero supply or zero extract input, the supply total is recirculation
                    // plus the occupancy flows only, and no extract-side boost field is written
                    // here.
                    m_Qsouf_modeCH_dep = m_Qv_recycle_CH_cond;
                    foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                        m_Qsouf_modeCH_dep += 3600 * ventil_s.Qv_souf_dep_occ;

                    m_Qv_modeCH_souf = m_Qsouf_modeCH_dep;
                    foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                        m_Qv_modeCH_souf += 3600 * ventil_s.Qv_souf_fuites * ventil_s.Ratfuitevc;

                    m_Qv_modeCH_souf_cond = m_Qv_modeCH_souf;
                    foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                        m_Qv_modeCH_souf_cond += 3600 * ventil_s.Qv_souf_fuites * (1 - ventil_s.Ratfuitevc);
                   
                    foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        ventil_s.Qv_modeCH_souf = m_Qsouf_modeCH_dep * (ventil_s.Qv_souf_dep_occ / aQv_souf_dep_occ_total) + 3600 * ventil_s.Qv_souf_fuites * ventil_s.Ratfuitevc;
                        ventil_s.Qv_modeCH_souf_cond = ventil_s.Qv_modeCH_souf + 3600 * ventil_s.Qv_souf_fuites * (1 - ventil_s.Ratfuitevc);
                    }
                }
            }
            // Cooling flows are built only for units declared as heating and cooling; otherwise
            // the FR flow fields keep their zero defaults.
            if (pData.Id_fonction == E_Type_Fonct.Chauffage_Refroidissement)
            {
                // Mirror of the heating surdebit build, using the FR inputs and each vent's FR
                // fields.
                if (pData.Id_mode_FR == E_Type_Mode_Boost.DebitVolumique_BouchesSec)
                {
                    if (pData.Qrep_modeFR_dep_saisi < aQv_rep_dep_occ_total)
                        throw new Exception("Le débit volumique d’air repris en mode de Refroidissement doit être supérieur ou égal au débit volumique en mode ventilation seule");
                    if (pData.Qsouf_modeFR_dep_saisi < aQv_souf_dep_occ_total)
                        throw new Exception("Le débit volumique d’air soufflé en mode de Refroidissement doit être supérieur ou égal au débit volumique en mode ventilation seule");
                    m_Qv_modeFR_rep = pData.Qrep_modeFR_dep_saisi;
                    m_Qv_modeFR_rep_cond = pData.Qrep_modeFR_dep_saisi;
                    foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
                    {
                        m_Qv_modeFR_rep += 3600 * ventil_r.Qv_rep_fuites * ventil_r.Ratfuitevc;
                        m_Qv_modeFR_rep_cond += 3600 * ventil_r.Qv_rep_fuites;
                    }
                    m_Qv_modeFR_souf = pData.Qsouf_modeFR_dep_saisi;
                    m_Qv_modeFR_souf_cond = pData.Qsouf_modeFR_dep_saisi;
                    foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        m_Qv_modeFR_souf += 3600 * ventil_s.Qv_souf_fuites * ventil_s.Ratfuitevc;
                        m_Qv_modeFR_souf_cond += 3600 * ventil_s.Qv_souf_fuites;
                    }
                    foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        ventil_s.Qv_modeFR_souf = pData.Qsouf_modeFR_dep_saisi * (ventil_s.Qv_souf_dep_occ / aQv_souf_dep_occ_total) + 3600 * ventil_s.Qv_souf_fuites * ventil_s.Ratfuitevc;
                        ventil_s.Qv_modeFR_souf_cond = ventil_s.Qv_modeFR_souf + 3600 * ventil_s.Qv_souf_fuites * (1 - ventil_s.Ratfuitevc);
                    }
                    foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
                    {
                        ventil_r.Qv_modeFR_rep = pData.Qrep_modeFR_dep_saisi * (ventil_r.Qv_rep_dep_occ / aQv_rep_dep_occ_total) - 3600 * ventil_r.Qv_rep_fuites * ventil_r.Ratfuitevc;
                        ventil_r.Qv_modeFR_rep_cond = ventil_r.Qv_modeFR_rep - 3600 * ventil_r.Qv_rep_fuites * (1 - ventil_r.Ratfuitevc);
                    }
                }
                else if (pData.Id_mode_FR == E_Type_Mode_Boost.Recyclage)
                {
                    // Same class table as heating, so when both modes recirculate,
                    // m_Kres_recyclage is written twice with the same value.
                    switch (pData.Classe_Etancheite_Recyclage)
                    {
                        case E_Classe_Etancheite.A:
                            m_Kres_recyclage = 2.7E-05;
                            break;
                        case E_Classe_Etancheite.B:
                            m_Kres_recyclage = 9.0E-06;
                            break;
                        case E_Classe_Etancheite.C:
                            m_Kres_recyclage = 3.0E-06;
                            break;
                        default:
                            m_Kres_recyclage = 6.75E-05;  //non    désigné ou ND
                            break;
                    }
                    // Cooling leakage uses the same formula as heating, applied to Qrecycle_FR.
                    m_Qv_recycle_FR_fuites = 3600 * (0.02 * pData.Qrecycle_FR) * Math.Pow(m_dP, 0.667) * m_Kres_recyclage;
                    m_Qv_recycle_FR = pData.Qrecycle_FR + pData.Rat_vc_recyclage * m_Qv_recycle_FR_fuites;
                    m_Qv_recycle_FR_cond = pData.Qrecycle_FR + m_Qv_recycle_FR_fuites;

                    // Same two-way choice as heating: boost inputs on both sides add vent flows on
                    // top of the recirculated flow, otherwise only recirculation plus occupancy
                    // flows are supplied.
                    if (pData.Qsouf_modeFR_dep_saisi > 0 && pData.Qrep_modeFR_dep_saisi > 0)
                    {
                        if (pData.Qrep_modeFR_dep_saisi < aQv_rep_dep_occ_total)
                            throw new Exception("Le débit volumique d’air repris en mode de Refroidissement doit être supérieur ou égal au débit volumique en mode ventilation seule");
                        if (pData.Qsouf_modeFR_dep_saisi < aQv_souf_dep_occ_total)
                            throw new Exception("Le débit volumique d’air soufflé en mode de Refroidissement doit être supérieur ou égal au débit volumique en mode ventilation seule");
                        m_Qv_modeFR_rep = pData.Qrep_modeFR_dep_saisi;
                        m_Qv_modeFR_rep_cond = pData.Qrep_modeFR_dep_saisi;
                        foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
                        {
                            m_Qv_modeFR_rep += 3600 * ventil_r.Qv_rep_fuites * ventil_r.Ratfuitevc;
                            m_Qv_modeFR_rep_cond += 3600 * ventil_r.Qv_rep_fuites;
                        }

                        foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
                        {
                            ventil_r.Qv_modeFR_rep = pData.Qrep_modeFR_dep_saisi * (ventil_r.Qv_rep_dep_occ / aQv_rep_dep_occ_total) - 3600 * ventil_r.Qv_rep_fuites * ventil_r.Ratfuitevc;
                            ventil_r.Qv_modeFR_rep_cond = ventil_r.Qv_modeFR_rep - 3600 * ventil_r.Qv_rep_fuites * (1 - ventil_r.Ratfuitevc);
                        }

                        // Cooling boost supply total, built the same way as the heating one.
                        m_Qsouf_modeFR_dep = m_Qv_recycle_FR_cond + pData.Qsouf_modeFR_dep_saisi;
                        foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                            m_Qsouf_modeFR_dep += 3600 * ventil_s.Qv_souf_dep_occ;

                        m_Qv_modeFR_souf = m_Qsouf_modeFR_dep;
                        foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                            m_Qv_modeFR_souf += 3600 * ventil_s.Qv_souf_fuites * ventil_s.Ratfuitevc;


                        m_Qv_modeFR_souf_cond = m_Qv_modeFR_souf;
                        foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                            m_Qv_modeFR_souf_cond += 3600 * ventil_s.Qv_souf_fuites * (1 - ventil_s.Ratfuitevc);


                        foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                        {
                            ventil_s.Qv_modeFR_souf = m_Qsouf_modeFR_dep * (ventil_s.Qv_souf_dep_occ / aQv_souf_dep_occ_total) + 3600 * ventil_s.Qv_souf_fuites * ventil_s.Ratfuitevc;
                            ventil_s.Qv_modeFR_souf_cond = ventil_s.Qv_modeFR_souf + 3600 * ventil_s.Qv_souf_fuites * (1 - ventil_s.Ratfuitevc);
                        }
                    }
                    else
                    {
                        m_Qsouf_modeFR_dep = m_Qv_recycle_FR_cond;
                        foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                            m_Qsouf_modeFR_dep += 3600 * ventil_s.Qv_souf_dep_occ;

                        m_Qv_modeFR_souf = m_Qsouf_modeFR_dep;
                        foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                            m_Qv_modeFR_souf += 3600 * ventil_s.Qv_souf_fuites * ventil_s.Ratfuitevc;

                        m_Qv_modeFR_souf_cond = m_Qv_modeFR_souf;
                        foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                            m_Qv_modeFR_souf_cond += 3600 * ventil_s.Qv_souf_fuites * (1 - ventil_s.Ratfuitevc);

                        foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                        {
                            ventil_s.Qv_modeFR_souf = m_Qsouf_modeFR_dep * (ventil_s.Qv_souf_dep_occ / aQv_souf_dep_occ_total) + 3600 * ventil_s.Qv_souf_fuites * ventil_s.Ratfuitevc;
                            ventil_s.Qv_modeFR_souf_cond = ventil_s.Qv_modeFR_souf + 3600 * ventil_s.Qv_souf_fuites * (1 - ventil_s.Ratfuitevc);
                        }
                    }
                }
                
                
            }
         
            // A single recirculation duct conductance serves both modes, sized on the larger
            // recirculated flow in the same A / (R + 0.02) form used for the vent ducts. Example:
            // flows 1000 and 800 with Rrecyclage 0.5 give 20 / 0.52, about 38.5.
            double aQv_recycle = 0.02 * Math.Max(pData.Qrecycle_FR, pData.Qrecycle_CH);
            m_H_cond_recyclage = aQv_recycle / (pData.Rrecyclage + 0.02);

            //Calcul de l'efficacité thermique
            
            if (this.pData.Id_mode_CH == E_Type_Mode_Boost.Recyclage && (pData.Qsouf_modeCH_dep_saisi.Equals(0) || pData.Qrep_modeCH_dep_saisi.Equals(0)))
            {
                // Recirculation without a secondary boost flow: the base certificate and Epsilon
                // apply with no flow correction. A certified value is kept as is, ACERMI takes 90
                // %, and anything else takes the capped 80 % default.
                if (pData.Certificat_Efficacite_Echangeur == RT_Certificat_Efficacite_Echangeur.Donne_PAR_CERTIFICAT_NF_PAC_UCC)
                {
                    m_Epsilon_CH = pData.Epsilon;
                }
                else if (pData.Certificat_Efficacite_Echangeur == RT_Certificat_Efficacite_Echangeur.Certificat_ACERMI)
                {
                    m_Epsilon_CH = pData.Epsilon * 0.9;
                }
                else
                    m_Epsilon_CH = Math.Min(pData.Epsilon * 0.8, m_Epsilon_util_max);
            }
            else
            {
                // Otherwise a heating-specific certificate on Epsilon_CH_saisi takes precedence;
                // the base Epsilon with a flow correction is used only when that certificate is
                // none of the three values.
                if (pData.Certificat_Efficacite_Echangeur_Ch == RT_Certificat_Efficacite_Echangeur.Donne_PAR_CERTIFICAT_NF_PAC_UCC)
                {
                    m_Epsilon_CH = pData.Epsilon_CH_saisi;
                }
                else if (pData.Certificat_Efficacite_Echangeur_Ch == RT_Certificat_Efficacite_Echangeur.Certificat_ACERMI)
                {
                    m_Epsilon_CH = pData.Epsilon_CH_saisi * 0.9;
                }
                else if (pData.Certificat_Efficacite_Echangeur_Ch == RT_Certificat_Efficacite_Echangeur.Forfait)
                {
                    m_Epsilon_CH = Math.Min(pData.Epsilon_CH_saisi * 0.8, m_Epsilon_util_max);
                }
                else
                {
                    // Flow correction Min(1, 1 - 0.4 * ln(input / (3600 * occupancy total))): a
                    // ratio of 2 gives 1 - 0.4 * 0.693, about 0.72, and ratios of 1 or less are
                    // held at 1. A zero input gives a logarithm of minus infinity, so the factor
                    // also stays at 1.
                    if (pData.Certificat_Efficacite_Echangeur == RT_Certificat_Efficacite_Echangeur.Donne_PAR_CERTIFICAT_NF_PAC_UCC)
                    {
                        m_Epsilon_CH = pData.Epsilon * Math.Min(1, 1 - 0.4 * Math.Log(pData.Qsouf_modeCH_dep_saisi / (3600 * aQv_souf_dep_occ_total)));
                    }
                    else if (pData.Certificat_Efficacite_Echangeur == RT_Certificat_Efficacite_Echangeur.Certificat_ACERMI)
                    {
                        m_Epsilon_CH = pData.Epsilon * 0.9 * Math.Min(1, 1 - 0.4 * Math.Log(pData.Qsouf_modeCH_dep_saisi / (3600 * aQv_souf_dep_occ_total)));
                    }
                    else
                        m_Epsilon_CH = Math.Min(pData.Epsilon * 0.8, m_Epsilon_util_max) * Math.Min(1, 1 - 0.4 * Math.Log(pData.Qsouf_modeCH_dep_saisi / (3600 * aQv_souf_dep_occ_total)));
                }
            }
            // Cooling efficiency follows the same rules; outside the recirculation case, it is set
            // only for heating-and-cooling units and otherwise keeps its zero default.
            if (this.pData.Id_mode_FR == E_Type_Mode_Boost.Recyclage && (pData.Qsouf_modeFR_dep_saisi.Equals(0) || pData.Qrep_modeFR_dep_saisi.Equals(0)))
            {
                if (pData.Certificat_Efficacite_Echangeur == RT_Certificat_Efficacite_Echangeur.Donne_PAR_CERTIFICAT_NF_PAC_UCC)
                {
                    m_Epsilon_FR = pData.Epsilon;
                }
                else if (pData.Certificat_Efficacite_Echangeur == RT_Certificat_Efficacite_Echangeur.Certificat_ACERMI)
                {
                    m_Epsilon_FR = pData.Epsilon * 0.9;
                }
                else
                    m_Epsilon_FR = Math.Min(pData.Epsilon * 0.8, m_Epsilon_util_max);
            }
            else
            {
                if (this.pData.Id_fonction == E_Type_Fonct.Chauffage_Refroidissement)
                {
                    if (pData.Certificat_Efficacite_Echangeur_Fr == RT_Certificat_Efficacite_Echangeur.Donne_PAR_CERTIFICAT_NF_PAC_UCC)
                    {
                        m_Epsilon_FR = pData.Epsilon_FR_saisi;
                    }
                    else if (pData.Certificat_Efficacite_Echangeur_Fr == RT_Certificat_Efficacite_Echangeur.Certificat_ACERMI)
                    {
                        m_Epsilon_FR = pData.Epsilon_FR_saisi * 0.9;
                    }
                    else if (pData.Certificat_Efficacite_Echangeur_Fr == RT_Certificat_Efficacite_Echangeur.Forfait)
                    {
                        m_Epsilon_FR = Math.Min(pData.Epsilon_FR_saisi * 0.8, m_Epsilon_util_max);
                    }
                    else
                    {
                        if (pData.Certificat_Efficacite_Echangeur == RT_Certificat_Efficacite_Echangeur.Donne_PAR_CERTIFICAT_NF_PAC_UCC)
                        {
                            m_Epsilon_FR = pData.Epsilon * Math.Min(1, 1 - 0.4 * Math.Log(pData.Qsouf_modeFR_dep_saisi / (3600 * aQv_souf_dep_occ_total)));
                        }
                        else if (pData.Certificat_Efficacite_Echangeur == RT_Certificat_Efficacite_Echangeur.Certificat_ACERMI)
                        {
                            m_Epsilon_FR = pData.Epsilon * 0.9 * Math.Min(1, 1 - 0.4 * Math.Log(pData.Qsouf_modeFR_dep_saisi / (3600 * aQv_souf_dep_occ_total)));
                        }
                        else
                            m_Epsilon_FR = Math.Min(pData.Epsilon * 0.8, m_Epsilon_util_max) * Math.Min(1, 1 - 0.4 * Math.Log(pData.Qsouf_modeFR_dep_saisi / (3600 * aQv_souf_dep_occ_total)));
                    }
                }
            }

            // Weekly hours: the reference period is 168 h, and the supply running time is the
            // largest Dugd over all supply and extract vents, or 0 when there are no vents.
            double aTemps_Fonct_Rep = 168; // (h/sem) Temps_Fonct_Rep
            double aTemps_Fonct_Souf = m_Ventil_Specifique_Soufflage_Collection.Count > 0 ? m_Ventil_Specifique_Soufflage_Collection[0].Dugd : (m_Ventil_Specifique_Repris_Collection.Count > 0 ? m_Ventil_Specifique_Repris_Collection[0].Dugd : 0); // (h/sem) Temps_Fonct_Souf
            foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                aTemps_Fonct_Souf = Math.Max(aTemps_Fonct_Souf, ventil_s.Dugd);
            foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
                aTemps_Fonct_Souf = Math.Max(aTemps_Fonct_Souf, ventil_r.Dugd);


            // Occupancy fan power is the time-weighted mean of peak and base power. Example: peak
            // 100, base 40 and 84 running hours give (100 * 84 + 40 * 84) / 168 = 70.
            m_Pvent_rep_occ = (pData.Pvent_pointe_rep * aTemps_Fonct_Souf + pData.Pvent_base_rep * (aTemps_Fonct_Rep - aTemps_Fonct_Souf)) / aTemps_Fonct_Rep;
            m_Pvent_souf_occ = (pData.Pvent_pointe_souf * aTemps_Fonct_Souf + pData.Pvent_base_souf * (aTemps_Fonct_Rep - aTemps_Fonct_Souf)) / aTemps_Fonct_Rep;

            // Densiter de l'air souffle
            m_Rho_air_souffle = m_Rho_ref;
            // Seeds the previous-step densities read by the first hourly supply passes.
            m_Rho_air_souffle_h_1 = m_Rho_ref;

            // Densiter de l'air recyclage
            m_Rho_air_recyclage = m_Rho_ref;
            m_Rho_air_recyclage_h_1 = m_Rho_ref;
            
        }

        private void Calcul_Sans_Chauffage()
        {
            // Only the fan consumption is cleared; temperatures, flows and extracted-air values
            // from an earlier boost step stay as they were.
            m_C_vent = 0;
        }

        // Calcul débit bouches secondaire
        private void Calcul_Conso_Bouches()
        {
            // Somme des débits de soufflage massique des bouches secondaires
            double aQm_souf=0;
            // Fan power is split over the vents in proportion to their Qm as read after the supply
            // pass; a zero sum with vents present gives NaN or infinite shares. Example: 60 over
            // Qm 0.01 and 0.02 gives 20 and 40.
            foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
            {
                aQm_souf += ventil_s.Qm;
            }
            foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
            {
                ventil_s.C_vent_Qv = m_Pvent_souf * ventil_s.Qm / aQm_souf;
            }

            // Somme des débits d’extraction massique des bouches secondaires
            double aQm_rep = 0;
            // Extract vents get their share of m_Pvent_rep the same way.
            foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
            {
                aQm_rep += ventil_r.Qm;
            }
            foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
            {
                ventil_r.C_vent_Qv = m_Pvent_rep * ventil_r.Qm / aQm_rep;
            }
        }

        //calcul de la température extérieur
        private void Calcul_T_AN()
        {
            // Outdoor temperature taken as the exchanger's fresh-air inlet for this step.
            m_T_AN = Theta_ext.Valeur;
        }

        // Calcul cas chauffage en surdébit d'air
        private void Calcul_Chauffage_Boost_Surdebit_air()
        {
           
            // Order matters: fan powers come first because both temperature passes read
            // m_Pvent_rep and m_Pvent_souf, then T_AN, then the extraction before the supply pass
            // that reads m_T_extr2, and the vent power split last.
            Calcul_Conso_vent_CH();
            Calcul_T_AN();
            Calcul_T_extraction_CH_surdebit();
            Calcul_T_air_souffle_CH_surdebit();
            Calcul_Conso_Bouches();
        }


        /// <summary>
        /// Surdebit heating extract side: mass-weighted temperature of the air leaving the extract
        /// ducts, then fan heat, then the exchanger.
        /// </summary>
        private void Calcul_T_extraction_CH_surdebit()
        {
            double aR_resi_filtre = 0.02;
            double aNumerator = 0;
            double aDenominator = 0;
            foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
            {
                // Mass flow of all extract vents at their boost _cond flows; dividing by 3600
                // turns the hourly volume into kg/s.
                aDenominator += ventil_r.Rho_Int * ventil_r.Qv_modeCH_rep_cond;
            }
            m_Qm_rep_cond = aDenominator / 3600;

            // In surdebit the whole extract flow leaves as extracted air; the recirculation cases
            // subtract an outdoor stream instead.
            m_Qm_air_extrait = m_Qm_rep_cond;

            foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
            {
                double aAutre = (1 - ventil_r.Ratfuitevc) * ventil_r.A_cond_rep;
                // Duct conductance: the non-leaking (1 - Ratfuitevc) share of A_cond_rep, divided
                // by the duct resistance plus the 0.02 filter term.
                double aG_cond_rep = aAutre / (ventil_r.R_rep + aR_resi_filtre);
                // Température de référence pour le calcul des fuites et du rendement de l'échangeur
                double aTheta_ref = (1 - m_b) * ventil_r.Temp_Int + m_b * Theta_ext.Valeur;
                // With m_b at its default of 1 the reference temperature above is Theta_ext; with
                // 0 it would be the vent's room temperature.
                double q_cond_rep_systeme, q_cond_rep_fuites;
                double aQv = ventil_r.Qv_modeCH_rep_cond;
                q_cond_rep_systeme = ventil_r.Qv_modeCH_rep;
                // Leakage flow is _cond minus system flow, which from Convert_Data is -3600 *
                // Qv_rep_fuites * (1 - Ratfuitevc). Example: system 100 at 20 and leakage -10 at 0
                // give 2000 / 90, about 22.2.
                q_cond_rep_fuites = aQv - q_cond_rep_systeme;
                // La température de l’air repris tient compte des apports internes et du chauffage
                double aTemp_repris = (q_cond_rep_systeme * T_air_int_moy + q_cond_rep_fuites * aTheta_ref) / aQv;
                double aTemp_Out_Repris;
                // calcul de la température de l’air repris recyclé en tenant compte des fuites
                aTemp_Out_Repris = aTemp_repris - (aTemp_repris - aTheta_ref) * (1 - Math.Exp(-aG_cond_rep / (m_Ca * m_Qm_rep_cond)));
                // The duct pulls the air toward the reference by the factor 1 - exp(-G / (Ca *
                // Qm)), with Qm being the whole unit's extract mass flow; the vent's outlet
                // temperature is then weighted by its mass flow.
                aNumerator += aTemp_Out_Repris * ventil_r.Rho_Int * aQv;

            }
            // The denominator is m_Qm_rep_cond * 3600, so an empty extract list gives 0 / 0 = NaN.
            m_T_extr1 = aNumerator / aDenominator;
            // Fan heat: m_Pel of the extract fan power goes into the air. Example: 0.8 * 50 over
            // 1006 * 0.1 adds about 0.4.
            m_T_extr2 = m_T_extr1 + m_Pel * m_Pvent_rep / (m_Ca * m_Qm_rep_cond);
            // Température de l’air extrait = température de l’air repris recyclé sortie de l’échangeur de la VMC
            m_T_extr3 = m_T_extr2 - m_Epsilon_CH * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN);
            // Example: T_extr2 = 20, T_AN = 0, epsilon 0.5 and no bypass give T_extr3 = 10; with
            // Ind_ByPass = 1 the exchange term vanishes and T_extr3 stays at T_extr2.
            m_T_air_extrait = m_T_extr3;
        }

        private void Calcul_T_air_souffle_CH_surdebit()
        {
            // Supply air gains what the extract air lost: with the numbers above, T_souf1 = 0 +
            // 0.5 * 20 = 10.
            m_T_souf1 = m_T_AN + m_Epsilon_CH * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN);
            // Supply fan heat uses the previous step's density and the hourly _cond flow, which is
            // why the 3600 factor appears.
            m_T_souf2 = m_T_souf1 + 3600 * m_Pel * m_Pvent_souf / (m_Ca * m_Rho_air_souffle_h_1 * m_Qv_modeCH_souf_cond);
            m_T_air_souffle = m_T_souf2;
            // Ideal-gas density; for example, 351.6 / (273 + 35) is about 1.14 for supply air at
            // 35.
            m_Rho_air_souffle = 351.6 / (273 + m_T_air_souffle);
            // Surdebit supplies outdoor air only, so the supply humidity is the outdoor value.
            m_W_air_souffle = W_ext.Valeur;
            //Calcul du débit masse de soufflage dans le cas des cas CH_surdebit ou CH_Recyclage
            m_Qm_sou_cond = m_Rho_air_souffle * m_Qv_modeCH_souf_cond / 3600;
            double aG_cond_souf, aTheta_ref, aTemp_out, aQm_Ch_h, aQm_Ch_h_1;
            double aQsys_ch_tot = 0;

            foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
            {
                // Calcul du débit des fuites en cond souf
                double aAutre = (1 - ventil_s.Ratfuitevc) * ventil_s.A_cond_souf;
                aG_cond_souf = aAutre / (ventil_s.R_souf + 0.02);

                // Calcul de la température de référence pour le calcul des fuites et du rendement de l'échangeur
                aTheta_ref = (1 - m_b) * ventil_s.Temp_Int + m_b * Theta_ext.Valeur;


                // The vent's previous Qv_souf, Temp_Souff and Rho_Souff are read here as the
                // baseline before they are overwritten below, so these assignments must stay in
                // this order.
                aQm_Ch_h = 3600 * ventil_s.Qv_souf;
                aTemp_out = ventil_s.Temp_Souff;
                double aRho_out = ventil_s.Rho_Souff;
                double aQm_Out = aRho_out * aQm_Ch_h / 3600;
                // aQm_Ch_h is reused and now holds the vent's boost flow, converted to kg/s with
                // the new supply density.
                aQm_Ch_h = ventil_s.Qv_modeCH_souf;
                aQm_Ch_h_1 = m_Rho_air_souffle * aQm_Ch_h / 3600;
                // calcul de la température dair souffle corrigé en tenant compte des fuites
                ventil_s.Rho_Souff = m_Rho_air_souffle;
                // Duct loss from the unit to the vent, in the same exponential form as on the
                // extract side; the flow in the exponent is the vent's ordinary Qv_souf_cond.
                ventil_s.Temp_Souff = m_T_air_souffle - (m_T_air_souffle - aTheta_ref) * (1 - Math.Exp(-aG_cond_souf / (m_Ca * ventil_s.Rho_Souff * ventil_s.Qv_souf_cond)));
                // The boost flow goes back into the vent in the vent's own unit, and
                // Calcul_Massique_Specifique is then called on the vent with the new values.
                ventil_s.Qv_souf = aQm_Ch_h / 3600;
                ventil_s.Calcul_Massique_Specifique();
              

                // Boost energy is the change in Ca * Qm * (T_air_int_moy - T) between the new and
                // baseline supply, floored at zero, and it is added to the value the vent already
                // holds.
                aQsys_ch_tot = m_Ca * Math.Max(0, aQm_Ch_h_1 * (T_air_int_moy - ventil_s.Temp_Souff) - aQm_Out * (T_air_int_moy - aTemp_out));
                ventil_s.Qsys_ch = ventil_s.Qsys_ch+aQsys_ch_tot;
            }
        }

        // Cas chauffage recyclage_air
        private void Calcul_Chauffage_Boost_Recyclage_air()
        {
            
            // Same order as surdebit; here the supply pass also sets m_T_air_extrait from the
            // extraction results.
            Calcul_Conso_vent_CH();
            Calcul_T_AN();
            Calcul_T_extraction_CH_recyclage();
            Calcul_T_air_souffle_CH_recyclage();
            Calcul_Conso_Bouches();
        }


        /// <summary>
        /// Recirculation heating extract side: uses each vent's ordinary Qv_rep and Qv_rep_cond,
        /// not the boost flows built in Convert_Data.
        /// </summary>
        private void Calcul_T_extraction_CH_recyclage()
        {
            double aR_resi_filtre = 0.02;
            double aNumerator = 0;
            double aDenominator = 0;
            double aTheta_ref, aTemp_repris;
            double aTemp_systeme = 0;
            double aQm_Rep_Systeme = 0;
            double aQm_Rep_fuites = 0;
            double aG_cond_rep, aAutre, aTemp_out;
            double aQv = 0;
            

            // First pass gathers unit-wide sums: temperature-weighted system flow, system flow and
            // leakage flow; aQv is overwritten on each pass and set again in the next loop.
            foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
            {
                aTemp_systeme = aTemp_systeme + 3600 * ventil_r.Qv_rep * ventil_r.Temp_Int;
                aQm_Rep_Systeme = aQm_Rep_Systeme + 3600 * ventil_r.Qv_rep;
                aQm_Rep_fuites = aQm_Rep_fuites + 3600 * (ventil_r.Qv_rep_cond - ventil_r.Qv_rep);
                aQv = 3600 * ventil_r.Qv_rep_cond;
            }

            foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
            {
                aAutre = (1 - ventil_r.Ratfuitevc) * ventil_r.A_cond_rep;
                aG_cond_rep = aAutre / (ventil_r.R_rep + aR_resi_filtre);
                // Température de référence pour le calcul des fuites et du rendement de l'échangeur

                aTheta_ref = (1 - m_b) * ventil_r.Temp_Int + m_b * Theta_ext.Valeur;
                aQv = 3600 * ventil_r.Qv_rep_cond;

                // Mixed temperature for one vent: all system air at its room temperatures plus
                // this vent's (1 - Ratfuitevc) share of the unit-wide leakage at the reference.
                // Example: 2000 over 100, leakage 10, Ratfuitevc 0.5, reference 0 give 2000 / 105,
                // about 19.
                aTemp_repris = (aTemp_systeme + (1 - ventil_r.Ratfuitevc) * aQm_Rep_fuites * aTheta_ref) / (aQm_Rep_Systeme + (1 - ventil_r.Ratfuitevc) * aQm_Rep_fuites);


                // Here the conductance is scaled by 3600 and divided by the vent's own absolute
                // hourly mass flow.
                aTemp_out = aTemp_repris - (aTemp_repris - aTheta_ref) * (1 - Math.Exp(-3600 * aG_cond_rep / (m_Ca * Math.Abs(ventil_r.Rho_Int * aQv))));
                aNumerator = aNumerator + aTemp_out * ventil_r.Rho_Int * aQv;
                aDenominator = aDenominator + ventil_r.Rho_Int * aQv;
            }

            m_Qm_rep_cond = aDenominator / 3600;

            m_T_extr1 = aNumerator / aDenominator;
            // m_T_extr2, m_T_extr3 and m_Qm_rep_cond are left for
            // Calcul_T_air_souffle_CH_recyclage, which must run next and derives m_T_air_extrait
            // from them.
            m_T_extr2 = m_T_extr1 + m_Pel * m_Pvent_rep / (m_Ca * Math.Abs(m_Qm_rep_cond));
            // Température de l’air extrait = température de l’air repris recyclé sortie de l’échangeur de la VMC
            m_T_extr3 = m_T_extr2 - m_Epsilon_CH * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN);
        }


        /// <summary>
        /// Recirculation heating supply side: mixes exchanger air with recirculated room air, adds
        /// fan heat, sets supply humidity and extracted-air values, then updates each vent.
        /// </summary>
        private void Calcul_T_air_souffle_CH_recyclage()
        {
            //Calcul de la température d'air de soufflage en tenant compte uniquement des fuites ( modeCH_souf_cond)
            m_T_souf1 = m_T_AN + m_Epsilon_CH * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN);
            // aDenSouf is the fresh mass flow through the exchanger in kg/s, taken from the vents'
            // ordinary _cond flows and current densities; aQm_int_total and aNumSouf are hourly
            // sums over the vents' boost flows.
            double aNumSouf = 0, aDenSouf = 0, aQm_int_total = 0;
            foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
            {
                aDenSouf = aDenSouf + ventil_s.Qv_souf_cond * ventil_s.Rho_Souff;
                aQm_int_total = aQm_int_total + ventil_s.Qv_modeCH_souf;
                aNumSouf = aNumSouf + ventil_s.Qv_modeCH_souf * ventil_s.W_Int;
            }
            // Room humidity of the recirculated air, weighted by boost flow and divided by the
            // unit's boost supply flow from Convert_Data.
            m_W_i_moy_recyclage = aNumSouf / m_Qv_modeCH_souf;

            double aTheta_refe = 0, aTheta_refe_systeme = 0;

            foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
            {
                double aTheta_ref = (1 - m_b) * ventil_s.Temp_Int + m_b * Theta_ext.Valeur;
                aTheta_refe = aTheta_refe + aTheta_ref * ventil_s.Qv_modeCH_souf;
                aTheta_refe_systeme = aTheta_refe_systeme + ventil_s.Temp_Int * ventil_s.Qv_modeCH_souf;
            }
            // Boost-flow-weighted reference and room temperatures; a zero flow sum gives NaN.
            aTheta_refe = aTheta_refe / aQm_int_total;
            aTheta_refe_systeme = aTheta_refe_systeme / aQm_int_total;
            // Recirculated air before the duct: the counted flow at room temperature plus the
            // remaining leakage at the reference, over the full flow. Example: 1018 at 20 and 18
            // at 0 over 1036 give 20360 / 1036, about 19.7.
            double aTheta_souf_rec = (m_Qv_recycle_CH * aTheta_refe_systeme + (1 - pData.Rat_vc_recyclage) * m_Qv_recycle_CH_fuites * aTheta_refe) / m_Qv_recycle_CH_cond;
            // Total supply mass flow is fresh plus recirculated air; at this point
            // m_Rho_air_recyclage still holds the previous step's value and is refreshed only
            // after T_air_recyclage.
            m_Qm_sou_cond = aDenSouf + m_Rho_air_recyclage * m_Qv_recycle_CH_cond / 3600;
            // Recirculation duct loss toward the averaged reference, using the conductance from
            // Convert_Data and the previous-step density.
            m_T_air_recyclage = aTheta_souf_rec - (aTheta_souf_rec - aTheta_refe) * (1 - Math.Exp(-3600 * m_H_cond_recyclage / (m_Ca * m_Rho_air_recyclage_h_1 * m_Qv_recycle_CH_cond)));
            m_Rho_air_recyclage = 351.6 / (273 + m_T_air_recyclage);
            // Mass-weighted mix of exchanger air at T_souf1 and recirculated air, the latter
            // already at its new density.
            m_T_souf_melange = (aDenSouf * m_T_souf1 + m_Rho_air_recyclage * m_Qv_recycle_CH_cond * m_T_air_recyclage / 3600) / m_Qm_sou_cond;
            // Fan heat over the total mass flow, which is already in kg/s, so no 3600 factor
            // appears.
            m_T_souf2 = m_T_souf_melange + m_Pel * m_Pvent_souf / (m_Ca * m_Qm_sou_cond);
            m_T_air_souffle = m_T_souf2;
            m_Rho_air_souffle = 351.6 / (273 + m_T_air_souffle);
            // Humidity mix: fresh air at W_ext and recirculated air at the room mean.
            m_W_air_souffle = (aDenSouf * W_ext.Valeur + m_Rho_air_souffle * m_Qv_recycle_CH * m_W_i_moy_recyclage / 3600) / m_Qm_sou_cond;

            // Température de l’air extrait = température de l’air recyclé dans l’échangeur 
            m_Qm_air_extrait = m_Qm_rep_cond - Rho_ext.Valeur * pData.Qrecycle_CH_ext / 3600;
            // Extracted air gives up the stream taken from outdoors for recirculation, Rho_ext *
            // Qrecycle_CH_ext / 3600 at T_AN. Example: 0.1 kg/s at 12 minus 60 at 1.2 and 0 leaves
            // 0.08 kg/s at 1.2 / 0.08 = 15.
            m_T_air_extrait = (m_Qm_rep_cond * m_T_extr3 - Rho_ext.Valeur * pData.Qrecycle_CH_ext * m_T_AN / 3600) / m_Qm_air_extrait;


            //Calcul des pertes et des gains dans les gaines
            double aQsys_ch_tot = 0;
            // Per-vent update as in surdebit, except that the boost mass flow uses the vent's
            // previous density rather than the new supply density.
            foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
            {
                double aAutre = (1 - ventil_s.Ratfuitevc) * ventil_s.A_cond_souf;
                double aG_cond_souff = aAutre / (ventil_s.R_souf + 0.02);
                double aTheta_ref = (1 - m_b) * ventil_s.Temp_Int + m_b * Theta_ext.Valeur;
                double aQm_Ch_h = 3600 * ventil_s.Qv_souf;
                double aTemp_out = ventil_s.Temp_Souff;
                double aRho_out = ventil_s.Rho_Souff;
                double aQm_Out = aRho_out * aQm_Ch_h / 3600;
                aQm_Ch_h = ventil_s.Qv_modeCH_souf;
                double aQm_Ch_h_1 = ventil_s.Rho_Souff * aQm_Ch_h / 3600;
                ventil_s.Rho_Souff = m_Rho_air_souffle;
                ventil_s.Temp_Souff = m_T_air_souffle - (m_T_air_souffle - aTheta_ref) * (1 - Math.Exp(-aG_cond_souff / (m_Ca * ventil_s.Qv_souf_cond * ventil_s.Rho_Souff)));
                ventil_s.Qv_souf = aQm_Ch_h / 3600;
                ventil_s.Calcul_Massique_Specifique();
                aQsys_ch_tot = m_Ca * Math.Max(0, aQm_Ch_h_1 * (T_air_int_moy - ventil_s.Temp_Souff) - aQm_Out * (T_air_int_moy - aTemp_out));
                ventil_s.Qsys_ch = ventil_s.Qsys_ch+ aQsys_ch_tot;

            }
        }
           
                                           

        /// <summary>
        /// Heating fan powers for the step; C_vent is their sum, for example 40 + 50 = 90.
        /// </summary>
        private void Calcul_Conso_vent_CH()
        {
            m_Pvent_rep = pData.Pvent_modeCH_rep;
            m_Pvent_souf = pData.Pvent_modeCH_souf;
            m_C_vent = m_Pvent_rep + m_Pvent_souf;
        }

        /// <summary>
        /// Cooling fan powers, summed into C_vent the same way.
        /// </summary>
        private void Calcul_Conso_vent_FR()
        {
            m_Pvent_rep = pData.Pvent_modeFR_rep;
            m_Pvent_souf = pData.Pvent_modeFR_souf;
            m_C_vent = m_Pvent_rep + m_Pvent_souf;
        }


        /// <summary>
        /// Cooling surdebit follows the heating order; its supply pass can also add
        /// dehumidification.
        /// </summary>
        private void Calcul_Refroidissement_Sans_recyclage_air()
        {
            Calcul_Conso_vent_FR();
            Calcul_T_AN();
            Calcul_T_extraction_FR_surdebit();
            Calcul_T_air_souffle_FR_surdebit();
            Calcul_Conso_Bouches();
        }
        /// <summary>
        /// Same extract calculation as heating surdebit, using the FR flows and the cooling
        /// efficiency.
        /// </summary>
        private void Calcul_T_extraction_FR_surdebit()
        {
            double aR_resi_filtre = 0.02;
            double aNumerator = 0;
            double aDenominator = 0;

            // Calcul du débit masse d’air repris dans les conditions normales, avec fuites et débit global modifié.
            foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
            {
                aDenominator += ventil_r.Rho_Int * ventil_r.Qv_modeFR_rep_cond;
            }

            m_Qm_rep_cond = aDenominator / 3600;
            m_Qm_air_extrait = m_Qm_rep_cond;
            foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
            {
                double aAutre = (1 - ventil_r.Ratfuitevc) * ventil_r.A_cond_rep;
                double aG_cond_rep = aAutre / (ventil_r.R_rep + aR_resi_filtre);
                // Température de référence pour le calcul des fuites et du rendement de l'échangeur
                double aTheta_ref = (1 - m_b) * ventil_r.Temp_Int + m_b * Theta_ext.Valeur;
                double q_cond_rep_systeme, q_cond_rep_fuites;
                double aQv = ventil_r.Qv_modeFR_rep_cond;
                q_cond_rep_systeme = ventil_r.Qv_modeFR_rep;
                q_cond_rep_fuites = aQv - q_cond_rep_systeme;
                // La température de l’air repris tient compte des apports internes et du chauffage
                double aTemp_repris = (q_cond_rep_systeme * T_air_int_moy + q_cond_rep_fuites * aTheta_ref) / aQv;
                double aTemp_Out_Repris;
                // calcul de la température de l’air repris recyclé en tenant compte des fuites
                aTemp_Out_Repris = aTemp_repris - (aTemp_repris - aTheta_ref) * (1 - Math.Exp(-aG_cond_rep / (m_Ca * m_Qm_rep_cond)));
                aNumerator += aTemp_Out_Repris * ventil_r.Rho_Int * aQv;
            }
            m_T_extr1 = aNumerator / aDenominator;
            m_T_extr2 = m_T_extr1 + m_Pel * m_Pvent_rep / (m_Ca * m_Qm_rep_cond);
            // Température de l’air extrait = température de l’air repris recyclé sortie de l’échangeur de la VMC
            m_T_extr3 = m_T_extr2 - m_Epsilon_FR * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN);
            m_T_air_extrait = m_T_extr3;
        }

        /// <summary>
        /// Cooling surdebit supply: as in heating, but each vent's Qsys_fr is capped at zero after
        /// the increment, and the capped values are summed to decide on dehumidification.
        /// </summary>
        private void Calcul_T_air_souffle_FR_surdebit()
        {

            m_T_souf1 = m_T_AN + m_Epsilon_FR * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN);
            m_T_souf2 = m_T_souf1 + 3600 * m_Pel * m_Pvent_souf / (m_Ca * m_Rho_air_souffle_h_1 * m_Qv_modeFR_souf_cond);
            m_T_air_souffle = m_T_souf2;
            m_Rho_air_souffle = 351.6 / (273 + m_T_air_souffle);
            m_W_air_souffle = W_ext.Valeur;
            //Calcul du débit masse de soufflage dans le cas des cas FR_surdebit ou FR_Recyclage
            m_Qm_sou_cond = m_Rho_air_souffle * m_Qv_modeFR_souf_cond / 3600;
            // On parcourt la liste des bouches de soufflage spécifiques du système de ventilation et on calcule les paramètres pour chaque bouches
            double aG_cond_souf, aTheta_ref, aTemp_out, aQm_FR_h, aQm_FR_h_1;
            double aQsys_fr_tot = 0;
            double aQ_air = 0;

            foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
            {
                // Calcul du débit des fuites en cond souf
                double aAutre = (1 - ventil_s.Ratfuitevc) * ventil_s.A_cond_souf;
                aG_cond_souf = aAutre / (ventil_s.R_souf + 0.02);

                // Calcul de la température de référence pour le calcul des fuites et du rendement de l'échangeur
                aTheta_ref = (1 - m_b) * ventil_s.Temp_Int + m_b * Theta_ext.Valeur;

                // Calcul du débit de soufflage corrigé en m3/h puis conversion en débit masse (kg/s)

                aQm_FR_h = 3600 * ventil_s.Qv_souf;
                aTemp_out = ventil_s.Temp_Souff;
                double aRho_out = ventil_s.Rho_Souff;
                double aQm_Out = aRho_out * aQm_FR_h / 3600;
                aQm_FR_h = ventil_s.Qv_modeFR_souf;
                aQm_FR_h_1 = m_Rho_air_souffle * aQm_FR_h / 3600;
                // calcul de la température dair souffle corrigé en tenant compte des fuites
                ventil_s.Rho_Souff = m_Rho_air_souffle;
                ventil_s.Temp_Souff = m_T_air_souffle - (m_T_air_souffle - aTheta_ref) * (1 - Math.Exp(-aG_cond_souf / (m_Ca * ventil_s.Rho_Souff * ventil_s.Qv_souf_cond)));
                ventil_s.Qv_souf = aQm_FR_h / 3600;
                ventil_s.Calcul_Massique_Specifique();
                // Sum of the vents' Echange_Air.Qmaj, passed to dehumidification as the total mass
                // flow.
                aQ_air += ventil_s.Echange_Air.Qmaj;
               double aQsys_fr = m_Ca *(aQm_FR_h_1 * (T_air_int_moy - ventil_s.Temp_Souff) - aQm_Out * (T_air_int_moy - aTemp_out));
                ventil_s.Qsys_fr = ventil_s.Qsys_fr+aQsys_fr;
                // Cooling need is kept non-positive: -300 + 100 stays -200, while -100 + 300
                // becomes 0.
                ventil_s.Qsys_fr = Math.Min(0, ventil_s.Qsys_fr);
                aQsys_fr_tot = aQsys_fr_tot + ventil_s.Qsys_fr;
            }
           
            // Dehumidification runs only when some cooling is needed.
            if (aQsys_fr_tot < 0)
                this.Calcul_Deshumidification_FR(aQsys_fr_tot, aQ_air);
        }

        /// <summary>
        /// Latent cooling: an equivalent evaporator temperature, the saturation humidity at that
        /// temperature, and a humidity drop applied to each vent.
        /// </summary>
        private void Calcul_Deshumidification_FR(double aQsys_fr_tot, double aQm_spec_tot)
        {
            // global dehumidification process
            m_T_evap_eq = Math.Max(9, m_T_air_souffle + aQsys_fr_tot / (aQm_spec_tot * 0.8 * m_Ca));
            // T_evap_eq is the supply temperature lowered by the sensible need over 0.8 * Ca *
            // mass flow, never below 9; at 9 the saturation value comes to about 0.0072.
            m_W_sat = 0.001 * Math.Exp(18.8161 - 4110.34 / (m_T_evap_eq + 235));
            // The drop is 80 % of any excess over saturation and zero for drier air. Example:
            // 0.010 against 0.0072 gives -0.00224.
            m_Delta_W = Math.Min(0, m_W_sat - m_W_air_souffle) * 0.8;

            // Each vent's latent part, Qmaj * Delta_W * m_L, makes Qsys_fr more negative, and it
            // is not capped again.
            foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
                ventil_s.Qsys_fr += ventil_s.Echange_Air.Qmaj * m_Delta_W * m_L;

        }
            /// <summary>
            /// Cooling recirculation, in the same call order as the heating case.
            /// </summary>
            private void Calcul_Refroidissement_Avec_recyclage_air()
        {
            Calcul_Conso_vent_FR();
            Calcul_T_AN();
            Calcul_T_extraction_FR_recyclage();
            Calcul_T_air_souffle_FR_recyclage();
            Calcul_Conso_Bouches();
        }

        /// <summary>
        /// Mirror of the heating recirculation extraction, using the cooling efficiency.
        /// </summary>
        private void Calcul_T_extraction_FR_recyclage()
        {
            double aR_resi_filtre = 0.02;
            double aNumerator = 0;
            double aDenominator = 0;
            double aTheta_ref, aTemp_repris;
            double aTemp_systeme = 0;
            double aQm_Rep_Systeme = 0;
            double aQm_Rep_fuites = 0;
            double aG_cond_rep, aAutre, aTemp_out;
            double aQv = 0;
            foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
            {
                aTemp_systeme = aTemp_systeme + 3600 * ventil_r.Qv_rep * ventil_r.Temp_Int;
                aQm_Rep_Systeme = aQm_Rep_Systeme + 3600 * ventil_r.Qv_rep;
                aQm_Rep_fuites = aQm_Rep_fuites + 3600 * (ventil_r.Qv_rep_cond - ventil_r.Qv_rep);
                aQv = 3600 * ventil_r.Qv_rep_cond;
            }

            foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
            {
                aAutre = (1 - ventil_r.Ratfuitevc) * ventil_r.A_cond_rep;
                aG_cond_rep = aAutre / (ventil_r.R_rep + aR_resi_filtre);
                // Température de référence pour le calcul des fuites et du rendement de l'échangeur
                aTheta_ref = (1 - m_b) * ventil_r.Temp_Int + m_b * Theta_ext.Valeur;
                aQv = 3600 * ventil_r.Qv_rep_cond;
                aTemp_repris = (aTemp_systeme + (1 - ventil_r.Ratfuitevc) * aQm_Rep_fuites * aTheta_ref) / (aQm_Rep_Systeme + (1 - ventil_r.Ratfuitevc) * aQm_Rep_fuites);


                aTemp_out = aTemp_repris - (aTemp_repris - aTheta_ref) * (1 - Math.Exp(-3600 * aG_cond_rep / (m_Ca * Math.Abs(ventil_r.Rho_Int * aQv))));
                aNumerator = aNumerator + aTemp_out * ventil_r.Rho_Int * aQv;
                aDenominator = aDenominator + ventil_r.Rho_Int * aQv;
            }

            m_Qm_rep_cond = aDenominator / 3600;

            m_T_extr1 = aNumerator / aDenominator;
            m_T_extr2 = m_T_extr1 + m_Pel * m_Pvent_rep / (m_Ca * Math.Abs(m_Qm_rep_cond));
            // Température de l’air extrait = température de l’air repris recyclé sortie de l’échangeur de la VMC
            m_T_extr3 = m_T_extr2 - m_Epsilon_FR * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN);
        }

        /// <summary>
        /// Mirror of the heating recirculation supply with the FR flows, followed by the same
        /// capped Qsys_fr and dehumidification as cooling surdebit.
        /// </summary>
        private void Calcul_T_air_souffle_FR_recyclage()
        {
            //Calcul de la température d'air de soufflage en tenant compte uniquement des fuites ( modeFR_souf_cond)
            m_T_souf1 = m_T_AN + m_Epsilon_FR * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN);
            double aNumero = 0, aDenominate = 0, aQm_int_total = 0;

            foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
            {
                aDenominate = aDenominate + ventil_s.Qv_souf_cond * ventil_s.Rho_Souff;
                aQm_int_total = aQm_int_total + ventil_s.Qv_modeFR_souf;
                aNumero = aNumero + ventil_s.Qv_modeFR_souf * ventil_s.W_Int;
            }

            m_W_i_moy_recyclage = aNumero / m_Qv_modeFR_souf;
            double aTheta_refe = 0, aTheta_refe_systeme = 0;
            foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
            {
                double aTheta_ref = (1 - m_b) * ventil_s.Temp_Int + m_b * Theta_ext.Valeur;
                aTheta_refe = aTheta_refe + aTheta_ref * ventil_s.Qv_modeFR_souf;
                aTheta_refe_systeme = aTheta_refe_systeme + ventil_s.Temp_Int * ventil_s.Qv_modeFR_souf;
            }
            aTheta_refe = aTheta_refe / aQm_int_total;
            aTheta_refe_systeme = aTheta_refe_systeme / aQm_int_total;
            double aTheta_souf_rec = (m_Qv_recycle_FR * aTheta_refe_systeme + (1 - pData.Rat_vc_recyclage) * m_Qv_recycle_FR_fuites * aTheta_refe) / m_Qv_recycle_FR_cond;
            m_Qm_sou_cond = aDenominate + m_Rho_air_recyclage * m_Qv_recycle_FR_cond / 3600;
            m_T_air_recyclage = aTheta_souf_rec - (aTheta_souf_rec - aTheta_refe) * (1 - Math.Exp(-3600 * m_H_cond_recyclage / (m_Ca * m_Rho_air_recyclage_h_1 * m_Qv_recycle_FR_cond)));
            m_Rho_air_recyclage = 351.6 / (273 + m_T_air_recyclage);
            m_W_air_souffle = (aDenominate * W_ext.Valeur + m_Rho_air_souffle * m_Qv_recycle_FR * m_W_i_moy_recyclage / 3600) / m_Qm_sou_cond;
            m_T_souf_melange = (aDenominate * m_T_souf1 + m_Rho_air_recyclage * m_Qv_recycle_FR_cond * m_T_air_recyclage / 3600) / m_Qm_sou_cond;
            m_T_souf2 = m_T_souf_melange + m_Pel * m_Pvent_souf / (m_Ca * m_Qm_sou_cond);
            m_T_air_souffle = m_T_souf2;
            m_Rho_air_souffle = 351.6 / (273 + m_T_air_souffle);

            // Température de l’air extrait = température de l’air recyclé dans l’échangeur 
            
            m_Qm_air_extrait = m_Qm_rep_cond - Rho_ext.Valeur * pData.Qrecycle_FR_ext / 3600;
            // Same removal of the outdoor recirculation stream as in heating, using
            // Qrecycle_FR_ext.
            m_T_air_extrait = (m_Qm_rep_cond * m_T_extr3 - Rho_ext.Valeur * pData.Qrecycle_FR_ext * m_T_AN / 3600) / m_Qm_air_extrait;

            //Calcul des pertes et des gains dans les gaines
            double aQsys_fr_tot = 0,aQ_air=0;
            foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
            {
                double aAutre = (1 - ventil_s.Ratfuitevc) * ventil_s.A_cond_souf;
                double aG_cond_souff = aAutre / (ventil_s.R_souf + 0.02);
                double aTheta_ref = (1 - m_b) * ventil_s.Temp_Int + m_b * Theta_ext.Valeur;
                double aQm_FR_h = 3600 * ventil_s.Qv_souf;
                double aTemp_out = ventil_s.Temp_Souff;
                double aRho_out = ventil_s.Rho_Souff;
                double aQm_Out = aRho_out * aQm_FR_h / 3600;
                aQm_FR_h = ventil_s.Qv_modeFR_souf;
                double aQm_FR_h_1 = ventil_s.Rho_Souff * aQm_FR_h / 3600;
                ventil_s.Rho_Souff = m_Rho_air_souffle;
                ventil_s.Temp_Souff = m_T_air_souffle - (m_T_air_souffle - aTheta_ref) * (1 - Math.Exp(-aG_cond_souff / (m_Ca * ventil_s.Qv_souf_cond * ventil_s.Rho_Souff)));
                ventil_s.Qv_souf = aQm_FR_h / 3600;
                ventil_s.Calcul_Massique_Specifique();
                aQ_air += ventil_s.Echange_Air.Qmaj;
                double aQsys_fr = m_Ca *(aQm_FR_h_1 * (T_air_int_moy - ventil_s.Temp_Souff) - aQm_Out * (T_air_int_moy - aTemp_out));
                ventil_s.Qsys_fr = ventil_s.Qsys_fr+aQsys_fr;
                ventil_s.Qsys_fr = Math.Min(0, ventil_s.Qsys_fr);
                aQsys_fr_tot = aQsys_fr_tot + ventil_s.Qsys_fr;
            }

            if (aQsys_fr_tot < 0)
                this.Calcul_Deshumidification_FR(aQsys_fr_tot, aQ_air);


        }
        #endregion

        #region IMoteur_Ventilation_Mecanique
        /// <summary>
        /// Input record set from outside; pData reads it as the T5 data type.
        /// </summary>
        public NORBEMEX_Data_Ventilation_Mecanique Data
        {
            get;
            set;
        }

        /// <summary>
        /// Weight of outdoor temperature in each duct reference (1 - b) * Temp_Int + b * Theta_ext;
        /// the default of 1 means outdoors only.
        /// </summary>
        public double B2nd
        {
            get { return m_b; }
            set { m_b = value; }
        }

        public int[] Ivent
        {
            get { return m_Ivent; }
            set { m_Ivent = value; }
        }

        /// <summary>
        /// A value of 1 bypasses the exchanger, because each (1 - Ind_ByPass) factor then zeroes
        /// the exchange term; 0 keeps the exchanger. The value is not range-checked.
        /// </summary>
        public int Ind_ByPass
        {
            get;
            set;
        }

        /// <summary>
        /// Filled by other code through this getter; Convert_Data and each hourly pass read the
        /// list as it stands at that moment.
        /// </summary>
        public List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection
        {
            get { return m_Ventil_Specifique_Repris_Collection; }
        }

        public List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
        {
            get { return m_Ventil_Specifique_Soufflage_Collection; }
        }

        /// <summary>
        /// Total fan power of the last step, or 0 after Calcul_Sans_Chauffage.
        /// </summary>
        public double C_Vent
        {
            get { return m_C_vent; }
        }

        /// <summary>
        /// Air leaving the exchanger toward outdoors; set only by the boost passes, otherwise it
        /// keeps the value from the last boost step.
        /// </summary>
        public double T_air_extrait
        {
            get { return m_T_air_extrait; }
        }
        public int Id_Et
        {
            get { return pData.Id_Et; }
        }
        #endregion


        #region IMoteur_VM_Extension_T5

        /// <summary>
        /// Same value as T_air_extrait, under this interface's name.
        /// </summary>
        public double T_Extrait { get { return this.m_T_air_extrait; } }

        /// <summary>
        /// Extracted mass flow; in recirculation it excludes the outdoor recirculation stream.
        /// </summary>
        public double Qm_Air_Extrait { get { return this.m_Qm_air_extrait; } }
        
        #endregion

        /// <summary>
        /// 1 as soon as any extract vent has a nonzero Aut_Ch_Int, and 0 for none or for an empty
        /// list; Calcul_Debits_PartieII needs it or Aut_Fr before running any boost.
        /// </summary>
        public int Aut_Ch
        {
            get
            {
                foreach (var item in this.Ventil_Specifique_Repris_Collection)
                {
                    if (item.Aut_Ch_Int != 0)
                        return 1;
                }
                return 0;
            }
        }
        public int Aut_Fr
        {
            get
            {
                foreach (var item in this.Ventil_Specifique_Repris_Collection)
                {
                    if (item.Aut_Fr_Int != 0)
                        return 1;
                }
                return 0;
            }
        }
        /// <summary>
        /// Mass-weighted mean room temperature over the extract vents at their ordinary _cond
        /// flows, recomputed on each read; weights 0.1 at 20 and 0.3 at 24 give 23. An empty list
        /// gives 0 / 0 = NaN.
        /// </summary>
        public double T_air_int_moy
        {
            get
            {
                double aNumerator = 0, aDenominator = 0;
                foreach (IMoteur_Ventil_Specifique_Repris ventil_r in m_Ventil_Specifique_Repris_Collection)
                {
                    aNumerator = aNumerator + ventil_r.Temp_Int * ventil_r.Rho_Int * ventil_r.Qv_rep_cond;
                    aDenominator = aDenominator + ventil_r.Rho_Int * ventil_r.Qv_rep_cond;

                }
                return aNumerator / aDenominator;
            }
        }

       

        #region IMoteur_Ventilation_Mecanique_Extension

        public double H_vent
        {
            get;
            set;
        }
        #endregion

        #region Private members



        /// <summary>
        /// Cast of Data with as, so it is null when Data holds another type, and every member
        /// access then throws.
        /// </summary>
        private T5_Lormevext_Ventilation_Double_Flux_Data pData   // For convenience purpose only.
        {
            get { return Data as T5_Lormevext_Ventilation_Double_Flux_Data; }
        }


        /// <summary>
        /// Share of fan power turned into heat in the T_extr2 and T_souf2 steps; being static, it
        /// is shared by all instances.
        /// </summary>
        private static double m_Pel=0.8;
        private double m_b = 1;//si on considère la température des autres zones = 0 ; sinon b = 1

        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Soufflage_Collection;
        private List<IMoteur_Ventil_Specifique_Repris> m_Ventil_Specifique_Repris_Collection;

        private int[] m_Ivent;

        /// <summary>
        /// Unit-level boost flows from Convert_Data, in the hourly units of the inputs: the plain
        /// value counts the Ratfuitevc share of leakage, the _cond value counts all of it.
        /// </summary>
        private double m_Qv_modeCH_rep;
        private double m_Qv_modeCH_souf;
        private double m_Qv_modeCH_rep_cond;
        private double m_Qv_modeCH_souf_cond;
        /// <summary>
        /// Recirculation-mode supply total before leakage, split over the vents by occupancy share.
        /// </summary>
        private double m_Qsouf_modeCH_dep;
        private double m_Epsilon_CH;


        private double m_Qv_modeFR_rep;
        private double m_Qv_modeFR_souf;
        private double m_Qv_modeFR_rep_cond;
        private double m_Qv_modeFR_souf_cond;
        private double m_Qsouf_modeFR_dep;
        private double m_Epsilon_FR;

        /// <summary>
        /// Recirculation flows from Convert_Data: the leakage, the counted flow with the
        /// Rat_vc_recyclage share of leakage, and the full _cond flow.
        /// </summary>
        private double m_Qv_recycle_CH_fuites;
        private double m_Qv_recycle_CH;
        private double m_Qv_recycle_CH_cond;
        private double m_Qv_recycle_FR_fuites;
        private double m_Qv_recycle_FR;
        private double m_Qv_recycle_FR_cond;
        private double m_Kres_recyclage;



        private double m_Pvent_rep;
        private double m_Pvent_souf;

        /// <summary>
        /// Extract temperature chain: after the ducts, after fan heat, after the exchanger; the
        /// supply passes read m_T_extr2.
        /// </summary>
        private double m_T_extr1;
        private double m_T_extr2;
        private double m_T_extr3;
        private double m_T_AN;
        private double m_T_souf1;
        private double m_T_souf2;

        private double m_T_air_souffle;
        private double m_W_air_souffle;
        private double m_Rho_air_souffle;
        /// <summary>
        /// Previous-step densities, copied at the end of each Calcul_Debits_PartieII.
        /// </summary>
        private double m_Rho_air_souffle_h_1;
        private double m_T_air_recyclage;
        private double m_W_i_moy_recyclage;
        private double m_Rho_air_recyclage;
        private double m_Rho_air_recyclage_h_1;
        private double m_T_souf_melange;
        private double m_Pvent_souf_occ;
        private double m_Pvent_rep_occ;
        /// <summary>
        /// Recirculation duct conductance shared by heating and cooling.
        /// </summary>
        private double m_H_cond_recyclage;


        private double m_Delta_W;
        private double m_W_sat;
        private double m_Qsys_lat_fr;
        private double m_T_evap_eq;
        private double m_C_vent;
        /// <summary>
        /// Supply and extract mass flows in kg/s from the last boost step.
        /// </summary>
        private double m_Qm_sou_cond;
        private double m_Qm_rep_cond;
        private double m_T_air_extrait;
        private double m_Qm_air_extrait;
        #endregion

        #region IMoteur_Element_Systeme_Connecte_Espace_Tampon
        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }
        #endregion


        #region IMoteur_Extension Members

        public void Run()
        {
        }

        public void Init()
        {
        }

        /// <summary>
        /// Hourly dispatcher: totals the supply vents' Qsys_ch and Qsys_fr and combines their
        /// Is_Gen_report flags with OR.
        /// </summary>
        public void Calcul_Debits_PartieII()
        {
            var aQsys_ch_tot = 0.0;
            var aQsys_fr_tot = 0.0;
            var aGen_Report_Ch_h_1 = false;
            var aGen_Report_Fr_h_1 = false;


            foreach (IMoteur_Ventil_Specifique_Souffle ventil_s in m_Ventil_Specifique_Soufflage_Collection)
            {
                aQsys_ch_tot = aQsys_ch_tot + ventil_s.Qsys_ch;
                aQsys_fr_tot = aQsys_fr_tot + ventil_s.Qsys_fr;

                // A true flag on any vent passes the mode test below even when the summed need is
                // zero.
                aGen_Report_Ch_h_1 = aGen_Report_Ch_h_1 || ventil_s.Is_Gen_report_Ch_h_1;
                aGen_Report_Fr_h_1 = aGen_Report_Fr_h_1 || ventil_s.Is_Gen_report_Fr_h_1;
            }

            // No boost runs unless some extract vent allows heating or cooling; cooling is tested
            // first, so a step with both a cooling and a heating need runs cooling only.
            if (Aut_Ch == 1 || Aut_Fr == 1)  // Si l'un des système à l'un des besoins
            {
                // The | operator evaluates both sides, with the same result as ||. For a mode
                // value outside the two cases no branch runs and C_vent keeps its last value.
                if (aQsys_fr_tot < 0 | aGen_Report_Fr_h_1)
                    switch (this.pData.Id_mode_FR)
                    {
                        case E_Type_Mode_Boost.DebitVolumique_BouchesSec: // si "surdébit d'air"
                            Calcul_Refroidissement_Sans_recyclage_air();
                            break;
                        case E_Type_Mode_Boost.Recyclage: // si "recyclage branche primaire"

                            Calcul_Refroidissement_Avec_recyclage_air();
                            break;
                    }
                else
                if (aQsys_ch_tot > 0 | aGen_Report_Ch_h_1)
                    switch (this.pData.Id_mode_CH)
                    {
                        case E_Type_Mode_Boost.DebitVolumique_BouchesSec: // si "surdébit d'air"
                            Calcul_Chauffage_Boost_Surdebit_air();
                            break;
                        case E_Type_Mode_Boost.Recyclage: // si "recyclage branche primaire"
                            Calcul_Chauffage_Boost_Recyclage_air();
                            break;
                    }
                else
                    Calcul_Sans_Chauffage();
            }
            else
                Calcul_Sans_Chauffage();

            // Le débit d’air soufflé, le débit d’air recyclé et le débit d’air repris sont stockés dans les variables _h_1
            m_Rho_air_souffle_h_1 = m_Rho_air_souffle;
            // These copies run after every branch, fan-off included, so the next step sees the
            // last computed densities.
            m_Rho_air_recyclage_h_1 = m_Rho_air_recyclage;
        }

        public void Initialise()
        {
            // Must run before the first Run_PartieII_Run, once Data and the vent lists are in
            // place.
            Convert_Data();
        }

        public void Termine(object sender, EventArgs e)
        {
        }

        public void Run_PartieII_Init()
        {
          
        }

        public void Run_PartieII_Run()
        {
            // All per-step work happens here; Run_PartieII_Init, Run and Init do nothing.
            this.Calcul_Debits_PartieII();
        }
        #endregion
    }
}
