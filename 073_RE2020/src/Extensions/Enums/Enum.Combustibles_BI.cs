/*
 * Holds enums used to describe combustion generators: wood fuel type, a yes/no permeability
 * sampling flag, how efficiency data is supplied, and ventilation in the combustion circuit. Each
 * member's XmlEnum text equals its numeric value, so the XML carries plain numbers.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Enums
{
    #region Enumération des types de combustibles PU37
    /// <summary>
    /// sansObjet is 0 and is serialized as "0", so an unset field of this type reads as Sans objet.
    /// </summary>
    [DataContract]
    public enum RT_TypesCombustiblesBois
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Sans objet")]
        sansObjet,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Bois granulés")]
        BoisGranules,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Bois bûches")]
        BoisBuches,
        [XmlEnum("3")]
        [RentaRo_EnumAttribute("Bois plaquettes")]
        BoisPlaquettes
    }
    #endregion

    #region Enumérations des BI
    /// <summary>
    /// Oui comes first, so the default value 0 means yes, the reverse of a boolean whose default is
    /// false.
    /// </summary>
    public enum E_echantillonnage_permea
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Oui")]
        Oui,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Non")]
        Non
    }

    public enum E_choix_Courbe_Rend
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Aucune Information")]
        AucuneInfo,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Rendement Euro")]
        RendementEuro,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Courbe Rendement")]
        CourbeRendement
    }
    #endregion

    #region Enumérations
    public enum E_Ventilation_Generateur_Combustion
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Absence de ventilateur ou d'autre dispositif de cirulation dans le circuit de combustion")]
        Absence_de_ventilateur,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Présence de ventilateurs ou d'autre dispositif de cirulation dans le circuit de combustion")]
        Presence_de_ventilation,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Présence de clapets sur le conduit des fumées")]
        Clapet

    }
    /// <summary>
    /// The only member is pinned to 1 so it keeps the same number and XML text as
    /// Presence_de_ventilation in E_Ventilation_Generateur_Combustion; the default value 0 matches
    /// no named member of this enum.
    /// </summary>
    public enum E_Ventilation_Generateur_Combustion_Hybride
    {
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Présence de ventilateurs ou d'autre dispositif de cirulation dans le circuit de combustion")]
        Presence_de_ventilation = 1
    }
    #endregion
}
