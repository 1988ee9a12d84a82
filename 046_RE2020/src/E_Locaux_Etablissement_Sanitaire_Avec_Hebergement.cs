/*
 * Lists room kinds for a health establishment with lodging; XmlSerializer writes each member as
 * its numeric string, and RentaRo_Enum attaches a French label.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Locaux_Etablissement_Sanitaire_Avec_Hebergement
    {
        /// <summary>
        /// Each XmlEnum string equals the member's integer value, so changing either breaks
        /// agreement between the XML text and numeric casts.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Chambre sans cuisine avec salle d'eau")]
        Chambre = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Circulation ou accueil")]
        Circulation_Accueil = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Douches collectives")]
        Douches_Collectives = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Sanitaires collectifs")]
        Sanitaires_Collectifs = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Local de bureau")]
        Bureau = 4,
    }
}
