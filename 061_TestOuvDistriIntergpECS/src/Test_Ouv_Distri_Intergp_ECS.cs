using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;

namespace Test_Ouv_Distri_Intergp_ECS
{
    /// <summary>
    /// DataType metadata must match the data class's full name so the host can pair this engine
    /// with its data.
    /// </summary>
    [Export(typeof(RT2012.Extensions.Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS_Extension))]
    [ExportMetadata("DataType", "Test_Ouv_Distri_Intergp_ECS.Test_Ouv_Distri_Intergp_ECS_Data")]
    class Test_Ouv_Distri_Intergp_ECS : Moteur_Object_Base, RT2012.Extensions.Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS_Extension
    {
        #region Attributs
        /// <summary>
        /// Liste des identifiants des générations matérielles associées au système en train d'être traité.
        /// </summary>
        private List<int> m_List_Gr;

        /// <summary>
        ///  Dictionnaire des besoins des groupes pour chaque système terminal
        ///  L'indice corresponds à l'index du groupe et la valeur le besoin en ECS        
        /// </summary>
        private Dictionary<int, double> m_Rat_Bes_Gr_Ecs;

        /// <summary>
        ///  Dictionnaire des surfaces des groupes pour chaque système terminal
        ///  L'indice corresponds à l'index du groupe et la valeur la surface en ECS        
        /// </summary>
        private Dictionary<int, double> m_Rat_Surf_Gr_Ecs;
        #endregion // Attributs

        #region Proprietes d'interface
        /// <summary>
        /// Acces aux données des éléments de la distribution terminale ECS
        /// </summary>
        public RT2012.Extensions.Distribution_Intergroupe_ECS.NORBEMEX_Data_Distribution_Intergroupe_ECS Data { get; set; }

        /// <summary>
        /// All results below are fixed at zero so the host's call sequence can be tested without a
        /// real calculation.
        /// </summary>
        public double Phi_Sys_Prim_Ecs
        {
            get { return 0d; }
        }

        /// <summary>
        /// La température moyenne d'eau dans la canalisation est évaluée à chaque pas
        /// </summary>
        public double theta_moy_prim_e
        {
            get { return 0d; }
        }

        /// <summary>
        /// Les pertes calculées à chaque pas en fonctionnement lié au puisage
        /// </summary>
        public double W_rechauf_e
        {
            get { return 0d; }
        }

        public double phi_pertes_vc_prim_e
        {
            get { return 0d; }
        }

        public double phi_pertes_hvc_prim_e
        {
            get { return 0d; }
        }

        public int id_encl_e
        {
            get { return 0; }
        }

        /// <summary>
        ///  Détail du ratio des besoins par groupe 
        ///  N'est pas stockée dans les données XML
        /// </summary>
        public Dictionary<int, double> Rat_Bes_Gr_Ecs
        {
            // The getter returns the live dictionary, so callers change this engine's state
            // directly.
            get
            {
                return m_Rat_Bes_Gr_Ecs;
            }

            set
            {
                m_Rat_Bes_Gr_Ecs = value;
            }
        }

        /// <summary>
        ///  Détail du ratio des surfaces par groupe 
        ///  N'est pas stockée dans les données XML
        /// </summary>
        public Dictionary<int, double> Rat_Surf_Gr_Ecs
        {
            get
            {
                return m_Rat_Surf_Gr_Ecs;
            }

            set
            {
                m_Rat_Surf_Gr_Ecs = value;
            }
        }

        public double Adess_e
        {
            get { return 0d; }
        }

        /// <summary>
        /// Plain stored values with no link to any calculation; they hold whatever the host last
        /// set.
        /// </summary>
        public double Sum_Agr_e { get; set; }
        public double B2nd { get; set; }
        #endregion // Proprietes d'interface
        
        #region Proprietes supplementaires

        public int Id_Et { get; set; }

        /// <summary>
        /// Liste des identifiants des générations matérielles associées au système en train d'être traité.
        /// </summary>
        public List<int> List_Gr
        {
            get
            {
                return m_List_Gr;
            }

            set
            {
                m_List_Gr = value;
            }
        }

        public RT2012.Extensions.Distribution_Groupe_ECS.IMoteur_Distribution_Groupe_ECS_Collection Dist_Second_ECS_Collection { get; set; }

        #endregion // Proprietes supplementaires

        #region Fonctions d'interface
        /// <summary>
        /// Init, Calcul_Theta_moy_prim_e and Run only log their name, so the console output shows
        /// the order the host calls them.
        /// </summary>
        public void Init()
        {
            Console.WriteLine("initialisation");
        }

        /// <summary>
        /// The departure temperature argument is ignored; theta_moy_prim_e stays 0.
        /// </summary>
        public void Calcul_Theta_moy_prim_e(double aTheta_Depart_Prim_e)
        {
            Console.WriteLine("Calcul_Theta_moy_prim_e");
        }


        public void Run()
        {
            Console.WriteLine("Run");
        }
        #endregion // Fonctions d'interface

        #region FOnctions d'interface pour les tests avec assemblage du "faux" moteur
        public void Initialise()
        {
            Console.WriteLine("initialisation extension");
        }

        /// <summary>
        /// Méthode d'initialisation du calcul
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Console.WriteLine("initialisation horaire");
        }

        /// <summary>
        /// Récupération de la fin du bilan horaire
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Termine(object sender, EventArgs e)
        {
            Console.WriteLine("terminer");
        }
        /// <summary>
        /// Explicit implementation: callers using the interface read and write this hidden stored
        /// value, while the public Adess_e always returns 0, so the two can differ.
        /// </summary>
        double RT2012.Extensions.Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS.Adess_e
        {
            get;
            set;
        }
        #endregion // Fonctions d'interface

        #region Constructeurs
        /// <summary>
        /// Constructeur de la classe
        /// </summary>
        public Test_Ouv_Distri_Intergp_ECS()
            : base()
        {
            // Collections start empty, not null, so the host can add to them or enumerate them
            // straight after construction.
            m_List_Gr = new List<int>();
            m_Rat_Bes_Gr_Ecs = new Dictionary<int, double>();
            m_Rat_Surf_Gr_Ecs = new Dictionary<int, double>();
        }

        /// <summary>
        /// Destructeur de la classe
        /// </summary>
        ~Test_Ouv_Distri_Intergp_ECS()
        {
            // Only clears references during finalization; nothing else is released.
            m_List_Gr = null;
            m_Rat_Bes_Gr_Ecs = null;
            m_Rat_Surf_Gr_Ecs = null;
        }
        #endregion // Constructeurs

        public double W_aux_e
        {
            get { return 0d; }
        }
    }
}
