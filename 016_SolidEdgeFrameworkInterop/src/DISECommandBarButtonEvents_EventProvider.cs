/*
 * Connects three command bar button events (UpdateUI, Help and Click) to a COM connection point
 * found on the container given to the constructor. Subscribing locks the provider, performs the
 * lookup if no connection point is held, and advises a fresh DISECommandBarButtonEvents_SinkHelper
 * whose only filled slot is the new handler. All subscriptions share one helper list and one
 * connection point, whichever event they belong to. Unsubscribing unadvises the first helper with
 * an equal delegate for that event. When no helper remains, it releases the connection point and
 * drops the list.
 */
using System;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{

    internal sealed partial class DISECommandBarButtonEvents_EventProvider : DISECommandBarButtonEvents_Event, IDisposable
    {
        /// <summary>
        /// Provided once at construction and used only to look up the connection point.
        /// </summary>
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Entries are sink helpers in the order they were added, mixed across the three events.
        /// The field is null while disconnected.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means no Advise is active; add methods then call Init before advising.
        /// </summary>
        private UCOMIConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Always called with the lock held and only when no connection point is held, so replacing
        /// the helper list loses no live subscription.
        /// </summary>
        private void Init()
        {
            UCOMIConnectionPoint pCP = null;
            // This GUID tells the container which outgoing interface's connection point to hand
            // back.
            Guid tmp = new Guid(new byte[] { 6, 0xa5, 0x3d, 0x1d, 0xff, 0x9b, 0xd1, 0x11, 0xba, 150, 8, 0, 0x36, 0x23, 6, 2 });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmp, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        public void add_UpdateUI(DISECommandBarButtonEvents_UpdateUIEventHandler eventHandler)
        {
            // Taken before the null check, so two threads subscribing at once cannot both run
            // Init.
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                // One helper per handler means each handler has its own cookie and can be
                // unadvised without disturbing the others.
                DISECommandBarButtonEvents_SinkHelper helper = new DISECommandBarButtonEvents_SinkHelper();
                Int32 cookie = 0;
                // Registers the sink with the COM source and yields the cookie that
                // remove_UpdateUI later passes to Unadvise.
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // Set after Advise; until then the helper's UpdateUI finds a null delegate and
                // does nothing.
                helper.m_UpdateUIDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        public void remove_UpdateUI(DISECommandBarButtonEvents_UpdateUIEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // A null list gives n = 0, so removing before any add, or after everything was
                // removed, is a no-op.
                for (int i = 0, n = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count; i < n; i++)
                {
                    DISECommandBarButtonEvents_SinkHelper helper = (DISECommandBarButtonEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                    // Helpers added for Help or Click have a null UpdateUI slot and are skipped,
                    // so a handler is removed only through the event it was added to.
                    if (((helper.m_UpdateUIDelegate != null) && helper.m_UpdateUIDelegate.Equals(eventHandler)))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // n is the count before RemoveAt. A value of 1 means the list is now empty
                        // and no subscription needs the connection point.
                        if (n <= 1)
                        {
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            // With both fields null, the next add runs Init and reconnects.
                            this.m_aEventSinkHelpers = null;
                        }
                        // Stopping at the first match also avoids indexing past the shortened list
                        // after RemoveAt.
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
        /// Same flow as add_UpdateUI, with the handler placed in the Help slot.
        /// </summary>
        public void add_Help(DISECommandBarButtonEvents_HelpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                DISECommandBarButtonEvents_SinkHelper helper = new DISECommandBarButtonEvents_SinkHelper();
                Int32 cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_HelpDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        public void remove_Help(DISECommandBarButtonEvents_HelpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                for (int i = 0, n = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count; i < n; i++)
                {
                    DISECommandBarButtonEvents_SinkHelper helper = (DISECommandBarButtonEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                    if (((helper.m_HelpDelegate != null) && helper.m_HelpDelegate.Equals(eventHandler)))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (n <= 1)
                        {
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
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
        /// Same flow again, with the handler in the Click slot.
        /// </summary>
        public void add_Click(DISECommandBarButtonEvents_ClickEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                DISECommandBarButtonEvents_SinkHelper helper = new DISECommandBarButtonEvents_SinkHelper();
                Int32 cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ClickDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one Click subscription per call. A handler subscribed twice needs two calls.
        /// </summary>
        public void remove_Click(DISECommandBarButtonEvents_ClickEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                for (int i = 0, n = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count; i < n; i++)
                {
                    DISECommandBarButtonEvents_SinkHelper helper = (DISECommandBarButtonEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                    if (((helper.m_ClickDelegate != null) && helper.m_ClickDelegate.Equals(eventHandler)))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (n <= 1)
                        {
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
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
        /// The cast needs the container to support the connection-point container interface;
        /// otherwise construction fails here.
        /// </summary>
        public DISECommandBarButtonEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = (UCOMIConnectionPointContainer)container;
        }

        public void Dispose()
        {
            // Invokes Finalize through reflection, then suppresses the finalizer so it does not
            // run again.
            this.GetType().GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            GC.SuppressFinalize(this);
        }
    }
}
