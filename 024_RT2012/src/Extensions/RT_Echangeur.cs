using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Echangeur
    /// </summary>
    [DataContract]
    public enum RT_Echangeur
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// "Ecoulements à contre courant",
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Ecoulements à contre courant")]
        Ecoulements_a_contre_courant = 1,

        /// <summary>
        /// "Ecoulements à courants parallèles",
        /// </summary>
        [XmlEnum("2")]
        [RentaRo.RentaRo_Enum("Ecoulements à courants parallèles")]
        Ecoulements_a_courants_paralleles = 2,

        /// <summary>
        /// "Ecoulements à courants croisés avec les deux fluides brassés",
        /// </summary>
        [XmlEnum("3")]
        [RentaRo.RentaRo_Enum("Ecoulements à courants croisés avec les deux fluides brassés")]
        Ecoulements_a_courants_croises = 3,

    }
}
