/*
 * Wraps a COM templates object that manages named tables backed by a file. Creating the class
 * activates the coclass behind its Guid, and each extern call forwards through COM interop. Table
 * names and file paths cross as BSTRs, and GetTable hands a table back as an IDispatch object.
 * Most calls return a short or int status from the native side without any checking here.
 */
namespace SKETCHLib
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.None)]
    [Guid("3D092622-B518-496F-B8BE-BB517B75ACFB")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    public class SketchDTemplatesClass : SketchDTemplates, ISketchDTemplates
    {
        // Methods
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern short CopyTableToSite([In, MarshalAs(UnmanagedType.BStr)] string name);
        /// <summary>
        /// Returns an int, unlike the short that CopyTableToSite returns for a single table.
        /// </summary>
        [DispId(11)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern int CopyAllTablesToSite();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern short AddTable([In, MarshalAs(UnmanagedType.BStr)] string name, [In] int numberOfFields);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern short RemoveTable([In, MarshalAs(UnmanagedType.BStr)] string name);
        /// <summary>
        /// Takes both a table name and a source file name, while AddTable instead takes a field
        /// count.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern short AddTableFromFile([In, MarshalAs(UnmanagedType.BStr)] string name, [In, MarshalAs(UnmanagedType.BStr)] string fileName);
        /// <summary>
        /// Returns nothing, unlike RemoveTable, so the caller has no status value to check.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void RemoveAllTables();
        /// <summary>
        /// The table is returned as an object wrapping IDispatch; callers cast it or bind late to
        /// use its members.
        /// </summary>
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern object GetTable([In, MarshalAs(UnmanagedType.BStr)] string name);
        /// <summary>
        /// OpenFile and CreateNewFile take the same file name and path pair; SaveFile takes no
        /// arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern short OpenFile([In, MarshalAs(UnmanagedType.BStr)] string fileName, [In, MarshalAs(UnmanagedType.BStr)] string path);
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern short CreateNewFile([In, MarshalAs(UnmanagedType.BStr)] string fileName, [In, MarshalAs(UnmanagedType.BStr)] string path);
        [DispId(9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern short ClearTable([In, MarshalAs(UnmanagedType.BStr)] string name);
        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern short SaveFile();
    }
}
