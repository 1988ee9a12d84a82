/*
 * Two connection modes where Avec_Possibilite_Isolement is value 0 and the unset default, and
 * Permanent writes "1".
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    public enum E_Type_Raccord_Reseau_Gene
    {
        [RentaRo_Enum("Avec possibilite d'isolement")]
        [XmlEnum("0")]
        Avec_Possibilite_Isolement,
        [RentaRo_Enum("Permanent")]
        [XmlEnum("1")]
        Permanent
    }
}
