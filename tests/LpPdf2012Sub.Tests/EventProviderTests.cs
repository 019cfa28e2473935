/*
 * Checks that __clsPdf_EventProvider turns each += into an Advise of its own sink and each -= into
 * an Unadvise of that sink, and that Progress arguments pass by reference through the sinks and
 * back to the caller. Component keeps the advised sinks by cookie and calls Progress on each of
 * them.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices.ComTypes;
using Xunit;

namespace LpPdf2012Sub.Tests
{
	/// <summary>
	/// Stands in for the component: a managed connection-point container with the __clsPdf
	/// connection point, calling Progress on every advised sink as the component would.
	/// </summary>
	sealed class Component : IConnectionPointContainer, IConnectionPoint
	{
		public readonly Dictionary<int, object> Sinks = new Dictionary<int, object>();
		/// <summary>
		/// Cookies start at 1 and grow by one per Advise, so none repeats within one Component.
		/// </summary>
		int nextCookie = 1;

		public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
		{
			// Fails the test if the provider asks for any interface other than __clsPdf.
			Assert.Equal(typeof(__clsPdf).GUID, riid);
			ppCP = this;
		}
		public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotSupportedException(); }
		public void GetConnectionInterface(out Guid pIID) { pIID = typeof(__clsPdf).GUID; }
		public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { ppCPC = this; }
		public void Advise(object pUnkSink, out int pdwCookie) { pdwCookie = nextCookie++; Sinks[pdwCookie] = pUnkSink; }
		/// <summary>
		/// Assert.True fails when the cookie was never advised or was already removed, so an extra
		/// Unadvise shows up.
		/// </summary>
		public void Unadvise(int dwCookie) { Assert.True(Sinks.Remove(dwCookie)); }
		public void EnumConnections(out IEnumConnections ppEnum) { throw new NotSupportedException(); }

		public int Progress(string sProc, string sMsg, int lPer)
		{
			// ToList takes a copy, so Sinks can change while a handler runs; because lPer is
			// passed by reference, each sink's change reaches the next sink and the returned
			// value.
			foreach (__clsPdf sink in Sinks.Values.ToList())
				sink.Progress(ref sProc, ref sMsg, ref lPer);
			return lPer;
		}
	}

	public class EventProviderTests
	{
		[Fact]
		public void ProgressReachesHandlerAndRemovedHandlerIsUnadvised()
		{
			var component = new Component();
			__clsPdf_Event events = new __clsPdf_EventProvider(component);
			var seen = new List<string>();
			__clsPdf_ProgressEventHandler first = (ref string sProc, ref string sMsg, ref int lPer) => { seen.Add("1:" + sProc + "/" + sMsg + "/" + lPer); lPer = 99; };
			__clsPdf_ProgressEventHandler second = (ref string sProc, ref string sMsg, ref int lPer) => seen.Add("2:" + sProc + "/" + sMsg + "/" + lPer);

			events.Progress += first;
			events.Progress += second;
			// The values come by reference: the component sees what the handler wrote.
			Assert.Equal(99, component.Progress("解析", "p.1", 42));
			// The first handler set lPer to 99, so the second sees 99 instead of 42.
			Assert.Equal(new[] { "1:解析/p.1/42", "2:解析/p.1/99" }, seen);

			events.Progress -= first;
			seen.Clear();
			component.Progress("読込", "p.2", 50);
			// Removing first left only the sink of second.
			Assert.Single(component.Sinks);
			Assert.Equal(new[] { "2:読込/p.2/50" }, seen);
		}
	}
}
