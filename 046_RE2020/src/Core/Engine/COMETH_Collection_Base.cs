/*
 * A generic list of engine objects whose constructors build either an empty list or a copy of
 * another collection's items.
 */
namespace RE2020.Core.Engine {
    using System.Collections.Generic;
    using System.Diagnostics.CodeAnalysis;
    using System.Reflection.Emit;
    using System.Runtime.CompilerServices;
    using System.Runtime.Serialization.Json;
    using System.Xml.Serialization;


    internal class COMETH_Collection_Base<T> : List<T> {

        public COMETH_Collection_Base() : base() {
        }

        public COMETH_Collection_Base(COMETH_Collection_Base<T> aArg) : base(aArg) {
        }

    }
}
