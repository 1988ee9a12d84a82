using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Source_Amont_Eau
    /// </summary>
    [DataContract]
    public enum RT_Source_Amont_Eau
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// Captage
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Captage")]
        Captage = 1,

        /// <summary>
        /// Tour de refroidissement
        /// </summary>
        [XmlEnum("2")]
        [RentaRo.RentaRo_Enum("Tour de refroidissement")]
        Tour_Refroidissement = 2,

        /// <summary>
        /// Boucle d’eau
        /// </summary>
        [XmlEnum("3")]
        [RentaRo.RentaRo_Enum("Boucle d’eau")]
        Boucle_Eau = 3,

        /// <summary>
        /// Eau de nappe avec échangeur de séparation
        /// </summary>
        [XmlEnum("4")]
        [RentaRo.RentaRo_Enum("Eau de nappe avec échangeur de séparation")]
        Eau_Nappe_Avec_Echangeur_Separation = 4,

        /// <summary>
        /// Eau de nappe sans échangeur
        /// </summary>
        [XmlEnum("5")]
        [RentaRo.RentaRo_Enum("Eau de nappe sans échangeur")]
        Eau_Nappe_Sans_Echangeur = 5,

        /// <summary>
        /// Autre
        /// </summary>
        [XmlEnum("6")]
        [RentaRo.RentaRo_Enum("Autre")]
        Autre = 6,
    }
}
