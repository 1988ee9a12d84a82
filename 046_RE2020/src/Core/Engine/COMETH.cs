/*
 * Two storage-tank assembly engines that each answer Run_Ecs and Run_Ch requests from one tank.
 * The work is delegated to a COMETH_Assemblage_Ballon_Generique built in the constructor, whose
 * delegates the constructor points at chosen strategies. Each call starts with Init_Variables,
 * applies the step's draw to tank 0 and runs Post_Calculs_Production_Stockage, which fixes the
 * order of base, appoint and attribution work. Results are written to the generator output at
 * index Cadenceur.T_Simul.Valeur. The two classes differ in appoint attribution, in the
 * heating-loop draw strategy, in the starting tank temperatures and in when appoint losses are
 * cancelled.
 */
namespace RE2020.Core.Engine;

/// <summary>
/// Independant variant: appoint consumption is attributed by the Monoposte strategy and only to
/// ECS, while base consumption uses the Multiposte strategy.
/// </summary>
internal class COMETH_Assemblage_Ballon_SSC_ap_ch_Independant : COMETH_Assemblage_Ballon, IMoteur_Service_Chauffage, IMoteur_Service_ECS
{
	/// <summary>
	/// Heating request for the current call; Run_Ecs sets it to 0 so that an ECS step charges
	/// nothing to heating during attribution.
	/// </summary>
	private double m_Q_req_ch;

	/// <summary>
	/// Only Run_Ecs sets this, so a Run_Ch step attributes using the ECS request left by the latest
	/// Run_Ecs call, or 0 before any such call.
	/// </summary>
	private double m_Q_req_ecs;

	private COMETH_Data_Sortie_Assemblage_Ballon_Autre m_Data_Sortie_Assemblage_Ballon_Autre;

	/// <summary>
	/// Defaults to Annuel; nothing in this class reads it.
	/// </summary>
	public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

