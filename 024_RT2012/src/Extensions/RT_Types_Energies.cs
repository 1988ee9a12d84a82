using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Types_Energies
    /// </summary>
    [DataContract]
    public enum RT_Types_Energies
    {
        /// <summary>
        /// Gaz
        /// </summary>
        [XmlEnum("0")]
        Gaz = 0,

        /// <summary>
        /// Fioul
        /// </summary>
        [XmlEnum("1")]
        Fioul = 1,

        /// <summary>
        /// Charbon
        /// </summary>
        [XmlEnum("2")]
        Charbon = 2,

        /// <summary>
        /// Bois
        /// </summary>
        [XmlEnum("3")]
        Bois = 3,

        /// <summary>
        /// Electricité
        /// </summary>
        [XmlEnum("4")]
        Electricite = 4,

        /// <summary>
        /// Réseau_de_fourniture
        /// </summary>
        [XmlEnum("5")]
        Reseau_de_fourniture = 5,

    }
}
