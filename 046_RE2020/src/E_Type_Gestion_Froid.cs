/*
 * Cooling counterpart of E_Type_Gestion_Chaud, with the same two members, labels and values 1 and
 * 2. Its default 0 is unnamed.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_Gestion_Froid
    {
        [XmlEnum("1")] [RentaRo_Enum("Fonctionnement à température moyenne constante")] Fonctionnement_Temperature_Moyenne_Constante = 1,
        [XmlEnum("2")] [RentaRo_Enum("Fonctionnement à la température moyenne des réseaux de distribution")] Fonctionnement_Temperature_Moyenne_Reseau_Distribution = 2
    }
}
