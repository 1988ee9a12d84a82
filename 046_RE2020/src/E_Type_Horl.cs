/*
 * Clock kinds for day-night distinction: none, dusk-based or customizable, numbered 0 to 2 with
 * matching XmlEnum strings.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_Horl
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Pas de Distinction Jour-Nuit")]
        Pas_Dist_Jour_Nuit = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Horloge Crepusculaire")]
        Horl_Crepusculaire = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Horloge Personnalisable")]
        Horl_Personnalisable = 2
    }
}
