/*
 * Serialize opens an XmlWriter on the stream and hands the root object to SaveObject with no
 * member info. Deserialize opens an XmlReader, moves to the root element and calls GetObject with
 * no parent class. Derived formatters implement the three abstract methods, which recurse through
 * the graph using xr, xw and classDefs. Because the reader and writer are kept in fields, one
 * instance handles one call at a time.
 */
using System.IO;
using System.Text;
using System.Xml;
using AlleVia.Common.Persistence.Reflection;

namespace AlleVia.Common.Persistence.Serialization
{
    /// <summary>
    /// Writes an object graph as XML and reads it back, driven by the registered
    /// ClassSerializationInfo of each type; derived formatters do the per-node work.
    /// </summary>
    public abstract class XmlFormatter
    {
        protected XmlReader xr;
        protected XmlWriter xw;
        /// <summary>
        /// Uses the process-wide registry, so types registered anywhere in the process are known
        /// here.
        /// </summary>
        protected ClassSerializationInfoCollection classDefs = ClassSerializationInfoCollection.Instance;
        protected string defaultListKeyAttrib = "key";

        /// <summary>
        /// The object whose members are being written.
        /// </summary>
        protected object PreviousLevelObject;

        public void Serialize(Stream stream, object graph)
        {
            // UTF8Encoding(false) writes no byte order mark.
            var settings = new XmlWriterSettings { Indent = true, Encoding = new UTF8Encoding(false) };
            using (xw = XmlWriter.Create(stream, settings))
            {
                xw.WriteStartDocument();
                SaveObject(null, graph);
                xw.WriteEndDocument();
            }
            // The using statement has already disposed the writer, and this clears the field that
            // still points to it.
            xw = null;
        }

        public object Deserialize(Stream stream)
        {
            using (xr = XmlReader.Create(stream))
            {
                // Skips the XML declaration, whitespace and comments, leaving the reader on the
                // root element.
                xr.MoveToContent();
                return GetObject(null);
            }
        }

        protected object GetObject(ClassSerializationInfo parentInfo)
        {
            string name, keyID;
            return GetObject(parentInfo, out name, out keyID);
        }

        protected void SaveObject(MemberSerializationInfo info, object obj)
        {
            // The defaults are no attribute override, no name override and no list key.
            SaveObject(info, obj, false, null, null);
        }

        protected abstract object GetObject(ClassSerializationInfo parentInfo, out string name, out string keyID);

        protected abstract XmlNodeType ReadToData(bool checkCurrent);

        protected abstract void SaveObject(MemberSerializationInfo info, object obj, bool isAttribOverride, string nameOverride, object listKeyValue);
    }
}
