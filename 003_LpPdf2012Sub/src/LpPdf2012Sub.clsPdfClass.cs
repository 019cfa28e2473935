/*
 * Declares the creatable COM class behind _clsPdf; every member is extern with InternalCall, so
 * each call is carried to the COM object instead of running .NET code. ComSourceInterfaces makes
 * __clsPdf its source of outgoing calls, which reach .NET handlers as the Progress event typed by
 * __clsPdf_ProgressEventHandler. Members keep the same DispIds as in _clsPdf, so calls through the
 * class or through the interface reach the same member.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace LpPdf2012Sub
{
	/// <summary>
	/// With ComImport and this Guid, constructing the class asks COM to create the object
	/// registered under that class ID, and an unregistered class makes construction throw; the
	/// ComSourceInterfaces string names source interfaces in full, separated and ended by null
	/// characters.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[Guid("8E5B7A7E-1187-4112-BBA4-A53567E192E6")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComSourceInterfaces("LpPdf2012Sub.__clsPdf\0\0")]
	[ComImport]
	public class clsPdfClass : _clsPdf, clsPdf, __clsPdf_Event
	{
		/// <summary>
		/// Adding or removing a handler is done by the runtime's COM event binding, not by a .NET
		/// delegate field.
		/// </summary>
		public virtual extern event __clsPdf_ProgressEventHandler Progress;
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1073938432)]
		[return: MarshalAs(UnmanagedType.Struct)]
		public virtual extern object get_gvPdfDefJokenValue();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1073938432)]
		public virtual extern void let_gvPdfDefJokenValue([In][MarshalAs(UnmanagedType.Struct)] ref object gvPdfDefJokenValue);
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1073938432)]
		public virtual extern void set_gvPdfDefJokenValue([In][MarshalAs(UnmanagedType.Struct)] ref object gvPdfDefJokenValue);
		/// <summary>
		/// Has the same argument list as the Progress event, so a handler's three values can be
		/// passed on unchanged.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809354)]
		public virtual extern void ProgressSub([In][Out][MarshalAs(UnmanagedType.BStr)] ref string sProc, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sMsg, [In][Out] ref int lPer);
		/// <summary>
		/// Pass variables, not literals: the file names, the database reference and the flag may
		/// all hold new values on return.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809355)]
		public virtual extern void PdfToMdb([In][Out][MarshalAs(UnmanagedType.BStr)] ref string sPdfFileNameOriginal, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sDefFileName, [In][Out][MarshalAs(UnmanagedType.Interface)] ref DAO.Database dbWork, [In][Out] ref int lFlg);
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027081)]
		public virtual extern bool get_StaffMode();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027081)]
		public virtual extern void set_StaffMode([In][Out] ref bool p0);
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027080)]
		public virtual extern bool get_OutputLine();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027080)]
		public virtual extern void set_OutputLine([In][Out] ref bool p0);
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027079)]
		public virtual extern bool get_OutputStream();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027079)]
		public virtual extern void set_OutputStream([In][Out] ref bool p0);
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027078)]
		public virtual extern bool get_LoadOnly();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027078)]
		public virtual extern void set_LoadOnly([In][Out] ref bool p0);
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027077)]
		public virtual extern bool get_AnalyseOnly();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027077)]
		public virtual extern void set_AnalyseOnly([In][Out] ref bool p0);
		/// <summary>
		/// BSTR marshaling converts the string in both directions.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027076)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_MLAppPath();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027076)]
		public virtual extern void set_MLAppPath([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027074)]
		public virtual extern int get_CurrentPageNumber();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027074)]
		public virtual extern void set_CurrentPageNumber([In][Out] ref int p0);
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809360)]
		public virtual extern void StopPdf();
	}
}
