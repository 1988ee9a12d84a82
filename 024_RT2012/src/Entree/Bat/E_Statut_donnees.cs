/*
 * Marks data as declared values, code 0, or default values, code 1.
 */
using System.Xml.Serialization;

using RentaRo;
namespace RT2012.Entree.Bat
{
    public enum E_Statut_donnees
    {
        [XmlEnum("0"), RentaRo_EnumAttribute("Valeurs Déclarées")]
        Valeurs_declarees, //0
        [XmlEnum("1"), RentaRo_EnumAttribute("Valeurs par défaut")]
        Valeurs_par_defaut, //1
    } 
}
