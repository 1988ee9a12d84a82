// Brought from 046_RE2020 (Core/Engine/COMETH_Search.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH {
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection.Emit;
    using System.Runtime.CompilerServices;
    using System.Runtime.Serialization.Json;
    using System.Xml.Serialization;


    public class COMETH_Search<K> where K : COMETH_Objet {


        /// <summary>
        /// The predicate matches on Index alone. If indexes repeat, List.Find returns the first
        /// match.
        /// </summary>
        public static Predicate<K> AtIndex(Int32 aIndex) {

            return (aObjet) => { return (aObjet.Index == aIndex); };
        }


    }
}
