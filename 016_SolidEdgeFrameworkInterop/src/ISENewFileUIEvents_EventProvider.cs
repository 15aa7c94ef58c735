/*
 * Exposes one new-file UI event by advising a COM connection point on the container given to the
 * constructor. Each add locks the provider, looks up the connection point when none is held, and
 * registers a new sink helper that holds only that handler and its cookie. Each remove unadvises
 * the first matching helper. When that helper was the last one, it releases the connection point
 * and forgets the list, so the next add reconnects.
 */
using System;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{

    internal sealed partial class ISENewFileUIEvents_EventProvider : ISENewFileUIEvents_Event, IDisposable
    {
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        private System.Collections.ArrayList m_aEventSinkHelpers;
        private UCOMIConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Runs under the add method's lock, only when no connection point is held, and starts an
        /// empty helper list.
        /// </summary>
        private void Init()
        {
            UCOMIConnectionPoint pCP = null;
            Guid tmp = new Guid(new byte[] { 0xa7, 0x88, 0x8a, 0x76, 0x17, 0xc4, 0x3a, 0x45, 0xa7, 12, 250, 0x29, 0x23, 0x79, 0xc1, 0x48 });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmp, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        public void add_OnNewFileUI(ISENewFileUIEvents_OnNewFileUIEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ISENewFileUIEvents_SinkHelper helper = new ISENewFileUIEvents_SinkHelper();
                Int32 cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // Each handler gets its own helper and cookie, so adding one twice means two
                // registrations and two removes.
                helper.m_OnNewFileUIDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        public void remove_OnNewFileUI(ISENewFileUIEvents_OnNewFileUIEventHandler eventHandler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // Nothing is subscribed, either before the first add or after the last remove.
                // Returning here touches no connection point.
                if (this.m_aEventSinkHelpers == null)
                {
                    return;
                }
                // n is taken before removal, so n <= 1 below means the helper being removed was
                // the only one.
                for (int i = 0, n = this.m_aEventSinkHelpers.Count; i < n; i++)
                {
                    ISENewFileUIEvents_SinkHelper helper = (ISENewFileUIEvents_SinkHelper)this.m_aEventSinkHelpers[i];
                    // Delegate equality compares target and method, so an equal delegate built
                    // separately still matches. Only the first match is removed.
                    if (((helper.m_OnNewFileUIDelegate != null) && helper.m_OnNewFileUIDelegate.Equals(eventHandler)))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (n <= 1)
                        {
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            // With both fields null, the next add runs Init and reconnects.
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
        public ISENewFileUIEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = (UCOMIConnectionPointContainer)container;
        }

        public void Dispose()
        {
            // Invokes Finalize through reflection, then stops the finalizer from running it again.
            this.GetType().GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            GC.SuppressFinalize(this);
        }
    }
}
