/*
 * Simulates a set of identical air-moving units in one group. At each step, Run picks an airflow
 * by a temperature hysteresis on the previous operative temperature, limited to day, night or
 * all-day hours and to occupancy. It then derives the operative-temperature reduction and the
 * electric power. The thresholds are fixed in the constructor for fully automatic mode, and are
 * recomputed on every Run for the automatic modes. Two end-of-hour handlers keep the previous
 * hour's flow for the hysteresis and write hourly outputs.
 */
using System;

namespace RE2020.Core.Engine
{
    internal class COMETH_Brasseur_Air : COMETH_Objet
    {
        #region variables
        int m_Nb;
        double m_Rat_surf;
        double m_DTheta_op1;
        double m_DTheta_op2;
        double m_DTheta_op3;
        double m_Theta_v1;
        double m_Theta_v2;
        double m_Theta_arr;
        double m_Theta_op_dec_h;
        /// <summary>
        /// Previous operative temperature read by the hysteresis; it starts at 18 and is set
        /// through its property.
        /// </summary>
        double m_Theta_op_h_1 = 18.0;
        double m_Theta_op_h_2 = 18.0;
        E_Mode_gestion_brasseur m_Mode_gestion_brasseur;
        double m_Qv_air_int ;
        double m_Qv_air_max ;
        double m_P_elec_int ;
        double m_P_elec_max ;
        double m_Vol_gr;
        double m_Ind_occ_gr;
        /// <summary>
        /// Previous-hour flow; it changes only in Update_end_hour, and the hysteresis reads it to
        /// hold or floor the flow.
        /// </summary>
        double m_Qv_air_h_1;
        bool m_Is_activable;
        E_Jour_Nuit m_Us;
        double m_Qv_air;
        double m_Dtheta_op;
        double m_Pelec;
        COMETH_Data_Sortie_Brasseur_Air m_Data_Sortie_Brasseur_Air;
        #endregion

        #region Constructeur
        public COMETH_Brasseur_Air(NORBEMEX_Brasseur_Air aIBrasseur_Air, double aVol_gr,
                                    COMETH_Data_Sortie_Brasseur_Air aData_Sortie_Brasseur_Air,
                                    COMETH_Groupe aCOMETH_Groupe)
        {
            // The parents are set before Calcul_Rat_Us, which reads ParentZone.Usage.
            ParentGroupe = aCOMETH_Groupe;
            ParentZone = aCOMETH_Groupe.ParentZone;
            ParentBatiment = aCOMETH_Groupe.ParentZone.ParentBatiment;

            Copy(aIBrasseur_Air);
            m_Vol_gr = aVol_gr;
            // Overwrites the Rat_Us copied from the input in Copy.
            Calcul_Rat_Us();
            // For example, with Theta_op_dec_auto = 26, DTheta_op1 = 1, DTheta_op2 = 2 and
            // DTheta_op3 = 0.5, the thresholds are v1 = 26.5, v2 = 28.5 and arr = 25.5.
            if (m_Mode_gestion_brasseur == E_Mode_gestion_brasseur.Gestion_toute_automatique)
            {
                m_Theta_op_dec_h = aIBrasseur_Air.Theta_op_dec_auto;
                m_Theta_v1 = m_Theta_op_dec_h + m_DTheta_op3;
                m_Theta_v2 = m_Theta_op_dec_h + m_DTheta_op2 + m_DTheta_op3;
                m_Theta_arr = m_Theta_op_dec_h - m_DTheta_op1 + m_DTheta_op3;
            }
            // Both handlers run at every end of hour, so the stored previous flow and the outputs
            // follow the last Run of the hour.
            Cadenceur.OnEndHour +=new EventHandler(Update_end_hour);
            Cadenceur.OnEndHour += new EventHandler(Injecte_Data_Sortie_Horaire);

            m_Data_Sortie_Brasseur_Air = aData_Sortie_Brasseur_Air;
        }

