/*
 * Declares the COM dispatch interface for one gbXML construction: its id, name and description as
 * BSTRs, its U-value, roughness and cost as doubles, and its layers through a count plus an
 * indexed getter. Calls are late-bound through IDispatch by DispId.
 */
namespace SKETCHLib {
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;


    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("E3744036-B02E-4278-94EE-C83FD62AA079")]
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISketchDGBXMLConstruction {
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetID();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetName();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetDescription();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        double GetUValue();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        double GetRoughness();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        double GetCost();
        
        /// <summary>
        /// Bounds the index passed to GetLayerFromIndex; the valid range comes from the server.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        int GetNumberOfLayers();
        
        /// <summary>
        /// Returns the layer as a raw IDispatch object that callers cast or late-bind.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetLayerFromIndex(int index);
    }
}
