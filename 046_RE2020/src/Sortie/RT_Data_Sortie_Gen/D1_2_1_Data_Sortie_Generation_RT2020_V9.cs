/*
 * Holds per-generator and per-generation results of the energy calculation, exposed to COM and
 * written with XmlSerializer. RT_Data_Sortie_Generation lists generators directly and through
 * production-storage entries, each of which lists generators again; RT_Data_Sortie_PCAD keeps its
 * own generator list. RT_Data_Sortie_Generateur carries most of the values: twelve-slot monthly
 * arrays, annual doubles, and integer-keyed dictionaries that its constructor allocates empty or
 * zero-filled. Many of its members are internal and so never reach the XML. Only its public
 * members that are not marked XmlIgnore are serialized, such as the load-hour counters,
 * Q_fou_3_postes and the two public ratio fields.
 */
#region using

using System;
using System.Collections.Generic;
using System.Xml.Serialization;

using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Sortie.RT_Data_Sortie_Periodique;

using System.Runtime.InteropServices;


#endregion using

namespace RE2020.Sortie.RT_Data_Sortie_Gen
{
    #region RT_Data_Sortie_Generateur

    /// <summary>
    /// Class de sorties générateur
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Sortie.RT_Data_Sortie_Gen.RT_Data_Sortie_Generateur")]
    public class RT_Data_Sortie_Generateur : RT_Data_Sortie_Base
    {
        #region constructors

        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Sortie_Generateur() : base()
        {
            // Twelve zero-filled slots per end use. The ch, fr and ecs arrays have private
            // setters, so other code cannot swap them and fills them by index instead.
            O_Cef_ch_mois = new double[12];
            O_Cef_fr_mois = new double[12];
            O_Cef_ecs_mois = new double[12];
            O_Cef_aux_mois = new double[12];

            O_Cep_ch_mois = new double[12];
            O_Cep_fr_mois = new double[12];
            O_Cep_ecs_mois = new double[12];
            O_Cep_aux_mois = new double[12];

            // Batiment

            O_Cep_ch_bat = new Dictionary<int, double>();
            // These dictionaries and the others below start empty, so reading a key with the
            // indexer before a value is stored throws KeyNotFoundException; TryGetValue or
            // ContainsKey avoids that.
            O_Cep_fr_bat = new Dictionary<int, double>();
            O_Cep_ecs_bat = new Dictionary<int, double>();

            O_Cef_ch_bat = new Dictionary<int, double>();
            O_Cef_fr_bat = new Dictionary<int, double>();
            O_Cef_ecs_bat = new Dictionary<int, double>();

            // The annual values are plain doubles per key. The matching monthly values just below
            // are RT_Data_Sortie_Mensuelle_Collection objects per key.
            O_Ef_prelec_bat_annuel = new Dictionary<int, double>();

            O_Ef_prelec_bat_mois = new Dictionary<int, RT_Data_Sortie_Mensuelle_Collection>();

            O_Ef_prelec_Ch_bat_annuel = new Dictionary<int, double>();
            O_Ef_prelec_ECS_bat_annuel = new Dictionary<int, double>();

            O_Ef_prelec_Ch_bat_mois = new Dictionary<int, RT_Data_Sortie_Mensuelle_Collection>();
            O_Ef_prelec_ECS_bat_mois = new Dictionary<int, RT_Data_Sortie_Mensuelle_Collection>();

            // Per-key combustion consumptions split between heating and ECS, kept apart from the
            // generator-wide O_Cef_Ch_comb_annuel and O_Cef_ECS_comb_annuel scalars.
            O_Cef_Ch_comb_coge_bat = new Dictionary<int, double>();
            O_Cef_ECS_comb_coge_bat = new Dictionary<int, double>();

            // Micro éolienne
            O_Ef_prelec_ch_bat = new Dictionary<int, double[]>();
            // These hold raw double arrays per key rather than monthly collections, and the length
            // of each array is whatever the code that stores it chooses.
            O_Ef_prelec_ecs_bat = new Dictionary<int, double[]>();

            // Zone

            O_Cep_ch_zone = new Dictionary<int, double>();
            // Zone-level counterparts of the building dictionaries, allocated empty in the same
            // way.
            O_Cep_fr_zone = new Dictionary<int, double>();
            O_Cep_ecs_zone = new Dictionary<int, double>();

            O_Cef_ch_zone = new Dictionary<int, double>();
            O_Cef_fr_zone = new Dictionary<int, double>();
            O_Cef_ecs_zone = new Dictionary<int, double>();

            // Ratios de generation
            ratioCH_generation = 0.0;
            // These are public fields, so XmlSerializer writes them as elements even though they
            // are not properties.
            ratioECS_generation = 0.0;

        }

