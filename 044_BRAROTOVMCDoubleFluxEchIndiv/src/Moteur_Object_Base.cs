/*
 * Base for engine objects: derived engines fill the protected identifier and name, here in
 * Convert_Data, and the host reads both through read-only properties.
 */
using System;

namespace BRAROTO_VMC_Double_Flux_Ech_Indiv
{
    // Classe Base de l'objet du moteur
    public abstract class Moteur_Object_Base
    {
        protected int m_Id;        
        protected string m_Name;

        
        public int Index
        {
            get { return m_Id; }
        }
        public string Name
        {
            get { return m_Name; }
        }

        #region Constructeur et Destructeur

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

        #endregion
    }
}
