using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Teldatia
{
    /// <summary>
    /// The file codes and the numeric values are kept equal, 0 to 2. Value 0 stands for the default
    /// behaviour.
    /// </summary>
    public enum E_Fonctionnement_Compresseur
    {
        /// <summary>
        /// Fonctionnement par défaut du compresseur
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Fonctionnement par défaut du compresseur")]
        Valeur_Par_Defaut = 0,

        /// <summary>
        /// Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur")]
        Fonctionnement_mode_continu_compresseur = 1,

        /// <summary>
        /// Fonctionnement en cycle marche arrêt du compresseur
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Fonctionnement en cycle marche arrêt du compresseur")]
        Fonctionnement_cycle_marche_arret_compresseur =2,


    }
}
