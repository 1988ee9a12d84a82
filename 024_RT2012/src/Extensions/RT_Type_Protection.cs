using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Type_Protection
    /// </summary>
    [DataContract]
    public enum RT_Type_Protection
    {
        /// <summary>
        /// Non-opaque (store, persienne, ...),
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_Enum("Non-opaque (store, persienne, ...)")]
        NonOpaque= 0,

        /// <summary>
        /// "Opaque"
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Opaque")]
        Opaque = 1,

    }
}
