/*
 * Cooling coil control: progressively regulated water flow (0), or any other case, taken as
 * constant coil temperature (1).
 */
using RentaRo;
using System.Xml.Serialization;

namespace RT2012.Extensions
{
    /// <summary>
    /// Régulation batterie de refroidissement
    /// </summary>
    public enum E_Regul_Batt_Refroidissement
    {
        [XmlEnum("0"),
        RentaRo_EnumAttribute("Batterie à débit d’eau régulé de façon progressive")]
        Debit_Eau_Regul_Progressive = 0,

        [XmlEnum("1"),
        RentaRo_EnumAttribute("Autre cas (température de batterie constante)")]
        Autre_Cas = 1
    }
}
