namespace T5_Minerel_Gestion_PAC_Jour
{
    /// <summary>
    /// Classe de base des classes de données.
    /// </summary>
    public abstract class Data_Object_Base
    {
        /// <summary>Index de l'objet</summary>
        protected int m_Id;
        /// <summary>Nom de l'objet</summary>
        protected string m_Name;

        /// <summary>
        /// Derived classes rely on this parameterless constructor, which XML serialization also
        /// requires.
        /// </summary>
        public Data_Object_Base()
        {
        }

        /// <summary>
        /// The finalizer is empty, so there is nothing to release and no cleanup depends on it.
        /// </summary>
        ~Data_Object_Base()
        {
        }

        /// <summary>Index de l'objet</summary>
        public int Index
        {
            get { return m_Id; }
            // Nothing constrains the index, so negative or duplicate values are accepted as given.
            set { m_Id = value; }
        }

        /// <summary>Nom de l'objet</summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Nom de l'objet")]
        public string Name
        {
            get { return m_Name; }
            set { m_Name = value; }
        }
    }
}
