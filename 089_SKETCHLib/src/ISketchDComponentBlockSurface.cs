/*
 * Exposes one surface of a component block to .NET through a COM dispatch interface: its openings
 * and hard attributes are reached by a count plus an indexed getter, string attributes by name,
 * and its tilt, azimuth, area and polygon by plain getters. Nothing here runs in .NET; each call
 * is forwarded through IDispatch using its DispId, so those numbers must match the server while
 * declaration order does not matter. Object results arrive as IDispatch references that callers
 * cast or late-bind.
 */
namespace SKETCHLib {
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;


    /// <summary>
    /// ComImport with this Guid binds the interface to the server's type, and InterfaceIsIDispatch
    /// makes every call late-bound through Invoke rather than through a vtable slot.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("BCCB8331-800F-4115-8C13-9710A713192A")]
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISketchDComponentBlockSurface {
        
        /// <summary>
        /// Use this count to bound the index passed to GetOpeningFromIndex and SelectOpening; the
        /// valid index range is decided by the server.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        int GetNumberOfOpenings();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetOpeningFromIndex(int index);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        int GetIntegerAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        short IsAttributeTrue([MarshalAs(UnmanagedType.BStr)] string attributeName);
        
        /// <summary>
        /// Both strings cross as BSTRs that the marshaler allocates and frees; the short result is
        /// a status value, not a .NET bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        short SetAttribute([MarshalAs(UnmanagedType.BStr)] string attributeName, [MarshalAs(UnmanagedType.BStr)] string attribute);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetHardAttributeFromIndex(int index);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetAttributeDataObjectFromName([MarshalAs(UnmanagedType.BStr)] string name);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        int GetNumberOfHardAttributes();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        short SelectOpening(int index);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        double GetTilt();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetSurfacePolygon();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        double GetAzimuth();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        double GetArea();
    }
}
