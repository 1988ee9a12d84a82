using c_Produitbase;
using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.ServiceModel;
using System.Xml.Linq;
using System.Xml.Serialization;
using c_Project;
using RentaRo;
using c_IfcStructureExtention;
using c_IfcStructureExtention.Attributes;
using pb.ToHTML;
using RT_Extensions_Collection;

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
