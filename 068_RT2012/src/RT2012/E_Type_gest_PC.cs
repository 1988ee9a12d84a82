// Brought from 046_RE2020 (E_Type_gest_PC.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Xml.Serialization;
namespace RT2012
    {
    /// <summary>
    /// Type de gestion de PC ou PCo
    /// </summary>
    public enum E_Type_gest_PC
        {
        /// <summary>
        /// Code 0 uses the outdoor temperature alone. Code 1 adds the indoor air temperature to the
        /// bypass decision.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Gestion du bypass en fonction de la température extérieure")]
        ByPass_via_Text,

        [XmlEnum("1")]
        [RentaRo_Enum("Gestion du bypass en fonction de la température extérieure et de la température d’air intérieur")]
        ByPass_via_Text_et_Tint
        }
    }
