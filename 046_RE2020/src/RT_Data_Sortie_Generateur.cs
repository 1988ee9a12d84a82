/*
 * Carries the output figures of one generator: annual doubles, twelve-slot monthly arrays,
 * int-keyed dictionaries, load-hour counters and a few flags and identifiers. There is no
 * computing logic here. Other code writes into the members, and the constructor only allocates the
 * monthly arrays and every dictionary so that writers can index or add without null checks.
 * Instances are collected in the generator lists of RT_Data_Sortie_Generation, RT_Data_Sortie_PCAD
 * and RT_Data_Sortie_Production_Stockage.
 */
#region Using
using static RE2020.Core.COMETH_Status;
using RE2020.Services;
using System.Collections.Generic;
#endregion

namespace RE2020
{
	public class RT_Data_Sortie_Generateur : RT_Data_Sortie_Base
	{
		#region Proprietees : Shorthes


		#region Résultats bruts

		/// <summary>
		/// These are plain internal fields. Each stays at the default of its type until calculation
		/// code assigns it, and nothing here checks or links them.
		/// </summary>
		internal double O_SREF;

		internal double O_Cef_ch_annuel;

		internal double O_Cef_fr_annuel;

		internal double O_Cef_ecs_annuel;

		internal double O_Cep_ch_annuel;

		internal double O_Cep_fr_annuel;

		internal double O_Cep_ecs_annuel;

		/// <summary>
		/// Although this is a field, the constructor allocates it with twelve slots, like
		/// O_Cef_aux_mois. A caller can still replace it with an array of another length.
		/// </summary>
		internal double[] O_Cep_aux_mois;

		internal double O_Cep_aux_annuel;

		internal double[] O_Cef_aux_mois;

		internal double O_fou_generateur;

		internal double Cep_nr_ch_ecs_ven;

		internal double Cep_generateur_ch_fr_ecs_ecl_aux_annuel;

		internal double lRat_ch_gen;

		internal double lRat_ecs_gen;

		internal double lRat_ch_ecs_gen;

		internal double O_Eef_fou_ch;

		internal double O_Eef_fou_fr;

		internal double O_Eef_fou_ecs;

		internal double O_Eef_prelec;

		internal double O_Eep_prelec;

		internal double O_n_eff_ch_an;

		internal double O_n_eff_fr_an;

		internal double O_n_eff_ecs_an;

		internal double O_Cef_gaz;

		internal double O_Cef_Ch_comb_annuel;

		internal double O_Cef_ECS_comb_annuel;

		internal double O_Cef_fod;

		internal double O_Cef_boi;

		internal RT_TypesCombustiblesBois TypeCombustibleBois;

		internal double O_Cef_ele;

		internal double O_Cef_rdc;

		internal double O_Cep_gaz;

		internal double O_Cep_fod;

		internal double O_Cep_boi;

		internal double O_Cep_ele;

		internal double O_Cep_rdc;

		internal bool IsBoucleSolaire;

		internal double Pn_th_coge;

		internal double R_activ_Prelec;

		internal E_Cogeneration_Appoint_Separe_Integre Id_app_inte;

		internal E_Id_En_Gen O_Id_En_Gen;

		internal int IdGeneration;

		internal int nb_assembl;

		internal string ProdElecName;

		/// <summary>
		/// Unlike the monthly arrays, ProdElecEcs, ProdElecCh and ProdElecFr are not allocated by
		/// the constructor, so they stay null until assigned.
		/// </summary>
		internal double[] ProdElecEcs;

		internal double[] ProdElecCh;

		internal double[] ProdElecFr;

		/// <summary>
		/// XmlIgnore excludes this flag from System.Xml.Serialization output; it defaults to false.
		/// </summary>
		[System.Xml.Serialization.XmlIgnoreAttribute]
		internal bool Is_Generateur_Poel;

		#endregion

		/// <summary>
		/// The monthly arrays have a private setter, so only the constructor assigns them. Callers
		/// fill the twelve slots in place, index 0 to 11, and cannot swap in a different array.
		/// </summary>
		internal double[] O_Cef_ch_mois { get; private set; }

		internal double[] O_Cef_fr_mois { get; private set; }

		internal double[] O_Cef_ecs_mois { get; private set; }

		internal double[] O_Cep_ch_mois { get; private set; }

		internal double[] O_Cep_fr_mois { get; private set; }

		internal double[] O_Cep_ecs_mois { get; private set; }

		/// <summary>
		/// This annual total is a stored auto-property and is not computed from O_Cef_aux_mois.
		/// </summary>
		internal double O_Cef_aux_annuel { get; set; }

