/*
 * Exposes the Onduleur_PV entries of a PV installation through one read-only enumerator.
 */
using System.Collections;
using System.Collections.Generic;

#pragma warning disable CA1069, CS8981
namespace RE2020.Core.Engine
{
    interface NORBEMEX_PV_install : IObjetBase
    {
        IEnumerator<NORBEMEX_Onduleur_PV> IOnduleur_PV_iterator { get; }
    }
}
