using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    /// <summary>
    /// Starts at 1, so default(E) is undefined; the summary warns that the codes must stay aligned
    /// with the XSD.
    /// </summary>
    public enum E_Type_Priorite
    {
        /// <summary>
        /// Attention ces valeurs sont interdépendantes du texte XSD
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("Sans priorité")]
        Sans_priorite = 1,
        [XmlEnum("2"), RentaRo_Enum("Générateurs en cascade")]
        Generateurs_En_Cascade = 2,
        [XmlEnum("3"), RentaRo_Enum("Générateurs alternés")]
        Generateurs_Alternes = 3
    }
}
