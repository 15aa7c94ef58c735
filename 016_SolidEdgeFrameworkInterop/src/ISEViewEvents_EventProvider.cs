/*
 * Connects three .NET events to one shared COM connection point and one list of sink helpers. The
 * first add of any event runs Init to find the connection point. Each add advises a new helper
 * that carries only that event's delegate, and stores its cookie. Each remove unadvises the first
 * helper whose field for that event equals the given delegate, and releases the connection point
 * when no helpers are left. Every add and remove holds the lock on the provider instance.
 */
using System;
using System.Runtime.InteropServices;
using ComTypes = System.Runtime.InteropServices.ComTypes;
namespace SolidEdge.Framework.Interop
{
	internal sealed partial class ISEViewEvents_EventProvider : ISEViewEvents_Event, IDisposable
	{
		/// <summary>
		/// Set only by the constructor, whose cast throws InvalidCastException if the object does
		/// not implement IConnectionPointContainer.
		/// </summary>
		ComTypes.IConnectionPointContainer  m_ConnectionPointContainer;
		/// <summary>
		/// Helpers of all three events share this list; it is null before the first add and after
		/// the last remove.
		/// </summary>
		System.Collections.ArrayList  m_aEventSinkHelpers;
		ComTypes.IConnectionPoint  m_ConnectionPoint;
		private void   Init()
		{
		
			ComTypes.IConnectionPoint  pCP = null;
			// Looks up the connection point of the outgoing interface whose IID these bytes hold
			// and starts an empty helper list; if the lookup throws, neither field changes.
			Guid tmp0 = new Guid (new byte[] { 49, 173, 218, 91, 107, 150, 209, 17, 174, 203, 8, 0, 54, 22, 206, 2 });m_ConnectionPointContainer.FindConnectionPoint(ref tmp0, out pCP);
			m_ConnectionPoint = pCP;
			 
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}
		
		public  void   add_StyleChanged(ISEViewEvents_StyleChangedEventHandler  remove_StyleChanged)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null) 
				{
					Init();
				}

				// Only m_StyleChangedDelegate is set on this helper, so it ignores Destroyed and
				// Changed calls; handlers added twice get two helpers and run twice.
				ISEViewEvents_SinkHelper sinkHelper = new ISEViewEvents_SinkHelper();

				int cookie = 0;
				// The helper is stored only after Advise returns a cookie, which remove later
				// needs for Unadvise.
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_StyleChangedDelegate = remove_StyleChanged;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally 
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		public  void   remove_StyleChanged(ISEViewEvents_StyleChangedEventHandler  remove_StyleChanged)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
					// With a null list the count is 0 and the loop never runs, so removing from an
					// empty provider does nothing.
					int eventSinkCount = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
					int index = 0;
					for ( index = 0; index < eventSinkCount; index++)
					{
						// Found our matching event
						ISEViewEvents_SinkHelper sinkHelper = (ISEViewEvents_SinkHelper)m_aEventSinkHelpers[index];
						// Destroyed and Changed helpers have null here and are skipped; delegate
						// Equals matches on target and method.
						if ((!(sinkHelper.m_StyleChangedDelegate == null)) && (sinkHelper.m_StyleChangedDelegate.Equals(remove_StyleChanged) == true))
						{
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							// eventSinkCount covers all three events and was read before RemoveAt.
							// Example: with one StyleChanged, one Destroyed and one Changed
							// handler it is 3, then 2, then 1, so only the third remove releases
							// the connection point.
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
		
		public  void   add_Destroyed(ISEViewEvents_DestroyedEventHandler  remove_Destroyed)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				// Any of the three adds may come first, so each one checks for a null connection
				// point before advising.
				if (m_ConnectionPoint == null) 
				{
					Init();
				}

				ISEViewEvents_SinkHelper sinkHelper = new ISEViewEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_DestroyedDelegate = remove_Destroyed;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally 
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		public  void   remove_Destroyed(ISEViewEvents_DestroyedEventHandler  remove_Destroyed)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
					int eventSinkCount = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
					int index = 0;
					for ( index = 0; index < eventSinkCount; index++)
					{
						// Found our matching event
						ISEViewEvents_SinkHelper sinkHelper = (ISEViewEvents_SinkHelper)m_aEventSinkHelpers[index];
						if ((!(sinkHelper.m_DestroyedDelegate == null)) && (sinkHelper.m_DestroyedDelegate.Equals(remove_Destroyed) == true))
						{
							// Because of the break, one call removes only the first matching
							// helper, and a handler added twice needs two removes.
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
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
		
		public  void   add_Changed(ISEViewEvents_ChangedEventHandler  remove_Changed)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null) 
				{
					Init();
				}

				ISEViewEvents_SinkHelper sinkHelper = new ISEViewEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ChangedDelegate = remove_Changed;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally 
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		public  void   remove_Changed(ISEViewEvents_ChangedEventHandler  remove_Changed)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
					int eventSinkCount = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
					int index = 0;
					for ( index = 0; index < eventSinkCount; index++)
					{
						// Found our matching event
						ISEViewEvents_SinkHelper sinkHelper = (ISEViewEvents_SinkHelper)m_aEventSinkHelpers[index];
						if ((!(sinkHelper.m_ChangedDelegate == null)) && (sinkHelper.m_ChangedDelegate.Equals(remove_Changed) == true))
						{
							m_aEventSinkHelpers.RemoveAt(index);
							// Unadvise runs after RemoveAt; if it throws, the helper is already
							// out of the list and the finally releases the lock.
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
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
		
		public  ISEViewEvents_EventProvider (System.Object  rhs)
		{
			// Only keeps the container; the connection point is not looked up until the first add.
			m_ConnectionPointContainer = (ComTypes.IConnectionPointContainer)rhs;
		}
		public void Dispose()
		{
			// Only suppresses finalization; subscriptions end through the remove methods.
			GC.SuppressFinalize(this);
		}
	}
}
