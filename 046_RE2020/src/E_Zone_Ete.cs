using System.Xml.Serialization;
using RE2020.GARTARADecoration;
namespace RE2020
    {
    /// <summary>
    /// Type de zone pour Classe bioclimatique (Ete)
    /// </summary>
    public enum E_Zone_Ete
        {
        /// <summary>
        /// Littoral is code 0 and the default. Interieur is code 1.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Littoral")]
        Littoral,

        [XmlEnum("1")]
        [RentaRo_Enum("Intérieur")]
        Interieur
        }
    }
