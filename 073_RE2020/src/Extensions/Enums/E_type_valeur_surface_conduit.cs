/*
 * Two-way choice between a computed default value and a value entered by the user; XmlSerializer
 * writes them as "0" and "1".
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Enums
{
    public enum E_type_valeur_surface_conduit
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Valeur par défaut => valeur calculée")]
        Valeur_par_defaut,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("valeur saisie par l'utilisateur")]
        Valeur_saisie
    }
}
