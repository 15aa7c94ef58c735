/*
 * Maps six .NET mouse events onto one COM connection point found on the container given to the
 * constructor. Subscribing to any of them locks the provider, looks up the connection point on
 * first use, and advises a new ISEMouseEvents_SinkHelper whose only filled delegate is the handler
 * being added. All subscriptions, whatever the event, share a single helper list and a single
 * connection point. Unsubscribing removes the first helper whose delegate for that event equals
 * the handler and unadvises it. Once no helper remains, it releases the connection point so a
 * later subscription reconnects.
 */
using System;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{

    internal sealed partial class ISEMouseEvents_EventProvider : ISEMouseEvents_Event, IDisposable
    {
        /// <summary>
        /// Supplied by the constructor and used only by Init to look up the mouse-event connection
        /// point.
        /// </summary>
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Shared by all six events: one entry per active subscription, in the order added. It is
        /// null while disconnected.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Acts as the connected flag: every add method runs Init whenever this is null.
        /// </summary>
        private UCOMIConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Called by each add method under the lock when no connection point is held. It looks the
        /// point up and starts an empty helper list.
        /// </summary>
        private void Init()
        {
            UCOMIConnectionPoint pCP = null;
            // This GUID identifies which outgoing interface's connection point the container
            // should return.
            Guid tmp = new Guid(new byte[] { 0x48, 0x6b, 0x46, 0x19, 0x10, 0x2a, 0xd1, 0x11, 0xba, 0x2e, 8, 0, 0x36, 0x23, 6, 2 });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmp, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        public void add_MouseDrag(ISEMouseEvents_MouseDragEventHandler eventHandler)
        {
            // Entered before the null check, so two first subscriptions on different threads
            // cannot both run Init.
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                // A fresh sink per subscription. Its cookie belongs to this one handler, so
                // removing it later leaves other MouseDrag handlers connected.
                ISEMouseEvents_SinkHelper helper = new ISEMouseEvents_SinkHelper();
                Int32 cookie = 0;
                // Advise registers the sink with the COM source and returns the cookie that
                // Unadvise needs.
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_MouseDragDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        public void remove_MouseDrag(ISEMouseEvents_MouseDragEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // Evaluated once: n is the helper count for all six events before this call
                // changes the list.
                for (int i = 0, n = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count; i < n; i++)
                {
                    ISEMouseEvents_SinkHelper helper = (ISEMouseEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                    // Helpers for other mouse events have a null MouseDrag slot and are skipped,
                    // so a handler is removed only through the event it was added to.
                    if (((helper.m_MouseDragDelegate != null) && helper.m_MouseDragDelegate.Equals(eventHandler)))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // True only when the list held a single helper, the one just removed, so
                        // nothing remains subscribed.
                        if (n <= 1)
                        {
                            // Drops the wrapper's reference to the connection point. The container
                            // field is kept, so a later add can look the point up again.
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        // Stops after the first match, which also keeps i valid after RemoveAt
                        // shifts the list. A handler added twice needs two removes.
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
        /// Differs from add_MouseDrag only in filling the double-click slot of the new helper.
        /// </summary>
        public void add_MouseDblClick(ISEMouseEvents_MouseDblClickEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ISEMouseEvents_SinkHelper helper = new ISEMouseEvents_SinkHelper();
                Int32 cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_MouseDblClickDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one double-click subscription. For a handler that was never added, or before any
        /// add, nothing changes.
        /// </summary>
        public void remove_MouseDblClick(ISEMouseEvents_MouseDblClickEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                for (int i = 0, n = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count; i < n; i++)
                {
                    ISEMouseEvents_SinkHelper helper = (ISEMouseEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                    if (((helper.m_MouseDblClickDelegate != null) && helper.m_MouseDblClickDelegate.Equals(eventHandler)))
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

        public void add_MouseClick(ISEMouseEvents_MouseClickEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ISEMouseEvents_SinkHelper helper = new ISEMouseEvents_SinkHelper();
                Int32 cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // Only the click slot of this helper is set, which lets remove_MouseClick tell its
                // helpers apart from those of the other five events.
                helper.m_MouseClickDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Scans in insertion order, so with the same handler subscribed twice the earlier
        /// subscription is removed first.
        /// </summary>
        public void remove_MouseClick(ISEMouseEvents_MouseClickEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                for (int i = 0, n = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count; i < n; i++)
                {
                    ISEMouseEvents_SinkHelper helper = (ISEMouseEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                    // Delegate equality compares target and method, so a separately created
                    // delegate for the same method and object still matches.
                    if (((helper.m_MouseClickDelegate != null) && helper.m_MouseClickDelegate.Equals(eventHandler)))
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
        /// Each MouseMove subscription costs a separate Advise and cookie, so two handlers mean two
        /// registrations with the COM source.
        /// </summary>
        public void add_MouseMove(ISEMouseEvents_MouseMoveEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ISEMouseEvents_SinkHelper helper = new ISEMouseEvents_SinkHelper();
                Int32 cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_MouseMoveDelegate = eventHandler;
                // Added only after Advise returns. If Advise throws, no entry is recorded, and the
                // finally block still releases the lock.
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        public void remove_MouseMove(ISEMouseEvents_MouseMoveEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // A null list, before the first add or after the last remove, makes n zero, so the
                // loop and the release below are skipped.
                for (int i = 0, n = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count; i < n; i++)
                {
                    ISEMouseEvents_SinkHelper helper = (ISEMouseEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                    if (((helper.m_MouseMoveDelegate != null) && helper.m_MouseMoveDelegate.Equals(eventHandler)))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (n <= 1)
                        {
                            // Example: adding a MouseDown and a MouseUp handler gives two helpers.
                            // Removing MouseUp sees n = 2 and keeps the connection; removing
                            // MouseDown then sees n = 1 and releases it.
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            // Resetting both fields returns the provider to its state before the
                            // first add.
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
        /// Same flow as the other add methods, with the handler placed in the mouse-up slot.
        /// </summary>
        public void add_MouseUp(ISEMouseEvents_MouseUpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ISEMouseEvents_SinkHelper helper = new ISEMouseEvents_SinkHelper();
                Int32 cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_MouseUpDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        public void remove_MouseUp(ISEMouseEvents_MouseUpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                for (int i = 0, n = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count; i < n; i++)
                {
                    ISEMouseEvents_SinkHelper helper = (ISEMouseEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                    if (((helper.m_MouseUpDelegate != null) && helper.m_MouseUpDelegate.Equals(eventHandler)))
                    {
                        // The helper is taken out of the list first, and its cookie, stored at add
                        // time, then identifies the registration to Unadvise.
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
        /// Same flow once more, with the handler in the mouse-down slot.
        /// </summary>
        public void add_MouseDown(ISEMouseEvents_MouseDownEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ISEMouseEvents_SinkHelper helper = new ISEMouseEvents_SinkHelper();
                Int32 cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_MouseDownDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        public void remove_MouseDown(ISEMouseEvents_MouseDownEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                for (int i = 0, n = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count; i < n; i++)
                {
                    ISEMouseEvents_SinkHelper helper = (ISEMouseEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                    // Only helpers created by add_MouseDown have a non-null slot here.
                    if (((helper.m_MouseDownDelegate != null) && helper.m_MouseDownDelegate.Equals(eventHandler)))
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
        /// The cast requires the container to implement the connection-point container interface.
        /// If it does not, construction fails here rather than at the first add.
        /// </summary>
        public ISEMouseEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = (UCOMIConnectionPointContainer)container;
        }

        public void Dispose()
        {
            // Runs the type's Finalize method through reflection, then suppresses finalization so
            // that cleanup does not run a second time.
            this.GetType().GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            GC.SuppressFinalize(this);
        }
    }
}
