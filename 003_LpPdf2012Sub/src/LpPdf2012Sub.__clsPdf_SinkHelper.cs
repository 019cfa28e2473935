/*
 * Implements __clsPdf as a receiver that hands each Progress call, with its by-reference
 * arguments, to the delegate held in m_ProgressDelegate.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace LpPdf2012Sub
{
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	public sealed class __clsPdf_SinkHelper : __clsPdf
	{
		public __clsPdf_ProgressEventHandler m_ProgressDelegate;

		public int m_dwCookie;

		public void Progress(ref string a, ref string b, ref int c)
		{
			// A call that arrives with no delegate attached is simply dropped.
			if (m_ProgressDelegate != null)
			{
				m_ProgressDelegate(ref a, ref b, ref c);
			}
		}

		internal __clsPdf_SinkHelper()
		{
			m_dwCookie = 0;
			m_ProgressDelegate = null;
		}
	}
}
