/*
 * Bridges one COM connection point to a .NET event. The connection point is looked up lazily on
 * the first add. Each added handler gets its own sink helper, which is advised with the connection
 * point and kept in a list. Remove finds the helper holding an equal delegate, unadvises it by its
 * cookie, and releases the connection point once the last helper is gone. Adds and removes lock on
 * the provider instance, so they run one at a time.
 */
using System;
using System.Runtime.InteropServices;
using ComTypes = System.Runtime.InteropServices.ComTypes;
namespace SolidEdge.Framework.Interop
{
	internal sealed partial class ISEApplicationV8AfterDocumentOpenEvent_EventProvider : ISEApplicationV8AfterDocumentOpenEvent_Event, IDisposable
	{
		ComTypes.IConnectionPointContainer  m_ConnectionPointContainer;
		System.Collections.ArrayList  m_aEventSinkHelpers;
		ComTypes.IConnectionPoint  m_ConnectionPoint;
		private void   Init()
		{
		
			ComTypes.IConnectionPoint  pCP = null;
			// Asks the container for the connection point of the outgoing interface whose IID
			// these bytes hold; this runs only while m_ConnectionPoint is null, before the first
			// add or after the last remove.
			Guid tmp0 = new Guid (new byte[] { 140, 176, 212, 124, 32, 253, 222, 77, 139, 59, 25, 212, 219, 18, 158, 222 });m_ConnectionPointContainer.FindConnectionPoint(ref tmp0, out pCP);
			m_ConnectionPoint = pCP;
			 
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}
		
		public  void   add_AfterDocumentOpen(ISEApplicationV8AfterDocumentOpenEvent_AfterDocumentOpenEventHandler  remove_AfterDocumentOpen)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null) 
				{
					Init();
				}

				ISEApplicationV8AfterDocumentOpenEvent_SinkHelper sinkHelper = new ISEApplicationV8AfterDocumentOpenEvent_SinkHelper();

				int cookie = 0;
				// Advise runs before the helper is stored; if it throws, the finally still
				// releases the lock and the list is unchanged.
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_AfterDocumentOpenDelegate = remove_AfterDocumentOpen;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally 
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		public  void   remove_AfterDocumentOpen(ISEApplicationV8AfterDocumentOpenEvent_AfterDocumentOpenEventHandler  remove_AfterDocumentOpen)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
					// A null list means nothing was added or the last handler was already removed,
					// so there is nothing to unadvise.
					if (m_aEventSinkHelpers == null) return;
					int eventSinkCount = m_aEventSinkHelpers.Count;
					int index = 0;
					for ( index = 0; index < eventSinkCount; index++)
					{
						// Found our matching event
						ISEApplicationV8AfterDocumentOpenEvent_SinkHelper sinkHelper = (ISEApplicationV8AfterDocumentOpenEvent_SinkHelper)m_aEventSinkHelpers[index];
						if ((!(sinkHelper.m_AfterDocumentOpenDelegate == null)) && (sinkHelper.m_AfterDocumentOpenDelegate.Equals(remove_AfterDocumentOpen) == true))
						{
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							// eventSinkCount was read before RemoveAt, so 1 here means the list is
							// now empty; clearing both fields makes the next add run Init again.
							if (eventSinkCount == 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
			}
			finally 
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		public  ISEApplicationV8AfterDocumentOpenEvent_EventProvider (System.Object  rhs)
		{
			m_ConnectionPointContainer = (ComTypes.IConnectionPointContainer)rhs;
		}
		public void Dispose()
		{
			GC.SuppressFinalize(this);
		}
	}
}
