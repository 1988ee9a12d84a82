using RentaRo;
using System.CodeDom.Compiler;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Enum de lacouleur de la protection rapportée à la face extérieure de la vitrage
    /// </summary>
    [DataContract]
    public enum RT_Couleur_Protection
    {
        /// <summary>
        /// Choix Antisolaire Couleur Claire
        /// (0)
        /// </summary>
        [RentaRo_EnumAttribute("Claire")]
        [XmlEnum("0")]
        Claire = 0,

        /// <summary>
        /// Choix Antisolaire Couleur Sombre
        /// (1)
        /// </summary>
        [RentaRo_EnumAttribute("Sombre")]
        [XmlEnum("1")]
        Sombre = 1,
    }
}
