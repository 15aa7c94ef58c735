/*
 * Tests of the library's less common paths, each in its own folder that MakeDir creates under
 * LanguagePack.Dir from the running test's name. Several tests save settings through one
 * TestSettingsProvider and read them back through a fresh one, so the values must come from the
 * file and not from memory. The event-log test relies on the "Test"/"saveFailed" string that
 * LanguagePack registers once for the run. The exception-handler test compiles a small program and
 * runs it under mono in a child process.
 */
using System;
using System.Collections.Specialized;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Threading.Tasks;
using AlleVia.Common;
using AlleVia.Common.Asynchronous;
using AlleVia.Common.Listeners;
using AlleVia.Common.Units;
using NUnit.Framework;

namespace AlleViaCommon.Tests
{
    /// <summary>
    /// A typed execution answering 42 from a task.
    /// </summary>
    class Answer : IAsyncExecution<int>
    {
        public object ExecutionState { get; set; }
        public IAsyncResult Begin(AsyncCallback callback, object state)
        {
            // The task runs on the thread pool; the continuation hands the finished task, which is
            // also the IAsyncResult, to the callback.
            Task<int> task = Task.Run(() => 42);
            task.ContinueWith(t => callback(t));
            // Returning the task itself lets End cast the IAsyncResult back to Task<int>; Result
            // blocks until 42 is there.
            return task;
        }
        public int End(IAsyncResult asyncResult) => ((Task<int>)asyncResult).Result;
        /// <summary>
        /// The untyped End of the base interface forwards to the typed one, boxing the int.
        /// </summary>
        object IAsyncExecution.End(IAsyncResult asyncResult) => End(asyncResult);
    }

    [TestFixture]
    public class FaultTests
    {
        string _dir;

        [SetUp]
        public void MakeDir()
        {
            // Naming the folder after the test keeps one test's files out of another's; the folder
            // is removed with LanguagePack.Dir when the run ends.
            _dir = Path.Combine(LanguagePack.Dir, TestContext.CurrentContext.Test.Name);
            Directory.CreateDirectory(_dir);
        }

        [Test]
        public void EventLogEntryIsTranslatedAndFormatted()
        {
            // With "local:" plus a folder, Mono's EventLog keeps its log as files in that folder;
            // the finally block clears the variable so later tests get the default store.
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" + _dir);
            try
            {
                var log = new TraceEventLog("AlleViaTests", System.Diagnostics.TraceEventType.Warning);
                // The Error event passes the Warning threshold; "saveFailed" in "Test" is looked
                // up in the pack, so "Could not save {0}" replaces the default "Cannot save {0}"
                // before order.xml is put in.
                LangTrace.Instance.TraceEvent(AlleVia.Common.TraceEventType.Error, "Test", "saveFailed", "Cannot save {0}", "order.xml");
                log.UnregisterListener();
                // Only the end of the entry is checked, so any text ahead of the translated
                // message is accepted.
                StringAssert.EndsWith("Could not save order.xml", new EventLog("AlleViaTests").Entries[0].Message);
            }
            finally
            {
                Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", null);
            }
        }

