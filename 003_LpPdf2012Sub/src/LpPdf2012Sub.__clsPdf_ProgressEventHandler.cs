/*
 * Handler signature matching __clsPdf.Progress, so subscribers can read and change all three
 * by-reference arguments.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace LpPdf2012Sub
{
	[ComVisible(false)]
	public delegate void __clsPdf_ProgressEventHandler([In][Out][MarshalAs(UnmanagedType.BStr)] ref string sProc, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sMsg, [In][Out] ref int lPer);
}
