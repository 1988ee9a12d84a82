/*
 * Lists heating emitter categories (sixteen, numbered 0 to 15) and cooling emitter categories
 * (nine, numbered 0 to 8). Both enums are numbered by declaration order, and their XmlEnum texts
 * repeat those numbers. Names shared by the two enums sit at different positions in each.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Enums
{
    #region Enumération des émetteurs de chauffage
    /// <summary>
    /// Inserting a member anywhere but at the end shifts the numbers of every later member while
    /// their explicit XmlEnum texts stay fixed, so the numeric and XML forms would then no longer
    /// match.
    /// </summary>
    [DataContract]
    public enum RT_Categorie_Emetteur_Ch
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Plancher chauffant")]
        PlancherChauffant,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Plafond chauffant")]
        PlafondChauffant,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Radiateur moyenne ou basse température")]
        RadiateurMoyenneOuBasseTemperature,
        [XmlEnum("3")]
        [RentaRo_EnumAttribute("Radiateur haute température")]
        RadiateurHauteTemperature,
        [XmlEnum("4")]
        [RentaRo_EnumAttribute("Mur chauffant")]
        MurChauffant,
        [XmlEnum("5")]
        [RentaRo_EnumAttribute("Ventilo-convecteur moyenne ou basse température")]
        VentiloconvecteurMoyenneOuBasseTemperature,
        [XmlEnum("6")]
        [RentaRo_EnumAttribute("Ventilo-convecteur haute température")]
        VentiloconvecteurHauteTemperature,
        [XmlEnum("7")]
        [RentaRo_EnumAttribute("Poutres climatiques")]
        PoutresClimatiques,
        [XmlEnum("8")]
        [RentaRo_EnumAttribute("Convecteurs")]
        Convecteurs,
        [XmlEnum("9")]
        [RentaRo_EnumAttribute("Panneau radiant mural")]
        PanneauRadiantMural,
        [XmlEnum("10")]
        [RentaRo_EnumAttribute("Panneau/tube radiant de plafond et/ou infrarouge")]
        PanneauRadiantPlafond,
        /// <summary>
        /// DeplacementAir is 11 here but 6 in RT_Categorie_Emetteur_Fr.
        /// </summary>
        [XmlEnum("11")]
        [RentaRo_EnumAttribute("Déplacement d'air")]
        DeplacementAir,
        [XmlEnum("12")]
        [RentaRo_EnumAttribute("Soufflage d'air chaud avec diffuseur")]
        SoufflageAirAvecDiffuseurs,
        [XmlEnum("13")]
        [RentaRo_EnumAttribute("Soufflage d'air chaud sans diffuseurs")]
        SoufflageAirSansDiffuseurs,
        /// <summary>
        /// The stove and insert entries, automatic (14) and manual (15), exist only for heating;
        /// the cooling enum stops at 8.
        /// </summary>
        [XmlEnum("14")]
        [RentaRo_EnumAttribute("Poêle ou insert automatique")]
        PoeleAutomatique,
        [XmlEnum("15")]
        [RentaRo_EnumAttribute("Poêle ou insert manuel")]
        PoeleManuel
    }

    /// <summary>
    /// Names shared with RT_Categorie_Emetteur_Ch carry other numbers here. For example,
    /// PoutresClimatiques is 5 here and 7 there, and casting the integer 5 to the heating enum
    /// yields VentiloconvecteurMoyenneOuBasseTemperature. Convert between the two by name, not by
    /// integer.
    /// </summary>
    [DataContract]
    public enum RT_Categorie_Emetteur_Fr
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Plancher rafraîchisant")]
        PlancherRafraichissant,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Plafond rafraîchisant")]
        PlafondRafraichissant,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Mur rafraîchisant")]
        MurRafraichissant,
        [XmlEnum("3")]
        [RentaRo_EnumAttribute("Ventilo-convecteur basse température")]
        VentiloconvecteurBasseTemperature,
        [XmlEnum("4")]
        [RentaRo_EnumAttribute("Ventilo-convecteur haute température")]
        VentiloconvecteurHauteTemperature,
        [XmlEnum("5")]
        [RentaRo_EnumAttribute("Poutres climatiques")]
        PoutresClimatiques,
        [XmlEnum("6")]
        [RentaRo_EnumAttribute("Déplacement d'air")]
        DeplacementAir,
        [XmlEnum("7")]
        [RentaRo_EnumAttribute("Soufflage d'air froid avec diffuseurs")]
        SoufflageAirAvecDiffuseurs,
        [XmlEnum("8")]
        [RentaRo_EnumAttribute("Soufflage d'air froid sans diffuseurs")]
        SoufflageAirSansDiffuseurs
    }
    #endregion
}
