/*
 * Kinds of inter-group hot-water distribution, written to XML as "0", "1" and "2". Unlike its
 * sibling enums, it has no RentaRo_Enum display label.
 */
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020
{
    [DataContract]
    [Serializable()]
    public enum E_type_Distribution_Intergroupe_ECS
    {
        /// <remarks/>
        [XmlEnum(Name = "0")]
        ECS,

        /// <remarks/>
        [XmlEnum(Name = "1")]
        ECS_MTA,

        /// <remarks/>
        [XmlEnum(Name = "2")]
        Mixte_MTA
    }
}