        #endregion constructors

        /// <summary>
        /// Internal, so it is left out of the XML, unlike the public O_SREF of
        /// RT_Data_Sortie_Groupe_E.
        /// </summary>
        internal double O_SREF { get; set; }
        internal double[] O_Cef_ch_mois { get; private set; }
        internal double[] O_Cef_fr_mois { get; private set; }
        internal double[] O_Cef_ecs_mois { get; private set; }
        internal double[] O_Cep_ch_mois { get; private set; }
        internal double[] O_Cep_fr_mois { get; private set; }
        internal double[] O_Cep_ecs_mois { get; private set; }

        /// <summary>
        /// The annual scalars are set on their own. Nothing in this class sums the twelve monthly
        /// slots into them.
        /// </summary>
        internal double O_Cef_ch_annuel { get; set; }
        internal double O_Cef_fr_annuel { get; set; }
        internal double O_Cef_ecs_annuel { get; set; }

        internal double O_Cep_ch_annuel { get; set; }
        internal double O_Cep_fr_annuel { get; set; }
        internal double O_Cep_ecs_annuel { get; set; }

        /// <summary>
        /// Unlike the other monthly arrays, the aux ones have internal setters, so the twelve-slot
        /// arrays made in the constructor can be replaced by an array of another length or by null.
        /// </summary>
        internal double[] O_Cep_aux_mois { get; set; }
        internal double O_Cep_aux_annuel { get; set; }

        internal double[] O_Cef_aux_mois { get; set; }
        internal double O_Cef_aux_annuel { get; set; }

        internal double O_Eef_fou_ch { get; set; }
        internal double O_Eef_fou_fr { get; set; }
        internal double O_Eef_fou_ecs { get; set; }

        internal double O_Eef_prelec { get; set; }
        internal double O_Eep_prelec { get; set; }

        internal double O_n_eff_ch_an { get; set; }
        internal double O_n_eff_fr_an { get; set; }
        internal double O_n_eff_ecs_an { get; set; }

        internal double O_Cef_gaz { get; set; }

        internal double O_Cef_Ch_comb_annuel { get; set; }
        internal double O_Cef_ECS_comb_annuel { get; set; }

        internal double O_Cef_fod { get; set; }
        internal double O_Cef_boi { get; set; }
        internal RT_TypesCombustiblesBois TypeCombustibleBois { get; set; }
        /// <summary>
        /// Public, so it is serialized, while the fuel-type values next to it are internal and are
        /// not.
        /// </summary>
        public bool IsChaudiereGaz { get; set; }

        internal E_Combustible_Gaz Combustible_Gaz { get; set; }

        internal double O_Cef_ele { get; set; }

        /// <summary>
        /// réseau de chaleur
        /// </summary>
        internal double O_Cef_rdc { get; set; }
        internal double O_Cep_gaz { get; set; }
        internal double O_Cep_fod { get; set; }
        internal double O_Cep_boi { get; set; }
        internal double O_Cep_ele { get; set; }
        internal double O_Cep_rdc { get; set; }

        /// <summary>
        /// Allocated in the constructor together with the other building dictionaries, although it
        /// is declared apart from them.
        /// </summary>
        internal Dictionary<int, double> O_Cef_ch_bat { get; private set; }

        /// <summary>
        /// Plain fields rather than properties. The internal ones are skipped by XmlSerializer and
        /// hold 0 until something assigns them.
        /// </summary>
        internal double O_fou_generateur;

        public double ratioCH_generation;
        public double ratioECS_generation;

