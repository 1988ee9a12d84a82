using System.Collections.Generic;
using RE2020.GARTARADecoration;
using RE2020.Core;
using RE2020.Core.Engine;

namespace RE2020.Core
{
    /// <summary>
    /// Classe des outputs de la gestion-regulation de la génération de chaleur
    /// </summary>
    internal class COMETH_Data_Sortie_Gestion_Regulation_Generation : COMETH_Data_Objet_Base
    {


        #region Membres privées
        /// <summary>
        /// These lists are created empty by the constructor, so a component with no generators,
        /// tanks or intergroup distributions yields an empty list rather than null. That holds only
        /// while no setter assigns null.
        /// </summary>
        private List<COMETH_Data_Sortie_Generateur> m_Data_Sortie_Generateur_Collection;
        private List<COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane> m_Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection;
        private List<COMETH_Data_Sortie_Assemblage_Ballon_Autre> m_Data_Sortie_Assemblage_Ballon_Autre_Collection;
        private List<int> m_O_List_Gr_ECS;
        private List<int> m_O_List_Gr_Ch;
        private List<int> m_O_List_Gr_Fr;
        private List<int> m_O_List_Gr_Ch_Ecs;
        /// <summary>
        /// Indexed [t][key], with one dictionary per time step, each created empty. A key absent at
        /// a step has no entry, so reading it with the indexer throws KeyNotFoundException. Use
        /// TryGetValue or ContainsKey where a group may be missing at that step.
        /// </summary>
        private Dictionary<int, double>[] m_O_Rat_Bes_Gr_Ch;
        private Dictionary<int, double>[] m_O_Rat_Bes_Gr_Fr;
        private Dictionary<int, double>[] m_O_Rat_Bes_Gr_Ecs;
        private Dictionary<int, double>[] m_O_Rat_Bes_Gr_Ch_Ecs;
        private List<int> m_O_List_BS;
        private List<COMETH_Data_Sortie_Distribution_Intergroupe> m_Data_Sortie_Distribution_Intergroupe_Chaud_Collection;
        private List<COMETH_Data_Sortie_Distribution_Intergroupe> m_Data_Sortie_Distribution_Intergroupe_Froid_Collection;
        private List<COMETH_Data_Sortie_Distribution_Intergroupe> m_Data_Sortie_Distribution_Intergroupe_ECS_Collection;
        private List<COMETH_Data_Sortie_Source_Amont> m_Data_Sortie_Source_Amont_Collection;
        /// <summary>
        /// One value per time step. Every element starts at 0 until the regulation writes it.
        /// </summary>
        private int[] m_O_Autorisation_Gen_Ch;
        private int[] m_O_Autorisation_Gen_Fr;
        /// <summary>
        /// Each SR/AR pair holds the same demand without and with energy carry-over, as the
        /// property comments say. Both start at 0 Wh for every step.
        /// </summary>
        private double[] m_O_Q_req_Ch_Tot_SR;
        private double[] m_O_Q_req_Fr_Tot_SR;
        private double[] m_O_Q_req_Ecs_Tot_SR;
        private double[] m_O_Q_req_Ch_Tot_AR;
        private double[] m_O_Q_req_Fr_Tot_AR;
        private double[] m_O_Q_req_Ecs_Tot_AR;

        /// <summary>
        /// Variable Qcefj(t), calculée à l'étape Q, indiquant les consommations en énergie finale de la génératrice j pour satisfaire la demande en énergie de la 
        /// génération réellement couverte
        /// </summary>
        private COMETH_Matrice_Consommation[] m_O_Q_Cef;
        /// <summary>
        /// One count per time step of successive undersized steps. Each element starts at 0.
        /// </summary>
        private int[] m_O_Nbsousdim_Ch;
        private int[] m_O_Nbsousdim_Fr;


        /// <summary>
        /// Variables Rat_bes_j,t (génératrice prioritaire), Rat_bes_j,t_e (génératrice j n'est pas prioritaire et le besoin en production peut
        /// être maitrisé par une seule génératrice) et Rat_bes_j,t_m (génératrice j n'est pas prioritaire et le besoin ne peut pas être maitrisé
        /// par une seule génératrice)
        /// Stockage [t][j] le résultat, Rat_bes_j,t où t correpond à l'index de t et j correspond à l'identifiant du groupe
        /// Chauffage
        /// </summary>
        private Dictionary<int, double>[] m_O_Rat_Bes_Gen_Ch;

