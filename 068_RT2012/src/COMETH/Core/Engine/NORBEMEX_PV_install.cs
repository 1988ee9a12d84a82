// Brought from 046_RE2020 (Core/Engine/NORBEMEX_PV_install.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections;
using System.Collections.Generic;

#pragma warning disable CA1069, CS8981
namespace COMETH
{
    public interface NORBEMEX_PV_install : IObjetBase
    {
        /// <summary>
        /// Single forward pass; call MoveNext before reading Current.
        /// </summary>
        IEnumerator<NORBEMEX_Onduleur_PV> IOnduleur_PV_iterator { get; }
    }
}
