/*
 * Engine-side counterpart of the data base class: Index and Name are get-only here, so only
 * derived classes can fill them, through the protected fields.
 */
using System;

namespace T5_Obdelio_Pile_Combustible
{
    #region Classes Moteur de base
    /// <summary>
    /// The class has no access modifier, so it is internal to its assembly.
    /// </summary>
    abstract class Moteur_Object_Base
    {
        #region Variables internes
        protected Int32 m_Id;
        protected String m_Name;
        #endregion
        #region Getter/Setter
        public Int32 Index
        {
            get
            {
                return m_Id;
            }
        }
        public String Name
        {
            get
            {
                return m_Name;
            }
        }
        #endregion
        #region Construteur
        public Moteur_Object_Base()
        {

        }
        ~Moteur_Object_Base()
        {

        }
        #endregion

    }
    #endregion
}
