/*
 * Lists four opening types for a window sash. The labels give the opening angles as 90°, 15° and
 * 7°, and no angle for sliding.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Security.Policy;

namespace RE2020.Extensions.Enums
{
    public enum E_Type_Ouvrant
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Française ou Anglaise (angle d'ouverture de 90°)")]
        Francaise_Anglaise = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Italienne et soufflet (angle d'ouverture de 15°)")]
        Italienne_Soufflet = 1,
        /// <summary>
        /// The member name says Auto_Oscillant, and its label gives a 7° opening angle.
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Soufflet d'oscillo-battant (angle d'ouverture de 7°)")]
        Soufflet_Auto_Oscillant = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Coulissant")]
        Coulissant = 3,
    }
}
