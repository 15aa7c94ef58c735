// Stand-in for the video service behind the GData YouTube client library (the service is gone): a local store in
// the folder that the environment variable GDATA_STORE names (default: GDataStore in the temp folder).
//   tokens.txt          one issued sign-in token a line: token|account
//   accounts.txt        the linked accounts, one a line: account|first name|last name (a sign-in code names one)
//   videos/<id>/        the uploaded video file and entry.xml (title, description, keywords, categories, privacy,
//                       author, upload time, views, ratings, comments, complaints)
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace Google.GData.Client
{
    internal static class Store
    {
        internal static readonly object Sync = new object();

        internal static string Folder
        {
            get
            {
                string folder = Environment.GetEnvironmentVariable("GDATA_STORE");
                return Path.GetFullPath(string.IsNullOrEmpty(folder) ? Path.Combine(Path.GetTempPath(), "GDataStore") : folder);
            }
        }

        static string[] Lines(string name)
        {
            string file = Path.Combine(Folder, name);
            return File.Exists(file) ? File.ReadAllLines(file) : new string[0];
        }

        internal static string NewToken(string account)
        {
            string token = Guid.NewGuid().ToString("N");
            lock (Sync)
            {
                Directory.CreateDirectory(Folder);
                File.AppendAllText(Path.Combine(Folder, "tokens.txt"), token + "|" + account + "\n");
            }
            return token;
        }

        internal static string AccountOf(string token)
        {
            if (string.IsNullOrEmpty(token))
                return null;
            lock (Sync)
                return Lines("tokens.txt").Select(l => l.Split('|')).Where(p => p[0] == token).Select(p => p[1]).FirstOrDefault();
        }

        internal static string[] AccountNames(string account)
        {
            return Lines("accounts.txt").Select(l => l.Split('|')).FirstOrDefault(p => p.Length >= 3 && p[0] == account);
        }

        internal static string VideoFolder(string id)
        {
            return Path.Combine(Folder, "videos", id);
        }

        internal static string NewVideoId()
        {
            return Convert.ToBase64String(Guid.NewGuid().ToByteArray()).Substring(0, 11).Replace('+', '-').Replace('/', '_');
        }

        // The id in .../videos/<id>[/ratings|/comments|/complaints][?...]
        internal static string IdFromUri(Uri uri)
        {
            string[] segments = uri.AbsolutePath.Split('/');
            int i = Array.IndexOf(segments, "videos");
            if (i < 0 || i + 1 >= segments.Length)
                throw new GDataRequestException("Invalid request URI: " + uri);
            return segments[i + 1];
        }

        internal static XElement Load(string id)
        {
            string file = Path.Combine(VideoFolder(id), "entry.xml");
            if (!File.Exists(file))
                throw new GDataRequestException("Video not found: " + id);
            return XElement.Load(file);
        }

        internal static void Save(XElement video)
        {
            string folder = VideoFolder((string)video.Attribute("id"));
            Directory.CreateDirectory(folder);
            video.Save(Path.Combine(folder, "entry.xml"));
        }

        // Loads, changes and saves one entry under the store's lock.
        internal static XElement Update(string id, Action<XElement> change)
        {
            lock (Sync)
            {
                XElement video = Load(id);
                change(video);
                Save(video);
                return video;
            }
        }

        internal static List<XElement> All()
        {
            string folder = Path.Combine(Folder, "videos");
            lock (Sync)
                return Directory.Exists(folder)
                    ? Directory.GetDirectories(folder).Where(d => File.Exists(Path.Combine(d, "entry.xml")))
                        .Select(d => XElement.Load(Path.Combine(d, "entry.xml"))).ToList()
                    : new List<XElement>();
        }
    }
}
