// Brought from 046_RE2020 (Core/Engine/COMETH_PCAD.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections;
using System.Collections.Generic;
using RT2012.Extensions.Boucle_Solaire;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Data.Sortie.Gen.Data_Boucle_Solaire;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Distribution_Groupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Groupe_Chaud;
namespace COMETH;

	
/// <summary>
/// Shared machinery for a generator that feeds decentralised storage tanks through a solar loop. It
/// builds the tanks and outputs, computes per-group surface ratios at initialization and demand
/// ratios each hour, and splits the generator's consumption among the groups. Run is empty here, so
/// derived classes decide the order of the hourly steps.
/// </summary>
public abstract class COMETH_PCAD : COMETH_Objet
{
	/// <summary>
	/// This is raised with the per-group consumption matrices, keyed by group index.
	/// </summary>
	public delegate void Broadcast_Conso(Dictionary<int, COMETH_Matrice_Consommation> aQ_cef);

	protected int m_Pos_Gen;

	protected E_Type_PCAD m_Type_PCAD;

	protected E_Type_Gestion_Chaud m_Type_Gest_Ch;

	protected double m_Theta_Wm_Ch;

	protected List<int> m_List_Gr_ECS = new List<int>();

	protected List<int> m_List_Gr_Chaud = new List<int>();

	/// <summary>
	/// This holds the solar-loop loss sent to each ECS group, keyed by group index and refilled by
	/// Send_Pertes_Solaires_Aux_Groupes.
	/// </summary>
	protected Dictionary<int, double> m_Phi_gen_amb = new Dictionary<int, double>(0);

	protected double m_Q_req_Ecs_Tot;

	/// <summary>
	/// This holds each ECS group's share of the hourly ECS demand. It is reset and recomputed in
	/// Calcul_Ratio_Besoins_ECS.
	/// </summary>
	protected Dictionary<int, double> m_Rat_Bes_Gr_PCAD = new Dictionary<int, double>();

	protected double m_Q_req_Chaud_Tot;

	protected Dictionary<int, double> m_Rat_Bes_Gr_Ch_PCAD = new Dictionary<int, double>();

	private bool m_Irelance_Ch;

	/// <summary>
	/// This holds each heating distribution's share of the total heating demand, keyed by
	/// distribution Index. It is updated only in hours with positive demand.
	/// </summary>
	private Dictionary<int, double> m_Rat_Bes_Gen_Ch = new Dictionary<int, double>();

	public bool m_Aut_Ch;

	protected double m_Theta_aval_ch;

	protected IMoteur_Boucle_Solaire m_Boucle_solaire;

	protected COMETH_Ballon_Decentralise_PCAD_Collection m_Ballon_Decentralise_PCAD_Collection;

	protected COMETH_Ballon_Centralise_PCAD m_Ballon_Centralise_PCAD;

	/// <summary>
	/// This holds each tank's share of the total regulated storage volume, keyed by tank Index.
	/// </summary>
	protected Dictionary<int, double> m_Rat_PCAD = new Dictionary<int, double>();

	/// <summary>
	/// These are consumption matrices per group index. Init creates them only for the groups in
	/// m_List_Gr_ECS.
	/// </summary>
	protected Dictionary<int, COMETH_Matrice_Consommation> m_Q_Cef_PCAD_gr = new Dictionary<int, COMETH_Matrice_Consommation>();

	protected COMETH_Matrice_Consommation m_Q_Cep;

	protected COMETH_Matrice_Consommation m_Q_Cef_Gen;

	protected Dictionary<int, COMETH_Matrice_Consommation> m_Q_Cep_PCAD_gr = new Dictionary<int, COMETH_Matrice_Consommation>();

	/// <summary>
	/// This holds each ECS group's share of the emitter surface. It is used as the fallback demand
	/// ratio and to split the solar losses.
	/// </summary>
	protected Dictionary<int, double> m_Rat_Surf_Gr_PCAD = new Dictionary<int, double>();

