using RentaRo;
using System.Xml.Serialization;


namespace RE2020.Extensions.Enums
{
    /// <summary>
    /// Enumération des caractéristiques de hauteur sous plafond
    /// </summary>
    public enum E_Carac_Haut_Plafond
    {
        /// <summary>
        /// Local de moins de 4 mètres sous plafond
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Local de moins de 4 mètres sous plafond")]
        Loc_Moins_4m_Sous_Plafond,
        /// <summary>
        /// Local de 4 à 6 mètres sous plafond
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Local de 4 à 6 mètres sous plafond")]
        Loc_De_4m_a_6m_Sous_Plafond,
        /// <summary>
        /// Local de 6 à 8 mètres  sous plafond
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Local de 6 à 8 mètres  sous plafond")]
        Loc_De_6m_a_8m_Sous_Plafond,
        /// <summary>
        /// Local de plus de 8 mètres  sous plafond
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Local de plus de 8 mètres sous plafond")]
        Loc_Plus_8m_Sous_Plafond,
    }
}
