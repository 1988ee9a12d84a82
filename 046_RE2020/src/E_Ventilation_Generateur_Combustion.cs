/*
 * Describes the combustion circuit of a generator: no fan (0), fans or another circulation device
 * (1), or dampers on the flue (2).
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
namespace RE2020
    {
    /// <summary>
    /// Type de ventilation pour Génerateur à Combustion
    /// </summary>
    public enum E_Ventilation_Generateur_Combustion
        {
       
        [RentaRo_Enum("Absence de ventilateur ou d'autre dispositif de cirulation dans le circuit de combustion")]
        [XmlEnum("0")]
        Absence_de_ventilateur,

        [RentaRo_Enum("Présence de ventilateurs ou d'autre dispositif de cirulation dans le circuit de combustion")]
        [XmlEnum("1")]
        Presence_de_ventilation,

        /// <summary>
        /// Attributes come before XmlEnum here, but their order has no effect on the code written.
        /// </summary>
        [RentaRo_Enum("Présence de clapets sur le conduit des fumées")]
        [XmlEnum("2")]
        Clapet
        }
    }
