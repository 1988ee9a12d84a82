// Brought from 046_RE2020 (E_Temperatures_Aval_Air_Extrait_Air_Exterieur_Eau_Ch.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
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
    /// Holds the same six temperature sets as E_Temperatures_Aval_Air_Exterieur_Eau_Ch, for an
    /// extract and outdoor air system. The member names are spelled differently, for example
    /// Sans_Objet and a Celsius suffix only at the end, so converting between the two enums must go
    /// by number and not by name.
    /// </summary>
    [DataContract]
    public enum E_Temperatures_Aval_Air_Extrait_Air_Exterieur_Eau_Ch
    {
        /// <summary>
        /// Implicit values run from 0 to 5, in step with the XmlEnum strings.
        /// </summary>
        [XmlEnum("0")]
        Sans_Objet,
        [XmlEnum("1")]
        [RentaRo_Enum("32.5°C")] Trente_deux_et_demi_Celsius,
        [XmlEnum("2")]
        [RentaRo_Enum("32.5°C, 42.5°C")] Trente_deux_et_demi_Quarante_deux_et_demi_Celsius,
        [XmlEnum("3")]
        [RentaRo_Enum("32.5°C, 42.5°C, 51°C")] Trente_deux_et_demi_Quarante_deux_et_demi_Cinquante_un_Celsius,
        [XmlEnum("4")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C")] Vingt_trois_et_demi_Trente_deux_et_demi_Quarante_deux_et_demi_Cinquante_un_Celsius,
        [XmlEnum("5")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C")] Vingt_trois_et_demi_Trente_deux_et_demi_Quarante_deux_et_demi_Cinquante_un_Soixante_Celsius
    }
};
