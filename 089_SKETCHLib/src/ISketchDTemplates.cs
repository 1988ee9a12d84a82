/*
 * Declares a dispatch-only COM interface that manages a set of tables addressed by name, along
 * with calls that create, open and save a file and copy tables to the site. Names, file names and
 * paths are marshaled as BSTRs, and a null string arrives as a null BSTR. GetTable returns an
 * IDispatch object typed as object, RemoveAllTables returns nothing, CopyAllTablesToSite returns
 * an int, and the other eight members return a short.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SKETCHLib
{
    [Guid("5658AD37-153A-4588-8262-96DD2413503C")]
    [ComImport]
    [TypeLibType(4096)]
    [InterfaceType(2)]
    public interface ISketchDTemplates
    {
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(1)]
        short RemoveTable([MarshalAs(UnmanagedType.BStr), In] string name);

        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetTable([MarshalAs(UnmanagedType.BStr), In] string name);

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(3)]
        void RemoveAllTables();

        /// <summary>
        /// CreateNewFile and OpenFile take the file name and the path as two separate BSTRs in that
        /// order. Swapping the arguments still compiles because both are strings.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        short CreateNewFile([MarshalAs(UnmanagedType.BStr), In] string fileName, [MarshalAs(UnmanagedType.BStr), In] string path);

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(5)]
        short SaveFile();

        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        short OpenFile([MarshalAs(UnmanagedType.BStr), In] string fileName, [MarshalAs(UnmanagedType.BStr), In] string path);

        /// <summary>
        /// Unlike ISketchDZone.AddTable, which returns the table object, this AddTable returns only
        /// a short. A caller here can get a table object only through GetTable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(7)]
        short AddTable([MarshalAs(UnmanagedType.BStr), In] string name, [In] int numberOfFields);

        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        short CopyTableToSite([MarshalAs(UnmanagedType.BStr), In] string name);

        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        short ClearTable([MarshalAs(UnmanagedType.BStr), In] string name);

        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        short AddTableFromFile([MarshalAs(UnmanagedType.BStr), In] string name, [MarshalAs(UnmanagedType.BStr), In] string fileName);

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispId(11)]
        int CopyAllTablesToSite();
    }
}
