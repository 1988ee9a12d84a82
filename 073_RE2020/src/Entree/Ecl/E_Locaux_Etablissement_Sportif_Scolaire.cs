using RentaRo;
using System.Xml.Serialization;
namespace RE2020.Entree.Ecl
{
    /// <summary>
    /// Types de locaux pour un établissement sportif scolaire
    /// </summary>
    public enum E_Locaux_Etablissement_Sportif_Scolaire
    {
        /// <summary>
        /// Salle de sport
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Salle de sport")]
        Salle_De_Sport = 0,

        /// <summary>
        /// Circulation ou accueil
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Circulation ou accueil")]
        Circulation_Accueil = 1,

        /// <summary>
        /// Sanitaires collectifs
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs = 2,

        /// <summary>
        /// Douches collectives
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_EnumAttribute("Douches collectives")]
        Douches_Collectives = 3,
    }
}
