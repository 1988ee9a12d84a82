/*
 * Declares the COM dispatch interface for one gbXML layer, giving its id as a BSTR and its
 * materials through a count plus an indexed getter that returns an IDispatch object, all
 * late-bound by DispId.
 */
namespace SKETCHLib {
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;


    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("C7BBE1C5-4595-46FE-A600-074B955D7DDE")]
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISketchDGBXMLLayer {
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetID();
        
        /// <summary>
        /// Use this count to bound the index passed to GetMaterialFromIndex.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        int GetNumberOfMaterials();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetMaterialFromIndex(int index);
    }
}
