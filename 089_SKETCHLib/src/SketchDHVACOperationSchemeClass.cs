/*
 * Wraps a COM object that keeps a count of ranges, hands out each range by index as a late-bound
 * object, and stores named string attributes. Every call goes straight through a runtime-generated
 * stub to the native object. So the count, the valid index range and the effect of changing the
 * count are all enforced there, not here. Range objects come back as IDispatch wrappers, which a
 * caller casts to an interface or uses through dynamic.
 */
namespace SKETCHLib {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Declared like the other imported classes, so new starts the native class by its GUID rather
    /// than building a managed instance.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("AE5C23A2-7663-4C47-9C45-E3D060874A4D")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(2)))]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class SketchDHVACOperationSchemeClass : ISketchDHVACOperationScheme, SketchDHVACOperationScheme {
        
        /// <summary>
        /// The count is read fresh from the native object on each call, since nothing is cached in
        /// managed code.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        public virtual extern int GetNumberOfRanges();
        
        /// <summary>
        /// Returns void, so under PreserveSig there is no status to inspect. What happens to
        /// existing ranges when the count grows or shrinks is up to the native object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual extern void SetNumberOfRanges(int numberOfRanges);
        
        /// <summary>
        /// The index is passed unchanged, with no bounds check on this side. The result is
        /// marshalled as IDispatch, so the caller gets a runtime callable wrapper typed as object
        /// and must cast it before calling its members.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        public virtual extern object GetRangeFromIndex(int index);
        
        /// <summary>
        /// Here GetAttribute has DispId 4 and SetAttribute has 5, the reverse of the range class's
        /// order. Late-bound callers must use this class's own identifiers.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string GetAttribute([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string attributeName);
        
        /// <summary>
        /// Both strings go over as BSTRs. The short result is returned raw and is never turned into
        /// an exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        public virtual extern short SetAttribute([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string attributeName, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string attribute);
    }
}
