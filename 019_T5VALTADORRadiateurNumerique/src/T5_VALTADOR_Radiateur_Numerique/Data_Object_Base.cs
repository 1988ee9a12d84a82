/*
 * Abstract base that gives derived types an integer id and a name, both readable and writable from
 * outside. The empty constructor leaves them at their defaults, 0 and null, until set.
 */
using System;

namespace T5_VALTADOR_Radiateur_Numerique
{
    public abstract class Data_Object_Base
    {
        #region Protected fields
        protected int m_Id;
        protected string m_Name;
        #endregion

        #region Public properties
        /// <summary>
        /// Index is the public name for m_Id; derived classes can also write the field directly.
        /// </summary>
        public int Index
        {
            get { return m_Id; }
            set { m_Id = value; }
        }

        /// <summary>
        /// The RentaRo attribute carries the display title for Name.
        /// </summary>
        [RentaRo.RentaRo_Property(Title =  "Nom de l'objet")]
        public string Name
        {
            get { return m_Name; }
            set { m_Name = value; }
        }
        #endregion

        #region Methode
        public Data_Object_Base()
        {
        }

        ~Data_Object_Base()
        {

        }
        #endregion
    }
}
