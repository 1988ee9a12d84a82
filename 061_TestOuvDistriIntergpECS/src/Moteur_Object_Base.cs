namespace Test_Ouv_Distri_Intergp_ECS
{
    /// <summary>
    /// Base for the engine objects; Name has no setter here, so m_Name stays null unless a subclass
    /// assigns it.
    /// </summary>
    internal abstract class Moteur_Object_Base
    {
        #region Attributs
        /// <summary>
        /// Identifiant unique de l'instance Moteur_Generation
        /// </summary>
        protected int m_Id;

        /// <summary>
        /// Nom de l'instance Moteur_Generation
        /// </summary>
        protected string m_Name;
        #endregion // Attributs

        #region Propriétés
        /// <summary>
        /// Identifiant unique d'une génération métier
        /// </summary>
        public int Index
        {
            // Index and identifier share m_Id, so setting Index changes the identifier the engine
            // reports.
            get
            {
                return m_Id;
            }

            set
            {
                m_Id = value;
            }
        }

        /// <summary>
        /// Nom de l'instance Moteur_Generation
        /// </summary>
        public string Name
        {
            // Read-only from outside; nothing in this base class ever writes m_Name.
            get
            {
                return m_Name;
            }
        }
        #endregion // Propriétés

        #region Constructeurs
        /// <summary>
        /// Constructeur de la classe
        /// </summary>
        public Moteur_Object_Base()
        {
        }

        /// <summary>
        /// Destructeur de la classe
        /// </summary>
        ~Moteur_Object_Base()
        {
        }
        #endregion // Constructeurs
    }
}
