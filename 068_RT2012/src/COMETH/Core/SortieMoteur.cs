// Brought from 046_RE2020 (Core/SortieMoteur.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Holds a single engine output; Valeur can be set only from within this assembly.
    /// </summary>
    public class SortieMoteur<T> : ISortieMoteur<T>
    {
        public T Valeur { get; internal set;}

    }
}
