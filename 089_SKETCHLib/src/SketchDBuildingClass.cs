/*
 * Declares a COM-imported building object whose members are all extern, so no logic runs in
 * managed code and each call goes to the native server registered under the class ID. Callers
 * create it with new and work through ISketchDBuilding or SketchDBuilding, because no class
 * interface is generated. Tables, bookmarks, perimeter blocks, hard attributes, component blocks,
 * assembly instances, simple HVAC components, planes and solar collectors are each reached through
 * a count method and an index getter. Child objects come back as IDispatch-wrapped objects, and
 * flags and statuses come back as raw values rather than as exceptions.
 */
namespace SKETCHLib
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid makes new ask COM to create the class registered under that class
    /// ID. If no server is registered for it, construction fails with a COMException.
    /// ClassInterfaceType.None means only the listed interfaces are visible to COM callers.
    /// </summary>
    [ComImport]
    [Guid("30B426E9-F5A8-11D3-8517-9DA88878664A")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class SketchDBuildingClass : ISketchDBuilding, SketchDBuilding
    {
        /// <summary>
        /// PreserveSig on every member means the marshaller returns the native value as declared
        /// instead of checking an HRESULT, so a failure shows up only in the returned value. The
        /// name goes out as a BSTR, and the result is an IDispatch-wrapped object that callers must
        /// cast or late-bind. The DispId values are the dispatch identifiers used when the object
        /// is called through IDispatch.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetAttributeDataObjectFromName([MarshalAs(UnmanagedType.BStr)] string name);

        /// <summary>
        /// The selection state comes back as a 16-bit short with no conversion to bool, so callers
        /// must interpret the value themselves.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern short IsSelected();

        /// <summary>
        /// numberOfFields is passed through unchanged. GetTable and RemoveTable take the same name
        /// string, so a table is found again only by the exact name given here.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object AddTable([MarshalAs(UnmanagedType.BStr)] string name, int numberOfFields);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetTable([MarshalAs(UnmanagedType.BStr)] string name);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern short RemoveTable([MarshalAs(UnmanagedType.BStr)] string name);

        /// <summary>
        /// Returns nothing, so a caller cannot tell from this call whether any tables were present.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern void RemoveAllTables();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern void UpdateTileAttributes();

        /// <summary>
        /// mode is handed to the native side as a 16-bit value, and its allowed values are set
        /// there. The short result is the caller's only status.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern short CreateShadowPolygons(short mode);

        /// <summary>
        /// CreateBookmark returns neither the new bookmark nor its index. To reach it, callers use
        /// GetNumberOfBookmarks and GetBookmark.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern void CreateBookmark();

        /// <summary>
        /// RemoveBookmark, GetNumberOfBookmarks and GetBookmark share one index space. Removing a
        /// bookmark can change the count that later indexes must stay within.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern short RemoveBookmark(int index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        public virtual extern int GetNumberOfBookmarks();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetBookmark(int index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern void CreateFlatRoofs();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        public virtual extern void GetBodyAdjacencies();

        /// <summary>
        /// The count and the index getter work as a pair. Read the count first and keep indexes
        /// within it, because no bounds check happens in managed code.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15)]
        public virtual extern int GetNumberOfPerimeterBlocks();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(16)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetPerimeterBlockFromIndex(int index);

        /// <summary>
        /// SelectPerimeterBlock uses the same index space as GetPerimeterBlockFromIndex and reports
        /// its status as a short.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(17)]
        public virtual extern short SelectPerimeterBlock(int index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(18)]
        public virtual extern void ResetDefaultOpenings();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(19)]
        public virtual extern void CreateNGPerimeterBlock(int numberOfZones);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(20)]
        public virtual extern void UpdateLumping();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(21)]
        public virtual extern short HasConstructionLines();

        /// <summary>
        /// Hard attributes follow the same count-then-index pattern, and each one comes back as an
        /// IDispatch-wrapped object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(22)]
        public virtual extern int GetNumberOfHardAttributes();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(23)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetHardAttributeFromIndex(int index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(24)]
        public virtual extern short HasOutlines();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(25)]
        public virtual extern int GetNumberOfComponentBlocks();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(26)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetComponentBlockFromIndex(int index);

        /// <summary>
        /// SelectComponentBlock uses the index space of GetNumberOfComponentBlocks and
        /// GetComponentBlockFromIndex.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(27)]
        public virtual extern short SelectComponentBlock(int index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(28)]
        public virtual extern int GetNumberOfAssemblyInstances();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(29)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetAssemblyInstanceFromIndex(int index);

        /// <summary>
        /// includeUnoccupiedZones is a 16-bit flag passed through unchanged. GetHeight and
        /// GetMeanLevelHeight both take it, so the same flag value gives comparable results.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(30)]
        public virtual extern double GetHeight(short includeUnoccupiedZones);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(31)]
        public virtual extern double GetMeanLevelHeight(short includeUnoccupiedZones);

        /// <summary>
        /// GetAttribute, GetIntegerAttribute and IsAttributeTrue read one named attribute as a
        /// string, an int or a short. SetAttribute writes the value only as a string, so callers
        /// must format numbers and flags before setting them.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(32)]
        [return: MarshalAsAttribute(UnmanagedType.BStr)]
        public virtual extern string GetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(33)]
        public virtual extern int GetIntegerAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(34)]
        public virtual extern short IsAttributeTrue([MarshalAs(UnmanagedType.BStr)] string attributeName);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(35)]
        public virtual extern short SetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName, [MarshalAs(UnmanagedType.BStr)] string attribute);

        /// <summary>
        /// Returns the HVAC network as an IDispatch-wrapped object that callers must cast or
        /// late-bind.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(36)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetHVACNetwork();

        /// <summary>
        /// The path goes out as a BSTR. WriteHVACSystemToIDF and ImportHVACSystem report success
        /// only through their short results.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(37)]
        public virtual extern short WriteHVACSystemToIDF([MarshalAs(UnmanagedType.BStr)] string path);

        /// <summary>
        /// Simple HVAC components are addressed by type first and then by an index within that
        /// type. Add, count, remove and get must all be given the same type value; for example, an
        /// index read under one type is not valid under another.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(38)]
        public virtual extern short AddSimpleHVACComponent(int type);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(39)]
        public virtual extern int GetNumberOfSimpleHVACComponents(int type);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(40)]
        public virtual extern short RemoveSimpleHVACComponent(int type, int index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(41)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetSimpleHVACComponentFromIndex(int type, int index);

        /// <summary>
        /// Planes use a count and an index getter, and SelectPlane takes the same index.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(42)]
        public virtual extern int GetNumberOfPlanes();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(43)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetPlaneFromIndex(int index);

        /// <summary>
        /// Takes an int handle, such as the value that
        /// SketchDComponentBlockClass.GetParentZoneHandle returns, and gives back the zone as an
        /// IDispatch-wrapped object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(44)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetZoneFromHandle(int handle);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(45)]
        public virtual extern void GetAllZoneAdjacencies();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(46)]
        public virtual extern void CreateObjectIDFNames();

        /// <summary>
        /// GetPerimeterBlockFromIDFName and GetZoneFromIDFName look objects up by a name string
        /// rather than by index or handle.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(47)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetPerimeterBlockFromIDFName([MarshalAs(UnmanagedType.BStr)] string name);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(48)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetZoneFromIDFName([MarshalAs(UnmanagedType.BStr)] string name);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(49)]
        public virtual extern short SelectPlane(int index);

        /// <summary>
        /// Returns the polygon list as an IDispatch-wrapped object with no parameters, so it always
        /// covers the building as a whole.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(50)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetPrimaryGeometryPolygonList();

        /// <summary>
        /// Solar collectors follow the same count-then-index pattern as the other collections.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(51)]
        public virtual extern int GetNumberOfSolarCollectors();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(52)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetSolarCollectorFromIndex(int index);

        /// <summary>
        /// UpdateGeometry and CheckValidOpeningFrameThicknesses return nothing, so any effect can
        /// be seen only through later calls on this object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(53)]
        public virtual extern void UpdateGeometry();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(54)]
        public virtual extern void CheckValidOpeningFrameThicknesses();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(55)]
        public virtual extern short ImportHVACSystem([MarshalAs(UnmanagedType.BStr)] string path);
    }
}
