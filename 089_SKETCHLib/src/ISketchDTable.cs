/*
 * Declares a dispatch-only COM interface over a table of records, categories and fields. Every
 * call goes through IDispatch::Invoke and is matched by its DispId, not by name or declaration
 * order. Records come back typed only as object (a marshaled IDispatch), so callers cast them to
 * another interface or use dynamic before reaching their members. Records can be reached by index,
 * by handle or by name, while categories and fields are reached by index or key.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SKETCHLib
{
    /// <summary>
    /// InterfaceType(2) is ComInterfaceType.InterfaceIsIDispatch and TypeLibType(4096) is the
    /// FDispatchable flag. The Guid must match the component's interface, or casting a COM object
    /// to this type fails.
    /// </summary>
    [ComImport]
    [Guid("072067BB-5644-4B71-AE90-DA4D90B6F9D4")]
    [TypeLibType(4096)]
    [InterfaceType(2)]
    public interface ISketchDTable
    {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object AddRecord();

        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int GetNumberOfRecords();

        /// <summary>
        /// Removal by index and removal by handle both take a single int, so only DispId 3 versus 4
        /// tells the component which one to run. Swapping those DispIds would send the same int to
        /// the other method without any compile error.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        short RemoveRecordByIndex([In] int index);

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(4)]
        short RemoveRecordByHandle([In] int handle);

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(5)]
        short SaveAsTextFile([MarshalAs(UnmanagedType.BStr), In] string fileName);

        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetRecordFromIndex([In] int index);

        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetRecordFromHandle([In] int handle);

        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int GetNumberOfCategories();

        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetCategoryFromIndex([In] int index);

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(10)]
        short SetCategoryByIndex([In] int index, [MarshalAs(UnmanagedType.BStr), In] string category);

        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int GetNumberOfFields();

        [DispId(12)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetFieldKeyFromIndex([In] int index);

        /// <summary>
        /// AddField returns nothing, so unlike the short-returning removal, save and category calls
        /// here, it gives the caller no status value to check.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(13)]
        void AddField([MarshalAs(UnmanagedType.BStr), In] string field, [MarshalAs(UnmanagedType.BStr), In] string value);

        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int GetFieldIndexFromKey([MarshalAs(UnmanagedType.BStr), In] string key);

        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int GetUniqueID([In] int startingID);

        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetRecordFromName([MarshalAs(UnmanagedType.BStr), In] string name);

        /// <summary>
        /// The two name lookups share one BSTR-in, IDispatch-out signature and differ only in
        /// DispId 16 versus 17, so the DispId alone selects which lookup the component performs.
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetRecordFromNameUsingIDKey([MarshalAs(UnmanagedType.BStr), In] string name);
    }
}
