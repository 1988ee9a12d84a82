/*
 * Grades airflow regulation for non-residential ventilation in four levels, from none (0) to a
 * technically approved device (3), serialized as numeric text.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Security.Policy;

namespace RE2020.Extensions.Enums
{
    public enum E_Type_Regulation_Ventilation_Non_Residentiel
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Aucune régulation des debits")]
        Aucune_regulation_des_debits = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Dispositif de détection du local")]
        Dispositif_de_detection_du_local = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Dispositif de comptage ou sonde C02")]
        Dispositif_de_comptage_ou_sonde_C02 = 2,
        /// <summary>
        /// The member name shortens the label to ATec_ou_equivalent. The label text itself refers
        /// to Crdbnr values.
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Dispositif avec Crdbnr issus de procédures d’avis technique ou de certifications équivalentes")]
        Dispositif_ATec_ou_equivalent = 3,
    }
}
