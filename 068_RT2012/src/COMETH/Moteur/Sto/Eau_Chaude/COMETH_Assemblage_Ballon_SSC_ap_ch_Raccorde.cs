using System;
using RT2012.Extensions;
using System.Collections.Generic;



using COMETH.Data.Sortie.Sto;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_Autre;

namespace COMETH.Moteur.Sto.Eau_Chaude
{
	#region Moteur

	/// <summary>
	/// Classe moteur SCH composé d'un ballon, 2 pompes dont une sur le primaire.
	/// </summary>
	class COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde : COMETH_Assemblage_Ballon, IMoteur_Service_Chauffage, IMoteur_Service_ECS

    {

		#region Propriétés

		private double m_Q_req_ch;
		private double m_Q_req_ecs;

		/// <summary>
		/// Donnee de sortie
		/// </summary>
		private COMETH_Data_Sortie_Assemblage_Ballon_Autre m_Data_Sortie_Assemblage_Ballon_Autre;

		/// <summary>
		/// Proprietes
		/// </summary>
		public double Pn_Gen_Ch
		{
			// This assembly has no nominal heating power of its own, so reading it always throws
			// NotSupportedException.
			get { throw new NotSupportedException(); }
		}
		public RT_Consommations_Energies Q_Cef_Ch { get; private set;}

		public double Pn_Gen_Ecs
		{
			// There is no nominal hot-water power either, and reading this always throws.
			get { throw new NotSupportedException(); }
		}
		public RT_Consommations_Energies Q_Cef_Ecs { get; private set;}


		public COMETH_Data_Sortie_Assemblage_Ballon_Autre Data_Sortie_Assemblage_Ballon_Autre
		{
			get { return m_Data_Sortie_Assemblage_Ballon_Autre; }
			set { m_Data_Sortie_Assemblage_Ballon_Autre = value; }
		}

		#endregion

		#region Constructeurs

