/*
 * Yes/no option written to XML as "0" for Oui and "1" for Non, with matching display labels.
 */
using RE2020.GARTARADecoration;
using System;
using System.Xml.Serialization;

namespace RE2020
{
    [Serializable()]
    public enum E_echantillonnage_permea
    {

        /// <remarks/>
        [XmlEnum(Name = "0")]
        [RentaRo_Enum("Oui")]
        Oui,

        /// <remarks/>
        [XmlEnum(Name = "1")]
        [RentaRo_Enum("Non")]
        Non
    }
}
