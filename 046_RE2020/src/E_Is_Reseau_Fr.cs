/*
 * Cooling-network connection flag stored as "0" or "1"; its labels speak of a group while the
 * member names say Zone.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Is_Reseau_Fr
    {
        [XmlEnum("0"), RentaRo_Enum("Groupe non raccordé à un réseau de froid")]
        Zone_non_raccordee_a_un_reseau_froid = 0,
        [XmlEnum("1"), RentaRo_Enum("Groupe raccordé à un réseau de froid")]
        Zone_raccordee_a_un_reseau_froid = 1,
    }
}
