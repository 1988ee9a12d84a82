/*
 * Holds the outputs of generation regulation: generator records, two kinds of tank-assembly
 * records, int lists for the Ch, Fr, ECS and Ch_Ecs groups plus a BS list, and per-step ratio
 * tables. Each ratio table is an array with one dictionary per simulation step, keyed by an int,
 * and its title describes each value as a group's share of the generation's total need. The
 * constructor fills every list and every ratio slot with an empty instance, so readers can reach
 * any step without null checks. The Idsousdim dictionaries are the exception: they stay null until
 * something assigns them.
 */
using RentaRo;
using System.Collections.Generic;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_AS_Instantane;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_Autre;

namespace COMETH.Data.Sortie.Gen.Data_Gestion_Regulation_Generation
{
    public class COMETH_Data_Sortie_Gestion_Regulation_Generation : COMETH_Data_Objet_Base
    {
        #region Variables
        List<COMETH_Data_Sortie_Generateur> m_Data_Sortie_Generateur_Collection;
        List<COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane> m_Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection;
        List<COMETH_Data_Sortie_Assemblage_Ballon_Autre> m_Data_Sortie_Assemblage_Ballon_Autre_Collection;


        List<int> m_O_List_Gr_ECS;
        List<int> m_O_List_Gr_Ch;
        List<int> m_O_List_Gr_Fr;
        List<int> m_O_List_Gr_Ch_Ecs;

        Dictionary<int, double>[] m_O_Rat_Bes_Gr_Ch;
        Dictionary<int, double>[] m_O_Rat_Bes_Gr_Fr;
        Dictionary<int, double>[] m_O_Rat_Bes_Gr_Ecs;
        Dictionary<int, double>[] m_O_Rat_Bes_Gr_Ch_Ecs;

        List<int> m_O_List_BS;

        #endregion

        #region Constructeur
        public COMETH_Data_Sortie_Gestion_Regulation_Generation()
        {
            m_Data_Sortie_Generateur_Collection = new List<COMETH_Data_Sortie_Generateur>();
            m_Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection = new List<COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane>();
            m_Data_Sortie_Assemblage_Ballon_Autre_Collection = new List<COMETH_Data_Sortie_Assemblage_Ballon_Autre>();

            // Cadenceur.Duree_Simul must already be set, because the four ratio arrays are sized
            // from its value at this moment and never grow afterwards. If the value is 0, the
            // arrays are empty and any step index throws.
            int nSimul = Cadenceur.Duree_Simul.Valeur;

            m_O_Rat_Bes_Gr_Ch = new Dictionary<int, double>[nSimul];
            m_O_Rat_Bes_Gr_Fr = new Dictionary<int, double>[nSimul];
            m_O_Rat_Bes_Gr_Ecs = new Dictionary<int, double>[nSimul];
            m_O_Rat_Bes_Gr_Ch_Ecs = new Dictionary<int, double>[nSimul];

            for (int t = 0; t < nSimul; t++)
            {
                // Capacity 0 only sets the starting size. Entries can still be added to each
                // step's dictionary, and it grows as needed.
                m_O_Rat_Bes_Gr_Ch[t] = new Dictionary<int, double>(0);
                m_O_Rat_Bes_Gr_Fr[t] = new Dictionary<int, double>(0);
                m_O_Rat_Bes_Gr_Ecs[t] = new Dictionary<int, double>(0);
                m_O_Rat_Bes_Gr_Ch_Ecs[t] = new Dictionary<int, double>(0);
            }

           m_O_List_Gr_ECS = new List<int>();
          m_O_List_Gr_Ch=new List<int>();
          m_O_List_Gr_Fr = new List<int>();
          m_O_List_Gr_Ch_Ecs=new List<int>();
            m_O_List_BS=new List<int>();

        }
        #endregion

        #region Get/Set
        public List<COMETH_Data_Sortie_Generateur> Data_Sortie_Generateur_Collection
        {
            get { return m_Data_Sortie_Generateur_Collection; }
            set { m_Data_Sortie_Generateur_Collection = value; }
        }

        public List<COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane> Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection
        {
            get { return m_Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection; }
            set { m_Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection = value; }
        }

