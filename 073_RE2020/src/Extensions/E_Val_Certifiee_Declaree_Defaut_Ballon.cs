/*
 * Source of a tank value: 0 not applicable (no label), 1 default, 2 justified (the member is named
 * Declaree), and 3 certified.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public enum E_Val_Certifiee_Declaree_Defaut_Ballon
    {
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1"), RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut_Ballon = 1,

        [XmlEnum("2"), RentaRo_Enum("Valeur justifiée")]
        Valeur_Declaree_Ballon = 2,

        [XmlEnum("3"), RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee_Ballon = 3
    }
}
