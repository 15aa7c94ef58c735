namespace AlleVia.Common.Messaging
{
	using System;
	using System.Windows.Forms;
	
	/// <summary>
	/// Message box manager writing messages to the console.
	/// </summary>
	public class ConsoleMsgBoxUIProvider : IMsgBoxUIProvider
	{
		//*** Public methods ***
		
		/// <summary>
		/// Writes the message to the console.
		/// </summary>
		/// <param name="message">Message.</param>
		/// <param name="buttons">Buttons.</param>
		/// <returns>Always Cancel.</returns>
		public DialogResult ShowMessage(string message, MSG.Buttons buttons, MSG.Type type)
		{
			// Buttons are ignored; the type name prefixes the line, e.g. "WARNING Disk full".
			System.Console.WriteLine(type.ToString() + " " + message);
			// Nothing is asked of the user, so callers testing for OK or Yes always take the
			// negative branch.
			return DialogResult.Cancel;
		}

	}
}
