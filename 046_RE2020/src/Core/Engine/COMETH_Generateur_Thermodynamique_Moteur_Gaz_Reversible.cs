using System.Collections.Generic;

namespace RE2020.Core.Engine;

/// <summary>
/// Définition de la classe générateur thermodynamique avec moteur à gaz
/// </summary>
internal class COMETH_Generateur_Thermodynamique_Moteur_Gaz_Reversible : COMETH_Generateur_Thermodynamique_Reversible, IMoteur_Service_Chauffage, IMoteur_Service_Refroidissement
{
	#region Attributs

	/// <summary>
	/// IdGroupe pour indiquer qu'il s'agit d'un groupe
	/// </summary>
	public int m_IdGroupe;

	/// <summary>
	/// Id du générateur de chauffage
	/// </summary>
	private COMETH_Generateur_Thermodynamique_Moteur_Gaz_Chauffage m_Generateur_Thermo_Chauffage;

	/// <summary>
	/// Id du générateur de refroidissement
	/// </summary>
	private COMETH_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement m_Generateur_Thermo_Refroidissement;

	/// <summary>
	/// Poste utilisé en dernier
	/// </summary>
	private COMETH_Generateur_Thermodynamique_Moteur_Gaz_MonoPoste m_Poste_Utilise_En_Dernier;

	/// <summary>
	/// Stockage Thermo moteur gaz pour la demande de chauffage
	/// </summary>
	public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Chauffage;

	/// <summary>
	/// Stockage Thermo moteur gaz pour la demande de refroidissement
	/// </summary>
	public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Refroidissement;
	#endregion Attributs

	#region Constructeurs

	/// <summary>
	/// Builds the heating and cooling gas-engine posts from the matching sub-records, each with its
	/// own output store. Aggregated results go to the store passed in.
	/// </summary>
	public COMETH_Generateur_Thermodynamique_Moteur_Gaz_Reversible(COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible aGenerateur_Thermodynamique_Moteur_Gaz_Reversible, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr)
		: base(aGenerateur_Thermodynamique_Moteur_Gaz_Reversible, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
	{

		m_Data_Sortie_Thermo_Chauffage = new COMETH_Data_Sortie_Generateur();
		m_Data_Sortie_Thermo_Refroidissement = new COMETH_Data_Sortie_Generateur();

		m_Generateur_Thermo_Chauffage = new COMETH_Generateur_Thermodynamique_Moteur_Gaz_Chauffage(aGenerateur_Thermodynamique_Moteur_Gaz_Reversible.IGenerateur_Thermo_MG_Chauffage, m_Data_Sortie_Thermo_Chauffage, aPos_Gen, aId_raccord_gnr);
		m_Generateur_Thermo_Chauffage.Data = aGenerateur_Thermodynamique_Moteur_Gaz_Reversible.IGenerateur_Thermo_MG_Chauffage;
		
		m_Generateur_Thermo_Refroidissement = new COMETH_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement(aGenerateur_Thermodynamique_Moteur_Gaz_Reversible.IGenerateur_Thermo_MG_Refroidissement, m_Data_Sortie_Thermo_Refroidissement, aPos_Gen, aId_raccord_gnr);
		m_Generateur_Thermo_Refroidissement.Data = aGenerateur_Thermodynamique_Moteur_Gaz_Reversible.IGenerateur_Thermo_MG_Refroidissement;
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

	#region Getters/Setters

	public List<double> parameters { get; set; }

	#endregion Getters/Setters

	#region Méthodes

	public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
	{
		// These properties return the posts' own consumption objects. Clearing both services keeps
		// values from a previous call out of this step.
		Q_Cef_Ch.Clear();
		Q_Cef_Fr.Clear();

		// Also nulls m_Poste_Utilise_En_Dernier, so it must be set before
		// Calcul_Final_Donnees_Sortie.
		Init_Variables();

		m_Generateur_Thermo_Chauffage.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);

		m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Chauffage;

		// Needs m_Poste_Utilise_En_Dernier set on the line above.
		Calcul_Final_Donnees_Sortie(aQreq);

		// The gas entry equals m_Q_cons. Example: Pgaz_Cons_LR 5 and Rdim 2 give 10. Auxiliaries
		// go on electricity with the same scaling.
		Q_Cef_Ch[Id_En_Gen] = m_Generateur_Thermo_Chauffage.Pgaz_Cons_LR * Data.Rdim;
		Q_Cef_Ch[E_Id_En_Gen.Electricite] = m_Generateur_Thermo_Chauffage.Paux_LR * Data.Rdim;

		var aSimulation_Step = Cadenceur.T_Simul.Valeur;

		// Assigned per step, so a repeated call in one step replaces the earlier value.
		m_Data_Sortie_Generateur.O_Q_fou_Ch[aSimulation_Step] = m_Q_fou;
		m_Data_Sortie_Generateur.O_Taux_Charge_Ch[aSimulation_Step] = m_Taux_Charge;
		m_Data_Sortie_Generateur.O_Q_Cef[aSimulation_Step].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);

		return m_Q_fou;
	}