        /// <summary>
        /// Variables Rat_bes_j,t (génératrice prioritaire), Rat_bes_j,t_e (génératrice j n'est pas prioritaire et le besoin en production peut
        /// être maitrisé par une seule génératrice) et Rat_bes_j,t_m (génératrice j n'est pas prioritaire et le besoin ne peut pas être maitrisé
        /// par une seule génératrice)
        /// Stockage [t][j] le résultat, Rat_bes_j,t où t correpond à l'index de t et j correspond à l'identifiant du groupe
        /// Refroidissement
        /// </summary>
        private Dictionary<int, double>[] m_O_Rat_Bes_Gen_Fr;

        /// <summary>
        /// Variables Rat_bes_j,t (génératrice prioritaire), Rat_bes_j,t_e (génératrice j n'est pas prioritaire et le besoin en production peut
        /// être maitrisé par une seule génératrice) et Rat_bes_j,t_m (génératrice j n'est pas prioritaire et le besoin ne peut pas être maitrisé
        /// par une seule génératrice)
        /// Stockage [t][j] le résultat, Rat_bes_j,t où t correpond à l'index de t et j correspond à l'identifiant du groupe
        /// ECS
        /// </summary>
        private Dictionary<int, double>[] m_O_Rat_Bes_Gen_Ecs;
        /// <summary>
        /// The operating temperatures are 0.0 °C at every step until written. A step that is never
        /// written reads 0 and cannot be told apart from a real 0 °C value.
        /// </summary>
        private double[] m_O_Theta_aval_ch;
        private double[] m_O_Theta_aval_fr;
        private double[] m_O_Theta_aval_ecs;


        #endregion
        #region Propriétés publiques

        /// <summary>
        /// Liste de données de sortie des générateurs
        /// </summary>
        public List<COMETH_Data_Sortie_Generateur> Data_Sortie_Generateur_Collection { get => m_Data_Sortie_Generateur_Collection; set => m_Data_Sortie_Generateur_Collection = value; }

        /// <summary>
        /// Liste de données de sortie des ballons instantannés au niveau de l'assemble de production
        /// </summary>
        public List<COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane> Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection { get => m_Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection; set => m_Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection = value; }

        /// <summary>
        /// Liste de données de sortie des autres ballons au niveau de l'assemblage de production
        /// </summary>
        public List<COMETH_Data_Sortie_Assemblage_Ballon_Autre> Data_Sortie_Assemblage_Ballon_Autre_Collection { get => m_Data_Sortie_Assemblage_Ballon_Autre_Collection; set => m_Data_Sortie_Assemblage_Ballon_Autre_Collection = value; }

        public List<int> O_List_Gr_ECS { get => m_O_List_Gr_ECS; set => m_O_List_Gr_ECS = value; }

        public List<int> O_List_Gr_Ch { get => m_O_List_Gr_Ch; set => m_O_List_Gr_Ch = value; }

        public List<int> O_List_Gr_Fr { get => m_O_List_Gr_Fr; set => m_O_List_Gr_Fr = value; }

        public List<int> O_List_Gr_Ch_Ecs { get => m_O_List_Gr_Ch_Ecs; set => m_O_List_Gr_Ch_Ecs = value; }
        public Dictionary<int, double>[] O_Rat_Bes_Gr_Ch { get => m_O_Rat_Bes_Gr_Ch; set => m_O_Rat_Bes_Gr_Ch = value; }
        public Dictionary<int, double>[] O_Rat_Bes_Gr_Fr { get => m_O_Rat_Bes_Gr_Fr; set => m_O_Rat_Bes_Gr_Fr = value; }
        public Dictionary<int, double>[] O_Rat_Bes_Gr_Ecs { get => m_O_Rat_Bes_Gr_Ecs; set => m_O_Rat_Bes_Gr_Ecs = value; }
        public Dictionary<int, double>[] O_Rat_Bes_Gr_Ch_Ecs { get => m_O_Rat_Bes_Gr_Ch_Ecs; set => m_O_Rat_Bes_Gr_Ch_Ecs = value; }
        /// <summary>
        /// The constructor does not create the four per-group undersizing dictionaries. They stay
        /// null until assigned, so any lookup before that throws NullReferenceException.
        /// </summary>
        public Dictionary<int, bool> O_Idsousdim_Court_Ch_BE { get; set; }

        public Dictionary<int, bool> O_Idsousdim_Long_Ch_BE { get; set; }

        public Dictionary<int, bool> O_Idsousdim_Court_Fr_BE { get; set; }

        public Dictionary<int, bool> O_Idsousdim_Long_Fr_BE { get; set; }

