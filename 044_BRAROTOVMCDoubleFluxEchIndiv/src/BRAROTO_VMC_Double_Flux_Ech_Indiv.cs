/*
 * Simulates a balanced supply-and-extract ventilation unit with a heat exchanger, hour by hour,
 * and writes supply temperature, humidity and fan-energy share into each supply terminal.
 * Initialise turns the data object into constant fan powers and picks the bypass rule. Each hour,
 * Init has the terminals compute their flows, then Run chains these steps: outdoor air plus fan
 * heat, bypass choice, upstream ducts, optional antifreeze, exchanger, extract ducts with the
 * supply correction, and the energy split. Every step reads and overwrites the terminals'
 * Temp_Souff, so reordering the steps in Run changes results.
 */
using System;

using System.Collections.Generic;
using System.Linq;

using System.Xml.Serialization;
using RT2012.Extensions;

using System.ComponentModel.Composition;
using RentaRo;

namespace BRAROTO_VMC_Double_Flux_Ech_Indiv
{
    [Export(typeof(IMoteur_Ventilation_Mecanique_Extension))]
    [ExportMetadata("DataType", "BRAROTO_VMC_Double_Flux_Ech_Indiv.BRAROTO_VMC_Double_Flux_Ech_Indiv_Data")]
    public class BRAROTO_VMC_Double_Flux_Ech_Indiv
        : Moteur_Object_Base
        , IMoteur_Ventilation_Mecanique_Extension
    {

        #region Membres
        private delegate void DCalcul_Epsilon();

        /// <summary>
        /// Share of fan electrical power added to the air as heat: a fan raises its stream by m_Pel
        /// times its power divided by m_Ca times the stream's mass flow.
        /// </summary>
        private static double m_Pel = 0.8;
        private const double m_Ca = 1006.0;
        private const double m_Theta_ref = 20.0;
        private const double m_Rho_ref = 1.2;
        /// <summary>
        /// Weight between outdoor and indoor temperature around the ducts outside the heated
        /// volume: 1, the default, gives the outdoor temperature, 0 the terminal's indoor
        /// temperature and 0.5 their mean. It is set through B2nd.
        /// </summary>
        private double m_b = 1.0;

        /// <summary>
        /// Heat exchanged by each supply terminal's air in the heated-volume duct segment. It is
        /// computed in the upstream step and subtracted again downstream, so every supply terminal
        /// needs the entry that Convert_Data creates.
        /// </summary>
        private Dictionary<IMoteur_Ventil_Specifique_Souffle,double> m_P_deper_souf = new Dictionary<IMoteur_Ventil_Specifique_Souffle,double>();

        private List<IMoteur_Ventil_Specifique_Repris> m_Ventil_Specifique_Repris_Collection;
        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Soufflage_Collection;

        private int[] m_Ivent;

        /// <summary>
        /// Starts at m_Rho_ref and is recomputed only at the end of each hour, so every supply mass
        /// flow in an hour uses the previous hour's density.
        /// </summary>
        private double m_Rho_air_souffle;

        /// <summary>
        /// Exchanger efficiency for the current hour: Epsilon_eq normally, and 0 while bypassed.
        /// </summary>
        private double m_Epsilon_h;
        private double m_Pvent_souf;
        private double m_T_AN;
        private double m_T_souf1;
        private double m_T_e_ech_min;

        private bool m_Irelance;
        private int m_Ind_ByPass;

        private double m_Pvent_rep;
        private double m_T_extr1;
        private double m_T_extr2;
        private double m_T_extr3;
        private double m_T_extr4;
        private double m_T_extr5;
        private double m_Conso_vent;
        private double m_Conso_ag;
        private double m_T_air_extrait;

        #endregion

        #region ACCESSEUR EXTERNES

        public NORBEMEX_Data_Ventilation_Mecanique Data { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Theta_ext { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Rho_ext)]
        public ISortieMoteur<double> Rho_ext { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> Tsimul { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Wesite)]
        public ISortieMoteur<double> Wext { get; set; }



        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> Teau { get; set; }

        public List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection
        {
            get { return m_Ventil_Specifique_Repris_Collection; }
        }
        public List<IMoteur_Ventil_Specifique_Souffle>  Ventil_Specifique_Soufflage_Collection
        {
            get { return m_Ventil_Specifique_Soufflage_Collection;  }
        }
        #endregion

        /// <summary>
        /// The as cast gives null when Data holds another type, and every pData member access then
        /// throws a NullReferenceException.
        /// </summary>
        private BRAROTO_VMC_Double_Flux_Ech_Indiv_Data pData
        {
            get 
            {
                return Data as BRAROTO_VMC_Double_Flux_Ech_Indiv_Data;
            }          
        }


        public double B2nd
        {
            set
            {
                m_b = value;
            }
            get
            {
                return m_b;
            }
        }

        public int[] Ivent
        {
            get 
            {
                return m_Ivent;
            }

            set
            {
                m_Ivent = value;
            }
        }


        public double C_Vent
        {
            get { return m_Conso_vent; }
        }

        public int Id_Et
        {
            get { return pData.Id_Et; }
        }

        public double T_Extrait
        {
            get { return m_T_air_extrait; }
        }

        public double Qm_Air_Extrait
        {
            get { return 0.0; }
        }

        /// <summary>
        /// Returns 1 as soon as any extract terminal has a nonzero Aut_Ch_Int, and 0 when none does
        /// or the list is empty. The value selects the heating-period bypass thresholds and gates
        /// the antifreeze step.
        /// </summary>
        public int Aut_Ch
        {
            get 
            {
                foreach (IMoteur_Ventil_Specifique_Repris current_Ventil in Ventil_Specifique_Repris_Collection)
                {
                    if (current_Ventil.Aut_Ch_Int!=0)
                    {
                        return 1;
                    }
                }
                return 0;
            }
        }

        public int Aut_Fr
        {
            get
            {
                foreach (IMoteur_Ventil_Specifique_Repris current_Ventil in Ventil_Specifique_Repris_Collection)
                {
                    if (current_Ventil.Aut_Fr_Int!=0)
                    {
                        return 1;
                    }
                }
                return 0;
            }
        }

        /// <summary>
        /// Mass-flow-weighted mean of the extract terminals' indoor temperatures, recomputed on
        /// every read. For example, 20 °C with weight 1 and 26 °C with weight 2 give (20 + 52) / 3
        /// = 24 °C.
        /// </summary>
        public double T_air_int_moy
        {
            get
            {
                double sum_T_int_rho_int_qv_rep_cond = 0.0;
                double sum_rho_int_qv_rep_cond = 0.0;
                
                foreach (IMoteur_Ventil_Specifique_Repris current_Ventil in Ventil_Specifique_Repris_Collection)
                {
                    sum_T_int_rho_int_qv_rep_cond += current_Ventil.Temp_Int * current_Ventil.Rho_Int * current_Ventil.Qv_rep_cond;
                    sum_rho_int_qv_rep_cond += current_Ventil.Rho_Int * current_Ventil.Qv_rep_cond;
                }
                
                return sum_T_int_rho_int_qv_rep_cond / sum_rho_int_qv_rep_cond;
            }
        }

        /// <summary>
        /// Heating consumption reported to the host is the antifreeze energy alone, the same value
        /// as Q_Chaud_Antigel.
        /// </summary>
        public double Q_Chaud
        {
            get { return m_Conso_ag; }
        }

        public double Q_Froid
        {
            get { return 0.0; }
        }

        public double Q_Chaud_Antigel
        {
            get { return m_Conso_ag; }
        }

        public double Q_Chaud_Humidificateur
        {
            get { return 0; }
        }

        public double Q_Chaud_Prechaud
        {
            get { return 0; }
        }


        /// <summary>
        /// Reading this property or H_vent throws, with a message that the value does not apply to
        /// this component.
        /// </summary>
        public double T_melange
        {
            get { throw new Exception("Ce paramètre n'est pas utilisé dans le cadre de ce Titre V."); }
        }


        public double H_vent
        {
            get { throw new Exception("Ce paramètre n'est pas utilisé dans le cadre de ce Titre V."); }
        }

        #region CONSTRUCTEUR/DESTRUCTEUR
        public BRAROTO_VMC_Double_Flux_Ech_Indiv()
        {
            m_Ventil_Specifique_Repris_Collection = new List<IMoteur_Ventil_Specifique_Repris>();
            m_Ventil_Specifique_Soufflage_Collection = new List<IMoteur_Ventil_Specifique_Souffle>();
        }

        ~BRAROTO_VMC_Double_Flux_Ech_Indiv()
        {
            
        }
        #endregion

        #region CONVERTION
        /// <summary>
        /// Must run once, after the host has filled both terminal lists. A second call throws,
        /// because Dictionary.Add rejects a terminal that is already present. A supply terminal
        /// added later gets no entry, and the downstream step's indexer then throws.
        /// </summary>
        private void Convert_Data()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;


            m_Epsilon_h = pData.Epsilon_eq;
            // With a bypass, the efficiency is re-evaluated every hour; without one, the empty
            // method leaves Epsilon_eq in place for the whole run.
            if (pData.Is_ByPass == RT_Oui_Non.Oui)
            {
                Calcul_Epsilon_h = Calcul_Epsilon_avec_ByPass;
            }
            else
            {
                Calcul_Epsilon_h = Methode_Vide;
                m_Ind_ByPass = 0;
                m_Epsilon_h = pData.Epsilon_eq;
            }


            m_Rho_air_souffle = m_Rho_ref;

            foreach (IMoteur_Ventil_Specifique_Souffle current_Ventil in m_Ventil_Specifique_Soufflage_Collection)
            {
                m_P_deper_souf.Add(current_Ventil,0.0);
            }

            double Duree_simul = 168;
            // Seeds the maximum with the first supply terminal's Dugd, else the first extract
            // terminal's, else 0. The two loops then take the maximum over all terminals.
            double Ntext_sim_max = m_Ventil_Specifique_Soufflage_Collection.Count > 0 ? m_Ventil_Specifique_Soufflage_Collection[0].Dugd : 
                                   m_Ventil_Specifique_Repris_Collection.Count > 0 ? m_Ventil_Specifique_Repris_Collection[0].Dugd : 0.0;


            foreach (IMoteur_Ventil_Specifique_Souffle current_Ventil in m_Ventil_Specifique_Soufflage_Collection)
            {
                Ntext_sim_max = Math.Max(Ntext_sim_max, current_Ventil.Dugd);
            }

            foreach (IMoteur_Ventil_Specifique_Repris current_Ventil in m_Ventil_Specifique_Repris_Collection)
            {
                Ntext_sim_max = Math.Max(Ntext_sim_max, current_Ventil.Dugd);
            }
            // Each fan power is a time-weighted mean, with peak power over Ntext_sim_max out of
            // 168. For example, peak 40 W, base 20 W and 42 give (40·42 + 20·126) / 168 = 25 W.
            // With no terminals, only base power counts.
            m_Pvent_rep = (pData.Pvent_pointe_rep * Ntext_sim_max + pData.Pvent_base_rep * (Duree_simul - Ntext_sim_max)) / Duree_simul;
            m_Pvent_souf = (pData.Pvent_pointe_souf * Ntext_sim_max + pData.Pvent_base_souf * (Duree_simul - Ntext_sim_max)) / Duree_simul;
            

        }
        #endregion

