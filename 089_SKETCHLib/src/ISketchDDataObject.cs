/*
 * Declares the COM dispatch interface for a single named data object holding one string attribute
 * and a default flag, read and written through paired getters and setters that are late-bound by
 * DispId.
 */
namespace SKETCHLib {
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;


    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("63E16C01-FDB2-11D3-8517-A67074808E7A")]
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISketchDDataObject {
        
        /// <summary>
        /// IsDefault returns and SetDefault takes the flag as a 16-bit short rather than a bool,
        /// matching the server's own encoding.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        short IsDefault();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetName();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetAttribute();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        void SetAttribute([MarshalAs(UnmanagedType.BStr)] string attribute);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        void SetDefault(short defaultFlag);
    }
}