        /// <summary>
        /// Whole-system undersizing flags. They default to false until set.
        /// </summary>
        public bool O_Idsousdim_Court_Ch { get; set; }

        public bool O_Idsousdim_Long_Ch { get; set; }

        public bool O_Idsousdim_Court_Fr { get; set; }

        public bool O_Idsousdim_Long_Fr { get; set; }
        public List<int> O_List_BS { get => m_O_List_BS; set => m_O_List_BS = value; }

        /// <summary>
        /// Liste des données de sortie de la distribution intergroupe chaud
        /// </summary>
        public List<COMETH_Data_Sortie_Distribution_Intergroupe> Data_Sortie_Distribution_Intergroupe_Chaud_Collection { get => m_Data_Sortie_Distribution_Intergroupe_Chaud_Collection; set => m_Data_Sortie_Distribution_Intergroupe_Chaud_Collection = value; }

        /// <summary>
        /// Liste des données de sortie de la distribution intergroupe froid
        /// </summary>
        public List<COMETH_Data_Sortie_Distribution_Intergroupe> Data_Sortie_Distribution_Intergroupe_Froid_Collection { get => m_Data_Sortie_Distribution_Intergroupe_Froid_Collection; set => m_Data_Sortie_Distribution_Intergroupe_Froid_Collection = value; }

        /// <summary>
        /// Liste des données de sortie de la distribution intergroupe ecs
        /// </summary>
        public List<COMETH_Data_Sortie_Distribution_Intergroupe> Data_Sortie_Distribution_Intergroupe_ECS_Collection { get => m_Data_Sortie_Distribution_Intergroupe_ECS_Collection; set => m_Data_Sortie_Distribution_Intergroupe_ECS_Collection = value; }

        /// <summary>
        /// Liste des données de sortie des sources amont
        /// </summary>
        public List<COMETH_Data_Sortie_Source_Amont> Data_Sortie_Source_Amont_Collection { get => m_Data_Sortie_Source_Amont_Collection; set => m_Data_Sortie_Source_Amont_Collection = value; }

        /// <summary>
        /// Autorisation de chauffer propre au groupe
        /// </summary>
        [RentaRo_Property(Title = "Autorisation de chauffer propre au groupe", Unit = "-")]
        public int[] O_Autorisation_Gen_Ch { get => m_O_Autorisation_Gen_Ch; set => m_O_Autorisation_Gen_Ch = value; }

        /// <summary>
        /// Autorisation de refroidissement propre au groupe
        /// </summary>
        [RentaRo_Property(Title = "Autorisation de refroidissement propre au groupe", Unit = "-")]
        public int[] O_Autorisation_Gen_Fr { get => m_O_Autorisation_Gen_Fr; set => m_O_Autorisation_Gen_Fr = value; }

        /// <summary>
        /// Demande totale en chauffage au niveau de la génération sans report d’énergie
        /// </summary>
        [RentaRo_Property(Title = "Demande totale en chauffage au niveau de la génération sans report d’énergie", Unit = "Wh")]
		public double[] O_Q_req_Ch_Tot_SR { get => m_O_Q_req_Ch_Tot_SR; set => m_O_Q_req_Ch_Tot_SR = value; }

        /// <summary>
        /// Demande totale en refroidissement au niveau de la génération sans report d’énergie
        /// </summary>
        [RentaRo_Property(Title = "Demande totale en refroidissement au niveau de la génération sans report d’énergie", Unit = "Wh")]
		public double[] O_Q_req_Fr_Tot_SR { get => m_O_Q_req_Fr_Tot_SR; set => m_O_Q_req_Fr_Tot_SR = value; }

        /// <summary>
        /// Demande totale en ECS au niveau de la génération sans report d’énergie
        /// </summary>
        [RentaRo_Property(Title = "Demande totale en ECS au niveau de la génération sans report d’énergie", Unit = "Wh")]
		public double[] O_Q_req_Ecs_Tot_SR { get => m_O_Q_req_Ecs_Tot_SR; set => m_O_Q_req_Ecs_Tot_SR = value; }

        /// <summary>
        /// Demande totale en chauffage au niveau de la génération avec report d’énergie
        /// </summary>
        [RentaRo_Property(Title = "Demande totale en chauffage au niveau de la génération avec report d’énergie", Unit = "Wh")]
		public double[] O_Q_req_Ch_Tot_AR { get => m_O_Q_req_Ch_Tot_AR; set => m_O_Q_req_Ch_Tot_AR = value; }

