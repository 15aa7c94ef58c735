/*
 * Receives command bar button callbacks and forwards each one to its stored delegate, doing
 * nothing when that delegate is null. The event provider creates one instance per subscription and
 * fills exactly one delegate slot plus the cookie.
 */
using System;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{

    [ClassInterface(ClassInterfaceType.None)]
    public sealed class DISECommandBarButtonEvents_SinkHelper : DISECommandBarButtonEvents
    {
        public DISECommandBarButtonEvents_UpdateUIEventHandler m_UpdateUIDelegate;
        public DISECommandBarButtonEvents_HelpEventHandler m_HelpDelegate;
        public DISECommandBarButtonEvents_ClickEventHandler m_ClickDelegate;
        /// <summary>
        /// The cookie returned by Advise, which the provider's remove methods pass to Unadvise. It
        /// stays 0 until then.
        /// </summary>
        public Int32 m_dwCookie;

        public void UpdateUI()
        {
            if (((this.m_UpdateUIDelegate != null)))
            {
                this.m_UpdateUIDelegate();
            }
        }

        public void Help(Int32 pyboxHelp, Int32 Id)
        {
            if (((this.m_HelpDelegate != null)))
            {
                this.m_HelpDelegate(pyboxHelp, Id);
            }
        }

        public void Click()
        {
            if (((this.m_ClickDelegate != null)))
            {
                this.m_ClickDelegate();
            }
        }

        internal DISECommandBarButtonEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_UpdateUIDelegate = null;
            this.m_HelpDelegate = null;
            this.m_ClickDelegate = null;
        }
    }
}
