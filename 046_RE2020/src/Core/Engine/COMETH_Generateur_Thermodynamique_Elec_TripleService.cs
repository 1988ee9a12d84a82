using System.Collections.Generic;
using RE2020.Core.Exceptions;

namespace RE2020.Core.Engine;

/// <summary>
/// Définition de la classe générateur thermodynamique électrique triple service
/// </summary>
internal class COMETH_Generateur_Thermodynamique_Elec_TripleService : COMETH_Generateur, IMoteur_Generateur_Thermodynamique_Triple_service, IMoteur_Service_Chauffage, IMoteur_Service_ECS, IMoteur_Service_Refroidissement
{
	#region Attributs

	public int m_IdGroupe;

	/// <summary>
	/// Rapport du temps de basculemnt froid (si pilotage par cle usage chauffage)
	/// </summary>
	private double m_Rat_TempsdeBasculement_Fr = 0.25;


	/// <summary>
	/// Source amont de température d'eau d'entrée
	/// </summary>
	protected IMoteur_Source_Amont mSourceAmont;

	/// <summary>
	/// Température d entrée (°C)
	/// </summary>
	protected double m_Theta_amont;

	/// <summary>
	/// Consommation électrique auxiliaire de la génération
	/// </summary>
	protected double m_Waux_Am;
	public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;


	/// <summary>
	/// Stockage Thermo electrique pour la demande de chauffage
	/// </summary>
	public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Chauffage;

	/// <summary>
	/// Stockage Thermo electrique pour la demande d'ecs
	/// </summary>
	public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_ECS;

	/// <summary>
	/// Stockage Thermo electrique pour la demande de refroidissement
	/// </summary>
	public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Refroidissement;

	/// <summary>
	/// Id du générateur de chauffage
	/// </summary>
	private COMETH_Generateur_Thermodynamique_Elec_Chauffage m_Generateur_Thermo_Chauffage;

	/// <summary>
	/// Generateur Thermo electrique
	/// Id du générateur d'ECS
	/// </summary>
	private COMETH_Generateur_Thermodynamique_Elec_ECS m_Generateur_Thermo_Ecs;

	/// <summary>
	/// Id du générateur de refroidissement
	/// </summary>
	private COMETH_Generateur_Thermodynamique_Elec_Refroidissement m_Generateur_Thermo_Refroidissement;

	/// <summary>
	/// Poste utilisé en dernier
	/// </summary>
	private COMETH_Generateur_Thermodynamique_Elec_MonoPoste m_Poste_Utilise_En_Dernier;

	#endregion Attributs

	#region Constructeurs

