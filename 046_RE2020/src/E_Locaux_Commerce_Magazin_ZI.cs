/*
 * Room types for shops, stored as "0" to "5"; the first two split sales areas at 300 m2, with
 * Petit_Magasin below that size and Aire_De_Vente above it.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Commerce_Magazin_ZI
    {
        [XmlEnum("0"), RentaRo_Enum("Aire de vente inférieure à 300m2")]
        Petit_Magasin = 0,
        [XmlEnum("1"), RentaRo_Enum("Aire de vente supérieure à 300m2")]
        Aire_De_Vente = 1,
        [XmlEnum("2"), RentaRo_Enum("Circulation Accueil")]
        Circulation = 2,
        [XmlEnum("3"), RentaRo_Enum("Sanitaires collectifs")]
        Sanitaires_Collectifs = 3,
        [XmlEnum("4"), RentaRo_Enum("Douches collectives")]
        Douches_Collectives = 4,
        [XmlEnum("5"), RentaRo_Enum("Local service")]
        Service = 5,
    }
}
