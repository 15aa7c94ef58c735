using System;
using System.Collections.Generic;

namespace AlleVia.Common.LangResImpl
{
    public interface ILRSProvider
    {
        /// <summary>
        /// get a list of available namespaces
        /// </summary>
        IEnumerable<String> GetNamespaces();

        /// <summary>
        /// load a namespace resource
        /// </summary>
        IEnumerable<LRSItem> LoadNamespace(string ns, Language lng);
    }
}
