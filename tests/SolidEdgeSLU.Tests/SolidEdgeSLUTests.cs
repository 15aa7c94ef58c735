/*
 * Exercises the licence updater end to end. It builds a program folder with resource texts and
 * starts a local licence service on port 18111 whose log records each request. It then calls the
 * private Main by reflection with the wizard's semicolon-separated argument string. RunMain
 * watches the open forms on a timer and on idle, recording and closing message boxes and noting
 * the progress dialog, while HeldLog can hold the service's log until that dialog has shown. Tests
 * check the dialogs seen, the requests logged, the updater's log file and the licence file, and
 * some call the Utilities checks directly.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using NUnit.Framework;

namespace SolidEdgeSLU.Tests
{
    // Runs the licence updater as the licence wizard starts it, against the licence service stand-in (which refuses
    // every licence) and the kernel32/user32 stand-ins; the texts come from resource files in a program folder.
    [TestFixture, NonParallelizable]
    public class SolidEdgeSLUTests
    {
        /// <summary>
        /// Resource text 5015, which every dialog the tests expect carries as its title.
        /// </summary>
        private const string Title = "Product Activation";
        /// <summary>
        /// pf is the program folder passed as PF and lf the licence file passed as LF. logFile is
        /// the updater's log in the temp folder.
        /// </summary>
        private string dir, pf, lf, logFile;
        private HeldLog serviceLog;
        private LicenceService.LicenceService service;

        [OneTimeSetUp]
        public void StartService()
        {
            dir = Path.Combine(Path.GetTempPath(), "slu-tests-" + Guid.NewGuid().ToString("N"));
            pf = Path.Combine(dir, "pf");
            lf = Path.Combine(dir, "license.dat");
            Directory.CreateDirectory(Path.Combine(pf, "ResDlls", "0009"));
            // Resource files hold key=text lines. The tests expect 5006 and 5008 as the expired
            // and refused messages, 5016 and 5017 as the progress text and button, and 5007 with
            // %d replaced by the days left.
            File.WriteAllLines(Path.Combine(pf, "ResDlls", "0009", "SELicWiz.drx"), new[] {
                "5006=Licence expired.", "5008=No licence got.", "5015=" + Title, "5016=Asking.", "5017=Stop" });
            File.WriteAllText(Path.Combine(pf, "ResDlls", "0009", "Jutil.drx"), "5007=%d days left.\n");
            logFile = Path.Combine(Path.GetTempPath(), "SolidEdgeSLU.log");
            // the report home leaves its answer open, one connection each time Main runs in this process
            System.Net.ServicePointManager.DefaultConnectionLimit = 100;
            serviceLog = new HeldLog();
            // The service listens on 18111, the port TEST_URL points at, and writes each request
            // it receives to serviceLog.
            service = new LicenceService.LicenceService(18111, serviceLog);
            service.Start();
        }

        [OneTimeTearDown]
        public void StopService()
        {
            service.Stop();
            Directory.Delete(dir, true);
        }

        [SetUp]
        public void Clear()
        {
            // Clears the logged requests and the updater's log before each test, so Requests() and
            // the log file hold only that test's run.
            serviceLog.GetStringBuilder().Clear();
            File.Delete(logFile);
        }

        // The service's log, which can hold the service's answers (it logs each request before it answers).
        private class HeldLog : StringWriter
        {
            /// <summary>
            /// Starts set, so logging goes ahead at once. While it is reset, each WriteLine waits,
            /// which holds back the service's answer and keeps the progress dialog on screen.
            /// </summary>
            public readonly ManualResetEvent Open = new ManualResetEvent(true);

            public override void WriteLine(string value)
            {
                // The wait gives up after 10 seconds even if nothing sets the event, so a dialog
                // that never shows can't stall the service for good.
                Open.WaitOne(10000);
                base.WriteLine(value);
            }
        }

        // Starts Main with the wizard's argument string; closes each message box and returns "title: text" of each
        // dialog seen (the progress dialog as "progress: title / message / button", the service held until it shows).
        private List<string> RunMain(string arguments, bool progress = false)
        {
            // Resetting before Main starts makes the first request's answer wait until the
            // progress dialog has been seen below.
            if (progress)
                serviceLog.Open.Reset();
            var seen = new List<string>();
            // Runs on both timer ticks and idle. The form list is copied first because closing a
            // form changes Application.OpenForms while it is being walked.
            EventHandler look = (s, e) =>
            {
                foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
                {
                    // A form counts as a message box when its type has a private msgbox_text
                    // field, and that field's value is the text recorded.
                    FieldInfo message = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                    if (message != null && form.Visible)
                    {
                        seen.Add(form.Text + ": " + message.GetValue(form));
                        form.Close();
                    }
                    else if (form is SLUProgress && form.Visible)
                    {
                        string text = "progress: " + form.Text + " / " + form.Controls["rtMessage"].Text + " / " + form.Controls["btnCancel"].Text;
                        // The progress dialog stays up across many ticks, so each distinct
                        // title/message/button text is recorded only once.
                        if (!seen.Contains(text))
                            seen.Add(text);
                        // Releases the held service log once the progress dialog has been
                        // captured, so the service's answer can go out.
                        serviceLog.Open.Set();
                    }
                }
            };
            var timer = new System.Windows.Forms.Timer { Interval = 100 };
            timer.Tick += look;
            Application.Idle += look;
            timer.Start();
            try
            {
                // Main is private and static, so it is invoked by reflection. The argument string,
                // which holds no spaces, becomes a one-element array.
                typeof(SolidEdgeSubscription).GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static)
                    .Invoke(null, new object[] { arguments.Split(' ') });
            }
            finally
            {
                Application.Idle -= look;
                timer.Dispose();
                // Sets the event again, so a run that never showed the progress dialog doesn't
                // leave the service waiting for later tests.
                serviceLog.Open.Set();
            }
            return seen;
        }

        private string Args(string acid, string inst, int days)
        {
            // Fields are KEY=value pairs joined by semicolons, and the tests vary only ACID, INST
            // and NDAYS. For example, Args("0", "12345", 3) gives ACID=0;INST=12345;…;NDAYS=3.
            return "CID=SYS-7;MN=host7;ACID=" + acid + ";INST=" + inst + ";PVR=110;LF=" + lf + ";PF=" + pf + ";NDAYS=" + days;
        }

        private string[] Requests()
        {
            // One entry per logged request, with the download request first and the report home
            // second in these tests.
            return serviceLog.ToString().Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries);
        }

        [Test]
        public void Renewal_TenDaysLeft_IsRefusedLoggedAndReportedHomeWithoutMessage()
        {
            // With 10 days left no dialog shows. INST 12345-6789 goes out as 12345, as the request
            // checks below show.
            Assert.That(RunMain(Args("0", "12345-6789", 10)), Is.Empty);

            string log = File.ReadAllText(logFile);
            StringAssert.Contains("ACTION=SLU_DL&REQUEST=", log);
            StringAssert.Contains("Code:\t\terror", log);
            StringAssert.Contains("Message Text:\tNo licence for sold-to id 12345", log);
            string[] requests = Requests();
            Assert.That(requests.Length, Is.EqualTo(2));
            StringAssert.StartsWith("SLU_DL INST:=12345||SYSN:=SYS-7||PRD:=SE||PVR:=110||", requests[0]);
            StringAssert.StartsWith("SLU_RH INST:=12345||PRD:=SE||SYSN:=SYS-7||PVR:=110||RPKY:=INSTALLCOMPLETE||RPVL:=0||", requests[1]);
            // A refused request must not write a licence file.
            Assert.That(File.Exists(lf), Is.False);
        }

        [Test]
        public void Renewal_ThreeDaysLeft_WarnsOfTheDaysRemaining()
        {
            // At 3 days, text 5007 is shown with %d replaced by 3.
            Assert.That(RunMain(Args("0", "12345", 3)), Is.EqualTo(new[] { Title + ": 3 days left." }));
            StringAssert.Contains("Code:\t\terror", File.ReadAllText(logFile));
            Assert.That(Requests().Select(r => r.Substring(0, 6)), Is.EqualTo(new[] { "SLU_DL", "SLU_RH" }));
        }

        [Test]
        public void FirstTimeActivation_ProgressDialogEndsWithTheRefusal()
        {
            // With an activation code and NDAYS 0, the request is SLU_GL carrying the code as ID.
            // The service is held so the progress dialog can be seen.
            List<string> dialogs = RunMain(Args("AC-4711", "", 0), true);

            Assert.That(dialogs, Is.EqualTo(new[] { "progress: " + Title + " / Asking. / Stop", Title + ": No licence got." }));
            string[] requests = Requests();
            // the request time of a first activation is month, day, year
            StringAssert.StartsWith("SLU_GL ID:=AC-4711||MN:=host7||SYSN:=SYS-7||PRD:=SE||PVR:=110||UVR:=1.0||TM:=" +
                                    DateTime.Now.ToString("MMddyyyy") + "||", requests[0]);
            // With INST empty, the report home carries an empty INST.
            StringAssert.StartsWith("SLU_RH INST:=||", requests[1]);
            StringAssert.Contains("No licence for activation code AC-4711", File.ReadAllText(logFile));
        }

        [Test]
        public void ExpiredLicence_IsRenewedThroughTheDialogAndRefused()
        {
            // an expired licence: the sold-to id for the report home comes from its vendor string
            string expired = "FEATURE seat selmd 110 1-jan-2000 uncounted VENDOR_STRING=\"4711-X\"\n";
            File.WriteAllText(lf, expired);
            try
            {
                // NDAYS -2 with an expired licence file in place: the progress dialog comes first
                // and the expired message last.
                List<string> dialogs = RunMain(Args("0", "", -2), true);

                Assert.That(dialogs.Last(), Is.EqualTo(Title + ": Licence expired."));
                Assert.That(dialogs.First(), Is.EqualTo("progress: " + Title + " / Asking. / Stop"));
                string[] requests = Requests();
                StringAssert.StartsWith("SLU_DL INST:=||", requests[0]);
                // INST was empty, so the report home carries 4711, the vendor string's part before
                // the dash, just as 12345-6789 became 12345.
                StringAssert.StartsWith("SLU_RH INST:=4711||", requests[1]);
                // The refused renewal leaves the existing licence file untouched.
                Assert.That(File.ReadAllText(lf), Is.EqualTo(expired));
            }
            finally
            {
                File.Delete(lf);
            }
        }

        [Test]
        public void PastTheLicenceCheck_StartsTheCadProgram()
        {
            string started = Path.Combine(dir, "started");
            string edge = Path.Combine(pf, "edge.exe");
            // A shell script named edge.exe in the program folder writes a marker file when it
            // runs, so its start can be observed.
            File.WriteAllText(edge, "#!/bin/sh\necho started > '" + started + "'\n");
            System.Diagnostics.Process.Start("chmod", "+x " + edge).WaitForExit();

            Utilities.InitiateSolidEdge(pf + "\\");

            // Waits up to about 5 seconds, 100 × 50 ms, for the script to leave its marker.
            for (int i = 0; i < 100 && !File.Exists(started); i++)
                Thread.Sleep(50);
            Assert.That(File.Exists(started), Is.True);
        }

        [Test]
        public void LicenceChecks_RefuseWhatIsNotAValidLicence()
        {
            string file = Path.Combine(dir, "check.dat");
            foreach (string licence in new[] {
                "FEATURE seat selmd 110 1-jan-2000 uncounted",             // expired
                "INCREMENT seat selmd 109 1-jan-2999 uncounted",           // older version
                "FEATURE seat other 110 1-jan-2999 uncounted",             // another product
                "SERVER host 0123 27000" })                                  // no feature
            {
                File.WriteAllText(file, licence + "\n");
                // Every line must fail against version 110.0. The licence text is the assert
                // message, so a failure names the case.
                Assert.That(Utilities.IsDownloadedLicenseValid(file, "110.0"), Is.False, licence);
            }

            SLUData data = new SLUData { strResponse = "<version>1.0</version><code>ok</code><checksum>0123</checksum>" +
                                                       "<data>FEATURE seat selmd 110 1-jan-2999</data><message_text>complete</message_text>" };
            SLUResponseData response;
            // The message text is read out of the response, yet the response must be judged not
            // valid.
            Utilities.ProcessAndValidateResponseStream(data, out response);
            Assert.That(response.strMessage, Is.EqualTo("complete"));
            Assert.That(response.bValidData, Is.False);
        }

        [Test]
        public void Request_GoesToTheTestServiceOnlyWhenTheProgramFolderAsksForIt()
        {
            SLUData data;
            Utilities.CollectCommandLineArguments(Args("0", "1", 10), out data);
            // With no marker file, the URL is built on BASE_URL and the call returns true.
            Assert.That(Utilities.GetLicenseFromCALLAVIKWebSite(data), Is.True);
            StringAssert.StartsWith(SLUData.BASE_URL + "ACTION=SLU_DL&REQUEST=", data.strURL);

            // An empty SolidEdgeSLU.gotest file in the program folder switches the URL to
            // TEST_URL. The finally block deletes it so later tests don't see it.
            File.WriteAllText(Path.Combine(pf, "SolidEdgeSLU.gotest"), "");
            try
            {
                Utilities.GetLicenseFromCALLAVIKWebSite(data);
                StringAssert.StartsWith(SLUData.TEST_URL + "ACTION=SLU_DL&REQUEST=", data.strURL);
                Assert.That(SLUData.TEST_URL, Does.StartWith("http://127.0.0.1:18111/LicenseServiceTest/"));
            }
            finally
            {
                File.Delete(Path.Combine(pf, "SolidEdgeSLU.gotest"));
            }
        }
    }
}