	public COMETH_Assemblage_Ballon_SSC_ap_ch_Independant(COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant aAssemblage_Ballon, COMETH_Data_Sortie_Assemblage_Ballon_Autre aData_Sortie_Assemblage_Ballon_Autre, int aPos_Gen, int aId_raccord_gnr)
	: base(aAssemblage_Ballon.IAssemblage_Ballon, aData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
	{
		// Both consumption objects are created once and reused every step, filled by the
		// attribution methods and then added to the output.
		Q_Cef_Ch = new RT_Consommations_Energies();
		Q_Cef_Ecs = new RT_Consommations_Energies();
		m_Data_Sortie_Assemblage_Ballon_Autre = aData_Sortie_Assemblage_Ballon_Autre;
		// The generic assembly is bound to the output's Generique sub-object taken from the
		// constructor argument.
		m_Assemblage_Ballon_Generique = new COMETH_Assemblage_Ballon_Generique(aAssemblage_Ballon.IAssemblage_Ballon, m_Data_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique, aPos_Gen, aId_raccord_gnr);
		// Strategy wiring: Multiposte base attribution, Monoposte appoint attribution, the
		// Independant heating-loop draw calculation and a single-tank volume draw.
		m_Assemblage_Ballon_Generique.Attribution_Consommations_Base = m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Multiposte;
		m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint = m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint_Monoposte;
		m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Calcul_Energie_Puise_et_Restante = m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Calcul_Energie_Puise_et_Restante_ap_ch_Independant;
		m_Assemblage_Ballon_Generique.Calcul_Volume_Puise = m_Assemblage_Ballon_Generique.Calcul_Volume_Puise_Un_Seul_Ballon;
	}

	/// <summary>
	/// Reading either rated-power property throws, so callers must not query this assembly for a
	/// nominal power.
	/// </summary>
	public double Pn_Gen_Ch => throw new System.NotSupportedException();

	public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

	public double Pn_Gen_Ecs => throw new System.NotSupportedException();

	public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

	/// <summary>
	/// Assigning a new object here does not rebind the generic assembly, which keeps writing to the
	/// sub-object it received at construction.
	/// </summary>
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

	public int IdGnr_ecs_saisonnier { get; set; }

	/// <summary>
	/// Serves an ECS request and returns the energy supplied, which is the request minus what the
	/// tank carries over as Qw_report.
	/// </summary>
	public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
	{
		Init_Variables();
		m_Q_req_ecs = aQreq;
		m_Q_req_ch = 0.0;
		m_Assemblage_Ballon_Generique.Calcul_Volume_Puise(m_Q_req_ecs, RT_Types_Fonctionnements_Generateur.ECS);
		m_Assemblage_Ballon_Generique.Ballon_Stockage[0].Init_Pez();
		// Production and storage run only when m_IdEcs_Seul is 1; otherwise the step records the
		// draw and carry-over without reheating the tank.
		if (m_IdEcs_Seul == 1)
		{
			Post_Calculs_Production_Stockage(aRat_puiDispo);
		}
		Calcul_Final_Donnees_Sortie(aQreq);
		m_Data_Sortie_Generateur.O_Q_Cef[Cadenceur.T_Simul.Valeur].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
		// Example: a request of 10 with Qw_report of 2 gives a supply of 8 and a remainder of 2.
		m_Q_fou = aQreq - m_Assemblage_Ballon_Generique.Qw_report;
		// Accumulates with +=, so several ECS calls within the same time step add up.
		m_Data_Sortie_Generateur.O_Q_fou_Ecs[Cadenceur.T_Simul.Valeur] += m_Q_fou;
		m_Q_rest = m_Assemblage_Ballon_Generique.Qw_report;
		return m_Q_fou;
	}

	/// <summary>
	/// Serves a heating request by drawing from the tank through the heating loop and returns the
	/// energy actually drawn, Q_puise_ch_SSC.
	/// </summary>
	public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
	{
		Init_Variables();
		m_Q_req_ch = aQreq;
		m_Assemblage_Ballon_Generique.Calcul_Energie_Puise_Boucle_Chauffage_SSC(m_Q_req_ch, ref m_Theta_amb);
		// The per-assembly remainder is scaled by nb_assembl; for example, 3 assemblies each
		// leaving 0.5 give 1.5.
		m_Q_rest = m_Assemblage_Ballon_Generique.nb_assembl * m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Q_rest;
		m_Assemblage_Ballon_Generique.Ballon_Stockage[0].Init_Piz();
		// After Init_Piz, the draw appears as a negative power in the exchanger zone z_ech_ch
		// only.
		m_Assemblage_Ballon_Generique.Ballon_Stockage[0].p_iz[m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.z_ech_ch] = 0.0 - m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Q_puise_ch_SSC;
		m_Assemblage_Ballon_Generique.Calcul_Temperature_Apres_Multi_Puisage(E_Ballon.Principal);
		// The thermostat regulation starts from the post-draw temperatures; CopyTo needs a
		// destination at least as long as the source.
		m_Assemblage_Ballon_Generique.Ballon_Stockage[0].Theta_bz_iter_prec.CopyTo(m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].Theta_bz_iter_prec, 0);
		// Unlike Run_Ecs, production and storage always run here.
		Post_Calculs_Production_Stockage(aRat_puiDispo);
		Calcul_Final_Donnees_Sortie(aQreq);
		m_Data_Sortie_Generateur.O_Q_Cef[Cadenceur.T_Simul.Valeur].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
		m_Q_fou = m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Q_puise_ch_SSC;
		// Assigns with = rather than +=, so a second heating call in the same time step replaces
		// the stored value.
		m_Data_Sortie_Generateur.O_Q_fou_Ch[Cadenceur.T_Simul.Valeur] = m_Q_fou;
		return m_Q_fou;
	}