	/// <summary>
	/// This holds each heating group's share of the heating distribution surface. It is used when
	/// there is no heating demand.
	/// </summary>
	protected Dictionary<int, double> m_Rat_Surf_Gr_Ch_PCAD = new Dictionary<int, double>();

	protected COMETH_Data_Sortie_PCAD m_Data_Sortie_PCAD;

	public int Pos_Gen
	{
		get
		{
			return this.m_Pos_Gen;
		}
		set
		{
			this.m_Pos_Gen = value;
		}
	}

	public E_Type_PCAD Type_PCAD
	{
		get
		{
			return this.m_Type_PCAD;
		}
		set
		{
			this.m_Type_PCAD = value;
		}
	}

	public E_Type_Gestion_Chaud Type_Gest_Ch
	{
		get
		{
			return this.m_Type_Gest_Ch;
		}
		set
		{
			this.m_Type_Gest_Ch = value;
		}
	}

	public double Theta_Wm_Ch
	{
		get
		{
			return this.m_Theta_Wm_Ch;
		}
		set
		{
			this.m_Theta_Wm_Ch = value;
		}
	}

	public IMoteur_Boucle_Solaire Boucle_solaire
	{
		get
		{
			return this.m_Boucle_solaire;
		}
		set
		{
			this.m_Boucle_solaire = value;
		}
	}

	public COMETH_Ballon_Decentralise_PCAD_Collection Ballon_Decentralise_PCAD_Collection
	{
		get
		{
			return this.m_Ballon_Decentralise_PCAD_Collection;
		}
		set
		{
			this.m_Ballon_Decentralise_PCAD_Collection = value;
		}
	}

	public COMETH_Ballon_Centralise_PCAD Ballon_Centralise_PCAD
	{
		get
		{
			return this.m_Ballon_Centralise_PCAD;
		}
		set
		{
			this.m_Ballon_Centralise_PCAD = value;
		}
	}

	public Dictionary<int, double> Rat_Surf_Gr_PCAD => this.m_Rat_Surf_Gr_PCAD;

	public List<int> List_Gr_ECS
	{
		get
		{
			return this.m_List_Gr_ECS;
		}
		set
		{
			this.m_List_Gr_ECS = value;
		}
	}

	public List<int> List_Gr_Chaud
	{
		get
		{
			return this.m_List_Gr_Chaud;
		}
		set
		{
			this.m_List_Gr_Chaud = value;
		}
	}

	public COMETH_Matrice_Consommation Q_Cef_Gen => this.m_Q_Cef_Gen;

	public event Broadcast_Conso Broadcast_Conso_PCAD;

	public event Broadcast_Pertes Broadcast_Pertes_PCAD_amb;

