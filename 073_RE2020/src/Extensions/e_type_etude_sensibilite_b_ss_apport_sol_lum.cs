/*
 * Subset holding codes 35 and 36 of the full sensitivity list, with matching names and numbers.
 */
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    enum E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum
    {
        [XmlEnum("35")]
        Impact_Ss_Apports_Sol = 35,
        [XmlEnum("36")]
        Impact_Ss_Apports_Sol_Lum = 36
    }
}
