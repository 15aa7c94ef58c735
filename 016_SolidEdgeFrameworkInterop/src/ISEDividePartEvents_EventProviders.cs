/*
 * Bridges COM connection-point events to .NET delegates for several event interfaces. Each
 * SinkHelper implements one event interface and is handed to the COM source through Advise. It
 * forwards each incoming call to the delegate it holds and does nothing when that delegate is
 * null. Each EventProvider wraps an object cast to a connection point container, looks up its
 * connection point lazily on the first add_, advises one new sink per handler added, and keeps
 * those sinks with their cookies in a list. A remove_ finds the sink holding an equal delegate and
 * unadvises it by cookie; once the last sink is gone, it releases the connection point so the next
 * add_ starts over with Init. Every add_ and remove_ call holds a lock on the provider instance.
 */
namespace SolidEdge.Framework.Interop
{
	/// <summary>
	/// ClassInterfaceType.None stops the runtime from exposing a class interface, so COM reaches
	/// this object only through the event interface it implements.
	/// </summary>
	[System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public sealed class ISEDividePartEvents_SinkHelper : ISEDividePartEvents
	{
		/// <summary>
		/// The provider's add_ methods set exactly one of these three delegates per sink and leave
		/// the other two null, so when the source fires those other events on this sink, they are
		/// ignored.
		/// </summary>
		public ISEDividePartEvents_BeforeDividePartDocumentDeletedEventHandler m_BeforeDividePartDocumentDeletedDelegate;
		public ISEDividePartEvents_AfterDividePartDocumentRenamedEventHandler m_AfterDividePartDocumentRenamedDelegate;
		public ISEDividePartEvents_AfterDividePartDocumentCreatedEventHandler m_AfterDividePartDocumentCreatedDelegate;
		/// <summary>
		/// Cookie returned by Advise for this sink; the provider passes it back to Unadvise when
		/// the matching handler is removed. It stays 0 until Advise succeeds.
		/// </summary>
		public int m_dwCookie;

		/// <summary>
		/// Called by the COM source. The null check makes this a no-op on sinks registered for a
		/// different event.
		/// </summary>
		public void BeforeDividePartDocumentDeleted(object a)
		{
			if (m_BeforeDividePartDocumentDeletedDelegate != null)
			{
				m_BeforeDividePartDocumentDeletedDelegate(a);
			}
		}

		/// <summary>
		/// The document object and the string reach the handler unchanged.
		/// </summary>
		public void AfterDividePartDocumentRenamed(object a, string b)
		{
			if (m_AfterDividePartDocumentRenamedDelegate != null)
			{
				m_AfterDividePartDocumentRenamedDelegate(a, b);
			}
		}

		public void AfterDividePartDocumentCreated(object a)
		{
			if (m_AfterDividePartDocumentCreatedDelegate != null)
			{
				m_AfterDividePartDocumentCreatedDelegate(a);
			}
		}

		/// <summary>
		/// Internal, so only code in this assembly creates sinks. All fields start cleared, and the
		/// provider fills in the cookie and one delegate after Advise returns.
		/// </summary>
		internal ISEDividePartEvents_SinkHelper() 
		{
			m_dwCookie                               = 0;
			m_BeforeDividePartDocumentDeletedDelegate = null;
			m_AfterDividePartDocumentRenamedDelegate = null;
			m_AfterDividePartDocumentCreatedDelegate = null;
		}
	}

	internal sealed partial class ISEDividePartEvents_EventProvider : ISEDividePartEvents_Event, System.IDisposable
	{
		/// <summary>
		/// Set once by the constructor and used only by Init to look up the connection point.
		/// </summary>
		private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// Sinks currently advised, across all three events of this provider together. It is null
		/// before the first add_ and again after the last remove_.
		/// </summary>
		private System.Collections.ArrayList                                m_aEventSinkHelpers;
		/// <summary>
		/// A null value here is the signal that makes add_ call Init; it returns to null when the
		/// last sink is removed.
		/// </summary>
		private System.Runtime.InteropServices.UCOMIConnectionPoint         m_ConnectionPoint;

		/// <summary>
		/// Runs with the lock held and only while no sinks exist. If FindConnectionPoint throws,
		/// both fields keep their old values, and the next add_ tries again.
		/// </summary>
		private void Init()
		{
			System.Runtime.InteropServices.UCOMIConnectionPoint tmpConnectionPoint = null;
			System.Guid IID_ISEDividePartEvents = new System.Guid(
				0x03A58A85, 0x9CFB, 0x11D3, 0xA3, 0xF0, 0x00, 0x04, 0xAC, 0x96, 0x9A, 0x5D);
			// The GUID selects which connection point the container returns; the sinks advised on
			// it implement ISEDividePartEvents.
			m_ConnectionPointContainer.FindConnectionPoint(ref IID_ISEDividePartEvents, out tmpConnectionPoint);
			m_ConnectionPoint   = tmpConnectionPoint;
			// A fresh list is created each time a connection point is obtained, so it never holds
			// sinks from an earlier connection point.
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}

		/// <summary>
		/// Each handler added gets its own sink and its own Advise cookie. Adding the same delegate
		/// twice advises two sinks, and the handler then runs twice per event.
		/// </summary>
		public void add_BeforeDividePartDocumentDeleted(ISEDividePartEvents_BeforeDividePartDocumentDeletedEventHandler h)
		{
			// Locking on this serializes every add_ and remove_ of this provider, so Init runs at
			// most once per cycle and the list is never changed concurrently.
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				ISEDividePartEvents_SinkHelper tmpSinkHelper = new ISEDividePartEvents_SinkHelper();
				int tmpCookie;
				// If Advise throws, the sink is never stored, and the finally block still releases
				// the lock.
				m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
				tmpSinkHelper.m_dwCookie    = tmpCookie;
				// The delegate is stored after Advise returns, so the sink forwards events only
				// from this point on.
				tmpSinkHelper.m_BeforeDividePartDocumentDeletedDelegate = h;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
			finally
            {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Removes at most one sink: the first one whose delegate for this event equals h, meaning
		/// the same method and target. A delegate added twice needs two calls. An unknown h, or a
		/// provider with no sinks, changes nothing.
		/// </summary>
		public void remove_BeforeDividePartDocumentDeleted(ISEDividePartEvents_BeforeDividePartDocumentDeletedEventHandler h)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				// The list is null when nothing is advised; this gives 0 and skips the loop.
				int tmpSize = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
				for (int i = 0; (i < tmpSize); i++)
				{
					ISEDividePartEvents_SinkHelper tmpSinkHelper = (ISEDividePartEvents_SinkHelper)(m_aEventSinkHelpers[i]);
					// Sinks registered for the other two events hold null here and are skipped.
					if ((tmpSinkHelper.m_BeforeDividePartDocumentDeletedDelegate != null) && (tmpSinkHelper.m_BeforeDividePartDocumentDeletedDelegate.Equals(h) == true))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						// The cookie stored at add_ time identifies which advise to cancel.
						m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
						// tmpSize is the count before RemoveAt, so this is true only when the
						// removed sink was the last one of any event. For example, with one
						// Deleted and one Created handler the count is 2. Removing Deleted keeps
						// the connection point; removing Created then sees 1 and releases it.
						if (tmpSize <= 1)
						{
							// Releasing the runtime wrapper and nulling both fields returns the
							// provider to its initial state, so the next add_ calls Init again.
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint   = null;
							m_aEventSinkHelpers = null;
						}
						// Returning at once matters because RemoveAt shifted the list, so the loop
						// bound and indexes no longer match.
						return;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same steps as add_BeforeDividePartDocumentDeleted, but the handler goes into the renamed
		/// delegate.
		/// </summary>
		public void add_AfterDividePartDocumentRenamed(ISEDividePartEvents_AfterDividePartDocumentRenamedEventHandler h)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				ISEDividePartEvents_SinkHelper tmpSinkHelper = new ISEDividePartEvents_SinkHelper();
				int tmpCookie;
				m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
				tmpSinkHelper.m_dwCookie    = tmpCookie;
				tmpSinkHelper.m_AfterDividePartDocumentRenamedDelegate = h;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
			finally
            {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Matches only sinks that hold a renamed handler. The connection point is still kept until
		/// no sinks of any event remain.
		/// </summary>
		public void remove_AfterDividePartDocumentRenamed(ISEDividePartEvents_AfterDividePartDocumentRenamedEventHandler h)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				int tmpSize = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
				for (int i = 0; (i < tmpSize); i++)
				{
					ISEDividePartEvents_SinkHelper tmpSinkHelper = (ISEDividePartEvents_SinkHelper)(m_aEventSinkHelpers[i]);
					if ((tmpSinkHelper.m_AfterDividePartDocumentRenamedDelegate != null) && (tmpSinkHelper.m_AfterDividePartDocumentRenamedDelegate.Equals(h) == true))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
						if (tmpSize <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint   = null;
							m_aEventSinkHelpers = null;
						}
						return;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same steps again, storing the handler in the created delegate.
		/// </summary>
		public void add_AfterDividePartDocumentCreated(ISEDividePartEvents_AfterDividePartDocumentCreatedEventHandler h)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				ISEDividePartEvents_SinkHelper tmpSinkHelper = new ISEDividePartEvents_SinkHelper();
				int tmpCookie;
				m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
				tmpSinkHelper.m_dwCookie    = tmpCookie;
				tmpSinkHelper.m_AfterDividePartDocumentCreatedDelegate = h;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
			finally
            {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Matches only sinks that hold a created handler, with the same last-sink release rule.
		/// </summary>
		public void remove_AfterDividePartDocumentCreated(ISEDividePartEvents_AfterDividePartDocumentCreatedEventHandler h)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				int tmpSize = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
				for (int i = 0; (i < tmpSize); i++)
				{
					ISEDividePartEvents_SinkHelper tmpSinkHelper = (ISEDividePartEvents_SinkHelper)(m_aEventSinkHelpers[i]);
					if ((tmpSinkHelper.m_AfterDividePartDocumentCreatedDelegate != null) && (tmpSinkHelper.m_AfterDividePartDocumentCreatedDelegate.Equals(h) == true))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
						if (tmpSize <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint   = null;
							m_aEventSinkHelpers = null;
						}
						return;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// An argument that is not a connection point container throws InvalidCastException here.
		/// Nothing is looked up until the first add_.
		/// </summary>
		public ISEDividePartEvents_EventProvider(object a)
		{
			m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer)a;
		}

		/// <summary>
		/// Only suppresses finalization. It does not unadvise sinks or release the connection
		/// point; that happens only through the remove_ methods.
		/// </summary>
		public void Dispose()
		{
			System.GC.SuppressFinalize(this);
		}
	}

	/// <summary>
	/// Exposed to COM only through DISEViewEvents.
	/// </summary>
	[System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public sealed class DISEViewEvents_SinkHelper : DISEViewEvents
	{
		/// <summary>
		/// DISEViewEvents_EventProvider sets one of these per sink. None of the three events
		/// carries arguments.
		/// </summary>
		public DISEViewEvents_StyleChangedEventHandler m_StyleChangedDelegate;
		public DISEViewEvents_DestroyedEventHandler m_DestroyedDelegate;
		public DISEViewEvents_ChangedEventHandler m_ChangedDelegate;
		/// <summary>
		/// Holds the Advise cookie that remove_ passes to Unadvise.
		/// </summary>
		public int m_dwCookie;

		public void StyleChanged()
		{
			if (m_StyleChangedDelegate != null)
			{
				m_StyleChangedDelegate();
			}
		}

		public void Destroyed()
		{
			if (m_DestroyedDelegate != null)
			{
				m_DestroyedDelegate();
			}
		}

		public void Changed()
		{
			if (m_ChangedDelegate != null)
			{
				m_ChangedDelegate();
			}
		}

		/// <summary>
		/// Starts with no cookie and no handlers, so every event is ignored until a delegate is
		/// assigned.
		/// </summary>
		internal DISEViewEvents_SinkHelper() 
		{
			m_dwCookie               = 0;
			m_StyleChangedDelegate    = null;
			m_DestroyedDelegate      = null;
			m_ChangedDelegate        = null;
		}
	}

	internal sealed partial class DISEViewEvents_EventProvider : DISEViewEvents_Event, System.IDisposable
	{
		private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
		private System.Collections.ArrayList                                m_aEventSinkHelpers;
		private System.Runtime.InteropServices.UCOMIConnectionPoint         m_ConnectionPoint;

		/// <summary>
		/// Same lazy lookup as the divide-part provider, using IID_DISEViewEvents. It runs only
		/// under the lock and only while m_ConnectionPoint is null.
		/// </summary>
		private void Init()
		{
			System.Runtime.InteropServices.UCOMIConnectionPoint tmpConnectionPoint = null;
			System.Guid IID_DISEViewEvents = new System.Guid(
				0x5BDAAD32, 0x966B, 0x11D1, 0xAE, 0xCB, 0x08, 0x00, 0x36, 0x16, 0xCE, 0x02);
			m_ConnectionPointContainer.FindConnectionPoint(ref IID_DISEViewEvents, out tmpConnectionPoint);
			m_ConnectionPoint   = tmpConnectionPoint;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}

		/// <summary>
		/// One new sink and one Advise per StyleChanged handler added.
		/// </summary>
		public void add_StyleChanged(DISEViewEvents_StyleChangedEventHandler h)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				DISEViewEvents_SinkHelper tmpSinkHelper = new DISEViewEvents_SinkHelper();
				int tmpCookie;
				m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
				tmpSinkHelper.m_dwCookie    = tmpCookie;
				tmpSinkHelper.m_StyleChangedDelegate = h;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
			finally
            {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Removes the first sink whose StyleChanged delegate equals h. The connection point is
		/// released only when that sink was the last one of any event.
		/// </summary>
		public void remove_StyleChanged(DISEViewEvents_StyleChangedEventHandler h)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				int tmpSize = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
				for (int i = 0; (i < tmpSize); i++)
				{
					DISEViewEvents_SinkHelper tmpSinkHelper = (DISEViewEvents_SinkHelper)(m_aEventSinkHelpers[i]);
					if ((tmpSinkHelper.m_StyleChangedDelegate != null) && (tmpSinkHelper.m_StyleChangedDelegate.Equals(h) == true))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
						if (tmpSize <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint   = null;
							m_aEventSinkHelpers = null;
						}
						return;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// One new sink and one Advise per Destroyed handler added.
		/// </summary>
		public void add_Destroyed(DISEViewEvents_DestroyedEventHandler h)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				DISEViewEvents_SinkHelper tmpSinkHelper = new DISEViewEvents_SinkHelper();
				int tmpCookie;
				m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
				tmpSinkHelper.m_dwCookie    = tmpCookie;
				tmpSinkHelper.m_DestroyedDelegate = h;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
			finally
            {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Removes the first sink whose Destroyed delegate equals h. Sinks for StyleChanged or
		/// Changed are skipped because their Destroyed delegate is null.
		/// </summary>
		public void remove_Destroyed(DISEViewEvents_DestroyedEventHandler h)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				int tmpSize = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
				for (int i = 0; (i < tmpSize); i++)
				{
					DISEViewEvents_SinkHelper tmpSinkHelper = (DISEViewEvents_SinkHelper)(m_aEventSinkHelpers[i]);
					if ((tmpSinkHelper.m_DestroyedDelegate != null) && (tmpSinkHelper.m_DestroyedDelegate.Equals(h) == true))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
						if (tmpSize <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint   = null;
							m_aEventSinkHelpers = null;
						}
						return;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// One new sink and one Advise per Changed handler added.
		/// </summary>
		public void add_Changed(DISEViewEvents_ChangedEventHandler h)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				DISEViewEvents_SinkHelper tmpSinkHelper = new DISEViewEvents_SinkHelper();
				int tmpCookie;
				m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
				tmpSinkHelper.m_dwCookie    = tmpCookie;
				tmpSinkHelper.m_ChangedDelegate = h;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
			finally
            {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same search and last-sink teardown as the other view-event removals, matching on the
		/// Changed delegate.
		/// </summary>
		public void remove_Changed(DISEViewEvents_ChangedEventHandler h)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				int tmpSize = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
				for (int i = 0; (i < tmpSize); i++)
				{
					DISEViewEvents_SinkHelper tmpSinkHelper = (DISEViewEvents_SinkHelper)(m_aEventSinkHelpers[i]);
					if ((tmpSinkHelper.m_ChangedDelegate != null) && (tmpSinkHelper.m_ChangedDelegate.Equals(h) == true))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
						if (tmpSize <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint   = null;
							m_aEventSinkHelpers = null;
						}
						return;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// The cast fails with InvalidCastException for an object that is not a connection point
		/// container.
		/// </summary>
		public DISEViewEvents_EventProvider(object a)
		{
			m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer)a;
		}

		/// <summary>
		/// Leaves any advised sinks connected; only the remove_ methods unadvise them.
		/// </summary>
		public void Dispose()
		{
			System.GC.SuppressFinalize(this);
		}
	}

	/// <summary>
	/// Exposed to COM only through ISEApplicationWindowEvents.
	/// </summary>
	[System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public sealed class ISEApplicationWindowEvents_SinkHelper : ISEApplicationWindowEvents
	{
		/// <summary>
		/// This is the only event of the interface, so every sink made by the provider carries this
		/// delegate.
		/// </summary>
		public ISEApplicationWindowEvents_WindowProcEventHandler m_WindowProcDelegate;
		public int m_dwCookie;

		/// <summary>
		/// The four integers reach the handler unchanged, and nothing is returned to the caller.
		/// </summary>
		public void WindowProc(int a, int b, int c, int d)
		{
			if (m_WindowProcDelegate != null)
			{
				m_WindowProcDelegate(a, b, c, d);
			}
		}

		internal ISEApplicationWindowEvents_SinkHelper() 
		{
			m_dwCookie            = 0;
			m_WindowProcDelegate = null;
		}
	}

	internal sealed partial class ISEApplicationWindowEvents_EventProvider : ISEApplicationWindowEvents_Event, System.IDisposable
	{
		private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
		private System.Collections.ArrayList                                m_aEventSinkHelpers;
		private System.Runtime.InteropServices.UCOMIConnectionPoint         m_ConnectionPoint;

		/// <summary>
		/// Looks up the connection point for IID_ISEApplicationWindowEvents under the lock, and
		/// starts an empty sink list.
		/// </summary>
		private void Init()
		{
			System.Runtime.InteropServices.UCOMIConnectionPoint tmpConnectionPoint = null;
			System.Guid IID_ISEApplicationWindowEvents = new System.Guid(
				0x25045F7B, 0x965C, 0x11D1, 0xBA, 0x90, 0x08, 0x00, 0x36, 0x23, 0x06, 0x02);
			m_ConnectionPointContainer.FindConnectionPoint(ref IID_ISEApplicationWindowEvents, out tmpConnectionPoint);
			m_ConnectionPoint   = tmpConnectionPoint;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}

		/// <summary>
		/// Each call advises a separate sink, so adding one delegate twice makes it run twice per
		/// event.
		/// </summary>
		public void add_WindowProc(ISEApplicationWindowEvents_WindowProcEventHandler h)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				ISEApplicationWindowEvents_SinkHelper tmpSinkHelper = new ISEApplicationWindowEvents_SinkHelper();
				int tmpCookie;
				m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
				tmpSinkHelper.m_dwCookie    = tmpCookie;
				tmpSinkHelper.m_WindowProcDelegate = h;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
			finally
            {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Every sink here holds a WindowProc delegate, so the first equal one is removed. The
		/// connection point is released when it was the only sink.
		/// </summary>
		public void remove_WindowProc(ISEApplicationWindowEvents_WindowProcEventHandler h)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				int tmpSize = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
				for (int i = 0; (i < tmpSize); i++)
				{
					ISEApplicationWindowEvents_SinkHelper tmpSinkHelper = (ISEApplicationWindowEvents_SinkHelper)(m_aEventSinkHelpers[i]);
					if ((tmpSinkHelper.m_WindowProcDelegate != null) && (tmpSinkHelper.m_WindowProcDelegate.Equals(h) == true))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
						if (tmpSize <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint   = null;
							m_aEventSinkHelpers = null;
						}
						return;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Casts the argument to the connection point container; nothing is looked up until
		/// add_WindowProc.
		/// </summary>
		public ISEApplicationWindowEvents_EventProvider(object a)
		{
			m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer)a;
		}

		/// <summary>
		/// Does not detach handlers; they stay advised until removed.
		/// </summary>
		public void Dispose()
		{
			System.GC.SuppressFinalize(this);
		}
	}

	/// <summary>
	/// Exposed to COM only through DISECommandWindowEvents.
	/// </summary>
	[System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public sealed class DISECommandWindowEvents_SinkHelper : DISECommandWindowEvents
	{
		/// <summary>
		/// Set by the provider's add_WindowProc after Advise returns.
		/// </summary>
		public DISECommandWindowEvents_WindowProcEventHandler m_WindowProcDelegate;
		/// <summary>
		/// Advise cookie used by remove_WindowProc.
		/// </summary>
		public int m_dwCookie;

		/// <summary>
		/// f is out both for COM and for the delegate, so a handler must assign it. With no
		/// delegate set, f goes back 0.
		/// </summary>
		public void WindowProc(object a, object b, int c, int d, int e, out int f)
		{
			f = 0;
			if (m_WindowProcDelegate != null)
			{
				m_WindowProcDelegate(a, b, c, d, e, out f);
			}
		}

		internal DISECommandWindowEvents_SinkHelper() 
		{
			m_dwCookie            = 0;
			m_WindowProcDelegate = null;
		}
	}

	internal sealed partial class DISECommandWindowEvents_EventProvider : DISECommandWindowEvents_Event, System.IDisposable
	{
		private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
		private System.Collections.ArrayList                                m_aEventSinkHelpers;
		private System.Runtime.InteropServices.UCOMIConnectionPoint         m_ConnectionPoint;

		/// <summary>
		/// Looks up the connection point for IID_DISECommandWindowEvents under the lock, and starts
		/// an empty sink list.
		/// </summary>
		private void Init()
		{
			System.Runtime.InteropServices.UCOMIConnectionPoint tmpConnectionPoint = null;
			System.Guid IID_DISECommandWindowEvents = new System.Guid(
				0x3B77DE45, 0x6B3E, 0x11D1, 0x91, 0x9E, 0x08, 0x00, 0x36, 0x01, 0xBE, 0x21);
			m_ConnectionPointContainer.FindConnectionPoint(ref IID_DISECommandWindowEvents, out tmpConnectionPoint);
			m_ConnectionPoint   = tmpConnectionPoint;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}

		/// <summary>
		/// Each handler gets its own sink and cookie. The handler's value for f is what that sink
		/// reports back.
		/// </summary>
		public void add_WindowProc(DISECommandWindowEvents_WindowProcEventHandler h)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				DISECommandWindowEvents_SinkHelper tmpSinkHelper = new DISECommandWindowEvents_SinkHelper();
				int tmpCookie;
				m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
				tmpSinkHelper.m_dwCookie    = tmpCookie;
				tmpSinkHelper.m_WindowProcDelegate = h;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
			finally
            {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Removes only the first sink whose delegate equals h. When it was the last sink, the
		/// connection point is released and the next add starts with Init.
		/// </summary>
		public void remove_WindowProc(DISECommandWindowEvents_WindowProcEventHandler h)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				int tmpSize = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
				for (int i = 0; (i < tmpSize); i++)
				{
					DISECommandWindowEvents_SinkHelper tmpSinkHelper = (DISECommandWindowEvents_SinkHelper)(m_aEventSinkHelpers[i]);
					if ((tmpSinkHelper.m_WindowProcDelegate != null) && (tmpSinkHelper.m_WindowProcDelegate.Equals(h) == true))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
						if (tmpSize <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint   = null;
							m_aEventSinkHelpers = null;
						}
						return;
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// An object that is not a connection point container throws InvalidCastException here.
		/// </summary>
		public DISECommandWindowEvents_EventProvider(object a)
		{
			m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer)a;
		}

		/// <summary>
		/// Only suppresses finalization and leaves sinks advised.
		/// </summary>
		public void Dispose()
		{
			System.GC.SuppressFinalize(this);
		}
	}

	/// <summary>
	/// Exposed to COM only through DISEhDCDisplayEvents.
	/// </summary>
	[System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public sealed class DISEhDCDisplayEvents_SinkHelper : DISEhDCDisplayEvents
	{
		/// <summary>
		/// Four independent delegates; any combination may be set, and each event calls only its
		/// own.
		/// </summary>
		public DISEhDCDisplayEvents_EndhDCMainDisplayEventHandler m_EndhDCMainDisplayDelegate;
		public DISEhDCDisplayEvents_BeginhDCMainDisplayEventHandler m_BeginhDCMainDisplayDelegate;
		public DISEhDCDisplayEvents_EndDisplayEventHandler m_EndDisplayDelegate;
		public DISEhDCDisplayEvents_BeginDisplayEventHandler m_BeginDisplayDelegate;
		public int m_dwCookie;

		/// <summary>
		/// b and c are passed by ref, so a handler can replace either array, and the replacement is
		/// what the caller holds after the call.
		/// </summary>
		public void EndhDCMainDisplay(int a, ref double[] b, ref int[] c)
		{
			if (m_EndhDCMainDisplayDelegate != null)
			{
				m_EndhDCMainDisplayDelegate(a, ref b, ref c);
			}
		}

		/// <summary>
		/// Same ref pass-through of both arrays as EndhDCMainDisplay, using the begin delegate.
		/// </summary>
		public void BeginhDCMainDisplay(int a, ref double[] b, ref int[] c)
		{
			if (m_BeginhDCMainDisplayDelegate != null)
			{
				m_BeginhDCMainDisplayDelegate(a, ref b, ref c);
			}
		}

		/// <summary>
		/// Events without arguments forward only when their own delegate is set.
		/// </summary>
		public void EndDisplay()
		{
			if (m_EndDisplayDelegate != null)
			{
				m_EndDisplayDelegate();
			}
		}

		public void BeginDisplay()
		{
			if (m_BeginDisplayDelegate != null)
			{
				m_BeginDisplayDelegate();
			}
		}

		/// <summary>
		/// Starts with no cookie and no handlers, so every event is ignored until a delegate is
		/// assigned.
		/// </summary>
		internal DISEhDCDisplayEvents_SinkHelper() 
		{
			m_dwCookie                       = 0;
			m_EndhDCMainDisplayDelegate       = null;
			m_BeginhDCMainDisplayDelegate     = null;
			m_EndDisplayDelegate             = null;
			m_BeginDisplayDelegate           = null;
		}
	}
}
