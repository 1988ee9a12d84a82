/*
 * Flags whether a zone is connected to a heat network: 0 for not connected, 1 for connected, so a
 * field never set reads as not connected.
 */
using System.Xml.Serialization;

using COMETH.Extensions.Interfaces_Extension;

namespace RT2012.Entree.Bat
{
    public enum E_Is_Reseau_Ch
    {
        [XmlEnum ("0")]
        [RentaRo.RentaRo_EnumAttribute("Zone non raccordée à un réseau de chaleur")]
        Zone_non_raccordee_a_un_reseau_chaleur, // 0
        [XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Zone raccordée à un réseau de chaleur")]
        Zone_raccordee_a_un_reseau_chaleur, // 1
    }
}
