namespace T5_Minerel_Gestion_PAC_Jour
{
    /// <summary>
    /// Classe de base des moteurs.
    /// </summary>
    internal abstract class Moteur_Object_Base
    {
        /// <summary>Index de l'objet</summary>
        protected int m_Id;
        /// <summary>Nom de l'objet</summary>
        protected string m_Name;

        /// <summary>Index de l'objet</summary>
        public int Index
        {
            // Index is read-only from outside; only derived engines can set m_Id.
            get { return m_Id; }
        }

        /// <summary>Nom de l'objet</summary>
        public string Name
        {
            // Name is read-only from outside; it stays null unless a derived engine sets m_Name.
            get { return m_Name; }
        }

        /// <summary>
        /// Kept parameterless so derived engines can be created without arguments.
        /// </summary>
        public Moteur_Object_Base()
        {
        }

        ~Moteur_Object_Base()
        {
        }
    }
}
