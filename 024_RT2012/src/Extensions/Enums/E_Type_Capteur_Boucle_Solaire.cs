/*
 * Three solar collector types written to XML as "0" to "2"; with no Sans_objet member, an unset
 * field holds Capteur_Non_Vitre, value 0.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    public enum E_Type_Capteur_Boucle_Solaire
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Capteur non vitré")]
        Capteur_Non_Vitre,
        [XmlEnum("1")]
        [RentaRo_Enum("Capteur vitré")]
        Capteur_Vitre,
        [XmlEnum("2")]
        [RentaRo_Enum("Capteur tubulaire")]
        Capteur_Tubulaire
    }
}