        private void Methode_Vide()
        {
            return;
        }


        private DCalcul_Epsilon Calcul_Epsilon_h;

        private void Calcul_Theta_AN()
        {
            m_T_AN = Theta_ext.Valeur; 
        }

        /// <summary>
        /// Bypasses the exchanger (efficiency 0) when outdoor air is colder than the indoor mean,
        /// but above an outdoor threshold, and the indoor mean is above an indoor threshold. The
        /// hiver pair applies when Aut_Ch is 1, the ete pair otherwise. For example, outdoor 18 °C,
        /// indoor 24 °C and thresholds 15 and 22 °C bypass; outdoor 12 °C restores Epsilon_eq.
        /// </summary>
        private void Calcul_Epsilon_avec_ByPass()
        {

            if (Aut_Ch == 1)
            {
                if (Theta_ext.Valeur < T_air_int_moy &&
                    Theta_ext.Valeur > pData.T_ext_bp_hiver &&
                    T_air_int_moy > pData.T_int_bp_hiver)
                {

                    m_Ind_ByPass = 1;
                    m_Epsilon_h = 0;
                    return;
                }
                m_Ind_ByPass = 0;
                m_Epsilon_h = pData.Epsilon_eq;
                return;
            }
            else
            {
                if (Theta_ext.Valeur < T_air_int_moy &&
                    Theta_ext.Valeur > pData.T_ext_bp_ete &&
                    T_air_int_moy > pData.T_int_bp_ete)
                {
                    m_Ind_ByPass = 1;
                    m_Epsilon_h = 0;
                    return;
                }
                m_Ind_ByPass = 0;
                m_Epsilon_h = pData.Epsilon_eq;
                return;
            }
        }

