using System.Xml.Serialization;
using RE2020.GARTARADecoration;
namespace RE2020
    {
    /// <summary>
    /// Choix de la courbe du rendement Chaudiere Gaz Condensation
    /// </summary>  
    public enum E_choix_Courbe_Rend
        {        
        /// <summary>
        /// No information is code 0 and the default. The Euro efficiency is 1 and the full
        /// efficiency curve is 2.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Aucune Information")]
        AucuneInfo,

        [XmlEnum("1")]
        [RentaRo_Enum("Rendement Euro")]
        RendementEuro,

        [XmlEnum("2")]
        [RentaRo_Enum("Courbe Rendement")]
        CourbeRendement
        }
    }
