/*
 * Declares the COM dispatch interface for a gbXML file handled by the server: LoadFile reads a
 * path, IsFileLoaded reports whether a file is held, ImportModel and ImportRawGeometry bring its
 * contents in, GetFileStatistics reports space counts and GetBitmap renders a picture. Materials,
 * layers, constructions, window types and intersecting spaces are each read through a count plus
 * an indexed getter, and WriteGBXMLConstructionsToFile writes constructions out to a path. Calls
 * are late-bound through IDispatch by DispId.
 */
namespace SKETCHLib {
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using stdole;


    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("7D878D91-B3AA-46BA-8FAF-5C35325298CD")]
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISketchDGBXMLFile {
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        short IsFileLoaded();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        short LoadFile([MarshalAs(UnmanagedType.BStr)] string path);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        short ImportModel();
        
        /// <summary>
        /// Unlike the other object results, the picture is marshaled as a plain COM interface into
        /// the stdole StdPicture type, so no cast is needed; viewRotation is passed as an int.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.Interface)]
        StdPicture GetBitmap(int viewRotation);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        int GetSpaceType();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        short ImportRawGeometry();
        
        /// <summary>
        /// The four counts come back through ref parameters, so each int must be assigned before
        /// the call in C#; the int return value is reported separately from them.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        int GetFileStatistics(ref int numberOfRawSpaces, ref int numberOfPlanExtrusions, ref int numberOfNonPlanExtrusions, ref int numberOfBadlyFormedSpaces);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        int GetNumberOfMaterials();
        
        /// <summary>
        /// Bound the index with GetNumberOfMaterials; each result is an IDispatch object to cast or
        /// late-bind. The same count-then-index pattern applies to the layers, constructions and
        /// window types below.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetMaterialFromIndex(int index);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        int GetNumberOfLayers();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetLayerFromIndex(int index);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        int GetNumberOfConstructions();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetConstructionFromIndex(int index);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        int GetNumberOfWindowTypes();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetWindowTypeFromIndex(int index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(16)]
        short WriteGBXMLConstructionsToFile([MarshalAs(UnmanagedType.BStr)] string path);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(17)]
        short ContainsSpacePolygonList();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(18)]
        int GetNumberOfIntersectingSpaces();
        
        /// <summary>
        /// Unlike the other indexed getters, this returns a BSTR string for each intersecting space
        /// rather than an object; bound the index with GetNumberOfIntersectingSpaces.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(19)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetIntersectingSpaceFromIndex(int index);
    }
    
}
