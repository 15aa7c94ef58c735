/*
 * Loads and saves language resource strings kept as XML files on disk, one file per namespace. The
 * constructor climbs LRS.SolutionDirLevel folders above a root, then maps each *.xml found in a
 * child folder's "LRS" subfolder, or in the top-level LRS folder itself, to its file name without
 * extension. GetNamespaces and LoadNamespace read through that map. Loading parses a file into an
 * LRSet data set and folds its rows into LRSItem objects, splitting "id#prop" IDs. Save writes
 * each namespace of the current language, pulling every language's values from the per-language
 * dictionaries.
 */
using System.Collections.Generic;
using System.IO;
using System.Xml;
using AlleVia.Common.LrsSystem.LangResImpl;
using LRSItem = AlleVia.Common.LangResImpl.LRSItem;

namespace AlleVia.Common.LangResImpl
{
    using System;
    using System.Windows.Forms;

    public class DebugProvider : ILRSProvider
    {
        #region Private
        /// <summary>
        /// Maps namespace name to full XML path; a later file with the same name overwrites an
        /// earlier entry, so the last folder enumerated wins.
        /// </summary>
        Dictionary<string, string> _nsfiles;
        string _path;
        /// <summary>
        /// Target folder for namespaces that had no file at construction; Save creates it when it
        /// is missing.
        /// </summary>
        string _solpath;
        #endregion

        #region Constructor
        /// <summary>
        /// Uses the application's startup folder as the root.
        /// </summary>
        public DebugProvider() :
            this(Application.StartupPath)
        {
        }

        public DebugProvider(string rootpath)
        {
            _path = rootpath;
            // Each pass strips one path segment; with level 2, "C:\sol\app\bin" becomes
            // "C:\sol\app" and then "C:\sol".
            for (int i = 0; i < LRS.SolutionDirLevel; i++)
            {
                _path = Path.GetDirectoryName(_path);
            }

            _solpath = _path + "\\LRS";

            _nsfiles = new Dictionary<string, string>();

            foreach (string d in Directory.GetDirectories(_path))
            {
                // The top-level LRS folder is itself a child of _path, so it is scanned directly
                // rather than looking for LRS\LRS inside it.
                string l = (d == _solpath ? d : d + "\\LRS");
                if (Directory.Exists(l))
                {
                    foreach (string f in Directory.GetFiles(l, "*.xml"))
                    {
                        _nsfiles[Path.GetFileNameWithoutExtension(f)] = f;
                    }
                }
            }
        }

        #endregion


        #region ILRSProvider Members

        public IEnumerable<string> GetNamespaces()
        {
            return _nsfiles.Keys;
        }

        /// <summary>
        /// An ns that was not found at construction throws KeyNotFoundException from the
        /// dictionary. The items are fully read into a dictionary before the stream closes, so the
        /// returned values do not depend on the stream.
        /// </summary>
        public IEnumerable<LRSItem> LoadNamespace(string ns, Language lng)
        {
            using (Stream s = File.OpenRead(_nsfiles[ns]))
            {
                return LoadItemsFromXMLStream(s, lng).Values;
            }
        }

        #endregion

        internal static Dictionary<string, LRSItem> LoadItemsFromXMLStream(Stream f, Language lng)
        {
            Dictionary<string, LRSItem> ret = new Dictionary<string, LRSItem>();

            LoadItemsFromXMLStream(f, lng, ret);

            return ret;
        }

        /// <summary>
        /// Merges into res, so rows sharing a base ID update one LRSItem. The Language value is
        /// used as a column ordinal of the item row, so enum values must line up with the row's
        /// columns.
        /// </summary>
        internal static void LoadItemsFromXMLStream(Stream f, Language lng, Dictionary<string, LRSItem> res)
        {
            LRSet ss = new LRSet();
            ss.ReadXml(f, System.Data.XmlReadMode.InferSchema);
            // When schema inference finds no tables, res is left unchanged.
            if (ss.Tables.Count == 0)
                return;

            string id;
            LRSItem litem;
            string prop;
            foreach (LRSet.itemRow row in ss.item)
            {
                GetRealID(row.ID, out id, out prop);
                if (!res.TryGetValue(id, out litem))
                {
                    litem = new LRSItem(id);
                    res.Add(id, litem);
                }
                // prop is null for an ID without '#'.
                litem.SetValue(prop, row[(int)lng].ToString(), true);
            }
            ss.Dispose();
        }

        /// <summary>
        /// Splits at the first '#': "Btn#Tip" gives rid "Btn" and prop "Tip"; "Btn" gives prop
        /// null; "a#b#c" gives "a" and "b#c".
        /// </summary>
        internal static void GetRealID(string id, out string rid, out string prop)
        {
            rid = prop = null;
            int pi = id.IndexOf('#');
            if (pi == -1)
                rid = id;
            else
            {
                rid = id.Substring(0, pi);
                prop = id.Substring(pi + 1);
            }
        }


