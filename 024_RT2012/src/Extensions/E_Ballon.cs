using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions{
    /// <summary>
    /// Indique si il s'agit du ballon principal ou d'appoint
    /// </summary>
    public enum E_Ballon{
        /// <summary>
        /// Picks the main or the backup storage tank; the stored codes are 0 and 1.
        /// </summary>
        [XmlEnum("0")]
        Principal = 0,

        [XmlEnum("1")]
        Appoint = 1,
    }
}
