using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Id_Fl_Amont
    /// </summary>
    [DataContract]
    public enum RT_Id_Fl_Amont
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// Eau
        /// </summary>
        [XmlEnum("1")]
        Eau = 1,

        /// <summary>
        /// Air
        /// </summary>
        [XmlEnum("2")]
        Air = 2,

        /// <summary>
        /// Sol
        /// </summary>
        [XmlEnum("3")]
        Sol = 3,

    }
}
