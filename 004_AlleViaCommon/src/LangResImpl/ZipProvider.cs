using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;
using System.IO;
using System.Windows.Forms;
using System.ComponentModel.Design;

namespace AlleVia.Common.LangResImpl
{
    /// <summary>
    /// Simple LRSManager provider of zipped language files.
    /// </summary>
    public class ZipProvider : ILRSProvider
    {
        /// <summary>
        /// Path to archive.
        /// </summary>
        protected string _path;

        /// <summary>
        /// Create new zip provider from the specified path.
        /// </summary>
        /// <param name="path">Zip file path.</param>
        public ZipProvider(string path)
        {
            _path = path;
        }

        /// <summary>
        /// Get names of all namespaces in archive.
        /// </summary>
        /// <returns>Sequence of namespaces.</returns>
        public IEnumerable<string> GetNamespaces()
        {
            // A missing archive yields no namespaces instead of an exception.
            if (!File.Exists(_path))
                return new string[0];
            // Keyed by namespace, so a namespace present in several languages is listed once.
            Dictionary<string, string> nspaces = new Dictionary<string, string>();
            string nspace;
            foreach (string file in GetFiles("*"))
            {
                // Drops the last seven characters, the "_" + language symbol + ".xml" suffix that
                // LoadNamespace appends, which assumes a two-character symbol: "Main_xx.xml" gives
                // "Main". Entry names shorter than seven characters throw.
                nspace = file.Substring(0, file.Length - 7);
                nspaces[nspace] = nspace;
            }
            return nspaces.Values;
        }

        /// <summary>
        /// Load namespace from archive.
        /// </summary>
        /// <param name="ns">Namespace to load.</param>
        /// <param name="lng">Language to load.</param>
        public virtual IEnumerable<LRSItem> LoadNamespace(string ns, Language lng)
        {
            if (!File.Exists(_path))
                return new LRSItem[0];
            // The entry name is the namespace, an underscore, the language symbol and ".xml".
            using (Stream stream = ReadFile(ns + "_" + LRS.LangToSymbol(lng) + ".xml"))
            {
                return DebugProvider.LoadItemsFromXMLStream(stream, lng).Values;
            }
        }

        /// <summary>
        /// Get files matching the specified filters from zip archive.
        /// </summary>
        /// <param name="filters">Filters.</param>
        private List<string> GetFiles(params string[] filters)
        {
            FileStream fs = File.OpenRead(_path);
            fs.Position = 0;
            ICSharpCode.SharpZipLib.Zip.ZipInputStream istream = new ICSharpCode.SharpZipLib.Zip.ZipInputStream(fs);
            ICSharpCode.SharpZipLib.Zip.ZipEntry entry;
            List<string> result = new List<string>();
            entry = istream.GetNextEntry();
            while (entry != null)
            {
                string name = entry.Name;
                foreach (string key in filters)
                {
                    // "*" matches every entry; an entry matched by several filters is added once
                    // per matching filter.
                    if (key.Trim() == "*" || name.EndsWith(key))
                        result.Add(name);
                }
                entry = istream.GetNextEntry();
            }
            istream.Close();
            return result;
        }

        /// <summary>
        /// Read stream with name given from archive.
        /// </summary>
        /// <param name="fileName">Name of stream to read.</param>
        protected Stream ReadFile(string fileName)
        {
            FileStream fs = File.OpenRead(_path);
            fs.Position = 0;
            ICSharpCode.SharpZipLib.Zip.ZipInputStream istream = new ICSharpCode.SharpZipLib.Zip.ZipInputStream(fs);
            ICSharpCode.SharpZipLib.Zip.ZipEntry entry;
            MemoryStream result = new MemoryStream();
            entry = istream.GetNextEntry();
            while (entry != null)
            {
                // Entry names are compared case-insensitively.
                if (string.Compare(entry.Name, fileName, true) == 0)
                {
                    break;
                }
                entry = istream.GetNextEntry();
            }
            // Null when no entry has that name.
            if (entry == null)
            {
                return null;
            }
            // Copies the entry into memory in 2048-byte chunks, so the returned stream stays
            // readable after the archive file is closed.
            int size = 2048;
            byte[] data = new byte[2048];
            while (true)
            {
                size = istream.Read(data, 0, data.Length);
                if (size > 0)
                {
                    result.Write(data, 0, size);
                }
                else
                {
                    break;
                }
            }

            // Rewound so callers read from the start.
            result.Position = 0;
            fs.Close();
            return result;
        }
    }
}
