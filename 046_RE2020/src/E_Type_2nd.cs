/*
 * Two distribution networks with implicit values 0 and 1, matching their XmlEnum strings, so the
 * fictitious one is the default.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_2nd
    {
        [RentaRo_Enum("Réseau de distribution fictif sans perte")]
        [XmlEnum("0")] 
        Reseau_Distribution_Fictif, 
        
        [RentaRo_Enum("Réseau de distribution hydraulique")]
        [XmlEnum("1")] 
        Reseau_Distribution_Hydraulique
    }
}