	public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
	{
		Q_Cef_Ch.Clear();
		Q_Cef_Fr.Clear();
		
		Init_Variables();

		m_Generateur_Thermo_Refroidissement.Run_Fr(aQreq, aTheta_aval, aRat_puiDispo);
		m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Refroidissement;

		Calcul_Final_Donnees_Sortie(aQreq);

		// Same booking as in Run_Ch, using the cooling post's figures.
		Q_Cef_Fr[Id_En_Gen] = m_Generateur_Thermo_Refroidissement.Pgaz_Cons_LR * Data.Rdim;
		Q_Cef_Fr[E_Id_En_Gen.Electricite] = m_Generateur_Thermo_Refroidissement.Paux_LR * Data.Rdim;

		var aSimulation_Step = Cadenceur.T_Simul.Valeur;

		m_Data_Sortie_Generateur.O_Q_fou_Fr[aSimulation_Step] = m_Q_fou;
		m_Data_Sortie_Generateur.O_Taux_Charge_Fr[aSimulation_Step] = m_Taux_Charge;
		m_Data_Sortie_Generateur.O_Q_Cef[aSimulation_Step].Add(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);

		return m_Q_fou;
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
			// Example: Pfou_LR 6 and Pfou_pc 8 give 0.75.
			m_Taux_Charge = m_Poste_Utilise_En_Dernier.Pfou_LR / m_Poste_Utilise_En_Dernier.Pfou_pc;
		}

		m_Pmax = m_Poste_Utilise_En_Dernier.Pfou_pc;
		// Scaled by Data.Rdim. Example: Rdim 2, Pgaz_Cons_LR 5 and Pfou_LR 6 give Q_cons 10 and
		// Q_fou 12.
		m_Q_cons = Data.Rdim * m_Poste_Utilise_En_Dernier.Pgaz_Cons_LR;
		m_Q_fou = Data.Rdim * m_Poste_Utilise_En_Dernier.Pfou_LR;
		// This is a double division, so zero consumption yields NaN or infinity, never an
		// exception.
		m_Eta_eff = m_Q_fou / m_Q_cons;
		// Example: Qreqact 10, Pfou_LR 6 and Rdim 2 give a remainder of 8.
		m_Q_rest = Data.Rdim * (m_Poste_Utilise_En_Dernier.Qreqact - m_Poste_Utilise_En_Dernier.Pfou_LR);
		m_Poste_Utilise_En_Dernier.Calcul_Rat_Fonct_ECS();
		m_Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;
	}


	public override void Init_Variables()
	{
		// The parent is reset first, then both posts, whatever service is about to run.
		base.Init_Variables();

		m_Generateur_Thermo_Chauffage.Init_Variables();
		m_Generateur_Thermo_Refroidissement.Init_Variables();

		m_Poste_Utilise_En_Dernier = null;
	}

	#endregion Méthodes
}
