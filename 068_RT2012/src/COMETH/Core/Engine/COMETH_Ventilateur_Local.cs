// Brought from 046_RE2020 (Core/Engine/COMETH_Ventilateur_Local.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Collections;
using System.Xml.Serialization;
using RT2012.Extensions.Ventilateur_Local;
using COMETH.Data.Sortie.Emi.Data_Ventilateur_Local;
using COMETH.Moteur.Emi.Emetteur;
using RT2012.Extensions.Emetteur_Froid;

namespace COMETH 
{
	// Main class : COMETH_Ventilateur_Local
	public class COMETH_Ventilateur_Local : COMETH_Objet, IMoteur_Ventilateur_Local
	{
		/// <summary>
		/// Copy runs first because the dispatch below reads m_Gest_VCV, which Copy sets. The
		/// thresholds are computed in this constructor because they are readonly.
		/// </summary>
		public COMETH_Ventilateur_Local(NORBEMEX_Ventilateur_Local aVentilateur_Local, COMETH_Groupe aGroupe, COMETH_Data_Sortie_Ventilateur_Local aData_Sortie_Ventilateur_Local)
		{
			
			this.Copy(aVentilateur_Local, aGroupe);
			// Gest_VCV 0 always gives zero fan power. Values 1, 2 and 3 select the manual,
			// integrated-probe and remote-probe control, which Calcul_Conso_Vent_Locaux_1 calls
			// only when the fan may run.
			if (m_Gest_VCV == 0)
			{
				Calcul_Conso_Vent_Locaux = Calcul_Conso_Vent_Locaux_0;
			}
			else
			{
				if (m_Gest_VCV == 1)
				{
					Calcul_Conso_Vent_Gestion = Calcul_Conso_Vent_Manuel_Avant_Pas_Temps_1;
				}
				else if (m_Gest_VCV == 2)
				{
					Calcul_Conso_Vent_Gestion = Calcul_Conso_Vent_Locaux_automatique_sonde_integree;
				}
				else if (m_Gest_VCV == 3)
				{
					Calcul_Conso_Vent_Gestion = Calcul_Conso_Vent_Locaux_automatique_sonde_déportée;
				}
				Calcul_Conso_Vent_Locaux = Calcul_Conso_Vent_Locaux_1;
			}
			// These defaults report zero system power for a side with no emitter whose Index
			// matches Id_Em.
			Get_Psys_Ch = Get_Psys_Ch_Off;
			Get_Psys_Fr = Get_Psys_Fr_Off;
			// If several emitters match, the last one wins. The threshold is Rat_em × Agr ×
			// Seuil_VCV_pvmv_ch, for example 0.5 × 100 × 10 = 500.
			foreach (COMETH_Emetteur_Chaud iEmetteurChaudTmp in aGroupe.Emetteur_chaud_Collection)
			{
				if (iEmetteurChaudTmp.Index == aVentilateur_Local.Id_Em)
				{
					m_Emetteur_Chaud = iEmetteurChaudTmp;
					m_Seuil_Chaud = m_Emetteur_Chaud.Rat_em * aGroupe.Agr * m_Seuil_VCV_pvmv_ch;
					Get_Psys_Ch = Get_Psys_Ch_On;
					m_Id_em_chaud = true;
				}
			}
			foreach (IMoteur_Emetteur_Froid iEmetteurFroidTmp in aGroupe.Emetteur_froid_Collection)
			{
				if (iEmetteurFroidTmp.Index == aVentilateur_Local.Id_Em)
				{
					m_Emetteur_Froid = iEmetteurFroidTmp;
					m_Seuil_Froid = m_Emetteur_Froid.Rat_em * aGroupe.Agr * m_Seuil_VCV_pvmv_fr;
					Get_Psys_Fr = Get_Psys_Fr_On;
					m_Id_em_froid = true;
					// Marks the linked cold emitter as served by a fan.
					iEmetteurFroidTmp.Is_Fan_Connected = true;
				}
			}
			// Non-operation depends only on the authorisations of the sides that have a linked
			// emitter; with no linked emitter, both authorisations are used.
			if (m_Id_em_chaud == m_Id_em_froid)
			{
				Is_En_Non_Fonctionnement = Is_En_Non_Fonctionnement_Chaud_Froid;
			}
			if (m_Id_em_chaud && !m_Id_em_froid)
			{
				Is_En_Non_Fonctionnement = Is_En_Non_Fonctionnement_Chaud_Uniquement;
			}
			if (!m_Id_em_chaud && m_Id_em_froid)
			{
				Is_En_Non_Fonctionnement = Is_En_Non_Fonctionnement_Froid_Uniquement;
			}
			// Modes B, C, D and D_CE1 start with heating authorised and cooling not. The E modes
			// start with both off. Any other mode throws. The Aut_ch_eff and Aut_fr_eff setters
			// can change these values later.
			switch (Climat.Mode.Valeur)
			{
				case E_Mode_de_calcul.CalculB:
				case E_Mode_de_calcul.CalculC:
				case E_Mode_de_calcul.CalculD:
				case E_Mode_de_calcul.CalculD_CE1:
					m_Aut_ch_eff = true;
					m_Aut_fr_eff = false;
					break;
				case E_Mode_de_calcul.CalculE_CE1:
				case E_Mode_de_calcul.CalculE_Hiver:
				case E_Mode_de_calcul.CalculE_Ete:
					m_Aut_ch_eff = false;
					m_Aut_fr_eff = false;
					break;
				default:
					throw new NotSupportedException("Mode de calcul non supporté");
			}
			// Calls Injecte_Data_Sortie at the end of each simulated hour.
			this.Cadenceur.OnEndHour += this.Injecte_Data_Sortie;
			m_Data_Sortie_Ventilateur_Local = aData_Sortie_Ventilateur_Local;
		}
		public void Copy(NORBEMEX_Ventilateur_Local aVentilateur_Local, COMETH_Groupe aGroupe)
		{
			this.gh = aVentilateur_Local.Index;
			// Occupancy indicator per time step, taken from the group; manual control compares two
			// consecutive entries.
			this.m_Ind_occ = aGroupe.Ind_occ;
			this.m_P_VCV_spv = aVentilateur_Local.P_VCV_spv;
			this.m_P_VCV_gv = aVentilateur_Local.P_VCV_gv;
			this.m_P_VCV_mv = aVentilateur_Local.P_VCV_mv;
			this.m_P_VCV_pv = aVentilateur_Local.P_VCV_pv;
			this.m_Q_v_recirc_gv = aVentilateur_Local.Q_v_recirc_GV;
			this.m_Q_v_recirc_mv = aVentilateur_Local.Q_v_recirc_MV;
			this.m_Q_v_recirc_pv = aVentilateur_Local.Q_v_recirc_PV;
			this.m_Seuil_VCV_pvmv_ch = aVentilateur_Local.Seuil_VCV_pvmv_ch;
			this.m_Seuil_VCV_pvmv_fr = aVentilateur_Local.Seuil_VCV_pvmv_fr;
			this.m_I_spv = aVentilateur_Local.I_spv;
			this.m_Gest_VCV = aVentilateur_Local.Gest_vcv;
			this.m_Id_Regul_Batt = aVentilateur_Local.Id_Regul_Batt;
			this.m_FB_batt = aVentilateur_Local.FB_batt;
			this.m_Theta_batt_dim = aVentilateur_Local.Theta_batt_dim;
			// Id_Regul_Batt 0 selects the calculation that scales recirculation by FB_batt; any
			// other value fixes the battery temperature and derives the flow.
			if (m_Id_Regul_Batt == 0)
			{
				m_Calcul_Debit_Recirc_Eff_Et_Temperature = Calcul_Debit_Recirc_Eff_Debit_Eau_Regul_Progressive;
				return;
			}
			m_Calcul_Debit_Recirc_Eff_Et_Temperature = Calcul_Debit_Recirc_Eff_Autre_Cas;
		}
		private void Calcul_Conso_Vent_Locaux_0()
		{
			m_W_vent_loc = 0;
		}
		private bool Is_En_Non_Fonctionnement_Chaud_Uniquement()
		{
			return !m_Aut_ch_eff;
		}
		private bool Is_En_Non_Fonctionnement_Froid_Uniquement()
		{
			return !m_Aut_fr_eff;
		}
		private bool Is_En_Non_Fonctionnement_Chaud_Froid()
		{
			return !m_Aut_ch_eff && !m_Aut_fr_eff;
		}
		/// <summary>
		/// Precedence: non-operation stops both the fan power and the recirculation, relance forces
		/// high speed (gv), and otherwise the current emitter powers are read and the control mode
		/// decides.
		/// </summary>
		private void Calcul_Conso_Vent_Locaux_1()
		{
			if (Is_En_Non_Fonctionnement())
			{
				m_W_vent_loc = 0;
				m_Q_m_recirc = 0;
				return;
			}
			if (m_I_relance)
			{
				// For example, Q_v_recirc_gv 0.5 and Rho_Int 1.2 give a recirculated mass flow of
				// 0.6.
				m_Q_m_recirc = m_Q_v_recirc_gv * m_Rho_Int;
				m_W_vent_loc = m_P_VCV_gv;
				return;
			}
			// Read here, before the control mode runs, because each control mode compares these
			// values with m_Seuil_Chaud and m_Seuil_Froid.
			m_Psys_ch = Convert.ToDouble(Get_Psys_Ch());
			m_Psys_fr = Convert.ToDouble(Get_Psys_Fr());
			Calcul_Conso_Vent_Gestion();
		}
		/// <summary>
		/// Time step 0 has no previous occupancy entry, so manual control does nothing until
		/// T_Simul reaches 1. It then runs and installs the after-step-1 method as
		/// Calcul_Conso_Vent_Gestion, so this test is skipped from then on.
		/// </summary>
		private void Calcul_Conso_Vent_Manuel_Avant_Pas_Temps_1()
		{
			if (this.Cadenceur.T_Simul.Valeur >= 1)
			{
				Calcul_Conso_Vent_Manuel_Apres_Pas_Temps_1();
				Calcul_Conso_Vent_Gestion = Calcul_Conso_Vent_Manuel_Apres_Pas_Temps_1;
			}
		}
		private void Calcul_Conso_Vent_Manuel_Apres_Pas_Temps_1()
		{
			int iCadencer_T_Simul_Valeur_tmp_cache = this.Cadenceur.T_Simul.Valeur;
			// Settings change only on a step where occupancy goes from 0 to 1; every other step
			// keeps the previous m_W_vent_loc and m_Q_m_recirc.
			if (m_Ind_occ[iCadencer_T_Simul_Valeur_tmp_cache] == 1 && m_Ind_occ[iCadencer_T_Simul_Valeur_tmp_cache - 1] == 0)
			{
				// Heating power above its threshold, or cooling power below its threshold, selects
				// medium speed (mv); otherwise low speed (pv) applies. For example, a threshold of
				// 500 with Psys_ch 600 gives mv.
				if (m_Psys_ch > m_Seuil_Chaud || m_Psys_fr < m_Seuil_Froid)
				{
					m_W_vent_loc = m_P_VCV_mv;
					m_Q_m_recirc = m_Q_v_recirc_mv * m_Rho_Int;
					return;
				}
				m_W_vent_loc = m_P_VCV_pv;
				m_Q_m_recirc = m_Q_v_recirc_pv * m_Rho_Int;
			}
		}
		private void Calcul_Conso_Vent_Locaux_automatique_sonde_integree()
		{
			// With I_spv set and equal heating and cooling powers, for example both 0, the fan
			// draws P_VCV_spv with no recirculation.
			if (m_I_spv && m_Psys_ch - m_Psys_fr == 0)
			{
				m_Q_m_recirc = 0;
				m_W_vent_loc = m_P_VCV_spv;
				return;
			}
			if (m_Psys_ch > m_Seuil_Chaud || m_Psys_fr < m_Seuil_Froid)
			{
				m_Q_m_recirc = m_Q_v_recirc_mv * m_Rho_Int;
				m_W_vent_loc = m_P_VCV_mv;
				return;
			}
			m_W_vent_loc = m_P_VCV_pv;
			m_Q_m_recirc = m_Q_v_recirc_pv * m_Rho_Int;
		}
		private void Calcul_Conso_Vent_Locaux_automatique_sonde_déportée()
		{
			// Unlike the integrated probe, equal powers stop this fan completely, whatever I_spv
			// is.
			if (m_Psys_ch - m_Psys_fr == 0)
			{
				m_Q_m_recirc = 0;
				m_W_vent_loc = 0;
				return;
			}
			if (m_Psys_ch > m_Seuil_Chaud || m_Psys_fr < m_Seuil_Froid)
			{
				m_Q_m_recirc = m_Q_v_recirc_mv * m_Rho_Int;
				m_W_vent_loc = m_P_VCV_mv;
				return;
			}
			m_W_vent_loc = m_P_VCV_pv;
			m_Q_m_recirc = m_Q_v_recirc_pv * m_Rho_Int;
		}
		private void Calcul_Debit_Recirc_Eff_Debit_Eau_Regul_Progressive()
		{
			// A zero effective flow would divide by zero in the formula below, so the design
			// battery temperature is used instead.
			m_Q_m_recirc_Eff = m_FB_batt * m_Q_m_recirc;
			if (m_Q_m_recirc_Eff == 0)
			{
				m_Theta_batt = m_Theta_batt_dim;
				return;
			}
			// For example, Theta_batt_dim 7, Temp_air_moy 26, Psys_fr -10060 and Q_m_recirc_Eff 1
			// give 26 - 10 = 16, so the result is 16. A result below 7 would be raised to 7.
			m_Theta_batt = Math.Max(m_Theta_batt_dim, m_Temp_air_moy + m_Psys_fr / (1006 * m_Q_m_recirc_Eff));
		}
		private void Calcul_Debit_Recirc_Eff_Autre_Cas()
		{
			m_Theta_batt = m_Theta_batt_dim;
			// For example, Psys_fr -10060, Temp_air_moy 27 and Theta_batt_dim 17 give 10060 /
			// (1006 × 10) = 1.
			m_Q_m_recirc_Eff = -m_Psys_fr / (1006 * (m_Temp_air_moy - m_Theta_batt));
		}
		private void Calcul_Humidite_Specifique_Saturation()
		{
			double iRH = 100;
			// iRH is fixed at 100, so the humidity factor is 1. At m_Theta_batt 10: 4110.34 / 245
			// ≈ 16.777, exp(2.039) ≈ 7.68, so m_W_sat ≈ 0.00768.
			m_W_sat = Math.Pow(10, -3) * iRH / 100 * Math.Exp(18.8161 - 4110.34 / (m_Theta_batt + 235));
		}
		/// <summary>
		/// The order matters. The recirculation step needs m_Q_m_recirc and m_Psys_fr from the
		/// consumption step, and the saturation humidity needs the m_Theta_batt it sets.
		/// </summary>
		public void Run()
		{
			Calcul_Conso_Vent_Locaux();
			m_Phi_Vent_loc_vc = m_W_vent_loc;
			m_Calcul_Debit_Recirc_Eff_Et_Temperature();
			Calcul_Humidite_Specifique_Saturation();
		}
		/// <summary>
		/// Raised by the Cadenceur at the end of each simulated hour.
		/// </summary>
		private void Injecte_Data_Sortie(object sender, EventArgs e)
		{
			int iCadencer_T_Simul_Valeur_tmp_cache = this.Cadenceur.T_Simul.Valeur;
			// RE2020-only part left out: the output O_Phi_Vent_loc, absent from 068's COMETH_Data_Sortie_Ventilateur_Local.
		}
		#region Variables
		/// <summary>
		/// Chosen once in the constructor from m_Gest_VCV: either the always-zero method or the
		/// method that checks operation and then calls Calcul_Conso_Vent_Gestion.
		/// </summary>
		private D_Calcul_Conso_Vent_Locaux Calcul_Conso_Vent_Locaux;
		/// <summary>
		/// The manual control replaces itself in this delegate once T_Simul reaches 1.
		/// </summary>
		private D_Calcul_Conso_Vent_Locaux Calcul_Conso_Vent_Gestion;
		private D_Get_Psys Get_Psys_Ch;
		private D_Get_Psys Get_Psys_Fr;
		private Calcul_Debit_Recirc_Eff_Et_Temperature m_Calcul_Debit_Recirc_Eff_Et_Temperature;
		private COMETH_Emetteur_Chaud m_Emetteur_Chaud;
		private IMoteur_Emetteur_Froid m_Emetteur_Froid;
		private COMETH_Data_Sortie_Ventilateur_Local m_Data_Sortie_Ventilateur_Local;
		private bool m_Aut_ch_eff;
		private bool m_Aut_fr_eff;
		private bool m_I_relance;
		private double m_Temp_air_moy;
		private double m_W_sat;
		private double[] m_Ind_occ;
		private bool m_Id_em_chaud;
		private bool m_Id_em_froid;
		protected double m_Seuil_VCV_pvmv_ch;
		protected double m_Seuil_VCV_pvmv_fr;
		private double m_P_VCV_mv;
		private double m_P_VCV_pv;
		private double m_P_VCV_spv;
		private double m_P_VCV_gv;
		private bool m_I_spv;
		private int m_Gest_VCV;
		protected double m_Q_v_recirc_gv;
		protected double m_Q_v_recirc_mv;
		protected double m_Q_v_recirc_pv;
		private E_Regul_Batt_Refroidissement m_Id_Regul_Batt;
		private double m_Theta_batt_dim;
		private double m_FB_batt;
		/// <summary>
		/// Set only in the constructor from the linked emitters; they stay 0 on a side with no
		/// matching emitter.
		/// </summary>
		private readonly double m_Seuil_Chaud;
		private readonly double m_Seuil_Froid;
		private double m_Psys_ch;
		private double m_Psys_fr;
		private double m_Rho_Int;
		private double m_Theta_batt;
		private double m_W_vent_loc;
		private double m_Phi_Vent_loc_vc;
		private double m_Q_m_recirc;
		private double m_Q_m_recirc_Eff;
		private D_Is_En_Non_Fonctionnement Is_En_Non_Fonctionnement;
		#endregion