        #region Accesseur
        internal int Nb
        {
            get { return m_Nb; }
            set { m_Nb = value; }
        }
        internal double Theta_op_h_1
        {
            get { return m_Theta_op_h_1; }
            set { m_Theta_op_h_1 = value; }
        }
        internal double Theta_op_h_2
        {
            get { return m_Theta_op_h_2; }
            set { m_Theta_op_h_2 = value; }
        }
        public double Ind_occ_gr
        {
            get { return m_Ind_occ_gr; }
            set { m_Ind_occ_gr = value; }
        }
        public bool Aut_fr_pro {get;set;}
        public E_Jour_Nuit Us
        {
            get { return m_Us; }
            set { m_Us = value; }
        }
        public double Rat_surf
        {
            get { return m_Rat_surf; }
            set { m_Rat_surf = value; }
        }
        public double Rat_Us { get; set; }
        public double Dtheta_op
        {
            get { return m_Dtheta_op; }
            set { m_Dtheta_op = value; }
        }
        /// <summary>
        /// Reads and writes the same field as m_Pelec.
        /// </summary>
        public double W_abs_BA
        {
            get { return m_Pelec; }
            set { m_Pelec = value; }
        }
        public double Phi_th_BA_vc {get;set;}

        public COMETH_Data_Sortie_Brasseur_Air Data_Sortie_Brasseur_Air
        {
            get { return m_Data_Sortie_Brasseur_Air; }
            set { m_Data_Sortie_Brasseur_Air = value; }
        }
        #endregion
        #endregion


        #region Services
        public void Copy(NORBEMEX_Brasseur_Air aBrasseur_Air)
        {
            gh = aBrasseur_Air.Index;
            m_Nb = aBrasseur_Air.Nb;
            m_P_elec_int = aBrasseur_Air.P_elec_int;
            m_P_elec_max = aBrasseur_Air.P_elec_max;
            m_Qv_air_int = aBrasseur_Air.Qv_air_int;
            m_Qv_air_max = aBrasseur_Air.Qv_air_max;
            m_Rat_surf = aBrasseur_Air.Rat_surf;
            Rat_Us = aBrasseur_Air.Rat_Us;
            m_DTheta_op1 = aBrasseur_Air.DTheta_op1;
            m_DTheta_op2 = aBrasseur_Air.DTheta_op2;
            m_DTheta_op3 = aBrasseur_Air.DTheta_op3;
            m_Us = aBrasseur_Air.Us;
            m_Is_activable = aBrasseur_Air.Is_activable;
            m_Mode_gestion_brasseur = aBrasseur_Air.Mode_gestion_brasseur;
        }
        //Calcul des coefficients d'hysterisis
        public void Calcul_coefs_hysterisis(double aTheta_iifr, double aDelta_Theta_Conf_Adap)
        {
            m_Theta_op_dec_h = aTheta_iifr + aDelta_Theta_Conf_Adap + m_DTheta_op3;
            m_Theta_v1 = m_Theta_op_dec_h;
            m_Theta_v2 = m_Theta_op_dec_h + m_DTheta_op2;
            m_Theta_arr = m_Theta_op_dec_h - m_DTheta_op1;
        }

        public void Update_end_hour(object sender, System.EventArgs e)
        {
            m_Qv_air_h_1 = m_Qv_air;
        }

