/*
 * Classifies a car park by the building use it serves (office, shop or housing), stored in XML as
 * codes 0 to 2.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Type de Parking
    /// </summary>
    [DataContract]
    public enum E_Typologie_Parking
    {
        [XmlEnum("0")]
        [RentaRo_Enum("bureau")]
        Bureau,

        [XmlEnum("1")]
        [RentaRo_Enum("commerce")]
        Commerce,

        [XmlEnum("2")]
        [RentaRo_Enum("habitat")]
        Habitat
    }
}
