/*
 * Gives managed code direct calls into a COM object that stores named string attributes and an
 * equipment list string. Every member is an extern stub. The runtime forwards each call to the
 * native object and marshals each string as a BSTR in both directions. It also hands back the
 * native return value as is, without turning failure codes into exceptions. No state lives on the
 * managed side, so any order between setting and reading values is kept by the native object.
 */
namespace SKETCHLib {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ComImport with this GUID makes new create the native class through COM instead of allocating
    /// a managed object. TypeLibType flag 2 marks the class as creatable. ClassInterfaceType.None
    /// means no class interface is generated, so callers reach the object only through the two
    /// listed interfaces.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("49620147-1CDC-439C-93C7-2D44D62218B7")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(2)))]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class SketchDHVACOperationRangeClass : ISketchDHVACOperationRange, SketchDHVACOperationRange {
        
        /// <summary>
        /// The short result is the native return value, passed through unread. Nothing here checks
        /// it, so a caller that needs to detect a rejected name or value must test it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        public virtual extern short SetAttribute([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string attributeName, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string attribute);
        
        /// <summary>
        /// The BSTR returned by the native side is turned into a managed string by the marshaller.
        /// A null BSTR arrives as null, so callers should allow for that.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string GetAttribute([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string attributeName);
        
        /// <summary>
        /// Takes no arguments and returns the whole list as one string, in whatever form the native
        /// object builds.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string GetEquipmentList();
        
        /// <summary>
        /// The list is sent as a single BSTR that nothing on the managed side splits or checks. The
        /// short status comes back unchecked.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        public virtual extern short SetEquipmentList([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string equipmentList);
    }
}
