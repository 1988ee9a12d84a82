/*
 * Abstract base giving derived types an id and a name that outside code can only read; Index
 * exposes m_Id.
 */
using System;

namespace T5_VALTADOR_Radiateur_Numerique
{
    internal abstract class Moteur_Object_Base
    {
        #region Protected fields
        protected int m_Id;
        protected string m_Name;
        #endregion

        #region Public properties
        public int Index
        {
            get { return m_Id; }
        }
        public string Name
        {
            get { return m_Name; }
        }
        #endregion

        #region Methode
        /// <summary>
        /// Leaves m_Id at 0 and m_Name null until a derived class assigns the protected fields.
        /// </summary>
        public Moteur_Object_Base()
        {
        }
        ~Moteur_Object_Base()
        {

        }
        #endregion
    }
}