		// Method : Get_Psys_Ch_On
		private double Get_Psys_Ch_On()
		{
			return m_Emetteur_Chaud.Psys;
		}

		// Method : Get_Psys_Ch_Off
		private double Get_Psys_Ch_Off()
		{
			return 0;
		}

		// Method : Get_Psys_Fr_On
		private double Get_Psys_Fr_On()
		{
			return m_Emetteur_Froid.Psys;
		}

		// Method : Get_Psys_Fr_Off
		private double Get_Psys_Fr_Off()
		{
			return 0;
		}

		#region IMoteur_VentilateurLocal Members
		public int Gest_VCV
		{
			get { return m_Gest_VCV; }
		}
		
		public bool I_spv
		{
			get { return m_I_spv; }
		}
		
		public double P_VCV_gv
		{
			get { return m_P_VCV_gv; }
		}
		
		public double P_VCV_mv
		{
			get { return m_P_VCV_mv; }
		}
		
		public double P_VCV_pv
		{
			get { return m_P_VCV_pv; }
		}
		
		public double P_VCV_spv
		{
			get { return m_P_VCV_spv; }
		}

		public double Seuil_VCV_pvmv_ch
		{
			get { return m_Seuil_VCV_pvmv_ch; }
		}

		public double Seuil_VCV_pvmv_fr
		{
			get { return m_Seuil_VCV_pvmv_fr; }
		}

