/*
 * Shows a message with MSG button and type choices and returns the Windows Forms DialogResult.
 */
using System;
using System.Windows.Forms;

namespace AlleVia.Common.Messaging
{
    public interface IMsgBoxUIProvider
    {
        DialogResult ShowMessage(string message, MSG.Buttons buttons, MSG.Type type);
    }
}
