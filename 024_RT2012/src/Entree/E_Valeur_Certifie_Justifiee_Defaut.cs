/*
 * Gives a value's origin as certified (0), justified (1) or default (2); certified, the zero
 * value, is also what a field never set holds.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree
{
    public enum E_Valeur_Certifie_Justifiee_Defaut
    {
        [XmlEnum("0"), RentaRo_EnumAttribute("Valeur certifiée")]
        Valeur_Certifiee, //0
        [XmlEnum("1"), RentaRo_EnumAttribute("Valeur justifiée")]
        Valeur_Justifiee, //1
        [XmlEnum("2"), RentaRo_EnumAttribute("Valeur par défaut")]
        Valeur_Par_Defaut, //2
    }
}
