/*
 * Declares enums for primary and secondary distribution networks: tube layout, hydraulic network
 * configuration, primary and secondary network types, circulator control, and temperature
 * management for heating and cooling. Apart from RT_Gest_2nd_Fr, every member has an XmlEnum text
 * equal to its position.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Enums
{
    #region Enumérations des réseaux primaires-distribution
    [DataContract]
    public enum RT_Type_Reseau_distribution
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Bitube")]
        Bitube,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Monotube")]
        Monotube,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Centralisé")]
        Centralise
    }

    [DataContract]
    public enum RT_Config_reseau_hydrau
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Réseaux hydrauliques individuels uniquement avec génération située en volume chauffé")]
        VolumeChauffe,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Réseaux hydrauliques individuels uniquement avec génération située hors volume chauffé")]
        HorsVolumeChauffe,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Présence d'un réseau intergroupe")]
        Intergroupe
    }

    /// <summary>
    /// Values 0 and 1 carry the same member names as in RT_Type_2nd, so a secondary value cast to
    /// this enum lands on the matching name; only this enum has value 2.
    /// </summary>
    [DataContract]
    public enum RT_Type_Prim
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Réseau de distribution fictif sans perte")]
        Reseau_Distribution_Fictif,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Réseau de distribution hydraulique")]
        Reseau_Distribution_Hydraulique,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Réseaux hydrauliques individuels uniquement (pas de niveau intergroupes)")]
        Reseau_Distribution_Hydraulique_Sans_Perte
    }

    [DataContract]
    public enum RT_Type_2nd
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Réseau de distribution fictif")]
        Reseau_Distribution_Fictif,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Réseau de distribution hydraulique")]
        Reseau_Distribution_Hydraulique
    }

    /// <summary>
    /// Pas_De_Circulateurs is 0, so an unset field of this type means no circulator.
    /// </summary>
    [DataContract]
    public enum RT_Gest_Circ_2nd
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Pas de circulateur")]
        Pas_De_Circulateurs,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Vitesse constante")]
        Vitesse_Constante,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Vitesse variable et maintien du réseau à pression differentielle constante")]
        Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante,
        [XmlEnum("3")]
        [RentaRo_EnumAttribute("Vitesse variable et variation du réseaux à pression differentielle")]
        Vitesse_Variable_Et_Variation_Du_Pression_Differentielle
    }

    /// <summary>
    /// Apart from Sans Objet, the labels here repeat the member names with underscores instead of
    /// readable text.
    /// </summary>
    [DataContract]
    public enum RT_Gest_2nd_Ch
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Sans Objet")]
        Sans_Objet,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Temperature_Depart_Constante")]
        Temperature_Depart_Constante,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Temperature_Retour_Constante")]
        Temperature_Retour_Constante,
        [XmlEnum("3")]
        [RentaRo_EnumAttribute("Modulations_En_Fonction_Temperature_Exterieure")]
        Modulations_En_Fonction_Temperature_Exterieure
    }
    /// <summary>
    /// There are no XmlEnum attributes, so XmlSerializer writes member names. Values 0 to 2 line up
    /// with the first three members of RT_Gest_2nd_Ch, which adds a value 3 for modulation by
    /// outdoor temperature.
    /// </summary>
    [DataContract]
    public enum RT_Gest_2nd_Fr
    {
        Sans_Objet,
        Temperature_Depart_Constante,
        Temperature_Retour_Constante
    }
    #endregion Enumérations des réseaux primaires-distribution
}
