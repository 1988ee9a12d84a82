/*
 * Lists slat angles in 15° steps from horizontal to vertical, each explicit value equal to its XML
 * code.
 */
using System.Xml.Serialization;

using COMETH.Extensions.Interfaces_Extension;

namespace RT2012.Entree.Bat
{
    public enum E_InclinaisonLames
    {
        /// <summary>
        /// The value times 15 gives the angle in degrees: Inclinaion45 is 3, and 3 × 15 = 45;
        /// LamesVerticales is 6, giving 90.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Lames Horizontales")]
        LamesHorizontales = 0, // 0
        [XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Inclinaison 15°")]
        Inclinaison15 = 1, // 1
        [XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Inclinaison 30°")]
        Inclinaion30 = 2, // 2
        [XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Inclinaison 45°")]
        Inclinaion45 = 3, // 3
        [XmlEnum("4")]
        [RentaRo.RentaRo_EnumAttribute("Inclinaison 60°")]
        Inclinaion60 = 4, // 4
        [XmlEnum("5")]
        [RentaRo.RentaRo_EnumAttribute("Inclinaison 75°")]
        Inclinaion75 = 5, // 5
        [XmlEnum("6")]
        [RentaRo.RentaRo_EnumAttribute("Lames Verticales (90°)")]
        LamesVerticales = 6, // 6
    }
}
