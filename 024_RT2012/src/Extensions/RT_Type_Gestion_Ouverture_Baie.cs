using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Type_Gestion_Ouverture_Baie
    /// </summary>
    [DataContract]
    public enum RT_Type_Gestion_Ouverture_Baie
    {
        /// <summary>
        /// "Pas Ouverture",
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_Enum("Pas Ouverture")]
        Pas_Ouverture = 0,

        /// <summary>
        /// "Gestion Manuelle",
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Gestion Manuelle")]
        Gestion_Manuelle = 1,

        /// <summary>
        /// "Gestion Auto"
        /// </summary>
        [XmlEnum("2")]
        [RentaRo.RentaRo_Enum("Gestion Auto")]
        Gestion_Auto = 2,

    }
}
