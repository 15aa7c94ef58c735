/*
 * Connects six .NET events to a single COM connection point, which they share along with one list
 * of sink helpers. The first add of any event runs Init to find the connection point. Each add
 * advises a new helper that carries only that event's delegate. Each remove finds the first helper
 * whose field for that event equals the given delegate, unadvises it by cookie, and releases the
 * connection point when it was the last helper of any event. All adds and removes lock on the
 * provider instance.
 */
using System;
using System.Runtime.InteropServices;
using ComTypes = System.Runtime.InteropServices.ComTypes;
namespace SolidEdge.Framework.Interop
{
	internal sealed partial class ISEFileUIEvents_EventProvider : ISEFileUIEvents_Event, IDisposable
	{
		/// <summary>
		/// Set only by the constructor; the cast there throws InvalidCastException if the object
		/// passed does not implement IConnectionPointContainer.
		/// </summary>
		ComTypes.IConnectionPointContainer  m_ConnectionPointContainer;
		/// <summary>
		/// One helper per added handler across all six events; null until the first add and again
		/// after the last remove.
		/// </summary>
		System.Collections.ArrayList  m_aEventSinkHelpers;
		/// <summary>
		/// Set by Init and cleared together with the list when the last helper is removed.
		/// </summary>
		ComTypes.IConnectionPoint  m_ConnectionPoint;
		private void   Init()
		{
		
			ComTypes.IConnectionPoint  pCP = null;
			// If FindConnectionPoint throws, neither field is set and the add that called Init
			// fails before any helper is made.
			Guid tmp0 = new Guid (new byte[] { 161, 103, 198, 236, 170, 164, 209, 17, 174, 204, 8, 0, 54, 22, 206, 2 });m_ConnectionPointContainer.FindConnectionPoint(ref tmp0, out pCP);
			m_ConnectionPoint = pCP;
			 
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}
		
		/// <summary>
		/// Each add makes its own helper and Advise call, even for a handler already added, so a
		/// handler added twice runs twice per event.
		/// </summary>
		public  void   add_OnCreateInPlacePartUI(ISEFileUIEvents_OnCreateInPlacePartUIEventHandler  remove_OnCreateInPlacePartUI)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null) 
				{
					Init();
				}

