/*
 * Classifies a room by ceiling height into four bands, from under 4 m to over 8 m. Each code is
 * written as its own digit in XML and carries a RentaRo_Enum label.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    //-------------------------------------------------------------------------//
    ////// Caractère Haut Plafond
    //-------------------------------------------------------------------------//

    public enum E_Carac_Haut_Plafond
    {
        /// <summary>
        /// The labels share their bounds at 4, 6 and 8 m, and the text does not say which band
        /// includes the boundary value.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Local de moins de 4 mètres sous plafond")]
        Loc_Moins_4m_Sous_Plafond = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Local de 4 à 6 mètres sous plafond")]
        Loc_De_4m_a_6m_Sous_Plafond = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Local de 6 à 8 mètres  sous plafond")]
        Loc_De_6m_a_8m_Sous_Plafond = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Local de plus de 8 mètres sous plafond")]
        Loc_Plus_8m_Sous_Plafond = 3
    }
}
