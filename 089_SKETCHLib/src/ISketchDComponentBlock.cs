/*
 * Declares a COM dispatch interface, bound by its Guid, whose every member is late-bound through
 * IDispatch by DispId and carried out by the COM server through runtime interop. Callers read and
 * write named attributes as strings, ints or 16-bit flags. They enumerate surfaces by a count plus
 * an int index, and they receive polygon lists and surfaces as untyped IDispatch objects to cast.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace SKETCHLib
{
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FDispatchable)]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[Guid("61FB26CB-FB50-4022-9934-F38E11928CD3")]
	public interface ISketchDComponentBlock
	{
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(1)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetAttributeDataObjectFromName([MarshalAs(UnmanagedType.BStr)] string name);
		/// <summary>
		/// The managed side passes maximumVertices and the short triangulate flag to the server
		/// unchecked. The polygon list comes back as an IDispatch object whose interface is not
		/// named here.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetEPPolygonList(int maximumVertices, short triangulate);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)]
		void UpdateComponentBlock();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)]
		int GetIntegerAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)]
		short IsAttributeTrue([MarshalAs(UnmanagedType.BStr)] string attributeName);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)]
		short SetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName, [MarshalAs(UnmanagedType.BStr)] string attribute);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(8)]
		int GetNumberOfSurfaces();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(9)]
		[return: MarshalAs(UnmanagedType.IDispatch)]
		object GetSurfaceFromIndex(int index);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(10)]
		short SelectSurface(int index);
		/// <summary>
		/// The parent zone handle is a plain int of the same type that
		/// ISketchDBuilding.GetZoneFromHandle accepts. GetComponentBlockType likewise returns a
		/// bare int code.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(11)]
		int GetParentZoneHandle();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(12)]
		int GetComponentBlockType();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(13)]
		short IsCFDFan();
	}
}
