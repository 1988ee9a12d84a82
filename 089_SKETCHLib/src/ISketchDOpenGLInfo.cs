/*
 * Declares the COM dual interface that reports OpenGL details to managed code. These are an
 * integer acceleration value, vendor, renderer and version strings, extension names by count and
 * index, and the line width range as a string. All values come from the COM server.
 */
namespace SKETCHLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("60631f21-cd86-4bbd-bd5c-87fcb8a3a84a"), InterfaceType(ComInterfaceType.InterfaceIsDual), TypeLibType(TypeLibTypeFlags.FDual), ComImport]
    public interface ISketchDOpenGLInfo
    {
        /// <summary>
        /// The acceleration value is a raw int whose meanings are not defined by this interface.
        /// </summary>
        [return: MarshalAs(UnmanagedType.I4)]
        [DispId(1), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetAcceleration();
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig, DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        string GetVendor();
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig, DispId(3)]
        string GetRenderer();
        [PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetVersion();
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        [return: MarshalAs(UnmanagedType.I4)]
        int GetNumberOfExtensions();
        [DispId(6), PreserveSig, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetExtensionFromIndex([In, MarshalAs(UnmanagedType.I4)] int index);
        /// <summary>
        /// The range is handed back as one string rather than two numbers, so callers parse it
        /// themselves; its layout is set by the server.
        /// </summary>
        [DispId(7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), PreserveSig]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetLineWidthRange();
    }
}
