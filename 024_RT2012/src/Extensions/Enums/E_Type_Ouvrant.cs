/*
 * Four opening types written to XML as "0" to "3"; an unset field holds Francaise_Anglaise.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    public enum E_Type_Ouvrant
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Française ou Anglaise (angle d'ouverture de 90°)")]
        Francaise_Anglaise,
        [XmlEnum("1")]
        [RentaRo_Enum("Italienne et soufflet (angle d'ouverture de 15°)")]
        Italienne_Soufflet,
        [XmlEnum("2")]
        [RentaRo_Enum("Soufflet d'oscillo-battant (angle d'ouverture de 7°)")]
        Soufflet_Auto_Oscillant,
        /// <summary>
        /// Unlike the three labels above, which give opening angles of 90°, 15° and 7°, this label
        /// states no angle.
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Coulissant")]
        Coulissant
    }
}