		public double Q_v_recirc_gv
		{
			get { return m_Q_v_recirc_gv; }
		}
		
		public double Q_v_recirc_mv
		{
			get { return m_Q_v_recirc_mv; }
		}
		
		public double Q_v_recirc_pv
		{
			get { return m_Q_v_recirc_pv; }
		}
		
		public E_Regul_Batt_Refroidissement Id_Regul_Batt
		{
			get { return m_Id_Regul_Batt; }
		}
		
		public double Theta_batt_dim
		{
			get { return m_Theta_batt_dim; }
		}

		public double FB_batt
		{
			get { return m_FB_batt; }
		}

		public bool Aut_ch_eff 
		{ 
			get { return m_Aut_ch_eff; }
			set { m_Aut_ch_eff = value; }
		}
		public bool Aut_fr_eff 
		{ 
			get { return m_Aut_fr_eff; }
			set { m_Aut_fr_eff = value; }
		}
		public bool Irelance 
		{ 
			get { return m_I_relance; }
			set { m_I_relance = value; }
		}
		public double W_sat 
		{ 
			get { return m_W_sat; }
			set { m_W_sat = value; }
		}
		public double Temp_air_moy 
		{ 
			get { return m_Temp_air_moy; }
			set { m_Temp_air_moy = value; }
		}
		public double Phi_Vent_loc_vc 
		{ 
			get { return m_Phi_Vent_loc_vc; }
		}
		public double W_vent_loc 
		{ 
			get { return m_W_vent_loc; }
		}
		public double Q_m_recirc 
		{ 
			get { return m_Q_m_recirc; }
		}
		public double Q_m_recirc_Eff 
		{ 
			get { return m_Q_m_recirc_Eff; }
		}
		public double Rho_Int 
		{ 
			get { return m_Rho_Int; }
			set { m_Rho_Int = value; }
		}
		public COMETH_Emetteur_Chaud Emetteur_Chaud 
		{ 
			get { return m_Emetteur_Chaud; }
		}
		public IMoteur_Emetteur_Froid Emetteur_Froid 
		{ 
			get { return m_Emetteur_Froid; }
		}
		public COMETH_Data_Sortie_Ventilateur_Local Data_Sortie_Ventilateur_Local 
		{ 
			get { return m_Data_Sortie_Ventilateur_Local; }
			set { m_Data_Sortie_Ventilateur_Local = value; }
		}
		#endregion

