using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Enums
{
    /// <summary>
    /// Position du module par rapport au volume chauffé
    /// </summary>
    public enum E_Position_Module
    {
        /// <summary>
        /// hors volume chauffé
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Hors volume chauffé")]
        Hors_Volume_Chauffe = 0,

        /// <summary>
        /// dans le volume chauffé
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Dans volume chauffé")]
        Dans_Volume_Chauffe = 1
    }
}
