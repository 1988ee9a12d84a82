// Brought from 046_RE2020 (Core/COMETH_Data_Sortie_PCAD.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Data.Sortie.Gen.Data_Boucle_Solaire;

namespace COMETH
{
    /// <summary>
    /// Classe des outputs *du système* solaire
    /// </summary>
    public class COMETH_Data_Sortie_PCAD : COMETH_Data_Objet_Base
    {
        #region Membres privées
        /// <summary>
        /// Only the tank collection is created in the constructor. The generator and solar loop
        /// outputs stay null until a setter assigns them, so reading through them earlier throws
        /// NullReferenceException.
        /// </summary>
        private COMETH_Data_Sortie_Ballon_Decentralise_PCAD_Collection m_Data_Sortie_Ballon_Distribution_PCAD_Collection;
        private COMETH_Data_Sortie_Generateur m_Data_Sortie_Generateur;
        private COMETH_Data_Sortie_Boucle_Solaire m_Data_Sortie_Boucle_Solaire;
        private List<int> m_O_List_Gr_Ecs;
        private Dictionary<int, double>[] m_O_Rat_Bes_Gr_Ecs;
        private List<int> m_O_List_BS;
        private double[] m_O_Isr_star;
        private double[] m_O_v_puise;
        private double[] m_O_P_sol;
        private double[] m_O_Qw_sto_unit_e;
        private double[] m_Theta_aval_ch;
        private double[] m_Q_req_Ch_Tot;

        /// <summary>
        /// Variable Qcefj(t), calculée à l'étape Q, indiquant les consommations en énergie finale de la génératrice j pour satisfaire la demande en énergie de la 
        /// génération réellement couverte
        /// </summary>
        private COMETH_Matrice_Consommation[] m_O_Q_Cef;

        #endregion
        #region Propriétés publiques

        /// <summary>
        /// Collection des données de sortie des ballons décentralisés
        /// </summary>
        public COMETH_Data_Sortie_Ballon_Decentralise_PCAD_Collection Data_Sortie_Ballon_Distribution_PCAD_Collection { get => m_Data_Sortie_Ballon_Distribution_PCAD_Collection; set => m_Data_Sortie_Ballon_Distribution_PCAD_Collection = value; }
        
        /// <summary>
        /// Liste de données de sortie des générateurs
        /// </summary>
        public COMETH_Data_Sortie_Generateur Data_Sortie_Generateur { get => m_Data_Sortie_Generateur; set => m_Data_Sortie_Generateur = value; }
        
        /// <summary>
        /// Données de sortie de la boucle solaire
        /// </summary>
        public COMETH_Data_Sortie_Boucle_Solaire Data_Sortie_Boucle_Solaire { get => m_Data_Sortie_Boucle_Solaire; set => m_Data_Sortie_Boucle_Solaire = value; }
        /// <summary>
        /// Getter-only. The list created in the constructor is filled in place, so references to it
        /// held elsewhere keep seeing its contents.
        /// </summary>
        public List<int> O_List_Gr_Ecs { get => m_O_List_Gr_Ecs; }
        public Dictionary<int, double>[] O_Rat_Bes_Gr_Ecs { get => m_O_Rat_Bes_Gr_Ecs; set => m_O_Rat_Bes_Gr_Ecs = value; }
        public List<int> O_List_BS { get => m_O_List_BS; set => m_O_List_BS = value; }

        /// <summary>
        /// Irradiance (ensoleillement) sur le plan des capteurs
        /// </summary>
        [RentaRo_Property(Title = "Irradiance (ensoleillement) sur le plan des capteurs", Unit = "W/m²")]
        public double[] O_Isr_star { get => m_O_Isr_star; set => m_O_Isr_star = value; }



        /// <summary>
        /// Volume horaire puisé
        /// </summary>
        [RentaRo_Property(Title = "Volume horaire puisé", Unit = "m3")]
        public double[] O_v_puise { get => m_O_v_puise; }

