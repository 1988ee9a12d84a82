/*
 * Declares the dispatch-only COM interface for a zone, with 49 members bound by DispIds 1 to 49
 * that expose its surfaces, name and handle, areas and volumes, attributes, attached tables,
 * lumping state and geometry. Each call goes through IDispatch::Invoke, so the DispId, not the
 * method name, decides which member the component runs. Surfaces, polygons, polygon lists,
 * daylight sensor locations, tables and thermal bridging lengths come back as IDispatch objects
 * typed as object. Areas and volumes come back as double.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SKETCHLib
{
    [ComImport]
    [InterfaceType(2)]
    [Guid("30B426E1-F5A8-11D3-8517-9DA88878664A")]
    [TypeLibType(4096)]
    public interface ISketchDZone
    {
        /// <summary>
        /// GetSurfaceFromIndex, GetSurfacePolygon (DispId 14), SelectSurface (15) and
        /// GetDaylightSensorLocation (16) each take a single int index that is passed to the
        /// component as is.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetSurfaceFromIndex([In] int index);

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(2)]
        int GetNumberOfSurfaces();

        /// <summary>
        /// Plain and lumped measures are separate members with their own DispIds. Volume is 3 and
        /// 24, floor area 22 and 23, floor void volume 31 and 33, and ceiling void volume 32 and
        /// 34. Picking the wrong one of a pair still compiles.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(3)]
        double GetVolume();

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetName();

        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void SetName([MarshalAs(UnmanagedType.BStr), In] string name);

        /// <summary>
        /// Attributes are reached in several shapes: a data object by name here, hard attributes by
        /// count and index (26, 27), and name-keyed string, integer, true-test and set calls (35 to
        /// 38).
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetAttributeDataObjectFromName([MarshalAs(UnmanagedType.BStr), In] string name);

        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int GetHandle();

        /// <summary>
        /// IsSelected and the other Is… and Has… queries return short rather than bool, so callers
        /// compare the number instead of using the result directly as a condition.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        short IsSelected();

        /// <summary>
        /// Unlike ISketchDTemplates.AddTable, which returns a short, this AddTable returns the
        /// table as an IDispatch object typed as object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(9)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object AddTable([MarshalAs(UnmanagedType.BStr), In] string name, [In] int numberOfFields);

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(10)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetTable([MarshalAs(UnmanagedType.BStr), In] string name);

        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        short RemoveTable([MarshalAs(UnmanagedType.BStr), In] string name);

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(12)]
        void RemoveAllTables();

        /// <summary>
        /// UpdateTileAttributes, ResetDefaultOpenings and UpdateGeometry take no arguments and
        /// return nothing, so none of them reports a status to the caller.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void UpdateTileAttributes();

        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetSurfacePolygon([In] int index);

        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        short SelectSurface([In] int index);

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(16)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetDaylightSensorLocation([In] int index);

        /// <summary>
        /// The file name is the only input and nothing is returned, so the caller gets no status
        /// value from this write.
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void WriteBodyGeometryToFile([MarshalAs(UnmanagedType.BStr), In] string fileName);

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(18)]
        void ResetDefaultOpenings();

        /// <summary>
        /// GetLumpedZoneHandle returns an int, IsLumpedOut a short, and GetChildZoneList a single
        /// BSTR rather than a collection object, so any list structure is carried inside that
        /// string.
        /// </summary>
        [DispId(19)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int GetLumpedZoneHandle();

        [DispId(20)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        short IsLumpedOut();

        [DispId(21)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetChildZoneList();

        [DispId(22)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        double GetFloorArea();

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(23)]
        double GetLumpedFloorArea();

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(24)]
        double GetLumpedVolume();

        [DispId(25)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int GetPerimeterBlockIndex();

        [DispId(26)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int GetNumberOfHardAttributes();

        [DispId(27)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetHardAttributeFromIndex([In] int index);

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(28)]
        short HasConstructionLines();

        [DispId(29)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        double GetFloatingPartitionArea();

        [DispId(30)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        double GetNumberOfSBEMCorners();

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(31)]
        double GetFloorVoidVolume();

        [DispId(32)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        double GetCeilingVoidVolume();

        [DispId(33)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        double GetLumpedFloorVoidVolume();

        [DispId(34)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        double GetLumpedCeilingVoidVolume();

        [DispId(35)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetAttribute([MarshalAs(UnmanagedType.BStr), In] string attributeName);

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(36)]
        int GetIntegerAttribute([MarshalAs(UnmanagedType.BStr), In] string attributeName);

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(37)]
        short IsAttributeTrue([MarshalAs(UnmanagedType.BStr), In] string attributeName);

        [DispId(38)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        short SetAttribute([MarshalAs(UnmanagedType.BStr), In] string attributeName, [MarshalAs(UnmanagedType.BStr), In] string attribute);

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(39)]
        double GetLinkZoneVolume();

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(40)]
        short IsConvex();

        [DispId(41)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetIDFZoneName();

        [DispId(42)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetFloorPolygonList();

        [DispId(43)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int GetInheritedHandle();

        /// <summary>
        /// GetOffsetFloorPolygonList takes a double offset, whereas GetFloorPolygonList at DispId
        /// 42 takes no argument. Both return IDispatch objects typed as object.
        /// </summary>
        [DispId(44)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetOffsetFloorPolygonList([In] double offset);

        /// <summary>
        /// The six values are passed by ref so the component can write results back through the
        /// dispatch call. C# requires each variable to be assigned before the call, and the written
        /// values show up in the caller's variables once it returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(45)]
        void GetBoundingBox(ref double lowX, ref double lowY, ref double lowZ, ref double highX, ref double highY, ref double highZ);

        /// <summary>
        /// The flag is declared as short rather than bool, so callers pass a number, since a C#
        /// bool would not convert without a cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(46)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetThermalBridgingLengths([In] short exposedGroundFloorEdgesOnly);

        [DispId(47)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int GetInnerSurfaceMode();

        [DispId(48)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void UpdateGeometry();

        [DispId(49)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        short IsOpenManifold();
    }
}
