/*
 * Heating-network connection flag for a zone, written to XML as "0" when not connected and "1"
 * when connected.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Is_Reseau_Ch
    {
        [XmlEnum("0"), RentaRo_Enum("Zone non raccordée à un réseau de chaleur")]
        Zone_non_raccordee_a_un_reseau_chaleur = 0,
        [XmlEnum("1"), RentaRo_Enum("Zone raccordée à un réseau de chaleur")]
        Zone_raccordee_a_un_reseau_chaleur = 1,
    }
}
