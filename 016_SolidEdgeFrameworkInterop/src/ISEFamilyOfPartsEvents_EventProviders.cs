/*
 * Connects COM connection-point events from four event interfaces to .NET delegates. Each provider
 * keeps the connection point container passed to its constructor, and on the first handler added
 * it looks up the connection point for its interface by a fixed interface ID. Every add makes a
 * new sink helper that holds only that handler, advises it to the connection point, and stores the
 * sink with its cookie in a shared list; the source then calls the sink's interface methods, which
 * forward only to the delegate the sink holds. Removing a handler unadvises the first sink holding
 * an equal delegate, and removing the last sink releases the connection point so a later add
 * starts over. All add and remove calls of a provider lock on that provider object.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Threading;
    
    internal sealed partial class ISEFamilyOfPartsExEvents_EventProvider : ISEFamilyOfPartsExEvents_Event, IDisposable
    {
        
        /// <summary>
        /// Looks up this provider's connection point by the interface ID built below and starts an
        /// empty sink list. Only the add methods call it, while holding the lock and while
        /// m_ConnectionPoint is null, so it runs again after a last remove has cleared both fields.
        /// If FindConnectionPoint throws, the exception leaves through the caller's finally and
        /// nothing here is assigned.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.UCOMIConnectionPoint pCP = null;
            // The Guid(byte[]) constructor takes exactly 16 bytes in the layout Guid.ToByteArray
            // produces; any change to these bytes makes the lookup ask for a different interface.
            System.Guid tmpGuid = new System.Guid(new byte[] {
                        0x60,
                        0x8f,
                        0x8a,
                        0xdd,
                        0xaf,
                        0xb2,
                        0xfd,
                        0x4b,
                        0xa1,
                        6,
                        0x99,
                        0xd3,
                        0x71,
                        0x7a,
                        0x76,
                        80});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out pCP);
            // Assigned only after the lookup returns, so a failed lookup leaves the null that
            // makes the next add call Init again.
            this.m_ConnectionPoint = pCP;
            // A fresh list each time, because the last remove sets the list to null together with
            // the connection point.
            this.m_aEventSinkHelpers = new ArrayList();
        }
        
        /// <summary>
        /// Every call advises a new sink, even for a delegate already registered: adding the same
        /// handler twice gives two sinks with two cookies, the handler then runs twice per event,
        /// and two removes are needed to undo it.
        /// </summary>
        public void add_BeforeMemberDocumentDeleted(ISEFamilyOfPartsExEvents_BeforeMemberDocumentDeletedEventHandler eventHandler)
        {
            // Locking on the provider object keeps the connection point, the list and the cookies
            // consistent across concurrent add and remove calls; any other code that locks on this
            // object contends for the same monitor.
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    // The connection is made lazily, so constructing a provider makes no COM call.
                    this.Init();
                }
                ISEFamilyOfPartsExEvents_SinkHelper item = new ISEFamilyOfPartsExEvents_SinkHelper();
                int cookie = 0;
                // Advise hands the sink to the event source and returns the cookie that Unadvise
                // needs later; if Advise throws, the sink is never added to the list and no
                // handler is registered.
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                // Only this delegate field is set, so when the source calls one of the other event
                // methods on this sink, that method finds its delegate null and returns.
                item.m_BeforeMemberDocumentDeletedDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Unregisters the first sink whose delegate for this event equals the argument;
        /// Delegate.Equals compares target and method, so a separately created delegate for the
        /// same method and object also matches. A handler that was never added, or a call before
        /// any add, leaves everything unchanged.
        /// </summary>
        public void remove_BeforeMemberDocumentDeleted(ISEFamilyOfPartsExEvents_BeforeMemberDocumentDeletedEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                // A null list means no connection is held; the count of zero makes the loop skip
                // and the call do nothing.
                int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    ISEFamilyOfPartsExEvents_SinkHelper helper = (ISEFamilyOfPartsExEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                    // The list holds sinks for all three events of this provider; the null check
                    // skips sinks registered for the other two.
                    if ((helper.m_BeforeMemberDocumentDeletedDelegate != null) && helper.m_BeforeMemberDocumentDeletedDelegate.Equals(eventHandler))
                    {
                        // The sink is taken out of the list before Unadvise is called with its
                        // saved cookie.
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // count was read before RemoveAt, so count <= 1 means the list is now
                        // empty. With one sink, count is 1 and the connection point is released;
                        // with two sinks, count is 2 and the connection stays for the remaining
                        // one.
                        if (count <= 1)
                        {
                            // Releasing the connection point and clearing both fields returns the
                            // provider to its constructed state, so the next add runs Init again.
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        
                        // Stopping at the first match removes one registration per call and also
                        // avoids reading indexes that RemoveAt has shifted down.
                        break;
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Works like add_BeforeMemberDocumentDeleted but fills the rename delegate; sinks for
        /// different events share one connection point and one list.
        /// </summary>
        public void add_AfterMemberDocumentRenamed(ISEFamilyOfPartsExEvents_AfterMemberDocumentRenamedEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ISEFamilyOfPartsExEvents_SinkHelper item = new ISEFamilyOfPartsExEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_AfterMemberDocumentRenamedDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Example with mixed events: after adding A for deletion and B for rename, the list is
        /// [sinkA, sinkB]; removing B reads count 2, skips sinkA whose rename delegate is null,
        /// removes sinkB and keeps the connection because count is not at most 1.
        /// </summary>
        public void remove_AfterMemberDocumentRenamed(ISEFamilyOfPartsExEvents_AfterMemberDocumentRenamedEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    ISEFamilyOfPartsExEvents_SinkHelper helper = (ISEFamilyOfPartsExEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                    if ((helper.m_AfterMemberDocumentRenamedDelegate != null) && helper.m_AfterMemberDocumentRenamedDelegate.Equals(eventHandler))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count <= 1)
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
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Registers a creation handler on its own sink; the sink's other delegate fields stay
        /// null, so deletion and rename calls on it do nothing.
        /// </summary>
        public void add_AfterMemberDocumentCreated(ISEFamilyOfPartsExEvents_AfterMemberDocumentCreatedEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ISEFamilyOfPartsExEvents_SinkHelper item = new ISEFamilyOfPartsExEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_AfterMemberDocumentCreatedDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Continuing the mixed example, once only sinkA remains, removing A reads count 1, so
        /// after Unadvise the connection point is released and both fields are set to null.
        /// </summary>
        public void remove_AfterMemberDocumentCreated(ISEFamilyOfPartsExEvents_AfterMemberDocumentCreatedEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    ISEFamilyOfPartsExEvents_SinkHelper helper = (ISEFamilyOfPartsExEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                    if ((helper.m_AfterMemberDocumentCreatedDelegate != null) && helper.m_AfterMemberDocumentCreatedDelegate.Equals(eventHandler))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count <= 1)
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
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Only stores the container; the cast throws InvalidCastException when pContainer does not
        /// implement UCOMIConnectionPointContainer.
        /// </summary>
        public ISEFamilyOfPartsExEvents_EventProvider(object pContainer)
        {
            this.m_ConnectionPointContainer = (UCOMIConnectionPointContainer) pContainer;
        }
        
        /// <summary>
        /// Only tells the garbage collector not to finalize this object; the list and the
        /// connection point are left as they are, and sinks are unadvised only by the remove
        /// methods.
        /// </summary>
        public void Dispose()
        {
            System.GC.SuppressFinalize(this);
        }
        
        /// <summary>
        /// Event source given to the constructor, kept so Init can look up the connection point
        /// again after a last remove.
        /// </summary>
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// One sink per add call, in the order added; null before the first add and after the last
        /// remove.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Set by Init and cleared by the last remove together with the list; the add methods test
        /// it to decide whether Init must run.
        /// </summary>
        private UCOMIConnectionPoint m_ConnectionPoint;
    }
    
    /// <summary>
    /// Object the event source calls back. ClassInterfaceType.None means no class interface is
    /// generated, so COM reaches it only through the event interface it implements. Each instance
    /// is made by one add call and carries one delegate plus the cookie from Advise.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class ISEIGLDisplayEvents_SinkHelper : ISEIGLDisplayEvents
    {
        
        /// <summary>
        /// The provider sets just one of these four delegate fields on each sink and compares the
        /// same field in the matching remove method.
        /// </summary>
        public ISEIGLDisplayEvents_EndIGLMainDisplayEventHandler m_EndIGLMainDisplayDelegate;
        
        public ISEIGLDisplayEvents_BeginIGLMainDisplayEventHandler m_BeginIGLMainDisplayDelegate;
        
        public ISEIGLDisplayEvents_EndDisplayEventHandler m_EndDisplayDelegate;
        
        public ISEIGLDisplayEvents_BeginDisplayEventHandler m_BeginDisplayDelegate;
        
        /// <summary>
        /// Cookie from Advise for this sink, handed back to Unadvise when its handler is removed;
        /// it stays 0 until Advise returns.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Forwards the source's argument unchanged to the handler; on sinks made for the other
        /// three events this delegate is null and the call does nothing.
        /// </summary>
        public void EndIGLMainDisplay(object SDVApp)
        {
            if (this.m_EndIGLMainDisplayDelegate != null)
            {
                this.m_EndIGLMainDisplayDelegate(SDVApp);
            }
        }
        
        public void BeginIGLMainDisplay(object SDVApp)
        {
            if (this.m_BeginIGLMainDisplayDelegate != null)
            {
                this.m_BeginIGLMainDisplayDelegate(SDVApp);
            }
        }
        
        /// <summary>
        /// The event carries no arguments, so the handler receives none.
        /// </summary>
        public void EndDisplay()
        {
            if (this.m_EndDisplayDelegate != null)
            {
                this.m_EndDisplayDelegate();
            }
        }
        
        public void BeginDisplay()
        {
            if (this.m_BeginDisplayDelegate != null)
            {
                this.m_BeginDisplayDelegate();
            }
        }
        
        /// <summary>
        /// Internal, so only code in this assembly, such as the provider's add methods, creates
        /// sinks; every field starts cleared and the add method fills in one delegate and the
        /// cookie.
        /// </summary>
        internal ISEIGLDisplayEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_EndIGLMainDisplayDelegate = null;
            this.m_BeginIGLMainDisplayDelegate = null;
            this.m_EndDisplayDelegate = null;
            this.m_BeginDisplayDelegate = null;
        }
    }
    
    internal sealed partial class ISEIGLDisplayEvents_EventProvider : ISEIGLDisplayEvents_Event, IDisposable
    {
        
        /// <summary>
        /// Runs only when no connection is held; it looks up this provider's interface on the
        /// stored container and starts the list that the four add methods append to.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.UCOMIConnectionPoint pCP = null;
            // Sixteen bytes in Guid.ToByteArray layout; the value must match the interface the
            // sink helper implements for the lookup to succeed.
            System.Guid tmpGuid = new System.Guid(new byte[] {
                        0xd7,
                        0xfe,
                        0x7a,
                        0x17,
                        0xf3,
                        0xcb,
                        210,
                        0x11,
                        0x92,
                        0x30,
                        0,
                        0xc0,
                        0x4f,
                        0x79,
                        190,
                        0x98});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new ArrayList();
        }
        
        /// <summary>
        /// Each call produces one sink, so registering handlers for all four display events gives
        /// four sinks in the list, each advised with its own cookie.
        /// </summary>
        public void add_EndIGLMainDisplay(ISEIGLDisplayEvents_EndIGLMainDisplayEventHandler eventHandler)
        {
            // Held until finally, so Init, Advise and the list update run as one step relative to
            // other add and remove calls on this provider.
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                // A new sink per handler rather than one shared sink, so each handler has its own
                // cookie and can be unadvised on its own.
                ISEIGLDisplayEvents_SinkHelper item = new ISEIGLDisplayEvents_SinkHelper();
                int cookie = 0;
                // The out cookie is stored on the sink right after Advise returns; the matching
                // remove passes it to Unadvise.
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_EndIGLMainDisplayDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Searches the shared list in insertion order and unadvises only the first sink whose
        /// EndIGLMainDisplay delegate equals the argument; other registrations of the same handler
        /// stay active.
        /// </summary>
        public void remove_EndIGLMainDisplay(ISEIGLDisplayEvents_EndIGLMainDisplayEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                // Reading the count once is enough because the loop breaks right after the only
                // RemoveAt it performs.
                int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    ISEIGLDisplayEvents_SinkHelper helper = (ISEIGLDisplayEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                    // Sinks made for the other three display events have this field null and are
                    // skipped.
                    if ((helper.m_EndIGLMainDisplayDelegate != null) && helper.m_EndIGLMainDisplayDelegate.Equals(eventHandler))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // Example: with three sinks in the list, count is 3, so removing one
                        // leaves two advised and keeps the connection; only a remove that starts
                        // from a single sink releases it.
                        if (count <= 1)
                        {
                            // After this release the provider holds no connection point, and the
                            // next add of any of the four events runs Init again.
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        
                        // Leaving the loop here removes one registration per call.
                        break;
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Fills only the BeginIGLMainDisplay field, so this sink reacts to that event alone.
        /// </summary>
        public void add_BeginIGLMainDisplay(ISEIGLDisplayEvents_BeginIGLMainDisplayEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ISEIGLDisplayEvents_SinkHelper item = new ISEIGLDisplayEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_BeginIGLMainDisplayDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removing a handler that was added for a different display event finds no match, because
        /// only the BeginIGLMainDisplay field is compared.
        /// </summary>
        public void remove_BeginIGLMainDisplay(ISEIGLDisplayEvents_BeginIGLMainDisplayEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    ISEIGLDisplayEvents_SinkHelper helper = (ISEIGLDisplayEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                    if ((helper.m_BeginIGLMainDisplayDelegate != null) && helper.m_BeginIGLMainDisplayDelegate.Equals(eventHandler))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count <= 1)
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
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// The handler for this event takes no parameters; registration follows the same lazy
        /// connect, advise and record sequence.
        /// </summary>
        public void add_EndDisplay(ISEIGLDisplayEvents_EndDisplayEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ISEIGLDisplayEvents_SinkHelper item = new ISEIGLDisplayEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_EndDisplayDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same matching rule as the other removes; a null list from a previous full cleanup gives
        /// count 0 and no work.
        /// </summary>
        public void remove_EndDisplay(ISEIGLDisplayEvents_EndDisplayEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    ISEIGLDisplayEvents_SinkHelper helper = (ISEIGLDisplayEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                    if ((helper.m_EndDisplayDelegate != null) && helper.m_EndDisplayDelegate.Equals(eventHandler))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count <= 1)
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
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// If Advise throws, the list was already created by Init but receives no sink, so the
        /// connection point stays held with an empty list.
        /// </summary>
        public void add_BeginDisplay(ISEIGLDisplayEvents_BeginDisplayEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ISEIGLDisplayEvents_SinkHelper item = new ISEIGLDisplayEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_BeginDisplayDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Compares only the BeginDisplay field of each sink, using the delegate's Equals.
        /// </summary>
        public void remove_BeginDisplay(ISEIGLDisplayEvents_BeginDisplayEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    ISEIGLDisplayEvents_SinkHelper helper = (ISEIGLDisplayEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                    if ((helper.m_BeginDisplayDelegate != null) && helper.m_BeginDisplayDelegate.Equals(eventHandler))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count <= 1)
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
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Makes no COM call; pContainer must implement UCOMIConnectionPointContainer or the cast
        /// throws.
        /// </summary>
        public ISEIGLDisplayEvents_EventProvider(object pContainer)
        {
            this.m_ConnectionPointContainer = (UCOMIConnectionPointContainer) pContainer;
        }
        
        /// <summary>
        /// Leaves any advised sinks and the connection point in place; only the remove methods
        /// unadvise and release them.
        /// </summary>
        public void Dispose()
        {
            System.GC.SuppressFinalize(this);
        }
        
        /// <summary>
        /// Kept for the lifetime of the provider so Init can run again after the last sink is
        /// removed.
        /// </summary>
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Null exactly when no connection point is held after a remove; otherwise one entry per
        /// still-registered handler.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Checked by every add method; null means Init has to run before Advise.
        /// </summary>
        private UCOMIConnectionPoint m_ConnectionPoint;
    }
    
    /// <summary>
    /// Sink for the drawing-view interface, which has a single event; COM reaches it only through
    /// that interface since no class interface is generated.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class ISEDrawingViewEvents_SinkHelper : ISEDrawingViewEvents
    {
        
        /// <summary>
        /// The only delegate on this sink, so every sink this provider creates responds to
        /// AfterUpdate.
        /// </summary>
        public ISEDrawingViewEvents_AfterUpdateEventHandler m_AfterUpdateDelegate;
        
        /// <summary>
        /// Filled from Advise and used by the remove method to unadvise this sink.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Passes the view object from the source straight to the handler; a null delegate makes
        /// the call a no-op.
        /// </summary>
        public void AfterUpdate(object View)
        {
            if (this.m_AfterUpdateDelegate != null)
            {
                this.m_AfterUpdateDelegate(View);
            }
        }
        
        /// <summary>
        /// Starts with a zero cookie and no handler; the provider's add method sets both after
        /// Advise.
        /// </summary>
        internal ISEDrawingViewEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_AfterUpdateDelegate = null;
        }
    }
    
    internal sealed partial class ISEDrawingViewEvents_EventProvider : ISEDrawingViewEvents_Event, IDisposable
    {
        
        /// <summary>
        /// Lazily finds the drawing-view connection point and starts a new sink list; called with
        /// the lock held.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.UCOMIConnectionPoint pCP = null;
            // The 16 bytes identify the event interface this provider connects to, read in
            // Guid.ToByteArray layout.
            System.Guid tmpGuid = new System.Guid(new byte[] {
                        0xee,
                        0xae,
                        0x93,
                        0x2d,
                        20,
                        0x3b,
                        212,
                        0x11,
                        0xa4,
                        0xd3,
                        0,
                        4,
                        0xac,
                        150,
                        0x95,
                        0xcb});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new ArrayList();
        }
        
        /// <summary>
        /// Registers a view-update handler; with one event type, every entry in the list belongs to
        /// this event.
        /// </summary>
        public void add_AfterUpdate(ISEDrawingViewEvents_AfterUpdateEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ISEDrawingViewEvents_SinkHelper item = new ISEDrawingViewEvents_SinkHelper();
                int cookie = 0;
                // Advise makes the source call the sink's AfterUpdate method; the cookie
                // identifies this registration.
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                // The delegate is set after Advise, so an event arriving between the two calls
                // finds a null delegate and is ignored.
                item.m_AfterUpdateDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes one registration of the handler; if it was added twice, one sink stays advised
        /// and the handler still runs once per update.
        /// </summary>
        public void remove_AfterUpdate(ISEDrawingViewEvents_AfterUpdateEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                // Zero when the list is null, which happens before the first add and after the
                // last remove.
                int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    ISEDrawingViewEvents_SinkHelper helper = (ISEDrawingViewEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                    // With only one event type, the null check matters only if a sink was advised
                    // with a null handler.
                    if ((helper.m_AfterUpdateDelegate != null) && helper.m_AfterUpdateDelegate.Equals(eventHandler))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // Example: add H1 and H2, then remove H1: count is 2, the connection
                        // stays; remove H2: count is 1 and the connection point is released.
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        
                        // One removal per call; the loop does not revisit shifted entries.
                        break;
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Stores the container only; the first add performs the connection point lookup.
        /// </summary>
        public ISEDrawingViewEvents_EventProvider(object pContainer)
        {
            this.m_ConnectionPointContainer = (UCOMIConnectionPointContainer) pContainer;
        }
        
        /// <summary>
        /// Suppresses finalization only; the connection state is untouched.
        /// </summary>
        public void Dispose()
        {
            System.GC.SuppressFinalize(this);
        }
        
        /// <summary>
        /// Source object, kept so the connection point can be looked up again after a full cleanup.
        /// </summary>
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Sinks in registration order; the remove method scans it from the start.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Cleared together with the list when the last sink is removed.
        /// </summary>
        private UCOMIConnectionPoint m_ConnectionPoint;
    }
    
    /// <summary>
    /// Sink for the family-of-parts interface; each instance forwards one of three events, chosen
    /// by which delegate field its add method filled.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class ISEFamilyOfPartsEvents_SinkHelper : ISEFamilyOfPartsEvents
    {
        
        /// <summary>
        /// The three delegate fields are compared by the matching remove methods to find the sink
        /// to unadvise.
        /// </summary>
        public ISEFamilyOfPartsEvents_BeforeMemberDocumentDeletedEventHandler m_BeforeMemberDocumentDeletedDelegate;
        
        public ISEFamilyOfPartsEvents_AfterMemberDocumentRenamedEventHandler m_AfterMemberDocumentRenamedDelegate;
        
        public ISEFamilyOfPartsEvents_AfterMemberDocumentCreatedEventHandler m_AfterMemberDocumentCreatedDelegate;
        
        /// <summary>
        /// Registration cookie from Advise, kept on the sink so remove can unadvise this exact
        /// registration.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Forwards the member document object to the deletion handler when one is set on this
        /// sink.
        /// </summary>
        public void BeforeMemberDocumentDeleted(object iDoc)
        {
            if (this.m_BeforeMemberDocumentDeletedDelegate != null)
            {
                this.m_BeforeMemberDocumentDeletedDelegate(iDoc);
            }
        }
        
        /// <summary>
        /// Passes the document and the file name through unchanged; only sinks made by the rename
        /// add method hold this delegate.
        /// </summary>
        public void AfterMemberDocumentRenamed(object iDoc, string FileName)
        {
            if (this.m_AfterMemberDocumentRenamedDelegate != null)
            {
                this.m_AfterMemberDocumentRenamedDelegate(iDoc, FileName);
            }
        }
        
        /// <summary>
        /// Does nothing on sinks registered for deletion or rename.
        /// </summary>
        public void AfterMemberDocumentCreated(object iDoc)
        {
            if (this.m_AfterMemberDocumentCreatedDelegate != null)
            {
                this.m_AfterMemberDocumentCreatedDelegate(iDoc);
            }
        }
        
        /// <summary>
        /// All delegates start null so that a sink reacts only to the event whose field the
        /// provider sets afterwards.
        /// </summary>
        internal ISEFamilyOfPartsEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_BeforeMemberDocumentDeletedDelegate = null;
            this.m_AfterMemberDocumentRenamedDelegate = null;
            this.m_AfterMemberDocumentCreatedDelegate = null;
        }
    }
    
    internal sealed partial class ISEFamilyOfPartsEvents_EventProvider : ISEFamilyOfPartsEvents_Event, IDisposable
    {
        
        /// <summary>
        /// Looks up this provider's interface on the container, which differs by its ID from the
        /// one the extended provider uses, and starts the sink list.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.UCOMIConnectionPoint pCP = null;
            // Sixteen bytes in Guid.ToByteArray layout naming the event interface implemented by
            // the matching sink helper.
            System.Guid tmpGuid = new System.Guid(new byte[] {
                        0x8b,
                        0xf8,
                        0x54,
                        160,
                        0x75,
                        0x9c,
                        211,
                        0x11,
                        0xa3,
                        240,
                        0,
                        4,
                        0xac,
                        150,
                        0x9a,
                        0x5d});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new ArrayList();
        }
        
        /// <summary>
        /// Every add connects lazily on first use, then advises a new sink that carries only this
        /// deletion handler.
        /// </summary>
        public void add_BeforeMemberDocumentDeleted(ISEFamilyOfPartsEvents_BeforeMemberDocumentDeletedEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ISEFamilyOfPartsEvents_SinkHelper item = new ISEFamilyOfPartsEvents_SinkHelper();
                int cookie = 0;
                // The source returns the cookie through the out parameter; it is recorded on the
                // sink before the sink enters the list.
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_BeforeMemberDocumentDeletedDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes the first sink whose deletion delegate equals the argument, then unadvises it by
        /// its cookie.
        /// </summary>
        public void remove_BeforeMemberDocumentDeleted(ISEFamilyOfPartsEvents_BeforeMemberDocumentDeletedEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    ISEFamilyOfPartsEvents_SinkHelper helper = (ISEFamilyOfPartsEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                    if ((helper.m_BeforeMemberDocumentDeletedDelegate != null) && helper.m_BeforeMemberDocumentDeletedDelegate.Equals(eventHandler))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // The count from before RemoveAt decides cleanup: a value of 1 means the
                        // removed sink was the last one of any event type.
                        if (count <= 1)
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
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Registers a rename handler; the sink's other two delegates stay null.
        /// </summary>
        public void add_AfterMemberDocumentRenamed(ISEFamilyOfPartsEvents_AfterMemberDocumentRenamedEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ISEFamilyOfPartsEvents_SinkHelper item = new ISEFamilyOfPartsEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_AfterMemberDocumentRenamedDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Example: sinks [D, R, C] for deletion, rename and creation; removing the rename handler
        /// reads count 3, skips D, removes R at index 1 and keeps the connection for D and C.
        /// </summary>
        public void remove_AfterMemberDocumentRenamed(ISEFamilyOfPartsEvents_AfterMemberDocumentRenamedEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    ISEFamilyOfPartsEvents_SinkHelper helper = (ISEFamilyOfPartsEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                    if ((helper.m_AfterMemberDocumentRenamedDelegate != null) && helper.m_AfterMemberDocumentRenamedDelegate.Equals(eventHandler))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        if (count <= 1)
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
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Each creation handler gets its own sink and cookie, so handlers can be removed one at a
        /// time.
        /// </summary>
        public void add_AfterMemberDocumentCreated(ISEFamilyOfPartsEvents_AfterMemberDocumentCreatedEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ISEFamilyOfPartsEvents_SinkHelper item = new ISEFamilyOfPartsEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(item, out cookie);
                item.m_dwCookie = cookie;
                item.m_AfterMemberDocumentCreatedDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(item);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// A handler added for a different event is not found here, since only the creation field
        /// is compared.
        /// </summary>
        public void remove_AfterMemberDocumentCreated(ISEFamilyOfPartsEvents_AfterMemberDocumentCreatedEventHandler eventHandler)
        {
            Monitor.Enter(this);
            try
            {
                int count = (this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count;
                for (int i = 0; i < count; i++)
                {
                    ISEFamilyOfPartsEvents_SinkHelper helper = (ISEFamilyOfPartsEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                    if ((helper.m_AfterMemberDocumentCreatedDelegate != null) && helper.m_AfterMemberDocumentCreatedDelegate.Equals(eventHandler))
                    {
                        this.m_aEventSinkHelpers.RemoveAt(i);
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                        // Cleanup here also covers sinks of the other two events, because they all
                        // share this list and connection point.
                        if (count <= 1)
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
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Casts and stores the container; no connection is looked up until a handler is added.
        /// </summary>
        public ISEFamilyOfPartsEvents_EventProvider(object pContainer)
        {
            this.m_ConnectionPointContainer = (UCOMIConnectionPointContainer) pContainer;
        }
        
        /// <summary>
        /// Suppresses finalization only; sinks remain advised until their handlers are removed.
        /// </summary>
        public void Dispose()
        {
            System.GC.SuppressFinalize(this);
        }
        
        /// <summary>
        /// Kept so that Init can look up the connection point again after the list has been
        /// emptied.
        /// </summary>
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// One entry per registered handler of any of the three events; null when no connection is
        /// held.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null before the first add and after the last remove; the add methods call Init when they
        /// see null.
        /// </summary>
        private UCOMIConnectionPoint m_ConnectionPoint;
    }
}
