using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace AlleVia.Common.LangResImpl
{
    /// <summary>
    /// Serves namespaces from XML strings held in memory (the LRS item format with one element per
    /// language symbol).
    /// </summary>
    public class ResourceProvider : ILRSProvider
    {
        private readonly string[] _namespaces;
        private readonly string[] _xml;

        public ResourceProvider(string[] namespaces, string[] xml)
        {
            _namespaces = namespaces;
            _xml = xml;
        }

        public IEnumerable<string> GetNamespaces() => _namespaces;

        public IEnumerable<LRSItem> LoadNamespace(string ns, Language lng)
        {
            using (Stream s = new MemoryStream(Encoding.UTF8.GetBytes(_xml[Array.IndexOf(_namespaces, ns)])))
                return DebugProvider.LoadItemsFromXMLStream(s, lng).Values;
        }
    }
}
