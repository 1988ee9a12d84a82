using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Type_Fluide
    /// </summary>
    [DataContract]
    public enum RT_Type_Fluide
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// Eau
        /// </summary>
        [XmlEnum("1")]
        [RentaRo.RentaRo_Enum("Eau")]
        Eau = 1,

        /// <summary>
        /// Air
        /// </summary>
        [XmlEnum("2")]
        [RentaRo.RentaRo_Enum("Air")]
        Air = 2,

        /// <summary>
        /// Sol
        /// </summary>
        [XmlEnum("3")]
        [RentaRo.RentaRo_Enum("Sol")]
        Sol = 3,

        /// <summary>
        /// Air et eau (source amont récupérant sur l'air et sur l'eau)
        /// </summary>
        [XmlEnum("4")]
        [RentaRo.RentaRo_Enum("Air et eau")]
        Air_et_Eau = 4,

    }
}
