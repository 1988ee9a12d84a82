/*
 * Enumerates temperature sets for XmlSerializer as "0" to "5", labelled through RentaRo_Enum in
 * ascending order, 10°C apart. Each member adds the next lower value until member 5 appends
 * 42.5°C.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Eau_Eau_Fr
    {
        /// <summary>
        /// Integer 0 and the default, so a field never set writes "0" to XML.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1"), RentaRo_Enum("32.5°C")]
        Trente_Deux_Point_Cinq_Celsius,
        [XmlEnum("2"), RentaRo_Enum("22.5°C, 32.5°C")]
        VingtDeux_Point_Cinq_Trente_Deux_Point_Cinq_Celsius,
        [XmlEnum("3"), RentaRo_Enum("12.5°C, 22.5°C, 32.5°C")]
        Douze_Point_Cinq_VingtDeux_Point_Cinq_Trente_Deux_Point_Cinq_Celsius,
        [XmlEnum("4"), RentaRo_Enum("2.5°C, 12.5°C, 22.5°C, 32.5°C")]
        Deux_Point_Cinq_Douze_Point_Cinq_VingtDeux_Point_Cinq_Trente_Deux_Point_Cinq_Celsius,
        /// <summary>
        /// Member 5: five temperatures from 2.5°C to 42.5°C.
        /// </summary>
        [XmlEnum("5"), RentaRo_Enum("2.5°C, 12.5°C, 22.5°C, 32.5°C, 42.5°C")]
        Deux_Point_Cinq_Douze_Point_Cinq_VingtDeux_Point_Cinq_Trente_Deux_Point_Cinq_QuaranteDeux_Point_Cinq_Celsius
    }
}
