using System;
using System.Runtime.InteropServices;

namespace SolidEdge.Framework.Interop
{

    [ClassInterface(ClassInterfaceType.None)]
    public sealed class ISENewFileUIEvents_SinkHelper : ISENewFileUIEvents
    {
        public ISENewFileUIEvents_OnNewFileUIEventHandler m_OnNewFileUIDelegate;
        public Int32 m_dwCookie;

        /// <summary>
        /// The handler gets both strings as out parameters. It must assign them and never sees the
        /// incoming values. With no handler, both go back null.
        /// </summary>
        public void OnNewFileUI(DocumentTypeConstants DocumentType, out string TemplateFile, out string DoubleClickFile)
        {
            TemplateFile = null;
            DoubleClickFile = null;
            if (((this.m_OnNewFileUIDelegate != null)))
            {
                this.m_OnNewFileUIDelegate(DocumentType, out TemplateFile, out DoubleClickFile);
            }
        }

        internal ISENewFileUIEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_OnNewFileUIDelegate = null;
        }
    }
}