        public List<COMETH_Data_Sortie_Assemblage_Ballon_Autre> Data_Sortie_Assemblage_Ballon_Autre_Collection
        {
            get { return m_Data_Sortie_Assemblage_Ballon_Autre_Collection; }
            set { m_Data_Sortie_Assemblage_Ballon_Autre_Collection = value; }
        }

        /// <summary>
        /// These lists are exposed by reference, so adding to the list a getter returns changes
        /// this object's state. A setter call replaces the list outright.
        /// </summary>
        public List<int> O_List_Gr_ECS { get => m_O_List_Gr_ECS; set => m_O_List_Gr_ECS = value; }
        public List<int> O_List_Gr_Ch { get => m_O_List_Gr_Ch; set => m_O_List_Gr_Ch = value; }
        public List<int> O_List_Gr_Fr { get => m_O_List_Gr_Fr; set => m_O_List_Gr_Fr = value; }
        public List<int> O_List_Gr_Ch_Ecs { get => m_O_List_Gr_Ch_Ecs; set => m_O_List_Gr_Ch_Ecs = value; }

        /// <summary>
        /// Indexed first by simulation step, then by int key. For example, O_Rat_Bes_Gr_Ch[5][k]
        /// reads the ratio stored for key k at step 5, and throws KeyNotFoundException if k was
        /// never added at that step.
        /// </summary>
        [RentaRo_Property(Title = "Ratio des besoins de chauffage d’un groupe relié à la génération sur la somme de tous les besoins de chauffage de cette génération", Unit = "-")]     
        public Dictionary<int, double>[] O_Rat_Bes_Gr_Ch { get => m_O_Rat_Bes_Gr_Ch; set => m_O_Rat_Bes_Gr_Ch = value; }

        [RentaRo_Property(Title = "Ratio des besoins de refroidissement d’un groupe relié à la génération sur la somme de tous les besoins de refroidissement de cette génération", Unit = "-")]

        public Dictionary<int, double>[] O_Rat_Bes_Gr_Fr { get => m_O_Rat_Bes_Gr_Fr; set => m_O_Rat_Bes_Gr_Fr = value; }


        [RentaRo_Property(Title = "Ratio des besoins d’ECS d’un groupe relié à la génération sur la somme de tous les besoins d’ECS de cette génération", Unit = "-")]

        public Dictionary<int, double>[] O_Rat_Bes_Gr_Ecs { get => m_O_Rat_Bes_Gr_Ecs; set => m_O_Rat_Bes_Gr_Ecs = value; }

        [RentaRo_Property(Title = "Ratio des besoins de chauffage et d'ECS d’un groupe relié à la génération sur la somme de tous les besoins de chauffage de cette génération", Unit = "-")]

        public Dictionary<int, double>[] O_Rat_Bes_Gr_Ch_Ecs { get => m_O_Rat_Bes_Gr_Ch_Ecs; set => m_O_Rat_Bes_Gr_Ch_Ecs = value; }

        /// <summary>
        /// These int-to-bool dictionaries are never created in the constructor, so they are null
        /// until assigned, unlike every other collection in this class.
        /// </summary>
        public  Dictionary<int,bool> O_Idsousdim_Court_Ch_BE { get; set; }
        public Dictionary<int, bool> O_Idsousdim_Long_Ch_BE { get; set; }

        public Dictionary<int, bool> O_Idsousdim_Court_Fr_BE { get; set; }
        public Dictionary<int, bool> O_Idsousdim_Long_Fr_BE { get; set; }


        /// <summary>
        /// These single flags default to false. Nothing in this class links a flag to the matching
        /// per-key dictionary above, so whoever writes them must keep the two consistent.
        /// </summary>
        public bool O_Idsousdim_Court_Ch { get; set; }
        public bool O_Idsousdim_Long_Ch { get; set; }

        public bool O_Idsousdim_Court_Fr { get; set; }
        public bool O_Idsousdim_Long_Fr { get; set; }

        /// <summary>
        /// O_List_BS follows the same pattern as the group lists: created empty in the constructor
        /// and exposed by reference.
        /// </summary>
        public List<int> O_List_BS { get => m_O_List_BS; set => m_O_List_BS = value; }




        #endregion
    }
   
    


}
