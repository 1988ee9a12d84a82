/*
 * Two choices for E_Def_Httf: rooms whose openings span more than 4 m between low and high points,
 * coded 0, and every other case, coded 1.
 */
using System.Xml.Serialization;

using COMETH.Extensions.Interfaces_Extension;

namespace RT2012.Entree.Bat
{
    public enum E_Def_Httf
    {
        [XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Locaux dont la différence entre les points bas et haut des ouverture est supérieure à 4m")]
        Locaux_dont_la_difference_entre_les_points_bas_et_haut_des_ouverture_est_superieure_a_4m,
        [XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Autre cas")]
        Autre_cas
    }
}
