/*
 * Gives the temperature sets a value may take, each serialized by XmlSerializer as "0" to "5". The
 * RentaRo_Enum label for member N lists N temperatures spaced 10°C apart.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Eau_Air_Fr
    {
        /// <summary>
        /// Integer 0, the default; it alone has no RentaRo_Enum text.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1"), RentaRo_Enum("32.5°C")]
        Trentre_Deux_Point_Cinq_Celsius,
        [XmlEnum("2"), RentaRo_Enum("22.5°C, 32.5°C")]
        VingtDeux_Point_Cinq_Trentre_Deux_Point_Cinq_Celsius,
        [XmlEnum("3"), RentaRo_Enum("12.5°C, 22.5°C, 32.5°C")]
        Douze_Point_Cinq_VingtDeux_Point_Cinq_Trentre_Deux_Point_Cinq_Celsius,
        [XmlEnum("4"), RentaRo_Enum("2.5°C, 12.5°C, 22.5°C, 32.5°C")]
        Deux_Point_Cinq_Douze_Point_Cinq_VingtDeux_Point_Cinq_Trentre_Deux_Point_Cinq_Celsius,
        /// <summary>
        /// Integer 5, XML "5"; its label adds 42.5°C after 32.5°C, so the list runs from 2.5°C to
        /// 42.5°C in steps of 10.
        /// </summary>
        [XmlEnum("5"), RentaRo_Enum("2.5°C, 12.5°C, 22.5°C, 32.5°C, 42.5°C")]
        Deux_Point_Cinq_Douz_Point_Cinqe_VingtDeux_Point_Cinq_Trentre_Deux_Point_Cinq_QuaranteDeux_Point_Cinq_Celsius
    }
}
