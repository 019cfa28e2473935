/*
 * Declares a dispatch-only COM interface whose single member, Progress, passes two BSTR strings
 * and an int by reference; clsPdfClass names it as its event source and __clsPdf_SinkHelper
 * implements it.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace LpPdf2012Sub
{
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[Guid("BE417300-4FC6-4003-8479-2906CC51CB5B")]
	public interface __clsPdf
	{
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		[DispId(1)]
		void Progress([In][Out][MarshalAs(UnmanagedType.BStr)] ref string sProc, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sMsg, [In][Out] ref int lPer);
	}
}
