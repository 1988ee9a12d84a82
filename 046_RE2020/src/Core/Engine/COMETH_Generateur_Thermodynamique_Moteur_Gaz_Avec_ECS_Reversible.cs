using System.Collections.Generic;

namespace RE2020.Core.Engine;

/// <summary>
/// Définition de la classe générateur thermodynamique avec moteur à gaz et production d'ECS réversible
/// </summary>
internal class COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible : COMETH_Generateur_Thermodynamique_Reversible, IMoteur_Service_Chauffage, IMoteur_Service_Refroidissement, IMoteur_Service_ECS
{
	#region Attributs

	/// <summary>
	/// IdGroupe pour indiquer qu'il s'agit d'un groupe
	/// </summary>
	public int m_IdGroupe;

	/// <summary>
	/// Id du générateur de chauffage
	/// </summary>
	private COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage m_Generateur_Thermo_Chauffage;

	/// <summary>
	/// Id du générateur de refroidissement
	/// </summary>
	private COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement m_Generateur_Thermo_Refroidissement;

	/// <summary>
	/// Id du générateur d'ECS indirect
	/// </summary>
	private COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS m_Production_Indirecte_ECS;

	/// <summary>
	/// Poste utilisé en dernier
	/// </summary>
	private COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste m_Poste_Utilise_En_Dernier;

	public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

	/// <summary>
	/// Stockage Thermo moteur gaz avec production ecs pour la demande de chauffage
	/// </summary>
	public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Chauffage;

	/// <summary>
	/// Stockage Thermo moteur gaz avec production ecs pour la demande de refroidissement
	/// </summary>
	public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Refroidissement;

	/// <summary>
	/// Stockage Thermo moteur gaz avec production ecs pour la demande d'ECS
	/// </summary>
	public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Production_Indirecte_ECS;

	#endregion Attributs

	#region Constructeurs

