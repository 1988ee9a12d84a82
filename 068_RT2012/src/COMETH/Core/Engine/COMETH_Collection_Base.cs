// Brought from 046_RE2020 (Core/Engine/COMETH_Collection_Base.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH {
    using System.Collections.Generic;
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection.Emit;
    using System.Runtime.CompilerServices;
    using System.Runtime.Serialization.Json;
    using System.Xml.Serialization;


    public class COMETH_Collection_Base<T> : List<T> {

        public COMETH_Collection_Base() : base() {
        }

        /// <summary>
        /// Shallow copy: the new list holds the same element references as aArg, so changes to an
        /// element show in both lists.
        /// </summary>
        public COMETH_Collection_Base(COMETH_Collection_Base<T> aArg) : base(aArg) {
        }

    }
}
