/*
 * Whether lighting control is fractioned (2) or not (1), with 0 meaning not applicable. Each is
 * written to XML as that digit.
 */
using RentaRo;
using System.Xml.Serialization;
using System;
namespace RT2012.Extensions{
    /// <summary>
    /// Type de la gestion de l'éclairage
    /// </summary>
    public enum E_Fr_Grad_ecl{
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1"),
        RentaRo_EnumAttribute("Gestion non fractionnée")]
        Gestion_non_fractionnee = 1,

        [XmlEnum("2"),
        RentaRo_EnumAttribute("Gestion fractionnée")]
        Gestion_fractionnee = 2
    }
}
