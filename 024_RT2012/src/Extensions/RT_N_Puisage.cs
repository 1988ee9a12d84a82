using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_N_Puisage
    /// </summary>
    [DataContract]
    public enum RT_N_Puisage
    {
        /// <summary>
        /// Inférieur ou égale à 10
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_Enum("Inférieur ou égale à 10")]
        Inferieur_a_10 = 0,

        /// <summary>
        /// Entre 11 et 50
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Entre 11 et 50")]
        Entre_11_et_50 = 1,

        /// <summary>
        /// Entre 51 et 200
        /// </summary>
        [XmlEnum("2")]
        [RentaRo.RentaRo_Enum("Entre 51 et 200")]
        Entre_51_et_200 = 2,

        /// <summary>
        /// Superieur à 201
        /// </summary>
        [XmlEnum("3")]
        [RentaRo.RentaRo_Enum("Superieur à 201")]
        Superieur_a_201 = 3,
    }
}
