using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Teldatia
{
    /// <summary>
    /// File codes 0 to 3 equal the numeric values. Reordering or inserting members would change
    /// what stored files mean.
    /// </summary>
    public enum E_Valeur_Certifiee_Justifiee_Declaree_Defaut
    {
        /// <summary>
        /// Valeur certifiée
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee = 0,

        /// <summary>
        /// Valeur justifiée
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee = 1,

        /// <summary>
        /// Valeur déclarée
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Valeur déclarée")]
        Valeur_Declaree = 2,

        /// <summary>
        /// Valeur par défaut
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 3,
    }
}
