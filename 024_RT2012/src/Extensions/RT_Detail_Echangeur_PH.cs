using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Detail_Echangeur_PH
    ///  Représentation simpifié
    /// </summary>
    [DataContract]
    public enum RT_Detail_Echangeur_PH
    {
        /// <summary>
        /// Représentation détaillée
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_Enum("Représentation détaillée")]
        Detaillee = 0,

        /// <summary>
        /// Représentation simplifiée
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Représentation simplifiée")]
        Simplifiee = 1,



    }
}
