using System.Xml.Serialization;

namespace T5_DRAVIRIA_Triple_C
{
    /// <summary>
    /// Fonctionnement du compresseur 
    /// </summary>
    public enum E_Fonctionnement_Compresseur
    {
        /// <summary>
        /// Id 0 - Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,


        /// <summary>
        /// Id 1	Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur
        /// </summary>
        [RentaRo.RentaRo_Enum("Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur")]
        [XmlEnum("1")]
        Fonctionnement_mode_continu_compresseur,


        /// <summary>
        /// Id 2	Fonctionnement en cycle marche arrêt du compresseur
        /// </summary>
        [RentaRo.RentaRo_Enum("Fonctionnement en cycle marche arrêt du compresseur")]
        [XmlEnum("2")]
        Fonctionnement_cycle_marche_arret_compresseur
    }
}
