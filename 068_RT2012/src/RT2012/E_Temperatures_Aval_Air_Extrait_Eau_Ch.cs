// Brought from 046_RE2020 (E_Temperatures_Aval_Air_Extrait_Eau_Ch.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RT2012
{
    /// <summary>
    /// The XmlEnum code of each member (0 to 5) equals how many temperatures its label lists.
    /// Members have no explicit values, so their integer values follow declaration order and match
    /// those codes.
    /// </summary>
    [DataContract]
    public enum E_Temperatures_Aval_Air_Extrait_Eau_Ch
    {
        /// <summary>
        /// Declared first, so it is value 0, the value an unset field holds.
        /// </summary>
        [XmlEnum("0")]
        Sans_Objet,
        [XmlEnum("1")]
        [RentaRo_Enum("32.5°C")] Trente_deux_et_demi_celsius,
        [XmlEnum("2")]
        [RentaRo_Enum("32.5°C, 42.5°C")] Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius,
        [XmlEnum("3")]
        [RentaRo_Enum("32.5°C, 42.5°C, 51°C")] Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_celsius,
        /// <summary>
        /// From this member on, 23.5°C is placed first, so each label stays in ascending order
        /// while still growing by one temperature.
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C")] Vingt_trois_et_demi_celsius_Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_celsius,
        [XmlEnum("5")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C")] Vingt_trois_et_demi_celsius_Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_celsius_Soixante_celsius
    }
};
