/*
 * Ranks where an input value comes from: default, declared, justified or certified, written to XML
 * as 0 to 3.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Entree.Gen
{
    public enum E_Valeur_Declaree_Justifiee_Certifiee_Defaut{
        /// <summary>
        /// Valeur_Par_Defaut is 0, so an unassigned field of this type holds it.
        /// </summary>
        [XmlEnum("0"), RentaRo_EnumAttribute("Valeur par défaut")]
        Valeur_Par_Defaut = 0,

        [XmlEnum("1"), RentaRo_EnumAttribute("Valeur déclarée")]
        Valeur_Declaree = 1,

        [XmlEnum("2"), RentaRo_EnumAttribute("Valeur justifiée")]
        Valeur_Justifiee = 2,

        [XmlEnum("3"), RentaRo_EnumAttribute("Valeur certifiée")]
        Valeur_Certifiee = 3
    }
}
