/*
 * Flags connection to a cold network, 0 for not connected and 1 for connected; the labels speak of
 * a group, the member names of a zone.
 */
using System.Xml.Serialization;

using COMETH.Extensions.Interfaces_Extension;

namespace RT2012.Entree.Bat
{
    public enum E_Is_Reseau_Fr
    {
        [XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Groupe non raccordé à un réseau de froid")]
        Zone_non_raccordee_a_un_reseau_froid, // 0
        [XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Groupe raccordé à un réseau de froid")]
        Zone_raccordee_a_un_reseau_froid, // 1
    }
    
}