        /// <summary>
        /// Puisssance transférée à l'echangeur
        /// </summary>
        [RentaRo_Property(Title = "Puissance transférée à l\'échangeur", Unit = "W")]
        public double[] O_P_sol { get => m_O_P_sol; }

        /// <summary>
        /// Besoin Ecs requis total
        /// </summary>
        [RentaRo_Property(Title = "Besoin Ecs requis total", Unit = "Wh")]
        public double[] O_Qw_sto_unit_e { get => m_O_Qw_sto_unit_e; }

        /// <summary>
        /// Autorisation de chauffage en fonction de la saison
        /// </summary>
        [RentaRo_Property(Title ="Autorisation de chauffage en fonction de la saison")]
        public int[] O_Aut_ch { get; set; }

        /// <summary>
        /// Température de fonctionnement définie au niveau de la gestion/régulation de la genération en chauffage
        /// </summary>
        [RentaRo_Property(Title = "Température de fonctionnement définie au niveau de la gestion/régulation de la genération en chauffage", Unit = "°C")]
        public double[] O_Theta_aval_ch { get => m_Theta_aval_ch; set => m_Theta_aval_ch = value; }

        /// <summary>
        /// Demande total en chauffage au niveau de la génération 
        /// </summary>
        [RentaRo_Property(Title = "Demande totale en chauffage au niveau de la génération", Unit = "Wh")]
        public double[] O_Q_req_Ch_Tot { get => m_Q_req_Ch_Tot; set => m_Q_req_Ch_Tot = value; }

        /// <summary>
        /// Consommations en énergie finale de la génératrice j pour satisfaire la demande en énergie de la 
        /// génération réellement couverte
        /// </summary>
        [RentaRo_Property(Title = "Consommation en énergie finale de la génération", Unit = "Wh")]
        public COMETH_Matrice_Consommation[] O_Q_Cef { get => m_O_Q_Cef;  }


        #endregion

        /// <summary>
        /// Constructeur - 
        /// </summary>
        public COMETH_Data_Sortie_PCAD()
        {

            m_Data_Sortie_Ballon_Distribution_PCAD_Collection = new COMETH_Data_Sortie_Ballon_Decentralise_PCAD_Collection();

            int NbPdt = this.Cadenceur.Duree_Simul.Valeur;

            // Capacity 0 is only a sizing hint, and the list grows on Add.
            m_O_List_Gr_Ecs = new List<int>(0);
            // One empty dictionary per time step, each a separate instance. Check a missing key
            // with TryGetValue, because the indexer throws KeyNotFoundException.
            m_O_Rat_Bes_Gr_Ecs = new Dictionary<int, double>[NbPdt];
            m_O_List_BS = new List<int>();

            for (int t = 0; t < NbPdt; t++)
            {
                m_O_Rat_Bes_Gr_Ecs[t] = new Dictionary<int, double>();
            }

            m_O_Isr_star = new double[NbPdt];


            // These getter-only arrays follow the simulation length and stay at zero for any step
            // that is not written.
            m_O_v_puise = new double[NbPdt];
            m_O_Qw_sto_unit_e = new double[NbPdt];
            m_O_P_sol = new double[NbPdt];
            m_Theta_aval_ch = new double[NbPdt];
            m_Q_req_Ch_Tot = new double[NbPdt];

            // O_Aut_ch is an auto-property without a backing field, so it is created here to keep
            // it non-null. Each step reads 0 until a value is written.
            O_Aut_ch = new int[NbPdt];
            // Each step gets its own consumption matrix, as in the generation regulation outputs,
            // so no two steps share a consumption instance.
            m_O_Q_Cef = new COMETH_Matrice_Consommation[NbPdt];
            for (int t = 0; t < NbPdt; t++)
            {
                m_O_Q_Cef[t] = new COMETH_Matrice_Consommation();
            }
        }
    }
}
