using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Mois
    /// </summary>
    [DataContract]
    public enum RT_Mois
    {
        /// <summary>
        /// Janvier
        /// </summary>
        Janvier = 1,

        /// <summary>
        /// Fevrier
        /// </summary>
        Fevrier = 2,

        /// <summary>
        /// Mars
        /// </summary>
        Mars = 3,

        /// <summary>
        /// Avril
        /// </summary>
        Avril = 4,

        /// <summary>
        /// Mai
        /// </summary>
        Mai = 5,

        /// <summary>
        /// Juin
        /// </summary>
        Juin = 6,

        /// <summary>
        /// Juillet
        /// </summary>
        Juillet = 7,

        /// <summary>
        /// Aout
        /// </summary>
        Aout = 8,

        /// <summary>
        /// Septembre
        /// </summary>
        Septembre = 9,

        /// <summary>
        /// Octobre
        /// </summary>
        Octobre = 10,

        /// <summary>
        /// Novembre
        /// </summary>
        Novembre = 11,

        /// <summary>
        /// Decembre
        /// </summary>
        Decembre = 12,

    };
}
