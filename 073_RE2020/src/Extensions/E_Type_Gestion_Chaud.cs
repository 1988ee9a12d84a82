/*
 * Heating management modes with XML codes 1 and 2. The default value 0 names no member, and
 * RentaRo_Enum holds the display label apart from the code.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public enum E_Type_Gestion_Chaud
    {
        [XmlEnum("1"), RentaRo_Enum("Fonctionnement à température moyenne constante")]
        Fonctionnement_Temperature_Moyenne_Constante = 1,

        [XmlEnum("2"), RentaRo_Enum("Fonctionnement à la température moyenne des réseaux de distribution")]
        Fonctionnement_Temperature_Moyenne_Reseau_Distribution = 2,
    }
}
