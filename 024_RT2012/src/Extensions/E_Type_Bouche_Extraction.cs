using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Types de bouches d'extraction : fixe ou autoreglable
    /// </summary>
    public enum E_Type_Bouche_Extraction
    {
        /// <summary>
        /// Exhaust vent type; 0 is not applicable, 1 is a fixed vent and 2 is a self-regulating
        /// vent.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1"),
        RentaRo_EnumAttribute("Bouche fixe")]
        Bouche_Fixe = 1,
        [XmlEnum("2"),
        RentaRo_EnumAttribute("Bouche autoréglable")]
        Bouche_Autoreglable = 2
    }
}
