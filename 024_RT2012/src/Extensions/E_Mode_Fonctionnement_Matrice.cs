/*
 * Operating mode: off (0), heating (1), cooling (2) or DHW (3), written to XML as those digits.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions{
    public enum E_Mode_Fonctionnement_Matrice{
        [XmlEnum("0")]
        Arret = 0,

        [XmlEnum("1")]
        Chauffage = 1,

        [XmlEnum("2")]
        Refroidissement = 2,

        [XmlEnum("3")]
        ECS = 3
    }
}
