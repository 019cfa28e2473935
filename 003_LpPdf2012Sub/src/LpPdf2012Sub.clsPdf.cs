using System.Runtime.InteropServices;
namespace LpPdf2012Sub
{
	/// <summary>
	/// Coclass interface: the default interface and the event interface of clsPdfClass.
	/// </summary>
	[ComImport]
	[Guid("7871E745-5382-4A84-BF53-64B7CB3E435D")]
	[CoClass(typeof(clsPdfClass))]
	public interface clsPdf : _clsPdf, __clsPdf_Event
	{
	}
}
