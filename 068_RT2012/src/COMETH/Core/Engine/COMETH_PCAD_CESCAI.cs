// Brought from 046_RE2020 (Core/Engine/COMETH_PCAD_CESCAI.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using RT2012.Extensions.Distribution_Intergroupe_ECS;

namespace COMETH;

	
/// <summary>
/// Adds a centralised storage tank, m_Ballon_Centralise_PCAD, in front of the decentralised tanks
/// of the base class. Each hour the central tank's available energy is shared out among the
/// decentralised tanks. The solar energy they take is then removed from the central tank, and the
/// solar loop recharges the central tank.
/// </summary>
public class COMETH_PCAD_CESCAI : COMETH_PCAD
{
	/// <summary>
	/// Builds an output record for the central tank and adds it to the collection of tank output
	/// records. The record is indexed by the tank assembly, its generator part by aPCAD.Index, and
	/// it is then handed to the new central tank object.
	/// </summary>
	public COMETH_PCAD_CESCAI(NORBEMEX_PCAD aPCAD, COMETH_Data_Sortie_PCAD aData_Sortie_PCAD, int aId_raccord_gnr)
		: base(aPCAD, aData_Sortie_PCAD, aId_raccord_gnr)
	{
		COMETH_Data_Sortie_Ballon_PCAD sortieBallon = new COMETH_Data_Sortie_Ballon_PCAD();
		sortieBallon.Index = aPCAD.IAssemblage_Ballon_Centralise_PCAD.Index;
		sortieBallon.Data_Sortie_Generateur.Index = aPCAD.Index;
		sortieBallon.Name = aPCAD.IAssemblage_Ballon_Centralise_PCAD.Name;
		this.m_Data_Sortie_PCAD.Data_Sortie_Ballon_Distribution_PCAD_Collection.Add(sortieBallon);
		this.m_Ballon_Centralise_PCAD = new COMETH_Ballon_Centralise_PCAD(aPCAD.IAssemblage_Ballon_Centralise_PCAD, sortieBallon, 0, 0);
	}

	public override void Transfert_Data(NORBEMEX_PCAD aPCAD, int aId_raccord_gnr)
	{
		base.Transfert_Data(aPCAD, aId_raccord_gnr);
		// Runs after the base transfer, so the central tank receives m_Pos_Gen and the connection
		// id as they stand once the base class has taken its data.
		this.m_Ballon_Centralise_PCAD.Transfert_Data(aPCAD.IAssemblage_Ballon_Centralise_PCAD, this.m_Pos_Gen, aId_raccord_gnr);
	}

