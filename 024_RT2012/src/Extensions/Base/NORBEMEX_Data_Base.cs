/*
 * Contract giving each data object a settable name and an integer index.
 */
using System;

namespace RT2012.Extensions.Base
{
    public interface NORBEMEX_Data_Base
    {
        string Name { get; set; }
        int Index { get; set; }
    }
}