        /// <summary>
        /// Without both Aut_fr_pro and activability, flow and temperature reduction are 0. In
        /// either case Calcul_Puissances then runs, so power follows the flow chosen here.
        /// </summary>
        public void Run(double Theta_i_gr, double Theta_rm_gr, double aTheta_iifr, double aDelta_Theta_Conf_Adap)
        {
            if (Aut_fr_pro && m_Is_activable)
            {
                if (m_Mode_gestion_brasseur == E_Mode_gestion_brasseur.Gestion_toute_automatique ||
                    m_Mode_gestion_brasseur == E_Mode_gestion_brasseur.Gestion_automatique_thermostats)
                {
                    Calcul_coefs_hysterisis(aTheta_iifr, aDelta_Theta_Conf_Adap);
                }
                if (Us == E_Jour_Nuit.Jouretnuit)
                    Calcul_Debit_JourEtNuit();
                else if (Us == E_Jour_Nuit.Nuit)
                    Calcul_Debit_Nuit();
                else if (Us == E_Jour_Nuit.Jour)
                    Calcul_Debit_Jour();
                else
                    m_Qv_air = 0;

                Calcul_Delta_theta_op_BA(Theta_i_gr, Theta_rm_gr);
            }
            else
            {
                m_Qv_air = 0;
                m_Dtheta_op = 0;
            }
            Calcul_Puissances();
        }
        /// <summary>
        /// Night schedule: the units stay off from after 6 h up to and including 22 h, and whenever
        /// occupancy is below 1e-6.
        /// </summary>
        private void Calcul_Debit_Nuit()
        {
            double lHeure_Legal = this.Cadenceur.Heure_Legal.Valeur;

            if ((lHeure_Legal > 6 && lHeure_Legal <= 22) || m_Ind_occ_gr < 1e-6)
            {
                m_Qv_air = 0;
                return;
            }
            Hysteresis_Debit(m_Theta_v1, m_Theta_v2, m_Theta_arr);
        }
        /// <summary>
        /// Day schedule: the units stay off at 6 h or earlier, after 22 h, and whenever occupancy
        /// is below 1e-6.
        /// </summary>
        private void Calcul_Debit_Jour()
        {
            double lHeure_Legal = this.Cadenceur.Heure_Legal.Valeur;

            if ((lHeure_Legal <= 6 || lHeure_Legal > 22) || m_Ind_occ_gr < 1e-6)
            {
                m_Qv_air = 0;
                return;
            }
            Hysteresis_Debit(m_Theta_v1, m_Theta_v2, m_Theta_arr);

        }

