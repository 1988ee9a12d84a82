/*
 * Lists how the unit works: no object, heating only, or heating and cooling, with XML codes
 * matching the implicit integer values 0 to 2.
 */
using System.Xml.Serialization;
using RentaRo;

namespace COMETH.Extensions.Interfaces_Extension
{
    public enum E_Type_Fonct_VMC_DF_Thermo
    {
        [XmlEnum("0"), RentaRo_EnumAttribute("Sans Objet")]
        SansObjet, // 0
        [XmlEnum("1"), RentaRo_EnumAttribute("Chauffage seul")]
        Chauffage_seul, // 1
        [XmlEnum("2"), RentaRo_EnumAttribute("Chauffage et refroidissement")]
        Chauffage_Refroidissement, // 2
    }
}
