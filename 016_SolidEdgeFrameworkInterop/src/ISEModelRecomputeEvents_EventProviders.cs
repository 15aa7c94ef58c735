/*
 * Bridges two COM event interfaces to .NET delegates through the connection-point protocol. Each
 * event provider wraps a COM object cast to a connection point container. On the first
 * subscription it finds the connection point for one fixed interface ID and then advises one new
 * sink helper per added handler. Each sink helper implements the event interface, keeps its Advise
 * cookie, and forwards only the event whose delegate field was set. Removing the last sink
 * releases the connection point, so the next add starts again through Init. All adds and removes
 * lock the provider itself, which guards the shared sink list and connection point.
 */
namespace SolidEdge.Framework.Interop
{
    /// <summary>
    /// This class is the one that actually gets the event from COM and calls the delegate.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class ISEModelRecomputeEvents_SinkHelper : ISEModelRecomputeEvents
    {
        /// <summary>
        /// Cookie returned by Advise for this sink; the provider hands it back to Unadvise when the
        /// matching handler is removed. It stays zero until the provider assigns it after Advise
        /// has returned.
        /// </summary>
        public int m_dwCookie;
        /// <summary>
        /// Each delegate field holds at most one subscriber. The add methods set only one of them
        /// per sink helper, so every other event arriving at this sink finds a null field and does
        /// nothing.
        /// </summary>
        public ISEModelRecomputeEvents_BeforeModelIsDeletedEventHandler m_BeforeModelIsDeletedDelegate;
        public ISEModelRecomputeEvents_AfterRecomputeEventHandler m_AfterRecomputeDelegate;
        public ISEModelRecomputeEvents_AfterFeatureIsModifiedEventHandler m_AfterFeatureIsModifiedDelegate;
        public ISEModelRecomputeEvents_BeforeFeatureIsDeletedEventHandler m_BeforeFeatureIsDeletedDelegate;
        public ISEModelRecomputeEvents_AfterFeatureIsAddedEventHandler m_AfterFeatureIsAddedDelegate;
        public ISEModelRecomputeEvents_BeforeRecomputeEventHandler m_BeforeRecomputeDelegate;

        /// <summary>
        /// Internal, so only code in this assembly creates sinks. All fields start cleared, so an
        /// event that arrives before the provider fills in a delegate is ignored.
        /// </summary>
        internal ISEModelRecomputeEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_BeforeModelIsDeletedDelegate = null;
            m_AfterRecomputeDelegate = null;
            m_AfterFeatureIsModifiedDelegate = null;
            m_BeforeFeatureIsDeletedDelegate = null;
            m_AfterFeatureIsAddedDelegate = null;
            m_BeforeRecomputeDelegate = null;
        }

        /// <summary>
        /// Invoked by the COM source through the event interface. The null check lets sinks created
        /// for other events skip the call, and pView is passed through untouched.
        /// </summary>
        public void BeforeModelIsDeleted(object pView)
        {
            if (m_BeforeModelIsDeletedDelegate != null) m_BeforeModelIsDeletedDelegate(pView);
        }

        /// <summary>
        /// Takes and forwards no arguments; sinks that were not created for this event have a null
        /// field and return at once.
        /// </summary>
        public void AfterRecompute()
        {
            if (m_AfterRecomputeDelegate != null) m_AfterRecomputeDelegate();
        }

        /// <summary>
        /// The flag and the feature object go to the delegate exactly as received, with no
        /// validation or conversion.
        /// </summary>
        public void AfterFeatureIsModified(SeFeatureModifyFlag typeOfModify, object pModifiedFeature)
        {
            if (m_AfterFeatureIsModifiedDelegate != null) m_AfterFeatureIsModifiedDelegate(typeOfModify, pModifiedFeature);
        }

        /// <summary>
        /// Same forwarding as AfterFeatureIsModified, but with the delete flag type; only the sink
        /// added for BeforeFeatureIsDeleted reacts.
        /// </summary>
        public void BeforeFeatureIsDeleted(SeFeatureDeleteFlag typeOfDelete, object pModifiedFeature)
        {
            if (m_BeforeFeatureIsDeletedDelegate != null) m_BeforeFeatureIsDeletedDelegate(typeOfDelete, pModifiedFeature);
        }

