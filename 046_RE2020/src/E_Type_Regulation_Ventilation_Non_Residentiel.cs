/*
 * Lists the flow-regulation choices for non-residential ventilation, each written to XML as the
 * code in its XmlEnum attribute, 0 to 3, which equals its implicit integer value only while the
 * members keep this order.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
namespace RE2020
{
    /// <summary>
    /// Type de Régulation pour Ventilation non résidentiel
    /// </summary>
    public enum E_Type_Regulation_Ventilation_Non_Residentiel
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Aucune régulation des debits")]
        Aucune_regulation_des_debits,

        [XmlEnum("1")]
        [RentaRo_Enum("Dispositif de détection du local")]
        Dispositif_de_detection_du_local,

        [XmlEnum("2")]
        [RentaRo_Enum("Dispositif de comptage ou sonde C02")]
        Dispositif_de_comptage_ou_sonde_C02,

        [XmlEnum("3")]
        [RentaRo_Enum("Dispositif avec Crdbnr issus de procédures d’avis technique ou de certifications équivalentes")]
        Dispositif_ATec_ou_equivalent
    }
}
