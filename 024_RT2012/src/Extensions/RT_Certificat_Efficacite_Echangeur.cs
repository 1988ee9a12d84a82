using RentaRo;
using System.CodeDom.Compiler;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions
{
    /// <summary>
    /// Enum des certificats d'efficacite de l'échangeur Double flux
    /// @add RT2012 V5.0.0
    /// </summary>
    [DataContract]
    public enum RT_Certificat_Efficacite_Echangeur
    {
        /// <summary>
        /// Efficacité de l'échangeur declarée par le fabricant
        /// </summary>
        [RentaRo_EnumAttribute("Efficacité de l'échangeur declarée par le fabricant")]
        [XmlEnum("0")]
        Efficacite_Echangeur_Declaree = 0,
        /// <summary>
        /// Efficacité de l'échangeur justifiée par un essai effectué par un laboratoire indépendant et accrédité sur la base d’une norme ou d’un projet de norme européenne ou ISO
        /// </summary>
        [RentaRo_EnumAttribute("Efficacité de l'échangeur justifiée par un essai effectué par un laboratoire indépendant et accrédité sur la base d’une norme ou d’un projet de norme européenne ou ISO")]
        [XmlEnum("1")]
        Efficacite_Echangeur_Justifiee = 1,
        /// <summary>
        /// Efficacité de l'échangeur issue d'une certification
        /// </summary>
        [RentaRo_EnumAttribute("Efficacité de l'échangeur issue d'une certification")]
        [XmlEnum("2")]
        Efficacite_Echangeur_Certifiee = 2,
    }
}
