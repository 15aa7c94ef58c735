// Stands in for Windows Notepad, which the data-prep tools start from the Windows folder to show a log:
// "notepad.exe <file>" opens a window with the file's text. Put it in the folder the Scripting
// stand-in reports as the Windows folder (the windir setting).
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace Notepad
{
    static class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            var file = string.Join(" ", args).Trim('"');
            var text = new TextBox
            {
                Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false, Dock = DockStyle.Fill,
                Font = new Font(FontFamily.GenericMonospace, 10), Text = File.Exists(file) ? Read(file) : ""
            };
            var form = new Form { Text = Path.GetFileName(file) + " - Notepad", Size = new Size(800, 600) };
            form.Controls.Add(text);
            Application.Run(form);
        }

        // The programs keep their logs open while they run, so the file is read shared.
        static string Read(string file)
        {
            using (var reader = new StreamReader(new FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite | FileShare.Delete)))
                return reader.ReadToEnd();
        }
    }
}
