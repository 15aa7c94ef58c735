/*
 * Implements the COM event interface so the connection point can call it. Each method first sets
 * its out strings to null, then forwards all parameters to that event's delegate field if one is
 * set. The provider fills one delegate field per helper, so each helper answers one event and
 * treats the rest as no-ops that return nulls. m_dwCookie keeps the Advise cookie used later to
 * unadvise it.
 */
using System;
using System.Runtime.InteropServices;
using ComTypes = System.Runtime.InteropServices.ComTypes;
namespace SolidEdge.Framework.Interop
{
	[ClassInterface (ClassInterfaceType.None)]
	public sealed class ISEFileUIEvents_SinkHelper : ISEFileUIEvents 
	{
		public int  m_dwCookie;
		public ISEFileUIEvents_OnCreateInPlacePartUIEventHandler  m_OnCreateInPlacePartUIDelegate;
		public ISEFileUIEvents_OnPlacePartUIEventHandler  m_OnPlacePartUIDelegate;
		public ISEFileUIEvents_OnFileSaveAsImageUIEventHandler  m_OnFileSaveAsImageUIDelegate;
		public ISEFileUIEvents_OnFileNewUIEventHandler  m_OnFileNewUIDelegate;
		public ISEFileUIEvents_OnFileSaveAsUIEventHandler  m_OnFileSaveAsUIDelegate;
		public ISEFileUIEvents_OnFileOpenUIEventHandler  m_OnFileOpenUIDelegate;
		public void OnCreateInPlacePartUI(out System.String  OptionsList,out System.String  Message,out System.String  FilePath)
		{
			OptionsList = null;
			Message = null;
			FilePath = null;
			if (m_OnCreateInPlacePartUIDelegate != null )
			{
				// The strings are passed as out, so the handler cannot read what the application
				// sent and must assign all three. Its values go back through the out parameters.
				// With no handler set, they come back null.
				m_OnCreateInPlacePartUIDelegate(out OptionsList , out Message , out FilePath );
			}
			
		}
		public void OnPlacePartUI(out System.String  OptionsList,out System.String  FilePath)
		{
			// C# requires out parameters to be assigned before the method returns, so null is set
			// first; when a handler runs, its own assignments replace these values.
			OptionsList = null;
			FilePath = null;
			if (m_OnPlacePartUIDelegate != null )
			{
				m_OnPlacePartUIDelegate(out OptionsList , out FilePath );
			}
			
		}
		/// <summary>
		/// DpiX, DpiY and ImageQualityType are ref, so the handler sees the values the application
		/// sent and may change them; with no handler they go back unchanged.
		/// </summary>
		public void OnFileSaveAsImageUI(out System.String  OptionsList,out System.String  FilePath,ref System.Int32  DpiX,ref System.Int32  DpiY,ref SolidEdge.Framework.Interop.SeImageQualityType  ImageQualityType)
		{
			OptionsList = null;
			FilePath = null;
			if (m_OnFileSaveAsImageUIDelegate != null )
			{
				m_OnFileSaveAsImageUIDelegate(out OptionsList , out FilePath ,ref DpiX,ref DpiY,ref ImageQualityType);
			}
			
		}
		public void OnFileNewUI(out System.String  OptionsList,out System.String  FilePath)
		{
			OptionsList = null;
			FilePath = null;
			if (m_OnFileNewUIDelegate != null )
			{
				m_OnFileNewUIDelegate(out OptionsList , out FilePath );
			}
			
		}
		public void OnFileSaveAsUI(out System.String  OptionsList,out System.String  FilePath)
		{
			OptionsList = null;
			FilePath = null;
			if (m_OnFileSaveAsUIDelegate != null )
			{
				m_OnFileSaveAsUIDelegate(out OptionsList , out FilePath );
			}
			
		}
		public void OnFileOpenUI(out System.String  OptionsList,out System.String  FilePath)
		{
			OptionsList = null;
			FilePath = null;
			if (m_OnFileOpenUIDelegate != null )
			{
				m_OnFileOpenUIDelegate(out OptionsList , out FilePath );
			}
			
		}
		
			/// <summary>
			/// Internal, so only code in this assembly, such as the providers, creates helpers;
			/// every delegate starts null and the cookie starts at 0 until Advise sets it.
			/// </summary>
			internal ISEFileUIEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_OnCreateInPlacePartUIDelegate = null;
			m_OnPlacePartUIDelegate = null;
			m_OnFileSaveAsImageUIDelegate = null;
			m_OnFileNewUIDelegate = null;
			m_OnFileSaveAsUIDelegate = null;
			m_OnFileOpenUIDelegate = null;
		}
	}
}
