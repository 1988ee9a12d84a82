/*
 * Chooses between default and measured performance values. Default is 0, the enum's zero value, so
 * an unset field reads as default performances.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Entree.Gen
{
    public enum E_Performances_Par_Defaut{
        [XmlEnum("0"), RentaRo_EnumAttribute("Performances par défaut")]
        Performances_Par_Defaut = 0,

        [XmlEnum("1"), RentaRo_EnumAttribute("Performances mesurées")]
        Performances_Mesurees = 1


    }
}
