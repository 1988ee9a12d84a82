/*
 * Wraps a COM object that lists components by count and index, stores named string attributes, and
 * reports a selected component, an integer type and a parent loop. Each method is an extern stub
 * that the runtime routes to the native object, so no data is held or checked in managed code.
 * Components and the parent come back as IDispatch wrappers typed as object. A caller walks the
 * list by reading the count and then asking for each index, leaving the range checks to the native
 * side.
 */
namespace SKETCHLib {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The attributes mark an imported, creatable COM class whose members exist only as
    /// runtime-dispatched stubs.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("C9648B18-A625-4F70-BE0B-9F70D5EE210F")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(2)))]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class SketchDHVACSubLoopClass : ISketchDHVACSubLoop, SketchDHVACSubLoop {
        
        /// <summary>
        /// Read on every call from the native object; the value can change between calls if the
        /// native data changes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        public virtual extern int GetNumberOfComponents();
        
        /// <summary>
        /// The index goes through untouched. A component comes back as an IDispatch wrapper, so the
        /// caller casts it to the interface it needs.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        public virtual extern object GetComponentFromIndex(int index);
        
        /// <summary>
        /// DispId 3 is GetAttribute here and 4 is SetAttribute. Late-bound callers must use these
        /// numbers, not those of the other classes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string GetAttribute([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string attributeName);
        
        /// <summary>
        /// The short result is the raw native status and is not turned into an exception, so
        /// callers check it themselves.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        public virtual extern short SetAttribute([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string attributeName, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string attribute);
        
        /// <summary>
        /// A null interface pointer from the native side arrives as null, so code using the result
        /// should test for it before calling members.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        public virtual extern object GetSelectedComponent();
        
        /// <summary>
        /// Because it takes no parameters, this hides object.GetType on this class. A call through
        /// a variable typed as this class reaches the COM method and yields an int. Cast the
        /// variable to object to get the runtime System.Type instead.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        public virtual extern int GetType();
        
        /// <summary>
        /// Returns the containing object as an IDispatch wrapper. Like the other object results, it
        /// must be cast before its members can be called early-bound.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        public virtual extern object GetParentLoop();
    }
}