		public COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde(COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde aAssemblage_Ballon, COMETH_Data_Sortie_Assemblage_Ballon_Autre aData_Sortie_Assemblage_Ballon_Autre, int aPos_Gen, int aId_raccord_gnr) :
			base(aAssemblage_Ballon.IAssemblage_Ballon, aData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
		{
			Q_Cef_Ch = new RT_Consommations_Energies();
			Q_Cef_Ecs = new RT_Consommations_Energies();

			m_Data_Sortie_Assemblage_Ballon_Autre = aData_Sortie_Assemblage_Ballon_Autre;

			m_Assemblage_Ballon_Generique = new COMETH_Assemblage_Ballon_Generique(
				aAssemblage_Ballon.IAssemblage_Ballon, 
				m_Data_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique, aPos_Gen, aId_raccord_gnr, false);

			m_Assemblage_Ballon_Generique.Attribution_Consommations_Base = m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Multiposte;
			// Unlike the independent variant, backup consumption is also split across heating and
			// hot water.
			m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint = m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint_Multiposte;

			// Selects the "connected backup" rule for splitting heating-loop energy into drawn and
			// remaining parts.
			m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Calcul_Energie_Puise_et_Restante = m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Calcul_Energie_Puise_et_Restante_ap_ch_Raccorde;
			m_Assemblage_Ballon_Generique.Calcul_Volume_Puise = m_Assemblage_Ballon_Generique.Calcul_Volume_Puise_Avec_Appoint;
			// The tank starts with four layers at 50 before the first time step; the array length
			// must match the layer count the tank model uses.
			m_Assemblage_Ballon_Generique.Ballon_Stockage[0].Theta_bz = new double[] {50,50,50,50};

		}

		#endregion

		#region Méthodes

		/// <summary>
		/// Méthode RUN Cascadable: Lancement d'un calcul ECS
		/// </summary>
		public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
		{

			// Both consumption buckets and the shared state are reset on every run, so each call
			// reports only its own time-step contribution.
			Q_Cef_Ch.Clear();
			Q_Cef_Ecs.Clear();
			Init_Variables();

			m_Q_req_ecs = aQreq;
			// Heating demand is forced to zero so the hot-water run attributes no consumption to
			// heating.
			m_Q_req_ch = 0;

			m_Assemblage_Ballon_Generique.Calcul_Volume_Puise(m_Q_req_ecs, RT_Types_Fonctionnements_Generateur.ECS);

			// Initialisation de la puissance échangée pour l'ECS
			m_Assemblage_Ballon_Generique.Ballon_Stockage[0].Init_Pez();

			// The remaining energy is reset before production and is not updated again in this
			// method, so a hot-water run always reports zero remaining.
			m_Q_rest = 0;
			// Production and storage are simulated here only when the engine serves hot water
			// alone; otherwise Run_Ch performs them.
			if (m_IdEcs_Seul == 1) // Moteur en service Seul -> Gestion des ECS
				Post_Calculs_Production_Stockage(aRat_puiDispo);

			Calcul_Final_Donnees_Sortie(aQreq);

			int aT_Simultanement = Cadenceur.T_Simul.Valeur;

			m_Data_Sortie_Generateur.O_Q_Cef[aT_Simultanement].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
			m_Data_Sortie_Generateur.O_Q_Cep[aT_Simultanement].AddToCep(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
			// Supplied energy is the request minus what the tank carries over; e.g. 10 requested
			// with 2 carried over gives 8. It accumulates with +=.
			m_Q_fou = aQreq - m_Assemblage_Ballon_Generique.Qw_report;
			m_Data_Sortie_Generateur.O_Q_fou_Ecs[aT_Simultanement] += m_Q_fou;

			return m_Q_fou;

		}

		/// <summary>
		/// Méthode RUN Cascadable: Lancement d'un calcul CH
		/// </summary>
		public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
		{

			Q_Cef_Ch.Clear();
			Q_Cef_Ecs.Clear();
			Init_Variables();
			m_Q_req_ch = aQreq;

			m_Assemblage_Ballon_Generique.Calcul_Energie_Puise_Boucle_Chauffage_SSC(m_Q_req_ch, ref m_Theta_amb);

			// The per-assembly remainder is scaled by the number of identical assemblies. This
			// value holds only until it is replaced at the end of Run_Ch.
			m_Q_rest = m_Assemblage_Ballon_Generique.nb_assembl * m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Q_rest;


			m_Assemblage_Ballon_Generique.Ballon_Stockage[0].Init_Piz();

			// SIGNE NEGATIF VALIDE ICI
			m_Assemblage_Ballon_Generique.Ballon_Stockage[0].p_iz[m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.z_ech_ch] = -m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Q_puise_ch_SSC;


			// Température d'eau à la sortie du ballon après puisage d'ECS

			m_Assemblage_Ballon_Generique.Calcul_Temperature_Apres_Multi_Puisage(E_Ballon.Principal);

			// The thermostat regulation must see the temperatures after the heating draw, before
			// base and backup production are computed.
			m_Assemblage_Ballon_Generique.Ballon_Stockage[0].Theta_bz_iter_prec.CopyTo(m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].Theta_bz_iter_prec,0);


			// A heating run always simulates production, regardless of the hot-water-only flag.
			Post_Calculs_Production_Stockage(aRat_puiDispo);

			Calcul_Final_Donnees_Sortie(aQreq);

			int aT_Simultanement = Cadenceur.T_Simul.Valeur;

			m_Data_Sortie_Generateur.O_Q_Cef[aT_Simultanement].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
			m_Data_Sortie_Generateur.O_Q_Cep[aT_Simultanement].AddToCep(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
			m_Q_fou = m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Q_puise_ch_SSC;
			// Heating supply is assigned with =, so a later call in the same step replaces the
			// value.
			m_Data_Sortie_Generateur.O_Q_fou_Ch[aT_Simultanement] = m_Q_fou;

			// The carried-over hot-water energy replaces the heating remainder computed above as
			// the value reported for the next stage.
			m_Q_rest = m_Assemblage_Ballon_Generique.Qw_report;
			return m_Q_fou;
		}

		#endregion

		/// <summary>
		/// Order matters: losses, then base power, then a temperature update, then backup power on
		/// the updated temperatures, then another update, attribution and reset.
		/// </summary>
		private void Post_Calculs_Production_Stockage(double aRat_puiDispo)
		{
			// Calcul des pertes dans le volume chauffé
			m_Assemblage_Ballon_Generique.Calcul_Pertes(E_Ballon.Principal, m_Theta_amb);

			// Initialisation des puissances requises et fournies sur la base
			m_Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_par_la_base_Ecs(E_Ballon.Principal, m_Assemblage_Ballon_Generique.Recoit_Temperature_Echangeur_Base(), aRat_puiDispo);

			// Injection de la puissance placée dans la base dans le euler implicite
			m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_dans_la_base(E_Ballon.Principal);

			// Température d'eau à la sortie du ballon après puisage d'ECS
			m_Assemblage_Ballon_Generique.Calcul_Temperature_Apres_Multi_Puisage(E_Ballon.Principal);

			// Initialisation des puissances requises et fournies sur la base
			// Sauvegarde des pertes injectés dans l'appoint pour recalculer le Cef de l'appoint
			m_Assemblage_Ballon_Generique.Annule_Pertes_Appoint();
			// Here the backup losses are cancelled before the backup power is computed, the
			// reverse of the independent variant, so the backup request excludes them.
			m_Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_par_lappoint_Ecs(E_Ballon.Principal, m_Assemblage_Ballon_Generique.Recoit_Temperature_Echangeur_Appoint(), aRat_puiDispo);

			// Injection de la puissance placée dans la base dans le euler implicite
			m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_dans_lappoint(E_Ballon.Principal);

			// Température d'eau à la sortie du ballon après puisage d'ECS
			m_Assemblage_Ballon_Generique.Calcul_Temperature_Apres_Multi_Puisage(E_Ballon.Principal);



			// Attribution des consommations
			m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Multiposte(m_Q_req_ch, m_Q_req_ecs, Q_Cef_Ch, Q_Cef_Ecs, ref m_Q_fou, ref m_Phi_vc, ref m_Qprelec);
			// Backup consumption is attributed to both heating and hot water according to their
			// respective demands.
			m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint(m_Q_req_ch, m_Q_req_ecs, Q_Cef_Ch, Q_Cef_Ecs, ref m_Q_fou, ref m_Phi_vc, ref m_Qprelec);
	

			// Ré-initialisation de la température des ballons au pas de temps suivant
			m_Assemblage_Ballon_Generique.Ballon_Stockage.Init_Temp_Pas_de_Temps_Suivant();
		}
	}
	#endregion
}
