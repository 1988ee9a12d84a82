using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Enums
{
    /// <summary>
    /// Enumération des types d'accumulateurs à gaz
    /// </summary>
    public enum E_Accumulateur_Gaz
    {
        /// <summary>
        /// Code 0 has no RentaRo_Enum label, unlike the other members.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        ///Accumulateurs gaz appareils de plus de 200 l avec temps demontée en température inférieure à 45 mn
        [XmlEnum("1")]
        [RentaRo_Enum("Accumulateurs gaz appareils de plus de 200 l avec temps demontée en température inférieure à 45 mn")]
        Accumulateurs_gaz_appareils_de_plus_de_200litre_avec_temps_demontee_en_temperature_inferieure_45_mn,

        [XmlEnum("2")]
        [RentaRo_Enum("Autres accumulateurs gaz")]
        Autres_accumulateurs_gaz,

    }
}
