using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Ouvrable
    /// </summary>
    [DataContract]
    public enum RT_Ouvrable
    {
        /// <summary>
        /// "Non ouvrable",
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_Enum("Non ouvrable")]
        Non_Ouvrable = 0,

        /// <summary>
        /// "Ouvrable"
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Ouvrable")]
        Ouvrable = 1,

    }
}
