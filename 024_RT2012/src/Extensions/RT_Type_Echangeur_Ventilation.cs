using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Type_Echangeur_Ventilation
    /// </summary>
    [DataContract]
    public enum RT_Type_Echangeur_Ventilation
    {
        /// <summary>
        /// "Pas d'échangeur",
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_Enum("Pas d'échangeur")]
        Aucun= 0,

        /// <summary>
        /// "Echangeur de type simplifié"
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Echangeur de type simplifié")]
        Echangeur_Ventilation_Simplifie = 1,

        /// <summary>
        /// "Echangeur de type détaillé"
        /// </summary>
        [XmlEnum("2")]
        [RentaRo.RentaRo_Enum("Echangeur de type détaillé")]
        Echangeur_Ventilation_Detaille = 2,

    }
}
