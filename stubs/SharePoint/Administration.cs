// Stand-in for the SharePoint administration API (Microsoft.SharePoint.Administration), which does not run here.
// The virtual servers are kept in a text file that the environment variable SHAREPOINT_SERVERS_FILE names, one
// server a line: host:port, then its managed-path prefixes, each as <TAB>path=Type. Without the file there are none.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace Microsoft.SharePoint.Administration
{
    public enum SPPrefixType { Exclusion, Inclusion, WildcardInclusion }

    public class SPGlobalAdmin : IDisposable
    {
        public SPVirtualServerCollection VirtualServers => new SPVirtualServerCollection();

        public void Dispose() { }
    }

    public class SPVirtualServerCollection : IEnumerable
    {
        internal static string StoreFile => Environment.GetEnvironmentVariable("SHAREPOINT_SERVERS_FILE");

        internal static List<string[]> Load()
        {
            string file = StoreFile;
            if (string.IsNullOrEmpty(file) || !File.Exists(file))
                return new List<string[]>();
            return File.ReadAllLines(file).Where(l => l.Trim().Length > 0).Select(l => l.Split('\t')).ToList();
        }

        public IEnumerator GetEnumerator()
        {
            return Load().Select(f => new SPVirtualServer(f[0])).GetEnumerator();
        }
    }

    public class SPVirtualServer
    {
        private readonly string key;

        internal SPVirtualServer(string key) { this.key = key; }

        public string HostName => key.Substring(0, key.LastIndexOf(':'));
        public int Port => int.Parse(key.Substring(key.LastIndexOf(':') + 1));
        public SPVirtualServerConfig Config => new SPVirtualServerConfig(key);
    }

    public class SPVirtualServerConfig
    {
        private readonly string key;

        internal SPVirtualServerConfig(string key) { this.key = key; }

        public SPPrefixCollection Prefixes => new SPPrefixCollection(key);
    }

    public class SPPrefixCollection
    {
        private readonly string key;

        internal SPPrefixCollection(string key) { this.key = key; }

        /// <summary>Adds a managed path to the server and keeps it; a path it already has stays once.</summary>
        public void Add(string prefixName, SPPrefixType type)
        {
            List<string[]> servers = SPVirtualServerCollection.Load();
            List<string> lines = new List<string>();
            foreach (string[] fields in servers)
            {
                List<string> f = fields.ToList();
                if (f[0] == key)
                {
                    f.RemoveAll(p => p.StartsWith(prefixName + "=", StringComparison.OrdinalIgnoreCase));
                    f.Add(prefixName + "=" + type);
                }
                lines.Add(string.Join("\t", f));
            }
            File.WriteAllLines(SPVirtualServerCollection.StoreFile, lines);
        }
    }
}
