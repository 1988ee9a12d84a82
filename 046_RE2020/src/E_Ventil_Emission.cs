/*
 * States whether the emission side has a fan: 0 is Sans_objet with no label, 1 means without a fan
 * and 2 means with one.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
namespace RE2020
    {
    /// <summary>
    /// Ventilation côté émission 
    /// </summary>
    public enum E_Ventil_Emission
        {
        [XmlEnum("0")]
        Sans_objet,

        [XmlEnum("1")]
        [RentaRo_Enum("Sans ventilateur côté émission")]
        Sans_ventilateur_cote_emission,

        [XmlEnum("2")]
        [RentaRo_Enum("Avec ventilateur côté émission")]
        Avec_ventilateur_cote_emission

        }
    }
