/*
 * Says whether Qv and base values use the default, coded 0, or a value the user entered, coded 1.
 */
using System.Xml.Serialization;
using RentaRo;
using COMETH.Extensions.Interfaces_Extension;

namespace RT2012.Entree.Bat
{
    public enum E_Definition_Qv_et_base
    {
        [XmlEnum("0"), RentaRo_EnumAttribute("Valeur par défaut")]
        Par_Defaut, // 0
        [XmlEnum("1"), RentaRo_EnumAttribute("Valeur saisie")]
        Valeur_Saisie, // 1
    }
}