        /// <summary>
        /// Stocker les consommations énergétiques à retrancher dues à la production locale prise en compte en cogénération :
        /// On pense aux consommations liées à la production d'ECS solaire lorsque l'appoint ES est pris en compte dans le calcul de la Cogen.
        /// </summary>
        internal double Cep_nr_ch_ecs_ven;
        internal double Cep_generateur_ch_fr_ecs_ecl_aux_annuel;

        internal double lRat_ch_gen;
        internal double lRat_ecs_gen;

        internal double lRat_ch_ecs_gen;

        /// <summary>
        /// The constructor sets neither the name nor the three arrays, so they are null until
        /// assigned and need a null check before indexing.
        /// </summary>
        internal string ProdElecName;
        internal double[] ProdElecEcs;
        internal double[] ProdElecCh;
        internal double[] ProdElecFr;

        internal Dictionary<int, double> O_Cef_Ch_comb_coge_bat { get; private set; }
        internal Dictionary<int, double> O_Cef_ECS_comb_coge_bat { get; private set; }
        internal Dictionary<int, double> O_Cef_fr_bat { get; private set; }
        internal Dictionary<int, double> O_Cef_ecs_bat { get; private set; }

        internal Dictionary<int, double> O_Cep_ch_bat { get; private set; }
        internal Dictionary<int, double> O_Cep_fr_bat { get; private set; }
        internal Dictionary<int, double> O_Cep_ecs_bat { get; private set; }

        internal Dictionary<int, double> O_Ef_prelec_bat_annuel { get; private set; }
        internal Dictionary<int, double> O_Ef_prelec_Ch_bat_annuel { get; private set; }
        internal Dictionary<int, double> O_Ef_prelec_ECS_bat_annuel { get; private set; }

        internal Dictionary<int, RT_Data_Sortie_Mensuelle_Collection> O_Ef_prelec_bat_mois { get; private set; }
        /// <summary>
        /// These two have internal setters, so the dictionaries created in the constructor can be
        /// replaced. Their neighbours with private setters can only be filled.
        /// </summary>
        internal Dictionary<int, double[]> O_Ef_prelec_ecs_bat { get; set; }
        internal Dictionary<int, double[]> O_Ef_prelec_ch_bat { get; set; }
        internal Dictionary<int, RT_Data_Sortie_Mensuelle_Collection> O_Ef_prelec_Ch_bat_mois { get; private set; }
        internal Dictionary<int, RT_Data_Sortie_Mensuelle_Collection> O_Ef_prelec_ECS_bat_mois { get; private set; }

        internal Dictionary<int, double> O_Cef_ch_zone { get; private set; }
        internal Dictionary<int, double> O_Cef_fr_zone { get; private set; }
        internal Dictionary<int, double> O_Cef_ecs_zone { get; private set; }

        internal Dictionary<int, double> O_Cep_ch_zone { get; private set; }
        internal Dictionary<int, double> O_Cep_fr_zone { get; private set; }
        internal Dictionary<int, double> O_Cep_ecs_zone { get; private set; }

        internal bool O_IsRd_Chaleur { get; set; }
        internal bool O_IsGen_Thermo { get; set; }

        internal bool IsBoucleSolaire { get; set; }

        /// <summary>
        /// XmlIgnore keeps this public property out of the XML, where XmlSerializer would otherwise
        /// include it.
        /// </summary>
        [XmlIgnore]
        public RT_Oui_Non Is_Cogeneration { get; set; }

        internal double Pn_th_coge { get; set; }

        internal double R_activ_Prelec { get; set; }

        /// <summary>
        /// Typed with an enum from the COMETH.Extensions.Enums namespace, not from the RE2020 enum
        /// namespace imported above.
        /// </summary>
        internal COMETH.Extensions.Enums.E_Cogeneration_Appoint_Separe_Integre Id_app_inte { get; set; }

        internal E_Id_En_Gen O_Id_En_Gen { get; set; }
        internal int IdGeneration { get; set; }

        internal int nb_assembl { get; set; }

        #region Q_fou_3_postes

        /// <summary>
        /// Twelve counters per end use (ch, fr, ECS), one for each band named in the suffix. As
        /// public read/write doubles they are all serialized and start at 0.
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

