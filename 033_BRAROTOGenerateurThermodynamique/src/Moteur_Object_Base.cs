using System;

namespace BRAROTO_GenerateurThermodynamiqueDoubleService
{
    /// <summary>
    /// Classe abstraite des objets de l'éditeur qui ne sont pas des objets de données
    /// </summary>
    internal abstract class Moteur_Object_Base
    {
        /// <summary>
        /// Identifiant de l'objet
        /// </summary>
        protected int m_Id;
        /// <summary>
        /// Nom de l'objet
        /// </summary>
        protected string m_Name;

        #region Accesseurs et mutateurs

        /// <summary>
        /// Propriété indiquant l'index de l'objet dans la liste
        /// </summary>
        public int Index
        {
            // Get only: from outside, the index can be set only by derived classes through m_Id,
            // and it stays 0 until one does.
            get
            {
                return m_Id;
            }
        }
        /// <summary>
        /// Propriété indiquant le nom de l'objet
        /// </summary>
        public string Name
        {
            // Read-only like Index; m_Name stays null unless a derived class assigns it.
            get
            {
                return m_Name;
            }
        }

        #endregion

        #region Constructeur/Destructeur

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

        #endregion
    }
}
