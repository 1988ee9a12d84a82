using System.Xml.Serialization;
using RE2020.GARTARADecoration;
namespace RE2020
    {
    /// <summary>
    /// Sélection valeur Certifiée / Justifiée / Défaut pour ballons Jalvavik
    /// </summary>
    public enum E_Valeur_Certifie_Justifiee_Defaut_Jalvavik
        {
        /// <summary>
        /// Members and codes are the same as E_Valeur_Certifie_Justifiee_Defaut, kept as a separate
        /// type for Jalvavik.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee,

        [XmlEnum("1")]
        [RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee,

        [XmlEnum("2")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut
        }
    }
