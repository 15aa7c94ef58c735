/*
 * Connects .NET event handlers to a COM object's connection point so that handlers receive the COM
 * object's event callbacks. The provider finds the connection point lazily on the first handler
 * added, then wraps each handler in a sink helper, registers it with Advise and keeps the returned
 * cookie. Removing a handler looks up its sink, unregisters it with Unadvise, and releases the
 * connection point once no sinks remain. The application-events sink helper uses the same pattern:
 * one cookie field plus one delegate per callback, each callback forwarding to its delegate when
 * one is set.
 */
namespace SolidEdge.Framework.Interop
{
    #region ISECommandWindowEvents_EventProvider class
    internal sealed partial class ISECommandWindowEvents_EventProvider : ISECommandWindowEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Set once by the constructor; Init asks it for the connection point each time the
        /// provider starts from an empty state.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Sink helpers currently advised, in registration order; null both before the first add
        /// and after the last remove.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null until the first add and again after the last sink is removed; add_WindowProc uses
        /// this null check to decide whether Init must run.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Looks up the connection point and starts an empty sink list; called only from
        /// add_WindowProc, under the lock, whenever no connection point is held.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.UCOMIConnectionPoint pConnectionPoint = null;
            // Interface ID whose connection point is requested from the container.
            System.Guid casGuid = new System.Guid(new byte[] { 0xd7, 0xff, 0x60, 0x84, 0x24, 0x2a, 0xd1, 0x11, 0xba, 0x2e, 0x08, 0x00, 0x36, 0x23, 0x06, 0x02 });
            m_ConnectionPointContainer.FindConnectionPoint(ref casGuid, out pConnectionPoint);
            m_ConnectionPoint = pConnectionPoint;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        #region Event Interface Implementation
        public void add_WindowProc(ISECommandWindowEvents_WindowProcEventHandler handler)
        {
            // Locking on this instance serializes add and remove, so the list, the connection
            // point and the release-on-empty step never interleave.
            System.Threading.Monitor.Enter(this);
            try
            {
                // Re-runs Init after an earlier remove released everything, so handlers can be
                // attached again later.
                if (null == m_ConnectionPoint) Init();
                ISECommandWindowEvents_SinkHelper eventSink = new ISECommandWindowEvents_SinkHelper();
                int cookie = 0;
                // Advise hands the sink to the COM object and returns a cookie that identifies
                // this registration; it is stored because Unadvise needs it.
                m_ConnectionPoint.Advise(eventSink, out cookie);
                eventSink.m_dwCookie = cookie;
                eventSink.m_WindowProcDelegate = handler;
                // Each call adds a new sink, so adding the same handler twice gives two
                // registrations and two callbacks per event.
                m_aEventSinkHelpers.Add(eventSink);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        public void remove_WindowProc(ISECommandWindowEvents_WindowProcEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // Nothing has been added since construction or since the last release, so there is
                // nothing to remove.
                if (null == m_aEventSinkHelpers) return;
                int count = m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    ISECommandWindowEvents_SinkHelper eventSink = (ISECommandWindowEvents_SinkHelper)m_aEventSinkHelpers[index];
                    // Delegates compare by target and method, so an equal delegate instance
                    // matches; only the first matching sink is removed because of the break.
                    if ((null != eventSink.m_WindowProcDelegate) && (eventSink.m_WindowProcDelegate.Equals(handler)))
                    {
                        // Removing by index is safe here because the loop stops right after, so
                        // the shifted indices are never visited.
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
                        // count holds the size before RemoveAt, so a value of 1 means the list is
                        // now empty: with one sink, count is 1, the sink is removed and everything
                        // is released.
                        if (1 >= count)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            // Nulling both fields returns the provider to its initial state, so
                            // the next add runs Init again.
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
        #endregion
        
        /// <summary>
        /// The cast throws InvalidCastException if the object does not implement the connection
        /// point container interface; no connection point is looked up here.
        /// </summary>
        public ISECommandWindowEvents_EventProvider(object container)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer)container;
        }
        
        /// <summary>
        /// Only suppresses finalization; advised sinks stay registered until they are removed
        /// through remove_WindowProc.
        /// </summary>
        public void Dispose()
        {
            System.GC.SuppressFinalize(this);
        }
    }
    #endregion

    /// <summary>Event Sink Helper</summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class DISEApplicationEvents_SinkHelper : DISEApplicationEvents
    {
        /// <summary>
        /// Cookie from Advise, kept so the registration can later be undone with Unadvise.
        /// </summary>
        public int m_dwCookie;
        /// <summary>
        /// At most one delegate per callback; a callback whose delegate is null returns without
        /// doing anything.
        /// </summary>
        public DISEApplicationEvents_BeforeDocumentSaveEventHandler m_BeforeDocumentSaveDelegate;
        public DISEApplicationEvents_BeforeQuitEventHandler m_BeforeQuitDelegate;
        public DISEApplicationEvents_BeforeWindowDeactivateEventHandler m_BeforeWindowDeactivateDelegate;
        public DISEApplicationEvents_BeforeEnvironmentDeactivateEventHandler m_BeforeEnvironmentDeactivateDelegate;
        public DISEApplicationEvents_BeforeDocumentPrintEventHandler m_BeforeDocumentPrintDelegate;
        public DISEApplicationEvents_BeforeDocumentCloseEventHandler m_BeforeDocumentCloseDelegate;
        public DISEApplicationEvents_BeforeCommandRunEventHandler m_BeforeCommandRunDelegate;
        public DISEApplicationEvents_AfterWindowActivateEventHandler m_AfterWindowActivateDelegate;
        public DISEApplicationEvents_AfterNewWindowEventHandler m_AfterNewWindowDelegate;
        public DISEApplicationEvents_AfterNewDocumentOpenEventHandler m_AfterNewDocumentOpenDelegate;
        public DISEApplicationEvents_AfterEnvironmentActivateEventHandler m_AfterEnvironmentActivateDelegate;
        public DISEApplicationEvents_AfterDocumentSaveEventHandler m_AfterDocumentSaveDelegate;
        public DISEApplicationEvents_AfterDocumentPrintEventHandler m_AfterDocumentPrintDelegate;
        public DISEApplicationEvents_AfterDocumentOpenEventHandler m_AfterDocumentOpenDelegate;
        public DISEApplicationEvents_AfterCommandRunEventHandler m_AfterCommandRunDelegate;
        public DISEApplicationEvents_AfterActiveDocumentChangeEventHandler m_AfterActiveDocumentChangeDelegate;
        
        #region Event Handlers
        public void BeforeDocumentSave(object theDocument)
        {
            if (null != m_BeforeDocumentSaveDelegate) m_BeforeDocumentSaveDelegate(theDocument);
        }
        public void BeforeQuit()
        {
            if (null != m_BeforeQuitDelegate) m_BeforeQuitDelegate();
        }
        public void BeforeWindowDeactivate(object theWindow)
        {
            if (null != m_BeforeWindowDeactivateDelegate) m_BeforeWindowDeactivateDelegate(theWindow);
        }
        public void BeforeEnvironmentDeactivate(object theEnvironment)
        {
            if (null != m_BeforeEnvironmentDeactivateDelegate) m_BeforeEnvironmentDeactivateDelegate(theEnvironment);
        }
        /// <summary>
        /// The arrays are passed by reference so a handler may replace them and the caller sees the
        /// new arrays.
        /// </summary>
        public void BeforeDocumentPrint(object theDocument, int nNumberOfCopies, ref double[] SheetRangeArray, ref int[] pRetCode)
        {
            if (null != m_BeforeDocumentPrintDelegate) m_BeforeDocumentPrintDelegate(theDocument, nNumberOfCopies, ref SheetRangeArray, ref pRetCode);
        }
        public void BeforeDocumentClose(object theDocument)
        {
            if (null != m_BeforeDocumentCloseDelegate) m_BeforeDocumentCloseDelegate(theDocument);
        }
        public void BeforeCommandRun(int CmdID)
        {
            if (null != m_BeforeCommandRunDelegate) m_BeforeCommandRunDelegate(CmdID);
        }
        public void AfterWindowActivate(object theWindow)
        {
            if (null != m_AfterWindowActivateDelegate) m_AfterWindowActivateDelegate(theWindow);
        }
        public void AfterNewWindow(object Window)
        {
            if (null != m_AfterNewWindowDelegate) m_AfterNewWindowDelegate(Window);
        }
        public void AfterNewDocumentOpen(object DocumentObject)
        {
            if (null != m_AfterNewDocumentOpenDelegate) m_AfterNewDocumentOpenDelegate(DocumentObject);
        }
        public void AfterEnvironmentActivate(object theEnvironment)
        {
            if (null != m_AfterEnvironmentActivateDelegate) m_AfterEnvironmentActivateDelegate(theEnvironment);
        }
        public void AfterDocumentSave(object theDocument)
        {
            if (null != m_AfterDocumentSaveDelegate) m_AfterDocumentSaveDelegate(theDocument);
        }
        /// <summary>
        /// Same by-reference forwarding as BeforeDocumentPrint, so handler changes to the arrays
        /// reach the caller.
        /// </summary>
        public void AfterDocumentPrint(object theDocument, int nNumberOfCopies, ref double[] SheetRangeArray, ref int[] pRetCode)
        {
            if (null != m_AfterDocumentPrintDelegate) m_AfterDocumentPrintDelegate(theDocument, nNumberOfCopies, ref SheetRangeArray, ref pRetCode);
        }
        public void AfterDocumentOpen(object DocumentObject)
        {
            if (null != m_AfterDocumentOpenDelegate) m_AfterDocumentOpenDelegate(DocumentObject);
        }
        public void AfterCommandRun(int CmdID)
        {
            if (null != m_AfterCommandRunDelegate) m_AfterCommandRunDelegate(CmdID);
        }
        public void AfterActiveDocumentChange(object theDocument)
        {
            if (null != m_AfterActiveDocumentChangeDelegate) m_AfterActiveDocumentChangeDelegate(theDocument);
        }
        #endregion
        
        /// <summary>
        /// Internal, so only this assembly creates sinks; the explicit assignments match the
        /// fields' default values.
        /// </summary>
        internal DISEApplicationEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_BeforeDocumentSaveDelegate = null;
            m_BeforeQuitDelegate = null;
            m_BeforeWindowDeactivateDelegate = null;
            m_BeforeEnvironmentDeactivateDelegate = null;
            m_BeforeDocumentPrintDelegate = null;
            m_BeforeDocumentCloseDelegate = null;
            m_BeforeCommandRunDelegate = null;
            m_AfterWindowActivateDelegate = null;
            m_AfterNewWindowDelegate = null;
            m_AfterNewDocumentOpenDelegate = null;
            m_AfterEnvironmentActivateDelegate = null;
            m_AfterDocumentSaveDelegate = null;
            m_AfterDocumentPrintDelegate = null;
            m_AfterDocumentOpenDelegate = null;
            m_AfterCommandRunDelegate = null;
            m_AfterActiveDocumentChangeDelegate = null;
        }
    }
}
