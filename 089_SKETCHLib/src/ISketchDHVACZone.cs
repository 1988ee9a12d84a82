/*
 * Declares the COM dual interface for a zone object. It exposes components by count and index, a
 * selected component, the linked building zone, and named string attributes, all served by the COM
 * object.
 */
namespace SKETCHLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FDual), Guid("63532364-71bf-4a58-be5a-1543ba1ea990"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ISketchDHVACZone
    {
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
        [return: MarshalAs(UnmanagedType.I4)]
        int GetNumberOfComponents();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2), PreserveSig]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetComponentFromIndex([In, MarshalAs(UnmanagedType.I4)] int index);
        /// <summary>
        /// Here SetAttribute has DispId 3 and GetAttribute 4, the opposite of ISketchDHVACSubLoop,
        /// so late-bound callers must not assume shared numbering across these interfaces. The
        /// short result is passed back unchanged.
        /// </summary>
        [DispId(3), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetAttribute([In, MarshalAs(UnmanagedType.BStr)] string attributeName, [In, MarshalAs(UnmanagedType.BStr)] string attribute);
        [DispId(4)]
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetAttribute([In, MarshalAs(UnmanagedType.BStr)] string attributeName);
        [DispId(5), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetSelectedComponent();
        /// <summary>
        /// The building zone comes back as IDispatch typed as object and has to be cast to its
        /// interface before use.
        /// </summary>
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)]
        object GetBuildingZone();
    }
}
