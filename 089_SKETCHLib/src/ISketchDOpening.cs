/*
 * Declares the COM dual interface for an opening. It covers geometry queries (area, tilt, shading
 * fraction, polygon, and rectangular and orthogonal tests), its index in the surface, and links to
 * the parent adjacency and an adjacent opening. Attributes can be read as strings, integers or
 * truth tests, or looked up as data objects. Named tables can be added, fetched and removed, and
 * several methods ask the server to refresh derived data. All state lives in the COM object; this
 * interface only marshals arguments and results.
 */
namespace SKETCHLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [TypeLibType(TypeLibTypeFlags.FDual), InterfaceType(ComInterfaceType.InterfaceIsDual), ComImport, Guid("60383280-9d6f-4d46-95ca-a21e5f9b1eaa")]
    public interface ISketchDOpening
    {
        [return: MarshalAs(UnmanagedType.R8)]
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        double GetArea();
        /// <summary>
        /// This hides object.GetType for references of this interface type: opening.GetType()
        /// returns the server's integer type code, so use ((object)opening).GetType() for the
        /// managed type.
        /// </summary>
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        [return: MarshalAs(UnmanagedType.I4)]
        int GetType();
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        object GetAttributeDataObjectFromName([In, MarshalAs(UnmanagedType.BStr)] string name);
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(4)]
        string GetAttribute([In, MarshalAs(UnmanagedType.BStr)] string attributeName);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5), PreserveSig]
        [return: MarshalAs(UnmanagedType.I4)]
        int GetIntegerAttribute([In, MarshalAs(UnmanagedType.BStr)] string attributeName);
        /// <summary>
        /// Truth tests such as this one, IsDefaultOpening, IsRectangular and IsOrthogonal come back
        /// as 16-bit integers, not bools. Callers compare the value themselves instead of using it
        /// directly in a condition.
        /// </summary>
        [return: MarshalAs(UnmanagedType.I2)]
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)]
        short IsAttributeTrue([In, MarshalAs(UnmanagedType.BStr)] string attributeName);
        [return: MarshalAs(UnmanagedType.I2)]
        [DispId(7), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetAttribute([In, MarshalAs(UnmanagedType.BStr)] string attributeName, [In, MarshalAs(UnmanagedType.BStr)] string attribute);
        [return: MarshalAs(UnmanagedType.I4)]
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)]
        int GetIndexInSurface();
        [return: MarshalAs(UnmanagedType.I2)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(9)]
        short IsDefaultOpening();
        [DispId(10), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetParentAdjacency();
        /// <summary>
        /// Reports its outcome only as a short; nothing here turns a failure into an exception.
        /// </summary>
        [return: MarshalAs(UnmanagedType.I2)]
        [PreserveSig, DispId(11), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short UpdateCFDBoundary();
        /// <summary>
        /// Takes a table name and field count and returns the table as IDispatch. GetTable and
        /// RemoveTable address tables by the same name string, and RemoveTable's short result is
        /// passed back unchecked.
        /// </summary>
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [DispId(12), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        object AddTable([In, MarshalAs(UnmanagedType.BStr)] string name, [In, MarshalAs(UnmanagedType.I4)] int numberOfFields);
        [DispId(13), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetTable([In, MarshalAs(UnmanagedType.BStr)] string name);
        [return: MarshalAs(UnmanagedType.I2)]
        [DispId(14), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        short RemoveTable([In, MarshalAs(UnmanagedType.BStr)] string name);
        /// <summary>
        /// Returns void, so under PreserveSig the caller gets no status back for whether the tables
        /// were removed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(15), PreserveSig]
        void RemoveAllTables();
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        void UpdateTileAttributes();
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [PreserveSig, DispId(17), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        object GetAdjacentOpening();
        [DispId(18), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.I2)]
        short IsRectangular();
        /// <summary>
        /// Tilt and shading fraction come back as raw doubles in whatever units the server uses;
        /// this declaration does not state them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(19), PreserveSig]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetTilt();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(20), PreserveSig]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetShadingFraction();
        [DispId(21), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetPolygon();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(22)]
        [return: MarshalAs(UnmanagedType.I2)]
        short IsOrthogonal();
    }
}
