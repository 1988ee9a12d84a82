/*
 * Two-way choice between a default value (0, also the zero default) and a measured one (1).
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Entree.Gen
{
    public enum E_Valeur_Mesuree_Defaut{
        [XmlEnum("0"), RentaRo_EnumAttribute("Valeur par défaut")]
        Valeur_Par_Defaut = 0,

        [XmlEnum("1"), RentaRo_EnumAttribute("Valeur mesurée")]
        Valeur_Mesuree = 1
    }
}
