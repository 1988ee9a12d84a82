/*
 * Chooses between the default value (code 0, also the zero value) and a declared value (code 1)
 * for an input.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
namespace RE2020
    {
    /// <summary>
    /// Sélection valeur Déclarée / Défaut
    /// </summary>
    public enum E_Valeur_Declaree_Defaut
        {
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut,

        [XmlEnum("1")]
        [RentaRo_Enum("Valeur déclarée")]
        Valeur_Declaree

        }
    }
