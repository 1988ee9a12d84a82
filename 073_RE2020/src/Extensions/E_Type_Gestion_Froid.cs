/*
 * Cooling management modes with the same numbers, XML codes and labels as the heating list. The
 * value 0 has no member here either.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public enum E_Type_Gestion_Froid
    {
        [XmlEnum("1"), RentaRo_Enum("Fonctionnement à température moyenne constante")]
        Fonctionnement_Temperature_Moyenne_Constante = 1,

        [XmlEnum("2"), RentaRo_Enum("Fonctionnement à la température moyenne des réseaux de distribution")]
        Fonctionnement_Temperature_Moyenne_Reseau_Distribution = 2,
    }
}
