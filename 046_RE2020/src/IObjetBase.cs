/*
 * Minimal base contract: a settable integer Index and a settable Name.
 */
using System;

namespace RE2020
{
    public interface IObjetBase
    {

        int Index { get; set; }
        string Name { get; set; }
    }

}
