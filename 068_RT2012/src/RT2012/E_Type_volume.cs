// Brought from 046_RE2020 (E_Type_volume.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012
{
    /// <summary>
    /// Type de ballons solaires
    /// </summary>
    [DataContract]
    public enum E_Type_volume
    {
        /// <summary>
        /// Grand Volume is code 0 and the default. Volume Classic is code 1.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Grand Volume")]
        GrandVolume,

        [XmlEnum("1")]
        [RentaRo_Enum("Volume Classic")]
        VolumeClassic
    }
}
