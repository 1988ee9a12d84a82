/*
 * Selects a residential ventilation regulation device, either manual (0) or timed (1). XmlEnum
 * stores the number text.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Security.Policy;

namespace RE2020.Extensions.Enums
{
    public enum E_Type_Regulation_Ventilation_Residentiel
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Dispositif à gestion manuelle")]
        Dispositif_a_gestion_manuel = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Dispositif avec temporisation")]
        Dispositif_avec_temporisation = 1,
    }
}
