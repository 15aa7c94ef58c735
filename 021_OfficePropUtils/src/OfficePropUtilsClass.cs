/*
 * Reads and writes the core, extended and custom property parts of Open Packaging Convention files
 * through System.IO.Packaging and XmlDocument. The two public entry points copy the caller's
 * object arrays into ArrayLists and pick readers or writers by the OfficePropType string. For
 * reads, they copy the lists back into the ref arrays. Every reader and writer opens the package
 * on its own, takes (or, for custom writes, creates) the part behind the first package-level
 * relationship of its type, and turns any exception into a false result. Readers list what they
 * recognize when handed an empty name list, and otherwise fill the value slot at each name's
 * index; writers save their part only after a change.
 */
namespace OfficePropUtils
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Globalization;
    using System.IO;
    using System.IO.Packaging;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Xml;

    /// <summary>
    /// With no class interface generated, COM clients reach this class only through
    /// IOfficeFileProp.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class OfficePropUtilsClass : IOfficeFileProp
    {
        /// <summary>
        /// A null PropNames selects listing, which returns every recognized property found as
        /// parallel names and values. A non-empty PropNames selects lookup: the names come back as
        /// given, and each value slot holds what was found, or "" when nothing matched. Both ref
        /// arrays are replaced by new arrays. An OfficePropType other than the three handled
        /// strings, compared with exact case, returns false with the names copied and every value
        /// "".
        /// </summary>
        public bool GetPropertiesofOffice2007andHigherfile(string sFilename, ref object[] PropNames, ref object[] PropValues, string OfficePropType)
        {
            // Except for a lookup of all properties, the status returned is the one from the last
            // reader called, so an earlier success can be overwritten by a later false.
            bool status = false;
            ArrayList pValueArray = new ArrayList();
            ArrayList PropNameArray = null;
            if (PropNames != null)
            {
                PropNameArray = new ArrayList(PropNames);
                // create an arraylist of empty string as object.
                for (int i = 0; i < PropNameArray.Count; i++)
                {
                    // Every value slot starts as "" so readers in lookup mode can assign by index
                    // without growing the list; names and values must stay the same length. For
                    // names {"Title", "Company"} the values start as {"", ""}.
                    pValueArray.Add("");
                }
            }
            else
            {
                // An empty name list is what puts the readers into listing mode.
                PropNameArray = new ArrayList();
            }
            if (OfficePropType == "OfficeAllProperties")
            {
                // All three readers share one pair of lists and write into the same slots, so the
                // last reader to match a name wins: if a custom property is also named Title, its
                // value replaces the one from the core part because the custom reader runs last.
                // With an empty but non-null PropNames, the core reader lists into the shared
                // lists and the later readers then look up those names.
                if (PropNames != null)
                {
                    // document contains summary and custom properties
                    status = JGetSummaryCoreProperties(sFilename, ref PropNameArray, ref pValueArray); //get the summary core properties
                    status |= JGetSummaryDocProperties(sFilename, ref PropNameArray, ref pValueArray); //get the summary Doc properties
                    status |= JGetCustomProperties(sFilename, ref PropNameArray, ref pValueArray); //get the custom properties
                }
                else
                {
                    // Each reader gets its own empty lists because a reader only lists when its
                    // name list is empty; passing the shared list would put the second reader into
                    // lookup mode after the first had appended names. The merged result keeps the
                    // order core, extended, custom.
                    ArrayList propertyName1 = new ArrayList();
                    ArrayList propertyValue1 = new ArrayList();
                    ArrayList propertyName2 = new ArrayList();
                    ArrayList propertyValue2 = new ArrayList();
                    ArrayList propertyName3 = new ArrayList();
                    ArrayList propertyValue3 = new ArrayList();
                    status = JGetSummaryCoreProperties(sFilename, ref propertyName1, ref propertyValue1); //get the summary core properties
                    status = JGetSummaryDocProperties(sFilename, ref propertyName2, ref propertyValue2); //get the summary Doc properties
                    status = JGetCustomProperties(sFilename, ref propertyName3, ref propertyValue3); //get the custom properties
                    //merge the arraylists
                    PropNameArray.AddRange(propertyName1);
                    PropNameArray.AddRange(propertyName2);
                    PropNameArray.AddRange(propertyName3);
                    pValueArray.AddRange(propertyValue1);
                    pValueArray.AddRange(propertyValue2);
                    pValueArray.AddRange(propertyValue3);
                }
            }
            else if (OfficePropType == "OfficeSummaryProperty")
            {
                // document contains summary properties
                if (PropNames != null)
                {
                    // Lookup runs both summary readers over the same slots; names neither
                    // recognizes keep "", so a custom name asked for under this type comes back
                    // empty.
                    status = JGetSummaryCoreProperties(sFilename, ref PropNameArray, ref pValueArray); //get the summary core properties
                    status = JGetSummaryDocProperties(sFilename, ref PropNameArray, ref pValueArray); //get the summary Doc properties
                }
                else
                {
                    // Separate lists again keep the extended reader in listing mode; the merged
                    // result lists core properties first.
                    ArrayList propertyName1 = new ArrayList();
                    ArrayList propertyValue1 = new ArrayList();
                    ArrayList propertyName2 = new ArrayList();
                    ArrayList propertyValue2 = new ArrayList();
                    status = JGetSummaryCoreProperties(sFilename, ref propertyName1, ref propertyValue1); //get the summary core properties
                    status = JGetSummaryDocProperties(sFilename, ref propertyName2, ref propertyValue2); //get the summary Doc properties
                    //merge the arraylists
                    PropNameArray.AddRange(propertyName1);
                    PropNameArray.AddRange(propertyName2);
                    pValueArray.AddRange(propertyValue1);
                    pValueArray.AddRange(propertyValue2);
                }
            }
            else if (OfficePropType == "OfficeCustomProperty")
            {
                // document contains custom properties
                status = JGetCustomProperties(sFilename, ref PropNameArray, ref pValueArray); //get the custom properties
            }
            // ToArray builds new arrays, so the caller's arrays are replaced rather than filled in
            // place; in listing mode their length is whatever the readers found, zero when nothing
            // matched.
            PropNames = PropNameArray.ToArray();
            PropValues = pValueArray.ToArray();
            return status;
        }

        /// <summary>
        /// Names and values are paired by index, so PropValues needs at least as many entries as
        /// PropNames; with either array null nothing is written and the result is false. Each
        /// writer opens, changes and saves the package by itself, and every name is offered to
        /// every writer of the chosen type; a writer acts only on names it finds in its part or is
        /// allowed to create there. The ref arrays are not reassigned.
        /// </summary>
        public bool SetPropertiesofOffice2007andHigherfile(string sFilename, ref object[] PropNames, ref object[] PropValues, string OfficePropType)
        {
            bool status = false;
            ArrayList pValueArray = null;
            ArrayList PropNameArray = null;
            if (PropValues != null && PropNames != null)
            {
                pValueArray = new ArrayList(PropValues);
                PropNameArray = new ArrayList(PropNames);
                // Example under OfficeAllProperties with names {"Title", "Project"}: the core
                // writer sets dc:title, the extended writer finds neither nm:Title nor nm:Project
                // and creates neither, and the custom writer skips Title but adds or updates
                // Project. The result is true if any writer changed its part.
                if (OfficePropType == "OfficeAllProperties")
                {
                    // document contains summary and custom properties
                    status = JSetSummaryCoreProperties(sFilename, ref PropNameArray, ref pValueArray); //set the summary core properties
                    status |= JSetSummaryDocProperties(sFilename, ref PropNameArray, ref pValueArray); //set the summary Doc properties
                    status |= JSetCustomProperties(sFilename, ref PropNameArray, ref pValueArray); //set the custom properties
                }
                else if (OfficePropType == "OfficeSummaryProperty")
                {
                    // document contains summary properties
                    status = JSetSummaryCoreProperties(sFilename, ref PropNameArray, ref pValueArray); //set the summary core properties
                    status |= JSetSummaryDocProperties(sFilename, ref PropNameArray, ref pValueArray); //set the summary Doc properties
                }
                else if (OfficePropType == "OfficeCustomProperty")
                {
                    // document contains custom properties
                    status = JSetCustomProperties(sFilename, ref PropNameArray, ref pValueArray); //set the custom properties
                }
            }
            return status;
        }

        /// <summary>
        /// Builds an XPath 1.0 string literal, which has no escape character. The value is wrapped
        /// in whichever quote it lacks, and a value holding both kinds is split at each apostrophe
        /// and rejoined with concat: a'b"c becomes concat('a',"'",'b"c'). A null value throws.
        /// </summary>
        private static string XPathLiteral(string value)
        {
            if (!value.Contains("'"))
                return "'" + value + "'";
            if (!value.Contains("\""))
                return "\"" + value + "\"";
            return "concat('" + value.Replace("'", "',\"'\",'") + "')";
        }

        /// <summary>
        /// Maps the display names Author, Comments and Status to their core element names.
        /// </summary>
        private static string CoreElementName(string name)
        {
            // Matching ignores case, so "author" also maps to "creator"; any other name is
            // returned unchanged in its own case, so "Title" stays "Title" and the dc: callers
            // lower-case it themselves.
            if (name.Equals("Author", StringComparison.OrdinalIgnoreCase))
                return "creator";
            if (name.Equals("Comments", StringComparison.OrdinalIgnoreCase))
                return "description";
            if (name.Equals("Status", StringComparison.OrdinalIgnoreCase))
                return "contentStatus";
            return name;
        }

        /// <summary>
        /// Reads the custom property part. Listing mode appends the name attribute and a typed
        /// value for each property whose first child is one of five vt types. Lookup mode
        /// overwrites slot i for each name matched exactly and case-sensitively on the name
        /// attribute, and leaves other slots as they were. A missing part returns false.
        /// </summary>
        bool JGetCustomProperties(string docName, ref ArrayList propertyName, ref ArrayList propertyValue)
        {
            bool status = false;
            try
            {
                // Open the package for read-only access.
                using (Package doc1 = Package.Open(docName, FileMode.Open, FileAccess.Read))
                {
                    PackagePart customPropertyPart = null;
                    // Only the first relationship of this type is used; the break stops the loop
                    // after it. Resolving against "/" turns the relationship's target into an
                    // absolute part URI, because package-level relationships are relative to the
                    // package root; every reader and writer here repeats this step.
                    foreach (PackageRelationship rel in doc1.GetRelationshipsByType(@"http://schemas.openxmlformats.org/officeDocument/2006/relationships/custom-properties"))
                    {
                        Uri propertyUri = PackUriHelper.ResolvePartUri(new Uri("/", UriKind.Relative), rel.TargetUri);
                        customPropertyPart = doc1.GetPart(propertyUri);
                        break;
                    }
                    if (customPropertyPart == null)
                    {
                        status = false;
                    }
                    else
                    {
                        NameTable nameTable = new NameTable();
                        XmlNamespaceManager ns = new XmlNamespaceManager(nameTable);
                        // Only the nm prefix is registered because the XPath queries need only it;
                        // the value type is matched on node1.Name, the qualified name as written
                        // in the file, so the cases below expect the vt prefix.
                        ns.AddNamespace("nm", "http://schemas.openxmlformats.org/officeDocument/2006/custom-properties");
                        XmlDocument doc = null;
                        doc = new XmlDocument(nameTable);
                        doc.XmlResolver = null;
                        // With XmlResolver set to null, loading resolves no external DTDs or
                        // entities referenced by the part.
                        doc.Load(customPropertyPart.GetStream());
                        // If the document element is not nm:Properties, root is null and the
                        // exception that follows is caught, returning false.
                        XmlNode root = doc.SelectSingleNode("nm:Properties", ns);
                        if (root.HasChildNodes)
                        {
                            if (propertyName.Count <= 0)
                            {
                                for (int i = 0; i < root.ChildNodes.Count; i++)
                                {
                                    XmlNode node = null;
                                    node = root.ChildNodes[i];
                                    XmlNode node1 = null;
                                    node1 = null;
                                    if (node.HasChildNodes)
                                    {
                                        // The first child of each property element is taken as its
                                        // typed value element.
                                        node1 = node.ChildNodes[0];
                                        if (node1 != null)
                                        {
                                            // The name is added before the type switch and
                                            // removed again for a value type not listed below.
                                            propertyName.Add(node.Attributes["name"].Value);

                                            switch (node1.Name)
                                            {
                                                // Filetime text is parsed by Convert.ToDateTime
                                                // under the current culture and handed back through
                                                // ToLocalTime.
                                                case "vt:filetime":
                                                    // Values are appended, so skipped children
                                                    // do not shift later ones.
                                                    propertyValue.Add(System.Convert.ToDateTime(node1.InnerText).ToLocalTime());
                                                    break;
                                                case "vt:i4":
                                                    propertyValue.Add(System.Convert.ToInt32(node1.InnerText));
                                                    break;
                                                case "vt:r8":
                                                    // Doubles are parsed with the invariant culture,
                                                    // matching how JSetCustomProperties writes them, so
                                                    // "1.5" reads back as 1.5 in any locale.
                                                    propertyValue.Add(System.Convert.ToDouble(node1.InnerText, CultureInfo.InvariantCulture));
                                                    break;
                                                case "vt:lpwstr":
                                                    propertyValue.Add(node1.InnerText);
                                                    break;
                                                case "vt:bool":
                                                    // Convert.ToBoolean accepts "true" and "false" in
                                                    // any case, which covers the lower-case text the
                                                    // writer emits.
                                                    propertyValue.Add(System.Convert.ToBoolean(node1.InnerText));
                                                    break;
                                                default:
                                                    // For example, a property holding vt:lpstr is left
                                                    // out of the listing entirely.
                                                    propertyName.RemoveAt(propertyName.Count - 1);
                                                    break;
                                            }

                                            status = true;
                                        }
                                    }
                                }
                            }
                            else
                            {
                                // Lookup walks the caller's names in order, so slot i always
                                // belongs to name i; a name with no matching property leaves its
                                // slot unchanged, which is "" or a value an earlier reader put
                                // there.
                                for (int i = 0; i < propertyName.Count; i++)
                                {
                                    XmlNode node = null;
                                    // XPathLiteral keeps apostrophes or quotes in the name from
                                    // breaking the expression; for Client's name the predicate
                                    // becomes [@name="Client's name"].
                                    var path = String.Format(@"nm:property[@name={0}]", XPathLiteral(propertyName[i].ToString()));
                                    node = root.SelectSingleNode(path, ns);
                                    if (node != null) // skip if the property node is not there.
                                    {
                                        if (node.HasChildNodes)
                                        {
                                            var node1 = node.ChildNodes[0];
                                            // A value type outside the five cases leaves the slot
                                            // as it was, though status still becomes true.
                                            switch (node1.Name)
                                            {
                                                case "vt:filetime":
                                                    propertyValue[i] = System.Convert.ToDateTime(node1.InnerText).ToLocalTime();
                                                    break;
                                                case "vt:i4":
                                                    propertyValue[i] = System.Convert.ToInt32(node1.InnerText);
                                                    break;
                                                case "vt:r8":
                                                    propertyValue[i] = System.Convert.ToDouble(node1.InnerText, CultureInfo.InvariantCulture);
                                                    break;
                                                case "vt:lpwstr"://string
                                                    propertyValue[i] = node1.InnerText;
                                                    break;
                                                case "vt:bool":
                                                    propertyValue[i] = System.Convert.ToBoolean(node1.InnerText);
                                                    break;
                                            }
                                            status = true;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
            return status;
        }

        /// <summary>
        /// Reads the core property part. Listing mode recognizes seven elements and appends them
        /// under display names in document order; lookup mode searches dc: and then cp: for each
        /// name. A missing part or any exception returns false.
        /// </summary>
        bool JGetSummaryCoreProperties(string docName, ref ArrayList propertyName, ref ArrayList propertyValue)
        {
            bool status = false;
            try
            {
                // Open the package for read-only access.
                using (Package doc1 = Package.Open(docName, FileMode.Open, FileAccess.Read))
                {
                    PackagePart summaryPropertyPart = null;
                    foreach (PackageRelationship rel in doc1.GetRelationshipsByType(@"http://schemas.openxmlformats.org/package/2006/relationships/metadata/core-properties"))
                    {
                        Uri propertyUri = PackUriHelper.ResolvePartUri(new Uri("/", UriKind.Relative), rel.TargetUri);
                        summaryPropertyPart = doc1.GetPart(propertyUri);
                        break;
                    }
                    if (summaryPropertyPart == null)
                    {
                        status = false;
                    }
                    else
                    {
                        NameTable nameTable = new NameTable();
                        XmlNamespaceManager ns = new XmlNamespaceManager(nameTable);
                        ns.AddNamespace("cp", "http://schemas.openxmlformats.org/package/2006/metadata/core-properties");
                        // Title, subject, creator and description are queried under dc; keywords,
                        // category and contentStatus sit in the core-properties namespace bound to
                        // cp.
                        ns.AddNamespace("dc", "http://purl.org/dc/elements/1.1/");

                        XmlDocument doc = null;
                        XmlNode root = null;
                        doc = new XmlDocument(nameTable);
                        doc.XmlResolver = null;
                        doc.Load(summaryPropertyPart.GetStream());
                        root = doc.DocumentElement;
                        if (root.HasChildNodes)
                        {
                            if (propertyName.Count <= 0)
                            {
                                for (int prop = 0; prop < root.ChildNodes.Count; prop++)
                                {
                                    XmlNode childnode = null;
                                    childnode = root.ChildNodes[prop];
                                    var isFound = false;

                                    if (childnode != null)
                                    {
                                        // Title, Subject, Author and Comments are matched on the
                                        // prefixed name, so they need the dc prefix; Keywords,
                                        // Category and Status are matched on LocalName and are
                                        // found under any prefix. Any other child adds nothing.
                                        if (childnode.Name == "dc:title")
                                        {
                                            propertyName.Add("Title");
                                            isFound = true;
                                        }
                                        else if (childnode.Name == "dc:subject")
                                        {
                                            propertyName.Add("Subject");
                                            isFound = true;
                                        }
                                        else if (childnode.Name == "dc:creator")
                                        {
                                            propertyName.Add("Author");
                                            isFound = true;
                                        }
                                        else if (childnode.LocalName == "keywords")
                                        {
                                            propertyName.Add("Keywords");
                                            isFound = true;
                                        }
                                        else if (childnode.Name == "dc:description")
                                        {
                                            propertyName.Add("Comments");
                                            isFound = true;
                                        }
                                        else if (childnode.LocalName == "category")
                                        {
                                            propertyName.Add("Category");
                                            isFound = true;
                                        }
                                        else if (childnode.LocalName == "contentStatus")
                                        {
                                            propertyName.Add("Status");
                                            isFound = true;
                                        }
                                        if (isFound)
                                        {
                                            // Only recognized children add a value, so both lists
                                            // grow together; the value is always the element's
                                            // text as a string.
                                            propertyValue.Add(childnode.InnerText);
                                            status = true;
                                        }
                                    }
                                }
                            }
                            else
                            {
                                // Each element found overwrites slot i with its text; for example
                                // "Title" is read from dc:title and "Author" from dc:creator.
                                for (int i = 0; i < propertyName.Count; i++)
                                {
                                    XmlNode node = null;
                                    // Lookup mode uses the lower-cased name as an element name
                                    // under dc:, then falls back to cp:. The display names
                                    // Author, Comments and Status from listing mode are first
                                    // mapped to creator, description and contentStatus.
                                    var path = String.Format(@"dc:{0}", CoreElementName(propertyName[i].ToString()).ToLower());
                                    // Names containing a space are skipped because they cannot
                                    // form an element name in the XPath query; their slots keep
                                    // their current value, which leaves names like "Project Code"
                                    // to the custom reader.
                                    if (!path.Contains(" "))
                                    {
                                        node = root.SelectSingleNode(path, ns);
                                        if (node != null)
                                        {
                                            propertyValue[i] = node.InnerText;
                                            status = true;
                                        }
                                        else
                                        {
                                            // The cp: fallback keeps the mapped name's case, so
                                            // "contentStatus" and "Status" both match.
                                            path = String.Format(@"cp:{0}", CoreElementName(propertyName[i].ToString()));
                                            node = root.SelectSingleNode(path, ns);
                                            if (node != null)
                                            {
                                                propertyValue[i] = node.InnerText;
                                                status = true;
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
            return status;
        }

        /// <summary>
        /// Reads the extended property part. Listing reports only Manager, Company and
        /// HyperlinkBase, in that order and each only if present, whatever the document order.
        /// Lookup reads any child element whose name matches exactly, so "Application" also
        /// resolves to nm:Application. A missing part or any exception returns false.
        /// </summary>
        bool JGetSummaryDocProperties(string docName, ref ArrayList propertyName, ref ArrayList propertyValue)
        {
            bool status = false;
            try
            {
                // Open the package for read-only access.
                using (Package doc1 = Package.Open(docName, FileMode.Open, FileAccess.Read))
                {
                    PackagePart summaryPropertyPart = null;
                    foreach (PackageRelationship rel in doc1.GetRelationshipsByType(@"http://schemas.openxmlformats.org/officeDocument/2006/relationships/extended-properties"))
                    {
                        Uri propertyUri = PackUriHelper.ResolvePartUri(new Uri("/", UriKind.Relative), rel.TargetUri);
                        summaryPropertyPart = doc1.GetPart(propertyUri);
                        break;
                    }
                    if (summaryPropertyPart == null)
                    {
                        status = false;
                    }
                    else
                    {
                        NameTable nameTable = new NameTable();
                        XmlNamespaceManager ns = new XmlNamespaceManager(nameTable);
                        // XPath has no default namespace, so the nm prefix must be bound for every
                        // element query in this part.
                        ns.AddNamespace("nm", @"http://schemas.openxmlformats.org/officeDocument/2006/extended-properties");

                        XmlDocument summaryPropertyDoc = null;
                        XmlNode rootNode = null;
                        summaryPropertyDoc = new XmlDocument(nameTable);
                        summaryPropertyDoc.XmlResolver = null;
                        summaryPropertyDoc.Load(summaryPropertyPart.GetStream());
                        rootNode = summaryPropertyDoc.DocumentElement;
                        if (rootNode.HasChildNodes)
                        {
                            if (propertyName.Count <= 0)
                            {
                                // Manager property
                                var path1 = @"nm:Manager";
                                XmlNode node1 = null;
                                node1 = rootNode.SelectSingleNode(path1, ns);
                                if (node1 != null)
                                {
                                    // The reported name is node1.Name, the element name as
                                    // written, which carries a prefix if the file uses one.
                                    propertyName.Add(node1.Name);
                                    propertyValue.Add(node1.InnerText);
                                    status = true;
                                }

                                // Company property
                                path1 = @"nm:Company";
                                node1 = null;
                                node1 = rootNode.SelectSingleNode(path1, ns);
                                if (node1 != null)
                                {
                                    propertyName.Add(node1.Name);
                                    propertyValue.Add(node1.InnerText);
                                    status = true;
                                }

                                // HyperlinkBase property
                                path1 = @"nm:HyperlinkBase";
                                node1 = null;
                                node1 = rootNode.SelectSingleNode(path1, ns);
                                if (node1 != null)
                                {
                                    propertyName.Add(node1.Name);
                                    propertyValue.Add(node1.InnerText);
                                    status = true;
                                }
                            }
                            else
                            {
                                for (int i = 0; i < propertyName.Count; i++)
                                {
                                    XmlNode node = null;
                                    // The name is used exactly as given, so lookups are
                                    // case-sensitive: "company" does not find nm:Company.
                                    var path = String.Format(@"nm:{0}", propertyName[i].ToString());
                                    if (!path.Contains(" "))
                                    {
                                        node = rootNode.SelectSingleNode(path, ns);
                                        if (node != null)
                                        {
                                            propertyValue[i] = node.InnerText;
                                            status = true;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }

            }
            catch (Exception)
            {
            }
            return status;
        }

        /// <summary>
        /// Writes custom properties. For each name, the value's runtime type picks the vt element.
        /// An existing property of the same type is updated in place, and one of another type is
        /// removed and re-added. A missing one is added unless its name belongs to the core or
        /// extended part. The part and its relationship are created when absent, and the part is
        /// saved only if something changed.
        /// </summary>
        bool JSetCustomProperties(string docName, ref ArrayList propertyName, ref ArrayList propertyValue)
        {
            bool status = false;
            try
            {
                // Open the package for read-write access.
                using (Package doc1 = Package.Open(docName, FileMode.Open, FileAccess.ReadWrite))
                {
                    PackagePart customPropertyPart = null;
                    foreach (PackageRelationship rel in doc1.GetRelationshipsByType(@"http://schemas.openxmlformats.org/officeDocument/2006/relationships/custom-properties"))
                    {
                        Uri propertyUri = PackUriHelper.ResolvePartUri(new Uri("/", UriKind.Relative), rel.TargetUri);
                        customPropertyPart = doc1.GetPart(propertyUri);
                        break;
                    }
                    NameTable nameTable = new NameTable();
                    XmlNamespaceManager ns = new XmlNamespaceManager(nameTable);
                    ns.AddNamespace("nm", "http://schemas.openxmlformats.org/officeDocument/2006/custom-properties");
                    ns.AddNamespace("vt", "http://schemas.openxmlformats.org/officeDocument/2006/docPropsVTypes");

                    XmlDocument docProperty = null;
                    XmlNode rootNode = null;
                    if (customPropertyPart == null)
                    {
                        // A new part gets the fixed URI /docProps/custom.xml and an empty
                        // Properties root that declares the vt prefix for the typed value elements
                        // added below.
                        var uri = new Uri("/docProps/custom.xml", UriKind.Relative);

                        docProperty = new XmlDocument(nameTable);

                        customPropertyPart = doc1.CreatePart(uri, @"application/vnd.openxmlformats-officedocument.custom-properties+xml");
                        rootNode = docProperty.CreateElement("Properties", @"http://schemas.openxmlformats.org/officeDocument/2006/custom-properties");
                        rootNode.Attributes.Append(docProperty.CreateAttribute("xmlns:vt"));
                        rootNode.Attributes["xmlns:vt"].Value = "http://schemas.openxmlformats.org/officeDocument/2006/docPropsVTypes";
                        docProperty.AppendChild(rootNode);

                        // The package-level relationship is what lets the readers, and later calls
                        // of this method, find the new part.
                        doc1.CreateRelationship(uri, TargetMode.Internal, @"http://schemas.openxmlformats.org/officeDocument/2006/relationships/custom-properties");
                    }
                    else
                    {
                        docProperty = new XmlDocument(nameTable);
                        docProperty.XmlResolver = null;
                        docProperty.Load(customPropertyPart.GetStream());
                        rootNode = docProperty.DocumentElement;
                    }
                    // Values are paired with names by index. A null value throws on GetType; the
                    // exception is caught, so the call returns false and nothing is saved, not
                    // even for names handled earlier in the loop.
                    for (int prop = 0; prop < propertyName.Count; prop++)
                    {
                        string strValue = null;
                        var strType = "vt:lpwstr";
                        // Type tests compare exact runtime types: DateTime, int, double and bool
                        // get their own vt types and everything else is written as vt:lpwstr text,
                        // so a long value 3 becomes the string "3".
                        if (propertyValue[prop].GetType() == typeof(DateTime))
                        {
                            // The time is converted to UTC and written in the sortable format
                            // plus Z.
                            strValue = String.Format("{0:s}Z", System.Convert.ToDateTime(propertyValue[prop]).ToUniversalTime());
                            strType = "vt:filetime";
                        }
                        else if (propertyValue[prop].GetType() == typeof(int))
                        {
                            strValue = propertyValue[prop].ToString();
                            strType = "vt:i4";
                        }
                        else if (propertyValue[prop].GetType() == typeof(double))
                        {
                            // Double is written with the invariant culture, so 1.5 is always
                            // written as "1.5".
                            strValue = System.Convert.ToString(propertyValue[prop], CultureInfo.InvariantCulture);
                            strType = "vt:r8";
                        }
                        else if (propertyValue[prop].GetType() == typeof(bool))
                        {
                            // bool.ToString gives "True" or "False", lower-cased here to "true" or
                            // "false".
                            strValue = propertyValue[prop].ToString().ToLower();
                            strType = "vt:bool";
                        }
                        else
                        {
                            strValue = System.Convert.ToString(propertyValue[prop]);
                        }
                        // The path starts at the document node, so it matches only under an
                        // nm:Properties root, and the name attribute must match with exact case.
                        var path = string.Format("nm:Properties/nm:property[@name={0}]", XPathLiteral(System.Convert.ToString(propertyName[prop])));
                        var node = docProperty.SelectSingleNode(path, ns);

                        XmlNode vtNode = null;
                        // change the custom property value

                        if (node != null && node.HasChildNodes)
                        {
                            vtNode = node.ChildNodes[0];
                            if (vtNode != null)
                            {
                                var vtName = vtNode.Name;
                                // The vt element name is compared as written, so a matching type
                                // updates only the text; an existing vt:i4 property given int 5
                                // becomes "5".
                                if (strType == vtName)
                                {
                                    vtNode.InnerText = strValue;
                                    status = true;
                                }
                                else
                                {
                                    // A type change removes the whole property and clears node, so
                                    // the block below appends it again with the new type and a
                                    // fresh pid; an lpwstr property given int 5 comes back as
                                    // vt:i4 at the end of the list.
                                    node.ParentNode.RemoveChild(node);
                                    node = null;
                                }
                            }
                        }

                        // summary properties are written under "Document Summary Information", not as custom properties
                        if (node == null
                            && !propertyName[prop].ToString().Equals("Manager", StringComparison.CurrentCultureIgnoreCase)
                            && !propertyName[prop].ToString().Equals("Company", StringComparison.CurrentCultureIgnoreCase)
                            && !propertyName[prop].ToString().Equals("HyperlinkBase", StringComparison.CurrentCultureIgnoreCase)
                            && !CoreElementName(propertyName[prop].ToString()).Equals("contentStatus", StringComparison.CurrentCultureIgnoreCase)
                            && !propertyName[prop].ToString().Equals("category", StringComparison.CurrentCultureIgnoreCase)
                            && !propertyName[prop].ToString().Equals("Title", StringComparison.CurrentCultureIgnoreCase)
                            && !propertyName[prop].ToString().Equals("Subject", StringComparison.CurrentCultureIgnoreCase)
                            && !CoreElementName(propertyName[prop].ToString()).Equals("creator", StringComparison.CurrentCultureIgnoreCase)
                            && !propertyName[prop].ToString().Equals("Keywords", StringComparison.CurrentCultureIgnoreCase)
                            && !CoreElementName(propertyName[prop].ToString()).Equals("description", StringComparison.CurrentCultureIgnoreCase))
                        {
                            // create a new custom property
                            var PID = "2";

                            // Names reaching this block passed the exclusion above, which compares
                            // without case against Manager, Company, HyperlinkBase, Title,
                            // Subject, Keywords and category. It also excludes Author, Comments
                            // and Status together with creator, description and contentStatus, so
                            // "company" is never added here.
                            var root = docProperty.DocumentElement;
                            if (root.HasChildNodes)
                            {
                                // The new pid is the pid of the root's last child plus one, or
                                // stays "2" when the root has no children or the last one has no
                                // pid: a last pid of "7" gives "8". Only the last child is read.
                                var lastNode = root.LastChild;
                                if (lastNode != null)
                                {
                                    var pName = lastNode.Attributes["pid"];
                                    if (pName != null)
                                    {
                                        PID = pName.Value;
                                        int iPID = 0;
                                        if (Int32.TryParse(PID, out iPID))
                                        {
                                            PID = System.Convert.ToString(iPID + 1);
                                        }
                                    }
                                }
                            }
                            // The new property element gets name, the fixed fmtid value and pid,
                            // and holds one typed value element; appending it at the end makes its
                            // pid the base for the next new property.
                            node = docProperty.CreateElement("property", @"http://schemas.openxmlformats.org/officeDocument/2006/custom-properties");
                            node.Attributes.Append(docProperty.CreateAttribute("name"));
                            node.Attributes["name"].Value = propertyName[prop].ToString();
                            node.Attributes.Append(docProperty.CreateAttribute("fmtid"));
                            node.Attributes["fmtid"].Value = "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}";
                            node.Attributes.Append(docProperty.CreateAttribute("pid"));
                            node.Attributes["pid"].Value = PID;

                            // The qualified name such as "vt:i4" gives the element the vt prefix
                            // in the value-types namespace.
                            vtNode = docProperty.CreateElement(strType, @"http://schemas.openxmlformats.org/officeDocument/2006/docPropsVTypes");
                            vtNode.InnerText = strValue;
                            node.AppendChild(vtNode);
                            rootNode.AppendChild(node);

                            status = true;
                        }
                    }

                    // GetStream with FileMode.Create truncates the part before the document is
                    // written, so no tail of longer earlier XML remains; the package itself is
                    // flushed when the using block disposes it.
                    if (status)
                    {
                        // save the xml
                        docProperty.Save(customPropertyPart.GetStream(FileMode.Create, FileAccess.Write));
                    }
                }
            }
            catch (Exception)
            {
            }
            return status;
        }

        /// <summary>
        /// Writes extended properties. Each name is looked up as nm:{name} with exact case, and its
        /// text is replaced by the value's ToString(), which formats numbers and dates by the
        /// current culture. A missing element is added only for exactly Manager, Company or
        /// HyperlinkBase. Without an extended part the load throws and the call returns false.
        /// </summary>
        public bool JSetSummaryDocProperties(string docName, ref ArrayList propertyName, ref ArrayList propertyValue)
        {
            bool status = false;
            try
            {
                // Open the package for read-write access.
                using (Package doc1 = Package.Open(docName, FileMode.Open, FileAccess.ReadWrite))
                {
                    PackagePart summaryPropertyPart = null;
                    foreach (PackageRelationship rel in doc1.GetRelationshipsByType(@"http://schemas.openxmlformats.org/officeDocument/2006/relationships/extended-properties"))
                    {
                        Uri propertyUri = PackUriHelper.ResolvePartUri(new Uri("/", UriKind.Relative), rel.TargetUri);
                        summaryPropertyPart = doc1.GetPart(propertyUri);
                        break;
                    }
                    NameTable nameTable = new NameTable();
                    XmlNamespaceManager ns = new XmlNamespaceManager(nameTable);
                    ns.AddNamespace("nm", "http://schemas.openxmlformats.org/officeDocument/2006/extended-properties");

                    XmlDocument summaryPropertyDoc = null;
                    XmlNode rootNode = null;

                    summaryPropertyDoc = new XmlDocument(nameTable);
                    summaryPropertyDoc.XmlResolver = null;
                    summaryPropertyDoc.Load(summaryPropertyPart.GetStream());
                    rootNode = summaryPropertyDoc.DocumentElement;

                    for (int i = 0; i < propertyName.Count; i++)
                    {
                        XmlNode node = null;
                        var path = String.Format(@"nm:{0}", propertyName[i].ToString());
                        // Names with a space are skipped, so names such as "Project Code" are left
                        // to JSetCustomProperties.
                        if (!path.Contains(" "))
                        {
                            node = rootNode.SelectSingleNode(path, ns);
                            if (node != null)
                            {
                                // Existing elements are updated whatever their name, so any child
                                // of the extended part, not just the three created below, can be
                                // set by exact name.
                                node.InnerText = propertyValue[i].ToString();
                                status = true;
                            }
                            if (node == null) // create a new document properties
                            {
                                // Creation is limited to these three exact names, the same ones
                                // the extended reader lists; each new element goes after the
                                // existing children.
                                if (propertyName[i].ToString() == "Manager" || propertyName[i].ToString() == "Company" || propertyName[i].ToString() == "HyperlinkBase")
                                {
                                    node = summaryPropertyDoc.CreateElement(propertyName[i].ToString(), @"http://schemas.openxmlformats.org/officeDocument/2006/extended-properties");
                                    node.InnerText = propertyValue[i].ToString();
                                    rootNode.AppendChild(node);
                                    status = true;
                                }
                            }
                        }
                    }

                    if (status)
                    {
                        // save the xml
                        summaryPropertyDoc.Save(summaryPropertyPart.GetStream(FileMode.Create, FileAccess.Write));
                    }
                }
            }
            catch (Exception)
            {
            }
            return status;
        }


        /// <summary>
        /// Writes core properties. For each name it tries dc:{lower-cased mapped name}, creating it
        /// for title, subject, creator and description. Otherwise it tries cp:{mapped name},
        /// lower-cased except for contentStatus, and creates it only for contentStatus or category.
        /// Author, Comments and Status map to creator, description and contentStatus first. Without
        /// a core part the load throws and the call returns false.
        /// </summary>
        public bool JSetSummaryCoreProperties(string docName, ref ArrayList propertyName, ref ArrayList propertyValue)
        {
            bool status = false;
            try
            {
                // Open the package for read-write access.
                using (Package doc1 = Package.Open(docName, FileMode.Open, FileAccess.ReadWrite))
                {
                    PackagePart summaryPropertyPart = null;
                    foreach (PackageRelationship rel in doc1.GetRelationshipsByType(@"http://schemas.openxmlformats.org/package/2006/relationships/metadata/core-properties"))
                    {
                        Uri propertyUri = PackUriHelper.ResolvePartUri(new Uri("/", UriKind.Relative), rel.TargetUri);
                        summaryPropertyPart = doc1.GetPart(propertyUri);
                        break;
                    }

                    NameTable nameTable = new NameTable();
                    XmlNamespaceManager ns = new XmlNamespaceManager(nameTable);
                    ns.AddNamespace("cp", "http://schemas.openxmlformats.org/package/2006/metadata/core-properties");
                    ns.AddNamespace("dc", "http://purl.org/dc/elements/1.1/");

                    XmlDocument summaryPropertyDoc = null;
                    XmlNode rootNode = null;

                    summaryPropertyDoc = new XmlDocument(nameTable);
                    summaryPropertyDoc.XmlResolver = null;
                    summaryPropertyDoc.Load(summaryPropertyPart.GetStream());
                    rootNode = summaryPropertyDoc.DocumentElement;

                    for (int i = 0; i < propertyName.Count; i++)
                    {
                        XmlNode node = null;
                        // Example: "Comments" gives dc:description; "Keywords" gives dc:keywords,
                        // and when no such element exists it falls through to cp:keywords below.
                        var path = String.Format(@"dc:{0}", CoreElementName(propertyName[i].ToString()).ToLower());
                        if (!path.Contains(" "))
                        {
                            node = rootNode.SelectSingleNode(path, ns);
                            if (node == null)
                            {
                                // The four dc elements are created when missing; Title and Subject
                                // are matched by name, and Author and Comments through
                                // CoreElementName, all without case.
                                if (propertyName[i].ToString().Equals("title", StringComparison.CurrentCultureIgnoreCase)
                                    || CoreElementName(propertyName[i].ToString()).Equals("creator", StringComparison.CurrentCultureIgnoreCase)
                                    || propertyName[i].ToString().Equals("subject", StringComparison.CurrentCultureIgnoreCase)
                                    || CoreElementName(propertyName[i].ToString()).Equals("description", StringComparison.CurrentCultureIgnoreCase))
                                {
                                    // The qualified path such as "dc:title" becomes the element
                                    // name with the dc prefix, and the element is appended after
                                    // the existing children.
                                    node = summaryPropertyDoc.CreateElement(path, @"http://purl.org/dc/elements/1.1/");
                                    node.InnerText = propertyValue[i].ToString();
                                    rootNode.AppendChild(node);
                                    status = true;
                                    continue; // the new node is appended, skip the clauses below.
                                }
                                //allow the below clause only if above "if" isn't matched. for other than title, creator, subject and description..
                            }
                            // Reached when the dc element exists, or when it is missing but is not
                            // one of the four created above.
                            if (node != null)
                            {
                                node.InnerText = propertyValue[i].ToString();
                                status = true;
                            }
                            if (node == null)
                            {
                                // For "Keywords" the path becomes cp:keywords; for "Status" it
                                // stays cp:contentStatus because that element name is mixed-case.
                                path = String.Format(@"cp:{0}", CoreElementName(propertyName[i].ToString()));
                                if (CoreElementName(propertyName[i].ToString()) != "contentStatus")
                                    path = path.ToLower();
                                node = rootNode.SelectSingleNode(path, ns);
                                if (node != null)
                                {
                                    node.InnerText = propertyValue[i].ToString();
                                    status = true;
                                }
                                if (node == null) // create a new document properties
                                {
                                    // Only exact-case "contentStatus" (or Status) and "category"
                                    // are created, so "Category" updates an existing element but
                                    // never adds one.
                                    if (CoreElementName(propertyName[i].ToString()) == "contentStatus" || propertyName[i].ToString() == "category") // always have a cp: prefix
                                    {
                                        // The path keeps its cp prefix, so the element is created
                                        // as cp:contentStatus or cp:category in the core
                                        // namespace.
                                        node = summaryPropertyDoc.CreateElement(path, @"http://schemas.openxmlformats.org/package/2006/metadata/core-properties");
                                        node.InnerText = propertyValue[i].ToString();
                                        rootNode.AppendChild(node);
                                        status = true;
                                    }
                                }
                            }
                        }
                    }

                    // The reflection loop below runs after the save and before the using block
                    // disposes the package.
                    if (status)
                    {
                        // save the xml
                        summaryPropertyDoc.Save(summaryPropertyPart.GetStream(FileMode.Create, FileAccess.Write));
                        // Mono rewrites the core part from PackageProperties when the package
                        // closes, so the text values are set there as well.
                        foreach (XmlNode child in rootNode.ChildNodes)
                        {
                            // Each child's local name is matched without case to a public
                            // PackageProperties property, e.g. creator to Creator and
                            // contentStatus to ContentStatus. Only string properties are set, so a
                            // child matching a DateTime? property such as created is skipped, and
                            // one with no matching property is ignored.
                            var property = typeof(PackageProperties).GetProperty(child.LocalName, BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase);
                            if (property != null && property.PropertyType == typeof(string))
                                property.SetValue(doc1.PackageProperties, child.InnerText, null);
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
            return status;
        }
    }
}
