/*
 * Connects .NET event handlers to COM connection points for four event interfaces: document
 * events, feature library events, add-in command events and parts list events. Each interface has
 * a sink helper class and an event provider class. When a handler is added, the provider looks up
 * the connection point on the wrapped COM object if it does not already hold one, wraps the
 * delegate in a new sink helper, and registers that helper with Advise. When the source fires an
 * event, it calls the helper's method, which forwards the call to the stored delegate. When a
 * handler is removed, the provider unregisters its helper with Unadvise, and it releases the
 * connection point once no helpers are left.
 */
namespace SolidEdge.Framework.Interop
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Collections;
    using System.Threading;

    /// <summary>
    /// The event source calls this object directly. ClassInterfaceType.None means COM sees only the
    /// interfaces it implements, not a generated class interface. Each instance carries one
    /// delegate, so every event method except that one does nothing when the source calls it.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class DISEDocumentEvents_SinkHelper : DISEDocumentEvents
    {
        /// <summary>
        /// Holds the cookie that Advise returned for this helper. The provider passes it back to
        /// Unadvise when the matching handler is removed. It is 0 until the provider assigns it
        /// after Advise succeeds.
        /// </summary>
        public int m_dwCookie;


        // Delegate to wrap the event sink, DISEDocumentEvents_SelectSetChangedEventHandler
        public DISEDocumentEvents_SelectSetChangedEventHandler m_SelectSetChangedDelegate;

        // method that wraps the delegate's Invoke()
        public void SelectSetChanged(object SelectSet) 
        { 
            // The source calls every method on every advised helper, so this null check is what
            // keeps a helper made for AfterSave, BeforeSave or BeforeClose from failing when
            // SelectSetChanged fires.
            if(m_SelectSetChangedDelegate != null)
              m_SelectSetChangedDelegate(SelectSet); 
        }

        // Delegate to wrap the event sink, DISEDocumentEvents_AfterSaveEventHandler
        public DISEDocumentEvents_AfterSaveEventHandler m_AfterSaveDelegate;

        // method that wraps the delegate's Invoke()
        public void AfterSave() 
        { 
            if(m_AfterSaveDelegate != null)
              m_AfterSaveDelegate(); 
        }

        // Delegate to wrap the event sink, DISEDocumentEvents_BeforeSaveEventHandler
        public DISEDocumentEvents_BeforeSaveEventHandler m_BeforeSaveDelegate;

        // method that wraps the delegate's Invoke()
        public void BeforeSave() 
        { 
            if(m_BeforeSaveDelegate != null)
              m_BeforeSaveDelegate(); 
        }

        // Delegate to wrap the event sink, DISEDocumentEvents_BeforeCloseEventHandler
        public DISEDocumentEvents_BeforeCloseEventHandler m_BeforeCloseDelegate;

        // method that wraps the delegate's Invoke()
        public void BeforeClose() 
        { 
            if(m_BeforeCloseDelegate != null)
              m_BeforeCloseDelegate(); 
        }


        /// <summary>
        /// Internal, so only the providers in this assembly create helpers. The provider fills in
        /// the cookie and one delegate after construction.
        /// </summary>
        internal DISEDocumentEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_SelectSetChangedDelegate = null;
            m_AfterSaveDelegate = null;
            m_BeforeSaveDelegate = null;
            m_BeforeCloseDelegate = null;
        }
    }

    /// <summary>
    /// Manages the subscription for the document event interface on one COM object. A single
    /// connection point and a single helper list serve all four events, so helpers for different
    /// events sit side by side in m_aEventSinkHelpers.
    /// </summary>
    internal sealed class DISEDocumentEvents_EventProvider : DISEDocumentEvents_Event, IDisposable
    {
        /// <summary>
        /// The COM object passed to the constructor. It is kept for the provider's whole lifetime
        /// so that Init can look up the connection point again after the last handler has been
        /// removed.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one helper for each handler that is currently added, across all event kinds. It is
        /// null before the first add and again after the last remove.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null until the first add, and reset to null when the last helper is removed. The add
        /// methods test this field to decide whether to call Init.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Called only from the add methods, while the lock is held and only when m_ConnectionPoint
        /// is null. It creates a new empty helper list each time, so any earlier list is replaced.
        /// </summary>
        private void Init()
        {
            IConnectionPoint cp = null;
            // This is the interface ID of the outgoing event interface. FindConnectionPoint uses
            // it to pick the connection point whose events the helpers implement.
            Guid g = new Guid(new byte[]
                { 242, 209, 160, 14, 153, 161, 209, 17, 174, 204, 8, 0, 54, 22, 206, 2 });

            // If the container does not expose this interface, cp stays null. The Advise call in
            // the add method then fails on a null reference.
            m_ConnectionPointContainer.FindConnectionPoint(ref g, out cp);
            m_ConnectionPoint = cp;

            m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Each call creates and advises its own helper, even when NewSink is already registered.
        /// Adding the same delegate twice therefore produces two helpers and two callbacks for each
        /// event. A null NewSink is still advised, but its helper never forwards anything.
        /// </summary>
        public void add_SelectSetChanged(DISEDocumentEvents_SelectSetChangedEventHandler NewSink)
        {
            // Locking on the provider instance makes the null test, Init, Advise and the list
            // update one step for concurrent add and remove calls. Without the lock, two threads
            // could both run Init.
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null) Init();
    
                // The helper is only added to the list after Advise succeeds. If Advise throws,
                // the finally block releases the lock and the list does not change.
                DISEDocumentEvents_SinkHelper helper = new DISEDocumentEvents_SinkHelper();

                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie); 

                // The cookie and delegate are set after Advise has returned. An event raised
                // during Advise itself would therefore reach a helper with no delegate and be
                // ignored.
                helper.m_dwCookie = cookie;
                helper.m_SelectSetChangedDelegate = NewSink;

                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes only the first helper whose delegate equals OldSink. Delegate equality compares
        /// the target and the method, so a second delegate for the same method on the same object
        /// also matches. Removing a handler that was never added, or removing anything before the
        /// first add, leaves everything unchanged.
        /// </summary>
        public void remove_SelectSetChanged(DISEDocumentEvents_SelectSetChangedEventHandler OldSink)
        {
            Monitor.Enter(this);
            try
            {  
                // If m_aEventSinkHelpers is null, count is 0 and the loop is skipped. This happens
                // before any add and after the last remove, and m_ConnectionPoint is never touched
                // in that case.
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                
                while (index < count)
                {
                    DISEDocumentEvents_SinkHelper helper = 
                        (DISEDocumentEvents_SinkHelper)m_aEventSinkHelpers[index];

                    // Helpers for other events have a null delegate in this field, so the null
                    // test skips them. A null OldSink never matches, because a null field is ruled
                    // out before Equals is called.
                    if (helper.m_SelectSetChangedDelegate != null && 
                        helper.m_SelectSetChangedDelegate.Equals(OldSink))
                    {
                        // The helper comes out of the list before Unadvise is called. If Unadvise
                        // throws, the handler is still gone from the provider's list.
                        m_aEventSinkHelpers.RemoveAt(index);
                        
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);  

                        // count is the size of the list before RemoveAt, so count <= 1 means this
                        // helper was the last one. For example, with helpers for SelectSetChanged
                        // and AfterSave, removing AfterSave sees count 2 and keeps the connection
                        // point. Removing SelectSetChanged afterwards sees count 1 and releases
                        // it.
                        if (count <= 1)
                        {
                            // Releases the runtime callable wrapper for the connection point. Both
                            // fields are then set to null, so the next add calls Init and looks
                            // the connection point up again through the container that is still
                            // held.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            
                        }
                        
                        // Only one helper is removed per call, and the loop ends here. It is never
                        // used after RemoveAt has shifted the indexes.
                        break;
                    }

                    index++;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }    
        }
       

        /// <summary>
        /// Same sequence as add_SelectSetChanged, with the delegate stored in the AfterSave field.
        /// </summary>
        public void add_AfterSave(DISEDocumentEvents_AfterSaveEventHandler NewSink)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null) Init();
    
                DISEDocumentEvents_SinkHelper helper = new DISEDocumentEvents_SinkHelper();

                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie); 

                helper.m_dwCookie = cookie;
                helper.m_AfterSaveDelegate = NewSink;

                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches only against the AfterSave field. It follows the same rules as
        /// remove_SelectSetChanged for count, release and break.
        /// </summary>
        public void remove_AfterSave(DISEDocumentEvents_AfterSaveEventHandler OldSink)
        {
            Monitor.Enter(this);
            try
            {  
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                
                while (index < count)
                {
                    DISEDocumentEvents_SinkHelper helper = 
                        (DISEDocumentEvents_SinkHelper)m_aEventSinkHelpers[index];

                    if (helper.m_AfterSaveDelegate != null && 
                        helper.m_AfterSaveDelegate.Equals(OldSink))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);  

                        // The count covers helpers for every event kind. Removing the last
                        // AfterSave handler keeps the connection point while handlers for any
                        // other document event remain.
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            
                        }
                        
                        break;
                    }

                    index++;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }    
        }
       

        /// <summary>
        /// Same sequence as add_SelectSetChanged, with the delegate stored in the BeforeSave field.
        /// </summary>
        public void add_BeforeSave(DISEDocumentEvents_BeforeSaveEventHandler NewSink)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null) Init();
    
                DISEDocumentEvents_SinkHelper helper = new DISEDocumentEvents_SinkHelper();

                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie); 

                helper.m_dwCookie = cookie;
                helper.m_BeforeSaveDelegate = NewSink;

                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches only against the BeforeSave field. The rules for count, release and break are
        /// the same as in the other remove methods.
        /// </summary>
        public void remove_BeforeSave(DISEDocumentEvents_BeforeSaveEventHandler OldSink)
        {
            Monitor.Enter(this);
            try
            {  
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                
                while (index < count)
                {
                    DISEDocumentEvents_SinkHelper helper = 
                        (DISEDocumentEvents_SinkHelper)m_aEventSinkHelpers[index];

                    if (helper.m_BeforeSaveDelegate != null && 
                        helper.m_BeforeSaveDelegate.Equals(OldSink))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);  

                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            
                        }
                        
                        break;
                    }

                    index++;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }    
        }
       

        /// <summary>
        /// Same sequence as add_SelectSetChanged, with the delegate stored in the BeforeClose
        /// field.
        /// </summary>
        public void add_BeforeClose(DISEDocumentEvents_BeforeCloseEventHandler NewSink)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null) Init();
    
                DISEDocumentEvents_SinkHelper helper = new DISEDocumentEvents_SinkHelper();

                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie); 

                helper.m_dwCookie = cookie;
                helper.m_BeforeCloseDelegate = NewSink;

                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches only against the BeforeClose field. It follows the same rules as the other
        /// remove methods.
        /// </summary>
        public void remove_BeforeClose(DISEDocumentEvents_BeforeCloseEventHandler OldSink)
        {
            Monitor.Enter(this);
            try
            {  
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                
                while (index < count)
                {
                    DISEDocumentEvents_SinkHelper helper = 
                        (DISEDocumentEvents_SinkHelper)m_aEventSinkHelpers[index];

                    if (helper.m_BeforeCloseDelegate != null && 
                        helper.m_BeforeCloseDelegate.Equals(OldSink))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);  

                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            
                        }
                        
                        break;
                    }

                    index++;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }    
        }
       


       /// <summary>
       /// The cast throws InvalidCastException if RCWObj does not implement
       /// IConnectionPointContainer. No connection point is looked up here; that waits until the
       /// first add.
       /// </summary>
       public DISEDocumentEvents_EventProvider(Object RCWObj)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)RCWObj;
        }
	
        /// <summary>
        /// Only suppresses finalization. It does not call Unadvise and does not release the
        /// connection point, so advised helpers stay registered until their handlers are removed.
        /// </summary>
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// Sink for the feature library events. Like the document helper, each instance forwards only
    /// the one event whose delegate the provider set and ignores the others.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class ISEFeatureLibraryEvents_SinkHelper : ISEFeatureLibraryEvents
    {
        /// <summary>
        /// The Advise cookie, stored so that the remove methods can pass it to Unadvise.
        /// </summary>
        public int m_dwCookie;


        // Delegate to wrap the event sink, ISEFeatureLibraryEvents_AfterFeatureLibraryDocumentDeletedEventHandler
        public ISEFeatureLibraryEvents_AfterFeatureLibraryDocumentDeletedEventHandler m_AfterFeatureLibraryDocumentDeletedDelegate;

        // method that wraps the delegate's Invoke()
        public void AfterFeatureLibraryDocumentDeleted(string DocumentName) 
        { 
            // The document name from the source is passed to the handler unchanged, even when it
            // is null.
            if(m_AfterFeatureLibraryDocumentDeletedDelegate != null)
              m_AfterFeatureLibraryDocumentDeletedDelegate(DocumentName); 
        }

        // Delegate to wrap the event sink, ISEFeatureLibraryEvents_AfterFeatureLibraryDocumentRenamedEventHandler
        public ISEFeatureLibraryEvents_AfterFeatureLibraryDocumentRenamedEventHandler m_AfterFeatureLibraryDocumentRenamedDelegate;

        // method that wraps the delegate's Invoke()
        public void AfterFeatureLibraryDocumentRenamed(string OldFullName, string NewFullName) 
        { 
            // The old and new full names reach the handler in the same order the source gives
            // them.
            if(m_AfterFeatureLibraryDocumentRenamedDelegate != null)
              m_AfterFeatureLibraryDocumentRenamedDelegate(OldFullName, NewFullName); 
        }

        // Delegate to wrap the event sink, ISEFeatureLibraryEvents_AfterFeatureLibraryDocumentCreatedEventHandler
        public ISEFeatureLibraryEvents_AfterFeatureLibraryDocumentCreatedEventHandler m_AfterFeatureLibraryDocumentCreatedDelegate;

        // method that wraps the delegate's Invoke()
        public void AfterFeatureLibraryDocumentCreated(string DocumentName) 
        { 
            if(m_AfterFeatureLibraryDocumentCreatedDelegate != null)
              m_AfterFeatureLibraryDocumentCreatedDelegate(DocumentName); 
        }


        /// <summary>
        /// Internal construction with every delegate null. The provider sets exactly one delegate
        /// after Advise.
        /// </summary>
        internal ISEFeatureLibraryEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_AfterFeatureLibraryDocumentDeletedDelegate = null;
            m_AfterFeatureLibraryDocumentRenamedDelegate = null;
            m_AfterFeatureLibraryDocumentCreatedDelegate = null;
        }
    }

    /// <summary>
    /// Provider for the feature library event interface. It uses the same lock, lazy lookup, one
    /// helper per handler and release-on-last-remove scheme as the document events provider.
    /// </summary>
    internal sealed class ISEFeatureLibraryEvents_EventProvider : ISEFeatureLibraryEvents_Event, IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Runs only when no connection point is held. It uses this interface's own event ID and
        /// starts a fresh, empty helper list.
        /// </summary>
        private void Init()
        {
            IConnectionPoint cp = null;
            Guid g = new Guid(new byte[]
                { 105, 22, 247, 235, 240, 172, 211, 17, 163, 243, 0, 4, 172, 150, 154, 93 });

            m_ConnectionPointContainer.FindConnectionPoint(ref g, out cp);
            m_ConnectionPoint = cp;

            m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Each call advises a new helper holding NewSink in the deleted-document field. Duplicate
        /// adds produce duplicate callbacks.
        /// </summary>
        public void add_AfterFeatureLibraryDocumentDeleted(ISEFeatureLibraryEvents_AfterFeatureLibraryDocumentDeletedEventHandler NewSink)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null) Init();
    
                ISEFeatureLibraryEvents_SinkHelper helper = new ISEFeatureLibraryEvents_SinkHelper();

                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie); 

                helper.m_dwCookie = cookie;
                helper.m_AfterFeatureLibraryDocumentDeletedDelegate = NewSink;

                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first helper whose deleted-document delegate equals OldSink. It is a no-op
        /// when nothing matches or when no helper list exists.
        /// </summary>
        public void remove_AfterFeatureLibraryDocumentDeleted(ISEFeatureLibraryEvents_AfterFeatureLibraryDocumentDeletedEventHandler OldSink)
        {
            Monitor.Enter(this);
            try
            {  
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                
                while (index < count)
                {
                    ISEFeatureLibraryEvents_SinkHelper helper = 
                        (ISEFeatureLibraryEvents_SinkHelper)m_aEventSinkHelpers[index];

                    if (helper.m_AfterFeatureLibraryDocumentDeletedDelegate != null && 
                        helper.m_AfterFeatureLibraryDocumentDeletedDelegate.Equals(OldSink))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);  

                        // count was taken before RemoveAt, so this branch runs only when the
                        // removed helper was the last one of any event kind. The release and reset
                        // let a later add look the connection point up again.
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            
                        }
                        
                        break;
                    }

                    index++;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }    
        }
       

        /// <summary>
        /// Same as the other add methods, with the delegate stored in the renamed-document field.
        /// </summary>
        public void add_AfterFeatureLibraryDocumentRenamed(ISEFeatureLibraryEvents_AfterFeatureLibraryDocumentRenamedEventHandler NewSink)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null) Init();
    
                ISEFeatureLibraryEvents_SinkHelper helper = new ISEFeatureLibraryEvents_SinkHelper();

                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie); 

                helper.m_dwCookie = cookie;
                helper.m_AfterFeatureLibraryDocumentRenamedDelegate = NewSink;

                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches only against the renamed-document delegate. The first match is removed and the
        /// loop ends.
        /// </summary>
        public void remove_AfterFeatureLibraryDocumentRenamed(ISEFeatureLibraryEvents_AfterFeatureLibraryDocumentRenamedEventHandler OldSink)
        {
            Monitor.Enter(this);
            try
            {  
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                
                while (index < count)
                {
                    ISEFeatureLibraryEvents_SinkHelper helper = 
                        (ISEFeatureLibraryEvents_SinkHelper)m_aEventSinkHelpers[index];

                    if (helper.m_AfterFeatureLibraryDocumentRenamedDelegate != null && 
                        helper.m_AfterFeatureLibraryDocumentRenamedDelegate.Equals(OldSink))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);  

                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            
                        }
                        
                        break;
                    }

                    index++;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }    
        }
       

        /// <summary>
        /// Same as the other add methods, with the delegate stored in the created-document field.
        /// </summary>
        public void add_AfterFeatureLibraryDocumentCreated(ISEFeatureLibraryEvents_AfterFeatureLibraryDocumentCreatedEventHandler NewSink)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null) Init();
    
                ISEFeatureLibraryEvents_SinkHelper helper = new ISEFeatureLibraryEvents_SinkHelper();

                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie); 

                helper.m_dwCookie = cookie;
                helper.m_AfterFeatureLibraryDocumentCreatedDelegate = NewSink;

                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches only against the created-document delegate. The rules for the last helper are
        /// the same as for the other events.
        /// </summary>
        public void remove_AfterFeatureLibraryDocumentCreated(ISEFeatureLibraryEvents_AfterFeatureLibraryDocumentCreatedEventHandler OldSink)
        {
            Monitor.Enter(this);
            try
            {  
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                
                while (index < count)
                {
                    ISEFeatureLibraryEvents_SinkHelper helper = 
                        (ISEFeatureLibraryEvents_SinkHelper)m_aEventSinkHelpers[index];

                    if (helper.m_AfterFeatureLibraryDocumentCreatedDelegate != null && 
                        helper.m_AfterFeatureLibraryDocumentCreatedDelegate.Equals(OldSink))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);  

                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            
                        }
                        
                        break;
                    }

                    index++;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }    
        }
       


       /// <summary>
       /// Stores the container only. A failed cast throws here, before any subscription exists.
       /// </summary>
       public ISEFeatureLibraryEvents_EventProvider(Object RCWObj)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)RCWObj;
        }
	
        /// <summary>
        /// Like the other providers, this only suppresses finalization and leaves any existing
        /// subscriptions in place.
        /// </summary>
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// Sink for add-in command events. OnCommandUpdateUI is the one method here whose ref and out
    /// parameters carry values back to the event source.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class ISEAddInEvents_SinkHelper : ISEAddInEvents
    {
        /// <summary>
        /// Holds the Advise cookie that remove_* passes to Unadvise for this helper.
        /// </summary>
        public int m_dwCookie;


        // Delegate to wrap the event sink, ISEAddInEvents_OnCommandUpdateUIEventHandler
        public ISEAddInEvents_OnCommandUpdateUIEventHandler m_OnCommandUpdateUIDelegate;

        // method that wraps the delegate's Invoke()
        public void OnCommandUpdateUI(int CmdID, ref int flags, out string bstrText, ref int iImage) 
        { 
            // The handler receives bstrText as out, so it cannot read the incoming text and must
            // assign a new one, which goes back to the caller. flags and iImage pass by ref in
            // both directions. With no handler, flags and iImage reach the caller unchanged and
            // bstrText goes back null.
            bstrText = null;
            // bstrText has already been set to null above, so the out parameter has a value on
            // every path. C# requires this before the method returns, whether or not a handler is
            // present.
            if(m_OnCommandUpdateUIDelegate != null)
              m_OnCommandUpdateUIDelegate(CmdID, ref flags, out bstrText, ref iImage); 
        }

        // Delegate to wrap the event sink, ISEAddInEvents_OnCommandHelpEventHandler
        public ISEAddInEvents_OnCommandHelpEventHandler m_OnCommandHelpDelegate;

        // method that wraps the delegate's Invoke()
        public void OnCommandHelp(int hwndFramework, int CmdIDClicked, int CmdIDWithFocus) 
        { 
            // The three ints go to the handler unchanged. No value is returned to the source.
            if(m_OnCommandHelpDelegate != null)
              m_OnCommandHelpDelegate(hwndFramework, CmdIDClicked, CmdIDWithFocus); 
        }

        // Delegate to wrap the event sink, ISEAddInEvents_OnCommandEventHandler
        public ISEAddInEvents_OnCommandEventHandler m_OnCommandDelegate;

        // method that wraps the delegate's Invoke()
        public void OnCommand(int CmdID) 
        { 
            // The command ID is passed through as is. Helpers for the other two events return
            // without doing anything.
            if(m_OnCommandDelegate != null)
              m_OnCommandDelegate(CmdID); 
        }


        /// <summary>
        /// Creates a helper with the cookie at 0 and every delegate null. The provider assigns them
        /// after Advise.
        /// </summary>
        internal ISEAddInEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnCommandUpdateUIDelegate = null;
            m_OnCommandHelpDelegate = null;
            m_OnCommandDelegate = null;
        }
    }

    /// <summary>
    /// Provider for the add-in event interface. It uses the same lock, lazy Init, per-handler
    /// helper and last-remove release as the other providers in this namespace.
    /// </summary>
    internal sealed class ISEAddInEvents_EventProvider : ISEAddInEvents_Event, IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Looks up the connection point for the add-in event interface and replaces the helper
        /// list with a new empty one.
        /// </summary>
        private void Init()
        {
            IConnectionPoint cp = null;
            Guid g = new Guid(new byte[]
                { 68, 146, 83, 15, 22, 72, 210, 17, 181, 172, 8, 0, 54, 232, 184, 2 });

            m_ConnectionPointContainer.FindConnectionPoint(ref g, out cp);
            m_ConnectionPoint = cp;

            m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// The handler is advised through its own helper. Its ref and out values flow back to the
        /// source through that helper's OnCommandUpdateUI method.
        /// </summary>
        public void add_OnCommandUpdateUI(ISEAddInEvents_OnCommandUpdateUIEventHandler NewSink)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null) Init();
    
                ISEAddInEvents_SinkHelper helper = new ISEAddInEvents_SinkHelper();

                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie); 

                helper.m_dwCookie = cookie;
                helper.m_OnCommandUpdateUIDelegate = NewSink;

                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Searches the shared list for the first helper whose update-UI delegate equals OldSink.
        /// Helpers for OnCommand and OnCommandHelp are skipped by the null test.
        /// </summary>
        public void remove_OnCommandUpdateUI(ISEAddInEvents_OnCommandUpdateUIEventHandler OldSink)
        {
            Monitor.Enter(this);
            try
            {  
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                
                while (index < count)
                {
                    ISEAddInEvents_SinkHelper helper = 
                        (ISEAddInEvents_SinkHelper)m_aEventSinkHelpers[index];

                    if (helper.m_OnCommandUpdateUIDelegate != null && 
                        helper.m_OnCommandUpdateUIDelegate.Equals(OldSink))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);  

                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            
                        }
                        
                        break;
                    }

                    index++;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }    
        }
       

        /// <summary>
        /// Same as the other add methods, with the delegate stored in the help field.
        /// </summary>
        public void add_OnCommandHelp(ISEAddInEvents_OnCommandHelpEventHandler NewSink)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null) Init();
    
                ISEAddInEvents_SinkHelper helper = new ISEAddInEvents_SinkHelper();

                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie); 

                helper.m_dwCookie = cookie;
                helper.m_OnCommandHelpDelegate = NewSink;

                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches only against the help delegate. When that helper was the last one of any kind,
        /// the connection point is released.
        /// </summary>
        public void remove_OnCommandHelp(ISEAddInEvents_OnCommandHelpEventHandler OldSink)
        {
            Monitor.Enter(this);
            try
            {  
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                
                while (index < count)
                {
                    ISEAddInEvents_SinkHelper helper = 
                        (ISEAddInEvents_SinkHelper)m_aEventSinkHelpers[index];

                    if (helper.m_OnCommandHelpDelegate != null && 
                        helper.m_OnCommandHelpDelegate.Equals(OldSink))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);  

                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            
                        }
                        
                        break;
                    }

                    index++;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }    
        }
       

        /// <summary>
        /// Same as the other add methods, with the delegate stored in the command field.
        /// </summary>
        public void add_OnCommand(ISEAddInEvents_OnCommandEventHandler NewSink)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null) Init();
    
                ISEAddInEvents_SinkHelper helper = new ISEAddInEvents_SinkHelper();

                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie); 

                helper.m_dwCookie = cookie;
                helper.m_OnCommandDelegate = NewSink;

                m_aEventSinkHelpers.Add(helper);
            }
            finally
    {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches only against the command delegate and removes at most one helper.
        /// </summary>
        public void remove_OnCommand(ISEAddInEvents_OnCommandEventHandler OldSink)
        {
            Monitor.Enter(this);
            try
            {  
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                
                while (index < count)
                {
                    ISEAddInEvents_SinkHelper helper = 
                        (ISEAddInEvents_SinkHelper)m_aEventSinkHelpers[index];

                    if (helper.m_OnCommandDelegate != null && 
                        helper.m_OnCommandDelegate.Equals(OldSink))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);  

                        // For example, with one OnCommand helper and one OnCommandHelp helper,
                        // removing OnCommand sees count 2 and keeps the connection point. Removing
                        // OnCommandHelp after that sees count 1 and releases it.
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            
                        }
                        
                        break;
                    }

                    index++;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }    
        }
       


       /// <summary>
       /// Casts the wrapped object to the container interface. It throws if the object does not
       /// implement it.
       /// </summary>
       public ISEAddInEvents_EventProvider(Object RCWObj)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)RCWObj;
        }
	
        /// <summary>
        /// Only suppresses finalization. Any advised helpers remain until their handlers are
        /// removed.
        /// </summary>
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// Sink for the parts list interface. It has a single event, so every helper in its provider's
    /// list holds a delegate in the same field.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class ISEPartsListEvents_SinkHelper : ISEPartsListEvents
    {
        public int m_dwCookie;


        // Delegate to wrap the event sink, ISEPartsListEvents_AfterUpdateEventHandler
        public ISEPartsListEvents_AfterUpdateEventHandler m_AfterUpdateDelegate;

        // method that wraps the delegate's Invoke()
        public void AfterUpdate(object Rows) 
        { 
            // Rows is passed to the handler as the object the source sent. Its contents are
            // neither checked nor converted here.
            if(m_AfterUpdateDelegate != null)
              m_AfterUpdateDelegate(Rows); 
        }


        /// <summary>
        /// Creates a helper with no delegate and a cookie of 0. The provider fills both in during
        /// add.
        /// </summary>
        internal ISEPartsListEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_AfterUpdateDelegate = null;
        }
    }

    /// <summary>
    /// Provider for the parts list event interface. With only one event, the count check in the
    /// remove method amounts to checking whether the last AfterUpdate handler has gone.
    /// </summary>
    internal sealed class ISEPartsListEvents_EventProvider : ISEPartsListEvents_Event, IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Looks up the parts list connection point by its interface ID and starts an empty helper
        /// list.
        /// </summary>
        private void Init()
        {
            IConnectionPoint cp = null;
            Guid g = new Guid(new byte[]
                { 150, 54, 238, 33, 204, 91, 21, 72, 138, 64, 32, 158, 247, 211, 238, 228 });

            m_ConnectionPointContainer.FindConnectionPoint(ref g, out cp);
            m_ConnectionPoint = cp;

            m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Advises a new helper for each call. Adding the same handler twice makes it run twice for
        /// each AfterUpdate.
        /// </summary>
        public void add_AfterUpdate(ISEPartsListEvents_AfterUpdateEventHandler NewSink)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null) Init();
    
                ISEPartsListEvents_SinkHelper helper = new ISEPartsListEvents_SinkHelper();

                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie); 

                helper.m_dwCookie = cookie;
                helper.m_AfterUpdateDelegate = NewSink;

                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first helper whose delegate equals OldSink and calls Unadvise with that
        /// helper's cookie.
        /// </summary>
        public void remove_AfterUpdate(ISEPartsListEvents_AfterUpdateEventHandler OldSink)
        {
            Monitor.Enter(this);
            try
            {  
                int count = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                
                while (index < count)
                {
                    ISEPartsListEvents_SinkHelper helper = 
                        (ISEPartsListEvents_SinkHelper)m_aEventSinkHelpers[index];

                    if (helper.m_AfterUpdateDelegate != null && 
                        helper.m_AfterUpdateDelegate.Equals(OldSink))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);  

                        // With a single event kind, count <= 1 means the last AfterUpdate handler
                        // was just removed, so the connection point is released and both fields
                        // are cleared.
                        if (count <= 1)
                        {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            
                        }
                        
                        break;
                    }

                    index++;
                }
            }
            finally
            {
                Monitor.Exit(this);
            }    
        }
       


       /// <summary>
       /// Stores the container. The connection point lookup waits until the first add.
       /// </summary>
       public ISEPartsListEvents_EventProvider(Object RCWObj)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)RCWObj;
        }
	
        /// <summary>
        /// Only suppresses finalization. It does not call Unadvise or release the connection point.
        /// </summary>
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }
    }
}
