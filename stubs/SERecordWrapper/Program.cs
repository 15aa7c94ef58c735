// Stand-in for SERecordWrapper.exe, the external screen recorder that 019_BranoRen starts with a pipe name (and a log
// folder). It serves the pipe protocol, one command a connection: STR|file|left|top|right|bottom|outW|outH|codec|audio
// and STW|file|window|outW|outH|codec|audio start a recording, PAUSE|, RESUME|, STOP| (answers), GETAUDIOIN| and
// GETVIDEOCODECS| (answer "item|...|current|"), exit. A recording is a Motion-JPEG AVI of frames taken of the region or
// of the X window of that name, 10 a second, scaled to the output size; sound is not recorded.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.IO.Pipes;
using System.Linq;
using System.Text;
using System.Threading;

static class Program
{
    static string logFile;

    static void Log(string text)
    {
        if (logFile != null)
            File.AppendAllText(logFile, DateTime.Now.ToString("s") + " " + text + Environment.NewLine);
    }

    static int Main(string[] args)
    {
        if (args.Length < 1)
            return 1;
        if (args.Length > 1)
            logFile = Path.Combine(args[1].TrimEnd('"', '\\', '/'), "SERecordWrapperLog_" + System.Diagnostics.Process.GetCurrentProcess().Id + ".txt");
        // The recorder ends with the host that started it, also where the host dies without sending exit.
        int host = int.Parse(File.ReadAllText("/proc/self/stat").Split(')')[1].Split(' ')[2]);
        new Thread(() => { while (Directory.Exists("/proc/" + host)) Thread.Sleep(1000); Environment.Exit(0); }) { IsBackground = true }.Start();
        Recorder recorder = null;
        // One listening pipe for all commands, so that a command sent while the last is answered waits its turn.
        using (NamedPipeServerStream pipe = new NamedPipeServerStream(args[0], PipeDirection.InOut))
        {
            while (true)
            {
                pipe.WaitForConnection();
                string line = new StreamReader(pipe).ReadLine();
                if (line == null)
                {
                    pipe.Disconnect();
                    continue;
                }
                Log(line);
                string[] f = line.Split('|');
                string reply = null;
                switch (f[0])
                {
                    case "STR":
                        recorder?.Stop();
                        recorder = new Recorder(f[1], new Rectangle(int.Parse(f[2]), int.Parse(f[3]), int.Parse(f[4]) - int.Parse(f[2]), int.Parse(f[5]) - int.Parse(f[3])), int.Parse(f[6]), int.Parse(f[7]));
                        break;
                    case "STW":
                        recorder?.Stop();
                        recorder = new Recorder(f[1], X11.WindowBounds(f[2]), int.Parse(f[3]), int.Parse(f[4]));
                        break;
                    case "PAUSE":
                        if (recorder != null) recorder.Paused = true;
                        break;
                    case "RESUME":
                        if (recorder != null) recorder.Paused = false;
                        break;
                    case "STOP":
                        reply = recorder == null ? "" : recorder.Stop() + "|" + recorder.FileName + "|";
                        recorder = null;
                        break;
                    case "GETAUDIOIN":
                        // Capture devices that ALSA lists; none where there is no sound card.
                        string[] devices = File.Exists("/proc/asound/pcm") ? File.ReadAllLines("/proc/asound/pcm")
                            .Where(l => l.Contains("capture")).Select(l => l.Split(':')[1].Trim()).ToArray() : new string[0];
                        reply = string.Concat(devices.Select(d => d + "|")) + devices.FirstOrDefault() + "|";
                        break;
                    case "GETVIDEOCODECS":
                        reply = "MJPG|MJPG|";
                        break;
                }
                if (reply != null)
                {
                    byte[] bytes = Encoding.UTF8.GetBytes(reply);
                    pipe.Write(bytes, 0, bytes.Length);
                    pipe.Flush();
                }
                pipe.Disconnect();
                if (f[0] == "exit")
                {
                    recorder?.Stop();
                    return 0;
                }
            }
        }
    }
}

// Takes frames of a screen rectangle on its own thread and writes them to a Motion-JPEG AVI file.
class Recorder
{
    const int FramesPerSecond = 10;
    public readonly string FileName;
    public volatile bool Paused;
    readonly Rectangle area;
    readonly Size size;
    readonly Thread thread;
    volatile bool stop;
    readonly List<int> frameSizes = new List<int>();
    readonly FileStream file;
    readonly BinaryWriter w;

