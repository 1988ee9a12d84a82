using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Type_Ven_Meca
    /// </summary>
    [DataContract]
    public enum RT_Type_Ven_Meca
    {
        /// <summary>
        /// "Groupe de ventilation simple flux (SF-extraction ou SF-insufflation)",
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_Enum("Groupe de ventilation simple flux (SF-extraction ou SF-insufflation)")]
        VMC_Simple_Flux= 0,

        /// <summary>
        /// "Groupe de ventilation double flux (DF)",
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Groupe de ventilation double flux (DF)")]
        VMC_Double_Flux = 1,

        /// <summary>
        /// "Centrale de traitement d'air à débit d'air constant (CTA DAC)",
        /// </summary>
        [XmlEnum("2")]
        [RentaRo.RentaRo_Enum("Centrale de traitement d'air à débit d'air constant (CTA DAC)")]
        CTA_DAC = 2,

        /// <summary>
        /// "Centrale de traitement d'air à débit d'air variable (CTA DAV)",
        /// </summary>
        [XmlEnum("3")]
        [RentaRo.RentaRo_Enum("Centrale de traitement d'air à débit d'air variable (CTA DAV)")]
        CTA_DAV = 3,

        /// <summary>
        /// "Groupe d'assistance mécanique (ventilation hybride)"
        /// </summary>
        [XmlEnum("4")]
        [RentaRo.RentaRo_Enum("Groupe d'assistance mécanique (ventilation hybride)")]
        Assistance_Mecanique_Ventilation_Hybride = 4,

    }
}