				// Only this event's delegate is set on the new helper; its other five fields stay
				// null, so it ignores calls for the other events.
				ISEFileUIEvents_SinkHelper sinkHelper = new ISEFileUIEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_OnCreateInPlacePartUIDelegate = remove_OnCreateInPlacePartUI;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally 
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		public  void   remove_OnCreateInPlacePartUI(ISEFileUIEvents_OnCreateInPlacePartUIEventHandler  remove_OnCreateInPlacePartUI)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
					// A null list gives a count of 0, so the loop body never runs and the call
					// does nothing.
					int eventSinkCount = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
					int index = 0;
					for ( index = 0; index < eventSinkCount; index++)
					{
						// Found our matching event
						ISEFileUIEvents_SinkHelper sinkHelper = (ISEFileUIEvents_SinkHelper)m_aEventSinkHelpers[index];
						// Helpers made for other events have null in this field and are skipped.
						// Delegate Equals compares target and method, so a new delegate for the
						// same method and object also matches.
						if ((!(sinkHelper.m_OnCreateInPlacePartUIDelegate == null)) && (sinkHelper.m_OnCreateInPlacePartUIDelegate.Equals(remove_OnCreateInPlacePartUI) == true))
						{
							// Because of the break, only the first match is removed, and a handler
							// added twice needs two removes.
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							// eventSinkCount counts helpers of all six events and was read before
							// RemoveAt. Example: with one OnFileNewUI and one OnFileOpenUI handler
							// it is 2, so removing the first keeps the connection point; removing
							// the second then sees 1 and releases it.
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
		
		public  void   add_OnPlacePartUI(ISEFileUIEvents_OnPlacePartUIEventHandler  remove_OnPlacePartUI)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				// Whichever of the six adds comes first finds a null connection point and runs
				// Init; later adds reuse it until the last remove clears it.
				if (m_ConnectionPoint == null) 
				{
					Init();
				}

				ISEFileUIEvents_SinkHelper sinkHelper = new ISEFileUIEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_OnPlacePartUIDelegate = remove_OnPlacePartUI;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally 
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		public  void   remove_OnPlacePartUI(ISEFileUIEvents_OnPlacePartUIEventHandler  remove_OnPlacePartUI)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
					int eventSinkCount = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
					int index = 0;
					for ( index = 0; index < eventSinkCount; index++)
					{
						// Found our matching event
						ISEFileUIEvents_SinkHelper sinkHelper = (ISEFileUIEvents_SinkHelper)m_aEventSinkHelpers[index];
						// A handler that was never added finds no match, so the list and the
						// connection point stay as they are and the call returns quietly.
						if ((!(sinkHelper.m_OnPlacePartUIDelegate == null)) && (sinkHelper.m_OnPlacePartUIDelegate.Equals(remove_OnPlacePartUI) == true))
						{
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
		
		public  void   add_OnFileSaveAsImageUI(ISEFileUIEvents_OnFileSaveAsImageUIEventHandler  remove_OnFileSaveAsImageUI)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null) 
				{
					Init();
				}

				ISEFileUIEvents_SinkHelper sinkHelper = new ISEFileUIEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				// The helper passes DpiX, DpiY and ImageQualityType to this delegate by ref, so
				// values the handler writes go back to the application.
				sinkHelper.m_OnFileSaveAsImageUIDelegate = remove_OnFileSaveAsImageUI;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally 
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		public  void   remove_OnFileSaveAsImageUI(ISEFileUIEvents_OnFileSaveAsImageUIEventHandler  remove_OnFileSaveAsImageUI)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
					int eventSinkCount = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
					int index = 0;
					for ( index = 0; index < eventSinkCount; index++)
					{
						// Found our matching event
						ISEFileUIEvents_SinkHelper sinkHelper = (ISEFileUIEvents_SinkHelper)m_aEventSinkHelpers[index];
						if ((!(sinkHelper.m_OnFileSaveAsImageUIDelegate == null)) && (sinkHelper.m_OnFileSaveAsImageUIDelegate.Equals(remove_OnFileSaveAsImageUI) == true))
						{
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (eventSinkCount == 1)
							{
								// After this release m_ConnectionPoint is null, so a later add of
								// any event calls Init and looks the connection point up again.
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
		
		public  void   add_OnFileNewUI(ISEFileUIEvents_OnFileNewUIEventHandler  remove_OnFileNewUI)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null) 
				{
					Init();
				}

				ISEFileUIEvents_SinkHelper sinkHelper = new ISEFileUIEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_OnFileNewUIDelegate = remove_OnFileNewUI;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally 
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		public  void   remove_OnFileNewUI(ISEFileUIEvents_OnFileNewUIEventHandler  remove_OnFileNewUI)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
					int eventSinkCount = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
					int index = 0;
					for ( index = 0; index < eventSinkCount; index++)
					{
						// Found our matching event
						ISEFileUIEvents_SinkHelper sinkHelper = (ISEFileUIEvents_SinkHelper)m_aEventSinkHelpers[index];
						if ((!(sinkHelper.m_OnFileNewUIDelegate == null)) && (sinkHelper.m_OnFileNewUIDelegate.Equals(remove_OnFileNewUI) == true))
						{
							m_aEventSinkHelpers.RemoveAt(index);
							// Unadvise comes after RemoveAt; if it throws, the helper is already
							// out of the list and the finally still releases the lock.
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
		
		public  void   add_OnFileSaveAsUI(ISEFileUIEvents_OnFileSaveAsUIEventHandler  remove_OnFileSaveAsUI)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null) 
				{
					Init();
				}

				ISEFileUIEvents_SinkHelper sinkHelper = new ISEFileUIEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_OnFileSaveAsUIDelegate = remove_OnFileSaveAsUI;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally 
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		public  void   remove_OnFileSaveAsUI(ISEFileUIEvents_OnFileSaveAsUIEventHandler  remove_OnFileSaveAsUI)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
					int eventSinkCount = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
					int index = 0;
					for ( index = 0; index < eventSinkCount; index++)
					{
						// Found our matching event
						ISEFileUIEvents_SinkHelper sinkHelper = (ISEFileUIEvents_SinkHelper)m_aEventSinkHelpers[index];
						if ((!(sinkHelper.m_OnFileSaveAsUIDelegate == null)) && (sinkHelper.m_OnFileSaveAsUIDelegate.Equals(remove_OnFileSaveAsUI) == true))
						{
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
		
		public  void   add_OnFileOpenUI(ISEFileUIEvents_OnFileOpenUIEventHandler  remove_OnFileOpenUI)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null) 
				{
					Init();
				}

				ISEFileUIEvents_SinkHelper sinkHelper = new ISEFileUIEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_OnFileOpenUIDelegate = remove_OnFileOpenUI;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally 
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		
		public  void   remove_OnFileOpenUI(ISEFileUIEvents_OnFileOpenUIEventHandler  remove_OnFileOpenUI)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
					int eventSinkCount = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
					int index = 0;
					for ( index = 0; index < eventSinkCount; index++)
					{
						// Found our matching event
						ISEFileUIEvents_SinkHelper sinkHelper = (ISEFileUIEvents_SinkHelper)m_aEventSinkHelpers[index];
						if ((!(sinkHelper.m_OnFileOpenUIDelegate == null)) && (sinkHelper.m_OnFileOpenUIDelegate.Equals(remove_OnFileOpenUI) == true))
						{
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
		
		public  ISEFileUIEvents_EventProvider (System.Object  rhs)
		{
			// Only stores the container; no COM call is made until the first add.
			m_ConnectionPointContainer = (ComTypes.IConnectionPointContainer)rhs;
		}
		public void Dispose()
		{
			// Only suppresses finalization; subscriptions end through the remove methods.
			GC.SuppressFinalize(this);
		}
	}
}
