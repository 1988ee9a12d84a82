/*
 * Declares the COM dispatch interface for an error record, exposing a numeric code, an info type,
 * an info string and a string index, all through late-bound getters addressed by DispId.
 */
namespace SKETCHLib {
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;


    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("79B3DD78-A480-4C35-89E5-28E9D0270165")]
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISketchDError {
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        int GetErrorCode();
        
        /// <summary>
        /// The type comes back as a plain int code; no enum in this interface names its values.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        int GetErrorInfoType();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetErrorInfo();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        int GetStringIndex();
    }
}
