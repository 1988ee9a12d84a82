using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Type_Fenetre
    /// </summary>
    [DataContract]
    public enum RT_Type_Fenetre
    {
        /// <summary>
        /// "Ouverture à la française ou à l'anglaise (90°)",
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_Enum("Ouverture à la française ou à l'anglaise (90°)")]
        Francaise_Anglaise = 0,

        /// <summary>
        /// "Coulissantes",
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Coulissantes")]
        Coulissantes = 1,

        /// <summary>
        /// "Soufflet"
        /// </summary>
        [XmlEnum("2")]
        [RentaRo.RentaRo_Enum("Soufflet")]
        Soufflet = 2,

        /// <summary>
        /// "Oscillo-battante"
        /// </summary>
        [XmlEnum("3")]
        [RentaRo.RentaRo_Enum("Oscillo-battante")]
        Oscillobattante = 3,

    }
}
