/*
 * Declares the COM dispatch interface for a DXF file held by the server, exposing its layers by
 * index for name and active-state reads and writes, a font height setter and the drawing's
 * coordinate range. Calls are late-bound through IDispatch by DispId.
 */
namespace SKETCHLib {
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("53AE6F3B-43F0-4A6D-BD03-2F9C6FF4839E")]
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISketchDDXFFile {
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        void SetFontHeight(int height);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        void SetLayerActive(int index, short Active);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetLayerName(int index);
        
        /// <summary>
        /// Bounds the index used by the layer getters and setters; the valid range comes from the
        /// server.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        int GetNumberOfLayers();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        void SetLayerName(int index, [MarshalAs(UnmanagedType.BStr)] string name);
    
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        short IsLayerActive(int index);
        
        /// <summary>
        /// The four extents come back through ref parameters, so C# requires each variable to be
        /// assigned before the call; the short result is a status.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        short GetRange(ref double lowX, ref double lowY, ref double highX, ref double highY);
    }
}
