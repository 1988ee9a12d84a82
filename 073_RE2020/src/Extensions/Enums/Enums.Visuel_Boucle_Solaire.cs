/*
 * Declares two small enums: a three-step state (Initial, Renove, Neuf) and a choice between a
 * default and a certified value. Each member is serialized as its number in text.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Enums
{
    #region Enumérations communes instances gène environnement par défaut
    public enum E_Visuel
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Initial")]
        Initial,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Renové")]
        Renove,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Neuf")]
        Neuf
    }
    #endregion Enumérations communes instances gène environnement par défaut

    #region Enumérations dans le pied de plafond par défaut
    /// <summary>
    /// The default value is 0, so an unset field of this type means the default value is used
    /// rather than a certified one.
    /// </summary>
    public enum E_Valeur_Certifiee_Defaut_Boucle_Solaire
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Valeur par défaut")]
        Valeur_Par_Defaut_Boucle_Solaire,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Valeur certifiée")]
        Valeur_Certifiee_Boucle_Solaire
    }
    #endregion Enumérations dans le pied de plafond par défaut
}
