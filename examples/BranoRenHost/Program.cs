// Plays the CAD host's part for 019_BranoRen: creates the add-in, initialises it and calls its two interfaces,
// pumping messages between calls as the host's UI thread does.
// Usage: BranoRenHost.exe <work folder> <access code>   (GDATA_STORE names the video store)
using System;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using BranoRen;

static class Program
{
    /// <summary>
    /// Keeps the thread's message queue serviced for about the given time by calling DoEvents every
    /// 20 ms. Window messages and work posted to the synchronization context run while Main waits.
    /// </summary>
    static void Pump(int milliseconds)
    {
        DateTime end = DateTime.Now.AddMilliseconds(milliseconds);
        while (DateTime.Now < end)
        {
            Application.DoEvents();
            Thread.Sleep(20);
        }
    }

    [STAThread]
    static int Main(string[] args)
    {
        // Expects the work folder as the first argument and the access code as the second.
        string work = Path.GetFullPath(args[0]);
        // The logs folder is created before EnableLogging receives it.
        Directory.CreateDirectory(Path.Combine(work, "logs"));
        // Installs a Windows Forms synchronization context, whose posted work runs only when this
        // thread processes messages, as Pump does.
        SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());

        // One add-in object is used through both interfaces.
        BranoRenClass addIn = new BranoRenClass();
        ISERecord record = addIn;
        ISEPublishAndSearchVideos videos = addIn;
        record.InitSECOMComponent(Path.Combine(work, "config"));
        record.EnableLogging(Path.Combine(work, "logs"));
        Console.WriteLine("keep me signed in (stored): " + videos.GetKeepMeSignedIn());

        object[] codecs = null, audioIns = null;
        object codec = null, audioIn = null;
        // Each call fills an array of choices and the current choice. The current codec and audio
        // input are passed to both recordings below.
        record.GetVideoCodecs(ref codecs, ref codec);
        record.GetAudioDevices(ref audioIns, ref audioIn);
        Console.WriteLine("video codecs: " + string.Join(", ", codecs) + " (current " + codec + "); audio inputs: " + audioIns.Length);

        // The border uses the same four coordinates that the first clip records.
        record.DrawBorder(100, 80, 420, 320);
        Pump(1000);
        Console.WriteLine("border drawn around 100,80-420,320");
        record.ClearBorderIfDrawn();
        Pump(300);

        string[] clips = { Path.Combine(work, "clip1.avi"), Path.Combine(work, "clip2.avi") };
        // Uses the border's four coordinates, with 320 and 240 as the next two arguments. Pumping
        // between calls lets recording run, and the pause lasts about 700 ms.
        record.StartRecordingRegion(clips[0], 100, 80, 420, 320, 320, 240, (string)codec, (string)audioIn);
        Pump(1500);
        record.Pause();
        Pump(700);
        record.Resume();
        Pump(1500);
        record.StopRecording();
        Pump(1000);
        // The second clip passes zeros for the two arguments that were 320 and 240 in the first
        // clip.
        record.StartRecordingRegion(clips[1], 0, 0, 160, 120, 0, 0, (string)codec, (string)audioIn);
        Pump(1000);
        record.StopRecording();
        Pump(1000);
        foreach (string clip in clips)
        {
            object[] size = null;
            // GetFileSize fills an array whose first item is printed as the byte count.
            record.GetFileSize(clip, ref size);
            Console.WriteLine("recorded " + clip + ": " + size[0] + " bytes");
        }

        object url = null, user = null, fullName = null;
        bool loggedIn = false;
        videos.GetAuthURL(true, ref url);
        Console.WriteLine("sign-in page: " + url);
        Console.WriteLine("set access code: " + videos.SetAccessCode(args[1]));
        videos.IsLoggedIn(ref loggedIn, ref user, ref fullName);
        Console.WriteLine("logged in: " + loggedIn + " as " + user + " (" + fullName + ")");

        string[] titles = { "Gear assembly walkthrough", "Sheet metal flange" };
        string[] ids = new string[2];
        // Uploads run one after the other: the next one starts only after GetProgress reports the
        // current one complete.
        for (int i = 0; i < 2; i++)
        {
            object[] tags = { "demo" };
            videos.Upload(clips[i], ref tags, "Recorded by the host example", i == 0 ? "gear" : "flange", "public", titles[i], "");
            object progress = null, videoUrl = null;
            bool complete = false, failed = false;
            while (!complete)
            {
                Pump(50);
                // Polled about every 50 ms; failed is read only once complete is true.
                videos.GetProgress(ref progress, ref complete, ref videoUrl, ref failed);
                Console.WriteLine("  upload " + titles[i] + ": " + progress + "%" + (complete ? (failed ? " failed" : " done: " + videoUrl) : ""));
            }
        }

        object[] found = null;
        bool hasMore = false;
        videos.SearchVideos("gear", ref found, ref hasMore, "", false, false, false, false, false, false, false);
        Console.WriteLine("search 'gear': " + found.Length + " found");
        foreach (object[] v in found)
            Console.WriteLine("  " + string.Join(" | ", v));
        // A second search with an empty query. Each result row carries the id at index 1 and the
        // title at index 2, which put the ids in the same order as titles.
        videos.SearchVideos("", ref found, ref hasMore, "", false, false, false, true, false, false, true);
        foreach (object[] v in found)
            ids[Array.IndexOf(titles, (string)v[2])] = (string)v[1];

        // ids[0] belongs to the gear walkthrough, because titles[0] is its title.
        videos.PostComment(ids[0], "Nice walkthrough");
        videos.PostComment(ids[0], "Which version is this?");
        object[] comments = null;
        videos.GetComments(ids[0], true, ref comments);
        Console.WriteLine("comments on " + titles[0] + ":");
        foreach (object[] c in comments)
            Console.WriteLine("  " + string.Join(" | ", c));

        videos.AddLike(ids[1]);
        videos.AddDislike(ids[0]);
        videos.FlagAsInappropriate(ids[0]);
        object[] extra = null;
        videos.GetAdditionalVideoData(ids[1], ref extra);
        // Searches again after the like, the dislike and the flag, with the flags that the printed
        // heading calls rating and view count.
        videos.SearchVideos("", ref found, ref hasMore, "", false, true, true, false, false, false, false);
        Console.WriteLine("search by rating and view count:");
        foreach (object[] v in found)
            Console.WriteLine("  " + string.Join(" | ", v));

        videos.Logout();
        // Checks the login state again to show what Logout changed.
        videos.IsLoggedIn(ref loggedIn, ref user, ref fullName);
        Console.WriteLine("after logout, logged in: " + loggedIn);
        // CleanUp is the last call made to the add-in.
        record.CleanUp();
        return 0;
    }
}
