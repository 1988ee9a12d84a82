using RentaRo;
using System.Xml.Serialization;

namespace RT2012.Entree.Gen
{
    /// <summary>
    ///  enum E_Combustible_Gaz
    /// </summary>
    public enum E_Combustible_Gaz
    {
        /// <summary>
        /// Gaz naturel
        ///  </summary>
        [RentaRo_Enum("Gaz naturel")]
        [XmlEnum("0")]
        Gaz_naturel = 0,

        /// <summary>
        /// GPL
        /// </summary>
        [RentaRo_Enum("GPL (butane et propane)")]
        [XmlEnum("1")]
        GPL = 1,
    }

    /// <summary>
    /// RTTypesCombustiblesBois
    /// </summary>
    public enum RT_TypesCombustiblesBois
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [RentaRo_Enum("Sans objet")]
        [XmlEnum("0")]
        sansObjet = 0,

        /// <summary>
        /// Bois Granulés
        /// </summary>
        [RentaRo_Enum("Bois granulés")]
        [XmlEnum("1")]
        BoisGranules = 1,

        /// <summary>
        /// Bois Buches
        /// </summary>
        [RentaRo_Enum("Bois bûches")]
        [XmlEnum("2")]
        BoisBuches = 2,

        /// <summary>
        /// Bois Plaquettes
        /// </summary>
        [RentaRo_Enum("Bois plaquettes")]
        [XmlEnum("3")]
        BoisPlaquettes = 3,
    }
}
