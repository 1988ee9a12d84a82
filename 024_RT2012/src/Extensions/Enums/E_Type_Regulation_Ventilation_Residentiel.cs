/*
 * Two regulation devices, manual or with a time delay, written as "0" and "1"; an unset field
 * holds the manual one.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    public enum E_Type_Regulation_Ventilation_Residentiel
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Dispositif à gestion manuelle")]
        Dispositif_a_gestion_manuel,
        [XmlEnum("1")]
        [RentaRo_Enum("Dispositif avec temporisation")]
        Dispositif_avec_temporisation
    }
}
