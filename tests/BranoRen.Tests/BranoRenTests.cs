/*
 * Tests the BranoRen add-in end to end through its two interfaces. ISERecord covers region picking
 * with simulated mouse input, border drawing, and screen and region recording into AVI files.
 * ISEPublishAndSearchVideos covers sign-in with access codes, uploads polled for progress,
 * searches with paging and ordering, ratings and comments. Every add-in comes from NewAddIn, which
 * calls InitSECOMComponent before any other call. All tests share one seeded account and every
 * video uploaded during the run, so each test puts a fresh Token in its titles to see only its own
 * videos. Pump runs the message loop on the STA test thread so timers, dialogs and posted
 * completions can run.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using BranoRen;
using NUnit.Framework;

namespace BranoRen.Tests
{
    // The tests play the host: they create the add-in, initialise it and call it through its two interfaces,
    // pumping messages as the host's UI thread does. The video service is the GData stand-in's store.
    [TestFixture, Apartment(ApartmentState.STA)]
    public class BranoRenTests
    {
        /// <summary>
        /// Every file the tests create lives under this folder, which OneTimeSetUp deletes and
        /// recreates once per fixture run.
        /// </summary>
        static readonly string Root = Path.Combine(Path.GetTempPath(), "BranoRenTests");
        /// <summary>
        /// Every add-in instance is initialised with this same path, so a later instance in the
        /// keep-signed-in test reads the same place an earlier one used.
        /// </summary>
        static readonly string Config = Path.Combine(Root, "config");

        [OneTimeSetUp]
        public void OneTimeSetUp()
        {
            // The recursive delete drops uploads, logs and config left by an earlier run, so
            // searches and the keep-signed-in state start empty.
            if (Directory.Exists(Root))
                Directory.Delete(Root, true);
            Directory.CreateDirectory(Path.Combine(Root, "store"));
            // One pipe-separated account line: the id used as the access code, then two name
            // fields that SignInAndOut expects back joined by a space as the full name.
            File.WriteAllText(Path.Combine(Root, "store", "accounts.txt"), "alice|Alice|Smith\n");
            // The variable is process-wide and is set before any add-in is created.
            Environment.SetEnvironmentVariable("GDATA_STORE", Path.Combine(Root, "store"));
        }

        [SetUp]
        public void SetUp()
        {
            // Each test installs a Windows Forms context on the STA thread, so anything the add-in
            // posts to the current context runs during Pump's DoEvents calls.
            SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
        }

        /// <summary>
        /// Pumps messages in 20 ms slices until the deadline passes or done returns true, checking
        /// done before each slice. Pump(500) with no condition runs about 25 slices. A timeout
        /// returns silently, so callers assert on the outcome themselves.
        /// </summary>
        static void Pump(int milliseconds, Func<bool> done = null)
        {
            DateTime end = DateTime.Now.AddMilliseconds(milliseconds);
            while (DateTime.Now < end && (done == null || !done()))
            {
                Application.DoEvents();
                Thread.Sleep(20);
            }
        }

        static BranoRenClass NewAddIn()
        {
            BranoRenClass addIn = new BranoRenClass();
            ((ISERecord)addIn).InitSECOMComponent(Config);
            return addIn;
        }

        /// <summary>
        /// GetAuthURL is called first because it carries the keep-signed-in choice. The access code
        /// is the seeded account id, and 0 means it was accepted.
        /// </summary>
        static ISEPublishAndSearchVideos SignedIn(bool keepSignedIn = false)
        {
            ISEPublishAndSearchVideos videos = NewAddIn();
            object url = null;
            videos.GetAuthURL(keepSignedIn, ref url);
            Assert.AreEqual(0, videos.SetAccessCode("alice"));
            return videos;
        }

        /// <summary>
        /// Fills the file with random bytes seeded by the size, so equal sizes give equal content.
        /// A file of the same name is overwritten.
        /// </summary>
        static string VideoFile(string name, int size)
        {
            string file = Path.Combine(Root, name);
            byte[] data = new byte[size];
            new Random(size).NextBytes(data);
            File.WriteAllBytes(file, data);
            return file;
        }

        /// <summary>
        /// Polls GetProgress for up to 20 s until it reports complete. The url must be a file URI
        /// to an existing local file, and progress must come back boxed as a long because of the
        /// cast on return.
        /// </summary>
        static long Upload(ISEPublishAndSearchVideos videos, string file, string title, string keyword)
        {
            object[] tags = { "test" };
            // Arguments in order: file, tags by reference, description, keyword, privacy, title
            // and an empty last value. A return of 0 means the upload was accepted.
            Assert.AreEqual(0, videos.Upload(file, ref tags, "uploaded by a test", keyword, "public", title, ""));
            object progress = null, url = null;
            bool complete = false, failed = false;
            Pump(20000, () => { videos.GetProgress(ref progress, ref complete, ref url, ref failed); return complete; });
            Assert.IsTrue(complete);
            Assert.IsFalse(failed);
            Assert.IsTrue(File.Exists(new Uri((string)url).LocalPath));
            return (long)progress;
        }

        /// <summary>
        /// Asserts there is no further page, so it only suits result sets that fit on one page; the
        /// paging test shows 21 results spill onto a second page. Each result is an object array in
        /// which other tests read index 1 as the id, 2 as the title, 4 as the uploader, and 5 and 6
        /// as like and dislike counts.
        /// </summary>
        static object[][] Search(ISEPublishAndSearchVideos videos, string key, bool rating = false, bool viewCount = false)
        {
            object[] found = null;
            bool hasMore = true;
            // The flags are positional: the third and fourth booleans choose ordering by rating
            // and by view count.
            Assert.AreEqual(0, videos.SearchVideos(key, ref found, ref hasMore, "", false, rating, viewCount, false, false, false, false));
            Assert.IsFalse(hasMore);
            return found.Cast<object[]>().ToArray();
        }

        /// <summary>
        /// Returns "t" plus the first 8 hex digits of a new Guid, which keeps titles apart across
        /// tests and runs in the shared store.
        /// </summary>
        static string Token()
        {
            return "t" + Guid.NewGuid().ToString("N").Substring(0, 8);
        }

        /// <summary>
        /// Picks a region twice and checks that each call returns its own corners, that the border
        /// belongs to the second area and that the first drag is logged.
        /// </summary>
        [Test]
        public void InitialiseAndLog_RegionPickedTwiceWithTheMouse_IsReturnedLoggedAndBordered()
        {
            ISERecord record = NewAddIn();
            string logs = Path.Combine(Root, "logs");
            Directory.CreateDirectory(logs);
            // The log file name is built later from the current process id.
            record.EnableLogging(logs);

            // The user drags on the region selector, from (50, 40) to (250, 200), then chooses again.
            object[] Choose(int x1, int y1, int x2, int y2)
            {
                // The timer ticks while GetRecordArea is still running its own message loop. Once
                // the selector form is open, the timer stops itself and replays a left-button
                // press, move and release on it.
                System.Windows.Forms.Timer drag = new System.Windows.Forms.Timer { Interval = 100 };
                drag.Tick += (s, e) =>
                {
                    Form selector = Application.OpenForms.OfType<RegionSelector>().FirstOrDefault();
                    if (selector == null)
                        return;
                    drag.Stop();
                    foreach (var step in new[] { Tuple.Create("OnMouseDown", x1, y1), Tuple.Create("OnMouseMove", x2, y2), Tuple.Create("OnMouseUp", x2, y2) })
                    {
                        // The cursor is moved as well as the event coordinates, so the selector
                        // sees the same point whichever one it reads.
                        Cursor.Position = new Point(step.Item2, step.Item3);
                        // OnMouseDown, OnMouseMove and OnMouseUp are protected on Control, so they
                        // are invoked through reflection, which runs the selector's overrides.
                        typeof(Control).GetMethod(step.Item1, BindingFlags.NonPublic | BindingFlags.Instance)
                            .Invoke(selector, new object[] { new MouseEventArgs(MouseButtons.Left, 1, step.Item2, step.Item3, 0) });
                    }
                };
                drag.Start();
                object[] area = null;
                // The returned 4 matches the four coordinate strings: left, top, right, bottom.
                Assert.AreEqual(4, record.GetRecordArea(ref area));
                // Gives the border time to appear before the next choice or the check.
                Pump(500);
                return area;
            }
            CollectionAssert.AreEqual(new[] { "50", "40", "250", "200" }, Choose(50, 40, 250, 200));
            CollectionAssert.AreEqual(new[] { "100", "80", "300", "240" }, Choose(100, 80, 300, 240));
            // Reads the private recordingBorder field through reflection, so renaming that field
            // breaks this test and DrawAndClearBorder.
            Form border = (Form)typeof(BranoRenClass).GetField("recordingBorder", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(record);
            Assert.IsTrue(border.Visible && !border.IsDisposed, "the border of the second area");
            record.ClearBorderIfDrawn();

            string log = File.ReadAllText(Path.Combine(logs, "BranoRenLog_" + System.Diagnostics.Process.GetCurrentProcess().Id + ".txt"));
            StringAssert.Contains("ClickPoint.X: 50 ClickPoint.Y: 40", log);
            StringAssert.Contains("CurrentBottomRight.X: 250 CurrentBottomRight.Y: 200", log);
        }

        [Test]
        public void SignInAndOut()
        {
            ISEPublishAndSearchVideos videos = NewAddIn();
            bool loggedIn = true;
            object user = null, fullName = null;
            videos.IsLoggedIn(ref loggedIn, ref user, ref fullName);
            Assert.IsFalse(loggedIn, "no stored refresh token, so the refresh fails");

            object url = null;
            Assert.AreEqual(0, videos.GetAuthURL(false, ref url));
            StringAssert.Contains("client_id=YOUR_CLIENT_ID", (string)url);
            // A code that names no account is refused; the add-in shows the service's message.
            System.Windows.Forms.Timer close = new System.Windows.Forms.Timer { Interval = 200 };
            // SetAccessCode blocks while its message box is open, so this timer finds the box by
            // its type name and closes it. The refused code returns 1.
            close.Tick += (s, e) => Application.OpenForms.OfType<Form>().FirstOrDefault(f => f.GetType().Name == "MessageBoxForm")?.Close();
            close.Start();
            Assert.AreEqual(1, videos.SetAccessCode("mallory"));
            close.Stop();
            videos.IsLoggedIn(ref loggedIn, ref user, ref fullName);
            Assert.IsFalse(loggedIn);
            Assert.AreEqual(0, videos.SetAccessCode("alice"));
            videos.IsLoggedIn(ref loggedIn, ref user, ref fullName);
            Assert.IsTrue(loggedIn);
            Assert.AreEqual("alice", user);
            Assert.AreEqual("Alice Smith", fullName);

            Assert.AreEqual(0, videos.Logout());
            videos.IsLoggedIn(ref loggedIn, ref user, ref fullName);
            Assert.IsFalse(loggedIn);
        }

        [Test]
        public void KeepSignedInChosenAtSignIn_IsSavedAndSignsInTheNextSession()
        {
            // Runs the finalizers of add-ins left by earlier tests now, so none of them runs after
            // this session's add-in has saved its state.
            GC.Collect();
            GC.WaitForPendingFinalizers();
            Thread session = new Thread(() => SignedIn(true));   // its stack keeps no reference after it ends
            session.Start();
            session.Join();
            GC.Collect();
            GC.WaitForPendingFinalizers();   // the finalizer stores the refresh token when keep-signed-in is set

            // A new instance with the same config path should find the saved choice and sign in
            // without a code.
            ISEPublishAndSearchVideos next = NewAddIn();
            Assert.IsTrue(next.GetKeepMeSignedIn());
            bool loggedIn = false;
            object user = null, fullName = null;
            next.IsLoggedIn(ref loggedIn, ref user, ref fullName);
            Assert.IsTrue(loggedIn);
            Assert.AreEqual("alice", user);
            // Signs out at the end, because SignInAndOut expects a fresh add-in to start signed
            // out.
            next.Logout();
        }

        /// <summary>
        /// The 50-byte file checks that the reported progress still ends at exactly 100 when the
        /// file size is below 100.
        /// </summary>
        [Test]
        public void UploadTwoVideos_ProgressReachesHundred_AlsoForAFileUnder100Bytes()
        {
            ISEPublishAndSearchVideos videos = SignedIn();
            string token = Token();
            Assert.AreEqual(100, Upload(videos, VideoFile("big.avi", 300000), "big " + token, ""));
            Assert.AreEqual(100, Upload(videos, VideoFile("small.avi", 50), "small " + token, ""));
            // Both titles contain the token, so a search on it finds exactly these two uploads.
            Assert.AreEqual(2, Search(videos, token).Length);
        }

        [Test]
        public void SearchByQuery_FindsTheVideoByItsKeyword()
        {
            ISEPublishAndSearchVideos videos = SignedIn();
            string keyword = Token(), other = Token();
            // This video's token goes in the keyword argument, not the title; the other video
            // carries its token in the title.
            Upload(videos, VideoFile("a.avi", 1000), "Gear walkthrough", keyword);
            Upload(videos, VideoFile("b.avi", 1000), "Flange " + other, "");

            object[][] found = Search(videos, keyword);
            Assert.AreEqual(1, found.Length);
            Assert.AreEqual("Gear walkthrough", found[0][2]);
            Assert.AreEqual("alice", found[0][4]);
            // A query with both tokens matches neither video, so every term must match the same
            // video.
            Assert.AreEqual(0, Search(videos, keyword + " " + other).Length);
        }

        [Test]
        public void SearchByRatingAndViewCount_OrdersByRatingFirst()
        {
            ISEPublishAndSearchVideos videos = SignedIn();
            string token = Token();
            Upload(videos, VideoFile("liked.avi", 1000), "liked " + token, "");
            Upload(videos, VideoFile("viewed.avi", 1000), "viewed " + token, "");
            string liked = (string)Search(videos, "liked " + token)[0][1];
            string viewed = (string)Search(videos, "viewed " + token)[0][1];
            object[] data = null;
            // Three reads of the additional data are expected to count as three views, which is
            // what the view-count ordering relies on.
            for (int i = 0; i < 3; i++)
                videos.GetAdditionalVideoData(viewed, ref data);
            videos.AddLike(liked);

            Assert.AreEqual(viewed, Search(videos, token, viewCount: true)[0][1]);
            Assert.AreEqual(liked, Search(videos, token, rating: true)[0][1]);
            // With both flags set, the liked video comes first, so rating decides before view
            // count.
            Assert.AreEqual(new[] { liked, viewed }, Search(videos, token, rating: true, viewCount: true).Select(v => v[1]));
        }

        [Test]
        public void PostAndReadComments_NewestFirstInPagesOf25()
        {
            ISEPublishAndSearchVideos videos = SignedIn();
            string token = Token();
            Upload(videos, VideoFile("c.avi", 1000), token, "");
            string id = (string)Search(videos, token)[0][1];
            // 27 comments make one full page of 25 plus a second page of 2.
            for (int i = 0; i < 27; i++)
                Assert.AreEqual(0, videos.PostComment(id, "c" + i));

            object[] comments = null;
            // true starts from the newest comment and returns 0 while more remain; false continues
            // to the next page and returns 1 when none are left.
            Assert.AreEqual(0, videos.GetComments(id, true, ref comments), "more comments");
            Assert.AreEqual(25, comments.Length);
            // Each comment is an object array that begins with the text and the author, newest
            // first, so c26 comes first.
            Assert.AreEqual(new[] { "c26", "alice" }, ((object[])comments[0]).Take(2));
            Assert.AreEqual(1, videos.GetComments(id, false, ref comments), "no more comments");
            Assert.AreEqual(new[] { "c1", "c0" }, comments.Select(c => ((object[])c)[0]));
        }

        [Test]
        public void SearchInPages_NextAndPreviousGiveEachResultOnce()
        {
            ISEPublishAndSearchVideos videos = SignedIn();
            string token = Token();
            for (int i = 0; i < 21; i++)
                Upload(videos, VideoFile("p.avi", 100), token + " " + i, "");
            object[] first = null, page = null;
            bool more = false;
            Assert.AreEqual(0, videos.SearchVideos(token, ref first, ref more, "", false, false, false, false, false, false, false));
            Assert.IsTrue(more);
            Assert.AreEqual(0, videos.GetNext(ref page, ref more));
            Assert.IsFalse(more);
            // The 20 ids on the first page plus the 1 on the next give 21 distinct ids, so no
            // result repeats across pages.
            Assert.AreEqual(21, first.Concat(page).Select(v => ((object[])v)[1]).Distinct().Count());
            Assert.AreEqual(1, page.Length);
            // GetPrev returns 1 here and refills page with the first page in its original order.
            Assert.AreEqual(1, videos.GetPrev(ref page), "back on the first page");
            Assert.AreEqual(first.Select(v => ((object[])v)[1]), page.Select(v => ((object[])v)[1]));
        }

        [Test]
        public void LikeAndDislike_OneRatingPerUser()
        {
            ISEPublishAndSearchVideos videos = SignedIn();
            string token = Token();
            Upload(videos, VideoFile("r.avi", 1000), token, "");
            string id = (string)Search(videos, token)[0][1];

            Assert.AreEqual(0, videos.AddLike(id));
            object[] found = Search(videos, token)[0];
            // Indices 5 and 6 hold the like and dislike counts as boxed ints. A dislike from the
            // same user then replaces the like instead of adding to it.
            Assert.AreEqual(new object[] { 1, 0 }, new[] { found[5], found[6] });
            Assert.AreEqual(0, videos.AddDislike(id));
            found = Search(videos, token)[0];
            Assert.AreEqual(new object[] { 0, 1 }, new[] { found[5], found[6] });
        }

        [Test]
        public void RecordRegion_StartPauseResumeStop_WritesTheVideoFile()
        {
            ISERecord record = NewAddIn();
            record.EnableLogging(Root);
            object[] codecs = null;
            object codec = null;
            record.GetVideoCodecs(ref codecs, ref codec);
            // MJPG is expected as the default codec.
            Assert.AreEqual("MJPG", codec);

            string file = Path.Combine(Root, "region.avi");
            // Arguments: file, left, top, right, bottom, output width and height, codec and an
            // empty last value. The 320 by 240 region is scaled down to 160 by 120.
            record.StartRecordingRegion(file, 100, 80, 420, 320, 160, 120, (string)codec, "");
            Pump(1000);
            record.Pause();
            Pump(500);
            record.Resume();
            Pump(1000);
            record.StopRecording();

            byte[] avi = File.ReadAllBytes(file);
            // In the AVI layout the RIFF size at offset 4 excludes the 8-byte chunk header. The
            // main header's total-frame count sits at 48 and the width at 64.
            Assert.AreEqual("RIFF", System.Text.Encoding.ASCII.GetString(avi, 0, 4));
            Assert.AreEqual(avi.Length - 8, BitConverter.ToInt32(avi, 4));
            Assert.AreEqual(160, BitConverter.ToInt32(avi, 64), "output width");
            // About 2 s of unpaused recording at 10 frames a second gives about 20 frames. The
            // range leaves slack for timing.
            Assert.That(BitConverter.ToInt32(avi, 48), Is.InRange(10, 25), "frames at 10 a second, none while paused");
            object[] size = null;
            record.GetFileSize(file, ref size);
            // GetFileSize returns the byte count as a string in the first element.
            Assert.AreEqual(avi.Length.ToString(), size[0]);
        }

        [Test]
        public void PauseWithNoRecorderRunning_ReturnsInsteadOfWaitingForItsPipe()
        {
            ISERecord record = NewAddIn();
            // Pause runs on a background thread so a hung call cannot keep the test process alive.
            // The join gives it 30 s.
            Thread pause = new Thread(() => record.Pause()) { IsBackground = true };
            pause.Start();
            Assert.IsTrue(pause.Join(30000), "Pause still waits for a recorder that was never started");
        }

        [Test]
        public void RecordWholeScreen_WritesTheVideoFile()
        {
            ISERecord record = NewAddIn();
            string file = Path.Combine(Root, "screen.avi");
            Assert.AreEqual(0, record.StartRecording(file));
            Pump(1000);
            record.StopRecording();
            byte[] avi = File.ReadAllBytes(file);
            // Offsets 64 and 68 of the main AVI header hold width and height, which must equal the
            // primary screen's size.
            Assert.AreEqual(Screen.PrimaryScreen.Bounds.Size, new Size(BitConverter.ToInt32(avi, 64), BitConverter.ToInt32(avi, 68)));
        }

        [Test]
        public void DrawAndClearBorder()
        {
            ISERecord record = NewAddIn();
            record.DrawBorder(100, 80, 420, 320);
            Pump(500);
            Form border = (Form)typeof(BranoRenClass).GetField("recordingBorder", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(record);
            Assert.IsTrue(border.Visible);
            // The border form sits 10 px outside the region on each side: left 100 and top 80 give
            // 90 and 70.
            Assert.AreEqual(new Point(90, 70), border.Location);

            using (Bitmap shot = new Bitmap(1, 1))
            {
                using (Graphics g = Graphics.FromImage(shot))
                    g.CopyFromScreen(border.Left + 2, border.Top + 100, 0, 0, new Size(1, 1));
                Assert.AreEqual(Color.LightGoldenrodYellow.ToArgb(), shot.GetPixel(0, 0).ToArgb(), "border stroke");
            }

            record.ClearBorderIfDrawn();
            Pump(200);
            Assert.IsFalse(border.Visible);
        }
    }
}