	/// <summary>
	/// Builds the heating, hot-water and cooling electric posts from the matching sub-records, each
	/// with its own output store. Aggregated per-step results go to the store passed in.
	/// </summary>
	public COMETH_Generateur_Thermodynamique_Elec_TripleService (COMETH_Data_Generateur_Thermodynamique_Elec_TripleService aGenerateur_Thermodynamique_Algo_RT, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr)
		: base(aGenerateur_Thermodynamique_Algo_RT, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
	{
		Copy(aGenerateur_Thermodynamique_Algo_RT);

		this.Id_Parent_Production_Stockage = aGenerateur_Thermodynamique_Algo_RT.Id_Parent_Production_Stockage;

		m_Data_Sortie_Thermo_Chauffage = new COMETH_Data_Sortie_Generateur();
		m_Data_Sortie_Thermo_ECS = new COMETH_Data_Sortie_Generateur();
		m_Data_Sortie_Thermo_Refroidissement = new COMETH_Data_Sortie_Generateur();

		m_Generateur_Thermo_Chauffage = new COMETH_Generateur_Thermodynamique_Elec_Chauffage(aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Chauffage, m_Data_Sortie_Thermo_Chauffage, aPos_Gen, aId_raccord_gnr);
		m_Generateur_Thermo_Chauffage.Data = aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Chauffage;

		m_Generateur_Thermo_Ecs = new COMETH_Generateur_Thermodynamique_Elec_ECS(aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Ecs, m_Data_Sortie_Thermo_ECS, aPos_Gen, aId_raccord_gnr);
		m_Generateur_Thermo_Ecs.Data = aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Ecs;

		m_Generateur_Thermo_Refroidissement = new COMETH_Generateur_Thermodynamique_Elec_Refroidissement(aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Refroidissement, m_Data_Sortie_Thermo_Refroidissement, aPos_Gen, aId_raccord_gnr);
		m_Generateur_Thermo_Refroidissement.Data = aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Refroidissement;

		// The hot-water and cooling posts take the heating post's Waux_0, so the heating post must
		// be built first. All three posts end up with the same value.
		m_Generateur_Thermo_Ecs.Waux_0 = m_Generateur_Thermo_Chauffage.Waux_0;
		m_Generateur_Thermo_Refroidissement.Waux_0 = m_Generateur_Thermo_Chauffage.Waux_0;
		// Only the hot-water post is flagged as double service.
		m_Generateur_Thermo_Ecs.Is_Double_Service = true;
	}


	#endregion Constructeurs

	#region Getters/Setters IMoteur Service Chauffage

	/// <summary>
	/// Puissance nominale chauffage en fonctionnement direct
	/// </summary>
	public double Pn_Gen_Ch
	{
		get { return m_Generateur_Thermo_Chauffage.Pn_Gen_Ch; }
	}

	/// <summary>
	/// Puissance nominale ECS en fonctionnement direct
	/// </summary>
	public double Pn_Gen_Ecs
	{
		get { return m_Generateur_Thermo_Ecs.Pn_Gen_Ecs; }
	}

	/// <summary>
	/// Indice de la consommation chauffage de l'utilisation
	/// </summary>
	public RT_Consommations_Energies Q_Cef_Ch
	{
		get { return m_Generateur_Thermo_Chauffage.Q_Cef_Ch; }
	}
	#endregion Getters/Setters IMoteur Service Chauffage

	#region Getters/Setters IMoteur Service ECS

	/// <summary>
	/// Puissance nominale froid en fonctionnement direct
	/// </summary>
	public double Pn_Gen_Fr
	{
		get { return m_Generateur_Thermo_Refroidissement.Pn_Gen_Fr; }
	}
	#endregion Getters/Setters IMoteur Service ECS

	#region Getters/Setters IMoteur_Service_Chauffage

	/// <summary>
	/// Indice de la consommation ECS de l'utilisation
	/// </summary>
	public RT_Consommations_Energies Q_Cef_Ecs
	{
		get { return m_Generateur_Thermo_Ecs.Q_Cef_Ecs; }
	}

	#endregion Getters/Setters IMoteur_Service_Chauffage

	#region Getters/Setters IMoteur_Service_Chauffage

	public List<double> parameters { get; set; }

	/// <summary>
	/// Indice de la consommation refroidissement de l'utilisation
	/// </summary>
	public RT_Consommations_Energies Q_Cef_Fr
	{
		get { return m_Generateur_Thermo_Refroidissement.Q_Cef_Fr; }
	}

	/// <summary>
	/// Généateur de service thermo chauffage
	/// </summary>
	public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage { get { return m_Generateur_Thermo_Chauffage; } }

	/// <summary>
	/// Généateur de service thermo ECS
	/// </summary>
	public IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS { get { return m_Generateur_Thermo_Ecs; } }

	/// <summary>
	/// Généateur de service thermo refroidissement
	/// </summary>
	public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Refroidissement { get { return m_Generateur_Thermo_Refroidissement; } }
	#endregion Getters/Setters IMoteur_Service_Chauffage

	#region Properties

	/// <summary>
	/// Puissance rejetée
	/// </summary>
	public virtual double Phi_Rejet { get { return m_Phi_Rejet; } set { m_Phi_Rejet = value; } }

	/// <summary>
	/// Température d'entrée si connectée
	/// </summary>
	public virtual double Theta_amont { get { return m_Theta_amont; } set { m_Theta_amont = value; } }

	/// <summary>
	/// Waux amont
	/// </summary>
	public double Waux_Am { get { return m_Waux_Am; } set { m_Waux_Am = value; } }

	/// <summary>
	/// Source hydraulique amont
	/// </summary>
	public IMoteur_Source_Amont Source_Amont
	{
		get
		{
			return mSourceAmont;

		}
		set
		{
			// The setter pushes the source to all three posts. Each Run method checks its own
			// post's source, so one assignment here satisfies all three checks.
			mSourceAmont = value;
			m_Generateur_Thermo_Chauffage.Source_Amont = value;
			m_Generateur_Thermo_Ecs.Source_Amont = value;
			m_Generateur_Thermo_Refroidissement.Source_Amont = value;
		}
	}

	/// <summary>
	/// Rapport du temps de basculement froid
	/// </summary>
	public double Rat_TempsdeBasculement_Fr
	{
		// Defaults to 0.25 until set.
		get { return m_Rat_TempsdeBasculement_Fr; }
		set { m_Rat_TempsdeBasculement_Fr = value; }
	}

	public int IdGnr_ecs_saisonnier { get; set; }

	#endregion Properties

	#region Méthodes

	/// <summary>
	/// Copie les champs non traités correctement par le constructeur copie
	/// </summary>
	/// <param name="aGenerateur"></param>
	private void Copy(COMETH_Data_Generateur_Thermodynamique_Elec_TripleService aGenerateur)
	{

	}

	public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
	{
		// Checked before Init_Variables, so a missing source throws SimulationException and leaves
		// the previous step's state as it was.
		if (Generateur_Thermo_Chauffage.Source_Amont == null)
		{
			throw new SimulationException("Le générateur de chauffage n'est relié à aucune source amont de la génération");
		}

		// Unlike the gas units, the consumption objects are not cleared here. Only the Id_En_Gen
		// entry is written below.
		Init_Variables();

		m_Generateur_Thermo_Chauffage.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);
		// Must be set before Calcul_Final_Donnees_Sortie, which dereferences it.
		m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Chauffage;

		Calcul_Final_Donnees_Sortie(aQreq);

		// The whole absorbed power, scaled by Data.Rdim, goes on the generator's own carrier.
		// Example: Pabs_LR 3 and Rdim 2 give 6.
		Q_Cef_Ch[Id_En_Gen] = m_Generateur_Thermo_Chauffage.Pabs_LR * Data.Rdim;

		var aSimulation_Step = Cadenceur.T_Simul.Valeur;

		// Assigned per step, so a repeated call in one step replaces the earlier value.
		m_Data_Sortie_Generateur.O_Q_fou_Ch[aSimulation_Step] = m_Q_fou;
		m_Data_Sortie_Generateur.O_Taux_Charge_Ch[aSimulation_Step] = m_Taux_Charge;
		m_Data_Sortie_Generateur.O_Q_Cef[aSimulation_Step].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
	
		return m_Q_fou;
	}

