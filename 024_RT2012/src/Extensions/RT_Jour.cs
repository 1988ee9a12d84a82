using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Jour
    /// </summary>
    [DataContract]
    public enum RT_Jour
    {
        /// <summary>
        /// Lundi
        /// </summary>
        Lundi = 1,

        /// <summary>
        /// Mardi
        /// </summary>
        Mardi = 2,

        /// <summary>
        /// Mercredi
        /// </summary>
        Mercredi = 3,

        /// <summary>
        /// Jeudi
        /// </summary>
        Jeudi = 4,

        /// <summary>
        /// Vendredi
        /// </summary>
        Vendredi = 5,

        /// <summary>
        /// Samedi
        /// </summary>
        Samedi = 6,

        /// <summary>
        /// Dimanche
        /// </summary>
        Dimanche = 7,

    };
}
