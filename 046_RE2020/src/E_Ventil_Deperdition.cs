/*
 * Chooses how Cdep is obtained for ventilation: the default value (0), a certified component (1),
 * or Cdep taken from an ATec or equivalent (2).
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
namespace RE2020
    {
    /// <summary>
    /// Ventilation à détermination Cdep
    /// </summary>
    public enum E_Ventil_Deperdition
        {
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_par_defaut,

        [XmlEnum("1")]
        [RentaRo_Enum("Composant certifié")]
        Composant_autoreglable_certife,

        [XmlEnum("2")]
        [RentaRo_Enum("Cdep issu de l'ATec ou équivalent")]
        Composant_ATec_ou_equivalent
        }
    }
