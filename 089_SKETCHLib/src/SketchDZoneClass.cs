/*
 * Declares a managed wrapper for a COM coclass so .NET code can create the native object and call
 * its dispatch methods directly. Each member is an extern declaration with no managed body, and
 * the runtime forwards every call to the COM object through the interfaces the class lists.
 * Strings cross the boundary as BSTRs, and object results come back as IDispatch references.
 * Numbers pass as plain int, short and double values. No state is held on the managed side, so any
 * ordering or lifetime rules among calls belong to the native object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SKETCHLib
{
    /// <summary>
    /// ComImport and the Guid make the runtime treat this type as an existing COM class, and
    /// FCanCreate marks it creatable, so a plain new expression creates the native instance.
    /// ClassInterfaceType.None stops the runtime from generating a class interface, so callers
    /// reach members only through ISketchDZone and SketchDZone. Every declaration must match the
    /// native type library, because editing a signature or DispId here does not change the COM
    /// side.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("30B426E3-F5A8-11D3-8517-9DA88878664A")]
    [ClassInterface(ClassInterfaceType.None)]
    public class SketchDZoneClass : ISketchDZone, SketchDZone
    {
        /// <summary>
        /// InternalCall with an extern body means the runtime supplies the implementation by
        /// calling into the COM object, and PreserveSig keeps the declared signature as written.
        /// DispId values run from 1 to 49 across the class and are the identifiers late-bound
        /// callers use. The result is marshaled as IDispatch and surfaces as object, so callers
        /// must cast it or use dynamic binding to reach its members.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object GetSurfaceFromIndex(int index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern int GetNumberOfSurfaces();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern double GetVolume();

        /// <summary>
        /// The native BSTR result is converted to a managed string by the marshaler.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetName();

        /// <summary>
        /// The name travels to the native side as a BSTR, and a null managed string marshals as a
        /// null BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern void SetName([MarshalAs(UnmanagedType.BStr)] string name);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object GetAttributeDataObjectFromName([MarshalAs(UnmanagedType.BStr)] string name);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern int GetHandle();

        /// <summary>
        /// Flag-style results in this class are declared as short rather than bool. Callers
        /// therefore receive the raw 16-bit value and must compare it themselves.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern short IsSelected();

        /// <summary>
        /// The name goes across as a BSTR and the field count as a 32-bit int. The returned
        /// IDispatch object must be cast before typed access.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object AddTable([MarshalAs(UnmanagedType.BStr)] string name, int numberOfFields);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object GetTable([MarshalAs(UnmanagedType.BStr)] string name);

        /// <summary>
        /// The outcome comes back as a short, like the other flag-style results, and the caller
        /// must inspect it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        public virtual extern short RemoveTable([MarshalAs(UnmanagedType.BStr)] string name);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        public virtual extern void RemoveAllTables();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern void UpdateTileAttributes();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object GetSurfacePolygon(int index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15)]
        public virtual extern short SelectSurface(int index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(16)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object GetDaylightSensorLocation(int index);

        /// <summary>
        /// The file name is handed over as a BSTR, and any path handling and file writing happen
        /// inside the COM object, not in managed code.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(17)]
        public virtual extern void WriteBodyGeometryToFile([MarshalAs(UnmanagedType.BStr)] string fileName);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(18)]
        public virtual extern void ResetDefaultOpenings();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(19)]
        public virtual extern int GetLumpedZoneHandle();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(20)]
        public virtual extern short IsLumpedOut();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(21)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetChildZoneList();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(22)]
        public virtual extern double GetFloorArea();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(23)]
        public virtual extern double GetLumpedFloorArea();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(24)]
        public virtual extern double GetLumpedVolume();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(25)]
        public virtual extern int GetPerimeterBlockIndex();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(26)]
        public virtual extern int GetNumberOfHardAttributes();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(27)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object GetHardAttributeFromIndex(int index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(28)]
        public virtual extern short HasConstructionLines();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(29)]
        public virtual extern double GetFloatingPartitionArea();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(30)]
        public virtual extern double GetNumberOfSBEMCorners();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(31)]
        public virtual extern double GetFloorVoidVolume();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(32)]
        public virtual extern double GetCeilingVoidVolume();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(33)]
        public virtual extern double GetLumpedFloorVoidVolume();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(34)]
        public virtual extern double GetLumpedCeilingVoidVolume();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(35)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);

        /// <summary>
        /// Attribute lookups by name come in three typed forms, returning a string, an int and a
        /// short. Each form sends the attribute name as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(36)]
        public virtual extern int GetIntegerAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(37)]
        public virtual extern short IsAttributeTrue([MarshalAs(UnmanagedType.BStr)] string attributeName);

        /// <summary>
        /// Both the name and the value are sent as BSTRs, so the value is always passed as text
        /// whatever type the attribute holds; the outcome returns as a short.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(38)]
        public virtual extern short SetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName, [MarshalAs(UnmanagedType.BStr)] string attribute);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(39)]
        public virtual extern double GetLinkZoneVolume();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(40)]
        public virtual extern short IsConvex();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(41)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetIDFZoneName();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(42)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object GetFloorPolygonList();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(43)]
        public virtual extern int GetInheritedHandle();

        /// <summary>
        /// The offset travels as a double, and the returned list is marshaled as IDispatch like the
        /// other object results.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(44)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object GetOffsetFloorPolygonList(double offset);

        /// <summary>
        /// Nothing is returned directly: six doubles are written through ref parameters. Because C#
        /// requires ref arguments to be definitely assigned, callers must initialize all six
        /// variables, for example to 0.0, before the call and read the low and high corner values
        /// afterwards.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(45)]
        public virtual extern void GetBoundingBox(ref double lowX, ref double lowY, ref double lowZ, ref double highX, ref double highY, ref double highZ);

        /// <summary>
        /// The flag argument is a short, so callers pass a 16-bit value rather than a bool. The
        /// result comes back as an IDispatch object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(46)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object GetThermalBridgingLengths(short exposedGroundFloorEdgesOnly);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(47)]
        public virtual extern int GetInnerSurfaceMode();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(48)]
        public virtual extern void UpdateGeometry();

        /// <summary>
        /// This is the last dispatch entry, at DispId 49. Any new member needs the dispatch ID that
        /// the native type library assigns to it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(49)]
        public virtual extern short IsOpenManifold();
    }
}
