// Brought from 046_RE2020 (Core/Engine/COMETH_Assemblage_Ballon_AS_Instantane.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH
{
	public class COMETH_Assemblage_Ballon_AS_Instantane : COMETH_Assemblage_Ballon,
															IMoteur_Service_Chauffage,
															IMoteur_Service_ECS
	{
		private COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane m_Data_Sortie_Assemblage_Ballon_AS_Instantane;

		private double m_Waux_Pro = 0;

		//Variables négatives dont le module indique la consommation finale
		private double m_Q_req_CH = 0;
		private double m_Q_req_ECS = 0;
		private double m_Q_fou_CH = 0;
		private double m_Q_fou_ECS = 0;
		private double m_Q_fou_base = 0;

		#region IMoteur_Service_ECS

		public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

		#endregion IMoteur_Service_ECS

		#region Constructeur


		/// <summary>
		/// The consumption accumulators are created before the mode check, and the generic tank
		/// assembly is built on the shared generic output sub-record. Its two strategy delegates
		/// are then rebound: base consumption uses the monoposte attribution, and the drawn volume
		/// uses the variant without back-up heating.
		/// </summary>
		public COMETH_Assemblage_Ballon_AS_Instantane(COMETH_Data_Assemblage_Ballon_AS_Instantane aAssemblage_Ballon,
															 COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane aData_Sortie_Assemblage_Ballon_AS_Instantane,
															 int aPos_Gen,
															 int aId_raccord_gnr) : base(aAssemblage_Ballon.IAssemblage_Ballon, aData_Sortie_Assemblage_Ballon_AS_Instantane.Data_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
		{
			Name = aAssemblage_Ballon.Name;

			Q_Cef_Ch = new RT_Consommations_Energies();
			Q_Cef_Ecs = new RT_Consommations_Energies();

			// The combined heating-and-hot-water mode is rejected with a SimulationException, so
			// only single-service assemblies get past this point.
			if (aAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
			{
				throw new COMETH.SimulationException("Le ballon base et appoint séparé instantané ne fonctionne pas en mode chauffage et ECS");
			}

			m_Data_Sortie_Assemblage_Ballon_AS_Instantane = aData_Sortie_Assemblage_Ballon_AS_Instantane;
			m_Assemblage_Ballon_Generique = new(aAssemblage_Ballon.IAssemblage_Ballon, m_Data_Sortie_Assemblage_Ballon_AS_Instantane.Data_Sortie_Assemblage_Ballon_Generique, aPos_Gen, aId_raccord_gnr, true);
			m_Assemblage_Ballon_Generique.Attribution_Consommations_Base = m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Monoposte;
			m_Assemblage_Ballon_Generique.Calcul_Volume_Puise = m_Assemblage_Ballon_Generique.Calcul_Volume_Puise_Sans_Appoint;

			// Each end of hour, Injecte_Data_Sortie writes m_Q_rest at the current simulation
			// hour, after that hour's Run_Ecs call.
			Cadenceur.OnEndHour += Injecte_Data_Sortie;
		}

		#endregion Constructeur

		#region Service chauffage

		public double Pn_Gen_Ch => throw new NotImplementedException();

		public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

		#endregion Service chauffage

		#region Service ECS

		public double Pn_Gen_Ecs => throw new NotImplementedException();

		public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
		#endregion Service ECS

		#region Eléments de sortie
		public COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane Data_Sortie_Assemblage_Ballon_AS_Instantane
		{
			get
			{
				return m_Data_Sortie_Assemblage_Ballon_AS_Instantane;
			}
			set
			{
				m_Data_Sortie_Assemblage_Ballon_AS_Instantane = value;
			}
		}
		#endregion Eléments de sortie

		#region IMoteur_Generateur_Service_ECS
		public int IdGnr_ecs_saisonnier { get; set; }
		#endregion IMoteur_Generateur_Service_ECS

		/// <summary>
		/// After the base handler, every per-hour accumulator is zeroed. This matters because
		/// Run_Ecs adds into m_Q_fou and m_Waux_Pro with +=, so without the reset they would carry
		/// over from the previous hour.
		/// </summary>
		public override void COMETH_Assemblage_Ballon_OnNewHour(object sender, EventArgs e)
		{
			base.COMETH_Assemblage_Ballon_OnNewHour(sender, e);

			m_Q_fou = 0;
			m_Qconsact = 0;

			m_Waux_Pro = 0;
			m_Waux = 0;

			m_Q_req_CH = 0;
			m_Q_req_ECS = 0;
			m_Q_fou_CH = 0;
			m_Q_fou_ECS = 0;
			m_Q_fou_base = 0;
		}


		/// <summary>
		/// Run_Ecs stores the request, lets the generic assembly draw the volume, then (when
		/// m_IdEcs_Seul is positive) computes losses, base power and attribution, and books
		/// auxiliaries. Delivered energy is the request minus the carried-over part: aQreq = 5000
		/// and Qw_report = 1200 give m_Q_fou_ECS = 3800, which is added to m_Q_fou, written to the
		/// outputs and returned.
		/// </summary>
		public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
		{
			m_Q_req_ECS = aQreq;
			m_Assemblage_Ballon_Generique.Calcul_Volume_Puise(aQreq, RT_Types_Fonctionnements_Generateur.ECS);

			// Losses, base power, injection into the base and consumption attribution run only
			// when m_IdEcs_Seul is positive. Otherwise only the auxiliaries and the carried-over
			// energy are booked.
			if (m_IdEcs_Seul > 0)
			{
				m_Assemblage_Ballon_Generique.Calcul_Pertes(E_Ballon.Principal, m_Theta_amb);

				m_Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_par_la_base(E_Ballon.Principal, m_Q_req_ECS, 0);
				m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_dans_la_base(E_Ballon.Principal);
				// The heating request is passed as 0 and the hot-water request as m_Q_req_ECS. The
				// base energy, m_Phi_vc and m_Qprelec are written back by reference.
				m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Multiposte(0, m_Q_req_ECS, Q_Cef_Ch, Q_Cef_Ecs, ref m_Q_fou_base, ref m_Phi_vc, ref m_Qprelec);
			}

			//Calcul des consommations auxiliaires
			m_Waux_Pro += m_Assemblage_Ballon_Generique.Waux;
			Q_Cef_Ecs[RT_Types_Energies.Electricite] += m_Waux_Pro;

			// Qw_report is the part of the request the tank did not cover this hour; the same
			// value is written to O_Q_rest at end of hour.
			m_Q_rest = m_Assemblage_Ballon_Generique.Qw_report;
			m_Q_fou_ECS = aQreq - m_Q_rest;
			m_Q_fou += m_Q_fou_ECS;

			Calcul_Final_Donnees_Sortie(aQreq);

			int index_h_simulation = Cadenceur.T_Simul.Valeur;
			m_Data_Sortie_Generateur.O_Q_fou_Ecs[index_h_simulation] = m_Q_fou_ECS;
			// The hour's hot-water final-energy consumption, including the auxiliary electricity
			// added above, is recorded under the ECS generator function.
			m_Data_Sortie_Generateur.O_Q_Cef[index_h_simulation].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
			return m_Q_fou_ECS;
		}

		public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
		{
			// Nothing is computed here: the shown code only ever sets m_Q_fou_CH to 0, at each new
			// hour.
			return m_Q_fou_CH;
		}

		public override void COMETH_Assemblage_Ballon_OnEndHour(object sender, EventArgs e)
		{
			base.COMETH_Assemblage_Ballon_OnEndHour(sender, e);
			// After the base end-of-hour work, the tank's stored temperatures are prepared for the
			// next time step, so the next hour starts from this hour's end state.
			m_Assemblage_Ballon_Generique.Ballon_Stockage.Init_Temp_Pas_de_Temps_Suivant();
		}

		protected override void Injecte_Data_Sortie(object sender, EventArgs e)
		{
			base.Injecte_Data_Sortie(sender, e);
			int index_h_simulation = Cadenceur.T_Simul.Valeur;
			m_Data_Sortie_Assemblage_Ballon_AS_Instantane.O_Q_rest[index_h_simulation] = m_Q_rest;
		}

		public override void Calcul_Nbh_temp_sto_insuff()
		{
			//Pas de mémorisation du nombre d'heures sans production d'ECS
		}
	}
}
