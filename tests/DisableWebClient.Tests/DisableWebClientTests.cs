/*
 * Runs the DisableWebClient program's Main through reflection against a service table in a
 * temporary file named by WMI_SERVICES_FILE. Each line holds a tab-separated service name, state
 * and start mode. One test checks that only the WebClient line becomes Stopped and Disabled. The
 * other gives a line without state or start mode, closes the message box that appears, and checks
 * the failure text in the log file in the temp folder.
 */
using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using NUnit.Framework;

namespace DisableWebClient.Tests
{
    public class DisableWebClientTests
    {
        private string store;

        [SetUp]
        public void SetUp()
        {
            store = Path.GetTempFileName();
            Environment.SetEnvironmentVariable("WMI_SERVICES_FILE", store);
        }

        [TearDown]
        public void TearDown()
        {
            File.Delete(store);
            Environment.SetEnvironmentVariable("WMI_SERVICES_FILE", null);
        }

        private static void RunMain()
        {
            // Module1 is found by name through the assembly of the Win32 type; Main is static and
            // takes no arguments.
            typeof(DisableWebClient.Win32).Assembly.GetType("DisableWebClient.Module1").GetMethod("Main").Invoke(null, null);
        }

        [Test]
        public void StopsAndDisablesOnlyTheWebClientService()
        {
            File.WriteAllLines(store, new[] { "WebClient\tRunning\tAuto", "Spooler\tRunning\tAuto" });
            RunMain();
            Assert.That(File.ReadAllLines(store), Is.EqualTo(new[] { "WebClient\tStopped\tDisabled", "Spooler\tRunning\tAuto" }));
        }

        [Test]
        public void AFailureIsShownAndAppendedToTheLogInTheTempFolder()
        {
            File.WriteAllLines(store, new[] { "WebClient" });
            string log = Path.Combine(Path.GetTempPath(), "DisableWebClientLog.txt");
            // The old log is deleted first, so the check sees only this run's text.
            File.Delete(log);
            string shown = null;
            // Main blocks while its message box is open. The timer records the first open form's
            // caption, closes it and stops itself.
            Timer closer = new Timer { Interval = 200 };
            closer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms) { shown = f.Text; f.Close(); closer.Stop(); return; }
            };
            closer.Start();
            RunMain();
            Assert.That(shown, Is.EqualTo("DisableWebClient.exe"));
            StringAssert.Contains("failed during set up", File.ReadAllText(log));
        }
    }
}
