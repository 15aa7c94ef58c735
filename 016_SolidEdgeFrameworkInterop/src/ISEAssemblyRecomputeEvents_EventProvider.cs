/*
 * Turns .NET event subscriptions for five assembly recompute callbacks into COM connection-point
 * advisories. The constructor only stores the connection-point container, and the first add_ call
 * runs Init to look up one connection point by a fixed interface GUID. Each add_ call advises a
 * new sink helper that carries just that delegate and its cookie. Each remove_ call unadvises the
 * first helper holding an equal delegate, and when that helper was the last one it releases the
 * connection point so the next add_ starts again with Init. Every add_ and remove_ call runs under
 * a lock on the provider instance.
 */
using System;
using Runtime = global::System.Runtime;
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;
    
    
    internal sealed partial class ISEAssemblyRecomputeEvents_EventProvider : ISEAssemblyRecomputeEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Set once by the constructor, and queried by Init each time the connection point has to
        /// be looked up again.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink helper per subscription, in the order they were added. It is null before
        /// the first add_ and again after the last remove_, and the remove_ methods treat null as
        /// an empty list.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means not connected: each add_ checks this to decide whether Init must run, and the
        /// remove_ methods set it back to null after releasing it.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Runs from the add_ methods while the monitor is held and m_ConnectionPoint is null. If
        /// FindConnectionPoint throws, neither field is assigned, so the provider stays unconnected
        /// and a later add_ tries again.
        /// </summary>
        void Init()
        {


            System.Runtime.InteropServices.UCOMIConnectionPoint pCP = null;
            // These sixteen bytes form the GUID of the event interface whose connection point is
            // requested; the Guid(byte[]) constructor needs exactly 16 bytes.
            byte[] tempArray = new byte[] {
                        189,
                        247,
                        101,
                        248,
                        73,
                        141,
                        211,
                        17,
                        163,
                        230,
                        0,
                        4,
                        172,
                        150,
                        154,
                        93};
            System.Guid tempGUID = new System.Guid(tempArray);
            m_ConnectionPointContainer.FindConnectionPoint(ref tempGUID, out pCP);
            m_ConnectionPoint = pCP;
            // Init runs only while m_ConnectionPoint is null, which is also when the list is null,
            // so no live helpers are lost by creating a new list here.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Adding the same delegate twice creates two helpers with two cookies, so the handler is
        /// then called twice for each AfterModify.
        /// </summary>
        public void add_AfterModify(global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_AfterModifyEventHandler eventSink)
        {
            // The lock keeps Init, the list and the connection point changing together, and the
            // finally block releases it even if Init or Advise throws.
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper EventSinkHelper = new global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper();
                int cookie = 0;
                // Advise runs before the helper is stored, so if it throws the list is left
                // unchanged. The returned cookie is the value Unadvise needs later.
                m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
                EventSinkHelper.m_dwCookie = cookie;
                // The delegate is set only after Advise, so a callback that arrives in between
                // finds it null and the helper ignores it.
                EventSinkHelper.m_AfterModifyDelegate = eventSink;
                
                this.m_aEventSinkHelpers.Add(EventSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Delegates are compared with Equals, so a separately built delegate for the same target
        /// and method still matches. Only the first match is removed, and a delegate that was never
        /// added is ignored.
        /// </summary>
        public void remove_AfterModify(global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_AfterModifyEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // Before any add_ or after the last remove_ the list is null, which counts as
                // empty: the loop is skipped and m_ConnectionPoint is never touched.
                int len = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; (i < len); i = (i + 1))
                {
                    global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper helper = ((global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                    // Helpers created for other events hold null in this field and are skipped.
                    if (((helper.m_AfterModifyDelegate != null) 
                                && helper.m_AfterModifyDelegate.Equals(eventSink)))
                    {
                        m_aEventSinkHelpers.RemoveAt(i);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // len is the count before RemoveAt, so 1 means the list is now empty. With
                        // two subscribers, the first removal sees len 2 and keeps the connection,
                        // and the second sees len 1 and releases it.
                        if ((len == 1))
                        {
                            // Releasing the connection point and nulling both fields returns the
                            // provider to its unconnected state, so the next add_ of any event
                            // runs Init again.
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
        /// The new helper carries only the BeforeDelete delegate, and its other delegate fields
        /// stay null, so it ignores the other callbacks the source sends to it.
        /// </summary>
        public void add_BeforeDelete(global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_BeforeDeleteEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper EventSinkHelper = new global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
                EventSinkHelper.m_dwCookie = cookie;
                EventSinkHelper.m_BeforeDeleteDelegate = eventSink;
                
                this.m_aEventSinkHelpers.Add(EventSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches on m_BeforeDeleteDelegate. Removing the last remaining helper releases the
        /// connection point, whichever event that helper served.
        /// </summary>
        public void remove_BeforeDelete(global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_BeforeDeleteEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int len = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; (i < len); i = (i + 1))
                {
                    global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper helper = ((global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                    if (((helper.m_BeforeDeleteDelegate != null) 
                                && helper.m_BeforeDeleteDelegate.Equals(eventSink)))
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
        /// Each AfterAdd subscription gets its own helper and cookie but shares the single
        /// connection point with every other event of this provider.
        /// </summary>
        public void add_AfterAdd(global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_AfterAddEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper EventSinkHelper = new global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
                EventSinkHelper.m_dwCookie = cookie;
                EventSinkHelper.m_AfterAddDelegate = eventSink;
                
                this.m_aEventSinkHelpers.Add(EventSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// A second identical AfterAdd subscription stays advised until it is removed by its own
        /// call.
        /// </summary>
        public void remove_AfterAdd(global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_AfterAddEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int len = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; (i < len); i = (i + 1))
                {
                    global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper helper = ((global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                    if (((helper.m_AfterAddDelegate != null) 
                                && helper.m_AfterAddDelegate.Equals(eventSink)))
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
        /// When the connection point is already live, Init is skipped and only a new helper is
        /// advised.
        /// </summary>
        public void add_AfterRecompute(global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_AfterRecomputeEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper EventSinkHelper = new global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
                EventSinkHelper.m_dwCookie = cookie;
                EventSinkHelper.m_AfterRecomputeDelegate = eventSink;
                
                this.m_aEventSinkHelpers.Add(EventSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        public void remove_AfterRecompute(global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_AfterRecomputeEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int len = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; (i < len); i = (i + 1))
                {
                    global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper helper = ((global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                    if (((helper.m_AfterRecomputeDelegate != null) 
                                && helper.m_AfterRecomputeDelegate.Equals(eventSink)))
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
        /// If Advise fails for BeforeRecompute, the earlier subscriptions and the list are left
        /// unchanged.
        /// </summary>
        public void add_BeforeRecompute(global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_BeforeRecomputeEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper EventSinkHelper = new global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(EventSinkHelper, out cookie);
                EventSinkHelper.m_dwCookie = cookie;
                EventSinkHelper.m_BeforeRecomputeDelegate = eventSink;
                
                this.m_aEventSinkHelpers.Add(EventSinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        public void remove_BeforeRecompute(global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_BeforeRecomputeEventHandler eventSink)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int len = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                for (int i = 0; (i < len); i = (i + 1))
                {
                    global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper helper = ((global::SolidEdge.Framework.Interop.ISEAssemblyRecomputeEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                    if (((helper.m_BeforeRecomputeDelegate != null) 
                                && helper.m_BeforeRecomputeDelegate.Equals(eventSink)))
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
        /// The cast happens here, so an object that does not implement the container interface
        /// fails at construction rather than on the first add_. No connection is made until an add_
        /// call.
        /// </summary>
        public ISEAssemblyRecomputeEvents_EventProvider(object pointContainer)
        {
			
			m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(pointContainer));
        }

        #region IDisposable Members

        /// <summary>
        /// Only suppresses finalization; helpers are unadvised, and the connection point released,
        /// only through the remove_ methods.
        /// </summary>
        public void Dispose()
        {
            System.GC.SuppressFinalize(this);
        }
        #endregion
    }
}
