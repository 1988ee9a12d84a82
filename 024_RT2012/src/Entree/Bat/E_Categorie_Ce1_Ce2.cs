/*
 * Chooses between categories CE1 and CE2, with Sans_objet as the value-0 default.
 */
using System.Xml.Serialization;
using COMETH.Extensions.Interfaces_Extension;

namespace RT2012.Entree.Bat
{
    public enum E_Categorie_Ce1_Ce2
    {
        /// <summary>
        /// Unlike CE1 and CE2, Sans_objet carries no RentaRo label.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet, // 0

        [XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("CE1")]
        CE1, // 1

        [XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("CE2")]
        CE2, // 2
    }
}
