/*
 * Runs PartFinder's entry point and its CAD version check with a MemoryLogMan as the shared log,
 * so each test reads what was logged instead of seeing message boxes. SetUp sets SEINSTALL_VERSION
 * to a version that the version test expects to be supported, so Main goes on to the licence step.
 * The second-copy test first starts a separate PartFinder.exe under mono with an unsupported
 * version.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using NUnit.Framework;
using SMAP6.Base;
using SMAP6.Utilities;

namespace PartFinder.Tests
{
    // The start of PartFinder.exe (Run.Main) up to its licence gate, and the CAD version check before it.
    [TestFixture, NonParallelizable]
    public class StartTests
    {
        private MemoryLogMan log;

        [SetUp]
        public void SetUp()
        {
            Environment.SetEnvironmentVariable("SEINSTALL_VERSION", "110.0.2.1");
            // Each test gets a fresh log in the shared static field. The fixture is
            // NonParallelizable because that field and the environment variable belong to the
            // whole process.
            SharedLogBase.lm = log = new MemoryLogMan();
        }

        [Test]
        public void StartShowsTheLicenceRefusalAndEnds()
        {
            SMAP6.PartFinder.Run.Main();
            StringAssert.Contains("granted no licence", log.ToString());
            // After Main returns on the refusal, no PFForm may still be open.
            Assert.IsFalse(Application.OpenForms.OfType<SMAP6.PartFinderLib.PFForm>().Any());
        }

        // A second copy (the test beside a PartFinder.exe that waits at its CAD version message) skips the window.
        [Test]
        public void SecondCopyEndsBeforeTheLicenceGate()
        {
            var dir = Path.GetDirectoryName(typeof(SMAP6.PartFinder.Run).Assembly.Location);
            var start = new ProcessStartInfo("mono", "PartFinder.exe") { WorkingDirectory = dir, UseShellExecute = false };
            start.EnvironmentVariables["SEINSTALL_VERSION"] = "19.0.2.57";
            var first = Process.Start(start);
            try
            {
                // Polls up to 100 times at 100 ms, about ten seconds, until the child process has
                // loaded PartFinder.exe, so Main below runs while that copy is alive. If it never
                // loads, the loop simply ends.
                for (int i = 0; i < 100 && !first.Modules.Cast<ProcessModule>().Any(m => m.ModuleName == "PartFinder.exe"); i++) Thread.Sleep(100);
                SMAP6.PartFinder.Run.Main();
                // An empty log means this copy ended without logging anything, not even the
                // licence refusal.
                Assert.AreEqual("", log.ToString());
            }
            finally { first.Kill(); }
        }

        [TestCase("110.0.2.1", true), TestCase("19.0.2.57", false)]
        public void CheckCADVersion(string version, bool supported)
        {
            Environment.SetEnvironmentVariable("SEINSTALL_VERSION", version);
            Assert.AreEqual(supported, AppStarter.CheckCADVersion(false));
            // A supported version must log nothing and an unsupported one must log something, so
            // an empty log has to match the result.
            Assert.AreEqual(supported, log.ToString() == "");
        }
    }
}