        private void Calcul_T_air_extrait_et_souffle_amont()
        {
            double ind_souff_extrait = 0.0;
            foreach (IMoteur_Ventil_Specifique_Souffle current_Ventil in m_Ventil_Specifique_Soufflage_Collection)
            {
                ind_souff_extrait += current_Ventil.Qv_souf_cond * m_Rho_air_souffle;
            }

            // The supply fan's heat is spread over the total supply mass flow of all terminals:
            // 0.8 · 30 W / (1006 · 0.04) ≈ 0.6 K.
            m_T_souf1 = m_T_AN + m_Pel * m_Pvent_souf / (m_Ca * Math.Abs(ind_souff_extrait));
            
            double kcond, Kcond2, T_e_ext_conduit, T_cond2;
            T_cond2 = 0.0;
            foreach (IMoteur_Ventil_Specifique_Souffle current_Ventil in m_Ventil_Specifique_Soufflage_Collection)
            {
                // This is the first segment, outside the heated volume. Conductance is the
                // non-leaking share of the duct area over its resistance plus 0.02, and the air
                // relaxes exponentially toward the surrounding temperature. For example, inlet 5
                // °C, surroundings 15 °C and an exponent of ln 2 give 5 + 10·0.5 = 10 °C.
                kcond = (1 - current_Ventil.Ratfuitevc) * current_Ventil.A_cond_souf;
                Kcond2 = kcond / (current_Ventil.R_souf + 0.02);
                T_e_ext_conduit = (1.0 - m_b) * (current_Ventil.Temp_Int) + m_b * (Theta_ext.Valeur);
                T_cond2 = m_T_souf1 - (m_T_souf1 - T_e_ext_conduit) * (1 - Math.Exp(-Kcond2 / (m_Ca * current_Ventil.Qv_souf_cond * m_Rho_air_souffle)));

                // This is the second segment, inside the heated volume. Only the
                // Phi_conduit_coll_vert share of the area counts, the data's R_souf_int is used,
                // and the air relaxes toward the indoor mean.
                kcond = (1 - current_Ventil.Ratfuitevc) * current_Ventil.A_cond_souf * pData.Phi_conduit_coll_vert;
                Kcond2 = kcond / (pData.R_souf_int + 0.02);
                current_Ventil.Temp_Souff = T_cond2 - (T_cond2 - T_air_int_moy) * (1 - Math.Exp(-Kcond2 / (m_Ca * current_Ventil.Qv_souf_cond * m_Rho_air_souffle)));          
                
                // The downstream step subtracts this divided by the mass flow, which cancels this
                // segment's temperature change. The exchanger still sees the temperature that
                // includes it.
                m_P_deper_souf[current_Ventil] = m_Rho_air_souffle * current_Ventil.Qv_souf * (current_Ventil.Temp_Souff - T_cond2);    
            }           
        }

