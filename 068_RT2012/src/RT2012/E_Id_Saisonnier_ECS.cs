// Brought from 046_RE2020 (E_Id_Saisonnier_ECS.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012 {

    /// <summary>
    /// <inheritdoc cref="RT2012.E_Id_Saisonnier_ECS" path="/info/example"/>
    /// </summary>
    [DataContract]
    public enum E_Id_Saisonnier_ECS {
        /// <summary>
        /// <inheritdoc cref="RT2012.E_Id_Saisonnier_ECS" path="/info/summary"/>
        /// </summary>
        [XmlEnum("1")] Annuel = 1,
        /// <summary>
        /// <inheritdoc cref="RT2012.E_Id_Saisonnier_ECS" path="/info/summary"/>
        /// </summary>
        [XmlEnum("2")] Hivernal = 2,
        /// <summary>
        /// <inheritdoc cref="RT2012.E_Id_Saisonnier_ECS" path="/info/summary"/>
        /// </summary>
        [XmlEnum("3")] Estival = 3
    }
}
