/*
 * Declares the COM dispatch interface for a set of tables held by the server: tables are added,
 * fetched, cleared or removed by name, copied to the site one at a time or all at once, and
 * persisted through create, open and save file calls. Calls are late-bound through IDispatch by
 * DispId, and table names and file paths cross as BSTRs.
 */
namespace SKETCHLib {
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("E3787236-9B8E-474F-9B08-04AECED782D0")]
    [ComImport()]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISketchDComponents {
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        short RemoveTable([MarshalAs(UnmanagedType.BStr)] string name);
        
        /// <summary>
        /// Returns the table as a raw IDispatch object; callers cast it to an interface the server
        /// object implements, or late-bind it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetTable([MarshalAs(UnmanagedType.BStr)] string name);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        void RemoveAllTables();
        
        /// <summary>
        /// Returns an int, not the short status used by CopyTableToSite, so the two results should
        /// not be handled alike.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        int CopyAllTablesToSite();
        
        /// <summary>
        /// CreateNewFile and OpenFile take the file name and the folder path as two separate BSTRs,
        /// not one combined path.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        short CreateNewFile([MarshalAs(UnmanagedType.BStr)] string fileName, [MarshalAs(UnmanagedType.BStr)] string path);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        void ClearComponents();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        short SaveFile();
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        short OpenFile([MarshalAs(UnmanagedType.BStr)] string fileName, [MarshalAs(UnmanagedType.BStr)] string path);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        short AddTable([MarshalAs(UnmanagedType.BStr)] string name, int numberOfFields);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        short CopyTableToSite([MarshalAs(UnmanagedType.BStr)] string name);
        
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        short ClearTable([MarshalAs(UnmanagedType.BStr)] string name);
        
        /// <summary>
        /// Takes only a file name with no separate path argument, unlike OpenFile and
        /// CreateNewFile.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        short AddTableFromFile([MarshalAs(UnmanagedType.BStr)] string name, [MarshalAs(UnmanagedType.BStr)] string fileName);
    }
}
