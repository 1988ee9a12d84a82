using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Oui_Non
    /// no/yes
    /// </summary>
    [DataContract]
    public enum RT_Oui_Non
    {
        /// <summary>
        /// Non
        /// </summary>
        [XmlEnum("0")]
        Non = 0,

        /// <summary>
        /// Oui
        /// </summary>
        [XmlEnum("1")]
        Oui = 1,

    }
}
