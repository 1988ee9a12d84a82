/*
 * Says whether hybrid ventilation usage durations are defaults (0) or come from technical
 * assessments or equivalent certifications (1). Each is serialized as that digit.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Entree.Ven
{
    public enum E_Origine_Horaires_Ven_Hyb{
        [XmlEnum("0"),
        RentaRo_EnumAttribute("Durées d'utilisation par défaut")]
        Donnees_Par_Defaut = 0,

        [XmlEnum("1"),
        RentaRo_EnumAttribute("Durées d'utilisation issues d'Avis Techniques ou certifications équivalentes")]
        Avis_Technique = 1
    }
}
