/*
 * Connects .NET event handlers to COM connection points for display events, and defines the sink
 * objects that COM calls back into. The first time a handler is added, an event provider looks up
 * one connection point from the container it was built with. For every handler added after that,
 * it creates a fresh sink, advises it, stores the returned cookie in the sink and keeps the sink
 * in a list. Removing a handler finds the sink holding an equal delegate, unadvises it by cookie,
 * and releases the connection point when the last sink goes, so a later add looks it up again.
 * Sinks forward each callback to their delegate when one is set, and all add and remove calls lock
 * on the provider instance.
 */
namespace SolidEdge.Framework.Interop {
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;

    internal sealed partial class DISEhDCDisplayEvents_EventProvider : DISEhDCDisplayEvents_Event, IDisposable {
        /// <summary>
        /// The connection point found by Init. It is null before the first add and again after the
        /// last removal, and the add methods test this null to decide whether to call Init.
        /// </summary>
        private UCOMIConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Set only by the constructor's cast, so an object that lacks the container interface
        /// fails there with InvalidCastException rather than on the first add.
        /// </summary>
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink per added handler, in the order they were added. It is null before Init
        /// and after the last removal, and the remove methods check for that null.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Runs only inside an add method, under the lock, while the connection point is null. It
        /// resolves the connection point for the event interface and starts an empty sink list, so
        /// both fields become non-null together.
        /// </summary>
        private void Init() {
            UCOMIConnectionPoint tmpConnectionPoint = null;
            // These sixteen bytes are the interface ID this provider listens on; the Guid(byte[])
            // constructor needs exactly sixteen.
            Guid tmpIID = new Guid(new Byte[] { 
                226
                , 73
                , 24
                , 121
                , 170
                , 164
                , 209
                , 17
                , 174
                , 204
                , 8
                , 0
                , 54
                , 22
                , 206
                , 2
             });
            // If this throws, m_ConnectionPoint stays null, the calling add method's finally still
            // releases the lock, and the next add tries the lookup again.
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
            m_ConnectionPoint = tmpConnectionPoint;
            m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Subscribes one handler to the EndhDCMainDisplay callback by giving it its own advised
        /// sink, which keeps its own cookie.
        /// </summary>
        public void add_EndhDCMainDisplay(DISEhDCDisplayEvents_EndhDCMainDisplayEventHandler eventHandler) {
            // Locking the instance serializes every add and remove on this provider, so the list
            // and connection point never change halfway through another call.
            System.Threading.Monitor.Enter(this);
            try {
                // The connection point is looked up lazily here, so a provider that never gets a
                // handler never touches the container.
                if (m_ConnectionPoint == null)
                    Init();
                // A new sink is made on every call, so adding the same delegate twice advises two
                // sinks and the handler runs twice per event.
                DISEhDCDisplayEvents_SinkHelper tmpSinkHelper = new DISEhDCDisplayEvents_SinkHelper();
                Int32 tmpCookie;
                // Advise hands back the cookie that identifies this subscription; Unadvise needs
                // that same value later.
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                // Only this one delegate field is set on the sink, so the sink reacts to a single
                // event kind and ignores the others.
                tmpSinkHelper.m_EndhDCMainDisplayDelegate = eventHandler;
                // The sink is listed only after Advise succeeds, so the list never holds a sink
                // that was not advised.
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches the first sink whose EndhDCMainDisplay delegate equals the given handler. If
        /// nothing matches, or nothing was ever added, it does nothing.
        /// </summary>
        public void remove_EndhDCMainDisplay(DISEhDCDisplayEvents_EndhDCMainDisplayEventHandler eventHandler) {
            System.Threading.Monitor.Enter(this);
            try {
                // The list is null before any add and after the last removal, and in that state
                // there is nothing to unadvise.
                if (m_aEventSinkHelpers == null)
                    return;
                // The count is read before any removal. The loop breaks right after RemoveAt, so
                // this stale count is never used to index the shorter list.
                Int32 tmpCount = m_aEventSinkHelpers.Count;
                Int32 tmpCounter = 0;
                for (; tmpCounter < tmpCount; tmpCounter++) {
                    DISEhDCDisplayEvents_SinkHelper tmpSinkHelper = (DISEhDCDisplayEvents_SinkHelper)m_aEventSinkHelpers[tmpCounter];
                    // Delegate equality compares target and method. Sinks made for other events
                    // have this field null and are skipped.
                    if (tmpSinkHelper.m_EndhDCMainDisplayDelegate != null && tmpSinkHelper.m_EndhDCMainDisplayDelegate.Equals(eventHandler)) {
                        m_aEventSinkHelpers.RemoveAt(tmpCounter);
                        // The sink is taken out of the list before Unadvise. If Unadvise throws,
                        // the sink is already gone from the list.
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        // A count of one means the list just became empty. With three sinks and
                        // the second matching, the count is 3, so only that sink is unadvised and
                        // the connection point is kept.
                        if (tmpCount == 1) {
                            // The connection point is released and both fields are cleared, which
                            // returns the provider to its unused state; the next add calls Init
                            // again.
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        // Only one matching sink is removed per call, which pairs each remove with
                        // one earlier add of the same handler.
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same pattern as EndhDCMainDisplay, but the handler goes into the sink's
        /// BeginhDCMainDisplay field.
        /// </summary>
        public void add_BeginhDCMainDisplay(DISEhDCDisplayEvents_BeginhDCMainDisplayEventHandler eventHandler) {
            System.Threading.Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null)
                    Init();
                DISEhDCDisplayEvents_SinkHelper tmpSinkHelper = new DISEhDCDisplayEvents_SinkHelper();
                Int32 tmpCookie;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_BeginhDCMainDisplayDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches on the BeginhDCMainDisplay field only, so a handler added for a different event
        /// is never detached here.
        /// </summary>
        public void remove_BeginhDCMainDisplay(DISEhDCDisplayEvents_BeginhDCMainDisplayEventHandler eventHandler) {
            System.Threading.Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers == null)
                    return;
                Int32 tmpCount = m_aEventSinkHelpers.Count;
                Int32 tmpCounter = 0;
                for (; tmpCounter < tmpCount; tmpCounter++) {
                    DISEhDCDisplayEvents_SinkHelper tmpSinkHelper = (DISEhDCDisplayEvents_SinkHelper)m_aEventSinkHelpers[tmpCounter];
                    if (tmpSinkHelper.m_BeginhDCMainDisplayDelegate != null && tmpSinkHelper.m_BeginhDCMainDisplayDelegate.Equals(eventHandler)) {
                        m_aEventSinkHelpers.RemoveAt(tmpCounter);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1) {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same add pattern, storing the handler in the EndDisplay field of a new sink.
        /// </summary>
        public void add_EndDisplay(DISEhDCDisplayEvents_EndDisplayEventHandler eventHandler) {
            System.Threading.Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null)
                    Init();
                DISEhDCDisplayEvents_SinkHelper tmpSinkHelper = new DISEhDCDisplayEvents_SinkHelper();
                Int32 tmpCookie;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_EndDisplayDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same removal rules, matching on the EndDisplay field.
        /// </summary>
        public void remove_EndDisplay(DISEhDCDisplayEvents_EndDisplayEventHandler eventHandler) {
            System.Threading.Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers == null)
                    return;
                Int32 tmpCount = m_aEventSinkHelpers.Count;
                Int32 tmpCounter = 0;
                for (; tmpCounter < tmpCount; tmpCounter++) {
                    DISEhDCDisplayEvents_SinkHelper tmpSinkHelper = (DISEhDCDisplayEvents_SinkHelper)m_aEventSinkHelpers[tmpCounter];
                    if (tmpSinkHelper.m_EndDisplayDelegate != null && tmpSinkHelper.m_EndDisplayDelegate.Equals(eventHandler)) {
                        m_aEventSinkHelpers.RemoveAt(tmpCounter);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1) {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same add pattern, storing the handler in the BeginDisplay field of a new sink.
        /// </summary>
        public void add_BeginDisplay(DISEhDCDisplayEvents_BeginDisplayEventHandler eventHandler) {
            System.Threading.Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null)
                    Init();
                DISEhDCDisplayEvents_SinkHelper tmpSinkHelper = new DISEhDCDisplayEvents_SinkHelper();
                Int32 tmpCookie;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_BeginDisplayDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same removal rules, matching on the BeginDisplay field.
        /// </summary>
        public void remove_BeginDisplay(DISEhDCDisplayEvents_BeginDisplayEventHandler eventHandler) {
            System.Threading.Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers == null)
                    return;
                Int32 tmpCount = m_aEventSinkHelpers.Count;
                Int32 tmpCounter = 0;
                for (; tmpCounter < tmpCount; tmpCounter++) {
                    DISEhDCDisplayEvents_SinkHelper tmpSinkHelper = (DISEhDCDisplayEvents_SinkHelper)m_aEventSinkHelpers[tmpCounter];
                    if (tmpSinkHelper.m_BeginDisplayDelegate != null && tmpSinkHelper.m_BeginDisplayDelegate.Equals(eventHandler)) {
                        m_aEventSinkHelpers.RemoveAt(tmpCounter);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1) {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Only keeps the container. No connection point is looked up until the first handler is
        /// added.
        /// </summary>
        public DISEhDCDisplayEvents_EventProvider(Object container) {
            m_ConnectionPointContainer = (UCOMIConnectionPointContainer)container;
        }

        /// <summary>
        /// Suppresses finalization of this provider and does nothing else; advised sinks stay
        /// attached until their handlers are removed.
        /// </summary>
        public void Dispose() {
            GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// With no class interface generated, COM sees this sink only through the event interface it
    /// implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class ISEhDCDisplayEvents_SinkHelper : ISEhDCDisplayEvents {
        /// <summary>
        /// The cookie returned by Advise, which the provider passes to Unadvise when the handler is
        /// removed. It is zero until the provider sets it.
        /// </summary>
        public Int32 m_dwCookie;
        /// <summary>
        /// Each provider add method sets just one of these four delegates on a fresh sink, and the
        /// rest stay null.
        /// </summary>
        public ISEhDCDisplayEvents_EndhDCMainDisplayEventHandler m_EndhDCMainDisplayDelegate;
        public ISEhDCDisplayEvents_BeginhDCMainDisplayEventHandler m_BeginhDCMainDisplayDelegate;
        public ISEhDCDisplayEvents_EndDisplayEventHandler m_EndDisplayDelegate;
        public ISEhDCDisplayEvents_BeginDisplayEventHandler m_BeginDisplayDelegate;

        /// <summary>
        /// pVal and pParamIndex are passed by ref, so values the handler writes go back to the
        /// caller of this callback.
        /// </summary>
        public void EndhDCMainDisplay(Int32 commandContext, ref Double pVal, ref Int32 pParamIndex) {
            if (m_EndhDCMainDisplayDelegate != null)
                m_EndhDCMainDisplayDelegate(commandContext, ref pVal, ref pParamIndex);
        }

        /// <summary>
        /// Same forwarding as EndhDCMainDisplay, with the ref arguments passed through unchanged.
        /// </summary>
        public void BeginhDCMainDisplay(Int32 commandContext, ref Double pVal, ref Int32 pParamIndex) {
            if (m_BeginhDCMainDisplayDelegate != null)
                m_BeginhDCMainDisplayDelegate(commandContext, ref pVal, ref pParamIndex);
        }

        /// <summary>
        /// Without a delegate this call returns at once, which is the normal case for sinks made
        /// for other events.
        /// </summary>
        public void EndDisplay() {
            if (m_EndDisplayDelegate != null)
                m_EndDisplayDelegate();
        }

        public void BeginDisplay() {
            if (m_BeginDisplayDelegate != null)
                m_BeginDisplayDelegate();
        }

        /// <summary>
        /// Internal, so code outside this assembly cannot create sinks; the providers create one
        /// for each add call.
        /// </summary>
        internal ISEhDCDisplayEvents_SinkHelper() {
            m_dwCookie = 0;
            m_EndhDCMainDisplayDelegate = null;
            m_BeginhDCMainDisplayDelegate = null;
            m_EndDisplayDelegate = null;
            m_BeginDisplayDelegate = null;
        }
    }

    internal sealed partial class ISEhDCDisplayEvents_EventProvider : ISEhDCDisplayEvents_Event, IDisposable {
        /// <summary>
        /// Same role as in the provider above: null until Init, and cleared again after the last
        /// handler is removed.
        /// </summary>
        private UCOMIConnectionPoint m_ConnectionPoint;
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Runs under the lock from an add method when no connection point is held yet.
        /// </summary>
        private void Init() {
            UCOMIConnectionPoint tmpConnectionPoint = null;
            // This provider's own interface ID, sixteen bytes long, selecting the connection point
            // it attaches to.
            Guid tmpIID = new Guid(new Byte[] { 
                225
                , 73
                , 24
                , 121
                , 170
                , 164
                , 209
                , 17
                , 174
                , 204
                , 8
                , 0
                , 54
                , 22
                , 206
                , 2
             });
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
            m_ConnectionPoint = tmpConnectionPoint;
            m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Gives the handler its own sink and cookie, and finds the connection point first if none
        /// is held.
        /// </summary>
        public void add_EndhDCMainDisplay(ISEhDCDisplayEvents_EndhDCMainDisplayEventHandler eventHandler) {
            System.Threading.Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null)
                    Init();
                // The sink's callbacks check for null, so a callback that arrives between Advise
                // and the delegate assignment does nothing.
                ISEhDCDisplayEvents_SinkHelper tmpSinkHelper = new ISEhDCDisplayEvents_SinkHelper();
                Int32 tmpCookie;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_EndhDCMainDisplayDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Unadvises the first sink whose EndhDCMainDisplay delegate equals the handler, and
        /// releases the connection point if that sink was the last.
        /// </summary>
        public void remove_EndhDCMainDisplay(ISEhDCDisplayEvents_EndhDCMainDisplayEventHandler eventHandler) {
            System.Threading.Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers == null)
                    return;
                // The count is read before removal, so a value of one below means the list has
                // just emptied.
                Int32 tmpCount = m_aEventSinkHelpers.Count;
                Int32 tmpCounter = 0;
                for (; tmpCounter < tmpCount; tmpCounter++) {
                    ISEhDCDisplayEvents_SinkHelper tmpSinkHelper = (ISEhDCDisplayEvents_SinkHelper)m_aEventSinkHelpers[tmpCounter];
                    if (tmpSinkHelper.m_EndhDCMainDisplayDelegate != null && tmpSinkHelper.m_EndhDCMainDisplayDelegate.Equals(eventHandler)) {
                        m_aEventSinkHelpers.RemoveAt(tmpCounter);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1) {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same add pattern, storing the handler in the BeginhDCMainDisplay field.
        /// </summary>
        public void add_BeginhDCMainDisplay(ISEhDCDisplayEvents_BeginhDCMainDisplayEventHandler eventHandler) {
            System.Threading.Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null)
                    Init();
                ISEhDCDisplayEvents_SinkHelper tmpSinkHelper = new ISEhDCDisplayEvents_SinkHelper();
                Int32 tmpCookie;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_BeginhDCMainDisplayDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removal matches on the BeginhDCMainDisplay field only, and at most one sink is removed
        /// per call.
        /// </summary>
        public void remove_BeginhDCMainDisplay(ISEhDCDisplayEvents_BeginhDCMainDisplayEventHandler eventHandler) {
            System.Threading.Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers == null)
                    return;
                Int32 tmpCount = m_aEventSinkHelpers.Count;
                Int32 tmpCounter = 0;
                for (; tmpCounter < tmpCount; tmpCounter++) {
                    ISEhDCDisplayEvents_SinkHelper tmpSinkHelper = (ISEhDCDisplayEvents_SinkHelper)m_aEventSinkHelpers[tmpCounter];
                    if (tmpSinkHelper.m_BeginhDCMainDisplayDelegate != null && tmpSinkHelper.m_BeginhDCMainDisplayDelegate.Equals(eventHandler)) {
                        m_aEventSinkHelpers.RemoveAt(tmpCounter);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1) {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same add pattern, storing the handler in the EndDisplay field.
        /// </summary>
        public void add_EndDisplay(ISEhDCDisplayEvents_EndDisplayEventHandler eventHandler) {
            System.Threading.Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null)
                    Init();
                ISEhDCDisplayEvents_SinkHelper tmpSinkHelper = new ISEhDCDisplayEvents_SinkHelper();
                Int32 tmpCookie;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_EndDisplayDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removal matches on the EndDisplay field only, with the same last-sink release.
        /// </summary>
        public void remove_EndDisplay(ISEhDCDisplayEvents_EndDisplayEventHandler eventHandler) {
            System.Threading.Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers == null)
                    return;
                Int32 tmpCount = m_aEventSinkHelpers.Count;
                Int32 tmpCounter = 0;
                for (; tmpCounter < tmpCount; tmpCounter++) {
                    ISEhDCDisplayEvents_SinkHelper tmpSinkHelper = (ISEhDCDisplayEvents_SinkHelper)m_aEventSinkHelpers[tmpCounter];
                    if (tmpSinkHelper.m_EndDisplayDelegate != null && tmpSinkHelper.m_EndDisplayDelegate.Equals(eventHandler)) {
                        m_aEventSinkHelpers.RemoveAt(tmpCounter);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1) {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same add pattern, storing the handler in the BeginDisplay field.
        /// </summary>
        public void add_BeginDisplay(ISEhDCDisplayEvents_BeginDisplayEventHandler eventHandler) {
            System.Threading.Monitor.Enter(this);
            try {
                if (m_ConnectionPoint == null)
                    Init();
                ISEhDCDisplayEvents_SinkHelper tmpSinkHelper = new ISEhDCDisplayEvents_SinkHelper();
                Int32 tmpCookie;
                m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_BeginDisplayDelegate = eventHandler;
                m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removal matches on the BeginDisplay field only. When the list is null, the call returns
        /// before looking at the connection point.
        /// </summary>
        public void remove_BeginDisplay(ISEhDCDisplayEvents_BeginDisplayEventHandler eventHandler) {
            System.Threading.Monitor.Enter(this);
            try {
                if (m_aEventSinkHelpers == null)
                    return;
                Int32 tmpCount = m_aEventSinkHelpers.Count;
                Int32 tmpCounter = 0;
                for (; tmpCounter < tmpCount; tmpCounter++) {
                    ISEhDCDisplayEvents_SinkHelper tmpSinkHelper = (ISEhDCDisplayEvents_SinkHelper)m_aEventSinkHelpers[tmpCounter];
                    if (tmpSinkHelper.m_BeginDisplayDelegate != null && tmpSinkHelper.m_BeginDisplayDelegate.Equals(eventHandler)) {
                        m_aEventSinkHelpers.RemoveAt(tmpCounter);
                        m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                        if (tmpCount == 1) {
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The constructor only casts and stores the container; the cast throws at once for an
        /// object without the container interface.
        /// </summary>
        public ISEhDCDisplayEvents_EventProvider(Object container) {
            m_ConnectionPointContainer = (UCOMIConnectionPointContainer)container;
        }

        /// <summary>
        /// Only suppresses finalization; it leaves any advised sinks and the connection point as
        /// they are.
        /// </summary>
        public void Dispose() {
            GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// Exposes only the ISECommandEvents interface to COM, with one delegate field per callback.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class ISECommandEvents_SinkHelper : ISECommandEvents {
        /// <summary>
        /// Holds the cookie for a caller that advises this sink; the constructor starts it at zero.
        /// </summary>
        public Int32 m_dwCookie;
        /// <summary>
        /// These seven delegates start null, and a callback whose delegate is still null returns
        /// without doing anything.
        /// </summary>
        public ISECommandEvents_KeyUpEventHandler m_KeyUpDelegate;
        public ISECommandEvents_KeyPressEventHandler m_KeyPressDelegate;
        public ISECommandEvents_KeyDownEventHandler m_KeyDownDelegate;
        public ISECommandEvents_IdleEventHandler m_IdleDelegate;
        public ISECommandEvents_TerminateEventHandler m_TerminateDelegate;
        public ISECommandEvents_DeactivateEventHandler m_DeactivateDelegate;
        public ISECommandEvents_ActivateEventHandler m_ActivateDelegate;

        /// <summary>
        /// KeyAscii is by ref, so a handler can change the key code that goes back to the caller;
        /// Shift is a plain input.
        /// </summary>
        public void KeyUp(ref Int16 KeyAscii, Int16 Shift) {
            if (m_KeyUpDelegate != null)
                m_KeyUpDelegate(ref KeyAscii, Shift);
        }

        /// <summary>
        /// As with KeyUp, the handler may rewrite KeyAscii in place.
        /// </summary>
        public void KeyPress(ref Int16 KeyAscii) {
            if (m_KeyPressDelegate != null)
                m_KeyPressDelegate(ref KeyAscii);
        }

        /// <summary>
        /// Same shape as KeyUp: the key code is by ref and the shift state is by value.
        /// </summary>
        public void KeyDown(ref Int16 KeyAscii, Int16 Shift) {
            if (m_KeyDownDelegate != null)
                m_KeyDownDelegate(ref KeyAscii, Shift);
        }

        /// <summary>
        /// The handler receives Retry as out, so it must assign a value before returning. When no
        /// handler is set, Retry goes back false.
        /// </summary>
        public void Idle(Int32 DrawMode, out Boolean Retry) {
            // C# requires Retry to be assigned on every path, and the delegate call below may be
            // skipped.
            Retry = false;
            if (m_IdleDelegate != null)
                m_IdleDelegate(DrawMode, out Retry);
        }

        /// <summary>
        /// Like the other parameterless callbacks, this just invokes the delegate when one is set.
        /// </summary>
        public void Terminate() {
            if (m_TerminateDelegate != null)
                m_TerminateDelegate();
        }

        public void Deactivate() {
            if (m_DeactivateDelegate != null)
                m_DeactivateDelegate();
        }

        public void Activate() {
            if (m_ActivateDelegate != null)
                m_ActivateDelegate();
        }

        /// <summary>
        /// Internal constructor that leaves the cookie at zero and every delegate null until a
        /// caller fills them in.
        /// </summary>
        internal ISECommandEvents_SinkHelper() {
            m_dwCookie = 0;
            m_KeyUpDelegate = null;
            m_KeyPressDelegate = null;
            m_KeyDownDelegate = null;
            m_IdleDelegate = null;
            m_TerminateDelegate = null;
            m_DeactivateDelegate = null;
            m_ActivateDelegate = null;
        }
    }
}
