/*
 * Lighting control mode, from no control (0) to automatic on and off by presence (3), or manual on
 * with automatic off on absence (4). Each is serialized as its digit.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions{
    public enum E_Gest_Ecl{
        [XmlEnum("0"),
        RentaRo_EnumAttribute("Pas de gestion")]
        Pas_De_Commande = 0,

        [XmlEnum("1"),
        RentaRo_EnumAttribute("Interrupteur manuel marche/arret")]
        Interrupteur_manuel_marche_arret = 1,

        /// <summary>
        /// The label speaks of automatic switch-off while the member name speaks of time
        /// programming. XML only ever carries "2".
        /// </summary>
        [XmlEnum("2"),
        RentaRo_EnumAttribute("Interrupteur manuel marche/arret et extinction automatique")]
        Interrupteur_manuel_et_programmation_horaire = 2,

        [XmlEnum("3"),
        RentaRo_EnumAttribute("Marche et arret automatiques par detection de presence et absence")]
        Marche_et_arret_automatiques = 3,

        [XmlEnum("4"),
        RentaRo_EnumAttribute("Marche manuelle, arret automatique par detection d'absence")]
        Marche_manuelle_arret_automatique = 4
    }
}
