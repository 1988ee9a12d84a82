/*
 * Room types for medical residences, each serialized as its number in text; Chambre is 2 here,
 * unlike its code in the hospital or student lists.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Residence_Medicalisee
    {
        [XmlEnum("0"), RentaRo_Enum("Bureau standard")]
        Bureau_Standard = 0,
        [XmlEnum("1"), RentaRo_Enum("Circulation Accueil")]
        Circulation_Accueil = 1,
        [XmlEnum("2"), RentaRo_Enum("Chambre sans cuisine avec salle de bain")]
        Chambre = 2,
        [XmlEnum("3"), RentaRo_Enum("Sanitaires collectifs")]
        Sanitaires_Collectifs = 3,
        [XmlEnum("4"), RentaRo_Enum("Local service")]
        Service = 4,
        [XmlEnum("5"), RentaRo_Enum("Salle commune")]
        Salle_Commune = 5,
    }
}
