/*
 * Simulates a double-flow air handling unit by building a fixed chain of components (extraction
 * fan, mixing box, supply fan, preheat coil, humidifier, precool coil) plus a supply dispatcher,
 * and feeding them shared zone lists and per-step values. Each component's Set_System receives the
 * one before it, and one supply-zone list is shared by reference across the chain. Run must come
 * first in each step: it computes the modulation authorizations, the operative thresholds and the
 * supply temperature, then runs the dispatcher. Calcul_Debits_PartieII then reads that temperature
 * to derive mass and volume flows, the fresh-air flow and the fan power. Get_Conso adds up the
 * dispatcher's and precool coil's consumption per post.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;
using COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques;

namespace COMETH.Moteur.Ven.Ventilation_Mecanique
{
	/// <summary>
	/// Owns the component chain and keeps the per-step state that its components read after Run and
	/// Calcul_Debits_PartieII.
	/// </summary>
	class COMETH_Centrale_Double_Flux_DAV : COMETH_Ventilation_Mecanique, IMoteur_Ventilation_Mecanique_Multi_Fonctions, IMoteur_Element_Systeme_Connecte_Espace_Tampon
	{
		#region variables
		//composants du système
		protected COMETH_Ventilateur_Extraction m_Ventilateur_Extraction;
		protected COMETH_Ventilateur_Soufflage m_Ventilateur_Soufflage;
		/// <summary>
		/// Linked back to this unit rather than into the chain; Run triggers it once the supply
		/// temperature is known.
		/// </summary>
		private COMETH_Dispatcheur_Soufflage m_Dispatcheur_Soufflage;
		private COMETH_Boite_Melange_DAV m_Boite_Melange;
		private COMETH_Batterie_Prechaud m_Batterie_Prechaud;
		/// <summary>
		/// Held through the interface so that either humidifier kind can fill it; the constructor
		/// chooses which.
		/// </summary>
		private I_COMETH_Humidificateur m_Humidificateur;
		private COMETH_Batterie_Prefroid m_Batterie_Prefroid;

		//fonction calcul C_vent
		private delegate double D_Calcul_Cvent(double aTauxCharge);
		/// <summary>
		/// Fan part-load curve chosen once in the constructor from the fan type; it stays null if
		/// the type matches none of the three cases.
		/// </summary>
		private D_Calcul_Cvent Calcul_Cvent;
		#endregion variables

		#region variables_d'état
		/// <summary>
		/// Summed from every zone's Ven_State, then forced to 0 or 1 and used directly as an index
		/// into the per-mode fan power tables.
		/// </summary>
		protected int m_Ven_State;
		#endregion

		//locales
		/////////////////////
		private double m_T_AN = 0.0;
		// I_COMETH :
		protected double m_T_ENC;
		protected double m_T_ext_T_AN;
		protected double m_T_extref;
		protected double m_T_cons_prechaud;
		protected double m_T_cons_prefroid;

		/// <summary>
		/// One slot per E_Mode_Fonctionnement value, indexed by the enum cast to int; only the
		/// Occupation and Innocupation slots are filled, in Copy.
		/// </summary>
		protected double[] m_Pvent_souf_tab;
		protected double[] m_Pvent_rep_tab;
		/// <summary>
		/// Maximum supply volume flows by mode; they divide the current supply flow to give the fan
		/// load ratio.
		/// </summary>
		protected double m_Q_souf_cond_max_occ;
		protected double m_Q_souf_cond_max_inocc;
		/// <summary>
		/// Supply temperature chosen by Calcul_Temperature_Souffle; T_air_out returns it and the
		/// mass-flow step reads it.
		/// </summary>
		protected double m_T_Air_Souffle_CTA;
		protected double m_T_Air_Int;
		protected double m_Qm_rep_cond;
		protected double m_Qm_souf_cond;
		protected double m_Qv_souf_cond;
		protected double m_Qv_rep_cond;
		protected double m_Pvent_souf;
		protected double m_Pvent_rep;
		private int m_Aut_Fr_pro;
		private double m_Theta_op_act;
		private double m_Theta_op_desact;
		/// <summary>
		/// Fresh-air mass flow divided by total supply mass flow, refreshed in
		/// Calcul_Debits_PartieII.
		/// </summary>
		protected double m_T_aux_AN = 0.0;


		/// <summary>
		/// Builds and links the components, shares the zone lists, picks the fan curve, copies the
		/// input data, then sets the load factor to 1.
		/// </summary>
		public COMETH_Centrale_Double_Flux_DAV(NORBEMEX_Centrale_Double_Flux_DAV aCentrale_Double_Flux_DAV, COMETH_Data_Sortie_Ventilation_Mecanique aData_Sortie_Ventilation_Mecanique)
		: base(aData_Sortie_Ventilation_Mecanique)
		{

			// Sized by the count of enum values, so any mode cast to int within that range is a
			// valid index.
			m_Pvent_souf_tab = new double[Enum.GetValues(typeof(E_Mode_Fonctionnement)).Length];
			m_Pvent_rep_tab = new double[Enum.GetValues(typeof(E_Mode_Fonctionnement)).Length];

			m_Ventilateur_Extraction = new COMETH_Ventilateur_Extraction();
			m_Boite_Melange = new COMETH_Boite_Melange_DAV();
			m_Ventilateur_Soufflage = new COMETH_Ventilateur_Soufflage();
			m_Batterie_Prechaud = new COMETH_Batterie_Prechaud();

			//mode airrecycle, on créé un humidificateur de type pulvérisation à la place de vapeur
			if (aCentrale_Double_Flux_DAV.Type_Humidification == E_Type_Humidification.Humidification_Vapeur)
			{
				// Steam type gives a steam humidifier; any other type value gives a spray
				// humidifier.
				m_Humidificateur = new COMETH_Humidificateur_Vapeur();
			}
			else
			{
				m_Humidificateur = new COMETH_Humidificateur_Pulverisation();
			}
			m_Batterie_Prefroid = new COMETH_Batterie_Prefroid();
			m_Dispatcheur_Soufflage = new COMETH_Dispatcheur_Soufflage();

			// Initialisation des liens (sans surprise == ordre dianmique du tableau
			m_Ventilateur_Extraction.Set_System(this);

			// Each component gets its upstream neighbour: mixing box to extraction fan, supply fan
			// to mixing box, preheat to supply fan, humidifier to preheat, precool to humidifier.
			m_Boite_Melange.Set_System(m_Ventilateur_Extraction);
			m_Ventilateur_Soufflage.Set_System(m_Boite_Melange);
			m_Batterie_Prechaud.Set_System(m_Ventilateur_Soufflage);
			((COMETH_System_Ventilation_Mecanique)m_Humidificateur).Set_System(m_Batterie_Prechaud);
			// The humidifier is held as an interface, so it is cast to the base type that
			// Set_System expects.
			m_Batterie_Prefroid.Set_System((COMETH_Base_Ventilation_Mecanique)m_Humidificateur);
			m_Dispatcheur_Soufflage.Set_System(this);

			// This one list is handed by reference to the dispatcher, mixing box, coils and
			// humidifier, so a zone added through any of them is seen by all.
			m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = new List<IMoteur_Ventil_Specifique_Souffle>();
			m_Dispatcheur_Soufflage.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
			m_Boite_Melange.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
			m_Batterie_Prechaud.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
			m_Humidificateur.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
			m_Batterie_Prefroid.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;

			// Extraction zones live in a separate list, owned only by the extraction fan.
			m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = new List<IMoteur_Ventil_Specifique_Repris>();


			#region Recupération et mise à jour du type de courbe utilisé pour la courbe ventilateur	
			// Exactly one of these curves is bound; none is bound for any other fan type.
			if (aCentrale_Double_Flux_DAV.Type_Ventilateur == E_Type_Ventilateur_DAV.Ven_Variation_Frequence)
			{
				Calcul_Cvent = new D_Calcul_Cvent(Calcul_Cvent_DAV_Cas_Variation_Frequence);
			}
			else if (aCentrale_Double_Flux_DAV.Type_Ventilateur == E_Type_Ventilateur_DAV.Ven_Aube_Inclinaison_Arriere)
			{
				Calcul_Cvent = new D_Calcul_Cvent(Calcul_Cvent_DAV_Cas_Aubes_Inclinees_Arriere);
			}
			else if (aCentrale_Double_Flux_DAV.Type_Ventilateur == E_Type_Ventilateur_DAV.Ven_Aube_Inclinaison_Avant)
			{
				Calcul_Cvent = new D_Calcul_Cvent(Calcul_Cvent_DAV_Cas_Aubes_Inclinees_Avant);
			}
			#endregion

			//Copie des variables
			Copy(aCentrale_Double_Flux_DAV);

			// Initial load factor; Run copies m_b to the extraction fan and dispatcher at every
			// step.
			m_b = 1;
		}

		/// <summary>
		/// Clears the component references and both zone lists, but only on the two fans that hold
		/// them.
		/// </summary>
		~COMETH_Centrale_Double_Flux_DAV()
		{
			m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = null;
			m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = null;
			m_Ventilateur_Extraction = null;
			m_Ventilateur_Soufflage = null;
			m_Boite_Melange = null;
			m_Batterie_Prechaud = null;
			m_Humidificateur = null;
			m_Batterie_Prefroid = null;
			m_Dispatcheur_Soufflage = null;
			m_Pvent_souf_tab = null;
			m_Pvent_rep_tab = null;
			Calcul_Cvent = null;
		}

		#region Déclaration des variables

		#region Properties I_composant
		/// <summary>
		/// Reads and writes the extraction fan's list, which every zone loop in this class
		/// iterates.
		/// </summary>
		public override List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection
		{
			get
			{
				return m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection;
			}
			set
			{
				m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = value;
			}
		}

		/// <summary>
		/// The setter replaces the list on the supply fan only; the other components keep the list
		/// shared in the constructor.
		/// </summary>
		public override List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
		{
			get
			{
				return m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
			}
			set
			{
				m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = value;
			}
		}
		#endregion

		public override NORBEMEX_Data_Ventilation_Mecanique Data
		{
			get;
			set;
		}

		/// <summary>
		/// Same field as the load factor that Run copies to the extraction fan and dispatcher.
		/// </summary>
		public override double B2nd
		{
			get
			{
				return m_b;
			}
			set
			{
				m_b = value;
			}
		}

		/// <summary>
		/// Per-step flags indexed by Cadenceur.T_Simul.Valeur; 1 selects the occupied branches of
		/// the temperature, fresh-air and fan-load calculations.
		/// </summary>
		public override int[] Ivent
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

		#region I_COMETH_Centrale_Double_Flux_DAV

		/// <summary>
		/// These setters change only this unit's copy; the coil inputs pushed down in Copy are not
		/// refreshed.
		/// </summary>
		public double T_ENC
		{
			get
			{
				return m_T_ENC;
			}
			set
			{
				m_T_ENC = value;
			}
		}

		public double T_ext_T_AN
		{
			get
			{
				return m_T_ext_T_AN;
			}
			set
			{
				m_T_ext_T_AN = value;
			}
		}

		public double T_extref
		{
			get
			{
				return m_T_extref;
			}
			set
			{
				m_T_extref = value;
			}
		}

		public double T_cons_prechaud
		{
			get
			{
				return m_T_cons_prechaud;
			}
			set
			{
				m_T_cons_prechaud = value;
			}
		}

		public double T_cons_prefroid
		{
			get
			{
				return m_T_cons_prefroid;
			}
			set
			{
				m_T_cons_prefroid = value;
			}
		}


		#endregion I_COMETH_Espace_Tampon_Ventilation

		// I_COMETH_Element_Systeme
		public override int Id_Et
		{
			get
			{
				return m_Id_Et;
			}
			set
			{
				m_Id_Et = value;
			}
		}

		public int Ind_ByPass
		{
			get
			{
				throw new NotImplementedException();
			}
			set
			{
				throw new NotImplementedException();
			}
		}

		#region I_COMETH_Ventilation_Mecanique

		/// <summary>
		/// Mass-flow-weighted mean of the zone temperatures; for example 20 °C at 1.2×1 and 24 °C
		/// at 1.2×3 give 110.4/4.8 = 23 °C. An empty list or zero flows give 0/0, which is NaN.
		/// </summary>
		public override double T_air_int_moy
		{
			get
			{
				double num = 0.0;
				double den = 0.0;
				foreach (IMoteur_Ventil_Specifique_Repris tmp_Ventil in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
				{
					num += tmp_Ventil.Temp_Int * tmp_Ventil.Rho_Int * tmp_Ventil.Qv_rep_cond;
					den += tmp_Ventil.Rho_Int * tmp_Ventil.Qv_rep_cond;
				}
				return num / den;
			}
		}

		/// <summary>
		/// Filled by Calcul_Debits_PartieII, so it holds the previous value until that runs.
		/// </summary>
		public override double Taux_AN
		{
			get
			{
				return m_T_aux_AN;
			}
		}

		/// <summary>
		/// Read straight from the mixing box output.
		/// </summary>
		public override double T_melange
		{
			get
			{
				return m_Boite_Melange.T_air_out();
			}
		}

		public override int Aut_Ch
		{
			get
			{
				return m_Aut_Ch;
			}
		}

		public override int Aut_Fr
		{
			get
			{
				return m_Aut_Fr;
			}
		}

		public override int Aut_Fr_pro
		{
			get
			{
				return m_Aut_Fr_pro;
			}
		}

		public override double Theta_op_act
		{
			get
			{
				return m_Theta_op_act;
			}
		}

		public override double Theta_op_desact
		{
			get
			{
				return m_Theta_op_desact;
			}
		}


		/// <summary>
		/// Zero while rafnoc is active; otherwise the preheat coil plus humidifier heating.
		/// </summary>
		public override double Q_Chaud
		{
			get
			{
				if (m_i_rafnoc_active == 1)
				{
					return 0;
				}
				else
				{
					return m_Batterie_Prechaud.Q_Chaud + m_Humidificateur.Q_Chaud;
				}
			}
		}

		public override double Q_Chaud_Prechaud
		{
			get
			{
				if (m_i_rafnoc_active == 1)
				{
					return 0;
				}
				else
				{
					return m_Batterie_Prechaud.Q_Chaud;
				}
			}
		}

		public override double Q_Chaud_Humidificateur
		{
			get
			{
				if (m_i_rafnoc_active == 1)
				{
					return 0;
				}
				else
				{
					return m_Humidificateur.Q_Chaud;
				}
			}
		}

		/// <summary>
		/// Zero while rafnoc is active; otherwise the precool coil's cooling.
		/// </summary>
		public override double Q_Froid
		{
			get
			{
				if (m_i_rafnoc_active == 1)
				{
					return 0;
				}
				else
				{
					return m_Batterie_Prefroid.Q_Froid;
				}
			}
		}

		public override double T_Extrait
		{
			get
			{
				return m_Ventilateur_Extraction.T_extr2;
			}
		}
		#endregion I_COMETH_Ventilation_Mecanique
		#endregion

		// !! Important de passer le premier Chassis pour la création du référentiel
		public void Copy(NORBEMEX_Centrale_Double_Flux_DAV aCentrale_Double_Flux_DAV)
		{
			// Identity fields come first, then the values that are stored without calling a
			// setter.
			Index = aCentrale_Double_Flux_DAV.Index;
			m_Id_Et = aCentrale_Double_Flux_DAV.Id_Et;

			#region Récupération des variables sur lesquelles on n'appelle pas de fonction set
			m_T_ENC = aCentrale_Double_Flux_DAV.T_ENC;
			m_T_ext_T_AN = aCentrale_Double_Flux_DAV.T_ext_T_AN;
			m_T_extref = aCentrale_Double_Flux_DAV.T_extref;

			m_T_cons_prechaud = aCentrale_Double_Flux_DAV.T_cons_prechaud;
			m_T_cons_prefroid = aCentrale_Double_Flux_DAV.T_cons_prefroid;

			// The preheat coil takes T_ENC as its inlet threshold and the precool coil takes
			// T_ext_T_AN; both match the band limits used for the supply temperature.
			m_Batterie_Prechaud.T_cons_prechaud = aCentrale_Double_Flux_DAV.T_cons_prechaud;
			m_Batterie_Prechaud.T_ex_prechaud = aCentrale_Double_Flux_DAV.T_ENC;

			m_Humidificateur.W_cons = aCentrale_Double_Flux_DAV.W_cons;

			m_Batterie_Prefroid.T_cons_prefroid = aCentrale_Double_Flux_DAV.T_cons_prefroid;
			m_Batterie_Prefroid.Theta_dim_fr = aCentrale_Double_Flux_DAV.Theta_dim_fr;
			m_Batterie_Prefroid.T_ex_prefroid = aCentrale_Double_Flux_DAV.T_ext_T_AN;

			// Only these two mode slots get fan powers; the rest stay 0.
			m_Pvent_souf_tab[(int)E_Mode_Fonctionnement.Occupation] = aCentrale_Double_Flux_DAV.Pvent_souf_occ;
			m_Pvent_souf_tab[(int)E_Mode_Fonctionnement.Innocupation] = aCentrale_Double_Flux_DAV.Pvent_souf_inocc;
			m_Pvent_rep_tab[(int)E_Mode_Fonctionnement.Occupation] = aCentrale_Double_Flux_DAV.Pvent_rep_occ;
			m_Pvent_rep_tab[(int)E_Mode_Fonctionnement.Innocupation] = aCentrale_Double_Flux_DAV.Pvent_rep_inocc;

			m_Q_souf_cond_max_inocc = aCentrale_Double_Flux_DAV.Q_souf_cond_max_inocc;
			m_Q_souf_cond_max_occ = aCentrale_Double_Flux_DAV.Q_souf_cond_max_occ;
			#endregion

			// The base copy runs after the unit-specific fields are set.
			base.Copy(aCentrale_Double_Flux_DAV);
		}

		#region Fonction appelées à l'initialisation
		// rafnoc : appel pendant la phase d'init
		public override void Init()
		{
			// Runs before the per-zone flow initialisation below.
			Calcul_Rafnoc();

			foreach (IMoteur_Ventil_Specifique_Repris Ventil_Spec_Rep in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
			{
				// Each zone computes its volume flows before its mass flow.
				Ventil_Spec_Rep.Calcul_Debits_Volumiques();
				Ventil_Spec_Rep.Calcul_Massique_Specifique();
			}
			foreach (IMoteur_Ventil_Specifique_Souffle Ventil_Spec_Souff in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
			{
				Ventil_Spec_Souff.Calcul_Debits_Volumiques();
				Ventil_Spec_Souff.Calcul_Massique_Specifique();
			}
		}
		#endregion

		#region Fonction appelées à chaque pas de calcul
		public override void Run()
		{
			// Outdoor temperature for this step, used by every temperature band test.
			m_T_AN = Climat.Theta_ext.Valeur;

			// Répercusion des variables communes aux composants
			// Mise à jour du facteur de charge
			m_Ventilateur_Extraction.b = m_b;
			// The extraction fan and the dispatcher share the same load factor.
			m_Dispatcheur_Soufflage.b = m_b;
			// Mise à jour de la température extérieure
			m_Boite_Melange.T_AN = m_T_AN;
			// Calcul des autorisation de modulation pour les composants gérés directement par la centrale
			m_Aut_Ch = Calcul_Aut_Ch();
			// Computed before they are copied down and before the supply temperature, which reads
			// them.
			m_Aut_Fr = Calcul_Aut_Fr();
			m_Aut_Fr_pro = Calcul_Aut_Fr_Pro();

			// Répercusion des autorisation de modulation à leur composants
			m_Humidificateur.Aut_Ch = m_Aut_Ch;
			// The humidifier and preheat coil share the heating authorization.
			m_Batterie_Prefroid.Aut_Fr = m_Aut_Fr;
			m_Batterie_Prechaud.Aut_Ch = m_Aut_Ch;

			// Mise à jour T Opéra act desact
			m_Theta_op_act = Calcul_m_Theta_op_act();
			// Both are derived from the same zone field; act takes the maximum and desact the
			// minimum.
			m_Theta_op_desact = Calcul_m_Theta_op_desact();

			// Calcul de la temperature en sortie de centrale
			Calcul_Temperature_Souffle();

			// Runs last so the dispatcher sees this step's supply temperature.
			m_Dispatcheur_Soufflage.Run_System();
		}

		public override double T_air_in_Prev_Comp()
		{
			return 0.0;
		}

		/// <summary>
		/// Returns the temperature chosen by the band logic, not one computed through the coil
		/// chain.
		/// </summary>
		public override double T_air_out()
		{
			return m_T_Air_Souffle_CTA;
		}

		/// <summary>
		/// Humidity comes from the precool coil, the last component in the chain.
		/// </summary>
		public override double W_air_out()
		{
			return m_Batterie_Prefroid.W_air_out();
		}

		/// <summary>
		/// Does nothing; per-step work is done in Run and Calcul_Debits_PartieII.
		/// </summary>
		public override void Run_System()
		{
		}

		public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
		{
			return base.Calcul_Conso_System();
		}

		#region Calcul Vrai/Faux
		/// <summary>
		/// 1 as soon as any extraction zone allows heating; an empty list gives 0.
		/// </summary>
		private int Calcul_Aut_Ch()
		{
			foreach (IMoteur_Ventil_Specifique_Repris Ventil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
			{
				if (Ventil_Specifique_Repris.Aut_Ch_Int != 0) return 1;
			}
			return 0;
		}

		/// <summary>
		/// 1 as soon as any extraction zone allows cooling; an empty list gives 0.
		/// </summary>
		private int Calcul_Aut_Fr()
		{
			foreach (IMoteur_Ventil_Specifique_Repris Ventil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
			{
				if (Ventil_Specifique_Repris.Aut_Fr_Int != 0) return 1;
			}
			return 0;
		}

		/// <summary>
		/// 0 as soon as any zone refuses; 1 only when all agree, or when the list is empty.
		/// </summary>
		private int Calcul_Aut_Fr_Pro()
		{
			foreach (IMoteur_Ventil_Specifique_Repris Ventil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
			{
				if (!Ventil_Specifique_Repris.Aut_Fr_Int_pro) return 0;
			}
			return 1;
		}
		#endregion Calcul Vrai/Faux

		/// <summary>
		/// Seeded from element 0, so the extraction list must not be empty.
		/// </summary>
		private double Calcul_m_Theta_op_act()
		{
			double max_temp = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
			foreach (IMoteur_Ventil_Specifique_Repris tmp_Ventilateur in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
			{
				max_temp = Math.Max(tmp_Ventilateur.Theta_op_h_1, max_temp);
			}
			return max_temp;
		}

		/// <summary>
		/// Seeded from element 0 as well, so an empty list fails the same way.
		/// </summary>
		private double Calcul_m_Theta_op_desact()
		{
			double min_temp = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
			foreach (IMoteur_Ventil_Specifique_Repris tmp_Ventilateur in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
			{
				min_temp = Math.Min(tmp_Ventilateur.Theta_op_h_1, min_temp);
			}
			return min_temp;
		}
		#endregion

		#region Fonction appelée apres le calcul RAFNOC à chaque pas de calcul
		/// <summary>
		/// Pushes the unit's rafnoc state to every extraction and supply zone.
		/// </summary>
		protected override void Transmet_I_rafnoc_Aux_Ventil_Spec()
		{
			foreach (IMoteur_Ventil_Specifique_Repris Ventil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
			{
				Ventil_Specifique_Repris.I_rafnoc_active = i_rafnoc_active;
			}
			foreach (IMoteur_Ventil_Specifique_Souffle Ventil_Specifique_Souffle in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
			{
				Ventil_Specifique_Souffle.I_rafnoc_active = i_rafnoc_active;
			}
		}
		#endregion

		#region Fonction appelée à la fin du calcul RAFNOC à chaque pas de calcul

		#region Calcul des températures
		/// <summary>
		/// Same weighted mean as T_air_int_moy, but it is stored in m_T_Air_Int, which the supply
		/// temperature and mass-flow steps read.
		/// </summary>
		private double Calcul_Temperature_Interieure()
		{
			double num = 0.0;
			double den = 0.0;
			foreach (IMoteur_Ventil_Specifique_Repris tmp_Ventil in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
			{
				num += tmp_Ventil.Temp_Int * tmp_Ventil.Rho_Int * tmp_Ventil.Qv_rep_cond;
				den += tmp_Ventil.Rho_Int * tmp_Ventil.Qv_rep_cond;
			}

			m_T_Air_Int = num / den;
			return m_T_Air_Int;
		}

		/// <summary>
		/// Splits the outdoor temperature into three bands at T_ENC and T_ext_T_AN, then picks a
		/// setpoint, outdoor air or indoor air depending on occupancy and the authorizations.
		/// </summary>
		private void Calcul_Temperature_Souffle()
		{
			Calcul_Temperature_Interieure();
			// With rafnoc active, outdoor air is supplied unchanged.
			if (m_i_rafnoc_active == 1)
			{
				m_T_Air_Souffle_CTA = m_T_AN;
			}
			else
			{
				if (m_Ivent[this.Cadenceur.T_Simul.Valeur] == 1)
				{
					if (m_T_AN < m_T_ENC)
					{
						if (m_Aut_Ch == 1)
						{
							m_T_Air_Souffle_CTA = m_T_cons_prechaud;
						}
						else
						{
							m_T_Air_Souffle_CTA = m_T_AN;
						}
					}
					else if (m_T_AN < m_T_ext_T_AN)
					{
						if (m_Aut_Ch == 0 && m_Aut_Fr == 0)
						{
							m_T_Air_Souffle_CTA = m_T_AN;
						}
						else
						{
							m_T_Air_Souffle_CTA = m_T_ext_T_AN;
						}
					}
					else
					{
						if (m_Aut_Fr == 1)
						{
							m_T_Air_Souffle_CTA = m_T_cons_prefroid;
						}
						else
						{
							m_T_Air_Souffle_CTA = m_T_AN;
						}
					}
				}
				else
				{
					if (m_T_AN < m_T_ENC)
					{
						m_T_Air_Souffle_CTA = m_T_Air_Int;
					}
					else if (m_T_AN < m_T_ext_T_AN)
					{
						if (m_Aut_Ch == 1)
						{
							// Blends between indoor air and T_ext_T_AN; for example T_ENC 12,
							// T_ext_T_AN 18, T_AN 15, indoor 22 and preheat setpoint 18 give 18 +
							// 4×3/6 = 20.
							m_T_Air_Souffle_CTA = m_T_ext_T_AN + (m_T_Air_Int - m_T_cons_prechaud) * (m_T_ext_T_AN - m_T_AN) / (m_T_ext_T_AN - m_T_ENC);
						}
						else
						{
							m_T_Air_Souffle_CTA = m_T_Air_Int;
						}
					}
					else
					{
						if (m_Aut_Fr == 1)
						{
							m_T_Air_Souffle_CTA = m_T_cons_prefroid;
						}
						else
						{
							m_T_Air_Souffle_CTA = m_T_Air_Int;
						}
					}
				}
			}
		}
		#endregion

		#region Calcul des débits
		/// <summary>
		/// Must follow Run in the same step, because the mass flows read m_T_Air_Int and
		/// m_T_Air_Souffle_CTA.
		/// </summary>
		public void Calcul_Debits_PartieII()
		{
			Calcul_Debits_Massiques();
			if (i_rafnoc_active == 0)
			{

				// Volume flows are rewritten only outside rafnoc; with rafnoc, m_Qv_souf_cond
				// keeps its earlier value for the fan load.
				Maj_Debit_Volumiques();
			}
			Calcul_Debit_AN();
			// Fresh-air share of the supply mass flow; a zero supply flow gives NaN or infinity.
			m_T_aux_AN = m_Boite_Melange.Qm_air_neuf / m_Qm_souf_cond;
			Calcul_Consommation_Ventilateur();

			#region portage de "fonctions_ventilation_double_flux_dav.cpp"
			// With rafnoc active, the fixed rafnoc powers replace the computed fan powers.
			if (m_i_rafnoc_active == 1)
			{
				m_Ventilateur_Extraction.C_vent = m_Pvent_rafnoc_rep; // distribution sur ventilateurs ?
				m_Ventilateur_Soufflage.C_vent = m_Pvent_rafnoc_souf; // distribution sur ventilateurs ?
			}
			else
			{
				m_Ventilateur_Extraction.C_vent = m_Pvent_rep;
				m_Ventilateur_Soufflage.C_vent = m_Pvent_souf;
			}
			#endregion

			// The precool coil runs after it has received this step's supply mass flow.
			m_Batterie_Prefroid.Run_System();
			Dispatch_Conso();
		}

		/// <summary>
		/// Keys come from the dispatcher map, so the precool map must contain each of them, or the
		/// lookup throws.
		/// </summary>
		public override Dictionary<RT_Poste_Conso_Ventil, double> Get_Conso()
		{
			#region portage de "fonctions_ventilation_double_flux_dav.cpp"
			Dictionary<RT_Poste_Conso_Ventil, double> Map_SoufDisp = m_Dispatcheur_Soufflage.Calcul_Conso_System();
			Dictionary<RT_Poste_Conso_Ventil, double> Map_BatPref = m_Batterie_Prefroid.Calcul_Conso_System();
			Dictionary<RT_Poste_Conso_Ventil, double> result = new Dictionary<RT_Poste_Conso_Ventil, double>();
			foreach (RT_Poste_Conso_Ventil key in Map_SoufDisp.Keys)
			{
				result[key] = Map_SoufDisp[key] + Map_BatPref[key];
			}
			return result;
			#endregion
		}

		public override double H_vent
		{
			get
			{
				throw new NotImplementedException();
			}
		}

		public override double Qm_Air_Extrait
		{
			get
			{
				throw new NotImplementedException();
			}
		}

		public override double Q_Chaud_Antigel
		{
			get
			{
				throw new NotImplementedException();
			}
		}


		/// <summary>
		/// Sums the zone mass flows. Under rafnoc it uses the current volume flows; otherwise the
		/// sign of each zone's Psys picks the ZN flow, the CH flow, or the ZN flow corrected by
		/// Psys/(1006×ΔT).
		/// </summary>
		private void Calcul_Debits_Massiques()
		{
			m_Qm_rep_cond = 0.0;
			m_Qm_souf_cond = 0.0;

			double psys;

			if (m_i_rafnoc_active == 1)
			{
				foreach (IMoteur_Ventil_Specifique_Repris tmp_Ventil in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
				{
					m_Qm_rep_cond += tmp_Ventil.Rho_Int * tmp_Ventil.Qv_rep_cond;
				}
				foreach (IMoteur_Ventil_Specifique_Souffle tmp_Ventil in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
				{
					m_Qm_souf_cond += tmp_Ventil.Rho_Souff * tmp_Ventil.Qv_souf_cond;
				}
			}
			else
			{
				foreach (IMoteur_Ventil_Specifique_Repris tmp_Ventil in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
				{
					psys = ((COMETH_Ventil_Specifique_Repris_DAV)tmp_Ventil).Psys;
					if (psys == 0.0)
					{
						m_Qm_rep_cond += tmp_Ventil.Rho_Int * ((COMETH_Ventil_Specifique_Repris_DAV)tmp_Ventil).Qv_rep_ZN_cond;
					}
					else if (psys > 0.0)
					{
						m_Qm_rep_cond += tmp_Ventil.Rho_Int * ((COMETH_Ventil_Specifique_Repris_DAV)tmp_Ventil).Qv_rep_CH_cond;
					}
					else if (psys < 0.0)
					{
						if (m_T_Air_Int != m_T_Air_Souffle_CTA)
						{
							// For example Psys −2012, indoor 22 °C and supply 20 °C add
							// −2012/(1006×2) = −1 to the ZN mass flow; the supply loop applies the
							// opposite sign.
							m_Qm_rep_cond += (psys / (1006.0 * (m_T_Air_Int - m_T_Air_Souffle_CTA))) + tmp_Ventil.Rho_Int * ((COMETH_Ventil_Specifique_Repris_DAV)tmp_Ventil).Qv_rep_ZN_cond;
						}
						else
						{
							// Equal temperatures replace the running total with −1e‑6 instead of
							// adding to it.
							m_Qm_rep_cond = -Math.Pow(10.0, -6.0);
						}

						// An exact zero total is replaced by −1e‑6 (supply side: +1e‑6).
						if (m_Qm_rep_cond == 0.0)
						{
							m_Qm_rep_cond = -Math.Pow(10.0, -6.0);
						}
					}
				}

				foreach (IMoteur_Ventil_Specifique_Souffle tmp_Ventil in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
				{
					psys = ((COMETH_Ventil_Specifique_Souffle_DAV)tmp_Ventil).Psys;
					if (psys == 0.0)
					{
						m_Qm_souf_cond += tmp_Ventil.Rho_Souff * ((COMETH_Ventil_Specifique_Souffle_DAV)tmp_Ventil).Qv_souf_ZN_cond;
					}
					else if (psys > 0.0)
					{
						m_Qm_souf_cond += tmp_Ventil.Rho_Souff * ((COMETH_Ventil_Specifique_Souffle_DAV)tmp_Ventil).Qv_souf_CH_cond;
					}
					else if (psys < 0.0)
					{
						if (m_T_Air_Int != m_T_Air_Souffle_CTA)
						{
							m_Qm_souf_cond += -psys / (1006.0 * (m_T_Air_Int - m_T_Air_Souffle_CTA)) + tmp_Ventil.Rho_Souff * ((COMETH_Ventil_Specifique_Souffle_DAV)tmp_Ventil).Qv_souf_ZN_cond;

						}
						else
						{
							m_Qm_souf_cond = Math.Pow(10.0, -6.0);
						}
						if (m_Qm_souf_cond == 0.0)
						{
							m_Qm_souf_cond = Math.Pow(10.0, -6.0);
						}
					}
				}
			}

			// Pushes the supply mass flow to every component downstream of the mixing box.
			m_Boite_Melange.Qm_souf_cond = m_Qm_souf_cond;
			m_Batterie_Prechaud.Qm_souf_cond = m_Qm_souf_cond;
			m_Humidificateur.Qm_souf_cond = m_Qm_souf_cond;
			m_Batterie_Prefroid.Qm_souf_cond = m_Qm_souf_cond;

		}

		/// <summary>
		/// Shares each total mass flow evenly across the zones and converts it with each zone's
		/// density; for example 2.4 kg/s, 2 zones, density 1.2 give 1.0 each.
		/// </summary>
		private void Maj_Debit_Volumiques()
		{
			m_Qv_souf_cond = 0.0;
			m_Qv_rep_cond = 0.0;
			foreach (IMoteur_Ventil_Specifique_Repris tmp_Ventil in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
			{
				tmp_Ventil.Qv_rep_cond = m_Qm_rep_cond / m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection.Count / tmp_Ventil.Rho_Int;
				m_Qv_rep_cond += tmp_Ventil.Qv_rep_cond;
			}
			foreach (IMoteur_Ventil_Specifique_Souffle tmp_Ventil in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
			{
				tmp_Ventil.Qv_souf_cond = m_Qm_souf_cond / m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection.Count / tmp_Ventil.Rho_Souff;
				m_Qv_souf_cond += tmp_Ventil.Qv_souf_cond;
			}
		}

		/// <summary>
		/// The minimum fresh air is the occupied zones' ZN flow, and 0 when unoccupied. It is used
		/// below T_ENC and at or above T_extref, ramps to the full supply flow up to T_ext_T_AN,
		/// and stays at full until T_extref.
		/// </summary>
		private void Calcul_Debit_AN()
		{

			if (m_i_rafnoc_active == 1)
			{
				m_Boite_Melange.Qm_air_neuf = m_Qm_souf_cond;
			}
			else
			{
				double tmp_debit_zn = 0.0;
				double l_Qm_air_neuf = 0.0;
				if (m_Ivent[this.Cadenceur.T_Simul.Valeur] == 1)
				{
					foreach (IMoteur_Ventil_Specifique_Souffle tmp_Ventil in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
					{
						tmp_debit_zn += ((COMETH_Ventil_Specifique_Souffle_DAV)tmp_Ventil).Qv_souf_ZN_cond * tmp_Ventil.Rho_Souff;
					}
				}

				if (m_T_AN < m_T_ENC)
				{
					l_Qm_air_neuf = tmp_debit_zn;
				}
				else if (m_T_AN < m_T_ext_T_AN)
				{
					// For example T_ENC 12, T_ext_T_AN 18, T_AN 15, supply 3 and minimum 1 give 1
					// + 2×0.5 = 2.
					l_Qm_air_neuf = tmp_debit_zn + (((m_Qm_souf_cond - tmp_debit_zn) * ((m_T_AN - m_T_ENC) / (m_T_ext_T_AN - m_T_ENC))));
				}
				else if (m_T_AN < m_T_extref)
				{
					l_Qm_air_neuf = m_Qm_souf_cond;
				}
				else
				{
					l_Qm_air_neuf = tmp_debit_zn;
				}
				m_Boite_Melange.Qm_air_neuf = l_Qm_air_neuf;
			}
		}

		/// <summary>
		/// The load ratio is the supply volume flow over the maximum for the occupancy mode; for
		/// example 0.5/2 = 0.25.
		/// </summary>
		private void Calcul_Consommation_Ventilateur()
		{
			double m_Taux_Charge_Vent;
			if (m_Ivent[this.Cadenceur.T_Simul.Valeur] == 0) m_Taux_Charge_Vent = m_Qv_souf_cond / m_Q_souf_cond_max_inocc; else m_Taux_Charge_Vent = m_Qv_souf_cond / m_Q_souf_cond_max_occ;
			// Clamped to at most 1; below 0.001 it becomes 0, so each curve returns 0.
			if (m_Taux_Charge_Vent > 1) m_Taux_Charge_Vent = 1.0;
			if (m_Taux_Charge_Vent < Math.Pow(10, -3)) m_Taux_Charge_Vent = 0;
			double C_Vent = Calcul_Cvent(m_Taux_Charge_Vent);

			m_Ven_State = 0;
			foreach (IMoteur_Ventil_Specifique_Repris tmp_Ventil in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
			{
				m_Ven_State += tmp_Ventil.Ven_State;
			}
			foreach (IMoteur_Ventil_Specifique_Souffle tmp_Ventil in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
			{
				m_Ven_State += tmp_Ventil.Ven_State;
			}

			// Any running zone makes the state 1, which picks the other power slot.
			if (m_Ven_State != 0) m_Ven_State = 1;

			m_Pvent_rep = m_Pvent_rep_tab[m_Ven_State] * C_Vent;
			m_Pvent_souf = m_Pvent_souf_tab[m_Ven_State] * C_Vent;
		}


		/// <summary>
		/// Above 0.3 the quadratic applies (0.5 gives about 0.229, 1 gives 1.1828); exactly 0 gives
		/// 0; otherwise 0.12.
		/// </summary>
		private double Calcul_Cvent_DAV_Cas_Variation_Frequence(double lTaux_charge_vent)
		{
			if (lTaux_charge_vent > 0.30)
			{
				return 1.9107 * Math.Pow(lTaux_charge_vent, 2) - 0.9579 * lTaux_charge_vent + 0.23;
			}
			else if (lTaux_charge_vent == 0.0)
			{
				return 0.0;
			}
			else
			{
				return 0.12;
			}
		}

		/// <summary>
		/// Above 0.2 the quadratic applies (1 gives 1.0943); exactly 0 gives 0; otherwise 0.56.
		/// </summary>
		private double Calcul_Cvent_DAV_Cas_Aubes_Inclinees_Arriere(double lTaux_charge_vent)
		{
			if (lTaux_charge_vent > 0.20)
			{
				return -0.4464 * Math.Pow(lTaux_charge_vent, 2) + 1.2107 * lTaux_charge_vent + 0.33;
			}
			else if (lTaux_charge_vent == 0.0)
			{
				return 0.0;
			}
			else
			{
				return 0.56;
			}
		}

		/// <summary>
		/// Above 0.3 the quadratic applies (0.5 gives about 0.626, 1 gives 1.3128); exactly 0 gives
		/// 0; otherwise 0.5.
		/// </summary>
		private double Calcul_Cvent_DAV_Cas_Aubes_Inclinees_Avant(double lTaux_charge_vent)
		{
			if (lTaux_charge_vent > 0.30)
			{
				return 1.1607 * Math.Pow(lTaux_charge_vent, 2) - 0.3679 * lTaux_charge_vent + 0.52;
			}
			else if (lTaux_charge_vent == 0.0)
			{
				return 0.00;
			}
			else
			{
				return 0.50;
			}
		}
		#endregion

		#endregion
	}
}
