/*
 * Picks the ventilation system type, either single flow, double flow or hybrid, with 0 as not
 * applicable.
 */
using RentaRo;
using System;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Security.Policy;

namespace RE2020.Extensions.Enums
{
    [System.Runtime.Serialization.DataContract()]
    public enum E_Type_Systeme
    {
        /// <summary>
        /// Zero has no label and is the default, so an unset field means no system type.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Simple Flux")]
        SimpleFlux = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Double Flux")]
        DoubleFlux = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Hybride")]
        Hybride = 3,
    }
}
