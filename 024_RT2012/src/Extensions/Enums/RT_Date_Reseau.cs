using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Énumération des valeurs du champ entitling du scope category "réseau de chaleur".
    /// </summary>
    public enum RT_Date_Reseau
    {
        /// <summary>
        /// Représente la valeur 0 pour le champ entitling de la categorie réseau de chaleur
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Avant 1980")]
        Avant1980 = 0,

        /// <summary>
        /// Représente la valeur 1 pour le champ entitling de la categorie réseau de chaleur
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("1981 à 2000")]
        Entre1981et2000 = 1,

        /// <summary>
        /// Représente la valeur 2 pour le champ entitling de la categorie réseau de chaleur
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Après 2000")]
        Apres2000 = 2
    }
}