		/// <summary>
		/// Readable from outside the assembly but writable only inside it; the constructor sets
		/// both ratios to 0.
		/// </summary>
		public double ratioCH_generation { get; internal set; }

		public double ratioECS_generation { get; internal set; }

		public bool IsChaudiereGaz { get; set; }

		internal E_Combustible_Gaz Combustible_Gaz { get; set; }

		/// <summary>
		/// These dictionaries are created empty in the constructor and have a private setter, so
		/// the same instances live for the whole object. A key exists only after some caller adds
		/// it, and reading a missing key with the indexer throws KeyNotFoundException.
		/// </summary>
		internal Dictionary<int, double> O_Cef_ch_bat { get; private set; }

		internal Dictionary<int, double> O_Cef_Ch_comb_coge_bat { get; private set; }

		internal Dictionary<int, double> O_Cef_ECS_comb_coge_bat { get; private set; }

		#region Résultats du calcul d'énergie par bâtiment 

		internal Dictionary<int, double> O_Cef_fr_bat { get; private set; }
		internal Dictionary<int, double> O_Cef_ecs_bat { get; private set; }
		internal Dictionary<int, double> O_Cep_ch_bat { get; private set; }
		internal Dictionary<int, double> O_Cep_fr_bat { get; private set; }
		internal Dictionary<int, double> O_Cep_ecs_bat { get; private set; }

		internal Dictionary<int, double> O_Ef_prelec_bat_annuel { get; private set; }

		internal Dictionary<int, double> O_Ef_prelec_Ch_bat_annuel { get; private set; }

		internal Dictionary<int, double> O_Ef_prelec_ECS_bat_annuel { get; private set; }

		/// <summary>
		/// Each value is an RT_Data_Sortie_Mensuelle_Collection, which starts with twelve entries
		/// for Mois 1 to 12, so position 0 of a value is month 1. The dictionary itself starts
		/// empty.
		/// </summary>
		internal Dictionary<int, RT_Data_Sortie_Mensuelle_Collection> O_Ef_prelec_bat_mois { get; private set; }

		/// <summary>
		/// These two properties are settable, and their double[] values are never allocated here,
		/// so each array's length is whatever the adding code chooses.
		/// </summary>
		internal Dictionary<int, double[]> O_Ef_prelec_ecs_bat { get; set; }

		internal Dictionary<int, double[]> O_Ef_prelec_ch_bat { get; set; }

		internal Dictionary<int, RT_Data_Sortie_Mensuelle_Collection> O_Ef_prelec_Ch_bat_mois { get; private set; }

		internal Dictionary<int, RT_Data_Sortie_Mensuelle_Collection> O_Ef_prelec_ECS_bat_mois { get; private set; }

		/// <summary>
		/// The _zone dictionaries follow the same pattern: keyed by int, created empty by the
		/// constructor and not replaceable after it.
		/// </summary>
		internal Dictionary<int, double> O_Cef_ch_zone { get; private set; }
		internal Dictionary<int, double> O_Cef_fr_zone { get; private set; }
		internal Dictionary<int, double> O_Cef_ecs_zone { get; private set; }
		internal Dictionary<int, double> O_Cep_ch_zone { get; private set; }
		internal Dictionary<int, double> O_Cep_fr_zone { get; private set; }
		internal Dictionary<int, double> O_Cep_ecs_zone { get; private set; }
		#endregion
		internal bool O_IsRd_Chaleur { get; set; }

		internal bool O_IsGen_Thermo { get; set; }

		/// <summary>
		/// XmlIgnore drops this public property, and Id_Fou_Gen below, from
		/// System.Xml.Serialization output.
		/// </summary>
		[System.Xml.Serialization.XmlIgnoreAttribute]
		public RT_Oui_Non Is_Cogeneration { get; set; }

		/// <summary>
		/// There are twelve counters for each suffix (_ch, _fr, _ECS): 0, ten ranges from 0_10 to
		/// 90_100, and HF. They are independent auto-properties; nothing here fills them, sums them
		/// or checks their totals.
		/// </summary>
		public double Nbhcharge_0_ch { get; set; }

		public double Nbhcharge_0_10_ch { get; set; }

		public double Nbhcharge_10_20_ch { get; set; }

		public double Nbhcharge_20_30_ch { get; set; }

		public double Nbhcharge_30_40_ch { get; set; }

		public double Nbhcharge_40_50_ch { get; set; }

		public double Nbhcharge_50_60_ch { get; set; }

		public double Nbhcharge_60_70_ch { get; set; }

		public double Nbhcharge_70_80_ch { get; set; }

		public double Nbhcharge_80_90_ch { get; set; }

		public double Nbhcharge_90_100_ch { get; set; }

