/*
 * Declares the COM dispatch interface for a surface object. It covers geometry measures such as
 * tilt, azimuth and areas, the surface's openings, adjacencies, hard attributes and tables, and
 * the shared named-attribute calls. Each method is invoked late-bound through IDispatch by its
 * DispId, with strings marshalled as BSTRs and child objects returned as untyped IDispatch
 * wrappers that callers cast. Collections follow a count-then-index pattern, and calls such as
 * ConvertOpenings or SetInternalPartitionType change state held by the COM server.
 */
namespace SKETCHLib
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System;

    /// <summary>
    /// As on the site interface, InterfaceType 2 (InterfaceIsIDispatch) with TypeLibType 0x1000
    /// (FDispatchable) sends every call through IDispatch by DispId. The DispIds, not the member
    /// order, must match the server.
    /// </summary>
    [ComImport, TypeLibType((short) 0x1000), InterfaceType((short) 2), Guid("1741DC64-188B-11D4-8517-C9726A619D25")]
    public interface ISketchDSurface
    {
        /// <summary>
        /// The angle and area getters return doubles straight from the server; this declaration
        /// fixes no units.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetTilt();
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetArea();
        [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetAzimuth();
        /// <summary>
        /// This and the other Is, Has and Are queries return a short, not a bool. A caller must
        /// compare the number, since C# will not accept a short as an if condition.
        /// </summary>
        [DispId(4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short IsSelected();
        [DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetAttributeDataObjectFromName([MarshalAs(UnmanagedType.BStr)] string name);
        [DispId(6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void UpdateTileAttributes();
        [DispId(7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetType();
        [DispId(8), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetEPShadingDevicePolygonList();
        [DispId(9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetNumberOfAdjacencies();
        /// <summary>
        /// Pairs with GetNumberOfAdjacencies for enumeration; the index base is defined by the COM
        /// server.
        /// </summary>
        [DispId(10), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetAdjacencyFromIndex(int index);
        /// <summary>
        /// Unlike ISketchDSite.AddTable, which returns a short, this AddTable returns an IDispatch
        /// object.
        /// </summary>
        [DispId(11), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object AddTable([MarshalAs(UnmanagedType.BStr)] string name, int numberOfFields);
        [DispId(12), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetTable([MarshalAs(UnmanagedType.BStr)] string name);
        [DispId(13), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short RemoveTable([MarshalAs(UnmanagedType.BStr)] string name);
        [DispId(14), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RemoveAllTables();
        [DispId(15), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ResetDefaultOpenings();
        /// <summary>
        /// The mode value is forwarded unchanged; its accepted values are set by the COM server.
        /// </summary>
        [DispId(0x10), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ConvertOpenings(short mode);
        [DispId(0x11), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short AreDefaultOpenings();
        [DispId(0x12), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short HasConstructionLines();
        [DispId(0x13), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetNumberOfHardAttributes();
        /// <summary>
        /// Hard attributes, openings and adjacencies each have a GetNumberOf count method to bound
        /// the index passed to their FromIndex getter.
        /// </summary>
        [DispId(20), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetHardAttributeFromIndex(int index);
        [DispId(0x15), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short HasCustomOpening();
        [DispId(0x16), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetNumberOfOpenings();
        [DispId(0x17), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetOpeningFromIndex(int index);
        [DispId(0x18), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetNettArea();
        [DispId(0x19), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        double GetGrossArea();
        [DispId(0x1a), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetAdjacency();
        [DispId(0x1b), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetInternalPartitionType();
        [DispId(0x1c), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short IsInternalPartition();
        [DispId(0x1d), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetInternalPartitionType(int type);
        /// <summary>
        /// DispIds switch between decimal 30 and hex 0x1f (31). The attribute methods occupy 30 to
        /// 33 here, against 2 to 5 on the HVAC component and 21 to 24 on the site.
        /// </summary>
        [DispId(30), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
        [DispId(0x1f), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetIntegerAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
        [DispId(0x20), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short IsAttributeTrue([MarshalAs(UnmanagedType.BStr)] string attributeName);
        [DispId(0x21), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName, [MarshalAs(UnmanagedType.BStr)] string attribute);
        [DispId(0x22), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SelectOpening(int index);
        [DispId(0x23), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short IsOrthogonal();
        [DispId(0x24), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RemoveAllOpenings();
        /// <summary>
        /// Like the shading-device polygon list, the result is an untyped IDispatch object that
        /// must be cast before use.
        /// </summary>
        [DispId(0x25), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetSurfacePolygon();
        /// <summary>
        /// The last DispId, 0x26, is 38, ending an unbroken run from 1. A new member needs the
        /// DispId the server assigns, not simply the next number.
        /// </summary>
        [DispId(0x26), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void UpdateGeometry();
    }
}