        /// <summary>
        /// Only the sink whose add-flag delegate was set passes the flag and feature on; every
        /// other sink in the list ignores the call.
        /// </summary>
        public void AfterFeatureIsAdded(SeFeatureAddFlag typeOfAdd, object pModifiedFeature)
        {
            if (m_AfterFeatureIsAddedDelegate != null) m_AfterFeatureIsAddedDelegate(typeOfAdd, pModifiedFeature);
        }

        /// <summary>
        /// Argument-free like AfterRecompute; each call reaches the one delegate stored here, or
        /// nothing if this sink belongs to another event.
        /// </summary>
        public void BeforeRecompute()
        {
            if (m_BeforeRecomputeDelegate != null) m_BeforeRecomputeDelegate();
        }
    }

    /// <summary>
    /// This class can instantiate a Connection Point and attach it to a COM object that 
    /// supports events. 
    /// </summary>
    internal sealed partial class ISEModelRecomputeEvents_EventProvider : ISEModelRecomputeEvents_Event, System.IDisposable
    {

        /// <summary>
        /// COM object given to the constructor, viewed through its connection point container
        /// interface. It is kept for the provider's whole lifetime so Init can look the connection
        /// point up again after a release.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink helper per successful add, in add order, across all six events. It is
        /// null before the first add and again after the last handler is removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Connection point for the event interface; null means no subscription is active and the
        /// next add must call Init first.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Called only from an add, under that add's lock, when no connection point is held. It
        /// asks the container for the connection point matching the interface ID and starts a
        /// fresh, empty sink list.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.UCOMIConnectionPoint pCP = null;
            // Fixed interface ID handed to FindConnectionPoint to choose which of the container's
            // connection points this provider uses.
            System.Guid IID = new System.Guid(0x6A89DFD1, 0x9E7D, 0x11D1, 0xAE, 0xCC, 0x08, 0x00, 0x36, 0x16, 0xCE, 0x02);
            // If the lookup throws, m_ConnectionPoint stays null and no list is created, so the
            // calling add fails without recording a sink.
            m_ConnectionPointContainer.FindConnectionPoint(ref IID, out pCP);
            m_ConnectionPoint = pCP;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        #region ISEModelRecomputeEvents_Event Members

        /// <summary>
        /// Subscribes by advising a fresh sink helper. Adding the same handler twice creates two
        /// sinks and two cookies, so the handler runs twice per event and needs two removes.
        /// </summary>
        public void add_BeforeModelIsDeleted(ISEModelRecomputeEvents_BeforeModelIsDeletedEventHandler handler)
        {
            // Locking on the provider instance serializes adds and removes of every event, keeping
            // the list and connection point consistent with each other.
            System.Threading.Monitor.Enter(this);
            try
            {
                // Either the very first add, or the first add after the last remove released
                // everything, connects lazily here.
                if (null == m_ConnectionPoint) Init();
                ISEModelRecomputeEvents_SinkHelper sinkHelper = new ISEModelRecomputeEvents_SinkHelper();
                int dwCookie = 0;
                // Advise registers the sink with the COM source and returns its cookie. If it
                // throws, nothing is added to the list, and finally still releases the lock.
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                // Set after Advise, so an event raised in between reaches a sink whose delegate is
                // still null and is skipped.
                sinkHelper.m_BeforeModelIsDeletedDelegate = handler;
                // Recording the sink lets the matching remove find its cookie later.
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Scans the sinks in add order and unadvises the first one whose delegate for this event
        /// equals the handler. An unknown handler, or a call when no list exists, changes nothing.
        /// </summary>
        public void remove_BeforeModelIsDeleted(ISEModelRecomputeEvents_BeforeModelIsDeletedEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // Read once before the loop. A null list, meaning nothing was added or everything
                // was removed, gives zero iterations.
                int count = (null == m_aEventSinkHelpers) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    ISEModelRecomputeEvents_SinkHelper helper = (ISEModelRecomputeEvents_SinkHelper)m_aEventSinkHelpers[index];
                    // Delegate equality compares target and method, so a new delegate built from
                    // the same method on the same object matches the stored one. Sinks for other
                    // events have null here and are passed over.
                    if (null != helper.m_BeforeModelIsDeletedDelegate && true == helper.m_BeforeModelIsDeletedDelegate.Equals(handler))
                    {
                        // The loop exits right after this removal, so the count captured
                        // beforehand never drives an index past the shortened list.
                        m_aEventSinkHelpers.RemoveAt(index);
                        // The cookie saved at add time detaches just this sink from the COM
                        // source.
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // count is the size before removal, so a count of 1 means the list is now
                        // empty. Example: with one BeforeRecompute and one AfterRecompute handler,
                        // removing either sees count 2 and keeps the connection; removing the
                        // other then sees 1 and releases it.
                        if (count <= 1)
                        {
                            // Releasing the connection point wrapper and nulling both fields
                            // returns the provider to its starting state; the next add runs Init
                            // again against the still-held container.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break; // we found our handler and removed it so exit the for loop
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same advise sequence as BeforeModelIsDeleted, storing the handler in the sink's
        /// AfterRecompute field; sinks of every event share one list and one connection point.
        /// </summary>
        public void add_AfterRecompute(ISEModelRecomputeEvents_AfterRecomputeEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (null == m_ConnectionPoint) Init();
                ISEModelRecomputeEvents_SinkHelper sinkHelper = new ISEModelRecomputeEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_AfterRecomputeDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same scan-and-unadvise as the other removes. Matching looks only at the AfterRecompute
        /// field of each sink.
        /// </summary>
        public void remove_AfterRecompute(ISEModelRecomputeEvents_AfterRecomputeEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int count = (null == m_aEventSinkHelpers) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    ISEModelRecomputeEvents_SinkHelper helper = (ISEModelRecomputeEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (null != helper.m_AfterRecomputeDelegate && true == helper.m_AfterRecomputeDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // The count covers sinks of every event, so the connection point is
                        // released only when no handler of any event remains.
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break; // we found our handler and removed it so exit the for loop
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Lazily connects if needed, advises a new sink and keeps it with the modified-feature
        /// handler attached.
        /// </summary>
        public void add_AfterFeatureIsModified(ISEModelRecomputeEvents_AfterFeatureIsModifiedEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (null == m_ConnectionPoint) Init();
                ISEModelRecomputeEvents_SinkHelper sinkHelper = new ISEModelRecomputeEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_AfterFeatureIsModifiedDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Finds the first sink holding an equal modified-feature handler; after the break, other
        /// sinks holding an equal handler stay advised.
        /// </summary>
        public void remove_AfterFeatureIsModified(ISEModelRecomputeEvents_AfterFeatureIsModifiedEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int count = (null == m_aEventSinkHelpers) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    ISEModelRecomputeEvents_SinkHelper helper = (ISEModelRecomputeEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (null != helper.m_AfterFeatureIsModifiedDelegate && true == helper.m_AfterFeatureIsModifiedDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break; // we found our handler and removed it so exit the for loop
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Each call adds its own sink even if an identical before-delete handler is already
        /// registered.
        /// </summary>
        public void add_BeforeFeatureIsDeleted(ISEModelRecomputeEvents_BeforeFeatureIsDeletedEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (null == m_ConnectionPoint) Init();
                ISEModelRecomputeEvents_SinkHelper sinkHelper = new ISEModelRecomputeEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_BeforeFeatureIsDeletedDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes at most one sink per call; when the list held only that sink, the connection
        /// point is also released.
        /// </summary>
        public void remove_BeforeFeatureIsDeleted(ISEModelRecomputeEvents_BeforeFeatureIsDeletedEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int count = (null == m_aEventSinkHelpers) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    ISEModelRecomputeEvents_SinkHelper helper = (ISEModelRecomputeEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (null != helper.m_BeforeFeatureIsDeletedDelegate && true == helper.m_BeforeFeatureIsDeletedDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break; // we found our handler and removed it so exit the for loop
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// One sink per added-feature subscription, advised before the delegate is stored so early
        /// events are dropped, not misrouted.
        /// </summary>
        public void add_AfterFeatureIsAdded(ISEModelRecomputeEvents_AfterFeatureIsAddedEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (null == m_ConnectionPoint) Init();
                ISEModelRecomputeEvents_SinkHelper sinkHelper = new ISEModelRecomputeEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_AfterFeatureIsAddedDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// A handler never added leaves the loop without a match and the provider unchanged.
        /// </summary>
        public void remove_AfterFeatureIsAdded(ISEModelRecomputeEvents_AfterFeatureIsAddedEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int count = (null == m_aEventSinkHelpers) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    ISEModelRecomputeEvents_SinkHelper helper = (ISEModelRecomputeEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (null != helper.m_AfterFeatureIsAddedDelegate && true == helper.m_AfterFeatureIsAddedDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break; // we found our handler and removed it so exit the for loop
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The Init check also covers the state after a full release, when both fields were nulled
        /// by a remove.
        /// </summary>
        public void add_BeforeRecompute(ISEModelRecomputeEvents_BeforeRecomputeEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (null == m_ConnectionPoint) Init();
                ISEModelRecomputeEvents_SinkHelper sinkHelper = new ISEModelRecomputeEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_BeforeRecomputeDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Unadvises and drops the first matching before-recompute sink; the shared count rule
        /// decides whether the connection point is released too.
        /// </summary>
        public void remove_BeforeRecompute(ISEModelRecomputeEvents_BeforeRecomputeEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int count = (null == m_aEventSinkHelpers) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    ISEModelRecomputeEvents_SinkHelper helper = (ISEModelRecomputeEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (null != helper.m_BeforeRecomputeDelegate && true == helper.m_BeforeRecomputeDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break; // we found our handler and removed it so exit the for loop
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
        /// Stores only the container and makes no COM call until the first handler is added. The
        /// cast throws InvalidCastException if pContainer lacks the connection point container
        /// interface.
        /// </summary>
        public ISEModelRecomputeEvents_EventProvider(object pContainer)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer)pContainer;
        }

        /// <summary>
        /// Clean up all the resources we're using. 
        /// </summary>
        public void Dispose()
        {
            // Only suppresses finalization. Sinks stay advised and the connection point stays held
            // until the remove methods detach them.
            System.GC.SuppressFinalize(this);
        }
    }
}

namespace SolidEdge.Framework.Interop
{
    /// <summary>
    /// This class is the one that actually gets the event from COM and calls the delegate.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class DISEMouseEvents_SinkHelper : DISEMouseEvents
    {
        /// <summary>
        /// Advise cookie for this sink, read back by the provider's remove methods for Unadvise.
        /// </summary>
        public int m_dwCookie;
        /// <summary>
        /// The provider fills exactly one of these six fields per sink, so each sink answers a
        /// single mouse event and ignores the other five.
        /// </summary>
        public DISEMouseEvents_MouseDragEventHandler m_MouseDragDelegate;
        public DISEMouseEvents_MouseDblClickEventHandler m_MouseDblClickDelegate;
        public DISEMouseEvents_MouseClickEventHandler m_MouseClickDelegate;
        public DISEMouseEvents_MouseMoveEventHandler m_MouseMoveDelegate;
        public DISEMouseEvents_MouseUpEventHandler m_MouseUpDelegate;
        public DISEMouseEvents_MouseDownEventHandler m_MouseDownDelegate;

        /// <summary>
        /// Starts with no delegate set, so a mouse event delivered before the provider finishes
        /// setup does nothing.
        /// </summary>
        internal DISEMouseEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_MouseDragDelegate = null;
            m_MouseDblClickDelegate = null;
            m_MouseClickDelegate = null;
            m_MouseMoveDelegate = null;
            m_MouseUpDelegate = null;
            m_MouseDownDelegate = null;
        }

        /// <summary>
        /// Forwards all nine drag arguments unchanged, including the view, cookie and point
        /// objects, when this sink was added for MouseDrag.
        /// </summary>
        public void MouseDrag(short Button, short Shift, double X, double Y, double Z, object pView, short ModifiersMask, int DragVisualizationCookie, object LastDragPoints)
        {
            if (m_MouseDragDelegate != null) m_MouseDragDelegate(Button, Shift, X, Y, Z, pView, ModifiersMask, DragVisualizationCookie, LastDragPoints);
        }

        /// <summary>
        /// Double-click arguments pass through as received; the null check keeps sinks of other
        /// mouse events silent.
        /// </summary>
        public void MouseDblClick(short Button, short Shift, double X, double Y, double Z, object pView, int HitStatus, object pPick)
        {
            if (m_MouseDblClickDelegate != null) m_MouseDblClickDelegate(Button, Shift, X, Y, Z, pView, HitStatus, pPick);
        }

        /// <summary>
        /// Click, move, up and down share one argument list here and are forwarded the same way,
        /// each only from its own sink.
        /// </summary>
        public void MouseClick(short Button, short Shift, double X, double Y, double Z, object pView, int HitStatus, object pPick)
        {
            if (m_MouseClickDelegate != null) m_MouseClickDelegate(Button, Shift, X, Y, Z, pView, HitStatus, pPick);
        }

        /// <summary>
        /// Raised for every move the source reports; only sinks added through add_MouseMove pass it
        /// on.
        /// </summary>
        public void MouseMove(short Button, short Shift, double X, double Y, double Z, object pView, int HitStatus, object pPick)
        {
            if (m_MouseMoveDelegate != null) m_MouseMoveDelegate(Button, Shift, X, Y, Z, pView, HitStatus, pPick);
        }

        /// <summary>
        /// Forwards to the MouseUp delegate when present; otherwise the call is a no-op.
        /// </summary>
        public void MouseUp(short Button, short Shift, double X, double Y, double Z, object pView, int HitStatus, object pPick)
        {
            if (m_MouseUpDelegate != null) m_MouseUpDelegate(Button, Shift, X, Y, Z, pView, HitStatus, pPick);
        }

        /// <summary>
        /// Same pattern for MouseDown; the arguments are not inspected here.
        /// </summary>
        public void MouseDown(short Button, short Shift, double X, double Y, double Z, object pView, int HitStatus, object pPick)
        {
            if (m_MouseDownDelegate != null) m_MouseDownDelegate(Button, Shift, X, Y, Z, pView, HitStatus, pPick);
        }
    }

    /// <summary>
    /// This class can instantiate a Connection Point and attach it to a COM object that 
    /// supports events. 
    /// </summary>
    internal sealed partial class DISEMouseEvents_EventProvider : DISEMouseEvents_Event, System.IDisposable
    {

        /// <summary>
        /// Container taken from the constructor's argument and reused by every Init call over the
        /// provider's life.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// All mouse-event sinks, in add order; null whenever no mouse handler is subscribed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null until the first add and again after the last remove; add methods test it to decide
        /// whether to run Init.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Looks up the mouse-event connection point and creates an empty sink list; it runs only
        /// from an add holding the lock.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.UCOMIConnectionPoint pCP = null;
            // Fixed interface ID that selects the container's mouse-event connection point.
            System.Guid IID = new System.Guid(0x3B77DE43, 0x6B3E, 0x11D1, 0x91, 0x9E, 0x08, 0x00, 0x36, 0x01, 0xBE, 0x21);
            // A failing lookup throws out of the add, leaving the provider disconnected and the
            // list unchanged.
            m_ConnectionPointContainer.FindConnectionPoint(ref IID, out pCP);
            m_ConnectionPoint = pCP;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        #region DISEMouseEvents_Event Members

        /// <summary>
        /// One new sink per call. Two adds of the same drag handler mean two invocations per drag
        /// and two removes to stop them.
        /// </summary>
        public void add_MouseDrag(DISEMouseEvents_MouseDragEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // Connects on demand so no COM connection exists while there are no mouse
                // handlers.
                if (null == m_ConnectionPoint) Init();
                DISEMouseEvents_SinkHelper sinkHelper = new DISEMouseEvents_SinkHelper();
                int dwCookie = 0;
                // The sink is registered with the COM source before it is recorded; a throw here
                // leaves the list untouched.
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                // Assigned after Advise, so a drag raised before this line hits a null field and
                // is dropped.
                sinkHelper.m_MouseDragDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Unsubscribes the first sink, in add order, whose drag delegate equals the handler; no
        /// match means no change.
        /// </summary>
        public void remove_MouseDrag(DISEMouseEvents_MouseDragEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // Snapshot of the list size before any removal; zero when the list is null.
                int count = (null == m_aEventSinkHelpers) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    DISEMouseEvents_SinkHelper helper = (DISEMouseEvents_SinkHelper)m_aEventSinkHelpers[index];
                    // Delegates compare by target and method, so an equivalent delegate instance
                    // still matches. Sinks for other mouse events have a null drag field.
                    if (null != helper.m_MouseDragDelegate && true == helper.m_MouseDragDelegate.Equals(handler))
                    {
                        // Safe to remove inside the loop because the break follows immediately.
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // A pre-removal count of 1 means this was the only mouse sink of any kind;
                        // example: one MouseMove plus one MouseDrag handler, the second removal
                        // sees 1 and disconnects.
                        if (count <= 1)
                        {
                            // Releasing and nulling resets the provider, so a later add reconnects
                            // through Init with the stored container.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break; // we found our handler and removed it so exit the for loop
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Adds a double-click sink in the same way as add_MouseDrag, sharing the list and
        /// connection point.
        /// </summary>
        public void add_MouseDblClick(DISEMouseEvents_MouseDblClickEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (null == m_ConnectionPoint) Init();
                DISEMouseEvents_SinkHelper sinkHelper = new DISEMouseEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_MouseDblClickDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches only on the double-click field and unadvises at most one sink per call.
        /// </summary>
        public void remove_MouseDblClick(DISEMouseEvents_MouseDblClickEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int count = (null == m_aEventSinkHelpers) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    DISEMouseEvents_SinkHelper helper = (DISEMouseEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (null != helper.m_MouseDblClickDelegate && true == helper.m_MouseDblClickDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break; // we found our handler and removed it so exit the for loop
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Each click subscription gets its own sink and cookie.
        /// </summary>
        public void add_MouseClick(DISEMouseEvents_MouseClickEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (null == m_ConnectionPoint) Init();
                DISEMouseEvents_SinkHelper sinkHelper = new DISEMouseEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_MouseClickDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The release rule counts sinks of every mouse event, not only clicks.
        /// </summary>
        public void remove_MouseClick(DISEMouseEvents_MouseClickEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int count = (null == m_aEventSinkHelpers) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    DISEMouseEvents_SinkHelper helper = (DISEMouseEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (null != helper.m_MouseClickDelegate && true == helper.m_MouseClickDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break; // we found our handler and removed it so exit the for loop
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Move handlers are advised like the others; the lock is held until the sink is recorded.
        /// </summary>
        public void add_MouseMove(DISEMouseEvents_MouseMoveEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (null == m_ConnectionPoint) Init();
                DISEMouseEvents_SinkHelper sinkHelper = new DISEMouseEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_MouseMoveDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first equal move handler; later duplicates remain advised until removed by
        /// further calls.
        /// </summary>
        public void remove_MouseMove(DISEMouseEvents_MouseMoveEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int count = (null == m_aEventSinkHelpers) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    DISEMouseEvents_SinkHelper helper = (DISEMouseEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (null != helper.m_MouseMoveDelegate && true == helper.m_MouseMoveDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break; // we found our handler and removed it so exit the for loop
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Connects lazily and records an up-event sink under the provider lock.
        /// </summary>
        public void add_MouseUp(DISEMouseEvents_MouseUpEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (null == m_ConnectionPoint) Init();
                DISEMouseEvents_SinkHelper sinkHelper = new DISEMouseEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_MouseUpDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// A null list, as after a full release, skips the loop and leaves the provider untouched.
        /// </summary>
        public void remove_MouseUp(DISEMouseEvents_MouseUpEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int count = (null == m_aEventSinkHelpers) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    DISEMouseEvents_SinkHelper helper = (DISEMouseEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (null != helper.m_MouseUpDelegate && true == helper.m_MouseUpDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break; // we found our handler and removed it so exit the for loop
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The last add method of the region, following the shared advise-then-assign-then-record
        /// order.
        /// </summary>
        public void add_MouseDown(DISEMouseEvents_MouseDownEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (null == m_ConnectionPoint) Init();
                DISEMouseEvents_SinkHelper sinkHelper = new DISEMouseEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_MouseDownDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same lookup as the other removes, keyed on the MouseDown field.
        /// </summary>
        public void remove_MouseDown(DISEMouseEvents_MouseDownEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int count = (null == m_aEventSinkHelpers) ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    DISEMouseEvents_SinkHelper helper = (DISEMouseEvents_SinkHelper)m_aEventSinkHelpers[index];
                    // Sinks created for other mouse events fail the null test and are skipped.
                    if (null != helper.m_MouseDownDelegate && true == helper.m_MouseDownDelegate.Equals(handler))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // Only when the list held this single sink does the provider release the
                        // connection point and clear its state.
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }

                        break; // we found our handler and removed it so exit the for loop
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
        /// Casts and keeps the container without contacting the COM object; an object lacking the
        /// container interface makes the cast throw.
        /// </summary>
        public DISEMouseEvents_EventProvider(object pContainer)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer)pContainer;
        }

        /// <summary>
        /// Clean up all the resources we're using. 
        /// </summary>
        public void Dispose()
        {
            // Suppresses finalization only; any sinks still advised remain registered with the COM
            // source.
            System.GC.SuppressFinalize(this);
        }
    }
}
