/*
 * Photovoltaic copy of the emitter value-status choice, with the same four codes in the same order
 * but member names suffixed _Pv, so the two types are distinct and need a cast to convert.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Sélection valeur Déclarée / Justifiée / Déclarée / Défaut pour les Pv
    /// </summary>       
    public enum E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut_Pv,

        [XmlEnum("1")]
        [RentaRo_Enum("Valeur déclarée")]
        Valeur_Declaree_Pv,

        [XmlEnum("2")]
        [RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee_Pv,

        [XmlEnum("3")]
        [RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee_Pv
    }
}
