/*
 * Natural or hybrid ventilation coded 1 and 2. Code 0 has an XML code but no display label.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public enum E_Type_Ventilation_NatHyb
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Ventilation naturelle par conduit")]
        Ventilation_Naturelle = 1,
        [XmlEnum("2"), RentaRo_Enum("Ventilation hybride (naturelle assistée)")]
        Ventilation_Hybride = 2
    }
}
