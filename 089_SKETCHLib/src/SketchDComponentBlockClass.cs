namespace SKETCHLib
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("34D94315-E6D6-4F6F-9D0B-35D3C3830A9C")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class SketchDComponentBlockClass : ISketchDComponentBlock, SketchDComponentBlock
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetAttributeDataObjectFromName([MarshalAs(UnmanagedType.BStr)] string name);

        /// <summary>
        /// maximumVertices and the short triangulate flag are passed through unchanged, and the
        /// polygon list comes back as an IDispatch-wrapped object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetEPPolygonList(int maximumVertices, short triangulate);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void UpdateComponentBlock();

        /// <summary>
        /// The attribute members match those on the building: they read a named value as a string,
        /// an int or a short, and they write it only as a string.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAsAttribute(UnmanagedType.BStr)]
        public virtual extern string GetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern int GetIntegerAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern short IsAttributeTrue([MarshalAs(UnmanagedType.BStr)] string attributeName);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern short SetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName, [MarshalAs(UnmanagedType.BStr)] string attribute);

        /// <summary>
        /// GetNumberOfSurfaces, GetSurfaceFromIndex and SelectSurface share one index space.
        /// Indexes are not bounds-checked in managed code, so callers must keep them within the
        /// count.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern int GetNumberOfSurfaces();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        public virtual extern object GetSurfaceFromIndex(int index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern short SelectSurface(int index);

        /// <summary>
        /// Returns a plain int handle rather than the zone object. Pass it to
        /// SketchDBuildingClass.GetZoneFromHandle to get the zone.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        public virtual extern int GetParentZoneHandle();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        public virtual extern int GetComponentBlockType();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern short IsCFDFan();
    }
}
