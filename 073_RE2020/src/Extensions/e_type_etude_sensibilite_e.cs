/*
 * Holds codes 25 to 32, the Impact_E_ members of the full sensitivity list, with the same names,
 * numbers and XML codes. E_Type_Etude_Sensibilite_C holds the codes on either side.
 */
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    enum E_Type_Etude_Sensibilite_E
    {
        [XmlEnum("25")]
        Impact_E_Sw_Baies_Aug = 25,
        [XmlEnum("26")]
        Impact_E_Sw_Baies_Dim = 26,
        [XmlEnum("27")]
        Impact_E_Transm_Lum_Global = 27,
        [XmlEnum("28")]
        Impact_E_Valeurs_U = 28,
        [XmlEnum("29")]
        Impact_E_Valeurs_Usp_Uap = 29,
        [XmlEnum("30")]
        Impact_E_Inertie_Tres_Legere = 30,
        [XmlEnum("31")]
        Impact_E_Inertie_Tres_Lourde = 31,
        [XmlEnum("32")]
        Impact_E_Puiss_Eclair_Locaux = 32
    }
}
