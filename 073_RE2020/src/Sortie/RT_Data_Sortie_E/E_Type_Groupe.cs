/*
 * Defines three group types. Their XmlEnum codes 0, 1 and 2 set the value written to XML, and
 * their RentaRo_Enum attributes carry display labels.
 */
using RentaRo;
using RE2020.Extensions.Base;
using System.Xml.Serialization;

namespace RE2020.Sortie.RT_Data_Sortie_E
{
	public enum E_Type_Groupe
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Groupe de type CE1 non climatisé")]
        CE1_Non_Climatise,
        [XmlEnum("1")]
        [RentaRo_Enum("Groupe de type CE1 climatisé")]
        CE1_Climatise,
        [XmlEnum("2")]
        [RentaRo_Enum("Groupe de type CE2")]
        CE2
    }
}
