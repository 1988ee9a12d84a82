using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Niveau_Exposition_Bruit
    /// </summary>
    [DataContract]
    public enum RT_Niveau_Exposition_Bruit
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// "BR1",
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("BR1")]
        BR1 = 1,

        /// <summary>
        /// "BR2",
        /// </summary>
        [XmlEnum("2")]
        [RentaRo.RentaRo_Enum("BR2")]
        BR2 = 2,

        /// <summary>
        /// "BR3"
        /// </summary>
        [XmlEnum("3")]
        [RentaRo.RentaRo_Enum("BR3")]
        BR3 = 3,

    }
}
