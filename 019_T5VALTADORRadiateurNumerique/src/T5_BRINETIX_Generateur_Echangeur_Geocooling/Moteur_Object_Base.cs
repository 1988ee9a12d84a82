/*
 * Gives engine objects an Index and Name that callers can only read. Derived engines set m_Id and
 * m_Name themselves, as the radiator engine does in Initialise.
 */
using System;
using RentaRo;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using System.ComponentModel.Composition.Hosting;

namespace T5_BRINETIX_Generateur_Echangeur_Geocooling
{
    abstract class Moteur_Object_Base
    {


        #region Internal Variables
        protected int m_Id;
        protected string m_Name;
        #endregion

        #region Public Properties
        public int Index { get { return m_Id; } }
        public string Name { get { return m_Name; } }
        #endregion

        #region Constructor/Destructor

        public Moteur_Object_Base()
        {

        }

        ~Moteur_Object_Base()
        {
        }
        #endregion
    }
}
