// Brought from 046_RE2020 (E_Temperatures_Amont_Air_Eau.cs): the only copy of E_Temperatures_Amont_Air_Eau in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
       /// <summary>
       /// Énumération des possibilités de saisies des températures de consignes amont
       /// </summary>
       [DataContract]
    public enum E_Temperatures_Amont_Air_Eau
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// 35°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("35°C")]
        Trente_cinq_celsius = 1,

        /// <summary>
        /// 35°C, 45°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("35°C, 45°C")]
        Trente_cinq_celsius_Quarante_cinq_celsius = 2,

        /// <summary>
        /// 35°C, 45°C, 25°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("35°C, 45°C, 25°C")]
        Trente_cinq_celsius_Quarante_cinq_celsius_Vignt_cinq_celsius = 3,

        /// <summary>
        /// 35°C, 45°C, 25°C, 15°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("35°C, 45°C, 25°C, 15°C")]
        Trente_cinq_celsius_Quarante_cinq_celsius_Vignt_cinq_celsius_Quinze_celsius = 4,

        /// <summary>
        /// 35°C, 45°C, 25°C, 15°C, 5°C
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("35°C, 45°C, 25°C, 15°C, 5°C")]
        Trente_cinq_celsius_Quarante_cinq_celsius_Vignt_cinq_celsius_Quinze_celsius_Cinq_celsius = 5,
    }
}
