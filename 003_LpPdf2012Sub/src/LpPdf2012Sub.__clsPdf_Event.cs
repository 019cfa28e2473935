using System.Runtime.InteropServices;
namespace LpPdf2012Sub
{
	/// <summary>
	/// Managed event interface of the __clsPdf source interface; __clsPdf_EventProvider
	/// connects its subscribers to the component's connection point.
	/// </summary>
	[ComEventInterface(typeof(__clsPdf), typeof(__clsPdf_EventProvider))]
	[ComVisible(false)]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface __clsPdf_Event
	{
		event __clsPdf_ProgressEventHandler Progress;
	}
}
