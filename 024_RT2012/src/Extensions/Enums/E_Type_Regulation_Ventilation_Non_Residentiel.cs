/*
 * Four flow-regulation options written to XML as "0" to "3"; an unset field holds
 * Aucune_regulation_des_debits, meaning no flow regulation.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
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
        /// <summary>
        /// The member name shortens its label; only the digit "3" is written to XML, so renaming
        /// the member does not change the XML.
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Dispositif avec Crdbnr issus de procédures d’avis technique ou de certifications équivalentes")]
        Dispositif_ATec_ou_equivalent
    }
}
