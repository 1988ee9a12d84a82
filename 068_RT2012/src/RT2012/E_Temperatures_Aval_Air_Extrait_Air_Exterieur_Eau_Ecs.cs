// Brought from 046_RE2020 (E_Temperatures_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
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
    /// Lists the hot-water temperature sets that can be declared for an extract and outdoor air to
    /// water system. Each member adds one temperature in the order 45, 35, 25, 55, 15, 65, then 5
    /// °C, so the labels are not sorted by value.
    /// </summary>
    [DataContract]
    public enum E_Temperatures_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs
    {
        [XmlEnum("0")]
        Sans_Objet,
        /// <summary>
        /// Implicit values run from 0 to 7, in step with the XmlEnum strings; for example,
        /// Quarante_cinq_Trente_cinq_Celsius is 2 and is written as "2".
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("45°C")] Quarante_cinq_Celsius,
        [XmlEnum("2")]
        [RentaRo_Enum("45°C, 35°C")]  Quarante_cinq_Trente_cinq_Celsius,
        [XmlEnum("3")]
        [RentaRo_Enum("45°C, 35°C, 25°C")] Quarante_cinq_Trente_cinq_Vingt_cinq_Celsius,
        [XmlEnum("4")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C")] Quarante_cinq_Trente_cinq_Vingt_cinq_Cinquante_cinq_Celsius,
        [XmlEnum("5")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C")] Quarante_cinq_Trente_cinq_Vingt_cinq_Cinquante_cinq_Quinze_Celsius,
        [XmlEnum("6")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C")] Quarante_cinq_Trente_cinq_Vingt_cinq_Cinquante_cinq_Quinze_Soixante_cinq_Celsius,
        /// <summary>
        /// The last member, value 7, holds all seven temperatures, ranging from 5 to 65 °C.
        /// </summary>
        [XmlEnum("7")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C")] Quarante_cinq_Trente_cinq_Vingt_cinq_Cinquante_cinq_Quinze_Soixante_cinq_Cinq_Celsius
    }
};