        /// <summary>
        /// Demande totale en refroidissement au niveau de la génération avec report d’énergie
        /// </summary>
        [RentaRo_Property(Title = "Demande totale en refroidissement au niveau de la génération avec report d’énergie", Unit = "Wh")]
		public double[] O_Q_req_Fr_Tot_AR { get => m_O_Q_req_Fr_Tot_AR; set => m_O_Q_req_Fr_Tot_AR = value; }

        /// <summary>
        /// Demande totale en Ecs au niveau de la génération avec report d’énergie
        /// </summary>
        [RentaRo_Property(Title = "Demande totale en Ecs au niveau de la génération avec report d’énergie", Unit = "Wh")]
		public double[] O_Q_req_Ecs_Tot_AR { get => m_O_Q_req_Ecs_Tot_AR; set => m_O_Q_req_Ecs_Tot_AR = value; }

        /// <summary>
        /// Variable Qcefj(t), calculée à l'étape Q, indiquant les consommations en énergie finale de la génératrice j pour satisfaire la demande en énergie de la 
        /// génération réellement couverte
        /// </summary>
        [RentaRo_Property(Title = "Consommation en énegie finale de la génération", Unit = "Wh")]
		public COMETH_Matrice_Consommation[] O_Q_Cef { get => m_O_Q_Cef; set => m_O_Q_Cef = value; }

        /// <summary>
        /// Nombres de pas de temps de sous-dimensionnement successif en chauffage et/ou ECS
        /// </summary>
        [RentaRo_Property(Title ="Nombres de pas de temps de sous-dimensionnement successif en chauffage et/ou ECS", Unit ="-")]
        public int[] O_Nbsousdim_Ch { get => m_O_Nbsousdim_Ch; set => m_O_Nbsousdim_Ch = value; }

        /// <summary>
        /// Nombres de pas de temps de sous-dimensionnement successif en refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Nombres de pas de temps de sous-dimensionnement successif en refroidissement", Unit = "-")]
        public int[] O_Nbsousdim_Fr { get => m_O_Nbsousdim_Fr; set => m_O_Nbsousdim_Fr = value; }
        public Dictionary<int, double>[] O_Rat_Bes_Gen_Ch { get => m_O_Rat_Bes_Gen_Ch; set => m_O_Rat_Bes_Gen_Ch = value; }
        public Dictionary<int, double>[] O_Rat_Bes_Gen_Fr { get => m_O_Rat_Bes_Gen_Fr; set => m_O_Rat_Bes_Gen_Fr = value; }
        public Dictionary<int, double>[] O_Rat_Bes_Gen_Ecs { get => m_O_Rat_Bes_Gen_Ecs; set => m_O_Rat_Bes_Gen_Ecs = value; }

        /// <summary>
        /// Température de fonctionnement définie au niveau de la gestion/régulation de la genération en chauffage
        /// </summary>
        [RentaRo_Property(Title = "Température de fonctionnement définie au niveau de la gestion/régulation de la genération en chauffage", Unit = "°C")]
        public double[] O_Theta_aval_ch { get => m_O_Theta_aval_ch; set => m_O_Theta_aval_ch = value; }

        /// <summary>
        /// Température de fonctionnement définie au niveau de la gestion/régulation de la genération en refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Température de fonctionnement définie au niveau de la gestion/régulation de la genération en refroidissement", Unit = "°C")]
		public double[] O_Theta_aval_fr { get => m_O_Theta_aval_fr; set => m_O_Theta_aval_fr = value; }

        /// <summary>
        /// Température de fonctionnement définie au niveau de la gestion/régulation de la genération en ECS
        /// </summary>
        [RentaRo_Property(Title = "Température de fonctionnement définie au niveau de la gestion/régulation de la genération en ECS", Unit = "°C")]
		public double[] O_Theta_aval_ecs { get => m_O_Theta_aval_ecs; set => m_O_Theta_aval_ecs = value; }


        #endregion
        #region Variables d'intégration - Partie C
        #endregion
        #region Variables d'intégration - Partie E
        #endregion
        #region Variables d'intégration - Partie G
        /// <summary>
        /// These are public fields rather than properties and start at 0.0. Unlike the outputs
        /// above, they carry no RentaRo_Property attribute.
        /// </summary>
        public double ratioCH_generation;
        public double ratioECS_generation;
        #endregion

