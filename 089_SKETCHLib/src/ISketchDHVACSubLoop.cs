/*
 * Declares the COM dual interface for a sub-loop object. It exposes components by count and index,
 * a selected component, an integer type code, its parent loop, and named string attributes, and
 * the COM server does all the work.
 */
namespace SKETCHLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// This GUID is the interface ID requested through QueryInterface when a COM object is cast to
    /// ISketchDHVACSubLoop, so it must stay equal to the server's.
    /// </summary>
    [Guid("af194576-f112-450d-b8fc-652e48e8e31b")]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDual)]
    public interface ISketchDHVACSubLoop
    {
        [return: MarshalAs(UnmanagedType.I4)]
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
        int GetNumberOfComponents();
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        object GetComponentFromIndex([In, MarshalAs(UnmanagedType.I4)] int index);
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        string GetAttribute([In, MarshalAs(UnmanagedType.BStr)] string attributeName);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(4)]
        short SetAttribute([In, MarshalAs(UnmanagedType.BStr)] string attributeName, [In, MarshalAs(UnmanagedType.BStr)] string attribute);
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [PreserveSig, DispId(5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        object GetSelectedComponent();
        /// <summary>
        /// On a reference typed as this interface, GetType() binds to this COM method and yields an
        /// int, not a System.Type. Cast to object first to get the runtime type.
        /// </summary>
        [return: MarshalAs(UnmanagedType.I4)]
        [DispId(6)]
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetType();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetParentLoop();
    }
}
