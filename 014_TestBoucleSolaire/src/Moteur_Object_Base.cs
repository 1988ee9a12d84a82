using System;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;

namespace Test_Boucle_Solaire
{
    /// <summary>
    /// Classe de base Moteur designant les propriétés communes des Objets à calculer
    /// </summary>
    abstract class Moteur_Object_Base
    {
        #region Attributs internes
        /// <summary>
        /// These fields are separate from those of the data class; nothing here copies Index or
        /// Name from it.
        /// </summary>
        protected int m_Id;
        protected string m_Name;
        #endregion

        /// <summary>
        /// Index du capeur
        /// </summary>
        public int Index
        {
            // Index can be set from outside, while Name has no setter.
            get { return m_Id; }
            set { m_Id = value; }
        }

        /// <summary>
        /// Désignation textuelle (ex "Capteur 2")
        /// </summary>
        public string Name
        {
            // Nothing shown assigns m_Name, so Name returns null unless a derived class sets the
            // field.
            get { return m_Name; }
        }

        /// <summary>
        /// Constructeur
        /// </summary>
        public Moteur_Object_Base()
        {
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~Moteur_Object_Base()
        {
        }
    }
}
