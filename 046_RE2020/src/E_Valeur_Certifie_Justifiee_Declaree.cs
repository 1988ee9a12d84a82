/*
 * Selects the status of an input value (certified, justified or declared) with XML codes 0 to 2;
 * certified comes first, so it is the zero default.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Sélection valeur Certifiée / Justifiée / Déclarée
    /// </summary>
    public enum E_Valeur_Certifie_Justifiee_Declaree
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee,

        [XmlEnum("1")]
        [RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee,

        [XmlEnum("2")]
        [RentaRo_Enum("Valeur declarée")]
        Valeur_Declaree
    }
}
