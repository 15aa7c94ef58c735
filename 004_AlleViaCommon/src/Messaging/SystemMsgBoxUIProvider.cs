/*
 * Shows messages in a Windows Forms MessageBox and translates the provider-neutral MSG button sets
 * and message types into MessageBoxButtons and MessageBoxIcon.
 */
namespace AlleVia.Common.Messaging
{
	using System;
	using System.Windows.Forms;
	
	/// <summary>
	/// Default message box manager for System.MessageBox.
	/// </summary>
	public class SystemMsgBoxUIProvider : IMsgBoxUIProvider
	{
		//*** Public methods ***
		
		/// <summary>
		/// Process message box using System.MessageBox.
		/// </summary>
		/// <param name="message">Message.</param>
		/// <param name="buttons">Buttons.</param>
		/// <returns>Dialog result.</returns>
		public DialogResult ShowMessage(string message, MSG.Buttons buttons, MSG.Type type)
		{
			// The caption is the static MSG.ApplicationName, read at each call, so a later Init
			// changes it for boxes shown afterwards.
			return MessageBox.Show(message,MSG.ApplicationName, ToMessageBoxButtons(buttons), ToMessageBoxIcon(type));
		}

		private MessageBoxButtons ToMessageBoxButtons(MSG.Buttons buttons)
		{
			switch(buttons)
			{
				case MSG.Buttons.OK:
                    return MessageBoxButtons.OK;
				case MSG.Buttons.OK_CANCEL:
					return MessageBoxButtons.OKCancel;
				case MSG.Buttons.YES_NO:
                    return MessageBoxButtons.YesNo;
				case MSG.Buttons.YES_NO_CANCEL:
                    return MessageBoxButtons.YesNoCancel;
				case MSG.Buttons.ABORT_RETRY_IGNORE:
                    return MessageBoxButtons.AbortRetryIgnore;
				// Values outside the enum fall back to a single OK button.
				default:
                    return MessageBoxButtons.OK;
			}
		}

		private MessageBoxIcon ToMessageBoxIcon(MSG.Type type)
		{
			switch(type)
			{
				case MSG.Type.INFO:
					return MessageBoxIcon.Asterisk;
				case MSG.Type.WARNING:
					return MessageBoxIcon.Exclamation;
				case MSG.Type.ERROR:
					return MessageBoxIcon.Hand;
				default:
					// Values outside the enum get the same icon as INFO.
					return MessageBoxIcon.Asterisk;
			}
		}

	}
}
