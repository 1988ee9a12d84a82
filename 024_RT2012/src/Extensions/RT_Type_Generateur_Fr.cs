using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Type_Generateur_Fr
    /// </summary>
    [DataContract]
    public enum RT_Type_Generateur_Fr
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// "Tour humide",
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Tour humide")]
        Tour_Humide = 1,

        /// <summary>
        /// "Tour sèche",
        /// </summary>
        [XmlEnum("2")]
        [RentaRo.RentaRo_Enum("Tour sèche")]
        Tour_Seche = 2,

        /// <summary>
        /// "Autre Générateur Froid"
        /// </summary>
        [XmlEnum("3")]
        [RentaRo.RentaRo_Enum("Autre Générateur Froid")]
        Autre_Generateur_Froid = 3,

    }
}
