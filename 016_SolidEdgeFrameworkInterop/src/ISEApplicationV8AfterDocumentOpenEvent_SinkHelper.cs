/*
 * Receives the AfterDocumentOpen call from the connection point and passes the document to the
 * delegate the provider stored, or ignores the call if none is set. m_dwCookie keeps the Advise
 * cookie that the provider later hands to Unadvise.
 */
using System;
using System.Runtime.InteropServices;
using ComTypes = System.Runtime.InteropServices.ComTypes;
namespace SolidEdge.Framework.Interop
{
	[ClassInterface (ClassInterfaceType.None)]
	public sealed class ISEApplicationV8AfterDocumentOpenEvent_SinkHelper : ISEApplicationV8AfterDocumentOpenEvent 
	{
		public int  m_dwCookie;
		public ISEApplicationV8AfterDocumentOpenEvent_AfterDocumentOpenEventHandler  m_AfterDocumentOpenDelegate;
		public void AfterDocumentOpen(System.Object  Document)
		{
			if (m_AfterDocumentOpenDelegate != null )
			{
				m_AfterDocumentOpenDelegate(Document);
			}
			
		}
		
			internal ISEApplicationV8AfterDocumentOpenEvent_SinkHelper()
		{
			m_dwCookie = 0;
			m_AfterDocumentOpenDelegate = null;
		}
	}
}
