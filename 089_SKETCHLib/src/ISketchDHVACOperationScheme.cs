/*
 * Declares the COM dual interface through which managed code counts, resizes and fetches the
 * ranges of a scheme object, and reads or writes its named string attributes. Every call is
 * carried out by the COM object itself.
 */
namespace SKETCHLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("9ee8dd40-fa63-422d-9014-86ed8cf9ffd1")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDual)]
    [ComImport]
    public interface ISketchDHVACOperationScheme
    {
        /// <summary>
        /// Early-bound calls use vtable slots in declaration order, so these members must not be
        /// reordered. Under PreserveSig the declared return value is the native one, and no HRESULT
        /// is turned into an exception.
        /// </summary>
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        [DispId(1)]
        int GetNumberOfRanges();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        [DispId(2)]
        void SetNumberOfRanges([In, MarshalAs(UnmanagedType.I4)] int numberOfRanges);
        /// <summary>
        /// The range comes back as an untyped IDispatch object, which callers must cast to its
        /// interface before use.
        /// </summary>
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        [DispId(3)]
        object GetRangeFromIndex([In, MarshalAs(UnmanagedType.I4)] int index);
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        string GetAttribute([In, MarshalAs(UnmanagedType.BStr)] string attributeName);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        [DispId(5)]
        short SetAttribute([In, MarshalAs(UnmanagedType.BStr)] string attributeName, [In, MarshalAs(UnmanagedType.BStr)] string attribute);
    }
}