        /// <summary>
        /// items is indexed by (int)Language, one dictionary per language. Only namespaces in the
        /// current language's dictionary are written, but values for every language come from all
        /// dictionaries. Known files are overwritten in place; new ones go to the solution LRS
        /// folder.
        /// </summary>
        internal void Save(Dictionary<String, LRSNamespaceItem>[] items)
        {
            if (!Directory.Exists(_solpath))
                Directory.CreateDirectory(_solpath);

            
            XmlWriterSettings wrsets = new XmlWriterSettings();
            wrsets.Encoding = System.Text.Encoding.UTF8;
            wrsets.Indent = true;
            
            Dictionary<string, LRSNamespaceItem> curitems = null;
            curitems = items[(int)Singleton<LRS>.Instance.Language];
            if (curitems == null)
                return;

            foreach (var kv in curitems)
            {
                // Namespaces with no items are skipped, so their existing files stay as they are.
                if (kv.Value.Count == 0)
                    continue;

                string fileName;
                if (!_nsfiles.TryGetValue(kv.Key, out fileName))
                    fileName = _solpath + "\\" + kv.Key + ".xml";

                XmlWriter writer;
                // A file that cannot be created is logged and skipped, and the remaining
                // namespaces are still saved.
                try
                {
                    writer = XmlWriter.Create(fileName, wrsets);
                }
                catch (Exception e)
                {
                    Log.Write(e);
                    continue;
                }
                
                writer.WriteStartDocument();
                writer.WriteStartElement("LRS");
                
                foreach (var item in kv.Value.Values)
                {
                    // The base row is written only when some language has a non-empty main value;
                    // its properties are checked separately below.
                    if (!TestEmpty(item.ID, kv.Key, null, items))
                    {
                        writer.WriteStartElement("item");
                        writer.WriteElementString("ID", item.ID);

                        foreach (Language lang in Enum.GetValues(typeof(Language)))
                        {
                            string value = GetValueAt(lang, kv.Key, item.ID, null, items);
                            // Language.Empty gets no element, and empty values are left out rather
                            // than written as empty elements.
                            if (lang == Language.Empty || string.IsNullOrEmpty(value))
                                continue;

                            writer.WriteElementString(LRS.LangToSymbol(lang), value);
                        }
                        writer.WriteEndElement();
                    }

                    if (item.Properties != null)
                        foreach (String prop in item.Properties)
                        {
                            if (TestEmpty(item.ID, kv.Key, prop, items))
                                continue;

                            writer.WriteStartElement("item");
                            // Written as "ID#prop", the form GetRealID splits again on load.
                            writer.WriteElementString("ID", (item.ID + '#' + prop));

                            foreach (Language lang in Enum.GetValues(typeof(Language)))
                            {
                                string value = GetValueAt(lang, kv.Key, item.ID, prop, items);
                                if (lang == Language.Empty || string.IsNullOrEmpty(value))
                                    continue;

                                writer.WriteElementString(LRS.LangToSymbol(lang), value);
                            }
                            writer.WriteEndElement();
                        }
                }
                writer.WriteEndElement();
                writer.Close();
                writer = null;
            }
        }

        /// <summary>
        /// Returns true unless some language dictionary holds this item in this namespace with a
        /// non-empty value for prop; missing dictionaries, namespaces or IDs count as empty.
        /// </summary>
        private bool TestEmpty(String liID, String kvKey, string prop, Dictionary<string, LRSNamespaceItem>[] items)
        {
            bool ret = true;

            foreach (var dictOfDict in items)
            {
                if (dictOfDict == null || !dictOfDict.ContainsKey(kvKey) || !dictOfDict[kvKey].ContainsKey(liID)) continue;
                if (!dictOfDict[kvKey][liID].IsEmpty(prop))
                {
                    ret = false;
                    break;
                }
            }
            return ret;
        }

        /// <summary>
        /// Returns "" rather than null at every missing level, so callers need only an
        /// IsNullOrEmpty check.
        /// </summary>
        private string GetValueAt(Language lng, string ns, string id, string property, Dictionary<string, LRSNamespaceItem>[] items)
        {
            int langInd = (int)lng;
            if (items[langInd] == null)
                return "";
            else if (!items[langInd].ContainsKey(ns))
                return "";
            else if (!items[langInd][ns].ContainsKey(id))
                return "";
            else
            {
                LRSItem item = items[langInd][ns][id];
                var value = item.GetValue(property);

                if (value == null)
                    return "";
                else
                    return value;
            }
        }
    }
}
