/*
 * Base class for generator models, tied to the Cadenceur clock. At each OnNewHour it zeroes its
 * hourly totals, and at each OnEndHour it writes the hour's results into the shared
 * COMETH_Data_Sortie_Generateur record at slot T_Simul.Valeur. The protected fields hold per-call
 * values such as m_Phi_vc, m_Qprelec and Taux_Charge. Calcul_Final_Donnees_Sortie folds these into
 * the hourly totals, and Init_Variables clears the ones the hourly reset leaves alone. The
 * constructor copies the input data and tags the output record by runtime type, so the record
 * passed in must not be null.
 */
using System;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH.Moteur.Gen.Generateur
{
	public abstract class COMETH_Generateur : COMETH_Objet, IMoteur_Generateur, IMoteurProductionElectricite
	{
		internal int Pos_Gen
		{
			get;
			set;
		}

		protected RT2012.Extensions.RT_Types_Fonctionnements_Generateur m_Id_Fou_Gen_Bas_App;

		protected RT2012.Extensions.E_Id_Fluide m_Id_Fl_Aval;

		protected int m_Idraccord_Gnr;

		protected string m_Name_Generateur;

		/// <summary>
		/// Defaults to 20.0 until a caller sets Theta_amb.
		/// </summary>
		protected double m_Theta_amb = 20.0;

		protected int m_Id_relance;

		protected int m_IdEcs_Seul;

		protected int m_Id_Refroidi;

		protected double m_Q_fou;

		protected double m_Q_rest;

		protected double m_Phi_vc;

		protected double m_Rat_Fonct_ECS;

		protected double m_Eta_eff;

		protected double m_Pmax;

		protected double m_Q_cons;

		protected double m_Waux;

		/// <summary>
		/// Hourly sum of m_Qprelec, built by Calcul_Final_Donnees_Sortie and zeroed at each new
		/// hour; the Qprelec property returns this sum, not the last per-call m_Qprelec.
		/// </summary>
		private double m_Qprelec_Gen;

		/// <summary>
		/// Per-call value; only its running sum in m_Qprelec_Gen is exposed.
		/// </summary>
		protected double m_Qprelec;

		protected double m_Waux_Pro;

		protected double m_Paux;

		protected double m_Taux_Charge;

		protected double m_Phi_Rejet;

		/// <summary>
		/// Hourly sum of m_Phi_vc, written to O_Phi_Vc_Gen at the end of the hour.
		/// </summary>
		protected double m_Phi_Vc_Gen;

		protected double m_Qconsact;

		protected double m_Pthrecact;

		/// <summary>
		/// Hourly sum of the aQreq values passed to Calcul_Final_Donnees_Sortie, written out as
		/// O_Qreq.
		/// </summary>
		protected double m_Preqsyst;

		internal COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur m_Data_Sortie_Generateur;

		public RT2012.Extensions.NORBEMEX_Data_Generateur Data
		{
			get;
			set;
		}

		public virtual double Theta_amb
		{
			get
			{
				return m_Theta_amb;
			}
			set
			{
				m_Theta_amb = value;
			}
		}

		public virtual int IdEcs_Seul
		{
			get
			{
				return m_IdEcs_Seul;
			}
			set
			{
				m_IdEcs_Seul = value;
			}
		}

		public virtual int Id_Refroidi
		{
			get
			{
				return m_Id_Refroidi;
			}
			set
			{
				m_Id_Refroidi = value;
			}
		}

		public virtual RT2012.Extensions.RT_Types_Fonctionnements_Generateur Id_Fou_Gen
		{
			get;
			set;
		}

		public double Q_fou
		{
			get
			{
				return m_Q_fou;
			}
		}

		public virtual double Qrest
		{
			get
			{
				return m_Q_rest;
			}
		}

		public virtual double Phi_vc
		{
			get
			{
				return m_Phi_vc;
			}
		}

		public virtual double R_fonctecs
		{
			get
			{
				return m_Rat_Fonct_ECS;
			}
		}

		public virtual double Qprelec
		{
			get
			{
				return m_Qprelec_Gen;
			}
		}

		public virtual double Waux_Pro
		{
			get
			{
				return m_Waux_Pro;
			}
		}

		public virtual double Pmax
		{
			get
			{
				return m_Pmax;
			}
		}

		public virtual double Q_cons
		{
			get
			{
				return m_Q_cons;
			}
		}

		public virtual double Taux_Charge
		{
			get
			{
				return m_Taux_Charge;
			}
		}

		public RT2012.Extensions.RT_Types_Energies Id_En_Gen
		{
			get;
			set;
		}

		public string ProdElecName
		{
			get;
			set;
		}

		public double ProdElecEcs
		{
			get;
			set;
		}

		public double ProdElecCh
		{
			get;
			set;
		}

		public double ProdElecFr
		{
			get;
			set;
		}

		public double Paux
		{
			get
			{
				return m_Paux;
			}
		}

		public double Phi_Vc_Gen
		{
			get
			{
				return m_Phi_Vc_Gen;
			}
		}

		/// <summary>
		/// Subscribes to no clock events and leaves m_Data_Sortie_Generateur null, so an instance
		/// built this way neither resets hourly nor writes output.
		/// </summary>
		protected COMETH_Generateur()
		{
		}

		protected COMETH_Generateur(COMETH.COMETH_Data_Generateur aCOMETHGenerateur, COMETH.Data.Sortie.Gen.Data_Generateur.COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aIdraccord_Gnr)
		{
			// From here on the generator zeroes its hourly totals whenever OnNewHour fires.
			Cadenceur.OnNewHour += COMETH_Generateur_OnNewHour;
			Pos_Gen = aPos_Gen;
			m_Idraccord_Gnr = aIdraccord_Gnr;
			// Copy must run before Id_En_Gen is written to the output record below, since Copy is
			// what sets it.
			Copy(aCOMETHGenerateur);
			// At each OnEndHour the hour's totals are written into m_Data_Sortie_Generateur.
			Cadenceur.OnEndHour += Injecte_Data_Sortie;
			m_Data_Sortie_Generateur = aData_Sortie_Generateur;
			m_Data_Sortie_Generateur.O_Id_En_Gen = Id_En_Gen;
			m_Data_Sortie_Generateur.Id_Fou_Gen = aCOMETHGenerateur.Id_Fou_Gen;
			// IsBoucleSolaire follows whether this object implements IMoteur_Boucle_Solaire, not
			// any input flag.
			if (this is RT2012.Extensions.Boucle_Solaire.IMoteur_Boucle_Solaire)
			{
				m_Data_Sortie_Generateur.IsBoucleSolaire = true;
			}
			else
			{
				m_Data_Sortie_Generateur.IsBoucleSolaire = false;
			}
			// COGENERATION
			if (this is COMETH_Generateur_Combustion)
			{
				// These casts require combustion generators to be built from
				// COMETH_Data_Generateur_Combustion data; any other data type makes the cast throw
				// InvalidCastException.
				m_Data_Sortie_Generateur.Is_Cogeneration = ((COMETH.COMETH_Data_Generateur_Combustion)aCOMETHGenerateur).Is_Cogeneration;

				m_Data_Sortie_Generateur.Pn_th_coge = ((COMETH.COMETH_Data_Generateur_Combustion)aCOMETHGenerateur).Pn_th_coge;
				m_Data_Sortie_Generateur.Pn_Gen = ((COMETH.COMETH_Data_Generateur_Combustion)aCOMETHGenerateur).Pn_Gen;

				m_Data_Sortie_Generateur.R_activ_Prelec = ((COMETH.COMETH_Data_Generateur_Combustion)aCOMETHGenerateur).R_activ_Prelec;
				m_Data_Sortie_Generateur.Id_app_inte = ((COMETH.COMETH_Data_Generateur_Combustion)aCOMETHGenerateur).Id_app_inte;

				// Only the six listed gas types go on to set IsChaudiereGaz and Combustible_Gaz;
				// any other combustion generator returns here without this constructor touching
				// those two fields.
				if (!(this is COMETH_Generateur_ChaudiereGaz)
					&& !(this is COMETH_Generateur_ChauffeEauGaz)
					&& !(this is COMETH_Generateur_AccumulateurGaz)
					&& !(this is COMETH_Generateur_RadiateurGaz)
					&& !(this is COMETH_Generateur_TubeRadiantGaz)
					&& !(this is COMETH_Generateur_PanneauRadiantGaz))
					return;

				m_Data_Sortie_Generateur.IsChaudiereGaz = true;
				m_Data_Sortie_Generateur.Combustible_Gaz = ((COMETH.COMETH_Data_Generateur_Combustion)aCOMETHGenerateur).Combustible_Gaz;
			}
		}
		/// <summary>
		/// Takes Index, name, Id_Fou_Gen and Id_En_Gen from the input; Pn_Gen becomes m_Pmax, which
		/// the Pmax property exposes.
		/// </summary>
		private void Copy(COMETH.COMETH_Data_Generateur aCOMETHGenerateur)
		{
			Index = aCOMETHGenerateur.Index;
			m_Name_Generateur = aCOMETHGenerateur.Name;
			Id_Fou_Gen = aCOMETHGenerateur.Id_Fou_Gen;
			m_Pmax = aCOMETHGenerateur.Pn_Gen;
			Id_En_Gen = aCOMETHGenerateur.Id_En_Gen;
		}

		/// <summary>
		/// Adds the current per-call values into the hourly totals, so calling it twice for the
		/// same step counts that step twice.
		/// </summary>
		protected virtual void Calcul_Final_Donnees_Sortie(double aQreq)
		{
			m_Phi_Vc_Gen += m_Phi_vc;
			m_Preqsyst += aQreq;
			m_Qprelec_Gen += m_Qprelec;
		}

		/// <summary>
		/// Clears m_Q_cons, m_Phi_vc and m_Phi_Rejet, which the hourly reset leaves untouched; a
		/// stale m_Phi_vc could otherwise be folded into m_Phi_Vc_Gen again.
		/// </summary>
		public virtual void Init_Variables()
		{
			m_Q_cons = 0.0;
			m_Phi_vc = 0.0;
			m_Phi_Rejet = 0.0;
		}

		/// <summary>
		/// Zeroes every hourly total and reported value, so Qprelec, Taux_Charge, Waux_Pro and the
		/// rest start each hour at zero.
		/// </summary>
		protected virtual void COMETH_Generateur_OnNewHour(object sender, EventArgs e)
		{
			m_Q_fou = 0.0;
			m_Q_rest = 0.0;
			m_Rat_Fonct_ECS = 0.0;
			m_Waux_Pro = 0.0;
			m_Eta_eff = 0.0;
			m_Qprelec_Gen = 0.0;
			m_Qconsact = 0.0;
			m_Waux = 0.0;
			m_Taux_Charge = 0.0;
			m_Phi_Vc_Gen = 0.0;
			m_Preqsyst = 0.0;
		}

		protected virtual void Injecte_Data_Sortie(object sender, EventArgs e)
		{
			// T_Simul.Valeur picks the slot of every per-step output array written below.
			int valeur = Cadenceur.T_Simul.Valeur;
			m_Data_Sortie_Generateur.O_Waux_Pro[valeur] = Waux_Pro;
			m_Data_Sortie_Generateur.O_Qprelec[valeur] = Qprelec;
			m_Data_Sortie_Generateur.O_Taux_Charge[valeur] = Taux_Charge;
			// O_IsGen_Thermo is only ever set to true here, never back to false.
			if (this is IMoteur_Generateur_Thermodynamique || this is COMETH_Generateur_Thermodynamique_Reversible)
			{
				m_Data_Sortie_Generateur.O_IsGen_Thermo = true;
			}
			// Geocooling_seul counts as Ch when Id_Refroidi is 0 and as Fr when it is 1; in that
			// mode the object must implement IMoteur_Service_Refroidissement for the cast to work.
			if (Id_Fou_Gen == RT2012.Extensions.RT_Types_Fonctionnements_Generateur.Chauffage || (Id_Fou_Gen == RT2012.Extensions.RT_Types_Fonctionnements_Generateur.Geocooling_seul && (this as IMoteur_Service_Refroidissement).Id_Refroidi == 0))
			{
				m_Data_Sortie_Generateur.O_Taux_Charge_Ch[valeur] = Taux_Charge;
			}
			else if (Id_Fou_Gen == RT2012.Extensions.RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
			{
				// For Chauffage_et_ECS, the ECS share m_Rat_Fonct_ECS is removed from Taux_Charge
				// and the rest is rescaled to the Ch time: Taux_Charge 0.8 with ratio 0.3 gives
				// (0.8-0.3)/(1-0.3) ≈ 0.714. A ratio of 1 or more leaves no Ch time, so 0 is
				// stored and the division by zero is avoided.
				if (m_Rat_Fonct_ECS < 1.0)
				{
					m_Data_Sortie_Generateur.O_Taux_Charge_Ch[valeur] = (Taux_Charge - m_Rat_Fonct_ECS) / (1.0 - m_Rat_Fonct_ECS);
				}
				else
				{
					m_Data_Sortie_Generateur.O_Taux_Charge_Ch[valeur] = 0.0;
				}
			}
			else if (Id_Fou_Gen == RT2012.Extensions.RT_Types_Fonctionnements_Generateur.Geocooling_seul && (this as IMoteur_Service_Refroidissement).Id_Refroidi == 1)
			{
				m_Data_Sortie_Generateur.O_Taux_Charge_Ch[valeur] = 0.0;
			}

			if (Id_Fou_Gen == RT2012.Extensions.RT_Types_Fonctionnements_Generateur.Refroidissement || (Id_Fou_Gen == RT2012.Extensions.RT_Types_Fonctionnements_Generateur.Geocooling_seul && (this as IMoteur_Service_Refroidissement).Id_Refroidi == 1))
			{
				m_Data_Sortie_Generateur.O_Taux_Charge_Fr[valeur] = Taux_Charge;
			}
			else if (Id_Fou_Gen == RT2012.Extensions.RT_Types_Fonctionnements_Generateur.Geocooling_seul && (this as IMoteur_Service_Refroidissement).Id_Refroidi == 0)
			{
				m_Data_Sortie_Generateur.O_Taux_Charge_Fr[valeur] = 0.0;
			}

			if (Id_Fou_Gen == RT2012.Extensions.RT_Types_Fonctionnements_Generateur.ECS)
			{
				m_Data_Sortie_Generateur.O_Taux_Charge_Ecs[valeur] = Taux_Charge;
			}
			else if (Id_Fou_Gen == RT2012.Extensions.RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
			{
				// A mixed generator reports its ECS running ratio as the Ecs load share, not
				// Taux_Charge.
				m_Data_Sortie_Generateur.O_Taux_Charge_Ecs[valeur] = m_Rat_Fonct_ECS;
			}

			m_Data_Sortie_Generateur.O_Qreq[valeur] = m_Preqsyst;

			m_Data_Sortie_Generateur.ProdElecName = ProdElecName;
			m_Data_Sortie_Generateur.ProdElecCh[valeur] = ProdElecCh;
			m_Data_Sortie_Generateur.ProdElecEcs[valeur] = ProdElecEcs;
			m_Data_Sortie_Generateur.ProdElecFr[valeur] = ProdElecFr;

			m_Data_Sortie_Generateur.O_Phi_Vc_Gen[valeur] = m_Phi_Vc_Gen;
			// O_Qfou is the sum of the three per-service arrays, so those arrays must already hold
			// this step's values when OnEndHour fires.
			m_Data_Sortie_Generateur.O_Qfou[valeur] = m_Data_Sortie_Generateur.O_Q_fou_Ch[valeur] + m_Data_Sortie_Generateur.O_Q_fou_Fr[valeur] + m_Data_Sortie_Generateur.O_Q_fou_Ecs[valeur];
			// Reset before adding, because only the services this object implements add their
			// column.
			m_Data_Sortie_Generateur.O_Qcons[valeur] = 0.0;

			// Turns the energy enum into a matrix column: underlying value 0 gives column 10, and
			// 2 gives 30.
			int Colonne_Id_En_Gen = ((int)Id_En_Gen + 1) * 10;
			// A multi-service generator adds one matrix cell for each service interface it
			// implements.
			if (this is RT2012.Extensions.IMoteur_Service_Chauffage)
			{
				m_Data_Sortie_Generateur.O_Qcons[valeur] += m_Data_Sortie_Generateur.O_Q_Cef[valeur][E_Fonction_Generateur.Chauffage, (E_Id_En_Gen)Colonne_Id_En_Gen];
			}

			if (this is RT2012.Extensions.IMoteur_Service_Refroidissement)
			{
				m_Data_Sortie_Generateur.O_Qcons[valeur] += m_Data_Sortie_Generateur.O_Q_Cef[valeur][E_Fonction_Generateur.Refroidissement, (E_Id_En_Gen)Colonne_Id_En_Gen];
			}

			if (this is RT2012.Extensions.IMoteur_Service_ECS)
			{
				m_Data_Sortie_Generateur.O_Qcons[valeur] += m_Data_Sortie_Generateur.O_Q_Cef[valeur][E_Fonction_Generateur.ECS, (E_Id_En_Gen)Colonne_Id_En_Gen];
			}

			m_Data_Sortie_Generateur.O_Waux[valeur] = m_Waux;
			m_Data_Sortie_Generateur.O_Phi_Rejet[valeur] = m_Phi_Rejet;
			// For thermodynamic generators, O_Waux is overwritten with O_Waux_Pro plus O_Waux_Am,
			// replacing the m_Waux written just above. If none of the three service kinds matches,
			// O_Waux_Am keeps whatever it held for this slot.
			if (this is IMoteur_Generateur_Thermodynamique)
			{
				if (this is RT2012.Extensions.IMoteur_Generateur_Thermodynamique_Double_service)
				{
					// Sums Waux_Am over the sub-generator of each service this type combines.
					m_Data_Sortie_Generateur.O_Waux_Am[valeur] = (this as RT2012.Extensions.IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_ECS.Waux_Am + (this as RT2012.Extensions.IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_Chauffage.Waux_Am;
				}
				else if (this is IMoteur_Generateur_Thermodynamique_Reversible)
				{
					m_Data_Sortie_Generateur.O_Waux_Am[valeur] = (this as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Refroidissement.Waux_Am + (this as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Chauffage.Waux_Am;
				}
				else if (this is RT2012.Extensions.IMoteur_Generateur_Thermodynamique_Triple_service)
				{
					m_Data_Sortie_Generateur.O_Waux_Am[valeur] = (this as RT2012.Extensions.IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_ECS.Waux_Am + (this as RT2012.Extensions.IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Chauffage.Waux_Am + (this as RT2012.Extensions.IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Refroidissement.Waux_Am;
				}

				m_Data_Sortie_Generateur.O_Waux[valeur] = m_Data_Sortie_Generateur.O_Waux_Pro[valeur] + m_Data_Sortie_Generateur.O_Waux_Am[valeur];
			}
		}
	}
}
