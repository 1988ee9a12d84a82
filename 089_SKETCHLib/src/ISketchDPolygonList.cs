/*
 * Declares the dispatch interface for a list of polygons held by a COM component. It offers only a
 * count and lookup by index, so callers read GetNumberOfPolygons first and then fetch each
 * element. Warning 1591, for undocumented public members, is disabled here.
 */
#pragma warning disable 1591

namespace SKETCHLib
{
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("3FD2DF30-D1C4-4D17-B197-3F4ECBC162F4")]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface ISketchDPolygonList
    {
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        int GetNumberOfPolygons();
        
        /// <summary>
        /// Each element comes back as a dispatch object, which the caller casts to whatever
        /// interface that element supports. The index is passed to the COM object without any
        /// managed-side check.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        object GetPolygonFromIndex(int index);
    }
}
