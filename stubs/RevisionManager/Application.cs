// Stands in for the CAD system's revision manager (ProgId "RevisionManager.Application"): it opens CAD files
// (OLE compound files), lists their links by type, repoints them (Replace), and finds broken links, writing
// BrokenLinkFiles_<time>.txt and BrokenLinkDetails_<time>.txt into LogFilesDirectory.
// A CAD file's links live in this stand-in's own stream "Links" inside the file: UTF-8 text, one link a line,
// "<link type name><TAB><full name>", e.g. "igPartLink	C:\Parts\base.par" (a "!..." suffix names a part of it).
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using Microsoft.Win32;
using NPOI.POIFS.FileSystem;

namespace SolidEdge.RevisionManager.Interop
{
    public enum LinkTypeConstants { igLinkedDocumentsAll = 0, igPartLink = 1, igRefPlaneLink = 2 }

    [ProgId("RevisionManager.Application"), ComVisible(true)]
    public class Application
    {
        static readonly string[] CadTypes = { ".par", ".psm", ".asm", ".dft", ".pwd" };

        public bool Visible { get; set; }
        public bool DisplayAlerts { get; set; }

        /// <summary>The log folder the CAD system keeps under its Global registry settings (LogFileDir);
        /// where none is recorded yet, a folder in the temp directory is made and recorded there.</summary>
        public string LogFilesDirectory
        {
            get
            {
                var major = new SolidEdge.SEInstall.Interop.SEInstallDataClass().GetMajorVersion();
                using (var key = Registry.CurrentUser.CreateSubKey(@"Software\Unigraphics Solutions\Solid Edge\Version " + major + @"\Global"))
                {
                    var dir = key.GetValue("LogFileDir") as string;
                    if (string.IsNullOrEmpty(dir))
                    {
                        dir = Path.Combine(Path.GetTempPath(), "RevisionManagerLogs");
                        key.SetValue("LogFileDir", dir);
                    }
                    Directory.CreateDirectory(dir);
                    return dir;
                }
            }
        }

        public Document Open(string Filename) => new Document(Filename);

        /// <summary>Checks the CAD files in the given folders (an array of folder names, searched with their
        /// subfolders) and those listed one a line in FileList, and reports the files whose links point at
        /// missing files. The flags 013 passes are accepted and not interpreted. Returns 0.</summary>
        public int FindBrokenLinks(object Folders = null, object FileList = null, object Reserved = null, object Flag1 = null,
                                   object Flag2 = null, object Flag3 = null, object Flag4 = null, object Flag5 = null,
                                   object Reserved2 = null, object Reserved3 = null)
        {
            var files = new List<string>();
            foreach (var folder in (Folders as IEnumerable)?.OfType<string>() ?? Enumerable.Empty<string>())
                if (folder != "" && Directory.Exists(folder))
                    files.AddRange(Directory.GetFiles(folder, "*", SearchOption.AllDirectories)
                        .Where(f => CadTypes.Contains(Path.GetExtension(f).ToLowerInvariant())).OrderBy(f => f));
            if (FileList is string list && File.Exists(list))
                files.AddRange(File.ReadAllLines(list).Where(l => l.Trim() != ""));

            var summary = new StringBuilder();
            var details = new StringBuilder();
            foreach (var file in files.Distinct(StringComparer.OrdinalIgnoreCase))
            {
                List<Link> links;
                try { links = Link.Read(file); } catch (Exception) { continue; }
                var missing = links.Select(l => l.Target).Where(t => !File.Exists(t)).Distinct().ToList();
                if (missing.Count == 0) continue;
                summary.AppendLine(file);
                details.AppendLine(file);
                foreach (var m in missing) details.AppendLine("    " + m);
            }
            var dir = LogFilesDirectory;
            var stamp = DateTime.Now.ToString("yyyyMMdd_HHmmss");
            File.WriteAllText(Path.Combine(dir, "BrokenLinkFiles_" + stamp + ".txt"), summary.ToString());
            File.WriteAllText(Path.Combine(dir, "BrokenLinkDetails_" + stamp + ".txt"), details.ToString());
            return 0;
        }

        public void Quit() { }
    }

    public class Document
    {
        internal Document(string file)
        {
            Link.Read(file);
            FullName = Path.GetFullPath(file);
        }

        public string FullName { get; }

        public LinkedDocuments LinkedDocuments(LinkTypeConstants LinkType = LinkTypeConstants.igLinkedDocumentsAll)
        {
            var all = Link.Read(FullName);
            return new LinkedDocuments(FullName, all.Where(l => LinkType == LinkTypeConstants.igLinkedDocumentsAll || l.Type == LinkType.ToString()).ToList());
        }
    }

    public class LinkedDocuments : IEnumerable
    {
        readonly List<LinkedDocument> items;
        internal LinkedDocuments(string file, List<Link> links) { items = links.Select(l => new LinkedDocument(file, l)).ToList(); }

        public int Count => items.Count;

        /// <summary>1-based.</summary>
        public LinkedDocument this[int Index] => items[Index - 1];

        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class LinkedDocument
    {
        readonly string file;
        readonly Link link;
        internal LinkedDocument(string file, Link link) { this.file = file; this.link = link; }

        public string FullName => link.FullName;

        /// <summary>Points the link at another file (keeping any "!..." part) and writes it into the parent file.</summary>
        public int Replace(string NewFullName)
        {
            var links = Link.Read(file);
            var mine = links[link.Index];
            mine.FullName = NewFullName + (NewFullName.Contains("!") ? "" : mine.Suffix);
            Link.Write(file, links);
            link.FullName = mine.FullName;
            return 0;
        }
    }

    internal class Link
    {
        const string Stream = "Links";
        public string Type, FullName; public int Index;

        public string Target => FullName.Split('!')[0];
        public string Suffix => FullName.Contains("!") ? FullName.Substring(FullName.IndexOf('!')) : "";

        public static List<Link> Read(string file)
        {
            var fs = new POIFSFileSystem(new MemoryStream(File.ReadAllBytes(file)));
            if (!fs.Root.HasEntry(Stream)) return new List<Link>();
            string text;
            using (var s = fs.CreateDocumentInputStream(Stream))
            using (var r = new StreamReader(s, Encoding.UTF8)) text = r.ReadToEnd();
            return text.Split(new[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries)
                .Select((line, i) => new Link { Type = line.Split('\t')[0], FullName = line.Substring(line.IndexOf('\t') + 1), Index = i })
                .ToList();
        }

        public static void Write(string file, List<Link> links)
        {
            var fs = new POIFSFileSystem(new MemoryStream(File.ReadAllBytes(file)));
            if (fs.Root.HasEntry(Stream)) fs.Root.GetEntry(Stream).Delete();
            var text = string.Concat(links.Select(l => l.Type + "\t" + l.FullName + "\n"));
            fs.CreateDocument(new MemoryStream(Encoding.UTF8.GetBytes(text)), Stream);
            using (var ms = new MemoryStream())
            {
                fs.WriteFileSystem(ms);
                File.WriteAllBytes(file, ms.ToArray());
            }
        }
    }
}