        /// <summary>
        /// Public and serialized next to the counters. Nothing in this class computes it from them.
        /// </summary>
        public double Q_fou_3_postes { get; set; }

        #endregion Q_fou_3_postes

        [XmlIgnore]
        internal bool Is_Generateur_Poel { get; set; }

        /// <summary>
        /// Public but excluded from the XML by XmlIgnore.
        /// </summary>
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }

        /// <summary>
        /// Both are public and serialized, and they read false and 0 when never set.
        /// </summary>
        public bool IsReliePrechauffageCW { get; set; }

        public int NbReports_ECS { get; set; }


    }
    #endregion RT_Data_Sortie_Generateur

    #region RT_Data_Sortie_Generation
    /// <summary>
    /// Classe des sorties du calcul d'une generation
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Sortie.RT_Data_Sortie_Gen.RT_Data_Sortie_Generation")]
    public class RT_Data_Sortie_Generation : RT_Data_Sortie_Base
    {
        #region members
        /// <summary>
        /// Generators attached directly to the generation. More generators sit inside each
        /// production-storage entry, so a full walk has to visit both lists.
        /// </summary>
        private List<RT_Data_Sortie_Generateur> m_Data_Sortie_Generateur_Collection;
        private List<RT_Data_Sortie_Production_Stockage> m_Data_Sortie_Production_Stockage_Collection;
        #endregion membres

        #region constructors
        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Sortie_Generation() :
            base()
        {
            // Both lists start empty so that results can be added right after construction and an
            // object with no generators still serializes.
            m_Data_Sortie_Generateur_Collection = new List<RT_Data_Sortie_Generateur>();
            m_Data_Sortie_Production_Stockage_Collection = new List<RT_Data_Sortie_Production_Stockage>();
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Sortie_Generation()
        {
            m_Data_Sortie_Generateur_Collection = null;
            m_Data_Sortie_Production_Stockage_Collection = null;
        }
        #endregion constructors

        #region properties


        //20160330 Passage de donnees Section
        /// <summary>
        /// Demander au calcul principal de dispatcher les donnees de sections
        /// Indique qu'on a pris Sous_Dimensionnement_Court (0)
        /// </summary>
        public bool O_Idsousdim_Court_Ch { get; set; }
        /// <summary>
        /// Demander au calcul principal de dispatcher les donnees de sections
        /// Indique qu'on a pris Sous_Dimensionnement_Long (1)
        /// </summary>
        public bool O_Idsousdim_Long_Ch { get; set; }

        /// <summary>
        /// Demander au calcul principal de dispatcher les donnees de sections
        /// Indique qu'on a pris Sous_Dimensionnement_Court (0)
        /// </summary>
        public bool O_Idsousdim_Court_Fr { get; set; }
        /// <summary>
        /// Demander au calcul principal de dispatcher les donnees de sections
        /// Indique qu'on a pris Sous_Dimensionnement_Long (1)
        /// </summary>
        public bool O_Idsousdim_Long_Fr { get; set; }

        /// <summary>
        /// Demander au calcul principal de dispatcher les donnees de sections
        /// Indique qu'on a pris Sous_Dimensionnement_Court (0)
        /// </summary>
        public bool O_Idsousdim_Court_Ch_BE { get; set; }
        /// <summary>
        /// Demander au calcul principal de dispatcher les donnees de sections
        /// Indique qu'on a pris Sous_Dimensionnement_Long (1)
        /// </summary>
        public bool O_Idsousdim_Long_Ch_BE { get; set; }

        /// <summary>
        /// Demander au calcul principal de dispatcher les donnees de sections
        /// Indique qu'on a pris Sous_Dimensionnement_Court (0)
        /// </summary>
        public bool O_Idsousdim_Court_Fr_BE { get; set; }
        /// <summary>
        /// Demander au calcul principal de dispatcher les donnees de sections
        /// Indique qu'on a pris Sous_Dimensionnement_Long (1)
        /// </summary>
        public bool O_Idsousdim_Long_Fr_BE { get; set; }


        /// <summary>
        /// Liste des sorties par type de generateurs
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Generateur", Type = typeof(RT_Data_Sortie_Generateur))]
        [XmlArray("Sortie_Generateur_Collection")]
        public List<RT_Data_Sortie_Generateur> Data_Sortie_Generateur_Collection
        {
            get { return m_Data_Sortie_Generateur_Collection; }
            // The setter takes any list, including null, in place of the one made in the
            // constructor.
            set { m_Data_Sortie_Generateur_Collection = value; }
        }
        /// <summary>
        /// Liste des sorties pour le production stockage
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Production_Stockage", Type = typeof(RT_Data_Sortie_Production_Stockage))]
        [XmlArray("Sortie_Production_Stockage_Collection")]
        public List<RT_Data_Sortie_Production_Stockage> Data_Sortie_Production_Stockage_Collection
        {
            // Each entry is an RT_Data_Sortie_Production_Stockage that carries its own generator
            // list under the same element names.
            get { return m_Data_Sortie_Production_Stockage_Collection; }
            set { m_Data_Sortie_Production_Stockage_Collection = value; }
        }

        #endregion properties


    }
    #endregion RT_Data_Sortie_Generation

    #region RT_Data_Sortie_PCAD
    /// <summary>
    /// Classe des sorties du calcul d'un PCAD
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Sortie.RT_Data_Sortie_Gen.RT_Data_Sortie_PCAD")]
    public class RT_Data_Sortie_PCAD : RT_Data_Sortie_Base
    {
        #region members
        /// <summary>
        /// The generator list is serialized with the same element names used by
        /// RT_Data_Sortie_Generation, so a generator is written the same way under either parent.
        /// </summary>
        private List<RT_Data_Sortie_Generateur> m_Data_Sortie_Generateur_Collection;
        #endregion membres

        #region constructors
        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Sortie_PCAD() :
            base()
        {
            // Created empty so a PCAD without generators still exposes a usable list.
            m_Data_Sortie_Generateur_Collection = new List<RT_Data_Sortie_Generateur>();
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Sortie_PCAD()
        {
            m_Data_Sortie_Generateur_Collection = null;
        }
        #endregion constructors

        #region properties
        /// <summary>
        /// Liste des sorties par type de generateurs
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Generateur", Type = typeof(RT_Data_Sortie_Generateur))]
        [XmlArray("Sortie_Generateur_Collection")]
        public List<RT_Data_Sortie_Generateur> Data_Sortie_Generateur_Collection
        {
            get { return m_Data_Sortie_Generateur_Collection; }
            set { m_Data_Sortie_Generateur_Collection = value; }
        }
        #endregion properties
    }
    #endregion RT_Data_Sortie_PCAD

    #region RT_Data_Sortie_Production_Stockage
    /// <summary>
    /// Classe des sorties du calcul par production et stockage
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Sortie.RT_Data_Sortie_Gen.RT_Data_Sortie_Production_Stockage")]
    public class RT_Data_Sortie_Production_Stockage : RT_Data_Sortie_Base
    {
        #region members
        /// <summary>
        /// Uses the same Sortie_Generateur_Collection and Sortie_Generateur element names as the
        /// generation-level list, so one generator type serves every level of the tree.
        /// </summary>
        private List<RT_Data_Sortie_Generateur> m_Data_Sortie_Generateur_Collection;
        #endregion membres

        #region constructors
        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Sortie_Production_Stockage() :
            base()
        {
            m_Data_Sortie_Generateur_Collection = new List<RT_Data_Sortie_Generateur>();
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Sortie_Production_Stockage()
        {
            m_Data_Sortie_Generateur_Collection = null;
        }
        #endregion constructors

        #region properties
        /// <summary>
        /// Liste des sorties par type de generateurs
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Generateur", Type = typeof(RT_Data_Sortie_Generateur))]
        [XmlArray("Sortie_Generateur_Collection")]
        public List<RT_Data_Sortie_Generateur> Data_Sortie_Generateur_Collection
        {
            get { return m_Data_Sortie_Generateur_Collection; }
            // The setter takes any list, including null, in place of the one made in the
            // constructor.
            set { m_Data_Sortie_Generateur_Collection = value; }
        }
        #endregion properties
    }
    #endregion RT_Data_Sortie_Production_Stockage

}
