/*
 * Declares a two-member dispatch-only COM interface for reading a warning: its text, marshaled
 * from a BSTR, and its numeric code as an int, bound by DispIds 1 and 2.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SKETCHLib
{
    [InterfaceType(2)]
    [Guid("C88AC8B7-5CF7-4004-84E3-E9610A72A073")]
    [TypeLibType(4096)]
    [ComImport]
    public interface ISketchDWarning
    {
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetWarningInfo();

        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int GetWarningCode();
    }
}
