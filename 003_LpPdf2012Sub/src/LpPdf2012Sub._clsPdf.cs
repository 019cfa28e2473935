/*
 * Declares the dual COM interface that clsPdfClass also implements: a PdfToMdb call taking two
 * file names, a DAO database and a flag, plus ProgressSub, StopPdf and several properties.
 * Properties appear as SpecialName accessor methods, with a get_ and a set_ sharing one DispId, so
 * callers invoke these methods directly instead of using C# property syntax.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace LpPdf2012Sub
{
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	[Guid("7871e745-5382-4a84-bf53-64b7cb3e435d")]
	public interface _clsPdf
	{
		/// <summary>
		/// The get, let and set accessors share one DispId and so form a single COM property whose
		/// value travels as a VARIANT, returned here as object.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1073938432)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object get_gvPdfDefJokenValue();

		/// <summary>
		/// let_ is the by-value assignment; its argument is marked [In] only, so the ref does not
		/// carry changes back.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1073938432)]
		void let_gvPdfDefJokenValue([In][MarshalAs(UnmanagedType.Struct)] ref object gvPdfDefJokenValue);

		/// <summary>
		/// set_ is the by-reference assignment, used when the value is an object reference.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1073938432)]
		void set_gvPdfDefJokenValue([In][MarshalAs(UnmanagedType.Struct)] ref object gvPdfDefJokenValue);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809354)]
		void ProgressSub([In][Out][MarshalAs(UnmanagedType.BStr)] ref string sProc, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sMsg, [In][Out] ref int lPer);

		/// <summary>
		/// Every argument, the DAO.Database included, is [In][Out] by reference, so the callee may
		/// hand back new values in any of them.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809355)]
		void PdfToMdb([In][Out][MarshalAs(UnmanagedType.BStr)] ref string sPdfFileNameOriginal, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sDefFileName, [In][Out][MarshalAs(UnmanagedType.Interface)] ref DAO.Database dbWork, [In][Out] ref int lFlg);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027081)]
		bool get_StaffMode();

		/// <summary>
		/// The setters take their value as ref, so even a constant must first be stored in a
		/// variable.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027081)]
		void set_StaffMode([In][Out] ref bool p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027080)]
		bool get_OutputLine();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027080)]
		void set_OutputLine([In][Out] ref bool p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027079)]
		bool get_OutputStream();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027079)]
		void set_OutputStream([In][Out] ref bool p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027078)]
		bool get_LoadOnly();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027078)]
		void set_LoadOnly([In][Out] ref bool p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027077)]
		bool get_AnalyseOnly();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027077)]
		void set_AnalyseOnly([In][Out] ref bool p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027076)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_MLAppPath();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027076)]
		void set_MLAppPath([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027074)]
		int get_CurrentPageNumber();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027074)]
		void set_CurrentPageNumber([In][Out] ref int p0);

		/// <summary>
		/// Lacks SpecialName, so it is a plain method with no arguments and no result.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809360)]
		void StopPdf();
	}
}
