/*
 * Chooses what drives the bypass: outside temperature only (0), or outside and indoor air
 * temperature (1).
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Security.Policy;

namespace RE2020.Extensions.Enums
{
    public enum E_Type_gest_PC
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Gestion du bypass en fonction de la température extérieure")]
        ByPass_via_Text = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Gestion du bypass en fonction de la température extérieure et de la température d’air intérieur")]
        ByPass_via_Text_et_Tint = 1,
    }
}
