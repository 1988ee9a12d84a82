/*
 * Wraps three native COM classes (an HVAC component, a site and a surface) whose methods have no
 * managed body and run inside the COM server. Creating one with new asks COM to instantiate the
 * class whose CLSID is in its Guid attribute. With ClassInterfaceType.None, each call is routed
 * through the interfaces the class lists, so the DispId values must match those interfaces.
 * Results typed as IDispatch arrive as runtime callable wrappers that callers cast to this
 * library's interfaces. Count getters bound the index getters used to walk collections, and
 * strings cross as BSTRs the marshaller allocates and frees.
 */
namespace SKETCHLib
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;
  
  /// <summary>
  ///   Class SKETCHLib.SketchDSimpleHVACComponentClass
  /// </summary>
  [TypeLibType(TypeLibTypeFlags.FCanCreate)]
  [Guid("A7205069-D6DB-4CA1-95BF-CBB51A6B81ED")]
  [ClassInterface(ClassInterfaceType.None)]
  [ComImport]
  public class SketchDSimpleHVACComponentClass : ISketchDSimpleHVACComponent, SketchDSimpleHVACComponent
  {
    /// <summary>
    /// Returns a late-bound wrapper; casting it to an interface the native object does not support
    /// throws InvalidCastException.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [DispId(1)]
    public virtual extern object GetAttributeDataObjectFromName([MarshalAs(UnmanagedType.BStr)] string name);
    
    /// <summary>
    /// The BSTR result is converted to a managed string, and a null attributeName is passed as a
    /// null BSTR.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.BStr)]
    [DispId(2)]
    public virtual extern string GetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
    
    /// <summary>
    /// DispId 3 belongs to this class's own numbering; the site and surface classes give the same
    /// method names different ids, so ids cannot be copied between them.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(3)]
    public virtual extern int GetIntegerAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
    
    /// <summary>
    /// The result stays a raw short with no bool conversion declared, so callers must decide how to
    /// test it.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(4)]
    public virtual extern short IsAttributeTrue([MarshalAs(UnmanagedType.BStr)] string attributeName);
    
    /// <summary>
    /// PreserveSig stops the runtime from turning an HRESULT into an exception, so the returned
    /// short is the only outcome this signature reports.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(5)]
    public virtual extern short SetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName, [MarshalAs(UnmanagedType.BStr)] string attribute);
  }
  
  /// <summary>
  ///   Class SKETCHLib.SketchDSiteClass
  /// </summary>
  [Guid("CAFDD00B-AE29-11D3-8517-F7F571569940")]
  [TypeLibType(TypeLibTypeFlags.FCanCreate)]
  [ClassInterface(ClassInterfaceType.None)]
  [ComImport]
  public class SketchDSiteClass : ISketchDSite, SketchDSite
  {
    /// <summary>
    /// The building count bounds the index given to GetBuildingFromIndex and SelectBuilding.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(1)]
    public virtual extern int GetNumberOfBuildings();
    
    /// <summary>
    /// Index-based counterpart of GetAttributeDataObjectFromName, bounded by
    /// GetNumberOfAttributeDataObjects.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [DispId(2)]
    public virtual extern object GetAttributeDataObjectFromIndex(int index);
    
    /// <summary>
    /// Same name lookup as the HVAC class, but under DispId 3 instead of 1.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [DispId(3)]
    public virtual extern object GetAttributeDataObjectFromName([MarshalAs(UnmanagedType.BStr)] string name);
    
    /// <summary>
    /// Walk the attribute data objects by looping an index from this count with
    /// GetAttributeDataObjectFromIndex.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(4)]
    public virtual extern int GetNumberOfAttributeDataObjects();
    
    /// <summary>
    /// Site tables are addressed only by name, so the same string links this getter to the add,
    /// clear, copy and remove calls below.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [DispId(5)]
    public virtual extern object GetTable([MarshalAs(UnmanagedType.BStr)] string name);
    
    /// <summary>
    /// Removes one named table and reports a short, unlike RemoveAllTables, which reports nothing.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(6)]
    public virtual extern short RemoveTable([MarshalAs(UnmanagedType.BStr)] string name);
    
    /// <summary>
    /// Clears every table in one call; no result comes back, so callers cannot tell from this call
    /// how many were removed.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(7)]
    public virtual extern void RemoveAllTables();
    
    /// <summary>
    /// A site table is created from a name and a field count and yields only a short; the surface
    /// class's AddTable instead returns the table object.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(8)]
    public virtual extern short AddTable([MarshalAs(UnmanagedType.BStr)] string name, int numberOfFields);
    
    /// <summary>
    /// Clears the named table's contents rather than removing the table, so the name stays usable
    /// with GetTable.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(9)]
    public virtual extern short ClearTable([MarshalAs(UnmanagedType.BStr)] string name);
    
    /// <summary>
    /// Acts on the table by name and returns a short status, like CopyTableToTemplates.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(10)]
    public virtual extern short CopyTableToComponents([MarshalAs(UnmanagedType.BStr)] string name);
    
    /// <summary>
    /// Same shape as CopyTableToComponents but aimed at templates; both take only the table name.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(11)]
    public virtual extern short CopyTableToTemplates([MarshalAs(UnmanagedType.BStr)] string name);
    
    /// <summary>
    /// Both the table name and the file path travel as BSTRs; the path is read by the native
    /// server, not by managed code.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(12)]
    public virtual extern short AddTableFromFile([MarshalAs(UnmanagedType.BStr)] string name, [MarshalAs(UnmanagedType.BStr)] string fileName);
    
    /// <summary>
    /// mode is a 16-bit short, so values outside -32768 to 32767 cannot be passed.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(13)]
    public virtual extern short CreateShadowPolygons(short mode);
    
    /// <summary>
    /// Needs two 32-bit ints, a building index and bookmarkIndex, and returns the building
    /// late-bound.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [DispId(14)]
    public virtual extern object GetBuildingFromIndex(int index, int bookmarkIndex);
    
    /// <summary>
    /// Takes no arguments and returns nothing.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(15)]
    public virtual extern void CreateDisplayLists();
    
    /// <summary>
    /// Selects by the same index range that GetNumberOfBuildings bounds.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(16)]
    public virtual extern short SelectBuilding(int index);
    
    /// <summary>
    /// Separate from SetAttribute (DispId 24), although both take a name and a string value and
    /// return a short.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(17)]
    public virtual extern short AddAttribute([MarshalAs(UnmanagedType.BStr)] string name, [MarshalAs(UnmanagedType.BStr)] string attribute);
    
    /// <summary>
    /// Declared void, so no success value is reported.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(18)]
    public virtual extern void RebuildModel();
    
    /// <summary>
    /// Besides the path, takes maximumVertices as an int and triangulate as a short flag.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(19)]
    public virtual extern short ExportZonesToDXFFile([MarshalAs(UnmanagedType.BStr)] string path, int maximumVertices, short triangulate);
    
    /// <summary>
    /// Takes only a path, unlike the zone export, which also takes vertex and triangulation
    /// arguments.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(20)]
    public virtual extern short ExportSlabGeometryToDXFFile([MarshalAs(UnmanagedType.BStr)] string path);
    
    /// <summary>
    /// The site's attribute group uses DispIds 21 to 24 for the four methods the HVAC class numbers
    /// 2 to 5.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.BStr)]
    [DispId(21)]
    public virtual extern string GetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
    
    /// <summary>
    /// Integer form of the attribute read, returned directly as an int.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(22)]
    public virtual extern int GetIntegerAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
    
    /// <summary>
    /// Short result, tested by the caller as in the other classes.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(23)]
    public virtual extern short IsAttributeTrue([MarshalAs(UnmanagedType.BStr)] string attributeName);
    
    /// <summary>
    /// Name and value both go as BSTRs; the short is the only outcome reported.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(24)]
    public virtual extern short SetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName, [MarshalAs(UnmanagedType.BStr)] string attribute);
    
    /// <summary>
    /// Returns a polygon list late-bound; its interface is not declared here.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [DispId(25)]
    public virtual extern object GetPrimaryGeometryPolygonList();
    
    /// <summary>
    /// Takes a source name and copyName and returns the new table object, whereas the other site
    /// table calls return a short.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [DispId(26)]
    public virtual extern object CopyTable([MarshalAs(UnmanagedType.BStr)] string name, [MarshalAs(UnmanagedType.BStr)] string copyName);
  }
  
  /// <summary>
  ///   Class SKETCHLib.SketchDSurfaceClass
  /// </summary>
  [ClassInterface(ClassInterfaceType.None)]
  [Guid("1741DC66-188B-11D4-8517-C9726A619D25")]
  [TypeLibType(TypeLibTypeFlags.FCanCreate)]
  [ComImport]
  public class SketchDSurfaceClass : ISketchDSurface, SketchDSurface
  {
    /// <summary>
    /// Tilt, area and azimuth come back as doubles computed by the native surface.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(1)]
    public virtual extern double GetTilt();
    
    /// <summary>
    /// Compare with GetNettArea and GetGrossArea below, which are separate calls.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(2)]
    public virtual extern double GetArea();
    
    /// <summary>
    /// Double result, like GetTilt.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(3)]
    public virtual extern double GetAzimuth();
    
    /// <summary>
    /// Selection state is a raw short.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(4)]
    public virtual extern short IsSelected();
    
    /// <summary>
    /// Name lookup under DispId 5 in this class's numbering.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [DispId(5)]
    public virtual extern object GetAttributeDataObjectFromName([MarshalAs(UnmanagedType.BStr)] string name);
    
    /// <summary>
    /// Declared void, so success is not reported.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(6)]
    public virtual extern void UpdateTileAttributes();
    
    /// <summary>
    /// The new modifier hides Object.GetType: through a SketchDSurfaceClass variable this call
    /// returns an int from COM, but through an object reference the normal System.Type is returned.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(7)]
    public new virtual extern int GetType();
    
    /// <summary>
    /// Returns a polygon list late-bound.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [DispId(8)]
    public virtual extern object GetEPShadingDevicePolygonList();
    
    /// <summary>
    /// Bounds the index passed to GetAdjacencyFromIndex.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(9)]
    public virtual extern int GetNumberOfAdjacencies();
    
    /// <summary>
    /// Adjacency objects come back late-bound and must be cast before typed use.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [DispId(10)]
    public virtual extern object GetAdjacencyFromIndex(int index);
    
    /// <summary>
    /// Unlike the site's AddTable, this returns the created table object rather than a short.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [DispId(11)]
    public virtual extern object AddTable([MarshalAs(UnmanagedType.BStr)] string name, int numberOfFields);
    
    /// <summary>
    /// Same name-based lookup as the site's GetTable, under DispId 12 here.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [DispId(12)]
    public virtual extern object GetTable([MarshalAs(UnmanagedType.BStr)] string name);
    
    /// <summary>
    /// Returns a short status for one named table.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(13)]
    public virtual extern short RemoveTable([MarshalAs(UnmanagedType.BStr)] string name);
    
    /// <summary>
    /// Removes every table with no result value.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(14)]
    public virtual extern void RemoveAllTables();
    
    /// <summary>
    /// ResetDefaultOpenings, ConvertOpenings and AreDefaultOpenings act on the same opening set
    /// counted by GetNumberOfOpenings.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(15)]
    public virtual extern void ResetDefaultOpenings();
    
    /// <summary>
    /// mode is a 16-bit short and the call returns nothing.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(16)]
    public virtual extern void ConvertOpenings(short mode);
    
    /// <summary>
    /// Short result; callers test it themselves.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(17)]
    public virtual extern short AreDefaultOpenings();
    
    /// <summary>
    /// Short result, as with the other yes/no-style queries.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(18)]
    public virtual extern short HasConstructionLines();
    
    /// <summary>
    /// Bounds the index passed to GetHardAttributeFromIndex.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(19)]
    public virtual extern int GetNumberOfHardAttributes();
    
    /// <summary>
    /// Hard attributes are fetched only by index, with no name lookup.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [DispId(20)]
    public virtual extern object GetHardAttributeFromIndex(int index);
    
    /// <summary>
    /// Short result.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(21)]
    public virtual extern short HasCustomOpening();
    
    /// <summary>
    /// Bounds the index used by GetOpeningFromIndex and SelectOpening.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(22)]
    public virtual extern int GetNumberOfOpenings();
    
    /// <summary>
    /// Returns an opening late-bound.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [DispId(23)]
    public virtual extern object GetOpeningFromIndex(int index);
    
    /// <summary>
    /// Nett and gross area are separate native calls, so any difference between them is computed on
    /// the COM side.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(24)]
    public virtual extern double GetNettArea();
    
    /// <summary>
    /// Double result from the native side.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(25)]
    public virtual extern double GetGrossArea();
    
    /// <summary>
    /// Returns a single int, unlike the count and index pair above.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(26)]
    public virtual extern int GetAdjacency();
    
    /// <summary>
    /// Getter paired with SetInternalPartitionType, both as int; IsInternalPartition returns a
    /// short instead.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(27)]
    public virtual extern int GetInternalPartitionType();
    
    /// <summary>
    /// Short result.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(28)]
    public virtual extern short IsInternalPartition();
    
    /// <summary>
    /// Takes the partition type as an int and reports nothing back.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(29)]
    public virtual extern void SetInternalPartitionType(int type);
    
    /// <summary>
    /// The surface's attribute group uses DispIds 30 to 33.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.BStr)]
    [DispId(30)]
    public virtual extern string GetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
    
    /// <summary>
    /// Int result taken directly from the native call.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(31)]
    public virtual extern int GetIntegerAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
    
    /// <summary>
    /// Short result tested by the caller.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(32)]
    public virtual extern short IsAttributeTrue([MarshalAs(UnmanagedType.BStr)] string attributeName);
    
    /// <summary>
    /// Short status is the only outcome reported.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(33)]
    public virtual extern short SetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName, [MarshalAs(UnmanagedType.BStr)] string attribute);
    
    /// <summary>
    /// Index is bounded by GetNumberOfOpenings.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(34)]
    public virtual extern short SelectOpening(int index);
    
    /// <summary>
    /// Short result.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(35)]
    public virtual extern short IsOrthogonal();
    
    /// <summary>
    /// Declared void, so the number removed is not reported.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(36)]
    public virtual extern void RemoveAllOpenings();
    
    /// <summary>
    /// Returns the polygon late-bound.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.IDispatch)]
    [DispId(37)]
    public virtual extern object GetSurfacePolygon();
    
    /// <summary>
    /// Takes no arguments and returns nothing; any change shows only through later calls such as
    /// the area or polygon getters.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(38)]
    public virtual extern void UpdateGeometry();
  }
}
