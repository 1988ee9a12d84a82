using System;
using RentaRo;

namespace BRAROTO_GenerateurThermodynamiqueDoubleService
{
    /// <summary>
    /// Classe abstraite des objets de données
    /// </summary>
    public abstract class Data_Object_Base
    {
        /// <summary>
        /// Identifiant de l'objet
        /// </summary>
        protected int m_Id;
        /// <summary>
        /// Nom de l'objet
        /// </summary>
        protected string m_Name;


        #region Constructeur/Destructeur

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

        #endregion

        #region Accesseurs et mutateurs

        /// <summary>
        /// Propriété indiquant l'index de l'objet dans la liste
        /// </summary>
        public int Index
        {
            // Index reads and writes the same m_Id field, with no range check, so any int is kept,
            // including negatives.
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
        /// Propriété indiquant le nom de l'objet
        /// </summary>
        [RentaRo_Property(Title="Nom de l'objet")]
        public string Name
        {
            // The RentaRo_Property attribute on this property supplies the display title; the
            // getter returns m_Name as is, which stays null until a value is assigned.
            get
            {
                return m_Name;
            }
            // Any string is accepted, including null, empty or a name already held by another
            // object.
            set
            {
                m_Name = value;
            }
        }

        #endregion
    }
}