        /// <summary>
        /// Raises the exchanger inlet so that extract air leaving the exchanger would not drop
        /// below T_sec_h_rep_LIM. With indoor 20 °C, limit −5 °C and efficiency 0.8, the minimum
        /// inlet is 20 − 25/0.8 = −11.25 °C. A −15 °C supply is lifted to −11.25 °C and adds 1006 ·
        /// Qv_souf_cond · 3.75 to the consumption; warmer air is left as is.
        /// </summary>
        private void Calcul_T_Antigel()
        {
            double deper_h_vent_souf_e = 0;
            double T_e_ech_min;
            foreach (IMoteur_Ventil_Specifique_Souffle current_Ventil in m_Ventil_Specifique_Soufflage_Collection)
            {
                m_T_e_ech_min = current_Ventil.Temp_Int + (pData.T_sec_h_rep_LIM - current_Ventil.Temp_Int) / pData.Epsilon_eq;
                T_e_ech_min = Math.Max(current_Ventil.Temp_Souff, m_T_e_ech_min);
                deper_h_vent_souf_e = deper_h_vent_souf_e + m_Ca * current_Ventil.Qv_souf_cond * Math.Max(0.0, T_e_ech_min - current_Ventil.Temp_Souff);
                current_Ventil.Temp_Souff = T_e_ech_min;

            }
            m_Conso_ag = deper_h_vent_souf_e;
        }

