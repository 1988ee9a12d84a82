/*
 * Jalvavik value status with the same codes and order as the CO2 variant: Sans_objet 0, declared
 * 1, default 2, each matching its integer value.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
    {
    /// <summary>
    /// Sélection valeur Déclarée / Défaut pour Jalvavik
    /// </summary>
    public enum E_Valeur_Declaree_Defaut_Jalvavik
        {
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        Sans_objet,

        [XmlEnum("1")]
        [RentaRo_Enum("Valeur déclarée")]
        Valeur_Declaree,

        [XmlEnum("2")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut

        }
    }