	/// <summary>
	/// Order matters: each temperature update follows its injection, so the appoint is sized
	/// against the tank as the base has already heated it, and attribution reads the final powers.
	/// </summary>
	private void Post_Calculs_Production_Stockage(double aRat_puiDispo)
	{
		m_Assemblage_Ballon_Generique.Calcul_Pertes(E_Ballon.Principal, m_Theta_amb);
		m_Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_par_la_base_Ecs(E_Ballon.Principal, m_Assemblage_Ballon_Generique.Recoit_Temperature_Echangeur_Base(), aRat_puiDispo);
		m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_dans_la_base(E_Ballon.Principal);
		m_Assemblage_Ballon_Generique.Calcul_Temperature_Apres_Multi_Puisage(E_Ballon.Principal);
		m_Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_par_lappoint_Ecs(E_Ballon.Principal, m_Assemblage_Ballon_Generique.Recoit_Temperature_Echangeur_Appoint(), aRat_puiDispo);
		// Appoint losses are cancelled after the appoint power is computed but before it is
		// injected.
		m_Assemblage_Ballon_Generique.Annule_Pertes_Appoint();
		m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_dans_lappoint(E_Ballon.Principal);
		m_Assemblage_Ballon_Generique.Calcul_Temperature_Apres_Multi_Puisage(E_Ballon.Principal);
		m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Multiposte(m_Q_req_ch, m_Q_req_ecs, Q_Cef_Ch, Q_Cef_Ecs, ref m_Q_fou, ref m_Phi_vc, ref m_Qprelec);
		// A zero heating request and a null heating sink send all appoint consumption to
		// Q_Cef_Ecs.
		m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint(0.0, m_Q_req_ecs, null, Q_Cef_Ecs, ref m_Q_fou, ref m_Phi_vc, ref m_Qprelec);
		// Rolls the tank temperatures over to the next time step and must stay the last step.
		m_Assemblage_Ballon_Generique.Ballon_Stockage.Init_Temp_Pas_de_Temps_Suivant();
	}
}
/// <summary>
/// Raccorde variant: same flow as the Independant class, but appoint consumption is split over
/// heating and ECS through the Multiposte strategy, and the tank starts at fixed zone temperatures.
/// </summary>
internal class COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde : COMETH_Assemblage_Ballon, IMoteur_Service_Chauffage, IMoteur_Service_ECS
{
	private double m_Q_req_ch;

	private double m_Q_req_ecs;

	private COMETH_Data_Sortie_Assemblage_Ballon_Autre m_Data_Sortie_Assemblage_Ballon_Autre;

	public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

	public COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde(COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde aAssemblage_Ballon, COMETH_Data_Sortie_Assemblage_Ballon_Autre aData_Sortie_Assemblage_Ballon_Autre, int aPos_Gen, int aId_raccord_gnr)
	: base(aAssemblage_Ballon.IAssemblage_Ballon, aData_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
	{
		Q_Cef_Ch = new RT_Consommations_Energies();
		Q_Cef_Ecs = new RT_Consommations_Energies();
		m_Data_Sortie_Assemblage_Ballon_Autre = aData_Sortie_Assemblage_Ballon_Autre;
		m_Assemblage_Ballon_Generique = new COMETH_Assemblage_Ballon_Generique(aAssemblage_Ballon.IAssemblage_Ballon, m_Data_Sortie_Assemblage_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique, aPos_Gen, aId_raccord_gnr);
		m_Assemblage_Ballon_Generique.Attribution_Consommations_Base = m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Multiposte;
		// The Multiposte appoint attribution and the Raccorde heating-loop draw calculation are
		// the two strategies that differ from the Independant wiring.
		m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint = m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint_Multiposte;
		m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Calcul_Energie_Puise_et_Restante = m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Calcul_Energie_Puise_et_Restante_ap_ch_Raccorde;
		m_Assemblage_Ballon_Generique.Calcul_Volume_Puise = m_Assemblage_Ballon_Generique.Calcul_Volume_Puise_Un_Seul_Ballon;
		// Replaces the tank's zone temperatures with four zones at 50.0.
		m_Assemblage_Ballon_Generique.Ballon_Stockage[0].Theta_bz = new double[4] { 50.0, 50.0, 50.0, 50.0 };
	}

	public double Pn_Gen_Ch => throw new System.NotSupportedException();

	public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

	public double Pn_Gen_Ecs => throw new System.NotSupportedException();

	public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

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

	public int IdGnr_ecs_saisonnier { get; set; }

	public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
	{
		Init_Variables();
		m_Q_req_ecs = aQreq;
		m_Q_req_ch = 0.0;
		m_Assemblage_Ballon_Generique.Calcul_Volume_Puise(m_Q_req_ecs, RT_Types_Fonctionnements_Generateur.ECS);
		m_Assemblage_Ballon_Generique.Ballon_Stockage[0].Init_Pez();
		// Cleared before post-calculations, then overwritten with Qw_report once the step is
		// finished.
		m_Q_rest = 0.0;
		if (m_IdEcs_Seul == 1)
		{
			Post_Calculs_Production_Stockage(aRat_puiDispo);
		}
		Calcul_Final_Donnees_Sortie(aQreq);
		m_Data_Sortie_Generateur.O_Q_Cef[Cadenceur.T_Simul.Valeur].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
		m_Q_fou = aQreq - m_Assemblage_Ballon_Generique.Qw_report;
		m_Data_Sortie_Generateur.O_Q_fou_Ecs[Cadenceur.T_Simul.Valeur] += m_Q_fou;
		m_Q_rest = m_Assemblage_Ballon_Generique.Qw_report;
		return m_Q_fou;
	}

	public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
	{
		Init_Variables();
		m_Q_req_ch = aQreq;
		m_Assemblage_Ballon_Generique.Calcul_Energie_Puise_Boucle_Chauffage_SSC(m_Q_req_ch, ref m_Theta_amb);
		m_Q_rest = m_Assemblage_Ballon_Generique.nb_assembl * m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Q_rest;
		m_Assemblage_Ballon_Generique.Ballon_Stockage[0].Init_Piz();
		m_Assemblage_Ballon_Generique.Ballon_Stockage[0].p_iz[m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.z_ech_ch] = 0.0 - m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Q_puise_ch_SSC;
		m_Assemblage_Ballon_Generique.Calcul_Temperature_Apres_Multi_Puisage(E_Ballon.Principal);
		m_Assemblage_Ballon_Generique.Ballon_Stockage[0].Theta_bz_iter_prec.CopyTo(m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].Theta_bz_iter_prec, 0);
		Post_Calculs_Production_Stockage(aRat_puiDispo);
		Calcul_Final_Donnees_Sortie(aQreq);
		m_Data_Sortie_Generateur.O_Q_Cef[Cadenceur.T_Simul.Valeur].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
		m_Q_fou = m_Assemblage_Ballon_Generique.Gestion_Regulation_Boucle_Chauffage_pour_SSC.Q_puise_ch_SSC;
		m_Data_Sortie_Generateur.O_Q_fou_Ch[Cadenceur.T_Simul.Valeur] = m_Q_fou;
		return m_Q_fou;
	}

