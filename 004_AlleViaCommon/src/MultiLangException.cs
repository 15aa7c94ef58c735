/*
 * Base for exceptions whose Message is read from LRS under the "Exceptions" namespace by the
 * concrete class name, with any non-empty details appended in square brackets.
 */
using System;

namespace AlleVia.Common
{
	public abstract class MultiLangException : Exception
	{   
		protected string m_details = "";
		
		public MultiLangException()
		{
		}
		
		public MultiLangException(string details)
		{
			m_details = details;
		}

		public override string Message
		{
			get
			{
				// Renaming a subclass changes the key its message is looked up by.
				var message = Singleton<LRS>.Instance["Exceptions",this.GetType().Name,this.GetType().Name];
				if (!String.IsNullOrEmpty(m_details))
					message += " [" + m_details + "]";
				return message;
			}
		}
	}
}
