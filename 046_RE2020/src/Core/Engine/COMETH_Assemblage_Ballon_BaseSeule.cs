/*
 * Simulates an hourly hot water assembly with a single tank heated by the base generator only,
 * driving the shared generic tank engine. The constructor rejects combined heating-and-hot-water
 * operation, builds the generic engine with the multi-position attribution and single-tank
 * draw-off, and passes it the operating mode. Each hour the new-hour handler zeroes the
 * accumulators, Run_Ecs draws water, computes losses and base generation on the principal tank,
 * books auxiliaries and records the supplied energy. At end of hour, temperatures are carried
 * forward, and Calcul_Nbh_temp_sto_insuff tracks hours below setpoint.
 */
using System;

namespace RE2020.Core.Engine
{
	internal class COMETH_Assemblage_Ballon_BaseSeule : COMETH_Assemblage_Ballon,
														IMoteur_Service_Chauffage,
														IMoteur_Service_ECS
	{
		/// <summary>
		/// Auxiliary electricity of the current hour, zeroed each new hour, added to the hot water
		/// electricity consumption and exposed by Waux_Pro.
		/// </summary>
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


		public COMETH_Assemblage_Ballon_BaseSeule(COMETH_Data_Assemblage_Ballon_BaseSeule aAssemblage_Ballon,
															 COMETH_Data_Sortie_Assemblage_Ballon_Autre aData_Sortie_Assemblage_Ballon_Autre,
															 int aPos_Gen,
															 int aId_raccord_gnr) : base(aAssemblage_Ballon.IAssemblage_Ballon, aData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
		{
			Name = aAssemblage_Ballon.Name;

			Q_Cef_Ch = new RT_Consommations_Energies();
			Q_Cef_Ecs = new RT_Consommations_Energies();

			// Only separate heating or hot water modes are accepted; a combined mode throws a
			// SimulationException during setup.
			if (aAssemblage_Ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
			{
				throw new Exceptions.SimulationException("Le ballon base seule ne fonctionne pas en mode chauffage et ECS");
			}

			
			// The generic engine takes the generic part of the output container, while the base
			// constructor took the generator part.
			m_Assemblage_Ballon_Generique = new(aAssemblage_Ballon.IAssemblage_Ballon, aData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique, aPos_Gen, aId_raccord_gnr, false);
			m_Assemblage_Ballon_Generique.Attribution_Consommations_Base = m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Multiposte;
			m_Assemblage_Ballon_Generique.Calcul_Volume_Puise = m_Assemblage_Ballon_Generique.Calcul_Volume_Puise_Un_Seul_Ballon;
			// Copies the operating mode held by the base class into the generic engine.
			m_Assemblage_Ballon_Generique.Id_Fou_Gen = Id_Fou_Gen;
		}

		#endregion Constructeur

		#region Service chauffage

		public double Pn_Gen_Ch => throw new NotImplementedException();

		public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

		#endregion Service chauffage

		#region Service ECS

		public double Pn_Gen_Ecs => throw new NotImplementedException();

		public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

		/// <summary>
		/// Returns the auxiliary energy gathered so far this hour, which is 0 between the new-hour
		/// reset and the first Run_Ecs.
		/// </summary>
		public virtual double Waux_Pro
		{
			get
			{
				return m_Waux_Pro;
			}
		}
		#endregion Service ECS


		#region IMoteur_Generateur_Service_ECS
		public int IdGnr_ecs_saisonnier { get; set; }
		#endregion IMoteur_Generateur_Service_ECS


		/// <summary>
		/// Zeroes every per-hour accumulator after the base handler, so Run_Ecs accumulates from 0
		/// each hour.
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
		/// Serves one hour's negative hot water request aQreq and returns the part supplied;
		/// aTheta_aval and aRat_puiDispo are not read.
		/// </summary>
		public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
		{
			int index_h_simulation = Cadenceur.T_Simul.Valeur;

			m_Q_req_ECS = aQreq;
			m_Assemblage_Ballon_Generique.Calcul_Volume_Puise(aQreq, RT_Types_Fonctionnements_Generateur.ECS);

			// Losses, generator and attribution run only when m_IdEcs_Seul is positive; otherwise
			// only auxiliaries and records are updated.
			if (m_IdEcs_Seul > 0)
			{
				// Principal tank losses come first, then the base generator is sized and its
				// output injected into that tank.
				m_Assemblage_Ballon_Generique.Calcul_Pertes(E_Ballon.Principal, m_Theta_amb);

				m_Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_Generateur_2018(E_Ballon.Principal, m_Q_req_ECS, 0, RT_Gen_Ballon.Base);
				m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_2018(E_Ballon.Principal, RT_Gen_Ballon.Base);
				// The heating request is passed as 0, so attribution sees hot water demand only,
				// and it fills m_Q_fou_base, m_Phi_vc and m_Qprelec by reference.
				m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Multiposte(0, m_Q_req_ECS, Q_Cef_Ch, Q_Cef_Ecs, ref m_Q_fou_base, ref m_Phi_vc, ref m_Qprelec);
			}

			//Calcul des consommations auxiliaires
			m_Waux_Pro += m_Assemblage_Ballon_Generique.Waux;
			Q_Cef_Ecs[E_Id_En_Gen.Electricite] += m_Waux_Pro;

			// The carried-over unmet demand is read after generation, so it reflects what the base
			// generator left unmet.
			m_Q_rest = m_Assemblage_Ballon_Generique.Qw_report;
			// Example: aQreq = -1800 and a carried-over demand of -200 give m_Q_fou_ECS = -1600.
			m_Q_fou_ECS = aQreq - m_Q_rest;
			m_Q_fou += m_Q_fou_ECS;

			Calcul_Final_Donnees_Sortie(aQreq);

			m_Data_Sortie_Generateur.O_Q_fou_Ecs[index_h_simulation] = m_Q_fou_ECS;
			m_Data_Sortie_Generateur.O_Q_Cef[index_h_simulation].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
			return m_Q_fou_ECS;
		}

		public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
		{
			return m_Q_fou_CH;
		}

		/// <summary>
		/// After the base end-of-hour processing, tank temperatures become the next step's starting
		/// state.
		/// </summary>
		public override void COMETH_Assemblage_Ballon_OnEndHour(object sender, EventArgs e)
		{
			base.COMETH_Assemblage_Ballon_OnEndHour(sender, e);
			m_Assemblage_Ballon_Generique.Ballon_Stockage.Init_Temp_Pas_de_Temps_Suivant();
		}


		/// <summary>
		/// Counts consecutive hours in which the single tank, index 0, stays below its setpoint,
		/// and stops the simulation once the count passes 168.
		/// </summary>
		public override void Calcul_Nbh_temp_sto_insuff()
		{
			int index_h = Cadenceur.T_Simul.Valeur;

			//Ballon d'ECS
			COMETH_Ballon_Stockage ballonECS = m_Assemblage_Ballon_Generique.Ballon_Stockage[0];

			// The last zone's temperature is rounded to 2 decimals first, so 54.996 becomes 55.00
			// and does not count against a setpoint of 55.
			if (Math.Round(ballonECS.Theta_bz_t[ballonECS.n_zone - 1], 2) < m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_c)
			{
				// Hour 0 increments its own entry; later hours take the previous hour's count plus
				// one, so a run of cold hours starting from 0 reads 1, 2, 3.
				if (index_h == 0)
				{
					m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[index_h]++;
				}
				else
				{
					m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[index_h] = m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[index_h - 1] + 1;
				}
			}

			// Sensitivity studies skip this check; otherwise a count of 169 throws.
			if (!Cadenceur.IsEtudeSensibilite && m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[index_h] > 168)
			{
				throw new Exceptions.SimulationException("Sur les 168 dernières heures, le ballon n'a jamais atteint sa température de consigne)");
			}
		}
	}
}
