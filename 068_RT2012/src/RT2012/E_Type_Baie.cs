// Brought from 046_RE2020 (E_Type_Baie.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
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
    /// Implicit values 0 to 2 follow declaration order and match the XML codes, so new members go
    /// at the end.
    /// </summary>
    [DataContract]
    public enum E_Type_Baie
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Grand Volume autre baie")]
        GV,

        [XmlEnum("1")]
        [RentaRo_Enum("Grand Volume inclinaison Horizontale (Beta<30°) et répartion uniforme")]
        GVU,

        [XmlEnum("2")]
        [RentaRo_Enum("Volume Classic quelque soit l'inclinaison et la répartition")]
        VN
    }
}