	public COMETH_PCAD(NORBEMEX_PCAD aPCAD, COMETH_Data_Sortie_PCAD aData_Sortie_PCAD, int aId_raccord_gnr)
	{
		this.m_Data_Sortie_PCAD = aData_Sortie_PCAD;
		COMETH_Data_Sortie_Generateur sortieGenerateur = new COMETH_Data_Sortie_Generateur();
		sortieGenerateur.Index = aPCAD.Index;
		sortieGenerateur.Name = aPCAD.Name;
		this.m_Data_Sortie_PCAD.Data_Sortie_Generateur = sortieGenerateur;
		// The generator output record is attached before the end-of-hour handler is subscribed.
		// That record is the one passed to a built-in solar loop.
		this.Cadenceur.OnEndHour += Injecte_Data_Sortie;
		COMETH_Data_Sortie_Boucle_Solaire sortieBoucleSolaire = new COMETH_Data_Sortie_Boucle_Solaire();
		sortieBoucleSolaire.Index = aPCAD.IBoucle_solaire.Index;
		sortieBoucleSolaire.Name = aPCAD.IBoucle_solaire.Name;
		this.m_Data_Sortie_PCAD.Data_Sortie_Boucle_Solaire = sortieBoucleSolaire;
		sortieBoucleSolaire.nb_assembl = 1;
		// A built-in loop data object gets an engine loop of its own, and extension data is handed
		// to the extensions manager together with its masks. For any other data type
		// m_Boucle_solaire stays unset.
		if (aPCAD.IBoucle_solaire is COMETH_Data_Boucle_Solaire)
		{
			this.m_Boucle_solaire = new COMETH_Boucle_Solaire(aPCAD.IBoucle_solaire as COMETH_Data_Boucle_Solaire, sortieGenerateur, 0, aId_raccord_gnr);
			this.m_Boucle_solaire.Data = aPCAD.IBoucle_solaire;
			(this.m_Boucle_solaire as COMETH_Boucle_Solaire).Data_Sortie_Boucle_Solaire = sortieBoucleSolaire;
		}
		else if (aPCAD.IBoucle_solaire is IData_Boucle_Solaire_ProdCAD_Extension)
		{
			this.m_Boucle_solaire = ExtensionsManager.AjouteBoucleSolaireProdCADAuMoteur(aPCAD.IBoucle_solaire as IData_Boucle_Solaire_ProdCAD_Extension, sortieBoucleSolaire);
			ExtensionsManager.AjoutMasquesBoucleSolaire(this.m_Boucle_solaire, aPCAD.IBoucle_solaire as IData_Boucle_Solaire);
		}
		this.m_Ballon_Decentralise_PCAD_Collection = new COMETH_Ballon_Decentralise_PCAD_Collection();
		// The tank collection's initialization handler is subscribed before this object's own
		// handler, so the collection runs first when OnInitialization fires.
		this.Cadenceur.OnInitialization += m_Ballon_Decentralise_PCAD_Collection.COMETH_Assemblage_Ballon_PCAD_Collection_OnInitialization;
		this.m_Q_Cef_Gen = new COMETH_Matrice_Consommation();
		this.m_Q_Cep = new COMETH_Matrice_Consommation();
		Copy(aPCAD);
		// Initialization needs the tanks that Transfert_Data adds, so Transfert_Data has to be
		// called before the timer raises OnInitialization.
		this.Cadenceur.OnInitialization += CCOMETH_PCAD_OnInitialization;
	}

	private void Copy(NORBEMEX_PCAD aPCAD)
	{
		this.gh = aPCAD.Index;
		this.m_Pos_Gen = aPCAD.Pos_Gen;
		this.m_Type_PCAD = aPCAD.Type_PCAD;
		this.m_Type_Gest_Ch = aPCAD.Type_Gest_Ch;
		this.m_Theta_Wm_Ch = aPCAD.Theta_Wm_Ch;
	}

