/*
 * Declares the COM dispatch interface for a site object, exposing its buildings, attribute data
 * objects, named tables, DXF exports and string attributes to managed code. Each call is
 * late-bound: the runtime turns a method into an IDispatch invoke carrying its DispId, marshals
 * strings as BSTRs and returns child objects as untyped IDispatch wrappers that the caller casts.
 * Count methods such as GetNumberOfBuildings pair with the matching FromIndex getters for
 * enumeration.
 */
namespace SKETCHLib
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System;

    /// <summary>
    /// InterfaceType 2 is InterfaceIsIDispatch and TypeLibType 0x1000 is FDispatchable, so calls
    /// are dispatched by DispId through IDispatch rather than by vtable slot. Reordering these
    /// members therefore does not change which server method runs. InternalCall means no managed
    /// body exists; the runtime wrapper forwards each call.
    /// </summary>
    [ComImport, TypeLibType((short) 0x1000), Guid("CAFDD009-AE29-11D3-8517-F7F571569940"), InterfaceType((short) 2)]
    public interface ISketchDSite
    {
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetNumberOfBuildings();
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetAttributeDataObjectFromIndex(int index);
        [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetAttributeDataObjectFromName([MarshalAs(UnmanagedType.BStr)] string name);
        [DispId(4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetNumberOfAttributeDataObjects();
        [DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetTable([MarshalAs(UnmanagedType.BStr)] string name);
        [DispId(6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short RemoveTable([MarshalAs(UnmanagedType.BStr)] string name);
        [DispId(7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RemoveAllTables();
        /// <summary>
        /// This AddTable returns a short, unlike the surface interface's AddTable, which returns an
        /// IDispatch object.
        /// </summary>
        [DispId(8), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short AddTable([MarshalAs(UnmanagedType.BStr)] string name, int numberOfFields);
        [DispId(9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ClearTable([MarshalAs(UnmanagedType.BStr)] string name);
        [DispId(10), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short CopyTableToComponents([MarshalAs(UnmanagedType.BStr)] string name);
        [DispId(11), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short CopyTableToTemplates([MarshalAs(UnmanagedType.BStr)] string name);
        [DispId(12), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short AddTableFromFile([MarshalAs(UnmanagedType.BStr)] string name, [MarshalAs(UnmanagedType.BStr)] string fileName);
        [DispId(13), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short CreateShadowPolygons(short mode);
        /// <summary>
        /// Enumeration pairs this with GetNumberOfBuildings. The index base and the meaning of
        /// bookmarkIndex are decided by the COM server, not here.
        /// </summary>
        [DispId(14), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetBuildingFromIndex(int index, int bookmarkIndex);
        [DispId(15), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void CreateDisplayLists();
        [DispId(0x10), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SelectBuilding(int index);
        [DispId(0x11), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short AddAttribute([MarshalAs(UnmanagedType.BStr)] string name, [MarshalAs(UnmanagedType.BStr)] string attribute);
        [DispId(0x12), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RebuildModel();
        [DispId(0x13), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ExportZonesToDXFFile([MarshalAs(UnmanagedType.BStr)] string path, int maximumVertices, short triangulate);
        /// <summary>
        /// DispIds here mix hex and decimal but stay contiguous: 0x13 is 19, this one is 20, and
        /// the next, 0x15, is 21. Each DispId must match the server's type library exactly, or a
        /// call reaches a different method.
        /// </summary>
        [DispId(20), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ExportSlabGeometryToDXFFile([MarshalAs(UnmanagedType.BStr)] string path);
        /// <summary>
        /// These four attribute methods mirror those on the HVAC component and surface interfaces
        /// but use DispIds 0x15 to 0x18 (21 to 24). A DispId cached for one interface cannot be
        /// reused on another.
        /// </summary>
        [DispId(0x15), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
        [DispId(0x16), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetIntegerAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
        [DispId(0x17), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short IsAttributeTrue([MarshalAs(UnmanagedType.BStr)] string attributeName);
        [DispId(0x18), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName, [MarshalAs(UnmanagedType.BStr)] string attribute);
        [DispId(0x19), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetPrimaryGeometryPolygonList();
        /// <summary>
        /// CopyTable returns an IDispatch object, whereas the other table operations here, apart
        /// from GetTable, return a short.
        /// </summary>
        [DispId(0x1a), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object CopyTable([MarshalAs(UnmanagedType.BStr)] string name, [MarshalAs(UnmanagedType.BStr)] string copyName);
    }
}