        private void Calcul_Debit_JourEtNuit()
        {
            if (m_Ind_occ_gr < 1e-6)
            {
                m_Qv_air = 0;
                return;
            }
            Hysteresis_Debit(m_Theta_v1, m_Theta_v2, m_Theta_arr);
        }
        /// <summary>
        /// Below arr the units stop, between arr and v1 they keep last hour's flow, between v1 and
        /// v2 they run at least the intermediate flow, and from v2 on they run at full flow. For
        /// example, with arr = 25, v1 = 26, v2 = 28, a temperature of 27 and a previous flow of 0,
        /// the intermediate flow is used.
        /// </summary>
        private void Hysteresis_Debit(double aTv1, double aTv2, double aTarr)
        {
            if (m_Theta_op_h_1 < aTarr)
                m_Qv_air = 0;
            else
            if (m_Theta_op_h_1 >= aTarr && m_Theta_op_h_1 < aTv1)
                m_Qv_air = m_Qv_air_h_1;
            else
            if (m_Theta_op_h_1 >= aTv1 && m_Theta_op_h_1 < aTv2)
                m_Qv_air = Math.Max(m_Qv_air_int, m_Qv_air_h_1);
            else
            if (m_Theta_op_h_1 >= aTv2)
                m_Qv_air = m_Qv_air_max;

            // For night or all-day schedules in a group with Iheberge == 1, the flow is capped at
            // the intermediate level after 22 h and up to 6 h. In fully automatic mode, after 23
            // h, last hour's flow replaces that cap.
            if (Us == E_Jour_Nuit.Nuit || Us == E_Jour_Nuit.Jouretnuit)
            {
                if (ParentGroupe.Iheberge == 1)
                {
                    if (this.Cadenceur.Heure_Legal.Valeur > 22 || this.Cadenceur.Heure_Legal.Valeur <= 6)
                    {
                        m_Qv_air = Math.Min(m_Qv_air, m_Qv_air_int);
                        if (m_Mode_gestion_brasseur == E_Mode_gestion_brasseur.Gestion_toute_automatique)
                        {
                            if (this.Cadenceur.Heure_Legal.Valeur > 23 || this.Cadenceur.Heure_Legal.Valeur <= 6)
                            {
                                m_Qv_air = m_Qv_air_h_1;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Rni scales the total flow by room volume and Rat_surf. Above 0.2, the reduction grows
        /// with ln(Rni), weighted by the gap between Theta_rm_gr and Theta_i_gr; otherwise there is
        /// no reduction.
        /// </summary>
        private void Calcul_Delta_theta_op_BA(double Theta_i_gr, double Theta_rm_gr)
        {
            double Rni = 0.0032 * m_Qv_air * m_Nb / (m_Vol_gr * m_Rat_surf);
            if (Rni > 0.2)
                m_Dtheta_op = 1.8322 * Math.Exp(0.0361 * (Theta_rm_gr - Theta_i_gr)) * Math.Log(Rni) + 3.0498 * Math.Exp(0.0368 * (Theta_rm_gr - Theta_i_gr));
            else
                m_Dtheta_op = 0;
        }

        /// <summary>
        /// Exact comparison fits because m_Qv_air is only ever set to 0, the intermediate or
        /// maximum flow, or a previous value of these. The unit power is then multiplied by Nb; for
        /// example, 30 W at the intermediate flow with 4 units gives 120.
        /// </summary>
        private void Calcul_Puissances()
        {
            if (m_Qv_air == 0)
                m_Pelec = 0;
            else if (m_Qv_air == m_Qv_air_int)
                m_Pelec = m_P_elec_int;
            else if(m_Qv_air == m_Qv_air_max)
                m_Pelec = m_P_elec_max;
            m_Pelec *= m_Nb;

            // The absorbed power and the thermal contribution get the same total.
            W_abs_BA = m_Pelec;
            Phi_th_BA_vc = m_Pelec;
        }

        /// <summary>
        /// Usage ratio by zone usage, for day or night schedules; any other schedule gives 1, and
        /// an unlisted usage throws.
        /// </summary>
        private void Calcul_Rat_Us()
        {
            if (m_Us == E_Jour_Nuit.Jour)
            {
                switch (ParentZone.Usage)
                {
                    case RT_Usage.Maison_individuelle:
                        Rat_Us = 0.6;
                        break;
                    case RT_Usage.Residentiel_collectif:
                        Rat_Us = 0.54;
                        break;
                    case RT_Usage.Creche_garderie_pouponniere:
                        Rat_Us = 0.75;
                        break;
                    case RT_Usage.Ecole_Primaire:
                        Rat_Us = 0.85;
                        break;
                    case RT_Usage.Secondaire_partie_jour:
                        Rat_Us = 0.75;
                        break;
                    case RT_Usage.Hotel_0_1_2_etoile_partie_nuit:
                        Rat_Us = 0.728;
                        break;
                    case RT_Usage.Hotel_3_4_5_etoile_partie_nuit:
                        Rat_Us = 0.728;
                        break;
                    case RT_Usage.Hotel_0_1_2_etoile_partie_jour:
                        Rat_Us = 0.5179;
                        break;
                    case RT_Usage.Hotel_3_4_5_etoile_partie_jour:
                        Rat_Us = 0.79;
                        break;
                    case RT_Usage.Bureaux:
                        Rat_Us = 0.7;
                        break;
                    case RT_Usage.Restauration_continue:
                        Rat_Us = 0.7;
                        break;
                    case RT_Usage.Restauration_1_Repas_Jour_5_7:
                        Rat_Us = 0.7;
                        break;
                    case RT_Usage.Restauration_2_repas_Jour_7_7:
                        Rat_Us = 0.7;
                        break;
                    case RT_Usage.Restauration_2_Repas_Jour_6_7:
                        Rat_Us = 0.7;
                        break;
                    case RT_Usage.Centre_commercial_Magasin_ZI:
                        Rat_Us = 0.93;
                        break;
                    case RT_Usage.Vestiaires:
                        Rat_Us = 0.75;
                        break;
                    case RT_Usage.Residence_Medicalisee:
                        Rat_Us = 0.6;
                        break;
                    case RT_Usage.Hopital_partie_nuit:
                        Rat_Us = 0.75;
                        break;
                    case RT_Usage.Hopital_partie_jour:
                        Rat_Us = 0.65;
                        break;
                    case RT_Usage.Aerogare:
                        Rat_Us = 1;
                        break;
                    case RT_Usage.Industrie_3_87j_7j:
                        Rat_Us = 0.7;
                        break;
                    case RT_Usage.Industrie_8_18:
                        Rat_Us = 0.7;
                        break;
                    case RT_Usage.Gymnase_municipal_scolaire:
                    case RT_Usage.Gymnase_salle_de_sport_prive:
                        Rat_Us = 0.75;
                        break;
                    case RT_Usage.Universite:
                        Rat_Us = 0.75;
                        break;
                    case RT_Usage.Mediatheque:
                        Rat_Us = 0.75;
                        break;
                    case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                        Rat_Us = 0.7;
                        break;
                    case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                        Rat_Us = 0.7;
                        break;
                    default:
                        throw new Exception(String.Format("Cet usage {0} au niveau zone n'existe pas ! (dans COMETH_Brasseur_Air)", ParentZone.Usage));
                }
            }
            else if(m_Us == E_Jour_Nuit.Nuit)
            {
                switch (ParentZone.Usage)
	            {
                    case RT_Usage.Maison_individuelle:
                        Rat_Us = 0.4;
                        break;
                    case RT_Usage.Residentiel_collectif:
                        Rat_Us = 0.36;
                        break;
                    case RT_Usage.Creche_garderie_pouponniere:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Ecole_Primaire:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Universite:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Secondaire_partie_jour:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Hotel_0_1_2_etoile_partie_nuit:
                        Rat_Us = 0.728;
                        break;
                    case RT_Usage.Mediatheque:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Hotel_3_4_5_etoile_partie_nuit:
                        Rat_Us = 0.728;
                        break;
                    case RT_Usage.Hotel_0_1_2_etoile_partie_jour:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Hotel_3_4_5_etoile_partie_jour:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Bureaux:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Restauration_continue:
                        Rat_Us = 0.7;
                        break;
                    case RT_Usage.Restauration_1_Repas_Jour_5_7:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Restauration_2_repas_Jour_7_7:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Restauration_2_Repas_Jour_6_7:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Centre_commercial_Magasin_ZI:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Vestiaires:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Residence_Medicalisee:
                        Rat_Us = 0.5;
                        break;
                    case RT_Usage.Hopital_partie_nuit:
                        Rat_Us = 0.45;
                        break;
                    case RT_Usage.Hopital_partie_jour:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Aerogare:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Industrie_3_87j_7j:
                        Rat_Us = 0.6;
                        break;
                    case RT_Usage.Industrie_8_18:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Gymnase_municipal_scolaire:
                    case RT_Usage.Gymnase_salle_de_sport_prive:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                        Rat_Us = 0;
                        break;
                    case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                        Rat_Us = 0;
                        break;
                    default:
                        throw new Exception(String.Format("Cet usage {0} au niveau zone n'existe pas ! (dans COMETH_Brasseur_Air)", ParentZone.Usage));    
                }
            }
            else
            {
                Rat_Us = 1;
            }
        }

        /// <summary>
        /// Writes this hour's values at index T_Simul, so every output array must hold an entry for
        /// each simulated step; the total flow is the unit flow times Nb.
        /// </summary>
        private void Injecte_Data_Sortie_Horaire(object sender, System.EventArgs e)
        {
            int i = this.Cadenceur.T_Simul.Valeur;

            m_Data_Sortie_Brasseur_Air.O_D_Theta_op[i] = m_Dtheta_op;
            m_Data_Sortie_Brasseur_Air.O_Theta_v1[i] = m_Theta_v1;
            m_Data_Sortie_Brasseur_Air.O_Theta_v2[i] = m_Theta_v2;
            m_Data_Sortie_Brasseur_Air.O_Theta_arr[i] = m_Theta_arr;
            m_Data_Sortie_Brasseur_Air.O_W_abs_BA[i] = W_abs_BA;
            m_Data_Sortie_Brasseur_Air.O_Qv_air[i] = m_Qv_air;
            m_Data_Sortie_Brasseur_Air.O_Qv_air_tot[i] = m_Qv_air * m_Nb;
        }
        #endregion
    }
}
