/*
 * Builds predicates matching engine objects by Index; for example, AtIndex(3) is true only for
 * objects whose Index equals 3, usable with List.Find.
 */
namespace RE2020.Core.Engine {
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection.Emit;
    using System.Runtime.CompilerServices;
    using System.Runtime.Serialization.Json;
    using System.Xml.Serialization;


    internal class COMETH_Search<K> where K : COMETH_Objet {


        public static Predicate<K> AtIndex(Int32 aIndex) {

            return (aObjet) => { return (aObjet.Index == aIndex); };
        }


    }
}
