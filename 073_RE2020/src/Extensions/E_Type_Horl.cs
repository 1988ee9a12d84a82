/*
 * Lighting clock choices coded 0 to 2 in XML, each with a display label. Value 0, no day-night
 * distinction, is the enum default.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RE2020.Extensions
{
    public enum E_Type_Horl
    {
        [XmlEnum("0"), RentaRo_Enum("Pas de Distinction Jour-Nuit")]
        Pas_Dist_Jour_Nuit = 0,
        [XmlEnum("1"), RentaRo_Enum("Horloge Crepusculaire")]
        Horl_Crepusculaire = 1,
        [XmlEnum("2"), RentaRo_Enum("Horloge Personnalisable")]
        Horl_Personnalisable = 2
    }
}
