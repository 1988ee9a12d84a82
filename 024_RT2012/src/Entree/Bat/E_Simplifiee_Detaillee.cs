/*
 * Detailed versus simplified entry, with Detaillee, not Simplifiee, first as value 0.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Bat
{
    public enum E_Simplifiee_Detaillee
    {
       
        [XmlEnum("0"),RentaRo_EnumAttribute("Détaillée")]
        Detaillee, // 0
        [XmlEnum("1"),RentaRo_EnumAttribute("Simplifiée")]
        Simplifiee // 1
    } 
}
