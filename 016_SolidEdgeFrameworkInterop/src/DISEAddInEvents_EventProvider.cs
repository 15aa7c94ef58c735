/*
 * Bridges .NET event subscriptions to a COM connection point for three add-in command events. Each
 * add_ method locates the connection point on first use, advises a new DISEAddInEvents_SinkHelper
 * that holds only the handler being added, and keeps that helper in a list shared by all three
 * events. Each remove_ method unadvises the first helper holding an equal delegate. When that
 * helper was the last one of any kind, it releases the connection point so the next add starts
 * over. Every add and remove locks on the provider instance, so these calls are serialized against
 * each other.
 */
using System;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{

    internal sealed partial class DISEAddInEvents_EventProvider : DISEAddInEvents_Event, IDisposable
    {
        /// <summary>
        /// Set once by the constructor and only read afterwards, by Init, when a connection point
        /// is needed.
        /// </summary>
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// One sink helper per live subscription, for all three events together. It is null before
        /// the first add and again after the last remove.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Acts as the connected flag: every add method runs Init whenever this is null.
        /// </summary>
        private UCOMIConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Runs under the caller's lock. It both looks up the connection point and starts an empty
        /// helper list, so after a full release the provider reconnects from scratch.
        /// </summary>
        private void Init()
        {
            UCOMIConnectionPoint pCP = null;
            // This GUID selects which connection point the container returns. FindConnectionPoint
            // takes it by ref.
            Guid tmp = new Guid(new byte[] { 0x45, 0x92, 0x53, 15, 0x16, 0x48, 210, 0x11, 0xb5, 0xac, 8, 0, 0x36, 0xe8, 0xb8, 2 });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmp, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        public void add_OnCommandUpdateUI(DISEAddInEvents_OnCommandUpdateUIEventHandler eventHandler)
        {
            // Locking on the provider serializes the lazy Init and the list changes with every
            // other add and remove on this instance.
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                // Each subscription gets its own sink and its own Advise. Adding the same handler
                // twice therefore delivers each event to it twice and needs two removes.
                DISEAddInEvents_SinkHelper helper = new DISEAddInEvents_SinkHelper();
                Int32 cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                // The cookie is stored on the helper because the matching remove passes it to
                // Unadvise.
                helper.m_dwCookie = cookie;
                // Assigned after Advise. A callback arriving in between finds a null delegate, and
                // the sink's null check skips it.
                helper.m_OnCommandUpdateUIDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        public void remove_OnCommandUpdateUI(DISEAddInEvents_OnCommandUpdateUIEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // n is the count before any removal. A null list, as before the first add, gives n
                // = 0 and the method does nothing.
                for (int i = 0, n = this.m_aEventSinkHelpers == null ? 0 : this.m_aEventSinkHelpers.Count; i < n; i++)
                {
                    DISEAddInEvents_SinkHelper helper = (DISEAddInEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                    // Delegate equality compares target and method, so a separately built but
                    // equal delegate still matches. Only the first match is removed.
                    if (((helper.m_OnCommandUpdateUIDelegate != null) && helper.m_OnCommandUpdateUIDelegate.Equals(eventHandler)))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // n counts helpers of all three events, so this is true only when the
                        // removed helper was the last one. With two handlers added, the first
                        // remove sees n = 2 and keeps the connection; the second sees n = 1 and
                        // releases it.
                        if (n <= 1)
                        {
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            // Nulling both fields returns the provider to its initial state, so a
                            // later add runs Init again.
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
        /// Same steps as add_OnCommandUpdateUI, except the handler goes into the help slot and the
        /// other two slots of the helper stay null.
        /// </summary>
        public void add_OnCommandHelp(DISEAddInEvents_OnCommandHelpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                DISEAddInEvents_SinkHelper helper = new DISEAddInEvents_SinkHelper();
                Int32 cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnCommandHelpDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        public void remove_OnCommandHelp(DISEAddInEvents_OnCommandHelpEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                for (int i = 0, n = this.m_aEventSinkHelpers == null ? 0 : this.m_aEventSinkHelpers.Count; i < n; i++)
                {
                    DISEAddInEvents_SinkHelper helper = (DISEAddInEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                    if (((helper.m_OnCommandHelpDelegate != null) && helper.m_OnCommandHelpDelegate.Equals(eventHandler)))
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
        /// The new helper's other two slots stay null, so any other callback reaching this sink is
        /// dropped by its null checks.
        /// </summary>
        public void add_OnCommand(DISEAddInEvents_OnCommandEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                DISEAddInEvents_SinkHelper helper = new DISEAddInEvents_SinkHelper();
                Int32 cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnCommandDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        public void remove_OnCommand(DISEAddInEvents_OnCommandEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                for (int i = 0, n = this.m_aEventSinkHelpers == null ? 0 : this.m_aEventSinkHelpers.Count; i < n; i++)
                {
                    DISEAddInEvents_SinkHelper helper = (DISEAddInEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                    if (((helper.m_OnCommandDelegate != null) && helper.m_OnCommandDelegate.Equals(eventHandler)))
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
        public DISEAddInEvents_EventProvider(object container)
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
