using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Type de gestion pour "to_gest_presence" et Systèmes de Ventilation
    /// </summary>
    public enum E_Type_entree_air
    {

        /// <summary>
        /// Fixed and humidity-controlled inlets share code 0. Only self-adjusting inlets get code
        /// 1.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Entrée air fixe ou hygro")]
        Entree_air_fixe,

        [XmlEnum("1")]
        [RentaRo_Enum("Entrée air autoréglable")]
        Entree_air_Autoreglable

    }
}
