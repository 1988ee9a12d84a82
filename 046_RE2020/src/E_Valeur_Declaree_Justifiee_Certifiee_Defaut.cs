/*
 * Value status for emitters with four options: default 0, declared 1, justified 2, certified 3;
 * each code equals the member's integer value, so the default option is also the zero value.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
namespace RE2020
    {
    /// <summary>
    /// Sélection valeur Déclarée / Justifiée / Déclarée / Défaut pour les émetteurs
    /// </summary>
    public enum E_Valeur_Declaree_Justifiee_Certifiee_Defaut
        {
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut,

        [XmlEnum("1")]
        [RentaRo_Enum("Valeur déclarée")]
        Valeur_Declaree,

        [XmlEnum("2")]
        [RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee,

        [XmlEnum("3")]
        [RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee

        }
    }
