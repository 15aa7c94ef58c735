using System;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{

    /// <summary>
    /// No class interface is generated; COM sees only the add-in event interface.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class DISEAddInEvents_SinkHelper : DISEAddInEvents
    {
        public DISEAddInEvents_OnCommandUpdateUIEventHandler m_OnCommandUpdateUIDelegate;
        public DISEAddInEvents_OnCommandHelpEventHandler m_OnCommandHelpDelegate;
        public DISEAddInEvents_OnCommandEventHandler m_OnCommandDelegate;
        public Int32 m_dwCookie;

        /// <summary>
        /// Prompt reaches the handler as out, so the handler must assign it and cannot read the
        /// incoming text. Status and PromptSize pass by ref both ways. With no handler, Prompt
        /// goes back null.
        /// </summary>
        public void OnCommandUpdateUI(Int32 pLibID, ref Int32 Status, out string Prompt, ref Int32 PromptSize)
        {
            Prompt = null;
            if (((this.m_OnCommandUpdateUIDelegate != null)))
            {
                this.m_OnCommandUpdateUIDelegate(pLibID, ref Status, out Prompt, ref PromptSize);
            }
        }

        /// <summary>
        /// With no handler in this slot the call returns without doing anything.
        /// </summary>
        public void OnCommandHelp(Int32 pLibID, Int32 pyboxHelp, Int32 Id)
        {
            if (((this.m_OnCommandHelpDelegate != null)))
            {
                this.m_OnCommandHelpDelegate(pLibID, pyboxHelp, Id);
            }
        }

        public void OnCommand(Int32 pLibID)
        {
            if (((this.m_OnCommandDelegate != null)))
            {
                this.m_OnCommandDelegate(pLibID);
            }
        }

        internal DISEAddInEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_OnCommandUpdateUIDelegate = null;
            this.m_OnCommandHelpDelegate = null;
            this.m_OnCommandDelegate = null;
        }
    }
}