	/// <summary>
	/// Builds the heating, cooling and indirect hot-water posts from the matching sub-records of
	/// the input data. Each post writes into its own output store, while the store passed in
	/// receives only the aggregated per-step results written by this class.
	/// </summary>
	public COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible(COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen,int aId_raccord_gnr)
		: base(aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
	{
		m_Data_Sortie_Thermo_Chauffage = new COMETH_Data_Sortie_Generateur();
		m_Data_Sortie_Thermo_Refroidissement = new COMETH_Data_Sortie_Generateur();
		m_Data_Sortie_Thermo_Production_Indirecte_ECS = new COMETH_Data_Sortie_Generateur();

		m_Generateur_Thermo_Chauffage = new COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage(aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible.IGenerateur_Thermo_MG_Chauffage, m_Data_Sortie_Thermo_Chauffage, aPos_Gen, aId_raccord_gnr);
		m_Generateur_Thermo_Chauffage.Data = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible.IGenerateur_Thermo_MG_Chauffage;

		m_Generateur_Thermo_Refroidissement = new COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement(aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible.IGenerateur_Thermo_MG_Refroidissement, m_Data_Sortie_Thermo_Refroidissement, aPos_Gen, aId_raccord_gnr);
		m_Generateur_Thermo_Refroidissement.Data = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible.IGenerateur_Thermo_MG_Refroidissement;

		m_Production_Indirecte_ECS = new COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS(aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible.IProduction_Indirecte_ECS, m_Data_Sortie_Thermo_Production_Indirecte_ECS, aPos_Gen, aId_raccord_gnr);
	}

	#endregion Constructeurs

	#region Getters/Setters

	/// <summary>
	/// Poste de génération de chauffage
	/// </summary>
	public override COMETH_Generateur_Thermodynamique_MonoPoste Generateur_Thermo_Chauffage { get { return m_Generateur_Thermo_Chauffage; } }

	/// <summary>
	/// Poste de génération de refroidissement
	/// </summary>
	public override COMETH_Generateur_Thermodynamique_MonoPoste Generateur_Thermo_Refroidissement { get { return m_Generateur_Thermo_Refroidissement; } }

	/// <summary>
	///  Poste de génération de l'ECS indirect
	/// </summary>
	public COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS Production_Indirecte_ECS { get { return m_Production_Indirecte_ECS; } }

	/// <summary>
	/// IdGroupe
	/// </summary>
	public override int IdGroupe
	{
		get { return m_IdGroupe; }
	}

	/// <summary>
	/// Puissance nominale chauffage en fonctionnement direct
	/// </summary>
	public double Pn_Gen_Ch
	{
		get { return m_Generateur_Thermo_Chauffage.Pn_Gen_Ch; }
	}

	/// <summary>
	/// Puissance nominale froid en fonctionnement direct
	/// </summary>
	public double Pn_Gen_Fr
	{
		get { return m_Generateur_Thermo_Refroidissement.Pn_Gen_Fr; }
	}

	/// <summary>
	/// Puissance nominale ECS en fonctionnement direct
	/// </summary>
	public double Pn_Gen_Ecs
	{
		get { return m_Production_Indirecte_ECS.Pn_Gen_Ecs; }
	}

	#endregion Getters/Setters

	#region Getters/Setters IMoteur Service Chauffage

	/// <summary>
	/// Indice de la consommation chauffage de l'utilisation
	/// </summary>
	public RT_Consommations_Energies Q_Cef_Ch
	{
		get { return m_Generateur_Thermo_Chauffage.Q_Cef_Ch; }
	}

	#endregion Getters/Setters IMoteur Service Chauffage

	#region Getters/Setters IMoteur Service Chauffage

	/// <summary>
	/// Indice de la consommation refroidissement de l'utilisation
	/// </summary>
	public RT_Consommations_Energies Q_Cef_Fr
	{
		get { return m_Generateur_Thermo_Refroidissement.Q_Cef_Fr; }
	}

	#endregion Getters/Setters IMoteur Service Chauffage

	#region Getters/Setters IMoteur Service Chauffage

	/// <summary>
	/// Indice de la consommation ECS de l'utilisation
	/// </summary>
	public RT_Consommations_Energies Q_Cef_Ecs
	{
		get { return m_Production_Indirecte_ECS.Q_Cef_Ecs; }
	}

	#endregion Getters/Setters IMoteur Service Chauffage

	#region Getters/Setters

	public List<double> parameters { get; set; }

	/// <summary>
	/// Identifiant du générateur ECS saisonnier 
	/// </summary>
	public int IdGnr_ecs_saisonnier { get; set; }
	#endregion Getters/Setters

	#region Méthodes

	public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
	{
		// These properties return the posts' own consumption objects, so clearing them here also
		// resets the posts' accounts. All three services are cleared whatever service is
		// requested, so a step never carries values left by an earlier call for another service.
		Q_Cef_Ch.Clear();
		Q_Cef_Fr.Clear();
		Q_Cef_Ecs.Clear();

		// Init_Variables also nulls m_Poste_Utilise_En_Dernier. It must be set again before
		// Calcul_Final_Donnees_Sortie, which dereferences it.
		Init_Variables();

		// Set on every call, before the post runs, so that run always sees the flag.
		m_Generateur_Thermo_Chauffage.m_Is_Reversible = 1;
		m_Generateur_Thermo_Chauffage.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);

		Q_Cef_Ch[Id_En_Gen] = m_Generateur_Thermo_Chauffage.Q_Cef_Ch[Id_En_Gen];
		// The electricity entry is overwritten with the post's auxiliary consumption Waux_Pro.
		Q_Cef_Ch[E_Id_En_Gen.Electricite] = m_Generateur_Thermo_Chauffage.Waux_Pro;

		m_Taux_Charge += aRat_puiDispo * m_Generateur_Thermo_Chauffage.Taux_Charge;

		// Must come before Calcul_Final_Donnees_Sortie, which reads all its figures from this
		// post.
		m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Chauffage;

		// Hot-water recovery uses the consumed energy and upstream temperature just produced by
		// the heating run, so it has to follow Run_Ch. It goes through the heating post's own
		// Production_Indirecte_ECS.
		m_Generateur_Thermo_Chauffage.Production_Indirecte_ECS.Calcul_RecupECS_Ch(m_Generateur_Thermo_Chauffage.Q_cons, m_Generateur_Thermo_Chauffage.Theta_amont, aTheta_aval);

		// Recomputes m_Taux_Charge, m_Q_fou and the other totals from the last-used post.
		Calcul_Final_Donnees_Sortie(aQreq);

		// All outputs are indexed by the current step of the simulation clock.
		var aSimulation_Step = Cadenceur.T_Simul.Valeur;

		// Assigned, not added, so a second heating call in the same step replaces the first.
		m_Data_Sortie_Generateur.O_Q_fou_Ch[aSimulation_Step] = m_Q_fou;
		m_Data_Sortie_Generateur.O_Taux_Charge_Ch[aSimulation_Step] = m_Taux_Charge;
		m_Data_Sortie_Generateur.O_Q_Cef[aSimulation_Step].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);

