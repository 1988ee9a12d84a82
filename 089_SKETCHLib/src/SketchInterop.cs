/*
 * Declares managed wrappers for a COM component so that .NET code can call it. It contains an
 * IDispatch interface with seventeen parameterless getters that each return a length as a double.
 * It also contains a creatable COM class whose thirteen extern members report an adjacency's
 * areas, openings, attributes and polygon lists. None of these members has a managed body, so the
 * runtime turns each call into a COM call using the GUIDs and DispIds given here. An object
 * obtained from the server can be cast to the interface, which makes the runtime query that object
 * for the interface's GUID.
 */
namespace SKETCHLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Because the interface is IDispatch-only, each call is bound at run time through its DispId
    /// rather than by slot position, so the DispIds must match what the server exposes. Renumbering
    /// one would call a different member or fail with a COM exception.
    /// </summary>
    [ComImport()]
    [Guid("810F9B65-3D82-4713-9101-6436A79E6A17")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISketchDZoneBridgingLength
    {
        
        /// <summary>
        /// Each getter takes no arguments and marshals its result as R8, a 64-bit floating-point
        /// value that maps directly to double.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetWallExternalFloorLength();
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetMetalWallExernalFloorLength();
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetMetalWallInternalFloorLength();
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetWallInternalFloorLength();
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetMetalWallRoofLength();
        
        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetWallRoofLength();
        
        [DispId(7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetWallWallLength();
        
        [DispId(8)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetMetalWallWallLength();
        
        [DispId(9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetWallGroundFloorLength();
        
        [DispId(10)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetMetalWallGroundFloorLength();
        
        [DispId(11)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetWallLintelLength();
        
        [DispId(12)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetMetalWallLintelLength();
        
        [DispId(13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetWallCillLength();
        
        [DispId(14)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetMetalWallCillLength();
        
        [DispId(15)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetWallJambLength();
        
        [DispId(16)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetMetalWallJambLength();
        
        /// <summary>
        /// DispId 17 is the highest here, and a member added after it only works if its DispId
        /// matches one the server actually exposes.
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GetExposedWallGroundFloorLength();
    }
    
    /// <summary>
    /// Constructing this class with new makes the runtime create the COM object from the class
    /// GUID, which FCanCreate marks as creatable. ClassInterfaceType.None means no extra class
    /// interface is generated, so the members are reached through ISketchDAdjacency and
    /// SketchAdjacency. The wrapper holds a reference to the native object until it is released or
    /// collected.
    /// </summary>
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("3BB2DF64-190B-11D4-8517-A17B1ED0E723")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class SketchAdjacencyClass : ISketchDAdjacency, SketchAdjacency
    {
        
        /// <summary>
        /// Every member is virtual extern with no body, so the runtime forwards each call to the
        /// COM object. The DispIds start from 1 again because they belong to this class's
        /// interfaces, not to ISketchDZoneBridgingLength.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        public virtual extern double GetArea();
        
        /// <summary>
        /// The answer comes back as a 16-bit integer rather than a bool, so callers must interpret
        /// the number themselves, for example by testing it against zero.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.I2)]
        public virtual extern short IsExternalAdjacency();
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.I4)]
        public virtual extern int GetZoneHandle();
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.I4)]
        public virtual extern int GetSurfaceIndex();
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.I4)]
        public virtual extern int GetNumberOfOpenings();
        
        /// <summary>
        /// The opening comes back as an IDispatch reference typed as object, so callers must cast
        /// it or use late binding to reach its members. GetNumberOfOpenings supplies the count to
        /// iterate over.
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object GetOpeningFromIndex([In()] [MarshalAs(UnmanagedType.I4)] int index);
        
        [DispId(7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        public virtual extern double GetNettArea();
        
        [DispId(8)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.R8)]
        public virtual extern double GetGrossArea();
        
        /// <summary>
        /// The name is marshalled to a BSTR on the way in, and the BSTR result is converted back
        /// into a managed string. The marshaller allocates and frees both native strings.
        /// </summary>
        [DispId(9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetAttributeFromName([MarshalAs(UnmanagedType.BStr)] string name);
        
        /// <summary>
        /// includeFrames and triangulate are 16-bit integers rather than bools, so callers choose
        /// the numeric value passed for each. maximumVertices travels as a 32-bit integer, and the
        /// list returns as an untyped IDispatch object.
        /// </summary>
        [DispId(10)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object GetEPPolygonList([In()] [MarshalAs(UnmanagedType.I2)] short includeFrames, [In()] [MarshalAs(UnmanagedType.I4)] int maximumVertices, [In()] [MarshalAs(UnmanagedType.I2)] short triangulate);
        
        [DispId(11)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.I4)]
        public virtual extern int GetAdjacency();
        
        /// <summary>
        /// Unlike GetEPPolygonList, this list takes no options, and it is likewise returned as an
        /// untyped IDispatch object.
        /// </summary>
        [DispId(12)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object Get3TCPolygonList();
        
        /// <summary>
        /// The five size and spacing values carry no MarshalAs attribute, so they travel as plain
        /// doubles. The two trailing options and the result use 16-bit integers, and the caller
        /// interprets the returned short.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.I2)]
        public virtual extern short CreateNCMOpenings([In()] double cillHeight, [In()] double windowHeight, [In()] double percentGlazing, [In()] double xGridSpacing, [In()] double yGridSpacing, [In()] [MarshalAs(UnmanagedType.I2)] short referenceBuilding, [In()] [MarshalAs(UnmanagedType.I2)] short roofSurface);
    }
}
