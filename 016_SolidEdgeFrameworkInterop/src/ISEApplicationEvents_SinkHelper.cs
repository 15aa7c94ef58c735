/*
 * Receives application events through the ISEApplicationEvents interface and forwards each one to
 * the delegate held in its matching public field. Each event method checks its own field. When a
 * handler is set, it calls that handler with the same arguments; when none is set, the call does
 * nothing. Handlers are attached or removed by writing those fields directly. Apart from the
 * handlers, the sink holds only one integer field.
 */
namespace SolidEdge.Framework.Interop
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// With ClassInterfaceType.None, COM gets no generated class interface, so COM callers reach
    /// this object only through the interfaces it implements, here ISEApplicationEvents.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class ISEApplicationEvents_SinkHelper : ISEApplicationEvents
    {
        /// <summary>
        /// There is one delegate field per event. Because delegates are multicast, a field may hold
        /// several handlers combined with +, and they run in the order they were combined.
        /// </summary>
        public ISEApplicationEvents_BeforeDocumentSaveEventHandler m_BeforeDocumentSaveDelegate;
        public ISEApplicationEvents_BeforeQuitEventHandler m_BeforeQuitDelegate;
        public ISEApplicationEvents_BeforeWindowDeactivateEventHandler m_BeforeWindowDeactivateDelegate;
        public ISEApplicationEvents_BeforeEnvironmentDeactivateEventHandler m_BeforeEnvironmentDeactivateDelegate;
        public ISEApplicationEvents_BeforeDocumentPrintEventHandler m_BeforeDocumentPrintDelegate;
        public ISEApplicationEvents_BeforeDocumentCloseEventHandler m_BeforeDocumentCloseDelegate;
        public ISEApplicationEvents_BeforeCommandRunEventHandler m_BeforeCommandRunDelegate;
        public ISEApplicationEvents_AfterWindowActivateEventHandler m_AfterWindowActivateDelegate;
        public ISEApplicationEvents_AfterNewWindowEventHandler m_AfterNewWindowDelegate;
        public ISEApplicationEvents_AfterNewDocumentOpenEventHandler m_AfterNewDocumentOpenDelegate;
        public ISEApplicationEvents_AfterEnvironmentActivateEventHandler m_AfterEnvironmentActivateDelegate;
        public ISEApplicationEvents_AfterDocumentSaveEventHandler m_AfterDocumentSaveDelegate;
        public ISEApplicationEvents_AfterDocumentPrintEventHandler m_AfterDocumentPrintDelegate;
        public ISEApplicationEvents_AfterDocumentOpenEventHandler m_AfterDocumentOpenDelegate;
        public ISEApplicationEvents_AfterCommandRunEventHandler m_AfterCommandRunDelegate;
        public ISEApplicationEvents_AfterActiveDocumentChangeEventHandler m_AfterActiveDocumentChangeDelegate;
        /// <summary>
        /// Starts at 0. Nothing in this class reads or changes it afterwards, so any other value is
        /// written from outside through the public field.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Every event method follows this pattern: test the field, invoke it with the arguments
        /// unchanged, then return. An exception thrown by a handler is not caught here and leaves
        /// through this method.
        /// </summary>
        public void BeforeDocumentSave(object a)
        {
            if (m_BeforeDocumentSaveDelegate != null)
            {
                m_BeforeDocumentSaveDelegate(a);
                return;
            }
        }

        public void BeforeQuit()
        {
            if (m_BeforeQuitDelegate != null)
            {
                m_BeforeQuitDelegate();
                return;
            }
        }

        public void BeforeWindowDeactivate(object a)
        {
            if (m_BeforeWindowDeactivateDelegate != null)
            {
                m_BeforeWindowDeactivateDelegate(a);
                return;
            }
        }

        public void BeforeEnvironmentDeactivate(object a)
        {
            if (m_BeforeEnvironmentDeactivateDelegate != null)
            {
                m_BeforeEnvironmentDeactivateDelegate(a);
                return;
            }
        }

        /// <summary>
        /// c and d are passed by reference, so a handler can change them and the new values flow
        /// back to the caller. With several handlers combined, each one sees what the previous one
        /// left. With no handler, c and d come back exactly as they arrived.
        /// </summary>
        public void BeforeDocumentPrint(object a, int b, ref double c, ref int d)
        {
            if (m_BeforeDocumentPrintDelegate != null)
            {
                m_BeforeDocumentPrintDelegate(a, b, ref c, ref d);
                return;
            }
        }

        public void BeforeDocumentClose(object a)
        {
            if (m_BeforeDocumentCloseDelegate != null)
            {
                m_BeforeDocumentCloseDelegate(a);
                return;
            }
        }

        /// <summary>
        /// The int argument is passed through to the handler without any check on its value.
        /// </summary>
        public void BeforeCommandRun(int a)
        {
            if (m_BeforeCommandRunDelegate != null)
            {
                m_BeforeCommandRunDelegate(a);
                return;
            }
        }

        public void AfterWindowActivate(object a)
        {
            if (m_AfterWindowActivateDelegate != null)
            {
                m_AfterWindowActivateDelegate(a);
                return;
            }
        }

        /// <summary>
        /// Assigning this field replaces every handler it held. Combining with += keeps earlier
        /// handlers and adds the new one after them.
        /// </summary>
        public void AfterNewWindow(object a)
        {
            if (m_AfterNewWindowDelegate != null)
            {
                m_AfterNewWindowDelegate(a);
                return;
            }
        }

        public void AfterNewDocumentOpen(object a)
        {
            if (m_AfterNewDocumentOpenDelegate != null)
            {
                m_AfterNewDocumentOpenDelegate(a);
                return;
            }
        }

        public void AfterEnvironmentActivate(object a)
        {
            if (m_AfterEnvironmentActivateDelegate != null)
            {
                m_AfterEnvironmentActivateDelegate(a);
                return;
            }
        }

        public void AfterDocumentSave(object a)
        {
            if (m_AfterDocumentSaveDelegate != null)
            {
                m_AfterDocumentSaveDelegate(a);
                return;
            }
        }

        /// <summary>
        /// Uses the same by-reference handling as BeforeDocumentPrint, so values written to c and d
        /// by the handlers reach the caller once this method returns.
        /// </summary>
        public void AfterDocumentPrint(object a, int b, ref double c, ref int d)
        {
            if (m_AfterDocumentPrintDelegate != null)
            {
                m_AfterDocumentPrintDelegate(a, b, ref c, ref d);
                return;
            }
        }

        public void AfterDocumentOpen(object a)
        {
            if (m_AfterDocumentOpenDelegate != null)
            {
                m_AfterDocumentOpenDelegate(a);
                return;
            }
        }

        /// <summary>
        /// Like BeforeCommandRun, this forwards a plain int unchanged. Neither method can pass
        /// anything back to the caller, because neither has a by-reference parameter.
        /// </summary>
        public void AfterCommandRun(int a)
        {
            if (m_AfterCommandRunDelegate != null)
            {
                m_AfterCommandRunDelegate(a);
                return;
            }
        }

        public void AfterActiveDocumentChange(object a)
        {
            if (m_AfterActiveDocumentChangeDelegate != null)
            {
                m_AfterActiveDocumentChangeDelegate(a);
                return;
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly can create a sink. The cookie starts at 0 and
        /// all sixteen delegate fields start null, so every event is ignored until a handler is
        /// assigned.
        /// </summary>
        internal ISEApplicationEvents_SinkHelper()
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
