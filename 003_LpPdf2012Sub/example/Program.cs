using System;
using LpPdf2012Sub;

namespace LpPdfExample
{
	/// <summary>
	/// Plays the host: creates the component, follows its Progress event, sets the mode
	/// switches and converts the PDF named on the command line. The component is COM and
	/// runs only where LpPdf2012Sub.clsPdf is registered; elsewhere the runtime's failure
	/// to create it is reported.
	/// </summary>
	static class Program
	{
		static int Main(string[] args)
		{
			if (args.Length < 1)
			{
				Console.Error.WriteLine("usage: LpPdfExample.exe <pdf file> [definition file]");
				return 2;
			}
			try
			{
				clsPdfClass pdf = new clsPdfClass();
				pdf.Progress += (ref string sProc, ref string sMsg, ref int lPer) => Console.WriteLine(sProc + " " + sMsg + " " + lPer + "%");
				bool bOn = true, bOff = false;
				pdf.set_StaffMode(ref bOff);
				pdf.set_AnalyseOnly(ref bOff);
				pdf.set_LoadOnly(ref bOff);
				pdf.set_OutputLine(ref bOn);
				pdf.set_OutputStream(ref bOff);
				string sPdf = args[0];
				string sDef = args.Length > 1 ? args[1] : "";
				// The host passes its open DAO database here; DAO itself is not part of this example.
				DAO.Database db = null;
				int lFlg = 0;
				pdf.PdfToMdb(ref sPdf, ref sDef, ref db, ref lFlg);
				Console.WriteLine("PdfToMdb done, lFlg=" + lFlg);
				return 0;
			}
			catch (Exception ex)
			{
				Console.Error.WriteLine("The COM component LpPdf2012Sub.clsPdf cannot be used here: " + ex.GetType().FullName + ": " + ex.Message);
				return 1;
			}
		}
	}
}