		#region Delegates
		private delegate void Calcul_Debit_Recirc_Eff_Et_Temperature();
		private delegate void D_Calcul_Conso_Vent_Locaux();
		private delegate double D_Get_Psys();
		private delegate bool D_Is_En_Non_Fonctionnement();
		#endregion

	}

	// Collection class : COMETH_Ventilateur_Local_Collection
	public class COMETH_Ventilateur_Local_Collection : COMETH_Collection_Base<IMoteur_Ventilateur_Local>,IMoteur_Ventilateur_Local_Collection, IList<IMoteur_Ventilateur_Local>, ICollection<IMoteur_Ventilateur_Local>, IEnumerable<IMoteur_Ventilateur_Local>, IEnumerable
	{
		#region IMoteur_Ventilateur_Local_Collection Members
		/// <summary>
		/// Sums the fans' values from their last Run; an empty collection gives 0.
		/// </summary>
		public double Phi_Vent_Loc_vc
		{
			get
			{
				double wPhi_Vent_Loc_vc = 0;
				foreach (IMoteur_Ventilateur_Local iMoteur_Ventilateur_LocalTemp in this)
				{
					wPhi_Vent_Loc_vc = wPhi_Vent_Loc_vc + iMoteur_Ventilateur_LocalTemp.Phi_Vent_loc_vc;
				}
				return wPhi_Vent_Loc_vc;
			}
		}
		
		public double W_vent_loc
		{
			get
			{
				double wW_vent_loc = 0;
				foreach (IMoteur_Ventilateur_Local iMoteur_Ventilateur_LocalTemp in this)
				{
					wW_vent_loc = wW_vent_loc + iMoteur_Ventilateur_LocalTemp.W_vent_loc;
				}
				return wW_vent_loc;
			}
		}

		/// <summary>
		/// Runs each fan once. The totals above reflect the state after this call.
		/// </summary>
		public void Run()
		{
			foreach (IMoteur_Ventilateur_Local iVentilateur_LocalTmp in this)
			{
				iVentilateur_LocalTmp.Run();
			}
		}
	#endregion
}

	
}