		return m_Q_fou;
	}


	/// <summary>
	/// Lancement du générateur en mode froid
	/// </summary>
	/// <param name="aQreq"></param>
	/// <param name="aTheta_aval"></param>
	/// <param name="aRat_puiDispo"></param>
	/// <returns></returns>
	public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
	{
		Q_Cef_Ch.Clear();
		Q_Cef_Fr.Clear();
		Q_Cef_Ecs.Clear();
		
		Init_Variables();

		m_Generateur_Thermo_Refroidissement.m_Is_Reversible = 1;
		m_Generateur_Thermo_Refroidissement.Run_Fr(aQreq, aTheta_aval, aRat_puiDispo);

		Q_Cef_Fr[Id_En_Gen] = m_Generateur_Thermo_Refroidissement.Q_Cef_Fr[Id_En_Gen];
		Q_Cef_Fr[E_Id_En_Gen.Electricite] = m_Generateur_Thermo_Refroidissement.Waux_Pro;

		m_Taux_Charge += aRat_puiDispo * m_Generateur_Thermo_Refroidissement.Taux_Charge;

		m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Refroidissement;

		// Recovery during cooling follows the same ordering rule as in Run_Ch, through the heating
		// post's Production_Indirecte_ECS, which is the one that serves hot water.
		m_Generateur_Thermo_Chauffage.Production_Indirecte_ECS.Calcul_RecupECS_Fr(m_Generateur_Thermo_Refroidissement.Q_cons, m_Generateur_Thermo_Refroidissement.Theta_amont, aTheta_aval);

		Calcul_Final_Donnees_Sortie (aQreq);

		var aSimulation_Step = Cadenceur.T_Simul.Valeur;

		m_Data_Sortie_Generateur.O_Q_fou_Fr[aSimulation_Step] = m_Q_fou;
		m_Data_Sortie_Generateur.O_Taux_Charge_Fr[aSimulation_Step] = m_Taux_Charge;
		m_Data_Sortie_Generateur.O_Q_Cef[aSimulation_Step].Add(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);

		return m_Q_fou;
	}

	/// <summary>
	/// Lancement du generateur en mode ecs
	/// </summary>
	/// <param name="aQreq"></param>
	/// <param name="aTheta_aval"></param>
	/// <param name="aRat_puiDispo"></param>
	/// <returns></returns>
	public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
	{
		double aRun = 0;

		Q_Cef_Ch.Clear();
		Q_Cef_Fr.Clear();
		Q_Cef_Ecs.Clear();

		Init_Variables();

		// Hot water is served by the heating post's indirect production. No load ratio and no
		// final totals are computed in this mode.
		aRun = m_Generateur_Thermo_Chauffage.Production_Indirecte_ECS.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);
		gk = m_Generateur_Thermo_Chauffage.Production_Indirecte_ECS.Wpompe_ecs;

		// Only the pump consumption is booked, on electricity.
		Q_Cef_Ecs[E_Id_En_Gen.Electricite] = m_Generateur_Thermo_Chauffage.Production_Indirecte_ECS.Wpompe_ecs;

		var aSimulation_Step = Cadenceur.T_Simul.Valeur;

		// Added rather than assigned, so several hot-water calls in the same step sum up.
		m_Data_Sortie_Generateur.O_Q_fou_Ecs[aSimulation_Step] += aRun;

		return aRun;
	}

	/// <summary>
	/// Calcul des détails de sortie en fonction des sollicitations de l'ensemble des générateurs
	/// </summary>
	/// <param name="aQreq"></param>
	protected override sealed void Calcul_Final_Donnees_Sortie(double aQreq)
	{
		// A post with zero available power counts as fully loaded, which also avoids a division by
		// zero.
		if (m_Poste_Utilise_En_Dernier.Pfou_pc == 0)
		{
			m_Taux_Charge = 1;
		}
		else
		{
			// Example: Pfou_LR 6 and Pfou_pc 8 give a load ratio of 0.75.
			m_Taux_Charge = m_Poste_Utilise_En_Dernier.Pfou_LR / m_Poste_Utilise_En_Dernier.Pfou_pc;
		}

		m_Pmax = m_Poste_Utilise_En_Dernier.Pfou_pc;
		// Post values are scaled by Data.Rdim. Example: Rdim 2, Pgaz_Cons_LR 5 and Pfou_LR 6 give
		// Q_cons 10, Q_fou 12 and Eta_eff 1.2.
		m_Q_cons = Data.Rdim * m_Poste_Utilise_En_Dernier.Pgaz_Cons_LR;
		m_Q_fou = Data.Rdim * m_Poste_Utilise_En_Dernier.Pfou_LR;
		// This is a double division, so zero consumption yields NaN or infinity, never an
		// exception.
		m_Eta_eff = m_Q_fou / m_Q_cons;
		// Unmet remainder. Example: Qreqact 10, Pfou_LR 6 and Rdim 2 give Q_rest 8.
		m_Q_rest = Data.Rdim * (m_Poste_Utilise_En_Dernier.Qreqact - m_Poste_Utilise_En_Dernier.Pfou_LR);
		m_Poste_Utilise_En_Dernier.Calcul_Rat_Fonct_ECS();
		m_Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;
	}


	public override void Init_Variables()
	{
		// The parent is reset first, then every post, whatever service is about to run.
		base.Init_Variables();

		m_Generateur_Thermo_Chauffage.Init_Variables();
		m_Generateur_Thermo_Refroidissement.Init_Variables();
		m_Production_Indirecte_ECS.Init_Variables();

		m_Poste_Utilise_En_Dernier = null;
	}

	#endregion Méthodes
}
