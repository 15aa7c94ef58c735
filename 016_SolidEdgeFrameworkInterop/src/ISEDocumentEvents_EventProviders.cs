/*
 * Bridges COM connection-point events to .NET events. Each event provider holds a COM object cast
 * to a connection-point container. The first handler added to any of its events looks up one
 * connection point. Every add then creates a new sink object, advises it on that connection point,
 * and keeps it and its cookie in a list that all events of that provider share. When the source
 * raises an event through the sinks' interface, each sink forwards the call only to the one
 * delegate it was created with. Removing a handler unadvises its sink by cookie, and removing the
 * last sink releases the connection point so a later add starts over.
 */
namespace SolidEdge.Framework.Interop
{
  using System;
  using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Receives document callbacks from COM through the ISEDocumentEvents interface.
    /// ClassInterfaceType.None means COM sees only that interface, with no generated class
    /// interface. The provider's add accessors set one delegate field on each instance they create.
    /// A sink therefore answers just the event it was advised for, and the other three callbacks do
    /// nothing.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class ISEDocumentEvents_SinkHelper : ISEDocumentEvents
    {
        
        /// <summary>
        /// Null unless this sink was created by the SelectSetChanged add accessor, which assigns it
        /// right after Advise returns.
        /// </summary>
        public ISEDocumentEvents_SelectSetChangedEventHandler m_SelectSetChangedDelegate;

        public ISEDocumentEvents_AfterSaveEventHandler m_AfterSaveDelegate;

        public ISEDocumentEvents_BeforeSaveEventHandler m_BeforeSaveDelegate;

        public ISEDocumentEvents_BeforeCloseEventHandler m_BeforeCloseDelegate;

        /// <summary>
        /// Connection cookie returned by Advise. The provider's remove accessors pass it back to
        /// Unadvise to detach this exact sink. It stays zero until Advise has filled it in.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Passes the selection-set object through unchanged to the stored handler. With no handler
        /// the call is a no-op, which is the usual case for a sink registered for another event.
        /// </summary>
        public void SelectSetChanged(object selectSet)
        {
            if ((this.m_SelectSetChangedDelegate != null))
            {
                this.m_SelectSetChangedDelegate.Invoke(selectSet);
                return;
            }
        }

        /// <summary>
        /// The same invoke-if-set pattern covers the argument-less save and close notifications.
        /// There is nothing to return and no parameters to pass back.
        /// </summary>
        public void AfterSave()
        {
            if ((this.m_AfterSaveDelegate != null))
            {
                this.m_AfterSaveDelegate.Invoke();
                return;
            }
        }

        public void BeforeSave()
        {
            if ((this.m_BeforeSaveDelegate != null))
            {
                this.m_BeforeSaveDelegate.Invoke();
                return;
            }
        }

        /// <summary>
        /// The handler is not wrapped in a try block, so an exception it throws propagates out of
        /// this method to whatever invoked the callback.
        /// </summary>
        public void BeforeClose()
        {
            if ((this.m_BeforeCloseDelegate != null))
            {
                this.m_BeforeCloseDelegate.Invoke();
                return;
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly, such as the provider's add accessors, can
        /// create sinks. It explicitly sets the cookie to zero and every delegate to null, the same
        /// values the fields would default to.
        /// </summary>
        internal ISEDocumentEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_SelectSetChangedDelegate = null;
            this.m_AfterSaveDelegate = null;
            this.m_BeforeSaveDelegate = null;
            this.m_BeforeCloseDelegate = null;
        }
    }
    
    internal sealed partial class ISEDocumentEvents_EventProvider : ISEDocumentEvents_Event, System.IDisposable
    {
        
        /// <summary>
        /// Set once by the constructor. Only Init reads it, to look up the connection point.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Holds one sink per successful add, in registration order, for all four events together.
        /// It is null before the first add and again after the last handler is removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// A null value here acts as the not-initialized flag that every add accessor checks before
        /// calling Init.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Asks the container for the connection point matching a fixed 16-byte identifier, then
        /// starts an empty sink list. It runs under the provider lock from an add accessor whenever
        /// no connection point is held. That includes the first add after the last handler was
        /// removed and the old connection point released.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.UCOMIConnectionPoint tempCP = null;
            System.Guid tempGuid = new System.Guid(new byte[] {
                        241,
                        209,
                        160,
                        14,
                        153,
                        161,
                        209,
                        17,
                        174,
                        204,
                        8,
                        0,
                        54,
                        22,
                        206,
                        2});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tempGuid, out tempCP);
            this.m_ConnectionPoint = tempCP;
            // The list is created only after the lookup has returned. If FindConnectionPoint
            // throws, both fields stay null, and the next add tries Init again.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Each handler gets its own sink and its own Advise call. Adding the same delegate twice
        /// yields two connections and two invocations per event, and each remove detaches only one
        /// of them.
        /// </summary>
        public event ISEDocumentEvents_SelectSetChangedEventHandler SelectSetChanged
        {
            add
            {
                // Locks on the provider instance, the same object every accessor of every event
                // here locks on, because they all share the sink list and the connection point.
                System.Threading.Monitor.Enter(this);
                try
                {
                    // Lazy setup: the first add, or the first add after the last remove, connects
                    // to the source.
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    ISEDocumentEvents_SinkHelper tempSinkHelper = new ISEDocumentEvents_SinkHelper();
                    int tempCookie = 0;
                    // The sink is advised before its delegate is assigned, so a callback arriving
                    // in between finds a null delegate and returns without effect. If Advise
                    // throws, the sink never reaches the list, and the finally block still
                    // releases the lock.
                    this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                    // Storing the cookie on the sink is what lets remove later pass the matching
                    // value to Unadvise.
                    tempSinkHelper.m_dwCookie = tempCookie;
                    tempSinkHelper.m_SelectSetChangedDelegate = value;
                    this.m_aEventSinkHelpers.Add(tempSinkHelper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    // With no list (never initialized, or emptied by an earlier remove) the count
                    // is zero. Removing a handler that was never added then does nothing and
                    // throws nothing.
                    int tempCount = ((this.m_aEventSinkHelpers != null) ? this.m_aEventSinkHelpers.Count : 0);
                    for (int i = 0; (i < tempCount); i = (i + 1))
                    {
                        ISEDocumentEvents_SinkHelper tempSinkHelper = ((ISEDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        // Delegate.Equals is true for the same method on the same target, so a new
                        // delegate made from the same method group removes a handler added
                        // earlier. Sinks made for the other events have null here and are skipped.
                        if (((tempSinkHelper.m_SelectSetChangedDelegate != null) 
                                    && tempSinkHelper.m_SelectSetChangedDelegate.Equals(value)))
                        {
                            // The loop breaks right after this removal. That matters because
                            // RemoveAt shifts later sinks down one place, while tempCount still
                            // holds the old count.
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // Tells the source to stop calling this sink. Only the first matching
                            // sink is detached per remove call.
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            // tempCount was read before RemoveAt, and it counts sinks of all four
                            // events. So 1 means no sinks at all remain. With two handlers, for
                            // example, the first remove sees 2 and keeps the connection point. The
                            // second sees 1, releases the runtime callable wrapper for the
                            // connection point, and clears both fields so the next add runs Init
                            // again.
                            if ((tempCount == 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
        }

        /// <summary>
        /// Uses the same add and remove scheme as SelectSetChanged, but stores and matches the
        /// sink's AfterSave field. A remaining SelectSetChanged sink keeps the connection point
        /// alive here, because the count covers every event.
        /// </summary>
        public event ISEDocumentEvents_AfterSaveEventHandler AfterSave
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    ISEDocumentEvents_SinkHelper tempSinkHelper = new ISEDocumentEvents_SinkHelper();
                    int tempCookie = 0;
                    // The cookie comes back through an out parameter and is kept on the sink
                    // before the sink is added to the list.
                    this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                    tempSinkHelper.m_dwCookie = tempCookie;
                    tempSinkHelper.m_AfterSaveDelegate = value;
                    this.m_aEventSinkHelpers.Add(tempSinkHelper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    int tempCount = ((this.m_aEventSinkHelpers != null) ? this.m_aEventSinkHelpers.Count : 0);
                    for (int i = 0; (i < tempCount); i = (i + 1))
                    {
                        ISEDocumentEvents_SinkHelper tempSinkHelper = ((ISEDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        // Matches on the AfterSave field only. The same delegate type registered
                        // under another event of this provider cannot occur, because each event
                        // has its own delegate type.
                        if (((tempSinkHelper.m_AfterSaveDelegate != null) 
                                    && tempSinkHelper.m_AfterSaveDelegate.Equals(value)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            if ((tempCount == 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
        }

        /// <summary>
        /// Same pattern again: the handler goes into the sink's BeforeSave field and is found there
        /// on removal.
        /// </summary>
        public event ISEDocumentEvents_BeforeSaveEventHandler BeforeSave
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    ISEDocumentEvents_SinkHelper tempSinkHelper = new ISEDocumentEvents_SinkHelper();
                    int tempCookie = 0;
                    this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                    tempSinkHelper.m_dwCookie = tempCookie;
                    tempSinkHelper.m_BeforeSaveDelegate = value;
                    this.m_aEventSinkHelpers.Add(tempSinkHelper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    // The count is taken once, before the loop. The break below means the loop
                    // never reads past the shortened list.
                    int tempCount = ((this.m_aEventSinkHelpers != null) ? this.m_aEventSinkHelpers.Count : 0);
                    for (int i = 0; (i < tempCount); i = (i + 1))
                    {
                        ISEDocumentEvents_SinkHelper tempSinkHelper = ((ISEDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tempSinkHelper.m_BeforeSaveDelegate != null) 
                                    && tempSinkHelper.m_BeforeSaveDelegate.Equals(value)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            if ((tempCount == 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
        }

        /// <summary>
        /// Last of the four document events. Its accessors share the lock, list and connection
        /// point with the other three.
        /// </summary>
        public event ISEDocumentEvents_BeforeCloseEventHandler BeforeClose
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    ISEDocumentEvents_SinkHelper tempSinkHelper = new ISEDocumentEvents_SinkHelper();
                    int tempCookie = 0;
                    this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                    tempSinkHelper.m_dwCookie = tempCookie;
                    tempSinkHelper.m_BeforeCloseDelegate = value;
                    this.m_aEventSinkHelpers.Add(tempSinkHelper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    int tempCount = ((this.m_aEventSinkHelpers != null) ? this.m_aEventSinkHelpers.Count : 0);
                    for (int i = 0; (i < tempCount); i = (i + 1))
                    {
                        ISEDocumentEvents_SinkHelper tempSinkHelper = ((ISEDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tempSinkHelper.m_BeforeCloseDelegate != null) 
                                    && tempSinkHelper.m_BeforeCloseDelegate.Equals(value)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            // Releasing here happens only when this removal empties the shared
                            // list. A remove that finds no match leaves everything as it was.
                            if ((tempCount == 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
        }

        /// <summary>
        /// Only stores the source; no connection is made until the first handler is added. Casting
        /// a COM object that lacks the container interface throws InvalidCastException here. A null
        /// source is accepted and fails only later, when Init dereferences it.
        /// </summary>
        public ISEDocumentEvents_EventProvider(object source)
        {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(source));
        }

        /// <summary>
        /// Runs the object's Finalize through reflection. Invoke dispatches virtually, so the most
        /// derived Finalize runs. It then suppresses finalization so the garbage collector does not
        /// run it again. This method touches neither the sink list nor the connection point
        /// directly.
        /// </summary>
        public void Dispose()
        {
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>
    /// Receives file-UI callbacks from COM through DISEFileUIEvents. Unlike the document sink, its
    /// methods hand values back to the caller through out and ref parameters. As with the other
    /// sinks, the provider fills in one delegate per instance, so only that event's callback
    /// reaches a handler.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class DISEFileUIEvents_SinkHelper : DISEFileUIEvents
    {
        
        public DISEFileUIEvents_OnCreateInPlacePartUIEventHandler m_OnCreateInPlacePartUIDelegate;

        public DISEFileUIEvents_OnPlacePartUIEventHandler m_OnPlacePartUIDelegate;

        public DISEFileUIEvents_OnFileSaveAsImageUIEventHandler m_OnFileSaveAsImageUIDelegate;

        public DISEFileUIEvents_OnFileNewUIEventHandler m_OnFileNewUIDelegate;

        public DISEFileUIEvents_OnFileSaveAsUIEventHandler m_OnFileSaveAsUIDelegate;

        public DISEFileUIEvents_OnFileOpenUIEventHandler m_OnFileOpenUIDelegate;

        /// <summary>
        /// Cookie from Advise, which the provider's remove accessors hand to Unadvise.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// All three strings are set to null first, because C# requires out parameters to be
        /// assigned on every path, including the path with no handler.
        /// </summary>
        public void OnCreateInPlacePartUI(out string fileName, out string appendToTitle, out string templateName)
        {
            fileName = null;
            appendToTitle = null;
            templateName = null;
            if ((this.m_OnCreateInPlacePartUIDelegate != null))
            {
                // COM passes these strings by reference, but the delegate takes them as out
                // parameters. So a handler must assign all three, and whatever it assigns is
                // returned to the caller. With no handler, they come back null.
                this.m_OnCreateInPlacePartUIDelegate.Invoke(out fileName, out appendToTitle, out templateName);
                return;
            }
        }

        /// <summary>
        /// Two-string variant. The caller gets nulls without a handler, and otherwise whatever the
        /// handler assigns.
        /// </summary>
        public void OnPlacePartUI(out string fileName, out string appendToTitle)
        {
            fileName = null;
            appendToTitle = null;
            if ((this.m_OnPlacePartUIDelegate != null))
            {
                this.m_OnPlacePartUIDelegate.Invoke(out fileName, out appendToTitle);
                return;
            }
        }

        /// <summary>
        /// width, height and imageQuality are ref, so with no handler they return to the caller
        /// exactly as passed in. A handler may read them and change them. Only the two out strings
        /// are reset to null.
        /// </summary>
        public void OnFileSaveAsImageUI(out string fileName, out string appendToTitle, ref int width, ref int height, ref SeImageQualityType imageQuality)
        {
            fileName = null;
            appendToTitle = null;
            if ((this.m_OnFileSaveAsImageUIDelegate != null))
            {
                this.m_OnFileSaveAsImageUIDelegate.Invoke(out fileName, out appendToTitle, ref width, ref height, ref imageQuality);
                return;
            }
        }

        /// <summary>
        /// Same shape as OnPlacePartUI. Note that C# forces a handler to assign both out strings
        /// before it returns normally.
        /// </summary>
        public void OnFileNewUI(out string fileName, out string appendToTitle)
        {
            fileName = null;
            appendToTitle = null;
            if ((this.m_OnFileNewUIDelegate != null))
            {
                this.m_OnFileNewUIDelegate.Invoke(out fileName, out appendToTitle);
                return;
            }
        }

        public void OnFileSaveAsUI(out string fileName, out string appendToTitle)
        {
            fileName = null;
            appendToTitle = null;
            if ((this.m_OnFileSaveAsUIDelegate != null))
            {
                this.m_OnFileSaveAsUIDelegate.Invoke(out fileName, out appendToTitle);
                return;
            }
        }

        /// <summary>
        /// The last of four callbacks here with the same two-string shape, all of which behave
        /// alike.
        /// </summary>
        public void OnFileOpenUI(out string fileName, out string appendToTitle)
        {
            fileName = null;
            appendToTitle = null;
            if ((this.m_OnFileOpenUIDelegate != null))
            {
                this.m_OnFileOpenUIDelegate.Invoke(out fileName, out appendToTitle);
                return;
            }
        }

        /// <summary>
        /// Internal constructor that starts the sink with a zero cookie and all six delegates null.
        /// </summary>
        internal DISEFileUIEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_OnCreateInPlacePartUIDelegate = null;
            this.m_OnPlacePartUIDelegate = null;
            this.m_OnFileSaveAsImageUIDelegate = null;
            this.m_OnFileNewUIDelegate = null;
            this.m_OnFileSaveAsUIDelegate = null;
            this.m_OnFileOpenUIDelegate = null;
        }
    }
    
    internal sealed partial class DISEFileUIEvents_EventProvider : DISEFileUIEvents_Event, System.IDisposable
    {
        
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// One list for the sinks of all six events of this provider. It is null until the first
        /// add and after the last remove.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Identical in steps to the document provider's Init. Only the identifier bytes differ,
        /// and they select a different connection point on the source.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.UCOMIConnectionPoint tempCP = null;
            System.Guid tempGuid = new System.Guid(new byte[] {
                        162,
                        103,
                        198,
                        236,
                        170,
                        164,
                        209,
                        17,
                        174,
                        204,
                        8,
                        0,
                        54,
                        22,
                        206,
                        2});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tempGuid, out tempCP);
            this.m_ConnectionPoint = tempCP;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// All six events here use the same accessor scheme as the document provider. Because they
        /// share one list, the connection point is released only when the last sink of any of these
        /// six events is removed.
        /// </summary>
        public event DISEFileUIEvents_OnCreateInPlacePartUIEventHandler OnCreateInPlacePartUI
        {
            add
            {
                // The provider lock serializes every add and remove here, so two threads cannot
                // both run Init or interleave list changes.
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    DISEFileUIEvents_SinkHelper tempSinkHelper = new DISEFileUIEvents_SinkHelper();
                    int tempCookie = 0;
                    this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                    tempSinkHelper.m_dwCookie = tempCookie;
                    // A sink created here answers only OnCreateInPlacePartUI. Its other five
                    // methods return nulls and leave ref arguments untouched.
                    tempSinkHelper.m_OnCreateInPlacePartUIDelegate = value;
                    this.m_aEventSinkHelpers.Add(tempSinkHelper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    int tempCount = ((this.m_aEventSinkHelpers != null) ? this.m_aEventSinkHelpers.Count : 0);
                    for (int i = 0; (i < tempCount); i = (i + 1))
                    {
                        DISEFileUIEvents_SinkHelper tempSinkHelper = ((DISEFileUIEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        // Matches on this event's field only, so handlers registered under the
                        // other five events are never removed by this accessor.
                        if (((tempSinkHelper.m_OnCreateInPlacePartUIDelegate != null) 
                                    && tempSinkHelper.m_OnCreateInPlacePartUIDelegate.Equals(value)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            if ((tempCount == 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
        }

        /// <summary>
        /// Same scheme, storing the handler in the sink's OnPlacePartUI field.
        /// </summary>
        public event DISEFileUIEvents_OnPlacePartUIEventHandler OnPlacePartUI
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    DISEFileUIEvents_SinkHelper tempSinkHelper = new DISEFileUIEvents_SinkHelper();
                    int tempCookie = 0;
                    this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                    tempSinkHelper.m_dwCookie = tempCookie;
                    tempSinkHelper.m_OnPlacePartUIDelegate = value;
                    this.m_aEventSinkHelpers.Add(tempSinkHelper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    int tempCount = ((this.m_aEventSinkHelpers != null) ? this.m_aEventSinkHelpers.Count : 0);
                    for (int i = 0; (i < tempCount); i = (i + 1))
                    {
                        DISEFileUIEvents_SinkHelper tempSinkHelper = ((DISEFileUIEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tempSinkHelper.m_OnPlacePartUIDelegate != null) 
                                    && tempSinkHelper.m_OnPlacePartUIDelegate.Equals(value)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            if ((tempCount == 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
        }

        /// <summary>
        /// Same scheme for the image-save callback. Its sink forwards the ref width, height and
        /// quality values to the handler.
        /// </summary>
        public event DISEFileUIEvents_OnFileSaveAsImageUIEventHandler OnFileSaveAsImageUI
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    DISEFileUIEvents_SinkHelper tempSinkHelper = new DISEFileUIEvents_SinkHelper();
                    int tempCookie = 0;
                    this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                    tempSinkHelper.m_dwCookie = tempCookie;
                    tempSinkHelper.m_OnFileSaveAsImageUIDelegate = value;
                    this.m_aEventSinkHelpers.Add(tempSinkHelper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    int tempCount = ((this.m_aEventSinkHelpers != null) ? this.m_aEventSinkHelpers.Count : 0);
                    for (int i = 0; (i < tempCount); i = (i + 1))
                    {
                        DISEFileUIEvents_SinkHelper tempSinkHelper = ((DISEFileUIEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tempSinkHelper.m_OnFileSaveAsImageUIDelegate != null) 
                                    && tempSinkHelper.m_OnFileSaveAsImageUIDelegate.Equals(value)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            if ((tempCount == 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
        }

        /// <summary>
        /// Same scheme for OnFileNewUI. Each add costs one Advise on the shared connection point.
        /// </summary>
        public event DISEFileUIEvents_OnFileNewUIEventHandler OnFileNewUI
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    DISEFileUIEvents_SinkHelper tempSinkHelper = new DISEFileUIEvents_SinkHelper();
                    int tempCookie = 0;
                    this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                    tempSinkHelper.m_dwCookie = tempCookie;
                    tempSinkHelper.m_OnFileNewUIDelegate = value;
                    this.m_aEventSinkHelpers.Add(tempSinkHelper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    int tempCount = ((this.m_aEventSinkHelpers != null) ? this.m_aEventSinkHelpers.Count : 0);
                    for (int i = 0; (i < tempCount); i = (i + 1))
                    {
                        DISEFileUIEvents_SinkHelper tempSinkHelper = ((DISEFileUIEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tempSinkHelper.m_OnFileNewUIDelegate != null) 
                                    && tempSinkHelper.m_OnFileNewUIDelegate.Equals(value)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            if ((tempCount == 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
        }

        /// <summary>
        /// Same scheme for OnFileSaveAsUI.
        /// </summary>
        public event DISEFileUIEvents_OnFileSaveAsUIEventHandler OnFileSaveAsUI
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    DISEFileUIEvents_SinkHelper tempSinkHelper = new DISEFileUIEvents_SinkHelper();
                    int tempCookie = 0;
                    this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                    tempSinkHelper.m_dwCookie = tempCookie;
                    tempSinkHelper.m_OnFileSaveAsUIDelegate = value;
                    this.m_aEventSinkHelpers.Add(tempSinkHelper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    int tempCount = ((this.m_aEventSinkHelpers != null) ? this.m_aEventSinkHelpers.Count : 0);
                    for (int i = 0; (i < tempCount); i = (i + 1))
                    {
                        DISEFileUIEvents_SinkHelper tempSinkHelper = ((DISEFileUIEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tempSinkHelper.m_OnFileSaveAsUIDelegate != null) 
                                    && tempSinkHelper.m_OnFileSaveAsUIDelegate.Equals(value)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            // The count was read before RemoveAt, so 1 means this removal emptied
                            // the list shared by all six events.
                            if ((tempCount == 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
        }

        /// <summary>
        /// Same scheme for OnFileOpenUI, the last event of this provider.
        /// </summary>
        public event DISEFileUIEvents_OnFileOpenUIEventHandler OnFileOpenUI
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    DISEFileUIEvents_SinkHelper tempSinkHelper = new DISEFileUIEvents_SinkHelper();
                    int tempCookie = 0;
                    this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                    tempSinkHelper.m_dwCookie = tempCookie;
                    tempSinkHelper.m_OnFileOpenUIDelegate = value;
                    this.m_aEventSinkHelpers.Add(tempSinkHelper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    int tempCount = ((this.m_aEventSinkHelpers != null) ? this.m_aEventSinkHelpers.Count : 0);
                    for (int i = 0; (i < tempCount); i = (i + 1))
                    {
                        DISEFileUIEvents_SinkHelper tempSinkHelper = ((DISEFileUIEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tempSinkHelper.m_OnFileOpenUIDelegate != null) 
                                    && tempSinkHelper.m_OnFileOpenUIDelegate.Equals(value)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            if ((tempCount == 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
        }

        /// <summary>
        /// Stores the source only. Lookup of the connection point waits for the first add, as in
        /// the document provider.
        /// </summary>
        public DISEFileUIEvents_EventProvider(object source)
        {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(source));
        }

        /// <summary>
        /// Same reflection-based finalizer call and SuppressFinalize as the document provider's
        /// Dispose.
        /// </summary>
        public void Dispose()
        {
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>
    /// Single-event sink that forwards window-procedure callbacks, with four int arguments, to one
    /// delegate.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class DISEApplicationWindowEvents_SinkHelper : DISEApplicationWindowEvents
    {
        
        public DISEApplicationWindowEvents_WindowProcEventHandler m_WindowProcDelegate;

        public int m_dwCookie;

        /// <summary>
        /// The four values reach the handler unchanged. The method returns void, so a handler has
        /// no way to pass a result back through this interface.
        /// </summary>
        public void WindowProc(int hWnd, int message, int wParam, int lParam)
        {
            if ((this.m_WindowProcDelegate != null))
            {
                this.m_WindowProcDelegate.Invoke(hWnd, message, wParam, lParam);
                return;
            }
        }

        /// <summary>
        /// Starts with a zero cookie and no handler. The provider sets both after Advise.
        /// </summary>
        internal DISEApplicationWindowEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_WindowProcDelegate = null;
        }
    }
    
    internal sealed partial class DISEApplicationWindowEvents_EventProvider : DISEApplicationWindowEvents_Event, System.IDisposable
    {
        
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Every sink in this list belongs to WindowProc, since it is the provider's only event.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Same steps as the other Init methods, with its own identifier bytes for this source's
        /// connection point.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.UCOMIConnectionPoint tempCP = null;
            System.Guid tempGuid = new System.Guid(new byte[] {
                        125,
                        95,
                        4,
                        37,
                        92,
                        150,
                        209,
                        17,
                        186,
                        144,
                        8,
                        0,
                        54,
                        35,
                        6,
                        2});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tempGuid, out tempCP);
            this.m_ConnectionPoint = tempCP;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// With a single event, tempCount in remove is simply the number of WindowProc handlers.
        /// Removing the last one releases the connection point.
        /// </summary>
        public event DISEApplicationWindowEvents_WindowProcEventHandler WindowProc
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    DISEApplicationWindowEvents_SinkHelper tempSinkHelper = new DISEApplicationWindowEvents_SinkHelper();
                    int tempCookie = 0;
                    // One Advise per handler, so N handlers mean the source calls N sinks for
                    // every window message it reports.
                    this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                    tempSinkHelper.m_dwCookie = tempCookie;
                    tempSinkHelper.m_WindowProcDelegate = value;
                    this.m_aEventSinkHelpers.Add(tempSinkHelper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    int tempCount = ((this.m_aEventSinkHelpers != null) ? this.m_aEventSinkHelpers.Count : 0);
                    for (int i = 0; (i < tempCount); i = (i + 1))
                    {
                        DISEApplicationWindowEvents_SinkHelper tempSinkHelper = ((DISEApplicationWindowEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tempSinkHelper.m_WindowProcDelegate != null) 
                                    && tempSinkHelper.m_WindowProcDelegate.Equals(value)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            if ((tempCount == 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
        }

        /// <summary>
        /// Stores the source, which must support the connection-point container interface for the
        /// cast to succeed.
        /// </summary>
        public DISEApplicationWindowEvents_EventProvider(object source)
        {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(source));
        }

        /// <summary>
        /// Same reflection-based finalizer call followed by SuppressFinalize as the other
        /// providers.
        /// </summary>
        public void Dispose()
        {
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>
    /// Unlike the other sinks, its one callback returns a value, and that value comes from the
    /// handler.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class ISECommandWindowEvents_SinkHelper : ISECommandWindowEvents
    {
        
        public ISECommandWindowEvents_WindowProcEventHandler m_WindowProcDelegate;

        public int m_dwCookie;

        /// <summary>
        /// Returns the handler's result, or 0 when no handler is set. result is passed to the
        /// handler by value, so a change the handler makes to it is not seen by the caller.
        /// </summary>
        public int WindowProc(object hWnd, object message, uint wParam, uint lParam, int result)
        {
            if ((this.m_WindowProcDelegate != null))
            {
                return this.m_WindowProcDelegate.Invoke(hWnd, message, wParam, lParam, result);
            }
            return 0;
        }

        /// <summary>
        /// Starts with a zero cookie and no handler. Whatever code creates it must fill in both for
        /// the sink to do anything.
        /// </summary>
        internal ISECommandWindowEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_WindowProcDelegate = null;
        }
    }
}
