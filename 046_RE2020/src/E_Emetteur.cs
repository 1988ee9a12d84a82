/*
 * Emitter kinds that XmlSerializer writes as "0" to "4"; each member except Sans_objet also
 * carries a French RentaRo_Enum label.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{

    public enum E_Emetteur {
        [XmlEnum("0")] Sans_objet = 0,
        /// <summary>
        /// There is no explicit value here, so members count up from Sans_objet and 1 to 4 match
        /// their XmlEnum codes only while this order holds.
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("Plancher et plafond chauffant ou rafraichissant intégrés au bâti d'inertie forte")] Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte,
        [XmlEnum("2"), RentaRo_Enum("Radiateurs, plafonds chauffants ou rafraichissant d'inertie moyenne")] Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne,
        [XmlEnum("3"), RentaRo_Enum("Ventilo-convecteurs, plafonds chauffants ou rafraichissant d'inertie faible")] VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible,
        [XmlEnum("4"), RentaRo_Enum("Systèmes à air")] systemes_a_air,
    }
}
