using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    /// <summary>
    /// Internal, and the summary warns that the codes must stay aligned with the XSD. An unset
    /// field reads as Base.
    /// </summary>
    internal enum E_Zone
    {
        /// <summary>
        /// Attention ces valeurs sont interdépendantes du texte XSD
        /// </summary>
        [XmlEnum("0")]
        Base = 0,
        [XmlEnum("1")]
        Appoint = 1
    }
}