        private void Calcul_T_extraction_Echangeur()
        {
            m_T_extr1 = T_air_int_moy;
            // Extract air leaves at the indoor mean minus ε times its difference to the first
            // supply terminal's temperature, so at least one supply terminal must exist. Each
            // supply terminal gains ε times its own gap to the indoor mean. For example, 20 °C
            // indoor, 0 °C supply and ε 0.8 give 4 °C extract and 16 °C supply; with ε 0 nothing
            // changes.
            m_T_extr2 = m_T_extr1 - m_Epsilon_h * (m_T_extr1 - m_Ventil_Specifique_Soufflage_Collection[0].Temp_Souff);
            double T_extr2_b;
            foreach (IMoteur_Ventil_Specifique_Souffle current_Ventil in m_Ventil_Specifique_Soufflage_Collection)
            {
                T_extr2_b = current_Ventil.Temp_Souff;
                current_Ventil.Temp_Souff = T_extr2_b + m_Epsilon_h * (m_T_extr1 - T_extr2_b);
            }
        }

        private void Calcul_T_air_extrait_et_souffle_aval()
        {
            //Calcul de l'extraction
            double indic_rep, indic_rep_cond;
            indic_rep = 0;
            indic_rep_cond = 0;

            // indic_rep uses Qv_rep and feeds the indoor segment's exponent. indic_rep_cond uses
            // Qv_rep_cond and feeds the outer segment and the fan heat.
            foreach (IMoteur_Ventil_Specifique_Repris current_Ventil in m_Ventil_Specifique_Repris_Collection)
            {
                indic_rep = indic_rep + current_Ventil.Qv_rep * current_Ventil.Rho_Int;
                indic_rep_cond = indic_rep_cond + current_Ventil.Qv_rep_cond * current_Ventil.Rho_Int;
            }

            //Calcul de la température de l'air extrait en tenant compte
            //des déperditions dans les conduits à l'intérieur et de la surpuissance nécessaire à l'aspiration
            //qui dépend du réseau (situé en aval)

            double Kcond, Kcond2, T_e_ext_conduit;

            // Every pass starts from the same m_T_extr2 and overwrites m_T_extr3 to
            // m_T_air_extrait. After the loop, these fields hold the last extract terminal's
            // values.
            foreach (IMoteur_Ventil_Specifique_Repris current_Ventil in m_Ventil_Specifique_Repris_Collection)
            {
                Kcond = (1 - current_Ventil.Ratfuitevc) * current_Ventil.A_cond_rep * pData.Phi_conduit_coll_vert;
                Kcond2 = Kcond / (pData.R_rep_int + 0.02);
                m_T_extr3 = m_T_extr2 - (m_T_extr2 - T_air_int_moy) * (1 - Math.Exp(-Kcond2 / (m_Ca * Math.Abs(indic_rep))));


                Kcond = (1 - current_Ventil.Ratfuitevc) * current_Ventil.A_cond_rep;
                Kcond2 = Kcond / (current_Ventil.R_rep + 0.02);
                T_e_ext_conduit = (1.0 - m_b) * (current_Ventil.Temp_Int) + m_b * (Theta_ext.Valeur);
                m_T_extr4 = m_T_extr3 - (m_T_extr3 - T_e_ext_conduit) * (1.0 - Math.Exp(-Kcond2 / (m_Ca * Math.Abs(indic_rep_cond))));

                // Extract fan heat, in the same form as the supply fan rise upstream.
                m_T_extr5 = m_T_extr4 + m_Pel * m_Pvent_rep / (m_Ca * Math.Abs(indic_rep_cond));

                m_T_air_extrait = m_T_extr5;
            }
            // Power taken up by the extract air in its indoor segment. Each supply terminal
            // receives this value, minus its own stored indoor-segment exchange, divided by its
            // mass flow.
            double h_vent_rep_s = indic_rep * (m_T_extr3 - m_T_extr2);
            // Captured before the correction loop, so the new density follows the first terminal's
            // post-exchanger temperature.
            double Temp_souff1 = m_Ventil_Specifique_Soufflage_Collection[0].Temp_Souff;

            foreach (IMoteur_Ventil_Specifique_Souffle current_Ventil in m_Ventil_Specifique_Soufflage_Collection)
            {
                current_Ventil.Temp_Souff = current_Ventil.Temp_Souff + (h_vent_rep_s - m_P_deper_souf[current_Ventil]) / (current_Ventil.Qv_souf_cond * m_Rho_air_souffle);
                // The supply humidity is the outdoor value; no step changes it.
                current_Ventil.W_Souff = Wext.Valeur;
            }

            // Density scales inversely with absolute temperature from 1.2 at 20 °C: at 30 °C, 1.2
            // · 293 / 303 ≈ 1.16.
            m_Rho_air_souffle = m_Rho_ref * (m_Theta_ref + 273.0) / (Temp_souff1 + 273.0);

        }

