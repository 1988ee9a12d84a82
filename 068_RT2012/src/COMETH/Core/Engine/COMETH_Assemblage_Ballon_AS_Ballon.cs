// Brought from 046_RE2020 (Core/Engine/COMETH_Assemblage_Ballon_AS_Ballon.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
	/// <summary>
	/// Tank pair with separate principal and backup storage. It serves hot water only and rejects
	/// combined heating-and-hot-water operation. Each hour starts by resetting its accumulators.
	/// Run_Ecs draws hot water, heats both tanks, allocates consumption and records the hourly
	/// output. The hour-end handler counts cold hours on the hot-water tank, then prepares the tank
	/// temperatures for the next step.
	/// </summary>
	public class COMETH_Assemblage_Ballon_AS_Ballon : COMETH_Assemblage_Ballon,
														IMoteur_Service_ECS,
														IMoteur_Service_Chauffage
	{
		private COMETH_Data_Sortie_Assemblage_Ballon_Autre m_Data_Sortie_Assemblage_Ballon_Autre;

		/// <summary>
		/// Auxiliary electricity accumulated during the hour. It is reset at the start of each hour
		/// and added to the hot-water electricity consumption.
		/// </summary>
		private double m_Waux_Pro = 0;

		//Variables négatives dont le module indique la consommation finale
		private double m_Q_req_CH = 0;
		private double m_Q_req_ECS = 0;
		private double m_Q_fou_CH = 0;
		private double m_Q_fou_ECS = 0;
		private double m_Q_fou_base = 0;
		private double m_Q_fou_app = 0;

		#region IMoteur_Service_ECS

		/// <summary>
		/// By default, hot-water service runs all year.
		/// </summary>
		public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

		#endregion IMoteur_Service_ECS

		#region Constructeur


		public COMETH_Assemblage_Ballon_AS_Ballon(COMETH_Data_Assemblage_Ballon_AS_Ballon aAssemblage_Ballon,
															 COMETH_Data_Sortie_Assemblage_Ballon_Autre aData_Sortie_Assemblage_Ballon_Autre,
															 int aPos_Gen,
															 int aId_raccord_gnr) : base(aAssemblage_Ballon.IAssemblage_Ballon, aData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
		{
			Name = aAssemblage_Ballon.Name;

			// Fresh per-instance consumption accumulators for heating and hot water, filled by the
			// attribution calls in Run_Ecs.
			Q_Cef_Ch = new RT_Consommations_Energies();
			Q_Cef_Ecs = new RT_Consommations_Energies();

			// Only a single service is accepted. The combined heating-and-hot-water mode stops
			// construction.
			if (aAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
			{
				throw new COMETH.SimulationException("Le ballon base & appoint séparé stockage ne fonctionne pas en mode chauffage et ECS");
			}

			m_Data_Sortie_Assemblage_Ballon_Autre = aData_Sortie_Assemblage_Ballon_Autre;
			m_Assemblage_Ballon_Generique = new(aAssemblage_Ballon.IAssemblage_Ballon, m_Data_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique, aPos_Gen, aId_raccord_gnr, false);

			//Traitement provisoire en attendant d'avoir 2 zones dans les 2 ballons
			if (m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].v_zone_min > m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[1].v_zone_min)
			{
				// Both thermostats are set to the smaller minimum zone volume. For 0.3 and 0.2,
				// both end at 0.2.
				m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].v_zone_min = m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[1].v_zone_min;
			}
			else
			{
				m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[1].v_zone_min = m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].v_zone_min;
			}

			// Wires the generic assembly to the single-station attribution and to this assembly's
			// water-draw calculation. Run_Ecs itself calls the Multiposte attribution methods
			// directly.
			m_Assemblage_Ballon_Generique.Attribution_Consommations_Base = m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Monoposte;
			m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint = m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint_Monoposte;
			m_Assemblage_Ballon_Generique.Calcul_Volume_Puise = m_Assemblage_Ballon_Generique.Calcul_Volume_Puise_Avec_Ballon_AS_Ballon;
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

		public COMETH_Data_Sortie_Assemblage_Ballon_Autre Data_Sortie_Assemblage_Ballon_Autre
		{
			get
			{
				return m_Data_Sortie_Assemblage_Ballon_Autre;
			}
			set
			{
				m_Data_Sortie_Assemblage_Ballon_Autre = value;
			}
		}
		#endregion Eléments de sortie
		/// <summary>
		/// The base reset runs first, then this class zeroes its own supplied, requested and
		/// auxiliary figures, so each hour's totals start from zero.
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
			m_Q_fou_app = 0;
		}


		/// <summary>
		/// Draws the requested energy from storage. The unmet part comes back as Qw_report. The
		/// supplied energy is the request minus that remainder and is stored in the hour's outputs.
		/// For aQreq = 5000 and a remainder of 800, it returns 4200.
		/// </summary>
		public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
		{
			m_Q_req_ECS = aQreq;
			m_Assemblage_Ballon_Generique.Calcul_Volume_Puise(aQreq, RT_Types_Fonctionnements_Generateur.ECS);

			m_Q_rest = m_Assemblage_Ballon_Generique.Qw_report;

			// Losses, heat input and consumption allocation run only when the hot-water-only flag
			// is positive. The order is: losses for both tanks, then heat computed and injected
			// into the principal tank, then the same for the backup tank, then allocation.
			if (m_IdEcs_Seul > 0)
			{
				m_Assemblage_Ballon_Generique.Calcul_Pertes(E_Ballon.Principal, m_Theta_amb);
				m_Assemblage_Ballon_Generique.Calcul_Pertes(E_Ballon.Appoint, m_Theta_amb);

				m_Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_par_la_base(E_Ballon.Principal, m_Q_req_ECS, 0);
				m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_dans_la_base(E_Ballon.Principal);

				m_Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_par_lappoint(E_Ballon.Appoint, m_Q_req_ECS, 0);
				m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_dans_lappoint(E_Ballon.Appoint);

				// m_Q_req_CH is zeroed each hour and this class does not set it, so the allocation
				// sees only the hot-water demand.
				m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Multiposte(m_Q_req_CH, m_Q_req_ECS, Q_Cef_Ch, Q_Cef_Ecs, ref m_Q_fou_base, ref m_Phi_vc, ref m_Qprelec);
				m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint_Multiposte(m_Q_req_CH, m_Q_req_ECS, Q_Cef_Ch, Q_Cef_Ecs, ref m_Q_fou_app, ref m_Phi_vc, ref m_Qprelec);
			}

			//Calcul des consommations auxiliaires
			m_Waux_Pro += m_Assemblage_Ballon_Generique.Waux;
			Q_Cef_Ecs[RT_Types_Energies.Electricite] += m_Waux_Pro;

			m_Q_fou_ECS = aQreq - m_Q_rest;
			m_Q_fou += m_Q_fou_ECS;

			Calcul_Final_Donnees_Sortie(aQreq);

			int index_h_simulation = Cadenceur.T_Simul.Valeur;
			m_Data_Sortie_Generateur.O_Q_fou_Ecs[index_h_simulation] = m_Q_fou_ECS;
			// The hour's supplied energy is assigned, and the hot-water consumption is added under
			// the ECS function for the current simulation hour.
			m_Data_Sortie_Generateur.O_Q_Cef[index_h_simulation].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
			return m_Q_fou_ECS;
		}

		/// <summary>
		/// Returns the hour's heating supply field, which this class resets to zero each hour and
		/// does not otherwise set.
		/// </summary>
		public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
		{
			return m_Q_fou_CH;
		}

		/// <summary>
		/// The base handler runs first, so its cold-hour count and broadcast read this hour's
		/// temperatures before the tanks are prepared for the next step.
		/// </summary>
		public override void COMETH_Assemblage_Ballon_OnEndHour(object sender, EventArgs e)
		{
			base.COMETH_Assemblage_Ballon_OnEndHour(sender, e);
			m_Assemblage_Ballon_Generique.Ballon_Stockage.Init_Temp_Pas_de_Temps_Suivant();
		}

		/// <summary>
		/// Same consecutive-hour count as the base, but it checks tank 1, the hot-water tank, at
		/// its top zone (n_zone − 1) instead of fixed zone 3. The limit is 168 hours.
		/// </summary>
		public override void Calcul_Nbh_temp_sto_insuff()
		{
			int index_h = Cadenceur.T_Simul.Valeur;

			//Ballon d'ECS
			COMETH_Ballon_Stockage ballonECS = m_Assemblage_Ballon_Generique.Ballon_Stockage[1];

			if (Math.Round(ballonECS.Theta_bz_t[ballonECS.n_zone - 1], 2) < m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[1].theta_c)
			{
				if (index_h == 0)
					m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[index_h]++;
				else
					m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[index_h] = m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[index_h - 1] + 1;
			}

			if (!Cadenceur.IsEtudeSensibilite && m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[index_h] > 168)
			{
				throw new COMETH.SimulationException("Sur les 168 dernières heures, le ballon n'a jamais atteint sa température de consigne)");
			}
		}

		#region IMoteur_Generateur_Service_ECS
		public int IdGnr_ecs_saisonnier { get; set; }
		#endregion IMoteur_Generateur_Service_ECS
	}

}
