/*
 * Chooses a typed-in value or the default one; the label limits the default to when nb_dist_2nd_e
 * equals 1.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Dis
{
    public enum E_Valeur_Defaut_Distribution_Secondaire 
    {
        [XmlEnum("0"), RentaRo_EnumAttribute("Valeur à saisir")]
        Valeur_A_Saisir, // 0
        [XmlEnum("1"), RentaRo_EnumAttribute("Valeur par défaut (valable si nb_dist_2nd_e égal à 1)")]
        Valeur_Par_Defaut, // 1
    }
}