        [Test]
        public void UnhandledExceptionReachesBeforeExit()
        {
            string lib = typeof(GlobalExceptionHandler).Assembly.Location;
            // The program subscribes to BeforeExit, attaches the handler and then throws an
            // exception that nothing catches.
            var options = new System.CodeDom.Compiler.CompilerParameters(new[] { lib }, Path.Combine(_dir, "crash.exe")) { GenerateExecutable = true };
            var compiled = new Microsoft.CSharp.CSharpCodeProvider().CompileAssemblyFromSource(options,
                "class P { static void Main() { AlleVia.Common.GlobalExceptionHandler.BeforeExit += e => System.Console.WriteLine(\"before exit: \" + e.Message); " +
                "AlleVia.Common.GlobalExceptionHandler.Attach(); throw new System.Exception(\"boom\"); } }");
            Assert.IsFalse(compiled.Errors.HasErrors);
            var start = new ProcessStartInfo("mono", "crash.exe") { WorkingDirectory = _dir, UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
            // MONO_PATH points the child at the library's folder so it can load the assembly that
            // crash.exe references.
            start.EnvironmentVariables["MONO_PATH"] = Path.GetDirectoryName(lib);
            using (Process p = Process.Start(start))
            {
                // Standard output is read to the end before WaitForExit, so a full pipe cannot
                // hold the child up.
                string output = p.StandardOutput.ReadToEnd();
                p.WaitForExit();
                StringAssert.Contains("before exit: boom", output);
            }
        }

        [Test]
        public void ListSettingIsReadBack()
        {
            var recent = new SettingsProperty("Recent") { PropertyType = typeof(StringCollection), SerializeAs = SettingsSerializeAs.Xml };
            var values = new SettingsPropertyValueCollection { new SettingsPropertyValue(recent) { PropertyValue = new StringCollection { "a.xml", "b.xml" } } };
            new TestSettingsProvider { RootFolder = _dir }.SetPropertyValues(new SettingsContext(), values);
            var read = new TestSettingsProvider { RootFolder = _dir }.GetPropertyValues(new SettingsContext(), new SettingsPropertyCollection { recent });
            CollectionAssert.AreEqual(new[] { "a.xml", "b.xml" }, (StringCollection)read["Recent"].PropertyValue);

            // The second save holds one item where the first held two; reading back only "c.xml"
            // shows the saved list replaces the old one rather than adding to it.
            values["Recent"].PropertyValue = new StringCollection { "c.xml" };
            new TestSettingsProvider { RootFolder = _dir }.SetPropertyValues(new SettingsContext(), values);
            read = new TestSettingsProvider { RootFolder = _dir }.GetPropertyValues(new SettingsContext(), new SettingsPropertyCollection { recent });
            CollectionAssert.AreEqual(new[] { "c.xml" }, (StringCollection)read["Recent"].PropertyValue);
        }

        [Test]
        public void PointSettingSavedAgainIsReadBack()
        {
            var corner = new SettingsProperty("Corner") { PropertyType = typeof(System.Drawing.Point), SerializeAs = SettingsSerializeAs.String };
            var values = new SettingsPropertyValueCollection { new SettingsPropertyValue(corner) { PropertyValue = new System.Drawing.Point(1, 2) } };
            new TestSettingsProvider { RootFolder = _dir }.SetPropertyValues(new SettingsContext(), values);
            // Saving a second Point over the first must leave (3, 4) when read back, so the string
            // form written later wins.
            values["Corner"].PropertyValue = new System.Drawing.Point(3, 4);
            new TestSettingsProvider { RootFolder = _dir }.SetPropertyValues(new SettingsContext(), values);
            var read = new TestSettingsProvider { RootFolder = _dir }.GetPropertyValues(new SettingsContext(), new SettingsPropertyCollection { corner });
            Assert.AreEqual(new System.Drawing.Point(3, 4), read["Corner"].PropertyValue);
        }

        [Test]
        public void FolderAsMainArchivePopulatesTheWorkingDir()
        {
            // Taking the name from LanguagePack.Dir makes it unique to this run, so an older file
            // in the working folder cannot satisfy the check.
            string name = Path.GetFileName(LanguagePack.Dir) + ".txt";
            File.WriteAllText(Path.Combine(_dir, name), "bolt");
            IOC.SetUpMainArchive(_dir);
            // The test folder is the main archive, so populating the working folder is expected to
            // copy the "bolt" file into IOC.WorkingDir.
            IOC.PopulateWorkingDir();
            string copied = Path.Combine(IOC.WorkingDir, name);
            Assert.AreEqual("bolt", File.ReadAllText(copied));
            // The copy is deleted so the working folder is left as it was for other tests.
            File.Delete(copied);
        }

        [Test]
        public void WaitDialogReturnsTheTypedResult()
        {
            using (var dialog = new WaitDialog())
                Assert.AreEqual(42, dialog.RunAsync(new Answer()));
        }

        [Test]
        public void NamedColourHasAName()
        {
            CommonColor red = CommonColor.Colors[CommonNamedColor.Red];
            // Parse is given lower-case "red" and must return the same colour, so name lookup
            // ignores case.
            Assert.AreEqual("Red", CommonColorsHelper.GetName(red));
            Assert.AreEqual(red, CommonColorsHelper.Parse("red"));
        }

        [Test]
        public void IntervalPrintsItsLimits()
        {
            Assert.AreEqual("<1; 2>", new DoubleInterval(1, false, 2, true).ToString());
        }

        [Test]
        public void TextThatIsNoNumberIsRejected()
        {
            // Both start values are non-zero, so the checks below show a failed parse leaves the
            // ref argument as it was instead of setting it to zero.
            double real = 1.5;
            int whole = 3;
            Assert.IsFalse(Convertor.ParseReal("abc", ref real));
            Assert.IsFalse(Convertor.ParseInt("abc", ref whole));
            Assert.AreEqual(1.5, real);
            Assert.AreEqual(3, whole);
        }

        [Test]
        public void PropertyKeepsTheUnitItIsGiven()
        {
            PropDef length = new Property(Unit_Class.LENGTH, "width", Prop_Type.CUSTOM).PropDef;
            // The unit is picked from the class's Units list by the ft enum value used as index;
            // UNIT must keep that same index.
            var p = new Property(length, length.UnitClass.Units[(int)AlleVia.Common.Units.Unit.ft]);
            Assert.AreEqual((int)AlleVia.Common.Units.Unit.ft, p.ValueHolder.UNIT);
        }
    }
}
