using System;
using System.Collections.Generic;
using System.Linq;
using RT2012.Extensions;
using System.ComponentModel.Composition;

namespace T5_Obdelio_Pile_Combustible
{
    #region"Classe"
    /// <summary>
    /// Exported through MEF as a generator engine, with the metadata naming the data type it is
    /// paired with. Data must therefore be a T5_Obdelio_Pile_Combustible_Data, otherwise pData is
    /// null.
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "T5_Obdelio_Pile_Combustible.T5_Obdelio_Pile_Combustible_Data")]
    class T5_Obdelio_Pile_Combustible : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Service_ECS, IMoteur_Service_Chauffage
    {
        #region "Attributs"
        internal double PCSI = 1.11;
		public double Tnom;//Température moyenne du fluide caloporteur dans la pile lors du fonctionnement en condition nominale P1
		internal double m_Q_th_service;//Puissance thermique à la condition de fonctionnement de service
		internal double R_th, R_elec, R_global;//Rendements en service
		private double m_Qfou_service;//Puissance fournies par la pile à la condition de fonctionnement de service
		private double m_Taux_Charge_service;//Taux de charge de fonctionnement de service
		private double m_Qprelec_service;//Energie primaire consommée pour la production electrique à la condition de fonctionnement de service
		private double m_Qcons_service;//Energie primaire consommée à la condition de fonctionnement de service
		private double m_Phi_vc_service;//Energie primaire perdue dans le volume chauffé à la condition de fonctionnement de service
		private double m_Phi_th_stab_service;//Pertes en fonctionnement thermique à la condition de fonctionnement de service
		private double m_Waux_Pro_service;//Energie électrique auxiliaire produite à la condition de fonctionnement de service
		private double m_alpha_P_th;//écart relatif de puissance thermique nominale entre les conditions P1 du point d’essai et les conditions de service
		private double m_alpha_R_th;//écart relatif du rendement thermique nominal entre les conditions P1 du point d’essai et les conditions de service
		private double m_alpha_R_elec;//écart relatif du rendement électrique nominal entre les conditions P1 du point d’essai et les conditions de service
		private double m_Pwaux_nom;
		private double m_Pwaux_0;
		private double m_Phi_th_stab_30;
		private double m_t_dem_1;
		private double m_t_dem_cur_1;
		private double m_t_dem_2;
		private double m_t_dem_cur_2;
		private double m_Pcons_gaz_dem_1;
		private double m_Welec_dem_1;
		private double m_P_th_dem_1;//Puissance thermique en phase de démarrage à la configuration 1
		private double m_Pcons_gaz_dem_2;
		private double m_Welec_dem_2;
		private double m_P_th_dem_2;//Puissance thermique en phase de démarrage à la configuration 2
		private double m_Pprelec_dem_2;
		private double m_P_th_nom;
		private double m_R_th_nom;
		private double m_R_elec_nom;
		private Dictionary<int, double> m_Qcons_gaz_prelec;
		//Variable temporaire d'ecriture des résultats dans les sorties derivées par défaut (non fonction des sorties begin_turn)
        private Dictionary<int, int> m_demarrage;//Sorties xml
		private Dictionary<int, int> m_veille;//Sorties xml
		private Dictionary<int, int> m_Etat;//Sorties Xml
		private Dictionary<int, double> m_Qcons_ecs;//Sortie Xml
		private Dictionary<int, double> m_Qcons_ch;//Sortie Xml
		private Dictionary<int, int> m_aut_ecs;//Sortie Xml
		private Dictionary<int, int> m_aut_ch;//Sortie Xml
		private Dictionary<int, double> O_Waux;//Sortie XML
		private int _T_arret;
		private double _t_arret_seuil;
		private double _Qreq_ECS, _Qreq_Ch;
        #endregion

        #region "Propriété"
        public T5_Obdelio_Pile_Combustible()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
			m_Qcons_gaz_prelec = new Dictionary<int, double>();
			m_Etat = new Dictionary<int, int>();
			m_demarrage = new Dictionary<int, int>();
			m_veille = new Dictionary<int, int>();
			m_Qcons_ch = new Dictionary<int, double>();
			m_Qcons_ecs = new Dictionary<int, double>();
			m_aut_ch = new Dictionary<int, int>();
			m_aut_ecs = new Dictionary<int, int>();
			O_Waux = new Dictionary<int, double>();
            // Preloads all 8760 hours of a year with zero, so hours that are never simulated still
            // read as zero in the outputs.
            for (int h = 0; h < 8760; h++)
            {
				m_Qcons_gaz_prelec[h] = 0;
            	m_Etat[h] = 0; m_demarrage[h] = 0; m_veille[h] = 0;
            	m_Qcons_ch[h] = 0; m_Qcons_ecs[h] = 0; m_aut_ch[h] = 0; m_aut_ecs[h] = 0;O_Waux[h] = 0;
            }
        }
        ~T5_Obdelio_Pile_Combustible()
        {
            Q_Cef_Ecs = null;
            Q_Cef_Ch = null;
        }

        private bool mIsFirstHour;
        private bool _MiseEnVeille;
        public NORBEMEX_Data_Generateur Data
        {
            get;
            set;
        }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> Tsimul
        {
            get;
            set;
        }
		[RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> IMOIS
        {
            get;
            set;
        }
        public double Theta_amb
        {
            get;
            set;
        }
        public int IdEcs_Seul
        {
            get;
            set;
        }
        public double Q_fou
        {
            get;
            private set;
        }
        public double Qrest
        {
            get;
            private set;
        }
        public double Phi_vc
        {
            get;
            private set;
        }
        public double Qprelec
        {
            get;
            private set;
        }
        public double Waux_Pro
        {
            get;
            private set;
        }
        public double Pmax
        {
            get;
            private set;
        }
        public double Q_cons
        {
            get;
            private set;
        }
        public double Taux_Charge
        {
            get;
            private set;
        }
        public double Eta_eff
        {
            get;
            private set;
        }
        public double Eta_el
        {
            get;
            private set;
        }
        public double R_fonctecs
        {
            get
            {
                return Rat_Fonct_ECS;
            }
        }
        public RT_Consommations_Energies Q_Cef_Ecs
        {
            get;
            private set;
        }
        public RT_Consommations_Energies Q_Cef_Ch
        {
            get;
            private set;
        }
        public double Pn_Gen_Ch
        {
            get
            {
                return pData.P_th_nom;
            }
        }
        public double Pn_Gen_Ecs
        {
            get
            {
                return pData.P_th_nom;
            }
        }
        private bool _Etat;
        public bool Etat
        {
            get
            {
                return _Etat;
            }
			// Switching on from standby starts a new start-up sequence, while switching on after a
			// short stop does not. Switching off resets the idle counter and the start-up phase
			// counters, so the next start-up begins at phase 1.
			private set
			{
				{
					if (value)
					{
						if (!_Etat)
						{
							if (_MiseEnVeille)
							{ mDemarrage = true; }
						}
						_MiseEnVeille = false;
                        _T_arret = 0;
					}
                    else
                    {
                        if (_Etat) 
                        {
                            _T_arret = 0;
                            m_t_dem_cur_1 = 0;
                            m_t_dem_cur_2 = 0;
                        }
                        mDemarrage = false;					
                    }
					_Etat = value;
				}
			}
		}
        public double Rat_Fonct_ECS
        {
            get;
            private set;
        }
        private bool mDemarrage;
        private bool mIsDemarrageParam;
        private bool m_is_phase1;
        private bool m_is_phase2;
        private T5_Obdelio_Pile_Combustible_Data pData
        {
            get
            {
                return (Data as T5_Obdelio_Pile_Combustible_Data);
            }
        }
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return pData.Id_Fou_Gen;
            }
        }
        public RT_Types_Energies Id_En_Gen
        {
            get
            {
                return pData.Id_En_Gen;
            }
        }
		#endregion
		#region "MethodesPubliques"
        public void Initialise()
        {
			// These factors are applied to the nominal efficiencies according to the data status:
			// 1 for certified, 0.9 for justified, 0.8 for declared.
			const double va1 = 1; const double va2 = 0.9; const double va3 = 0.8;
			// Default temperature sensitivities, in percent per degree, used when no second test
			// point is given.
			const double v_alpha_elec_pemfc = 0; const double v_alpha_elec_sofc = -0.1;
			const double v_alpha_pth_pemfc = -0.8; const double v_alpha_pth_sofc = -1.1;
			const double v_alpha_rth_pemfc = -0.8; const double v_alpha_rth_sofc = -1.2;
			double ftaval;
			mIsFirstHour = true;
            Tnom = (pData.T_dep_nom + pData.T_ret_nom) / 2;
            // Number of consecutive hours without demand after which the cell is put in standby.
            // An unrecognised type leaves the threshold at zero.
            if (pData.Type_Pile == E_Type_Pile.PEMFC){ _t_arret_seuil = 3;}
            else if (pData.Type_Pile == E_Type_Pile.SOFC) {_t_arret_seuil = 6;}
            if (pData.Statut_nom == E_Valeur_Certifie_Justifiee_Declaree.Valeur_Certifiee)
            { ftaval = va1; }
            else if (pData.Statut_nom == E_Valeur_Certifie_Justifiee_Declaree.Valeur_Justifiee)
            { ftaval = va2; }
            else if (pData.Statut_nom == E_Valeur_Certifie_Justifiee_Declaree.Valeur_Declaree)
            { ftaval = va3; }
            else { throw new Exception("Titre V Pile à combustible: statut de donnée non reconnu. Modifier la valeur du paramètre Statut_nom"); }
			m_P_th_nom = pData.P_th_nom;
			m_R_th_nom = pData.R_th_nom * ftaval;
			m_R_elec_nom = pData.R_elec_nom * ftaval;
			// With a second test point, each sensitivity is the slope between the two points.
			// T_dep_autre and T_ret_autre must not average to Tnom, or CalculAlpha divides by
			// zero.
			if (pData.Is_Perf_Autre_Point == RT_Oui_Non.Oui)
			{
				double Tautre;//Température moyenne de l'eau dans la pile, dans la condition P2
				double p_th_autre;//Puissance thermique dans la condition P2, hors effet du malus
				double R_th_autre, R_elec_autre;//Rendements elec et ther dans la condition P2, hors effet du malus

				Tautre = (pData.T_dep_autre + pData.T_ret_autre) / 2;
				if (pData.Statut_Autre_Point == E_Valeur_Certifie_Justifiee_Declaree.Valeur_Certifiee)
				{ ftaval = va1; }
				else if (pData.Statut_Autre_Point == E_Valeur_Certifie_Justifiee_Declaree.Valeur_Justifiee)
				{ ftaval = va2; }
				else if (pData.Statut_Autre_Point == E_Valeur_Certifie_Justifiee_Declaree.Valeur_Declaree)
				{ ftaval = va3; }
				else { throw new Exception("Titre V Pile à combustible: statut de donnée non reconnu. Modifier la valeur du paramètre Statut_autre"); }
				p_th_autre = pData.P_th_autre; R_th_autre = pData.R_th_autre * ftaval; R_elec_autre = pData.R_elec_autre * ftaval;
				m_alpha_P_th = CalculAlpha(p_th_autre, m_P_th_nom, Tautre, Tnom);
				m_alpha_R_th = CalculAlpha(R_th_autre, m_R_th_nom, Tautre, Tnom);
				m_alpha_R_elec = CalculAlpha(R_elec_autre, m_R_elec_nom, Tautre, Tnom);
			}
			else
			{
				if (pData.Type_Pile == E_Type_Pile.PEMFC)
				{
					m_alpha_P_th = v_alpha_pth_pemfc;
					m_alpha_R_th = v_alpha_rth_pemfc;
					m_alpha_R_elec = v_alpha_elec_pemfc;
				}
				else if (pData.Type_Pile == E_Type_Pile.SOFC)
				{
					m_alpha_P_th = v_alpha_pth_sofc;
					m_alpha_R_th = v_alpha_rth_sofc;
					m_alpha_R_elec = v_alpha_elec_sofc;
				}
				else { throw new Exception("Titre V Pile à combustible: type de pile non reconnu. Modifier la valeur du paramètre Type_Pile"); }
			}
//*********************Statut des caracteristiques secondaires***********************
			if (pData.Type_Pile == E_Type_Pile.PEMFC)
			{	
			    if(pData.Statut_Carac_Secondaires==E_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
			    {
			        // Data powers are in kW and are converted to W here, because hourly results
			        // are in Wh.
			        m_Pwaux_nom = 0.03 * m_P_th_nom * 1000;
        			m_Pwaux_0 = 0.02 * m_P_th_nom * 1000;
        			m_Phi_th_stab_30 = 0.12 * m_P_th_nom * 1000;				
			    }
			    else if(pData.Statut_Carac_Secondaires==E_Valeur_Declaree_Defaut.Valeur_Declaree)
			    {
			        m_Pwaux_nom = pData.Pwaux_nom;
        			m_Pwaux_0 = pData.Pwaux_0;
        			m_Phi_th_stab_30 = pData.Phi_th_stab_30;
			    }
				// Number of hours spent in start-up phases 1 and 2. The phase energies below are
				// divided by these durations to give a per-hour value.
				m_t_dem_1 = 1.0; m_t_dem_2 = 1.0;
				m_Pcons_gaz_dem_1 = 0.8 * m_P_th_nom * 1000; ;//W
				m_Welec_dem_1 = 0.4 * m_P_th_nom * 1000; ;//W
				m_P_th_dem_1 = 0;//W
				m_Pcons_gaz_dem_2 = 1.3 * m_P_th_nom * 1000;//W
				m_Welec_dem_2 = 0;//W
				m_P_th_dem_2 = 0.2 * m_P_th_nom * 1000;//W
				m_Pprelec_dem_2 = 0.5 * m_P_th_nom * 1000;//W
			}
			else if (pData.Type_Pile == E_Type_Pile.SOFC)
			{
			    if(pData.Statut_Carac_Secondaires==E_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
			    {
			        m_Pwaux_nom = 0.09 * m_P_th_nom * 1000;
        			m_Pwaux_0 = 0.01 * m_P_th_nom * 1000;
        			m_Phi_th_stab_30 = 0.17 * m_P_th_nom * 1000;
			    }
			    else if(pData.Statut_Carac_Secondaires==E_Valeur_Declaree_Defaut.Valeur_Declaree)
			    {
			        m_Pwaux_nom = pData.Pwaux_nom;
        			m_Pwaux_0 = pData.Pwaux_0;
        			m_Phi_th_stab_30 = pData.Phi_th_stab_30;
			    }
			    m_t_dem_1 = 3.0; 
				m_t_dem_2 = 1.0;
				m_Pcons_gaz_dem_1 = 0.4 * m_P_th_nom * 1000;//W
				m_Welec_dem_1 = 2.5 * m_P_th_nom * 1000;//W
				m_P_th_dem_1 = 0.7 * m_P_th_nom * 1000;//W
				m_Pcons_gaz_dem_2 = 1.9 * m_P_th_nom * 1000;//W
				m_Welec_dem_2 = 0;//W
				m_P_th_dem_2 = 0.9 * m_P_th_nom * 1000;//W
				m_Pprelec_dem_2 = 0.6 * m_P_th_nom * 1000;//W
			}
			else { throw new Exception("Titre V Pile à combustible: type de pile non reconnu. Modifier la valeur du paramètre Type_Pile"); }

			m_t_dem_cur_1 = 0;
			m_t_dem_cur_2 = 0;
			// Forces a start-up sequence on the first simulated hour.
			mDemarrage = true;
        }
        public void Termine(object sender, EventArgs e)
        {}
        /// <summary>
        /// Resets everything accumulated by Remplissage_Sorties. Eta_el is not reset here, so it
        /// keeps its last value when Q_cons stays at zero.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Q_Cef_Ch.Clear();
            Q_Cef_Ecs.Clear();
            mIsDemarrageParam = false;
            Q_fou = 0; Q_cons = 0; Qrest = 0; Waux_Pro = 0; Phi_vc = 0; Eta_eff = 0; Qprelec = 0; Taux_Charge = 0;
            m_Q_th_service = 0;
            m_Qfou_service = 0;
            m_Qcons_service = 0;
            m_Qprelec_service = 0;
            m_Phi_vc_service = 0;
            m_Waux_Pro_service = 0;
            m_Taux_Charge_service = 0;
            R_th = 0; R_elec = 0; R_global = 0;
        }
		#endregion
		#region "MethodePrivees"
		//Gestion des etat ON/OFF du générateur: chg ETAT et MISE EN VEILLE
        private void Gestion_Demarrage_Arret(double aQecs,double aQch)
        {
            // The first hour always switches the cell on. Afterwards, only an hour with no heating
            // and no hot water demand switches it off and counts towards standby.
            if (mIsFirstHour)
            {
                Etat = true;
				mDemarrage = true; 
				mIsFirstHour = false;
            }
            else if ((aQch <= 0) && (aQecs <= 0))//Demande de chauffage et/ou ECS nulles: arrêt de pile
            {
                Etat = false;
				_T_arret++;
				if (_T_arret >= _t_arret_seuil)
				{_MiseEnVeille = true; }
            }
            m_demarrage[Tsimul.Valeur] = Convert.ToInt32(mDemarrage);
            m_veille[Tsimul.Valeur] = Convert.ToInt32(_MiseEnVeille);
            m_Etat[Tsimul.Valeur] = Convert.ToInt32(Etat);			
		}
		private void ParamDemarrage()
		{
			// The guard is reset every hour in Init_OnNewHour, so the hot water call and the
			// heating call in the same hour advance the start-up counters only once. For SOFC this
			// gives 3 hours of phase 1, then 1 hour of phase 2, then normal running.
			if (!mIsDemarrageParam)
			{
				if (m_t_dem_cur_1 < m_t_dem_1)
				{ m_t_dem_cur_1++; m_is_phase1 = true; }//phase de démarrage 1
				else
				{
					m_is_phase1 = false;
					if (m_t_dem_cur_2 < m_t_dem_2)
					{ m_t_dem_cur_2++; m_is_phase2 = true; }//phase démarrage 2
					else//fin de démarrage
					{
						m_is_phase2 = false;
						mDemarrage = false;
						//rentrer à 0 pour le prochain cycle d'allumage
						m_t_dem_cur_1 = 0;
						m_t_dem_cur_2 = 0;
					}
				}
				mIsDemarrageParam = true;
			}
		}
		/// <summary>
		/// Linear law in percent per degree. For example, alpha -0.8, Yref 5, Taval 45 and Tref 35
		/// give 5 × (1 − 0.08) = 4.6.
		/// </summary>
		private double Loi_Variation_Taval(double alpha, double Yref, double Taval, double Tref)
		{
			double Yval;
			Yval = Yref * (1 + alpha / 100 * (Taval - Tref));
			return Yval;
		}
		/// <summary>
		/// Inverse of Loi_Variation_Taval. For example, Y 4.6, Yref 5, T 45 and Tref 35 give alpha
		/// −0.8.
		/// </summary>
		private double CalculAlpha(double Y, double Yref, double T, double Tref)
		{
			double alpha;
			alpha = 1 / Yref * (Y - Yref) / (T - Tref) * 100;
			return alpha;
		}
		//Procede de calcul de la pile en horaire: phase de fonctionnement
		private void Performance_En_Fonctionnement(double aQreq,double aTheta_aval,double aRat_puiDispo, int aId_Compt_Pertes=1)
		{	
			// Any call with demand switches the cell on. This can trigger the start-up in the Etat
			// setter before the mDemarrage test just below.
			Etat = true; double rQpe;
			if (mDemarrage)//phase de démarrage
			{ ParamDemarrage(); }
			if (mDemarrage)
			{
				// Phase 1 consumes gas and auxiliary electricity but produces no electricity, so
				// R_th and R_elec keep their reset values of zero.
				if (m_is_phase1)
				{
					m_Qcons_service = m_Pcons_gaz_dem_1 / m_t_dem_1;
					m_Waux_Pro_service = m_Welec_dem_1 / m_t_dem_1;
					m_Q_th_service = m_P_th_dem_1 / m_t_dem_1;
					m_Qprelec_service = 0;
					m_Qfou_service = Math.Min(m_Q_th_service, aQreq);
				}
				else if (m_is_phase2) //Phase de démarrage avec fourniture d'énergie de la pile
				{
					m_Qcons_service = m_Pcons_gaz_dem_2 / m_t_dem_2;
					m_Waux_Pro_service = m_Welec_dem_2 / m_t_dem_2;
					m_Q_th_service = m_P_th_dem_2 / m_t_dem_2;
					m_Qprelec_service = m_Pprelec_dem_2 / m_t_dem_2;
					m_Qfou_service = Math.Min(m_Q_th_service, aQreq);

					R_th = m_Qfou_service / m_Qcons_service;
					R_elec = m_Qprelec_service / m_Qcons_service;
				}
			}//Fonctionnement hors démarrage
			else
			{//Calcul des performances 
				// aRat_puiDispo scales the available power, and the kW to W factor makes the
				// result comparable to aQreq in Wh.
				m_Q_th_service = aRat_puiDispo*1000 * Loi_Variation_Taval(m_alpha_P_th, m_P_th_nom, aTheta_aval, Tnom);//Estimation de peformances nominales à la condition de fonctionnement de service
				m_Qfou_service = Math.Min(m_Q_th_service, aQreq);//La température d'impact n'intervient plus! Nlle NC
				if (m_Q_th_service > 0)
				{ m_Taux_Charge_service = m_Qfou_service / m_Q_th_service; }//Estimation de la performance de la pile sur un pdt
				else{ m_Taux_Charge_service = 0;}
				//Estimation des rendements de service
				R_th = Loi_Variation_Taval(m_alpha_R_th, m_R_th_nom, aTheta_aval, Tnom) / 100;
				R_elec = Loi_Variation_Taval(m_alpha_R_elec, m_R_elec_nom, aTheta_aval, Tnom) / 100;
				R_global = R_th + R_elec;
				//Estimation des pertes en fonctionnement:sur un pdt
				m_Phi_th_stab_service = m_Phi_th_stab_30 * Math.Pow((aTheta_aval - Theta_amb) / 30, 1.25);
				//Estimation de la consommation energetique en fonctionnement sur un PdT
				m_Qcons_service = (m_Qfou_service + aId_Compt_Pertes * (1 - m_Taux_Charge_service) * m_Phi_th_stab_service) / R_th;
				m_Qprelec_service = m_Qcons_service * R_elec;
			}
			// Clamped at zero, so a rounding excess in production never yields negative losses.
			rQpe = Math.Max(0, m_Qcons_service - m_Qfou_service - m_Qprelec_service);
			// Id_Pos_Gen is 0 outside the heated volume, which cancels all losses recovered in the
			// heated volume.
			m_Phi_vc_service = (int)pData.Id_Pos_Gen * (pData.p_Qpg * rQpe + aId_Compt_Pertes * (1 - m_Taux_Charge_service) * m_Phi_th_stab_service);
		}
		//Procède de Calcul de la pile en horaire: Etat ON sans fonctionnement
		private void Pas_De_Fonctionnement()
		{
			m_Q_th_service = 0;
			m_Qfou_service = 0;
			m_Taux_Charge_service = 0;
			R_th = 0;
			R_elec = 0;
			R_global = 0;
			m_Qcons_service = 0;
			m_Qprelec_service = 0;
		}
		//Procède de Calcul de la pile en horaire: Phase de refroidissement
		private void Performance_Phase_Refroidissement()
		{
			// Only fuel consumption is cleared. Auxiliary power is still set by the caller.
			Etat = false;
			m_Qcons_service = 0;
		}
		private void Remplissage_Sorties()
		{
			Q_fou += m_Qfou_service;
			Q_cons += m_Qcons_service;
			Qprelec += m_Qprelec_service;
			Phi_vc += m_Phi_vc_service;
			Waux_Pro += m_Waux_Pro_service;
			// Combines the load rates of the hot water and heating calls within one hour. For
			// example, 0.5 then 0.5 gives 0.5 + 0.5 × 0.5 = 0.75, and the value never exceeds 1
			// when each rate is at most 1.
			Taux_Charge += (1 - Taux_Charge) * m_Taux_Charge_service;
		}
		private void Termine_Pas_de_Temps()
		{
			// Without consumption, both efficiencies keep their earlier values, and the gas share
			// for electricity is then left unwritten.
			if (Q_cons > 0)
			{
				Eta_eff = Q_fou / Q_cons;
				Eta_el = Qprelec / Q_cons;
			}
			if (Eta_eff + Eta_el > 0)
			{ m_Qcons_gaz_prelec[Tsimul.Valeur] = Qprelec / (Eta_eff + Eta_el); }
			O_Waux[Tsimul.Valeur] = Waux_Pro;
		}
        /// <summary>
        /// Procédure de calcul Générateur ECS Seul
        /// </summary>
        /// <param name="aQreq">Besoin du système en Wh</param>
        /// <param name="aTheta_aval">Température amont pour le calcul spécifique du </param>
        /// <param name="aRat_puiDispo">Taux de puissance disponible 0 à 1</param>
        /// <returns></returns>
        public double Run_Ecs(double aQreq, double aTheta_aval , double aRat_puiDispo)
        {
			_Qreq_ECS = aQreq;
            if (aQreq > 0)
            { Performance_En_Fonctionnement(aQreq, aTheta_aval, aRat_puiDispo, IdEcs_Seul); }//fonctionnement; Terme de pertes dans le volume chauffé, inclus dans la 1ere phase: nouv.III.2 (12/12)
            else { Pas_De_Fonctionnement(); }
            if (Etat)//Génération en fonctionnement
			{
				if (!mDemarrage)//Hors démarrage générateur :calcul des perfomances de service
				{m_Waux_Pro_service = aRat_puiDispo*(m_Taux_Charge_service * m_Pwaux_nom + IdEcs_Seul * ((1 - m_Taux_Charge_service) * m_Pwaux_0));}
			}
			else//generateur OFF
			{
				if (!_MiseEnVeille)
				{ Performance_Phase_Refroidissement(); }
				m_Waux_Pro_service = IdEcs_Seul * m_Pwaux_0;//cas d'un ECS seul
			}
			Remplissage_Sorties();
            // When this equals 1, hot water used the whole hour. Run_Ecs then closes the hour
            // itself, because heating gets no share.
            Rat_Fonct_ECS = m_Taux_Charge_service;//Calcul du ratio de fonctionnement pour service ECS
            //Ecriture sur les consommations elec et gaz
            Q_Cef_Ecs[this.Id_En_Gen] = m_Qcons_service;
            Q_Cef_Ecs[RT_Types_Energies.Electricite] += m_Waux_Pro_service;
            m_Qcons_ecs[Tsimul.Valeur] = m_Qcons_service;
            m_aut_ecs[Tsimul.Valeur] = 1;
            // When the generator also heats, the on/off logic runs once per hour in Run_Ch, which
            // sees both demands.
            if (IdEcs_Seul == 1)
            { Gestion_Demarrage_Arret(_Qreq_ECS, 0); }
            if ((IdEcs_Seul == 1) || (R_fonctecs == 1))//On met fin au calcul si le générateur fonctionne normalement 100% du pdt.
            { Termine_Pas_de_Temps(); }
            return m_Qfou_service;//Retour
        }
        /// <summary>
        /// Proccédure de calcul Générateur en chauffage seul
        /// </summary>
        /// <param name="aQreq">Besoin du système en Wh</param>
        /// <param name="aTheta_aval">Température amont pour le calcul spécifique du </param>
        /// <param name="aRat_puiDispo">Taux de puissance disponible 0 à 1</param>
        /// <returns>Energie fournie à la sortie du générateur en Wh</returns>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            if (aQreq > 0)
            { Performance_En_Fonctionnement(aQreq, aTheta_aval, aRat_puiDispo); }//fonctionnement
            else { Pas_De_Fonctionnement(); }
            if (Etat)//Génération en fonctionnement
			{
				if (!mDemarrage)//Hors démarrage générateur :calcul des perfomances de service
				{m_Waux_Pro_service = aRat_puiDispo*(m_Taux_Charge_service * m_Pwaux_nom + (1 - m_Taux_Charge_service) * m_Pwaux_0);}
			}
			else//generateur OFF
			{
				if (!_MiseEnVeille)
				{ Performance_Phase_Refroidissement(); }
				m_Waux_Pro_service = m_Pwaux_0;
			}
            // During start-up or stop, consumption and auxiliary power were already charged to hot
            // water when there was a hot water demand this hour. They are cleared so they are not
            // counted twice. This relies on Run_Ecs having set _Qreq_ECS earlier in the same hour.
            if(mDemarrage==true || Etat==false)//démarrage ou arrêt
			{
			    if(_Qreq_ECS>0)//utilisé sur la pertie ecs
			    {
			        m_Waux_Pro_service=0;
			        m_Qcons_service=0;
			        m_Q_th_service=0;
			        m_Qprelec_service= 0;
			        m_Qfou_service=0;                
			    }
			}
            Remplissage_Sorties();
            Q_Cef_Ch[this.Id_En_Gen] = m_Qcons_service;
            Q_Cef_Ch[RT_Types_Energies.Electricite] += m_Waux_Pro_service; //eWaux
            m_Qcons_ch[Tsimul.Valeur] = m_Qcons_service;
            m_aut_ch[Tsimul.Valeur] = 1;
			// Must run after outputs are filled, because changing Etat here affects the next hour
			// only.
			Gestion_Demarrage_Arret(_Qreq_ECS, aQreq);
            Termine_Pas_de_Temps();
            return m_Qfou_service;//Retour
        }
        #endregion
    }
	#endregion
}
