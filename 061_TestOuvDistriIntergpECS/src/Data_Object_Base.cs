namespace Test_Ouv_Distri_Intergp_ECS
{
    /// <summary>
    /// Base for the persisted data objects: holds the name and index the host uses to identify a
    /// business generation.
    /// </summary>
    public abstract class Data_Object_Base
    {
        protected int m_Id;
        protected string m_Name;
        
        /// <summary>
        /// Constructeur de la classe
        /// </summary>
        public Data_Object_Base()
        {
        }

        /// <summary>
        /// Destructeur de la classe
        /// </summary>
        ~Data_Object_Base()
        {
        }

        /// <summary>
        /// Nom propre à une génération métier
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Nom de l'objet")]
        public string Name
        {
            get
            {
                return m_Name;
            }

            set
            {
                m_Name = value;
            }
        }

        /// <summary>
        /// Index sur la collection de génération métier
        /// </summary>
        public int Index
        {
            get
            {
                // Index is stored in the same field as the identifier; there is no separate index
                // value.
                return m_Id;
            }

            set
            {
                m_Id = value;
            }
        }
    }
}
