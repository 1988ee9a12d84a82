/*
 * Declares a COM dispatch interface, bound by its Guid, that exposes a set of status queries. Each
 * of its seven members takes no arguments and returns a 16-bit integer flag rather than a bool, so
 * callers test the number themselves. Calls are resolved at run time through IDispatch by DispId,
 * so the DispIds must stay unchanged.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace SKETCHLib
{
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FDispatchable)]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[Guid("F54581AC-30D6-4DA4-8781-F7AE31FA58AC")]
	public interface ISketchDCFDStatus
	{
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(1)]
		short HasSolutionCommenced();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)]
		short HasSolutionConverged();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)]
		short IsComfortCalculated();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
		short IsLMACalculated();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)]
		short IsACECalculated();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)]
		short IsValidLMACalculation();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)]
		short IsValidACECalculation();
	}
}
