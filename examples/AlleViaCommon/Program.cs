/*
 * Runs the library's features once, in a fixed order, and prints each result to the console. The
 * language pack must exist and be registered with the shared LRS instance before Language is set
 * and any string is read. The form, its button and the tooltip are each marked for LangRes between
 * BeginInit and EndInit. Two InstanceLockEx objects with the same name then act as a first and a
 * second start of the program.
 */
using System;
using System.IO;
using System.Windows.Forms;
using AlleVia.Common;
using AlleVia.Common.LangResImpl;
using AlleVia.Common.Threading;

namespace AlleViaCommonExample
{
    public class ExampleFailed : MultiLangException
    {
        public ExampleFailed(string details) : base(details) { }
    }

    /// <summary>
    /// Plays an application of AlleVia.Common: packs its language files (lang/*.xml) into a
    /// language pack, chooses the language given as argument (EN, DE, …), reads its strings,
    /// translates a form through LangRes, shows a translated exception and, as a second start of
    /// the same program would, flashes the first instance's window.
    /// </summary>
    static class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            string pack = Path.Combine(dir, "example.lrs");
            AlleVia.Common.Archive.Zip.Create(Path.Combine(dir, "lang"), pack, "*.xml");
            LRS lrs = LRS.Instance;
            lrs.AddProvider(new ZipProvider(pack));
            // With no argument the language falls back to the EN symbol.
            lrs.Language = LRS.LangFromSymbol(args.Length > 0 ? args[0] : "EN");

            Console.WriteLine("Language:  " + lrs.Language + " (" + LRS.LangToSymbol(lrs.Language) + ")");
            Console.WriteLine("Greeting:  " + lrs["Example", "greeting", "#<greeting>"]);
            Console.WriteLine("Missing:   " + lrs["Example", "notInPack", "#<notInPack>"]);
            Console.WriteLine("Shortcut:  " + LRS.ShortCut(Keys.Control | Keys.PageDown));
            // The exception is caught through its base type, so the printed message is whatever
            // MultiLangException builds from the details string.
            try { throw new ExampleFailed("example.dat"); }
            catch (MultiLangException ex) { Console.WriteLine("Exception: " + ex.Message); }

            using (var components = new System.ComponentModel.Container())
            using (var form = new Form { Text = "MainForm", Width = 320, Height = 120 })
            {
                // The button's and the tooltip's starting texts equal their names, so the printed
                // line differs from them only where LangRes changed them.
                var save = new Button { Name = "btnSave", Text = "btnSave", Left = 20, Top = 20, Width = 120 };
                var tip = new ToolTip(components);
                tip.SetToolTip(save, "tip");
                form.Controls.Add(save);
                var lr = new LangRes(components) { Parent = form, Namespace = "Example.Forms", ControlClass = "MainForm" };
                lr.BeginInit();
                lr.SetLRSable(form, LRSOption.Yes);
                lr.SetLRSable(save, LRSOption.Yes);
                lr.SetLRSable(tip, LRSOption.Yes);
                lr.EndInit();
                form.Show();
                // Lets the newly shown form process its pending messages before its texts are read
                // back.
                Application.DoEvents();
                Console.WriteLine("Form:      " + form.Text + " / " + save.Text + " / " + tip.GetToolTip(save));

                var first = new InstanceLockEx("AlleViaCommonExample");
                first.TryAcquireFirstInstanceLock();
                // The handle stored here belongs to the window that the second lock flashes below.
                first.TryStoreInstanceHandle(form.Handle);
                var second = new InstanceLockEx("AlleViaCommonExample");
                Console.WriteLine("Second start is first instance: " + second.TryAcquireFirstInstanceLock());
                second.TryFlashExistingInstanceInTaskbar();
                Console.WriteLine("Flashed the first instance's window in the taskbar.");
                // Setting EXAMPLE_WAIT keeps the form open in a message loop until it is closed;
                // without it the program goes on to release the locks and ends.
                if (Environment.GetEnvironmentVariable("EXAMPLE_WAIT") != null)
                    Application.Run(form);
                second.Dispose();
                first.Dispose();
            }
        }
    }
}