		public double Nbhcharge_HF_ch { get; set; }

		public double Nbhcharge_0_fr { get; set; }

		public double Nbhcharge_0_10_fr { get; set; }

		public double Nbhcharge_10_20_fr { get; set; }

		public double Nbhcharge_20_30_fr { get; set; }

		public double Nbhcharge_30_40_fr { get; set; }

		public double Nbhcharge_40_50_fr { get; set; }

		public double Nbhcharge_50_60_fr { get; set; }

		public double Nbhcharge_60_70_fr { get; set; }

		public double Nbhcharge_70_80_fr { get; set; }

		public double Nbhcharge_80_90_fr { get; set; }

		public double Nbhcharge_90_100_fr { get; set; }

		public double Nbhcharge_HF_fr { get; set; }

		public double Nbhcharge_0_ECS { get; set; }

		public double Nbhcharge_0_10_ECS { get; set; }

		public double Nbhcharge_10_20_ECS { get; set; }

		public double Nbhcharge_20_30_ECS { get; set; }

		public double Nbhcharge_30_40_ECS { get; set; }

		public double Nbhcharge_40_50_ECS { get; set; }

		public double Nbhcharge_50_60_ECS { get; set; }
		 
		public double Nbhcharge_60_70_ECS { get; set; }

		public double Nbhcharge_70_80_ECS { get; set; }

		public double Nbhcharge_80_90_ECS { get; set; }

		public double Nbhcharge_90_100_ECS { get; set; }

		public double Nbhcharge_HF_ECS { get; set; }

		public double Q_fou_3_postes { get; set; }
		
		[System.Xml.Serialization.XmlIgnoreAttribute]
		public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }

		public bool IsReliePrechauffageCW { get; set; }

		public int NbReports_ECS { get; set; }
		#endregion

		#region Constructeur(s) / Destructeur
		/// <summary>
		/// The constructor allocates storage only: every scalar keeps its default and every
		/// dictionary starts with zero keys.
		/// </summary>
		public RT_Data_Sortie_Generateur()
		{
			// Creates eight arrays of exactly twelve zeros, so monthly values written at index 0
			// to 11 need no further allocation.
			O_Cef_ch_mois = new double[12];
			O_Cef_fr_mois = new double[12];
			O_Cef_ecs_mois = new double[12];
			O_Cef_aux_mois = new double[12];
			O_Cep_ch_mois = new double[12];
			O_Cep_fr_mois = new double[12];
			O_Cep_ecs_mois = new double[12];
			O_Cep_aux_mois = new double[12];

			#region Initialisation des dictionnaires par bâtiment

			O_Cep_ch_bat = new Dictionary<int, double>();
			O_Cep_fr_bat = new Dictionary<int, double>();
			O_Cep_ecs_bat = new Dictionary<int, double>();

			O_Cef_ch_bat = new Dictionary<int, double>();
			
			O_Cef_fr_bat = new Dictionary<int, double>();
			O_Cef_ecs_bat = new Dictionary<int, double>();

			O_Ef_prelec_bat_annuel = new Dictionary<int, double>();
			O_Ef_prelec_bat_mois = new Dictionary<int, RT_Data_Sortie_Mensuelle_Collection>();

			O_Ef_prelec_Ch_bat_annuel = new Dictionary<int, double>();
			O_Ef_prelec_ECS_bat_annuel = new Dictionary<int, double>();
			O_Ef_prelec_Ch_bat_mois = new Dictionary<int, RT_Data_Sortie_Mensuelle_Collection>();
			O_Ef_prelec_ECS_bat_mois = new Dictionary<int, RT_Data_Sortie_Mensuelle_Collection>();

			O_Cef_Ch_comb_coge_bat = new Dictionary<int, double>();
			O_Cef_ECS_comb_coge_bat = new Dictionary<int, double>();

			// Only the dictionaries are created here; any array stored as a value must be supplied
			// by the code that adds it.
			O_Ef_prelec_ch_bat = new Dictionary<int, double[]>();
			O_Ef_prelec_ecs_bat = new Dictionary<int, double[]>();
			#endregion

			#region Initialisation des dictionnaires par zone

			O_Cep_ch_zone = new Dictionary<int, double>();
			O_Cep_fr_zone = new Dictionary<int, double>();
			O_Cep_ecs_zone = new Dictionary<int, double>();
			O_Cef_ch_zone = new Dictionary<int, double>();
			O_Cef_fr_zone = new Dictionary<int, double>();
			O_Cef_ecs_zone = new Dictionary<int, double>();
			#endregion

			ratioCH_generation =0;
			ratioECS_generation = 0;
		}
		#endregion
	}
}
