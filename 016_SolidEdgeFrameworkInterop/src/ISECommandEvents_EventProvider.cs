/*
 * Maps .NET subscriptions for seven command callbacks onto a single COM connection point. Nothing
 * connects until the first add_ call, which runs Init to find the connection point for a fixed
 * interface GUID and to create an empty helper list. Each add_ call advises a new
 * ISECommandEvents_SinkHelper holding only that one delegate and its cookie. Each remove_ call
 * unadvises the first helper whose delegate for that event equals the argument. When the removed
 * helper was the last one, the connection point is released and both fields are nulled, so the
 * cycle can start over, and all of these changes run under a lock on the provider instance.
 */
using System;
using Runtime = global::System.Runtime;
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;
    
    
    internal sealed partial class ISECommandEvents_EventProvider : ISECommandEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Assigned by the constructor and used only by Init to obtain the connection point.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one helper per active subscription, across all seven events. It is null both
        /// before the first add_ and after the last remove_.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Stays non-null from a successful Init until the remove_ call that empties the helper
        /// list; a null value is what triggers Init on the next add_.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Must be called with the monitor held and m_ConnectionPoint null, as each add_ does. If
        /// the lookup throws, the fields stay as they were and the provider remains unconnected.
        /// </summary>
        void Init()
        {


            System.Runtime.InteropServices.UCOMIConnectionPoint pCP = null;
            // These sixteen bytes build the interface GUID passed to FindConnectionPoint;
            // System.Guid requires exactly 16 bytes here.
            byte[] tempArray = new byte[] {
                        71,
                        107,
                        70,
                        25,
                        16,
                        42,
                        209,
                        17,
                        186,
                        46,
                        8,
                        0,
                        54,
                        35,
                        6,
                        2};
            System.Guid tempGUID = new System.Guid(tempArray);
            m_ConnectionPointContainer.FindConnectionPoint(ref tempGUID, out pCP);
            // The connection point is stored before the list is created, and both are non-null
            // once Init succeeds.
            m_ConnectionPoint = pCP;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Registers one KeyUp handler. Every call makes a fresh helper, even for a delegate that
        /// is already registered, so duplicates receive the event more than once.
        /// </summary>
        public void add_KeyUp(global::SolidEdge.Framework.Interop.ISECommandEvents_KeyUpEventHandler eventSink)
        {
            // Locking on the provider makes the check for a null connection point and the later
            // Add one atomic step, so two threads cannot both run Init.
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper EventSinkHelper = new global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper();
                int cookie = 0;
                // If Advise throws, the helper is dropped before it reaches the list, and the
                // finally block still releases the lock.
                m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
                EventSinkHelper.m_dwCookie = cookie;
                // Assigned after Advise, so any callback that arrives before this point finds the
                // delegate null and is not forwarded.
                EventSinkHelper.m_KeyUpDelegate = eventSink;
                
                this.m_aEventSinkHelpers.Add(EventSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes at most one KeyUp subscription: the first helper whose KeyUp delegate equals
        /// eventSink. An unknown delegate, or a call before any add_, leaves everything unchanged.
        /// </summary>
        public void remove_KeyUp(global::SolidEdge.Framework.Interop.ISECommandEvents_KeyUpEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // A null list counts as zero entries, which also keeps the loop from touching a
                // null m_ConnectionPoint.
                int len = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; (i < len); i = (i + 1))
                {
                    global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper helper = ((global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                    if (((helper.m_KeyUpDelegate != null) 
                                && helper.m_KeyUpDelegate.Equals(eventSink)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        // Unadvise uses the cookie stored when this helper was advised, so each
                        // subscription is disconnected on its own without affecting the others.
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // The test uses the count from before RemoveAt. For example, with three
                        // helpers, removing one sees len 3 and keeps the connection, and only the
                        // removal that starts with len 1 releases it.
                        if ((len == 1))
                        {
                            // Once the connection point is released and both fields are nulled,
                            // the next add_ for any command event has to run Init again.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        // Stopping at the first match keeps i valid after RemoveAt and leaves
                        // duplicate subscriptions in place.
                        break;
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// The helper stores only the KeyPress delegate, so it ignores the other command callbacks
        /// it is advised for.
        /// </summary>
        public void add_KeyPress(global::SolidEdge.Framework.Interop.ISECommandEvents_KeyPressEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper EventSinkHelper = new global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
                EventSinkHelper.m_dwCookie = cookie;
                EventSinkHelper.m_KeyPressDelegate = eventSink;
                
                this.m_aEventSinkHelpers.Add(EventSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches on m_KeyPressDelegate; helpers made for other events hold null there and are
        /// passed over.
        /// </summary>
        public void remove_KeyPress(global::SolidEdge.Framework.Interop.ISECommandEvents_KeyPressEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int len = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; (i < len); i = (i + 1))
                {
                    global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper helper = ((global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                    if (((helper.m_KeyPressDelegate != null) 
                                && helper.m_KeyPressDelegate.Equals(eventSink)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if ((len == 1))
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
        
        /// <summary>
        /// Shares the connection point with the other events and reuses it when it is already live,
        /// skipping Init.
        /// </summary>
        public void add_KeyDown(global::SolidEdge.Framework.Interop.ISECommandEvents_KeyDownEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper EventSinkHelper = new global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
                EventSinkHelper.m_dwCookie = cookie;
                EventSinkHelper.m_KeyDownDelegate = eventSink;
                
                this.m_aEventSinkHelpers.Add(EventSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removing the last helper, whatever event it serves, releases the connection point for
        /// every event.
        /// </summary>
        public void remove_KeyDown(global::SolidEdge.Framework.Interop.ISECommandEvents_KeyDownEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int len = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; (i < len); i = (i + 1))
                {
                    global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper helper = ((global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                    if (((helper.m_KeyDownDelegate != null) 
                                && helper.m_KeyDownDelegate.Equals(eventSink)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if ((len == 1))
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
        
        /// <summary>
        /// Idle subscriptions follow the same steps: connect if needed, advise a new helper, then
        /// record its cookie and delegate.
        /// </summary>
        public void add_Idle(global::SolidEdge.Framework.Interop.ISECommandEvents_IdleEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper EventSinkHelper = new global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
                EventSinkHelper.m_dwCookie = cookie;
                EventSinkHelper.m_IdleDelegate = eventSink;
                
                this.m_aEventSinkHelpers.Add(EventSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Equals on delegates compares target and method, so a different delegate instance
        /// wrapping the same method also removes this subscription.
        /// </summary>
        public void remove_Idle(global::SolidEdge.Framework.Interop.ISECommandEvents_IdleEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int len = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; (i < len); i = (i + 1))
                {
                    global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper helper = ((global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                    if (((helper.m_IdleDelegate != null) 
                                && helper.m_IdleDelegate.Equals(eventSink)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if ((len == 1))
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
        
        /// <summary>
        /// Each Terminate handler gets its own cookie, so it can be unadvised without affecting
        /// handlers for other events.
        /// </summary>
        public void add_Terminate(global::SolidEdge.Framework.Interop.ISECommandEvents_TerminateEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper EventSinkHelper = new global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
                EventSinkHelper.m_dwCookie = cookie;
                EventSinkHelper.m_TerminateDelegate = eventSink;
                
                this.m_aEventSinkHelpers.Add(EventSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// A Terminate delegate that was never added makes the loop run to the end without any
        /// change.
        /// </summary>
        public void remove_Terminate(global::SolidEdge.Framework.Interop.ISECommandEvents_TerminateEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int len = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; (i < len); i = (i + 1))
                {
                    global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper helper = ((global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                    if (((helper.m_TerminateDelegate != null) 
                                && helper.m_TerminateDelegate.Equals(eventSink)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if ((len == 1))
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
        
        /// <summary>
        /// If Init fails, m_ConnectionPoint stays null and the exception leaves through the finally
        /// block with the lock released.
        /// </summary>
        public void add_Deactivate(global::SolidEdge.Framework.Interop.ISECommandEvents_DeactivateEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper EventSinkHelper = new global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
                EventSinkHelper.m_dwCookie = cookie;
                EventSinkHelper.m_DeactivateDelegate = eventSink;
                
                this.m_aEventSinkHelpers.Add(EventSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// The break after RemoveAt is required, because the loop bound len is not updated after an
        /// item is removed.
        /// </summary>
        public void remove_Deactivate(global::SolidEdge.Framework.Interop.ISECommandEvents_DeactivateEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int len = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; (i < len); i = (i + 1))
                {
                    global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper helper = ((global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                    if (((helper.m_DeactivateDelegate != null) 
                                && helper.m_DeactivateDelegate.Equals(eventSink)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if ((len == 1))
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
        
        /// <summary>
        /// Returns only after the helper is both advised and added to the list, so a later remove_
        /// can find it.
        /// </summary>
        public void add_Activate(global::SolidEdge.Framework.Interop.ISECommandEvents_ActivateEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper EventSinkHelper = new global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
                EventSinkHelper.m_dwCookie = cookie;
                EventSinkHelper.m_ActivateDelegate = eventSink;
                
                this.m_aEventSinkHelpers.Add(EventSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// When this removes the final helper, the next Activate add_ looks up the connection point
        /// again from the stored container.
        /// </summary>
        public void remove_Activate(global::SolidEdge.Framework.Interop.ISECommandEvents_ActivateEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int len = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; (i < len); i = (i + 1))
                {
                    global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper helper = ((global::SolidEdge.Framework.Interop.ISECommandEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                    if (((helper.m_ActivateDelegate != null) 
                                && helper.m_ActivateDelegate.Equals(eventSink)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if ((len == 1))
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
        
        /// <summary>
        /// Casts immediately, so an argument that does not implement the container interface fails
        /// here instead of on the first add_.
        /// </summary>
        public ISECommandEvents_EventProvider(object pointContainer)
        {
			
			m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(pointContainer));
        }

        #region IDisposable Members

        /// <summary>
        /// Only suppresses finalization; connections are unadvised and released through the remove_
        /// methods alone.
        /// </summary>
        public void Dispose()
        {
            System.GC.SuppressFinalize(this);
        }
        #endregion
    }
}
