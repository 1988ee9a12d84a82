/*
 * Base for data objects that carry an integer index and a name. Both are public read/write
 * properties over protected fields, so derived classes can also set the fields directly.
 */
using System;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using System.Xml.Serialization;
using RentaRo;

namespace T5_Obdelio_Pile_Combustible
{
    #region Classes DATA de base
    public abstract class Data_Object_Base
    {
        #region Variables internes
        protected Int32 m_Id;
        protected String m_Name;
        #endregion
        #region Construteur
        public Data_Object_Base()
        {

        }
        ~Data_Object_Base()
        {

        }
        #endregion
        #region Getter/Setter

        /// <summary>
        /// This property is read/write and has no XmlIgnore, so XmlSerializer writes Index next to
        /// Name when a derived data class is serialized.
        /// </summary>
        public Int32 Index
        {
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
        /// Only Name carries a RentaRo_Property title, so Index is not shown as a titled field.
        /// </summary>
        [RentaRo_Property(Title = "Nom de l'objet")]
        public String Name
        {
            get
            {
                return m_Name;
            }
            set
            {
                m_Name = value;
            }
        }
        #endregion
    }

    #endregion
}
