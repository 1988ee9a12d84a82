/*
 * Declares a late-bound COM dispatch interface for a simple HVAC component. Managed code uses it
 * to fetch a named attribute data object and to read, test or write named attributes, passing BSTR
 * names to the COM server through IDispatch.
 */
namespace SKETCHLib
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System;

    [ComImport, Guid("010FE482-9941-4D3E-AAD2-70246A3F1A3B"), InterfaceType((short) 2), TypeLibType((short) 0x1000)]
    public interface ISketchDSimpleHVACComponent
    {
        /// <summary>
        /// The result comes back as an IDispatch pointer wrapped in object. Casting it to a managed
        /// COM interface performs a QueryInterface on the returned object.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetAttributeDataObjectFromName([MarshalAs(UnmanagedType.BStr)] string name);
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
        [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetIntegerAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
        [DispId(4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short IsAttributeTrue([MarshalAs(UnmanagedType.BStr)] string attributeName);
        [DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName, [MarshalAs(UnmanagedType.BStr)] string attribute);
    }
}
