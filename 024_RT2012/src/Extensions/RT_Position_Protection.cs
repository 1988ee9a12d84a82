using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Position_Protection
    /// </summary>
    [DataContract]
    public enum RT_Position_Protection
    {
        /// <summary>
        /// "Intérieure",
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_Enum("Intérieure")]
        Interieure = 0,

        /// <summary>
        /// "Extérieure"
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Extérieure")]
        Exterieure = 1,

    }
}
