using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Sources des données PLUIES, UMIDITES RELATIVES, MAGNITUDES
    /// </summary>
    public enum E_Source_Meteo
    {
        /// <summary>
        /// Weather data source. Code 1 is not used, and the stored codes are 0 and 2.
        /// </summary>
        [XmlEnum("0"),
        RentaRo_EnumAttribute("Données météo RT2012")]
        Donnees_2012 = 0,

        [XmlEnum("2"),
        RentaRo_EnumAttribute("Utiliser les fichiers départementaux RT2012")]
        Meteo_Departementale_RT2012 = 2
    }
}
