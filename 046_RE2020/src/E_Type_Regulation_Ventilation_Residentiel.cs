/*
 * Gives the two regulation choices for dwelling ventilation; XmlSerializer writes and reads them
 * as the codes 0 and 1, which also equal their integer values.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
    {
    /// <summary>
    /// Type de Régulation pour Ventilation pour logement
    /// </summary>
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
