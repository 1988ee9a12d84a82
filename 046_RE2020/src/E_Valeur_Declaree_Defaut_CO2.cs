/*
 * Value status for CO2 inputs: code 0 marks that none applies, then declared is 1 and default is
 * 2, so declared comes before default here, unlike E_Valeur_Declaree_Defaut.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Sélection valeur Déclarée / Défaut pour CO2
    /// </summary>
    public enum E_Valeur_Declaree_Defaut_CO2
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Sans Objet")]
        Sans_Objet,
    
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur déclarée")]
        Valeur_Declaree,

        [XmlEnum("2")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut

    }
}
