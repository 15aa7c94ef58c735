/*
 * Bridges COM connection-point events to .NET delegates. Each EventProvider wraps a
 * connection-point container passed in as an object. The first handler added to any of its events
 * looks up one connection point by interface ID. Every added handler then gets its own new
 * SinkHelper, registered with Advise, which keeps the returned cookie. The host calls the
 * SinkHelper's interface methods, which forward the arguments, including ref and out values, to
 * the delegate stored in that helper. Removing a handler finds the first helper holding an equal
 * delegate and unregisters it by cookie; when the shared list empties, the connection point is
 * released and the next add looks it up again.
 */
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{
	/// <summary>
	/// With no class interface generated, COM reaches this object only through DISECommandEvents.
	/// The provider below sets exactly one of the seven delegate fields on each helper it creates,
	/// so each helper forwards one event kind and ignores the other six.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class DISECommandEvents_SinkHelper : DISECommandEvents
	{
		/// <summary>
		/// The delegate fields are public so the provider can assign them right after Advise. Any
		/// field left null makes its callback a no-op.
		/// </summary>
		public DISECommandEvents_KeyUpEventHandler m_KeyUpDelegate;

		public DISECommandEvents_KeyPressEventHandler m_KeyPressDelegate;

		public DISECommandEvents_KeyDownEventHandler m_KeyDownDelegate;

		public DISECommandEvents_IdleEventHandler m_IdleDelegate;

		public DISECommandEvents_TerminateEventHandler m_TerminateDelegate;

		public DISECommandEvents_DeactivateEventHandler m_DeactivateDelegate;

		public DISECommandEvents_ActivateEventHandler m_ActivateDelegate;

		/// <summary>
		/// Holds the cookie that Advise returns for this helper. The provider's remove accessors
		/// pass it back to Unadvise to end exactly this subscription.
		/// </summary>
		public int m_dwCookie;

		/// <summary>
		/// KeyCode is passed by ref, so a handler that changes it sends the new value back to the
		/// COM caller. With no handler, the value goes back unchanged.
		/// </summary>
		public void KeyUp(ref short KeyCode, short Shift)
		{
			if (m_KeyUpDelegate != null)
			{
				m_KeyUpDelegate(ref KeyCode, Shift);
			}
		}

		/// <summary>
		/// Forwards KeyAscii by ref in the same way, so the handler can change the value the caller
		/// sees.
		/// </summary>
		public void KeyPress(ref short KeyAscii)
		{
			if (m_KeyPressDelegate != null)
			{
				m_KeyPressDelegate(ref KeyAscii);
			}
		}

		/// <summary>
		/// Same by-ref forwarding as KeyUp; only KeyCode can be changed, and Shift is passed by
		/// value.
		/// </summary>
		public void KeyDown(ref short KeyCode, short Shift)
		{
			if (m_KeyDownDelegate != null)
			{
				m_KeyDownDelegate(ref KeyCode, Shift);
			}
		}

		/// <summary>
		/// IdleCount is passed by value, and More is passed by ref. Whatever the handler leaves in
		/// More is what the COM caller reads back; with no handler, More keeps the caller's value.
		/// </summary>
		public void Idle(int IdleCount, ref bool More)
		{
			if (m_IdleDelegate != null)
			{
				m_IdleDelegate(IdleCount, ref More);
			}
		}

		/// <summary>
		/// The null check also covers a host call that arrives between Advise and the provider
		/// assigning the delegate; such a call does nothing.
		/// </summary>
		public void Terminate()
		{
			if (m_TerminateDelegate != null)
			{
				m_TerminateDelegate();
			}
		}

		public void Deactivate()
		{
			if (m_DeactivateDelegate != null)
			{
				m_DeactivateDelegate();
			}
		}

		public void Activate()
		{
			if (m_ActivateDelegate != null)
			{
				m_ActivateDelegate();
			}
		}

		/// <summary>
		/// Internal, so only this assembly creates helpers. The explicit assignments give the same
		/// values the fields would have by default.
		/// </summary>
		internal DISECommandEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_KeyUpDelegate = null;
			m_KeyPressDelegate = null;
			m_KeyDownDelegate = null;
			m_IdleDelegate = null;
			m_TerminateDelegate = null;
			m_DeactivateDelegate = null;
			m_ActivateDelegate = null;
		}
	}

	internal sealed partial class DISECommandEvents_EventProvider : DISECommandEvents_Event, global::System.IDisposable
	{
		/// <summary>
		/// Set once by the constructor and used only by Init to look up the connection point.
		/// </summary>
		private global::System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;

		/// <summary>
		/// One list shared by all seven events of this provider, so helpers of different event
		/// kinds sit side by side. It is null before the first add and again after the last remove.
		/// </summary>
		private global::System.Collections.ArrayList m_aEventSinkHelpers;

		/// <summary>
		/// Doubles as the "connected" flag: each add calls Init while this is null, and the last
		/// remove sets it back to null.
		/// </summary>
		private global::System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Runs under the provider's lock from an add accessor, only while m_ConnectionPoint is
		/// null. It replaces the helper list with a new empty one.
		/// </summary>
		private void Init()
		{
			global::System.Runtime.InteropServices.UCOMIConnectionPoint val = default(global::System.Runtime.InteropServices.UCOMIConnectionPoint);
			global::System.Guid riid = global::System.Guid.Empty;
			// The sixteen bytes form the interface ID for the event interface; the Guid
			// constructor requires exactly sixteen.
			byte[] b = new byte[16] {65, 222, 119, 59, 62, 107, 209, 17, 145, 158, 8, 0, 54, 1, 190, 33};
			global::System.Guid guid = new global::System.Guid(b);
			riid = guid;
			// riid is a local because FindConnectionPoint takes the ID by ref. If the call throws,
			// m_ConnectionPoint stays null and the next add tries again.
			m_ConnectionPointContainer.FindConnectionPoint(ref riid, out val);
			m_ConnectionPoint = (global::System.Runtime.InteropServices.UCOMIConnectionPoint)val;
			// The list is created only after a connection point is found, so the list is never
			// non-null while the connection point is still unset.
			m_aEventSinkHelpers = new global::System.Collections.ArrayList();
		}

		/// <summary>
		/// Each handler added here becomes its own COM subscription; the remove accessor undoes one
		/// subscription per call.
		/// </summary>
		public event DISECommandEvents_KeyUpEventHandler KeyUp
		{
			add
			{
				// Locking on the provider instance serializes adds and removes across all seven
				// events, so Init, the list and the connection point change together. Callbacks
				// into the helpers run without this lock.
				global::System.Threading.Monitor.Enter(this);
				try
				{
					// A null connection point covers both the first add and an add after the last
					// handler was removed.
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					// A new helper for every handler means adding the same delegate twice creates
					// two subscriptions, and the delegate then runs twice for each event.
					DISECommandEvents_SinkHelper dISECommandEvents_SinkHelper = new DISECommandEvents_SinkHelper();
					int pdwCookie = 0;
					// Advise runs before the helper is added to the list. If Advise throws,
					// nothing is recorded and there is nothing to undo.
					m_ConnectionPoint.Advise(dISECommandEvents_SinkHelper, out pdwCookie);
					dISECommandEvents_SinkHelper.m_dwCookie = pdwCookie;
					// The delegate is set after Advise, so a callback in between finds it null and
					// does nothing.
					dISECommandEvents_SinkHelper.m_KeyUpDelegate = value;
					m_aEventSinkHelpers.Add(dISECommandEvents_SinkHelper);
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
			remove
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					// A null list, before any add or after teardown, gives a count of zero, so
					// removing then does nothing.
					int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
					int num = 0;
					if (0 < count)
					{
						while (true)
						{
							DISECommandEvents_SinkHelper dISECommandEvents_SinkHelper = (DISECommandEvents_SinkHelper)m_aEventSinkHelpers[num];
							// Only the KeyUp field is compared, so helpers of other event kinds
							// are skipped. Delegate Equals matches target and method, so an equal
							// but separately created delegate also matches, and only the first
							// match is removed.
							if (dISECommandEvents_SinkHelper.m_KeyUpDelegate != null && dISECommandEvents_SinkHelper.m_KeyUpDelegate.Equals(value))
							{
								m_aEventSinkHelpers.RemoveAt(num);
								// Removal from the list and Unadvise both use this helper, so the
								// cookie is taken from the helper that was just matched.
								m_ConnectionPoint.Unadvise(dISECommandEvents_SinkHelper.m_dwCookie);
								// count was read before RemoveAt. For example, with a KeyUp and an
								// Idle helper, removing KeyUp sees count 2 and keeps the
								// connection point; removing Idle next sees count 1 and tears it
								// down.
								if (count <= 1)
								{
									// Releases the connection point and clears the list, so the
									// next add of any event runs Init again.
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}
							// Reaching the end without a match leaves the list and the connection
							// point as they were.
							if (++num >= count)
							{
								break;
							}
						}
					}
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Same subscribe and unsubscribe pattern as KeyUp, but new helpers carry only
		/// m_KeyPressDelegate.
		/// </summary>
		public event DISECommandEvents_KeyPressEventHandler KeyPress
		{
			add
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					DISECommandEvents_SinkHelper dISECommandEvents_SinkHelper = new DISECommandEvents_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(dISECommandEvents_SinkHelper, out pdwCookie);
					dISECommandEvents_SinkHelper.m_dwCookie = pdwCookie;
					dISECommandEvents_SinkHelper.m_KeyPressDelegate = value;
					m_aEventSinkHelpers.Add(dISECommandEvents_SinkHelper);
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
			remove
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
					int num = 0;
					if (0 < count)
					{
						while (true)
						{
							DISECommandEvents_SinkHelper dISECommandEvents_SinkHelper = (DISECommandEvents_SinkHelper)m_aEventSinkHelpers[num];
							// Matches only on the KeyPress field, so a KeyUp helper holding an
							// equal delegate is not removed here.
							if (dISECommandEvents_SinkHelper.m_KeyPressDelegate != null && dISECommandEvents_SinkHelper.m_KeyPressDelegate.Equals(value))
							{
								m_aEventSinkHelpers.RemoveAt(num);
								m_ConnectionPoint.Unadvise(dISECommandEvents_SinkHelper.m_dwCookie);
								if (count <= 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}
							if (++num >= count)
							{
								break;
							}
						}
					}
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// KeyDown follows the same pattern, storing the handler in m_KeyDownDelegate of a new
		/// helper.
		/// </summary>
		public event DISECommandEvents_KeyDownEventHandler KeyDown
		{
			add
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					DISECommandEvents_SinkHelper dISECommandEvents_SinkHelper = new DISECommandEvents_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(dISECommandEvents_SinkHelper, out pdwCookie);
					dISECommandEvents_SinkHelper.m_dwCookie = pdwCookie;
					dISECommandEvents_SinkHelper.m_KeyDownDelegate = value;
					m_aEventSinkHelpers.Add(dISECommandEvents_SinkHelper);
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
			remove
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
					int num = 0;
					if (0 < count)
					{
						while (true)
						{
							DISECommandEvents_SinkHelper dISECommandEvents_SinkHelper = (DISECommandEvents_SinkHelper)m_aEventSinkHelpers[num];
							if (dISECommandEvents_SinkHelper.m_KeyDownDelegate != null && dISECommandEvents_SinkHelper.m_KeyDownDelegate.Equals(value))
							{
								m_aEventSinkHelpers.RemoveAt(num);
								m_ConnectionPoint.Unadvise(dISECommandEvents_SinkHelper.m_dwCookie);
								// Teardown happens only when this removal empties the list shared
								// by all events, not when the last KeyDown handler goes.
								if (count <= 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}
							if (++num >= count)
							{
								break;
							}
						}
					}
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Idle handlers are subscribed one helper each, like the key events.
		/// </summary>
		public event DISECommandEvents_IdleEventHandler Idle
		{
			add
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					DISECommandEvents_SinkHelper dISECommandEvents_SinkHelper = new DISECommandEvents_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(dISECommandEvents_SinkHelper, out pdwCookie);
					dISECommandEvents_SinkHelper.m_dwCookie = pdwCookie;
					dISECommandEvents_SinkHelper.m_IdleDelegate = value;
					m_aEventSinkHelpers.Add(dISECommandEvents_SinkHelper);
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
			remove
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
					int num = 0;
					if (0 < count)
					{
						while (true)
						{
							DISECommandEvents_SinkHelper dISECommandEvents_SinkHelper = (DISECommandEvents_SinkHelper)m_aEventSinkHelpers[num];
							// Looks only at m_IdleDelegate; the first equal Idle handler in list
							// order is the one unsubscribed.
							if (dISECommandEvents_SinkHelper.m_IdleDelegate != null && dISECommandEvents_SinkHelper.m_IdleDelegate.Equals(value))
							{
								m_aEventSinkHelpers.RemoveAt(num);
								m_ConnectionPoint.Unadvise(dISECommandEvents_SinkHelper.m_dwCookie);
								if (count <= 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}
							if (++num >= count)
							{
								break;
							}
						}
					}
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Terminate handlers follow the same lazy connect, one helper per handler.
		/// </summary>
		public event DISECommandEvents_TerminateEventHandler Terminate
		{
			add
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					DISECommandEvents_SinkHelper dISECommandEvents_SinkHelper = new DISECommandEvents_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(dISECommandEvents_SinkHelper, out pdwCookie);
					dISECommandEvents_SinkHelper.m_dwCookie = pdwCookie;
					dISECommandEvents_SinkHelper.m_TerminateDelegate = value;
					m_aEventSinkHelpers.Add(dISECommandEvents_SinkHelper);
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
			remove
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
					int num = 0;
					if (0 < count)
					{
						while (true)
						{
							DISECommandEvents_SinkHelper dISECommandEvents_SinkHelper = (DISECommandEvents_SinkHelper)m_aEventSinkHelpers[num];
							// The search goes through the shared list in insertion order and stops
							// at the first equal Terminate delegate.
							if (dISECommandEvents_SinkHelper.m_TerminateDelegate != null && dISECommandEvents_SinkHelper.m_TerminateDelegate.Equals(value))
							{
								m_aEventSinkHelpers.RemoveAt(num);
								m_ConnectionPoint.Unadvise(dISECommandEvents_SinkHelper.m_dwCookie);
								if (count <= 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}
							if (++num >= count)
							{
								break;
							}
						}
					}
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Deactivate handlers are stored in m_DeactivateDelegate of new helpers.
		/// </summary>
		public event DISECommandEvents_DeactivateEventHandler Deactivate
		{
			add
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					DISECommandEvents_SinkHelper dISECommandEvents_SinkHelper = new DISECommandEvents_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(dISECommandEvents_SinkHelper, out pdwCookie);
					dISECommandEvents_SinkHelper.m_dwCookie = pdwCookie;
					dISECommandEvents_SinkHelper.m_DeactivateDelegate = value;
					m_aEventSinkHelpers.Add(dISECommandEvents_SinkHelper);
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
			remove
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
					int num = 0;
					if (0 < count)
					{
						while (true)
						{
							DISECommandEvents_SinkHelper dISECommandEvents_SinkHelper = (DISECommandEvents_SinkHelper)m_aEventSinkHelpers[num];
							if (dISECommandEvents_SinkHelper.m_DeactivateDelegate != null && dISECommandEvents_SinkHelper.m_DeactivateDelegate.Equals(value))
							{
								m_aEventSinkHelpers.RemoveAt(num);
								m_ConnectionPoint.Unadvise(dISECommandEvents_SinkHelper.m_dwCookie);
								if (count <= 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}
							if (++num >= count)
							{
								break;
							}
						}
					}
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Activate handlers follow the same pattern; any event added first triggers Init.
		/// </summary>
		public event DISECommandEvents_ActivateEventHandler Activate
		{
			add
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					DISECommandEvents_SinkHelper dISECommandEvents_SinkHelper = new DISECommandEvents_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(dISECommandEvents_SinkHelper, out pdwCookie);
					dISECommandEvents_SinkHelper.m_dwCookie = pdwCookie;
					dISECommandEvents_SinkHelper.m_ActivateDelegate = value;
					m_aEventSinkHelpers.Add(dISECommandEvents_SinkHelper);
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
			remove
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
					int num = 0;
					if (0 < count)
					{
						while (true)
						{
							DISECommandEvents_SinkHelper dISECommandEvents_SinkHelper = (DISECommandEvents_SinkHelper)m_aEventSinkHelpers[num];
							if (dISECommandEvents_SinkHelper.m_ActivateDelegate != null && dISECommandEvents_SinkHelper.m_ActivateDelegate.Equals(value))
							{
								m_aEventSinkHelpers.RemoveAt(num);
								m_ConnectionPoint.Unadvise(dISECommandEvents_SinkHelper.m_dwCookie);
								if (count <= 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}
							if (++num >= count)
							{
								break;
							}
						}
					}
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// The cast throws if the container does not implement the connection-point container
		/// interface. No lookup or subscription happens until the first add.
		/// </summary>
		public DISECommandEvents_EventProvider(object container)
		{
			m_ConnectionPointContainer = (global::System.Runtime.InteropServices.UCOMIConnectionPointContainer)container;
		}

		/// <summary>
		/// Only suppresses finalization; existing subscriptions stay in place until their handlers
		/// are removed.
		/// </summary>
		public void Dispose()
		{
			global::System.GC.SuppressFinalize(this);
		}
	}

	/// <summary>
	/// Exposed to COM only through ISEShortCutMenuEvents, and each helper carries one BuildMenu
	/// delegate.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class ISEShortCutMenuEvents_SinkHelper : ISEShortCutMenuEvents
	{
		public ISEShortCutMenuEvents_BuildMenuEventHandler m_BuildMenuDelegate;

		/// <summary>
		/// Cookie from Advise, used by the remove accessor to Unadvise this helper.
		/// </summary>
		public int m_dwCookie;

		/// <summary>
		/// bstrMenuName, eContext and Parent go straight to the handler; the handler fills the two
		/// out arrays.
		/// </summary>
		public void BuildMenu(string bstrMenuName, ShortCutMenuContextConstants eContext, object Parent, out string[] pbstrItems, out int[] pItemIDs)
		{
			// With no handler, pbstrItems and pItemIDs return to the host null.
			pbstrItems = null;
			pItemIDs = null;
			// C# requires out parameters to be assigned on every path, so they are set first. When
			// a handler exists, its out arguments replace the nulls.
			if (m_BuildMenuDelegate != null)
			{
				m_BuildMenuDelegate(bstrMenuName, eContext, Parent, out pbstrItems, out pItemIDs);
			}
		}

		/// <summary>
		/// Same defaults as the fields would have without the assignments.
		/// </summary>
		internal ISEShortCutMenuEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_BuildMenuDelegate = null;
		}
	}

	internal sealed partial class ISEShortCutMenuEvents_EventProvider : ISEShortCutMenuEvents_Event, global::System.IDisposable
	{
		private global::System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;

		private global::System.Collections.ArrayList m_aEventSinkHelpers;

		private global::System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Same lookup as the command events, using a different interface ID; the helper list
		/// starts empty.
		/// </summary>
		private void Init()
		{
			global::System.Runtime.InteropServices.UCOMIConnectionPoint val = default(global::System.Runtime.InteropServices.UCOMIConnectionPoint);
			global::System.Guid riid = global::System.Guid.Empty;
			// Sixteen bytes forming the interface ID for the shortcut-menu event interface.
			byte[] b = new byte[16] {46, 122, 111, 144, 67, 172, 157, 64, 153, 51, 201, 168, 139, 147, 12, 153};
			global::System.Guid guid = new global::System.Guid(b);
			riid = guid;
			m_ConnectionPointContainer.FindConnectionPoint(ref riid, out val);
			m_ConnectionPoint = (global::System.Runtime.InteropServices.UCOMIConnectionPoint)val;
			m_aEventSinkHelpers = new global::System.Collections.ArrayList();
		}

		/// <summary>
		/// This provider has a single event, so its list holds only BuildMenu helpers, and removing
		/// the last handler always releases the connection point.
		/// </summary>
		public event ISEShortCutMenuEvents_BuildMenuEventHandler BuildMenu
		{
			add
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					ISEShortCutMenuEvents_SinkHelper iSEShortCutMenuEvents_SinkHelper = new ISEShortCutMenuEvents_SinkHelper();
					int pdwCookie = 0;
					// Advise first, then the delegate; a BuildMenu call in between returns null
					// arrays.
					m_ConnectionPoint.Advise(iSEShortCutMenuEvents_SinkHelper, out pdwCookie);
					iSEShortCutMenuEvents_SinkHelper.m_dwCookie = pdwCookie;
					iSEShortCutMenuEvents_SinkHelper.m_BuildMenuDelegate = value;
					m_aEventSinkHelpers.Add(iSEShortCutMenuEvents_SinkHelper);
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
			remove
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					// A null list gives a count of zero, so removing from a disconnected provider
					// is a no-op.
					int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
					int num = 0;
					if (0 < count)
					{
						while (true)
						{
							ISEShortCutMenuEvents_SinkHelper iSEShortCutMenuEvents_SinkHelper = (ISEShortCutMenuEvents_SinkHelper)m_aEventSinkHelpers[num];
							if (iSEShortCutMenuEvents_SinkHelper.m_BuildMenuDelegate != null && iSEShortCutMenuEvents_SinkHelper.m_BuildMenuDelegate.Equals(value))
							{
								m_aEventSinkHelpers.RemoveAt(num);
								m_ConnectionPoint.Unadvise(iSEShortCutMenuEvents_SinkHelper.m_dwCookie);
								// count is the size before RemoveAt, so count 1 means the list is
								// now empty.
								if (count <= 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}
							if (++num >= count)
							{
								break;
							}
						}
					}
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Stores the container only; the connection is made lazily by the first add.
		/// </summary>
		public ISEShortCutMenuEvents_EventProvider(object container)
		{
			m_ConnectionPointContainer = (global::System.Runtime.InteropServices.UCOMIConnectionPointContainer)container;
		}

		/// <summary>
		/// Only suppresses finalization; subscriptions remain until each handler is removed.
		/// </summary>
		public void Dispose()
		{
			global::System.GC.SuppressFinalize(this);
		}
	}

	/// <summary>
	/// Exposed to COM through ISECommandBarButtonEvents. The provider gives each helper one of the
	/// three delegates.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class ISECommandBarButtonEvents_SinkHelper : ISECommandBarButtonEvents
	{
		public ISECommandBarButtonEvents_UpdateUIEventHandler m_UpdateUIDelegate;

		public ISECommandBarButtonEvents_HelpEventHandler m_HelpDelegate;

		public ISECommandBarButtonEvents_ClickEventHandler m_ClickDelegate;

		/// <summary>
		/// Cookie returned by Advise and used later to Unadvise this helper.
		/// </summary>
		public int m_dwCookie;

		/// <summary>
		/// Takes no arguments; with no handler, the call returns at once.
		/// </summary>
		public void UpdateUI()
		{
			if (m_UpdateUIDelegate != null)
			{
				m_UpdateUIDelegate();
			}
		}

		/// <summary>
		/// Passes TopicID and ContextId to the handler unchanged, by value.
		/// </summary>
		public void Help(int TopicID, int ContextId)
		{
			if (m_HelpDelegate != null)
			{
				m_HelpDelegate(TopicID, ContextId);
			}
		}

		public void Click()
		{
			if (m_ClickDelegate != null)
			{
				m_ClickDelegate();
			}
		}

		/// <summary>
		/// Internal constructor; the fields start with the same values they would have by default.
		/// </summary>
		internal ISECommandBarButtonEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_UpdateUIDelegate = null;
			m_HelpDelegate = null;
			m_ClickDelegate = null;
		}
	}

	internal sealed partial class ISECommandBarButtonEvents_EventProvider : ISECommandBarButtonEvents_Event, global::System.IDisposable
	{
		/// <summary>
		/// Container from the constructor, used only during Init.
		/// </summary>
		private global::System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;

		/// <summary>
		/// One list shared by the UpdateUI, Help and Click subscriptions.
		/// </summary>
		private global::System.Collections.ArrayList m_aEventSinkHelpers;

		private global::System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Looks up the button-event connection point and starts a new helper list; it is called
		/// under the lock only while no connection point is held.
		/// </summary>
		private void Init()
		{
			global::System.Runtime.InteropServices.UCOMIConnectionPoint val = default(global::System.Runtime.InteropServices.UCOMIConnectionPoint);
			global::System.Guid riid = global::System.Guid.Empty;
			// Sixteen-byte interface ID for the button event interface.
			byte[] b = new byte[16] {240, 49, 24, 90, 164, 157, 209, 17, 186, 152, 8, 0, 54, 35, 6, 2};
			global::System.Guid guid = new global::System.Guid(b);
			riid = guid;
			m_ConnectionPointContainer.FindConnectionPoint(ref riid, out val);
			m_ConnectionPoint = (global::System.Runtime.InteropServices.UCOMIConnectionPoint)val;
			m_aEventSinkHelpers = new global::System.Collections.ArrayList();
		}

		/// <summary>
		/// Each UpdateUI handler becomes its own helper and subscription.
		/// </summary>
		public event ISECommandBarButtonEvents_UpdateUIEventHandler UpdateUI
		{
			add
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					ISECommandBarButtonEvents_SinkHelper iSECommandBarButtonEvents_SinkHelper = new ISECommandBarButtonEvents_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(iSECommandBarButtonEvents_SinkHelper, out pdwCookie);
					iSECommandBarButtonEvents_SinkHelper.m_dwCookie = pdwCookie;
					iSECommandBarButtonEvents_SinkHelper.m_UpdateUIDelegate = value;
					m_aEventSinkHelpers.Add(iSECommandBarButtonEvents_SinkHelper);
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
			remove
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
					int num = 0;
					if (0 < count)
					{
						while (true)
						{
							ISECommandBarButtonEvents_SinkHelper iSECommandBarButtonEvents_SinkHelper = (ISECommandBarButtonEvents_SinkHelper)m_aEventSinkHelpers[num];
							// Only the UpdateUI field is compared. Help and Click helpers in the
							// same list are passed over.
							if (iSECommandBarButtonEvents_SinkHelper.m_UpdateUIDelegate != null && iSECommandBarButtonEvents_SinkHelper.m_UpdateUIDelegate.Equals(value))
							{
								m_aEventSinkHelpers.RemoveAt(num);
								m_ConnectionPoint.Unadvise(iSECommandBarButtonEvents_SinkHelper.m_dwCookie);
								// Teardown depends on the combined count of all three button
								// events.
								if (count <= 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}
							if (++num >= count)
							{
								break;
							}
						}
					}
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Help handlers follow the same add and remove pattern as UpdateUI.
		/// </summary>
		public event ISECommandBarButtonEvents_HelpEventHandler Help
		{
			add
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					ISECommandBarButtonEvents_SinkHelper iSECommandBarButtonEvents_SinkHelper = new ISECommandBarButtonEvents_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(iSECommandBarButtonEvents_SinkHelper, out pdwCookie);
					iSECommandBarButtonEvents_SinkHelper.m_dwCookie = pdwCookie;
					iSECommandBarButtonEvents_SinkHelper.m_HelpDelegate = value;
					m_aEventSinkHelpers.Add(iSECommandBarButtonEvents_SinkHelper);
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
			remove
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
					int num = 0;
					if (0 < count)
					{
						while (true)
						{
							ISECommandBarButtonEvents_SinkHelper iSECommandBarButtonEvents_SinkHelper = (ISECommandBarButtonEvents_SinkHelper)m_aEventSinkHelpers[num];
							// Stops at the first Help helper whose delegate equals value.
							if (iSECommandBarButtonEvents_SinkHelper.m_HelpDelegate != null && iSECommandBarButtonEvents_SinkHelper.m_HelpDelegate.Equals(value))
							{
								m_aEventSinkHelpers.RemoveAt(num);
								m_ConnectionPoint.Unadvise(iSECommandBarButtonEvents_SinkHelper.m_dwCookie);
								if (count <= 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}
							if (++num >= count)
							{
								break;
							}
						}
					}
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Click handlers are subscribed one helper each; adding the same delegate twice makes it
		/// run twice per click.
		/// </summary>
		public event ISECommandBarButtonEvents_ClickEventHandler Click
		{
			add
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					ISECommandBarButtonEvents_SinkHelper iSECommandBarButtonEvents_SinkHelper = new ISECommandBarButtonEvents_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(iSECommandBarButtonEvents_SinkHelper, out pdwCookie);
					iSECommandBarButtonEvents_SinkHelper.m_dwCookie = pdwCookie;
					iSECommandBarButtonEvents_SinkHelper.m_ClickDelegate = value;
					m_aEventSinkHelpers.Add(iSECommandBarButtonEvents_SinkHelper);
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
			remove
			{
				global::System.Threading.Monitor.Enter(this);
				try
				{
					int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
					int num = 0;
					if (0 < count)
					{
						while (true)
						{
							ISECommandBarButtonEvents_SinkHelper iSECommandBarButtonEvents_SinkHelper = (ISECommandBarButtonEvents_SinkHelper)m_aEventSinkHelpers[num];
							// Only the first equal Click delegate is unsubscribed, so a handler
							// added twice needs two removes.
							if (iSECommandBarButtonEvents_SinkHelper.m_ClickDelegate != null && iSECommandBarButtonEvents_SinkHelper.m_ClickDelegate.Equals(value))
							{
								m_aEventSinkHelpers.RemoveAt(num);
								m_ConnectionPoint.Unadvise(iSECommandBarButtonEvents_SinkHelper.m_dwCookie);
								if (count <= 1)
								{
									Marshal.ReleaseComObject(m_ConnectionPoint);
									m_ConnectionPoint = null;
									m_aEventSinkHelpers = null;
								}
								break;
							}
							if (++num >= count)
							{
								break;
							}
						}
					}
				}
				finally
				{
					global::System.Threading.Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Casting here fails early if the object is not a connection-point container.
		/// </summary>
		public ISECommandBarButtonEvents_EventProvider(object container)
		{
			m_ConnectionPointContainer = (global::System.Runtime.InteropServices.UCOMIConnectionPointContainer)container;
		}

		/// <summary>
		/// Only suppresses finalization; it does not touch existing subscriptions.
		/// </summary>
		public void Dispose()
		{
			global::System.GC.SuppressFinalize(this);
		}
	}

	/// <summary>
	/// Forwards three member-document callbacks to their delegates. Any callback whose delegate is
	/// null does nothing.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class ISEFamilyOfPartsExEvents_SinkHelper : ISEFamilyOfPartsExEvents
	{
		public ISEFamilyOfPartsExEvents_BeforeMemberDocumentDeletedEventHandler m_BeforeMemberDocumentDeletedDelegate;

		public ISEFamilyOfPartsExEvents_AfterMemberDocumentRenamedEventHandler m_AfterMemberDocumentRenamedDelegate;

		public ISEFamilyOfPartsExEvents_AfterMemberDocumentCreatedEventHandler m_AfterMemberDocumentCreatedDelegate;

		/// <summary>
		/// Cookie slot for the Advise result tied to this helper.
		/// </summary>
		public int m_dwCookie;

		/// <summary>
		/// Passes the member document object to the handler as received.
		/// </summary>
		public void BeforeMemberDocumentDeleted(object MemberDocument)
		{
			if (m_BeforeMemberDocumentDeletedDelegate != null)
			{
				m_BeforeMemberDocumentDeletedDelegate(MemberDocument);
			}
		}

		/// <summary>
		/// The new name and the document go to the handler by value, so the handler cannot send
		/// anything back.
		/// </summary>
		public void AfterMemberDocumentRenamed(object MemberDocument, string NewMemberDocumentName)
		{
			if (m_AfterMemberDocumentRenamedDelegate != null)
			{
				m_AfterMemberDocumentRenamedDelegate(MemberDocument, NewMemberDocumentName);
			}
		}

		/// <summary>
		/// NewCopy is forwarded unchanged with the document.
		/// </summary>
		public void AfterMemberDocumentCreated(object MemberDocument, bool NewCopy)
		{
			if (m_AfterMemberDocumentCreatedDelegate != null)
			{
				m_AfterMemberDocumentCreatedDelegate(MemberDocument, NewCopy);
			}
		}

		/// <summary>
		/// Starts with no handlers and a zero cookie, the same values the fields would have by
		/// default.
		/// </summary>
		internal ISEFamilyOfPartsExEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_BeforeMemberDocumentDeletedDelegate = null;
			m_AfterMemberDocumentRenamedDelegate = null;
			m_AfterMemberDocumentCreatedDelegate = null;
		}
	}
}
