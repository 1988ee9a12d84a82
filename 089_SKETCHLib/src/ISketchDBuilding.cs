/*
 * Declares the managed view of a COM dispatch interface so .NET code can call into an external COM
 * server; there is no managed implementation. Every member is resolved at run time through
 * IDispatch by its DispId. The runtime's interop layer passes strings as BSTRs and hands back
 * other model objects as untyped IDispatch references that the caller must cast. The members cover
 * name-keyed attribute and table access, count-plus-index enumeration of child objects, selection
 * calls, and parameterless commands whose effects happen entirely on the COM side.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace SKETCHLib
{
	/// <summary>
	/// ComImport with this Guid binds the interface to an existing COM interface identity rather
	/// than defining a new one, so the Guid must not change. InterfaceIsIDispatch makes every call
	/// late-bound through IDispatch, so member order in this declaration does not matter, while
	/// each DispId is what the server matches.
	/// </summary>
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FDispatchable)]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[Guid("30B426E7-F5A8-11D3-8517-9DA88878664A")]
	public interface ISketchDBuilding
	{
		/// <summary>
		/// Every member carries the same flags, and InternalCall leaves the body to the runtime's
		/// COM interop layer. The MarshalAs on the return makes the result arrive as an IDispatch
		/// pointer typed as object. The interface it supports is not named here, so callers must
		/// cast it or use dynamic.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(1)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetAttributeDataObjectFromName([MarshalAs(UnmanagedType.BStr)] string name);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)]
		short IsSelected();
		/// <summary>
		/// Tables are addressed by a BSTR name. AddTable takes that name and a field count and
		/// returns an IDispatch object, and GetTable and RemoveTable use the same name string.
		/// RemoveTable reports its outcome as a 16-bit integer rather than a bool, so callers
		/// compare the number themselves.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object AddTable([MarshalAs(UnmanagedType.BStr)] string name, int numberOfFields);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetTable([MarshalAs(UnmanagedType.BStr)] string name);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)]
		short RemoveTable([MarshalAs(UnmanagedType.BStr)] string name);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)]
		void RemoveAllTables();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)]
		void UpdateTileAttributes();
		/// <summary>
		/// The mode argument and the result are plain 16-bit integers. Their permitted values are
		/// not encoded in the type, so the managed side passes any short to the COM server
		/// unchecked.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(8)]
		short CreateShadowPolygons(short mode);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(9)]
		void CreateBookmark();
		/// <summary>
		/// Bookmarks, like the perimeter blocks, component blocks, assembly instances, planes and
		/// solar collectors below, use a count method plus an int index accessor. The declaration
		/// fixes neither the index base nor a range check, so only the COM server decides how an
		/// out-of-range index is handled.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(10)]
		short RemoveBookmark(int index);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(11)]
		int GetNumberOfBookmarks();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(12)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetBookmark(int index);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(13)]
		void CreateFlatRoofs();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(14)]
		void GetBodyAdjacencies();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15)]
		int GetNumberOfPerimeterBlocks();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(16)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetPerimeterBlockFromIndex(int index);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(17)]
		short SelectPerimeterBlock(int index);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(18)]
		void ResetDefaultOpenings();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(19)]
		void CreateNGPerimeterBlock(int numberOfZones);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(20)]
		void UpdateLumping();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(21)]
		short HasConstructionLines();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(22)]
		int GetNumberOfHardAttributes();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(23)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetHardAttributeFromIndex(int index);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(24)]
		short HasOutlines();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(25)]
		int GetNumberOfComponentBlocks();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(26)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetComponentBlockFromIndex(int index);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(27)]
		short SelectComponentBlock(int index);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(28)]
		int GetNumberOfAssemblyInstances();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(29)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetAssemblyInstanceFromIndex(int index);
		/// <summary>
		/// The includeUnoccupiedZones flag is a short rather than a bool, so the caller supplies
		/// the numeric value the server expects. The height comes back as a double.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(30)]
		double GetHeight(short includeUnoccupiedZones);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(31)]
		double GetMeanLevelHeight(short includeUnoccupiedZones);
		/// <summary>
		/// The four attribute members key on the same BSTR attribute name and give string, int and
		/// 16-bit flag views of it. SetAttribute takes the value as a string and returns a short
		/// status. ISketchDComponentBlock declares the same set under different DispIds, since
		/// DispIds are scoped to each interface.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(32)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(33)]
		int GetIntegerAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(34)]
		short IsAttributeTrue([MarshalAs(UnmanagedType.BStr)] string attributeName);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(35)]
		short SetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName, [MarshalAs(UnmanagedType.BStr)] string attribute);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(36)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetHVACNetwork();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(37)]
		short WriteHVACSystemToIDF([MarshalAs(UnmanagedType.BStr)] string path);
		/// <summary>
		/// Simple HVAC components are grouped by an int type. The count, remove and get calls all
		/// take that type first, so an index is meaningful only together with the type passed
		/// alongside it.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(38)]
		short AddSimpleHVACComponent(int type);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(39)]
		int GetNumberOfSimpleHVACComponents(int type);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(40)]
		short RemoveSimpleHVACComponent(int type, int index);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(41)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetSimpleHVACComponentFromIndex(int type, int index);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(42)]
		int GetNumberOfPlanes();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(43)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetPlaneFromIndex(int index);
		/// <summary>
		/// Zones are reached here by an int handle, the same type
		/// ISketchDComponentBlock.GetParentZoneHandle returns, or by name string through
		/// GetZoneFromIDFName.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(44)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetZoneFromHandle(int handle);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(45)]
		void GetAllZoneAdjacencies();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(46)]
		void CreateObjectIDFNames();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(47)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetPerimeterBlockFromIDFName([MarshalAs(UnmanagedType.BStr)] string name);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(48)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetZoneFromIDFName([MarshalAs(UnmanagedType.BStr)] string name);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(49)]
		short SelectPlane(int index);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(50)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetPrimaryGeometryPolygonList();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(51)]
		int GetNumberOfSolarCollectors();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(52)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetSolarCollectorFromIndex(int index);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(53)]
		void UpdateGeometry();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(54)]
		void CheckValidOpeningFrameThicknesses();
		/// <summary>
		/// Like WriteHVACSystemToIDF, this call sends the path as a BSTR and gets the outcome back
		/// as a short. Any file access happens inside the COM server, not in managed code.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(55)]
		short ImportHVACSystem([MarshalAs(UnmanagedType.BStr)] string path);
	}
}
