/*
 * Names three collector kinds, unglazed (0), glazed (1) and tubular (2). There is no none value,
 * so the default of 0 means unglazed.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Security.Policy;

namespace RE2020.Extensions.Enums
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
        Capteur_Tubulaire = 2,
    }
}