        /// <summary>
        /// Constructeur
        /// </summary>
        public COMETH_Data_Sortie_Gestion_Regulation_Generation()
        {
            m_Data_Sortie_Generateur_Collection = new List<COMETH_Data_Sortie_Generateur>();
            m_Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection = new List<COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane>();
            m_Data_Sortie_Assemblage_Ballon_Autre_Collection = new List<COMETH_Data_Sortie_Assemblage_Ballon_Autre>();


            // Every per-step array below is sized from the simulation length held by the base
            // class's Cadenceur, so that value must be available when this constructor runs. Valid
            // indices run from 0 to NbPdt - 1; with 8760 steps the last index is 8759. A length of
            // 0 gives empty arrays, and a negative length makes the array creation throw
            // OverflowException.
            int NbPdt = this.Cadenceur.Duree_Simul.Valeur;

            m_O_Rat_Bes_Gr_Ch = new Dictionary<int, double>[NbPdt];
            m_O_Rat_Bes_Gr_Fr = new Dictionary<int, double>[NbPdt];
            m_O_Rat_Bes_Gr_Ecs = new Dictionary<int, double>[NbPdt];
            m_O_Rat_Bes_Gr_Ch_Ecs = new Dictionary<int, double>[NbPdt];

            for (int t = 0; t < NbPdt; t++)
            {
                
                // Capacity 0 starts each step with an empty map. Each step gets its own instance,
                // so a write at one step never changes another.
                m_O_Rat_Bes_Gr_Ch[t] = new Dictionary<int, double>(0);
                m_O_Rat_Bes_Gr_Fr[t] = new Dictionary<int, double>(0);
                m_O_Rat_Bes_Gr_Ecs[t] = new Dictionary<int, double>(0);
                m_O_Rat_Bes_Gr_Ch_Ecs[t] = new Dictionary<int, double>(0);


                
            }


            // The lists start empty so callers can Add without a null check. They are assigned
            // through the properties, which only store the value.
            O_List_Gr_ECS = new List<int>();
            O_List_Gr_Ch = new List<int>();
            O_List_Gr_Fr = new List<int>();
            O_List_Gr_Ch_Ecs = new List<int>();
            m_O_List_BS = new List<int>();


            Data_Sortie_Distribution_Intergroupe_Chaud_Collection = new List<COMETH_Data_Sortie_Distribution_Intergroupe>();
            Data_Sortie_Distribution_Intergroupe_Froid_Collection = new List<COMETH_Data_Sortie_Distribution_Intergroupe>();
            Data_Sortie_Distribution_Intergroupe_ECS_Collection = new List<COMETH_Data_Sortie_Distribution_Intergroupe>();
            Data_Sortie_Source_Amont_Collection = new List<COMETH_Data_Sortie_Source_Amont>();


            m_O_Autorisation_Gen_Ch = new int[NbPdt];
            m_O_Autorisation_Gen_Fr = new int[NbPdt];

            m_O_Q_req_Ch_Tot_SR = new double[NbPdt];
            m_O_Q_req_Ch_Tot_AR = new double[NbPdt];

            m_O_Q_req_Fr_Tot_SR = new double[NbPdt];
            m_O_Q_req_Fr_Tot_AR = new double[NbPdt];

            m_O_Q_req_Ecs_Tot_SR = new double[NbPdt];
            m_O_Q_req_Ecs_Tot_AR = new double[NbPdt];
            // Each step gets a distinct consumption matrix. Filling the array with one shared
            // instance would make every step show the values written last.
            m_O_Q_Cef = new COMETH_Matrice_Consommation[NbPdt];
            for (int t = 0; t < NbPdt; t++)
            {
                m_O_Q_Cef[t] = new COMETH_Matrice_Consommation();
            }

            m_O_Nbsousdim_Ch = new int[NbPdt];
            m_O_Nbsousdim_Fr = new int[NbPdt];

            // Generator ratios are keyed [t][group identifier] per the field comments. The same
            // empty-per-step and missing-key rules apply as for the group ratios above.
            m_O_Rat_Bes_Gen_Ch = new Dictionary<int, double>[NbPdt];
            m_O_Rat_Bes_Gen_Fr = new Dictionary<int, double>[NbPdt];
            m_O_Rat_Bes_Gen_Ecs = new Dictionary<int, double>[NbPdt];
            for (int t = 0; t < NbPdt; t++)
            {

                m_O_Rat_Bes_Gen_Ch[t] = new Dictionary<int, double>(0);
                m_O_Rat_Bes_Gen_Fr[t] = new Dictionary<int, double>(0);
                m_O_Rat_Bes_Gen_Ecs[t] = new Dictionary<int, double>(0);
            }

            m_O_Theta_aval_ch = new double[NbPdt];
            m_O_Theta_aval_ecs = new double[NbPdt];
            m_O_Theta_aval_fr = new double[NbPdt];
        }
    }
}
