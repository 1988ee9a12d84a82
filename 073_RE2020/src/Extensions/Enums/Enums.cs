/*
 * Declares enums for a ventilation component: where its loss value (Cdep) comes from, which can be
 * a default, a certified component or an ATec-type document, and whether a fan sits on the
 * emission side.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RE2020.Extensions.Enums
{
 #region Enumérations communes instances gène environnement par défaut

    public enum E_Ventil_Deperdition
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Valeur par défaut")]
        Valeur_par_defaut,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Composant certifié")]
        Composant_autoreglable_certife,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Cdep issu de l'ATec ou équivalent")]
        Composant_ATec_ou_equivalent
    }

    /// <summary>
    /// Sans_objet is set explicitly to 0 with no RentaRo label, which leaves 1 and 2 for the two
    /// fan cases.
    /// </summary>
    public enum E_Ventil_Emission
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Sans ventilateur côté émission")]
        Sans_ventilateur_cote_emission,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Avec ventilateur côté émission")]
        Avec_ventilateur_cote_emission
    }

    #endregion
}
