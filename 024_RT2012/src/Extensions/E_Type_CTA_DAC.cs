using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Choix du modèle de consommation CTA_DAC
    /// </summary>
    public enum E_Type_CTA_DAC
    {
        /// <summary>
        /// Centrale à traitement d'air à débit d'air constant sans recyclage
        /// </summary>
        [XmlEnum("0"),
        RentaRo_EnumAttribute("Centrale à traitement d'air à débit d'air constant SANS recyclage")]
        CTA_DAC_Sans_Recyclage = 0,

        /// <summary>
        /// Centrale à traitement d'air à débit d'air constant avec recyclage
        /// </summary>
        [XmlEnum("1"),
        RentaRo_EnumAttribute("Centrale à traitement d'air à débit d'air constant AVEC recyclage")]
        CTA_DAC_Avec_Recyclage = 1
    }
}
