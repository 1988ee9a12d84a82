/*
 * Wraps a COM table object for .NET: creating SketchDTableClass with new activates the coclass
 * registered under its Guid, and each extern method forwards through COM interop to the native
 * implementation. Records can be reached by index, handle or name, fields by index or key, and
 * categories by index. Strings cross as BSTRs and records come back as IDispatch references. All
 * table state lives in the native object, and this wrapper holds none and checks no arguments.
 */
namespace SKETCHLib
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ClassInterfaceType.None means no class interface is generated, so members are reached
    /// through SketchDTable, ISketchDTable or this class; FCanCreate marks the coclass as
    /// creatable.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("1A4F2188-2840-4A2F-980A-CEC0631FF565")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    public class SketchDTableClass : SketchDTable, ISketchDTable
    {
        // Methods
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern object AddRecord();
        /// <summary>
        /// DispId values are the dispatch identifiers late-bound callers use, and they need not
        /// follow declaration order, as with 9 here before 13 and 6.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetCategoryFromIndex([In] int index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern void AddField([In, MarshalAs(UnmanagedType.BStr)] string field, [In, MarshalAs(UnmanagedType.BStr)] string value);
        /// <summary>
        /// The record arrives as an object wrapping an IDispatch pointer, so callers cast it or
        /// bind late to reach its members.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [DispId(6)]
        public virtual extern object GetRecordFromIndex([In] int index);
        /// <summary>
        /// The short result is passed back as the native side returns it; this wrapper neither
        /// interprets it nor turns it into an exception.
        /// </summary>
        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern short SaveAsTextFile([In, MarshalAs(UnmanagedType.BStr)] string fileName);
        /// <summary>
        /// 0x11 is DispId 17, next to GetRecordFromName at 0x10 (16); the two name lookups are
        /// distinct native entry points.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x11)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object GetRecordFromNameUsingIDKey([In, MarshalAs(UnmanagedType.BStr)] string name);
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x10)]
        public virtual extern object GetRecordFromName([In, MarshalAs(UnmanagedType.BStr)] string name);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15)]
        public virtual extern int GetUniqueID([In] int startingID);
        /// <summary>
        /// Removal by handle and by index are separate calls, so a caller holding a handle does not
        /// need to find the record's index first.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern short RemoveRecordByHandle([In] int handle);
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern short RemoveRecordByIndex([In] int index);
        [DispId(14)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern int GetFieldIndexFromKey([In, MarshalAs(UnmanagedType.BStr)] string key);
        [DispId(12)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetFieldKeyFromIndex([In] int index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object GetRecordFromHandle([In] int handle);
        /// <summary>
        /// Like the other counts, this number comes straight from the native table on each call and
        /// is not cached here.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern int GetNumberOfRecords();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        public virtual extern int GetNumberOfFields();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern int GetNumberOfCategories();
        /// <summary>
        /// Writes the category that GetCategoryFromIndex (DispId 9) reads; the short status result
        /// is not checked by this wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern short SetCategoryByIndex([In] int index, [In, MarshalAs(UnmanagedType.BStr)] string category);
    }
}
