/*
 * Serializable data counterpart of the engine, exported through MEF and written to XML under the
 * root element Test_Ouv_Espace_Tampon. It inherits Name and Index from Data_Object_Base and
 * creates a new Data_Paroi_Ext_ET_Collection when constructed, and that collection is serialized.
 * The Paroi_Ext_Espace_Tampon_Collection list is excluded from XML and stays null until something
 * sets it.
 */
using System.Collections.Generic;
using RT2012.Extensions;

using RT2012.Extensions.EspaceTampon;
using RT2012.Extensions.PlugOut;

using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace Test_Ouv_Espace_Tampon
{
    [Export(typeof(IData_Espace_Tampon_Extension))]
    [XmlRoot("Test_Ouv_Espace_Tampon")]
    public class Test_Ouv_Espace_Tampon_Data : Data_Object_Base, IData_Espace_Tampon_Extension
    {
        
        Data_Paroi_Ext_ET_Collection m_Paroi_Ext_ET_Collection;


         public Test_Ouv_Espace_Tampon_Data()
        {
            m_Paroi_Ext_ET_Collection = new Data_Paroi_Ext_ET_Collection();        // PlugIn
        }

        ~Test_Ouv_Espace_Tampon_Data()
        {
            Paroi_Ext_Espace_Tampon_Collection = null;
            m_Paroi_Ext_ET_Collection = null;

        }



        #region CONNECTEURS

        // PlugOut
        [XmlIgnore]
        public List<NORBEMEX_Data_Paroi_Ext_Espace_Tampon> Paroi_Ext_Espace_Tampon_Collection { get; set; }
        /// <summary>
        /// The setter can replace the instance created in the constructor, including with null.
        /// </summary>
        public Data_Paroi_Ext_ET_Collection Paroi_Ext_ET_Collection
        {
            get { return m_Paroi_Ext_ET_Collection; }
            set { m_Paroi_Ext_ET_Collection = value; }
        }

        #endregion



    }
}
