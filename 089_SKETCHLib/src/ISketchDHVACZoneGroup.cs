/*
 * Declares the COM dual interface for a group of zones. It exposes members by count and index, a
 * selected zone, the group name, heating/cooling units by count and index, and named attributes.
 * The zone list can also be read and passed in as a single string through GetZoneList and
 * UpdateZoneList, and GetAvailableZoneList returns another such string. Every method runs inside
 * the COM server.
 */
namespace SKETCHLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsDual), Guid("625c3af5-80fc-4bca-8fcd-0606a3399792"), TypeLibType(TypeLibTypeFlags.FDual)]
    public interface ISketchDHVACZoneGroup
    {
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(1)]
        int GetNumberOfZones();
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        object GetZoneFromIndex([In, MarshalAs(UnmanagedType.I4)] int index);
        /// <summary>
        /// The name is marshalled as a BSTR; the runtime builds a managed string from it and frees
        /// the native copy.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(3), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        string GetName();
        [DispId(4), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetAttribute([In, MarshalAs(UnmanagedType.BStr)] string attributeName);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(5)]
        short SetAttribute([In, MarshalAs(UnmanagedType.BStr)] string attributeName, [In, MarshalAs(UnmanagedType.BStr)] string attribute);
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(6)]
        object GetSelectedZone();
        /// <summary>
        /// Passes the zone list as a single BSTR; this declaration fixes no format for it. The
        /// short result comes back unchecked, so callers must test it themselves.
        /// </summary>
        [DispId(7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        short UpdateZoneList([In, MarshalAs(UnmanagedType.BStr)] string zoneList);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8), PreserveSig]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetZoneList();
        [DispId(9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        [return: MarshalAs(UnmanagedType.I4)]
        int GetNumberOfHeatingCoolingUnits();
        [DispId(10), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetHeatingCoolingUnitByIndex([In, MarshalAs(UnmanagedType.I4)] int index);
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig, DispId(11), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        string GetAvailableZoneList();
        /// <summary>
        /// Returns void, so under PreserveSig the caller gets no result to test for whether the
        /// update succeeded.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12), PreserveSig]
        void UpdateAttributeData();
    }
}
