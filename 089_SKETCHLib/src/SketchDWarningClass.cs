/*
 * Wraps a COM warning object: creating the class activates the coclass with this Guid, and the two
 * extern calls read the warning's numeric code and its BSTR text from the native implementation,
 * which holds all the state.
 */
namespace SKETCHLib
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.None)]
    [ComImport]
    [Guid("9FF4D8AB-D983-44AD-B46E-D02E818BB352")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class SketchDWarningClass : SketchDWarning, ISketchDWarning
    {
        // Methods
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern int GetWarningCode();
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetWarningInfo();
    }
}
