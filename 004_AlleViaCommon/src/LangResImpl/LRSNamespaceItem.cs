namespace AlleVia.Common.LangResImpl
{
    /// <summary>
    /// The items of one language namespace, keyed by item ID.
    /// </summary>
    public class LRSNamespaceItem : LRSDictionary<LRSItem>
    {
        public LRSNamespaceItem(string ns)
        {
            Namespace = ns;
        }

        public string Namespace { get; }

        /// <summary>
        /// The item with this ID, added empty when missing.
        /// </summary>
        public LRSItem GetItem(string id)
        {
            LRSItem item;
            if (!TryGetValue(id, out item))
                this[id] = item = new LRSItem(id);
            return item;
        }
    }
}
