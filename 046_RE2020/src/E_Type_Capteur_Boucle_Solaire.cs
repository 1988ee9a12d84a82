/*
 * Solar loop collector types, unglazed, glazed and tubular, numbered 0 to 2 with XmlEnum strings
 * equal to those values.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_Capteur_Boucle_Solaire
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Capteur non vitré")]
        Capteur_Non_Vitre = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Capteur vitré")]
        Capteur_Vitre = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Capteur tubulaire")]
        Capteur_Tubulaire = 2
    }
}
