/*
 * Runs ExcludeVDir's private static Main through reflection against a server list in a temporary
 * file named by SHAREPOINT_SERVERS_FILE. Each line holds a server and port, optionally followed by
 * tab-separated path=rule entries. RunMain closes the first form that opens and returns the text
 * in its msgbox_text field, or null if no form opened. The tests check that every server gets an
 * exclusion entry appended and named in the message, that "/S" shows nothing, and the message for
 * an empty list.
 */
using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using NUnit.Framework;

namespace ExcludeVDir.Tests
{
    public class ExcludeVDirTests
    {
        private string store;

        [SetUp]
        public void SetUp()
        {
            store = Path.GetTempFileName();
            Environment.SetEnvironmentVariable("SHAREPOINT_SERVERS_FILE", store);
        }

        [TearDown]
        public void TearDown()
        {
            File.Delete(store);
            Environment.SetEnvironmentVariable("SHAREPOINT_SERVERS_FILE", null);
        }

        private static string RunMain(params string[] args)
        {
            string shown = null;
            Timer closer = new Timer { Interval = 200 };
            closer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms)
                {
                    // msgbox_text is a private field of the shown form, read through reflection
                    // before the form is closed.
                    shown = (string)f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(f);
                    f.Close(); closer.Stop(); return;
                }
            };
            closer.Start();
            Type exclude = Assembly.Load("ExcludeVDir").GetType("ExcludeVDir.Exclude");
            // The arguments go in as one string array inside the object array, matching a Main
            // that takes string[].
            exclude.GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, new object[] { args });
            // Stops the timer so it cannot close a form opened by a later test.
            closer.Stop();
            return shown;
        }

        [Test]
        public void AddsTheExclusionToEveryServerAndListsThem()
        {
            File.WriteAllLines(store, new[] { "intranet:80", "docs:8080\t/sites=WildcardInclusion" });
            // The message has one line per server in file order, joined by a newline. Existing
            // entries stay, and the new one is appended after a tab.
            Assert.That(RunMain(), Is.EqualTo("Processed exclusion on \"intranet:80\"\nProcessed exclusion on \"docs:8080\""));
            Assert.That(File.ReadAllLines(store), Is.EqualTo(new[] {
                "intranet:80\t/SolidEdgeInsightWebComponents=Exclusion",
                "docs:8080\t/sites=WildcardInclusion\t/SolidEdgeInsightWebComponents=Exclusion" }));
        }

        [Test]
        public void SilentSwitchShowsNothing()
        {
            File.WriteAllLines(store, new[] { "intranet:80" });
            Assert.That(RunMain("/S"), Is.Null);
            Assert.That(File.ReadAllText(store), Does.Contain("/SolidEdgeInsightWebComponents=Exclusion"));
        }

        [Test]
        public void WithoutServersTheMessageSaysNothingWasProcessed()
        {
            // An empty server file leads to this message instead of a list.
            Assert.That(RunMain(), Is.EqualTo("Could not process exclusions"));
        }
    }
}
