using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Type_Reseau_ECS
    /// </summary>
    [DataContract]
    public enum RT_Type_Reseau_ECS
    {
        /// <summary>
        /// Pas_De_Reseau
        /// </summary>
        [XmlEnum("0")]
        [RentaRo.RentaRo_Enum("Pas de réseau intergroupe")]
        Pas_De_Reseau = 0,

        /// <summary>
        /// "Bouclé",
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Bouclé")]
        Boucle = 1,

        /// <summary>
        /// "Tracé"
        /// </summary>
        [XmlEnum("2")]
        [RentaRo.RentaRo_Enum("Tracé")]
        Trace = 2,

        /// <summary>
        /// Réseau intergroupe de l'extension T5_ATLANTIC_Distribution_RBT (021, WELVILIN)
        /// </summary>
        [XmlEnum("3")]
        [RentaRo.RentaRo_Enum("T5_ATLANTIC_Distribution_RBT")]
        T5_ATLANTIC_Distribution_RBT = 3,

    }
}
