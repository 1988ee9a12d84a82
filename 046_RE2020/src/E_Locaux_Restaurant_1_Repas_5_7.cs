/*
 * Room types for the Restaurant_1_Repas_5_7 usage, stored as "0" for the dining room, "1" for the
 * kitchen and "2" for service.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Restaurant_1_Repas_5_7
    {
        [XmlEnum("0"), RentaRo_Enum("Salle restaurant")]
        Salle_De_Restaurant = 0,
        [XmlEnum("1"), RentaRo_Enum("Cuisine")]
        Cuisine = 1,
        [XmlEnum("2"), RentaRo_Enum("Local service")]
        Service = 2
    }
}
