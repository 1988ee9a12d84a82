/*
 * Names three fan kinds for DAV, exchanged in XML as codes 0 to 2. The DataContract attribute
 * marks the type for data-contract serialization, while the XmlEnum codes control what
 * XmlSerializer writes.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Type de Ventilateur pour DAV
    /// </summary>
    [DataContract]
    public enum E_Type_Ventilateur_DAV
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Ventilateur à variateur de fréquence")]
        Ven_Variation_Frequence,

        [XmlEnum("1")]
        [RentaRo_Enum("Ventilateur à aubes inclinées vers l'arrière avec registre de décalage")]
        Ven_Aube_Inclinaison_Arriere,

        [XmlEnum("2")]
        [RentaRo_Enum("Ventilateur à aubes inclinées vers l'avant avec registre de décalage")]
        Ven_Aube_Inclinaison_Avant

    }
}