	public virtual void Transfert_Data(NORBEMEX_PCAD aPCAD, int aId_raccord_gnr)
	{
		// Each assemblage becomes a tank with its own output record. Engine data is used as it is,
		// and extension data is copied into a new engine data object. Any other type raises
		// SimulationException.
		IEnumerator<NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD> assemblages = aPCAD.IAssemblage_Ballon_Decentralise_PCAD_Iterator;
		while (assemblages.MoveNext())
		{
			COMETH_Data_Assemblage_Ballon_Decentralise_PCAD dataAssemblage;
			if (assemblages.Current is COMETH_Data_Assemblage_Ballon_Decentralise_PCAD)
			{
				dataAssemblage = assemblages.Current as COMETH_Data_Assemblage_Ballon_Decentralise_PCAD;
			}
			else
			{
				if (!(assemblages.Current is IData_Ballon_Decentralise_Extension))
				{
					throw new SimulationException("L'assemblage PCAD n'est pas pris en charge");
				}
				dataAssemblage = new COMETH_Data_Assemblage_Ballon_Decentralise_PCAD();
				dataAssemblage.Copy(assemblages.Current);
			}
			COMETH_Data_Sortie_Ballon_PCAD sortieBallon = new COMETH_Data_Sortie_Ballon_PCAD();
			sortieBallon.Index = dataAssemblage.Index;
			sortieBallon.Data_Sortie_Generateur.Index = aPCAD.IBoucle_solaire.Index;
			sortieBallon.Name = dataAssemblage.Name;
			// The output record is added to the collection before the tank is built, so it is kept
			// even if the next type check throws.
			this.m_Data_Sortie_PCAD.Data_Sortie_Ballon_Distribution_PCAD_Collection.Add(sortieBallon);
			COMETH_Ballon_Decentralise_PCAD ballon;
			if (assemblages.Current is COMETH_Data_Assemblage_Ballon_Decentralise_PCAD)
			{
				ballon = new COMETH_Ballon_Decentralise_PCAD(dataAssemblage, sortieBallon, 0, aId_raccord_gnr);
			}
			else
			{
				if (!(assemblages.Current is IData_Ballon_Decentralise_Extension))
				{
					throw new SimulationException("Ce type d'assemblage n'est pas pris en charge");
				}
				ballon = new COMETH_Ballon_Decentralise_PCAD_Extension(dataAssemblage, sortieBallon, 0, aId_raccord_gnr);
				(ballon as COMETH_Ballon_Decentralise_PCAD_Extension).Extension = ExtensionsManager.AjouteBallonDecentralisePCADAuMoteur(assemblages.Current);
			}
			// CESCI tanks take this generator's position and CESCAI tanks a fixed position of
			// 1. For any other type the tank is added without its data transfer.
			if (this.m_Type_PCAD == E_Type_PCAD.CESCI)
			{
				ballon.Transfert_Data(dataAssemblage, sortieBallon, this.m_Pos_Gen, aId_raccord_gnr);
			}
			else if (this.m_Type_PCAD == E_Type_PCAD.CESCAI)
			{
				ballon.Transfert_Data(dataAssemblage, sortieBallon, 1, aId_raccord_gnr);
			}
			this.m_Ballon_Decentralise_PCAD_Collection.Add(ballon);
		}
	}

