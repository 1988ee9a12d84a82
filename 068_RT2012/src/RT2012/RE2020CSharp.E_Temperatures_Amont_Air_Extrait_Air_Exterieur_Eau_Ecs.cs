// Brought from 046_RE2020 (RE2020CSharp.E_Temperatures_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace RT2012;

/// <summary>
/// Each member is written to XML as its ordinal digit, from "0" to "7". Apart from Sans_objet, each
/// member also has a display label that lists the temperatures it covers.
/// </summary>
[System.Runtime.Serialization.DataContractAttribute]
public enum E_Temperatures_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs
{
    /// <summary>
    /// Sans_objet is the only member without a RentaRo display label.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("0")]
    Sans_objet,
    /// <summary>
    /// Each later member keeps the previous member's list and adds one value, so member N lists N
    /// temperatures. The added values are not in ascending order: 20°C follows 5°C, and the list
    /// ends with 0°C at member 7.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("1")]
    [global::RentaRo.RentaRo_EnumAttribute("15°C")]
    Quinze_Celsius,
    [System.Xml.Serialization.XmlEnumAttribute("2")]
    [global::RentaRo.RentaRo_EnumAttribute("15°C, 10°C")]
    Quinze_Dix_Celsius,
    [System.Xml.Serialization.XmlEnumAttribute("3")]
    [global::RentaRo.RentaRo_EnumAttribute("15°C, 10°C, 5°C")]
    Quinze_Dix_Cinq_Celsius,
    [System.Xml.Serialization.XmlEnumAttribute("4")]
    [global::RentaRo.RentaRo_EnumAttribute("15°C, 10°C, 5°C, 20°C")]
    Quinze_Dix_Cinq_Vingt_Celsius,
    [System.Xml.Serialization.XmlEnumAttribute("5")]
    [global::RentaRo.RentaRo_EnumAttribute("15°C, 10°C, 5°C, 20°C, 25°C")]
    Quinze_Dix_Cinq_Vingt_Vingt_cinq_Celsius,
    [System.Xml.Serialization.XmlEnumAttribute("6")]
    [global::RentaRo.RentaRo_EnumAttribute("15°C, 10°C, 5°C, 20°C, 25°C, 30°C")]
    Quinze_Dix_Cinq_Vingt_Vingt_cinq_Trente_Celsius,
    [System.Xml.Serialization.XmlEnumAttribute("7")]
    [global::RentaRo.RentaRo_EnumAttribute("15°C, 10°C, 5°C, 20°C, 25°C, 30°C, 0°C")]
    Quinze_Dix_Cinq_Vingt_Vingt_cinq_Trente_Zero_Celsius,
}
