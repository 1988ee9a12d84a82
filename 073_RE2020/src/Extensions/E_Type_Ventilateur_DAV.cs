/*
 * Fan kinds coded 0 to 2 in XML: a frequency-drive fan, or a fan with inclined blades and an
 * offset damper. Each kind has a displayed label.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    [DataContract]
    public enum E_Type_Ventilateur_DAV
    {
        [XmlEnum("0"), RentaRo_Enum("Ventilateur à variateur de fréquence")]
        Ven_Variation_Frequence = 0,
        /// <summary>
        /// Codes 1 and 2 differ only in the blade direction, backward or forward.
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("Ventilateur à aubes inclinées vers l'arrière avec registre de décalage")]
        Ven_Aube_Inclinaison_Arriere = 1,
        [XmlEnum("2"), RentaRo_Enum("Ventilateur à aubes inclinées vers l'avant avec registre de décalage")]
        Ven_Aube_Inclinaison_Avant = 2
    }
}