	public override void Run()
	{
		this.Init_Variables();
		this.Calcul_Besoins_Ballon_Decentralise();
		this.Calcul_Ratio_Besoins_ECS();
		this.Calcul_Ratio_Besoins_Chaud();
		this.Calcul_Temperatures_Fonctionnement_Appoint();
		this.Indicateur_Relance_Saison_Ch();
		this.m_Ballon_Centralise_PCAD.Calcul_Energie_Contenue();
		// Computed once before the loop, so every decentralised tank draws on the same pool for
		// this hour.
		double energieDisponible = this.m_Ballon_Centralise_PCAD.Calcul_Energie_Disponible_Distribution_Intergroupe();
		this.m_Ballon_Decentralise_PCAD_Collection.Calcul_Volume_Puise();
		double energieSolaireFournie = 0.0;
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			ballon.Q_Cef_Ecs.Clear();
			ballon.Q_Cef_Ch.Clear();
			ballon.Init_Variables();
			foreach (IMoteur_Distribution_Intergroupe_ECS distribution in ballon.Distribution_Intergroupe_ECS_Collection)
			{
				// Each intergroup distribution of the tank takes the central tank's last-zone
				// temperature as its input temperature.
				distribution.Calcul_Theta_moy_prim_e(this.m_Ballon_Centralise_PCAD.Theta_bz_Derniere_Zone);
			}
			ballon.Calcul_Pertes();
			ballon.Injecte_Pertes_Data_Sortie();
			// The tank's share of the pool is split per unit. For example, ratio 0.25, 40
			// available and nb_sto_b 2 give 0.25 × 40 / 2 = 5 per unit.
			ballon.Calcul_Energie_Fournie_Ballon_Decentralise(this.m_Rat_PCAD[ballon.Index] * energieDisponible / ballon.nb_sto_b);
			ballon.Injection_Puissance_Requise_dans_la_base();
			ballon.Calcul_Temperature_Apres_Puisage();
			ballon.Annule_Pertes_Appoint();
			ballon.Calcul_Puissance_Requise_et_Fournie_par_lappoint(1.0);
			ballon.Injection_Puissance_Fournie_dans_lappoint();
			// Temperature is recomputed a second time, now including the top-up power injected
			// just before.
			ballon.Calcul_Temperature_Apres_Puisage();
			ballon.Assemblage_Ballon_Generique.Ballon_Stockage.Init_Temp_Pas_de_Temps_Suivant();
			ballon.Calcul_Consommation_ECS();
			// ECS consumption of every tank is accumulated, while heating consumption is added
			// only in hours where m_Aut_Ch is set.
			this.m_Q_Cef_Gen.Add(E_Fonction_Generateur.ECS, ballon.Q_Cef_Ecs);
			if (this.m_Aut_Ch)
			{
				ballon.Calcul_Puissance_Chauffage();
				ballon.Calcul_Consommation_Ch();
				this.m_Q_Cef_Gen.Add(E_Fonction_Generateur.Chauffage, ballon.Q_Cef_Ch);
				ballon.Sous_Dimensionnement_Ch();
				// Keeps this hour's Q_rep_Ch, taken after the undersizing check, as the
				// previous-hour value for the next step.
				ballon.Q_rep_Ch_h_1 = ballon.Q_rep_Ch;
			}
			ballon.Send_Pertes_Aux_Groupes();
			// Converts the per-unit solar energy back to the whole tank group. For example, 5 per
			// unit × 2 units adds 10 to the total that is later taken from the central tank.
			energieSolaireFournie += ballon.Q_sol_fou_unit * ballon.nb_sto_b;
		}
		// The decentralised draw is removed before the temperature update, so the solar loop below
		// sees the central tank after draw-off.
		this.m_Ballon_Centralise_PCAD.Soustraction_Puissance(energieSolaireFournie);
		this.m_Ballon_Centralise_PCAD.Calcul_Temperature_Apres_Puisage();
		// The solar loop runs against zone 0 of the central tank's first storage. Its returned
		// power is injected at the tank base before losses and temperature are computed.
		double puissanceSolaire = (this.m_Boucle_solaire as IMoteur_Service_ECS).Run_Ecs(0.0, this.m_Ballon_Centralise_PCAD.Assemblage_Ballon_Generique.Ballon_Stockage[0].Theta_bz[0], 1.0);
		this.m_Ballon_Centralise_PCAD.Injection_Puissance_Fournie_dans_la_base(puissanceSolaire);
		this.m_Ballon_Centralise_PCAD.Calcul_Pertes();
		this.m_Ballon_Centralise_PCAD.Injecte_Pertes_Data_Sortie();
		this.m_Ballon_Centralise_PCAD.Calcul_Temperature_Apres_Puisage();
		this.m_Ballon_Centralise_PCAD.Assemblage_Ballon_Generique.Ballon_Stockage.Init_Temp_Pas_de_Temps_Suivant();
		this.m_Ballon_Centralise_PCAD.Send_Pertes_Aux_Groupes();
		// The solar loop's own ECS consumption is added once, after all tanks.
		this.m_Q_Cef_Gen.Add(E_Fonction_Generateur.ECS, (this.m_Boucle_solaire as IMoteur_Service_ECS).Q_Cef_Ecs);
		this.Repartition_Conso();
		this.Send_Pertes_Solaires_Aux_Groupes();
		_ = this.m_Boucle_solaire.Isr_star;
	}

	protected override void Injecte_Data_Sortie(object sender, EventArgs e)
	{
		// The hour is read before the base writes, and the same slot is used for every output
		// array below.
		int heure = this.Cadenceur.T_Simul.Valeur;
		base.Injecte_Data_Sortie(sender, e);
		this.m_Q_Cef_Gen.CopyTo(this.m_Data_Sortie_PCAD.O_Q_Cef[heure]);
		this.m_Data_Sortie_PCAD.O_P_sol[heure] = this.m_Boucle_solaire.p_sol;
		this.m_Data_Sortie_PCAD.O_Isr_star[heure] = this.m_Boucle_solaire.Isr_star;
		this.m_Data_Sortie_PCAD.O_Qw_sto_unit_e[heure] = this.m_Q_req_Ecs_Tot;
		this.m_Data_Sortie_PCAD.O_Theta_aval_ch[heure] = this.m_Theta_aval_ch;
		this.m_Data_Sortie_PCAD.O_Q_req_Ch_Tot[heure] = this.m_Q_req_Chaud_Tot;
		this.m_Data_Sortie_PCAD.O_Aut_ch[heure] = (this.m_Aut_Ch ? 1 : 0);
		foreach (COMETH_Ballon_Decentralise_PCAD ballon in this.m_Ballon_Decentralise_PCAD_Collection)
		{
			// Records, per decentralised tank, the Id_encl_e value of its distribution collection
			// for this hour.
			ballon.m_Data_Sortie_Generateur.O_Id_encl_e[heure] = ballon.Distribution_Intergroupe_ECS_Collection.Id_encl_e;
		}
	}
}