        /// <summary>
        /// Splits fan power plus antifreeze energy among the supply terminals by mass flow. For
        /// example, 40 W in total with Qm 0.02 out of 0.05 gives 16 W. It must follow the
        /// antifreeze step, which sets m_Conso_ag.
        /// </summary>
        private void Calcul_Conso_Bouches()
        {
            double sum_Qm = 0.0;
            foreach (IMoteur_Ventil_Specifique_Souffle current_Ventil in m_Ventil_Specifique_Soufflage_Collection)
            {
                sum_Qm = sum_Qm + current_Ventil.Qm;
            }
            //Consommation totale
            m_Conso_vent = m_Pvent_rep + m_Pvent_souf;
                        
            // calcul 
            foreach (IMoteur_Ventil_Specifique_Souffle current_Ventil in m_Ventil_Specifique_Soufflage_Collection)
            {
                current_Ventil.C_vent_Qv = (m_Conso_vent + m_Conso_ag) * current_Ventil.Qm / sum_Qm;
            }
        }
        #region Methode IMoteur_Ventilation_Mecanique_Extension

        #region Methode Publique

        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Reads the first extract terminal, so at least one must exist when the new-hour event
            // fires.
            m_Irelance = m_Ventil_Specifique_Repris_Collection[0].Irelance;
        }

        public void Run()
        {
            Calcul_Theta_AN();
            Calcul_Epsilon_h();
            Calcul_T_air_extrait_et_souffle_amont();
            // Antifreeze is skipped under bypass (ε = 0), which also avoids dividing by zero in
            // the limit formula. When skipped, the hour has no antifreeze consumption.
            m_Conso_ag = 0;
            // Antifreeze also requires the heating period, signalled by any extract terminal, and
            // the data option.
            if (pData.Is_Antigel == RT_Oui_Non.Oui && Aut_Ch == 1 && m_Epsilon_h != 0)
            {
                Calcul_T_Antigel();
            }
            Calcul_T_extraction_Echangeur();
            Calcul_T_air_extrait_et_souffle_aval();
            Calcul_Conso_Bouches();          
        }

        /// <summary>
        /// Each hour before Run: the terminals' volume and mass flows, which Run sums.
        /// </summary>
        public void Init()
        {
            foreach (IMoteur_Ventil_Specifique_Repris current_Ventil in m_Ventil_Specifique_Repris_Collection)
            {
                current_Ventil.Calcul_Debits_Volumiques();
                current_Ventil.Calcul_Massique_Specifique();
            }
            foreach (IMoteur_Ventil_Specifique_Souffle current_Ventil in m_Ventil_Specifique_Soufflage_Collection)
            {
                current_Ventil.Calcul_Debits_Volumiques();
                current_Ventil.Calcul_Massique_Specifique();
            }
        }


        public void Initialise()
        {
            Convert_Data();
        }

        public void Termine(object sender, EventArgs e)
        {
            
        }
        #endregion
        #endregion
    }
}
