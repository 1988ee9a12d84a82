// Brought from 046_RE2020 (RE2020CSharp.E_Temperatures_Amont_Air_Exterieur.cs): the only copy of E_Temperatures_Amont_Air_Exterieur in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Unlike the other members, Sans_objet has no RentaRo_Enum text.
    /// </summary>
    [System.Runtime.Serialization.DataContractAttribute]
    public enum E_Temperatures_Amont_Air_Exterieur
    {
        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,
        /// <summary>
        /// XML names run from "0" to "5" in declaration order. They match the implicit underlying
        /// values 0 to 5, so the numeric value and the XML text agree for every member.
        /// </summary>
        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo_Enum("7°C")]
        Sept_celsius,
        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo_Enum("-7°C, 7°C")]
        Moins_Sept_celsius_Sept_celsius,
        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo_Enum("-7°C, 2°C, 7°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius,
        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo_Enum("-7°C, 2°C; 7°C, 20°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius,
        /// <summary>
        /// Each member adds one more temperature point than the one before. This last one holds
        /// five points, from -15°C up to 20°C.
        /// </summary>
        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo_Enum("-15°C, -7°C, 2°C, 7°C, 20°C")]
        Moins_Quinze_celsius_Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius,
    }
}
