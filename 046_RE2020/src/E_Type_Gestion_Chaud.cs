/*
 * Two heating management modes, constant mean temperature or distribution-network mean
 * temperature. They are numbered 1 and 2, so default 0 is unnamed.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_Gestion_Chaud
    {
        [XmlEnum("1")] [RentaRo_Enum("Fonctionnement à température moyenne constante")] Fonctionnement_Temperature_Moyenne_Constante = 1,
        [XmlEnum("2")] [RentaRo_Enum("Fonctionnement à la température moyenne des réseaux de distribution")] Fonctionnement_Temperature_Moyenne_Reseau_Distribution = 2
    }
}