	private void CCOMETH_PCAD_OnInitialization(object sender, EventArgs e)
	{
		this.Init();
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			// The first ECS distribution's primary mean temperature becomes the first thermostat's
			// maximum. Every tank must therefore have at least one ECS distribution and one
			// thermostat.
			ballon.Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].theta_ecs_max = ballon.Distribution_Intergroupe_ECS_Collection[0].theta_moy_prim_e;
			ballon.Pos_Gen = this.m_Pos_Gen;
		}
	}

	private void Init()
	{
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			ballon.Distribution_Intergroupe_ECS_Collection.Init();
			// Heating distributions are initialized only for tanks that supply heating, alone or
			// with ECS.
			if (ballon.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.Chauffage && ballon.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
			{
				continue;
			}
			ballon.Distribution_Intergroupe_Chaud_Collection.Init();
		}
		if (this.m_Type_PCAD == E_Type_PCAD.CESCAI)
		{
			// For CESCAI the centralised tank is read here, so it must be assigned before
			// initialization.
			this.m_Ballon_Centralise_PCAD.Distribution_Intergroupe_ECS_Collection.Init();
		}
		// The surface ratios must be ready before any hourly demand ratio is computed, because
		// they are the fallback when demand is zero.
		this.Calcul_Ratio_Repartition_Surfaciques_ECS();
		this.Calcul_Ratio_Repartition_Surfaciques_Chaud();
		this.Calcul_Ratio_Repartition_Ensemble();
		foreach (int groupe in this.m_List_Gr_ECS)
		{
			// Fresh per-group matrices are made only for ECS groups. Repartition_Conso also reads
			// entries for heating groups, so those groups need an entry too.
			this.m_Q_Cef_PCAD_gr[groupe] = new COMETH_Matrice_Consommation();
			this.m_Q_Cep_PCAD_gr[groupe] = new COMETH_Matrice_Consommation();
			this.m_Data_Sortie_PCAD.O_List_Gr_Ecs.Add(groupe);
		}
	}

	private void Calcul_Ratio_Repartition_Surfaciques_ECS()
	{
		double surfaceTotale = 0.0;
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			foreach (IMoteur_Distribution_Intergroupe_ECS distribution in ballon.Distribution_Intergroupe_ECS_Collection)
			{
				foreach (IMoteur_Distribution_Groupe_ECS distributionGroupe in distribution.Dist_Second_ECS_Collection)
				{
					// Every group starts at 0 first, so the += below works for a group that is
					// reached through several distributions.
					this.m_Rat_Surf_Gr_PCAD[distributionGroupe.Groupe.Index] = 0.0;
				}
			}
		}
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			foreach (IMoteur_Distribution_Intergroupe_ECS distribution in ballon.Distribution_Intergroupe_ECS_Collection)
			{
				surfaceTotale += distribution.Adess_e;
			}
		}
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			foreach (IMoteur_Distribution_Intergroupe_ECS distribution in ballon.Distribution_Intergroupe_ECS_Collection)
			{
				foreach (IMoteur_Distribution_Groupe_ECS distributionGroupe in distribution.Dist_Second_ECS_Collection)
				{
					// Each group adds its emitter surface over the total Adess_e of all ECS
					// distributions. For example, with a total of 100 and a group reached twice
					// with 30 and 20, the ratio is 0.5.
					this.m_Rat_Surf_Gr_PCAD[distributionGroupe.Groupe.Index] += distributionGroupe.Emetteur_ECS.agr_em_e / surfaceTotale;
				}
			}
		}
	}

	private void Calcul_Ratio_Repartition_Surfaciques_Chaud()
	{
		double surfaceTotale = 0.0;
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			foreach (IMoteur_Distribution_Intergroupe_Chaud distribution in ballon.Distribution_Intergroupe_Chaud_Collection)
			{
				surfaceTotale += distribution.Ges_Reg_Primaire_Chaud.Adess;
			}
		}
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			foreach (IMoteur_Distribution_Intergroupe_Chaud distribution in ballon.Distribution_Intergroupe_Chaud_Collection)
			{
				foreach (KeyValuePair<int, double> ratioGroupe in distribution.Ges_Reg_Primaire_Chaud.Rat_Bes_Gr)
				{
					// Every group named in a distribution's Rat_Bes_Gr gets that distribution's
					// share of the total Adess, for example 60 / 100 = 0.6. This is an assignment,
					// so a group named by several distributions keeps the last share.
					this.m_Rat_Surf_Gr_Ch_PCAD[ratioGroupe.Key] = distribution.Ges_Reg_Primaire_Chaud.Adess / surfaceTotale;
				}
			}
		}
	}

	private void Calcul_Ratio_Repartition_Ensemble()
	{
		double volumeTotal = 0.0;
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			int zone = ballon.Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].z;
			// Only the volume of the zone that the first thermostat regulates counts, multiplied
			// by the number of tanks. For example, 200 × 2 = 400 and 100 × 1 = 100 give ratios of
			// 0.8 and 0.2.
			volumeTotal += ballon.Assemblage_Ballon_Generique.Ballon_Stockage[0].v_z[zone] * ballon.nb_sto_b;
		}
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			int zone = ballon.Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].z;
			this.m_Rat_PCAD[ballon.Index] = ballon.Assemblage_Ballon_Generique.Ballon_Stockage[0].v_z[zone] * ballon.nb_sto_b / volumeTotal;
		}
	}

	protected void Init_Variables()
	{
		this.m_Q_Cef_Gen.Clear();
	}

	protected void Calcul_Besoins_Ballon_Decentralise()
	{
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			ballon.Distribution_Intergroupe_ECS_Collection.Run();
			ballon.Send_Donnnes_Aux_Groupes_Distri_ECS();
			// The primary ECS demand plus the carried-over amount is spread evenly over the tanks.
			// For example, (600 + 0) / 3 = 200 per tank. The carry-over is then reset so it counts
			// only once.
			ballon.Qw_sto_unit_e = (ballon.Distribution_Intergroupe_ECS_Collection[0].Phi_Sys_Prim_Ecs + ballon.Qw_report) / ballon.nb_sto_b;
			ballon.Qw_report = 0.0;
			if (ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage || ballon.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
			{
				ballon.Distribution_Intergroupe_Chaud_Collection.Run();
				ballon.Send_Donnnes_Aux_Groupes_Distri_Chaud();
				// For heating, only the demand is divided by the number of tanks, and the previous
				// hour's carry-over is then added whole before being reset.
				ballon.Qreq_tot_ch = ballon.Distribution_Intergroupe_Chaud_Collection[0].Phi_Sys_Prim / ballon.nb_sto_b;
				ballon.Qreq_tot_ch += ballon.Q_rep_Ch_h_1;
				ballon.Q_rep_Ch_h_1 = 0.0;
			}
		}
	}

	protected void Calcul_Ratio_Besoins_ECS()
	{
		this.m_Q_req_Ecs_Tot = 0.0;
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			foreach (IMoteur_Distribution_Intergroupe_ECS distribution in ballon.Distribution_Intergroupe_ECS_Collection)
			{
				foreach (IMoteur_Distribution_Groupe_ECS distributionGroupe in distribution.Dist_Second_ECS_Collection)
				{
					this.m_Rat_Bes_Gr_PCAD[distributionGroupe.Groupe.Index] = 0.0;
				}
			}
		}
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			foreach (IMoteur_Distribution_Intergroupe_ECS distribution in ballon.Distribution_Intergroupe_ECS_Collection)
			{
				// The total is the required secondary ECS demand of every distribution.
				this.m_Q_req_Ecs_Tot += distribution.Dist_Second_ECS_Collection.Phi_ds_req_Ecs;
			}
		}
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			foreach (IMoteur_Distribution_Intergroupe_ECS distribution in ballon.Distribution_Intergroupe_ECS_Collection)
			{
				foreach (IMoteur_Distribution_Groupe_ECS distributionGroupe in distribution.Dist_Second_ECS_Collection)
				{
					if (this.m_Q_req_Ecs_Tot > 0.0)
					{
						// For example, a group drawing 250 out of a total of 1000 gets 0.25. The
						// continue skips the surface fallback below.
						this.m_Rat_Bes_Gr_PCAD[distributionGroupe.Groupe.Index] += distributionGroupe.Phi_Sys_2nd_Ecs / this.m_Q_req_Ecs_Tot;
						continue;
					}
					// With no ECS demand this hour, the group keeps its surface ratio.
					this.m_Rat_Bes_Gr_PCAD[distributionGroupe.Groupe.Index] = this.m_Rat_Surf_Gr_PCAD[distributionGroupe.Groupe.Index];
				}
			}
		}
	}

	protected void Calcul_Ratio_Besoins_Chaud()
	{
		this.m_Q_req_Chaud_Tot = 0.0;
		foreach (int groupe in this.m_List_Gr_Chaud)
		{
			this.m_Rat_Bes_Gr_Ch_PCAD[groupe] = 0.0;
		}
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			foreach (IMoteur_Distribution_Intergroupe_Chaud distribution in ballon.Distribution_Intergroupe_Chaud_Collection)
			{
				this.m_Q_req_Chaud_Tot += distribution.Ges_Reg_Primaire_Chaud.Phi_ds_req;
			}
		}
		if (this.m_Q_req_Chaud_Tot > 0.0)
		{
			foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
			{
				foreach (IMoteur_Distribution_Intergroupe_Chaud distribution in ballon.Distribution_Intergroupe_Chaud_Collection)
				{
					// For example, a primary demand of 600 out of a total of 1000 gives a share of
					// 0.6.
					this.m_Rat_Bes_Gen_Ch[distribution.Index] = distribution.Phi_Sys_Prim / this.m_Q_req_Chaud_Tot;
				}
			}
			foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
			{
				foreach (IMoteur_Distribution_Intergroupe_Chaud distribution in ballon.Distribution_Intergroupe_Chaud_Collection)
				{
					foreach (KeyValuePair<int, double> ratioGroupe in distribution.Ges_Reg_Primaire_Chaud.Rat_Bes_Gr)
					{
						// The group ratio within the distribution is scaled by the distribution's
						// share, for example 0.5 × 0.6 = 0.3. Every key in Rat_Bes_Gr must also
						// appear in List_Gr_Chaud, because the entry is set to 0 only there.
						this.m_Rat_Bes_Gr_Ch_PCAD[ratioGroupe.Key] += ratioGroupe.Value * this.m_Rat_Bes_Gen_Ch[distribution.Index];
					}
				}
			}
		}
		else
		{
			foreach (int groupe in this.m_List_Gr_Chaud)
			{
				this.m_Rat_Bes_Gr_Ch_PCAD[groupe] = this.m_Rat_Surf_Gr_Ch_PCAD[groupe];
			}
		}
	}

	public void Calcul_Temperatures_Fonctionnement_Appoint()
	{
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			// Tanks without heating distributions keep their downstream temperature.
			if (ballon.Distribution_Intergroupe_Chaud_Collection.Count <= 0)
			{
				continue;
			}
			if (ballon.Distribution_Intergroupe_Chaud_Collection[0].Ges_Reg_Primaire_Chaud.Type_Prim == RT_Type_2nd.Reseau_Distribution_Hydraulique)
			{
				ballon.Theta_Aval_Ch = 0.0;
				double sommeRatios = 0.0;
				foreach (IMoteur_Distribution_Intergroupe_Chaud distribution in ballon.Distribution_Intergroupe_Chaud_Collection)
				{
					// This is the demand-weighted mean of the equivalent downstream air
					// temperatures. For example, shares 0.6 at 50 and 0.4 at 40 give 46. If the
					// shares sum to 0 the result stays 0. This branch does not update
					// Theta_Aval_Ch_h_1.
					ballon.Theta_Aval_Ch += this.m_Rat_Bes_Gen_Ch[distribution.Index] * distribution.Ges_Reg_Primaire_Chaud.Theta_air_aval_eq;
					sommeRatios += this.m_Rat_Bes_Gen_Ch[distribution.Index];
				}
				if (sommeRatios > 0.0)
				{
					ballon.Theta_Aval_Ch /= sommeRatios;
				}
				this.m_Theta_aval_ch = ballon.Theta_Aval_Ch;
				continue;
			}
			else if (this.m_Type_Gest_Ch == E_Type_Gestion_Chaud.Fonctionnement_Temperature_Moyenne_Constante)
			{
				ballon.Theta_Aval_Ch = this.m_Theta_Wm_Ch;
			}
			else if (this.m_Irelance_Ch)
			{
				ballon.Theta_Aval_Ch = ballon.Distribution_Intergroupe_Chaud_Collection.Theta_Max_Ch;
			}
			else if (ballon.Qreq_tot_ch == 0.0 && ballon.Q_rep_Ch_h_1 > 0.0)
			{
				ballon.Theta_Aval_Ch = ballon.Theta_Aval_Ch_h_1;
			}
			else
			{
				ballon.Theta_Aval_Ch = ballon.Distribution_Intergroupe_Chaud_Collection.Max_Theta_moy;
			}
			ballon.Theta_Aval_Ch_h_1 = ballon.Theta_Aval_Ch;
			// m_Theta_aval_ch ends up holding the value of the last tank that has heating.
			this.m_Theta_aval_ch = ballon.Theta_Aval_Ch;
		}
	}

	/// <summary>
	/// Both flags are set if any heating group asks for a relaunch or has an effective
	/// authorisation. This must run before Calcul_Temperatures_Fonctionnement_Appoint, which reads
	/// m_Irelance_Ch.
	/// </summary>
	protected void Indicateur_Relance_Saison_Ch()
	{
		this.m_Irelance_Ch = false;
		this.m_Aut_Ch = false;
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			foreach (IMoteur_Distribution_Intergroupe_Chaud distribution in ballon.Distribution_Intergroupe_Chaud_Collection)
			{
				foreach (IMoteur_Distribution_Groupe_Chaud distributionGroupe in distribution.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection)
				{
					if (distributionGroupe.Gestion_Regulation_Chaud.Irelance)
					{
						this.m_Irelance_Ch = true;
					}
					if (distributionGroupe.Gestion_Regulation_Chaud.Aut_Ch_Eff > 0)
					{
						this.m_Aut_Ch = true;
					}
				}
			}
		}
	}

	public virtual void Run()
	{
	}

	/// <summary>
	/// Each group matrix is emptied and then receives the generator's total line for the function,
	/// scaled by the group's demand ratio. For example, an ECS total of 1000 with a ratio of 0.25
	/// gives 250. m_Q_Cef_Gen must be filled before this runs.
	/// </summary>
	protected void Repartition_Conso()
	{
		foreach (int groupe in this.m_List_Gr_ECS)
		{
			this.m_Q_Cef_PCAD_gr[groupe].Clear();
		}
		foreach (int groupe in this.m_List_Gr_Chaud)
		{
			this.m_Q_Cef_PCAD_gr[groupe].Clear();
		}
		foreach (int groupe in this.m_List_Gr_ECS)
		{
			this.m_Q_Cef_Gen.AddLineTo(E_Fonction_Generateur.ECS, this.m_Q_Cef_PCAD_gr[groupe]);
			this.m_Q_Cef_PCAD_gr[groupe].Multiply_Line(E_Fonction_Generateur.ECS, this.m_Rat_Bes_Gr_PCAD[groupe]);
		}
		foreach (int groupe in this.m_List_Gr_Chaud)
		{
			this.m_Q_Cef_Gen.AddLineTo(E_Fonction_Generateur.Chauffage, this.m_Q_Cef_PCAD_gr[groupe]);
			this.m_Q_Cef_PCAD_gr[groupe].Multiply_Line(E_Fonction_Generateur.Chauffage, this.m_Rat_Bes_Gr_Ch_PCAD[groupe]);
		}
		// At least one subscriber must be attached, because the event is invoked without a null
		// check.
		this.Broadcast_Conso_PCAD(this.m_Q_Cef_PCAD_gr);
	}

	public void Send_Pertes_Solaires_Aux_Groupes()
	{
		foreach (int groupe in this.m_List_Gr_ECS)
		{
			double ratio = this.m_Rat_Surf_Gr_PCAD[groupe];
			// The solar loop's loss is split by surface share. For example, 0.4 × 500 = 200 for
			// the group.
			this.m_Phi_gen_amb[groupe] = ratio * this.m_Boucle_solaire.Phi_vc;
		}
		this.Broadcast_Pertes_PCAD_amb(this.m_Phi_gen_amb);
	}

	protected virtual void Injecte_Data_Sortie(object sender, EventArgs e)
	{
		int heure = this.Cadenceur.T_Simul.Valeur;
		foreach (KeyValuePair<int, double> ratioGroupe in this.m_Rat_Bes_Gr_PCAD)
		{
			// The current hour's ratios are added with Add, so running this twice in the same hour
			// fails on duplicate group keys.
			this.m_Data_Sortie_PCAD.O_Rat_Bes_Gr_Ecs[heure].Add(ratioGroupe.Key, ratioGroupe.Value);
		}
	}
}