	/// <summary>
	/// Lancement du générateur en mode ecs
	/// </summary>
	/// <param name="aQreq"></param>
	/// <param name="aTheta_aval"></param>
	/// <param name="aRat_puiDispo"></param>
	/// <returns></returns>
	public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
	{
		if (Generateur_Thermo_ECS.Source_Amont == null)
		{
			throw new SimulationException("Le générateur d'Ecs n'est relié à aucune source amont de la génération");
		}

		Init_Variables();

		m_Generateur_Thermo_Ecs.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);
		m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Ecs;

		Calcul_Final_Donnees_Sortie(aQreq);

		// Same booking as for heating, on the hot-water post's absorbed power.
		Q_Cef_Ecs[Id_En_Gen] = m_Generateur_Thermo_Ecs.Pabs_LR * Data.Rdim;

		var aSimulation_Step = Cadenceur.T_Simul.Valeur;

		// Assigned here, whereas the gas unit with hot water adds its hot-water output per step.
		m_Data_Sortie_Generateur.O_Q_fou_Ecs[aSimulation_Step] = m_Q_fou;
		m_Data_Sortie_Generateur.O_Taux_Charge_Ecs[aSimulation_Step] = m_Taux_Charge;
		m_Data_Sortie_Generateur.O_Q_Cef[aSimulation_Step].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
	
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
		if (Generateur_Thermo_Refroidissement.Source_Amont == null)
		{
			throw new SimulationException("Le générateur de froid n'est relié à aucune source amont de la génération");
		}

		Init_Variables();

		m_Generateur_Thermo_Refroidissement.Run_Fr(aQreq, aTheta_aval, aRat_puiDispo);
		m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Refroidissement;

		Calcul_Final_Donnees_Sortie(aQreq);

		// Same booking as for heating, on the cooling post's absorbed power.
		Q_Cef_Fr[Id_En_Gen] = m_Generateur_Thermo_Refroidissement.Pabs_LR * Data.Rdim;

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

		// Unlike the gas units, the maximum comes from the post's Pmax rather than Pfou_pc.
		m_Pmax = m_Poste_Utilise_En_Dernier.Pmax;
		m_Q_cons = Data.Rdim * m_Poste_Utilise_En_Dernier.Pabs_LR;
		m_Q_fou = Data.Rdim * m_Poste_Utilise_En_Dernier.Pfou_LR;
		// Ratio of delivered to absorbed energy. Example: Pfou_LR 9 and Pabs_LR 3 give 3. Zero
		// absorbed power gives NaN or infinity, not an exception.
		m_Eta_eff = m_Q_fou / m_Q_cons;
		// Example: Qreqact 10, Pfou_LR 6 and Rdim 2 give a remainder of 8.
		m_Q_rest = Data.Rdim * (m_Poste_Utilise_En_Dernier.Qreqact - m_Poste_Utilise_En_Dernier.Pfou_LR);
		// R_fonctecs is read only after the post has recomputed it.
		m_Poste_Utilise_En_Dernier.Calcul_Rat_Fonct_ECS();
		m_Rat_Fonct_ECS = m_Poste_Utilise_En_Dernier.R_fonctecs;
		m_Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;

		// The base runs last, after every field above has been set.
		base.Calcul_Final_Donnees_Sortie(aQreq);
	}

	/// <summary>
	/// Initialiser les variables liées au poste de génération
	/// </summary>
	public override void Init_Variables()
	{
		base.Init_Variables();

		// Zeroed on every run, before any post runs.
		m_Phi_Rejet = 0;

		m_Generateur_Thermo_Chauffage.Init_Variables();
		m_Generateur_Thermo_Refroidissement.Init_Variables();
		m_Generateur_Thermo_Ecs.Init_Variables();
		// IdEcs_Seul is copied to the hot-water post on every run, so a change on the parent
		// reaches the post at the next call.
		m_Generateur_Thermo_Ecs.IdEcs_Seul = IdEcs_Seul;

		// Forces each Run method to name the post it used before the final totals are computed.
		m_Poste_Utilise_En_Dernier = null;
	}
	#endregion Méthodes
}
