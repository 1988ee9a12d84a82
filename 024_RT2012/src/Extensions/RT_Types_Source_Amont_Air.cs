using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Types_Source_Amont_Air
    /// </summary>
    [DataContract]
    public enum RT_Types_Source_Amont_Air
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// Air extérieur
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Air extérieur")]
        Air_Exterieur = 1,

        /// <summary>
        /// Air ambiant de volume non-chauffé
        /// </summary>
        [XmlEnum("2")]
        [RentaRo.RentaRo_Enum("Air ambiant de volume non-chauffé")]
        Air_Ambiant_Volume_Non_Chauffe = 2,

        /// <summary>
        /// Air extrait
        /// </summary>
        [XmlEnum("3")]
        [RentaRo.RentaRo_Enum("Air extrait")]
        Air_Extrait= 3,

        /// <summary>
        /// Autre
        /// </summary>
        [XmlEnum("4")]
        [RentaRo.RentaRo_Enum("Autre")]
        Autre = 4,
    }
}