	private void Post_Calculs_Production_Stockage(double aRat_puiDispo)
	{
		m_Assemblage_Ballon_Generique.Calcul_Pertes(E_Ballon.Principal, m_Theta_amb);
		m_Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_par_la_base_Ecs(E_Ballon.Principal, m_Assemblage_Ballon_Generique.Recoit_Temperature_Echangeur_Base(), aRat_puiDispo);
		m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_dans_la_base(E_Ballon.Principal);
		m_Assemblage_Ballon_Generique.Calcul_Temperature_Apres_Multi_Puisage(E_Ballon.Principal);
		// Here appoint losses are cancelled before the appoint power is computed, so that
		// calculation already excludes them.
		m_Assemblage_Ballon_Generique.Annule_Pertes_Appoint();
		m_Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_par_lappoint_Ecs(E_Ballon.Principal, m_Assemblage_Ballon_Generique.Recoit_Temperature_Echangeur_Appoint(), aRat_puiDispo);
		m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_dans_lappoint(E_Ballon.Principal);
		m_Assemblage_Ballon_Generique.Calcul_Temperature_Apres_Multi_Puisage(E_Ballon.Principal);
		m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Multiposte(m_Q_req_ch, m_Q_req_ecs, Q_Cef_Ch, Q_Cef_Ecs, ref m_Q_fou, ref m_Phi_vc, ref m_Qprelec);
		// Both requests and both sinks are passed, so the appoint delegate can charge heating as
		// well as ECS.
		m_Assemblage_Ballon_Generique.Attribution_Consommations_Appoint(m_Q_req_ch, m_Q_req_ecs, Q_Cef_Ch, Q_Cef_Ecs, ref m_Q_fou, ref m_Phi_vc, ref m_Qprelec);
		m_Assemblage_Ballon_Generique.Ballon_Stockage.Init_Temp_Pas_de_Temps_Suivant();
	}
}