    public Recorder(string fileName, Rectangle area, int outWidth, int outHeight)
    {
        FileName = fileName;
        this.area = area;
        size = outWidth > 0 && outHeight > 0 ? new Size(outWidth, outHeight) : area.Size;
        file = File.Create(fileName);
        w = new BinaryWriter(file, Encoding.ASCII);
        WriteHeader();
        thread = new Thread(Run);
        thread.Start();
    }

    void Run()
    {
        using (Bitmap shot = new Bitmap(area.Width, area.Height))
        using (Bitmap frame = new Bitmap(size.Width, size.Height))
        {
            DateTime next = DateTime.Now;
            while (!stop)
            {
                if (!Paused)
                {
                    using (Graphics g = Graphics.FromImage(shot))
                        g.CopyFromScreen(area.Location, Point.Empty, area.Size);
                    using (Graphics g = Graphics.FromImage(frame))
                        g.DrawImage(shot, 0, 0, size.Width, size.Height);
                    using (MemoryStream jpeg = new MemoryStream())
                    {
                        frame.Save(jpeg, System.Drawing.Imaging.ImageFormat.Jpeg);
                        w.Write(Encoding.ASCII.GetBytes("00dc"));
                        w.Write((int)jpeg.Length);
                        w.Write(jpeg.ToArray());
                        if (jpeg.Length % 2 == 1)
                            w.Write((byte)0);
                        frameSizes.Add((int)jpeg.Length);
                    }
                }
                next = next.AddMilliseconds(1000 / FramesPerSecond);
                int wait = (int)(next - DateTime.Now).TotalMilliseconds;
                if (wait > 0)
                    Thread.Sleep(wait);
            }
        }
    }

    // Ends the capture, writes the index and the frame counts, closes the file; returns the number of frames.
    public int Stop()
    {
        stop = true;
        thread.Join();
        long moviEnd = file.Position;
        w.Write(Encoding.ASCII.GetBytes("idx1"));
        w.Write(frameSizes.Count * 16);
        int offset = 4;
        foreach (int length in frameSizes)
        {
            w.Write(Encoding.ASCII.GetBytes("00dc"));
            w.Write(0x10);
            w.Write(offset);
            w.Write(length);
            offset += 8 + length + length % 2;
        }
        Patch(4, (int)file.Length - 8);
        Patch(48, frameSizes.Count);
        Patch(140, frameSizes.Count);
        Patch(216, (int)(moviEnd - 220));
        w.Close();
        return frameSizes.Count;
    }

    void Patch(long position, int value)
    {
        file.Position = position;
        w.Write(value);
        file.Seek(0, SeekOrigin.End);
    }

    void Chunk(string id, int length)
    {
        w.Write(Encoding.ASCII.GetBytes(id));
        w.Write(length);
    }

    // RIFF AVI header: hdrl (avih, strl with strh and strf) and the start of the movi list; counts patched at Stop.
    void WriteHeader()
    {
        Chunk("RIFF", 0);
        w.Write(Encoding.ASCII.GetBytes("AVI "));
        Chunk("LIST", 192);
        w.Write(Encoding.ASCII.GetBytes("hdrl"));
        Chunk("avih", 56);
        foreach (int v in new[] { 1000000 / FramesPerSecond, 0, 0, 0x10, 0, 0, 1, 0, size.Width, size.Height, 0, 0, 0, 0 })
            w.Write(v);
        Chunk("LIST", 116);
        w.Write(Encoding.ASCII.GetBytes("strlstrh"));
        w.Write(56);
        w.Write(Encoding.ASCII.GetBytes("vidsMJPG"));
        foreach (int v in new[] { 0, 0, 0, 1, FramesPerSecond, 0, 0, 0, -1, 0 })
            w.Write(v);
        foreach (short v in new short[] { 0, 0, (short)size.Width, (short)size.Height })
            w.Write(v);
        Chunk("strf", 40);
        w.Write(40);
        w.Write(size.Width);
        w.Write(size.Height);
        w.Write((short)1);
        w.Write((short)24);
        w.Write(Encoding.ASCII.GetBytes("MJPG"));
        foreach (int v in new[] { size.Width * size.Height * 3, 0, 0, 0, 0 })
            w.Write(v);
        Chunk("LIST", 0);
        w.Write(Encoding.ASCII.GetBytes("movi"));
    }
}
