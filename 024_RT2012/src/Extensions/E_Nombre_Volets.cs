/*
 * Number of curtain-wall volets. The values are codes, not counts: three volets is 1, four volets
 * is 2, and 0 means not applicable.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Nb de volets du mur rideau
    /// </summary>
    public enum E_Nombre_Volets
    {
        [XmlEnum("0"), RentaRo_EnumAttribute("Sans Objet")]
        Sans_Objet = 0,

        [XmlEnum("1"), RentaRo_EnumAttribute("Trois volets")]
        Trois_Volets = 1,

        [XmlEnum("2"), RentaRo_EnumAttribute("Quatre volets")]
        Quatre_Volets = 2
    }
}
