/*
 * Declares a three-level temperature scale, a four-step wall colour scale running from light to
 * black and serialized as "0" to "3", and a two-state activation switch.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Enums
{
    /// <summary>
    /// There are no XmlEnum attributes here, so XmlSerializer writes the member names Basse,
    /// Moyenne and Haute rather than numbers.
    /// </summary>
    [DataContract]
    public enum RT_Niveau_Temperature
    {
        Basse,
        Moyenne,
        Haute
    }

    #region Enumérations Boucle Solaire
    [DataContract]
    public enum RT_Type_Couleur_Paroi
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Clair (blanc, jaune, orange, rouge clair) ou par défaut")]
        Clair,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Moyen (rouge sombre, vert clair, bleu clair, gris clair)")]
        Moyen,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Sombre (brun, vert sombre, bleu vif, gris moyen)")]
        Sombre,
        [XmlEnum("3")]
        [RentaRo_EnumAttribute("Noir (noir, brun sombre, bleu sombre, gris sombre)")]
        Noir
    }

    /// <summary>
    /// Desactive is 0, so a field of this type left at its default reads as deactivated.
    /// </summary>
    public enum E_activation_PC
    {
        Desactive,
        Active
    }
    #endregion Enumérations Boucle Solaire
}
