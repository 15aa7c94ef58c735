/*
 * Applies localized values to an object's properties by walking property-path definitions through
 * reflection. LoadProperties picks the recipe steps whose class name is among the object's type
 * names. It runs each definition string through LoadProperty, which parses it into dot-joined
 * PathItem segments of the form Name[SubPath;...]RecurseName. Every segment but the last only
 * navigates, narrowing a list of ReflectionItem branches that each hold an owner, a value and the
 * path so far. The last segment passes the LRSItem, so each value it reaches is looked up by its
 * built path, converted to the value's type and written back through a property, list slot or
 * indexer. Navigation failures are logged as warnings and drop that branch.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Reflection;
using AlleVia.Common.Extensions;
using System.Globalization;
using System.ComponentModel;

namespace AlleVia.Common.LangResImpl
{
    /// <summary>
    /// Every member is static; the only outside state read is LRS.Instance and the test-mode flags
    /// on LRS.
    /// </summary>
    internal static class LRSReflect
    {
        #region Consts and static values
        public const string DEFAULT_PROPERTY = "Text";
        public const string ITEM_PROPERTY = "Item";

        private const string INDEX_STRING_BEGIN = "\"";
        private const string INDEX_STRING_END = INDEX_STRING_BEGIN;
        private const string PATH_SEP = ".";
        private const string PATH_BEGIN = "[";
        private const string PATH_END = "]";
        private const string PATH_ITEM_SEP = ";";
        /// <summary>
        /// Empty parameter-type array, so Type.GetProperty matches only non-indexed properties.
        /// </summary>
        private readonly static Type[] TYPE_INDEX_EMPTY = new Type[] { };

        #region Converters
        private readonly static Converter<Type, string> CONV_TYPE_NAME = (t) => t.FullName;
        /// <summary>
        /// Turns index key values into subpath text; a null key becomes an empty string, e.g. keys
        /// "a" and null give Name[a;].
        /// </summary>
        private readonly static Converter<object, string> CONV_STRING = obj => (obj == null) ? String.Empty : obj.ToString();
        #endregion
        #endregion

        #region cLasses
        #region Class ReflectionItem
        /// <summary>
        /// One branch of the walk: PropPath is the path taken so far, PropObject is the object
        /// owning the current property (or the collection holding the current element), and
        /// ValueObject is the current value, which the next segment starts from.
        /// </summary>
        private class ReflectionItem
        {
            public List<PathItem> PropPath;
            public object PropObject;
            public object ValueObject;

            public ReflectionItem(List<PathItem> propPath, object propObject, object valueObject)
            {
                // The path list is copied so branches split from the same parent can each change
                // their last item without affecting one another.
                PropPath = (propPath == null) ? new List<PathItem>() : new List<PathItem>(propPath);
                PropObject = propObject;
                ValueObject = valueObject;
            }

            /// <summary>
            /// Root branch: an empty path, no owner, and the starting object as its value.
            /// </summary>
            public ReflectionItem(object obj) : this(null, null, obj) { }
            public ReflectionItem(ReflectionItem ri) : this(ri.PropPath, ri.PropObject, ri.ValueObject) { }

            /// <summary>
            /// Rewrites the bracket part of the last path item, e.g. Columns becomes Columns[3].
            /// PathItem is a struct, so the list slot is replaced rather than edited. Needs at
            /// least one path item.
            /// </summary>
            public void SetLastSubPaths(IEnumerable<string> subPaths)
            {
                PropPath[PropPath.Count - 1] = new PathItem(
                    PropPath[PropPath.Count - 1].Name, subPaths, PropPath[PropPath.Count - 1].RecurseName);
            }
        }
        #endregion

        #region Struct PathItem
        /// <summary>
        /// One dot-separated segment of a definition: a property name, optional bracketed subpaths
        /// giving the index, and an optional name to recurse into for tree-shaped data.
        /// </summary>
        private struct PathItem
        {
            #region Content
            public string Name;
            /// <summary>
            /// Null means the segment has no brackets; an empty sequence means empty brackets,
            /// which indexes an IList by position. When parsed it is a lazy iterator, re-split each
            /// time it is enumerated.
            /// </summary>
            public IEnumerable<string> SubPaths;
            public string RecurseName;
            #endregion

            #region Ctors
            public PathItem(string itemString)
            {
                // scan for some substring - element of some collection
                //     Name[SubPath1.SubPath2;SubPath3.SubSubPath1;SubPath3.SubSubPath2.SubSubSubPath3;...]RecurseName
                int b = itemString.IndexOf(PATH_BEGIN);
                int b1 = b;
                int e;
                // Only the first "[" and the first "]" after it count. E.g. "Nodes[Key;Tag]Nodes"
                // gives Name Nodes, SubPaths Key and Tag, RecurseName Nodes; "Items[]" gives empty
                // SubPaths and an empty RecurseName.
                if (b >= 0 && (e = itemString.IndexOf(PATH_END, b1)) >= 0)
                {
                    Name = itemString.Substring(0, b1);
                    b1 += PATH_BEGIN.Length;
                    SubPaths = IterateSubPaths(itemString.Substring(b1, e - b1));
                    e += PATH_END.Length;
                    RecurseName = itemString.Substring(e);
                }
                else
                {
                    // Without a complete bracket pair, the whole text is a plain property name.
                    Name = itemString;
                    SubPaths = null;
                    RecurseName = null;
                }
            }

            public PathItem(string name, IEnumerable<string> subPaths, string recurseName)
            {
                Name = name;
                SubPaths = subPaths;
                RecurseName = recurseName;
            }
            #endregion

            #region Construct
            /// <summary>
            /// Rebuilds the segment text, used both for the lookup paths stored in LRSItem and for
            /// log messages; e.g. Name Columns with SubPaths colA gives Columns[colA].
            /// </summary>
            public override string ToString()
            {
                if (SubPaths == null)
                    return Name;
                else
                {
                    StringBuilder sb = new StringBuilder(Name);
                    sb.Append(PATH_BEGIN);
                    foreach (var sp in SubPaths)
                    {
                        sb.Append(sp);
                        sb.Append(PATH_ITEM_SEP);
                    }
                    // Drops the separator appended after the final subpath.
                    sb.Remove(sb.Length - PATH_ITEM_SEP.Length, PATH_ITEM_SEP.Length);
                    sb.Append(PATH_END);
                    sb.Append(RecurseName);
                    return sb.ToString();
                }
            }
            #endregion

            #region Converter
            public static Converter<PathItem, string> StringConverter = item => item.ToString();
            #endregion
        }
        #endregion
        #endregion

        #region Main
        #region Properties
        /// <summary>
        /// Applies every recipe step whose ClassName equals one of the full type names
        /// ReflectionUtils.GetTypes returns for the object; several matching steps all run, in
        /// recipe order.
        /// </summary>
        internal static void LoadProperties(object obj, LRSItem item, Recipe recipe, LangRes langRes)
        {
            if (recipe.Step == null)
                return;

            string[] ts = Array.ConvertAll(ReflectionUtils.GetTypes(obj), CONV_TYPE_NAME);
            // sorts the array to be able to search it
            Array.Sort(ts);

            foreach (var step in recipe.Step)
            {
                // BinarySearch returns a non-negative index only on an exact match, and it is
                // valid only because the array was sorted with the same default comparer.
                if (Array.BinarySearch(ts, step.ClassName) >= 0)
                    LoadProperties(obj, item, step.Definition, langRes);
            }
        }

        /// <summary>
        /// Returns silently when the object, target item or definitions are null; each definition
        /// is applied independently of the others.
        /// </summary>
        private static void LoadProperties(object obj, LRSItem item, IEnumerable<DefinitionString> propDefs, LangRes langRes)
        {
            if (obj == null || item == null || propDefs == null)
                return;

            foreach (var p in propDefs)
                LoadProperty(obj, item, p, langRes);
        }

        /// <summary>
        /// Every segment except the last is navigation only, with no destination item and SkipEmpty
        /// off. The last segment passes the destination item, so the values it reaches are
        /// translated and written.
        /// </summary>
        private static void LoadProperty(object obj, LRSItem destItem, DefinitionString propPathDef, LangRes langRes)
        {
            // First create an starting collection - root object
            List<ReflectionItem> properties = new List<ReflectionItem>(
                new ReflectionItem[] { new ReflectionItem(obj) }
            );
            
            // Define the path
            List<PathItem> propPath = new List<PathItem>(IteratePath(propPathDef.Value));

            // p is declared outside the loop so that, once the loop ends, it points at the final
            // segment.
            int p = 0;
            // Access all path items
            for (; p < propPath.Count - 1; p++)
                ProcessDefItem(propPath[p], ref properties, null, langRes, false);
            ProcessDefItem(propPath[p], ref properties, destItem, langRes, propPathDef.SkipEmpty);
        }

        /// <summary>
        /// ref is needed because an indexed segment replaces the branch list with a new one holding
        /// one branch per element.
        /// </summary>
        private static void ProcessDefItem(PathItem defItem, ref List<ReflectionItem> properties, LRSItem destItem, LangRes langRes,
            bool skipEmpty)
        {
            // The destination item goes to the name step only for a bracket-free segment. With
            // brackets, the named property is just the collection to index, and values are set per
            // element in ProcessDefSubitems.
            ProcessDefItemName(defItem, properties, (defItem.SubPaths == null) ? destItem : null, langRes, skipEmpty);
            ProcessDefSubitems(defItem, ref properties, destItem, langRes, skipEmpty);
        }

        private static void ProcessDefItemName(PathItem defItem, List<ReflectionItem> properties, LRSItem destItem, LangRes langRes,
            bool skipEmpty)
        {
            if (String.IsNullOrEmpty(defItem.Name))
                return;

            // Walks backwards so RemoveAt on a failed branch doesn't shift the branches still to
            // be visited.
            for (int i = properties.Count - 1; i >= 0; i--)
            {
                ReflectionItem ri = properties[i];
                // The name is appended before any check, so warnings report the path including the
                // failing segment.
                ri.PropPath.Add(new PathItem(defItem.Name, null, null));

                // The previous value becomes the owner whose property is now read.
                ri.PropObject = ri.ValueObject;
                if (ri.PropObject == null)
                {
                    LogWarn("Cannot get the property value - the owning object is null.", defItem, ri);
                    properties.RemoveAt(i);
                    continue;
                }
                string err;
                // Read access is always required; write access only when this segment writes
                // values.
                PropertyInfo pi = GetProperty(ri.PropObject, defItem.Name, true, destItem != null, out err);
                if (err == null)
                {
                    ri.ValueObject = pi.GetValue(ri.PropObject, null);
                    if (destItem == null)
                    {
                        // While navigating, a value langRes rejects drops the branch, so nothing
                        // beneath it is localized.
                        if (!IsLRSable(ri.ValueObject, langRes))
                            properties.RemoveAt(i);
                    }
                    else
                    {
                        // A null result means there is nothing to set: no stored value and not a
                        // string, or skipped as empty.
                        object obj = GetObjectToView(destItem, defItem, ri, skipEmpty);
                        if (obj != null)
                            SetValueToPropInfo(pi, ri.PropObject, obj, null);
                    }
                }
                else
                {
                    LogWarn(err, defItem, ri);
                    properties.RemoveAt(i);
                }
            }
        }

        private static void ProcessDefSubitems(PathItem defItem, ref List<ReflectionItem> properties, LRSItem destItem, LangRes langRes,
            bool skipEmpty)
        {
            if (defItem.SubPaths == null)
                return;
            // Copied once, so the lazily split subpaths are not re-split for every branch.
            List<string> subPaths = new List<string>(defItem.SubPaths);
            List<ReflectionItem> newProps = new List<ReflectionItem>();
            // Empty brackets index by position; named subpaths key elements by their property
            // values.
            foreach (var p in properties)
                if (subPaths.Count == 0)
                    ProcessEmptyIndex(p, defItem, newProps, destItem, langRes, skipEmpty);
                else
                    ProcessIndex(p, subPaths, defItem, newProps, destItem, langRes, skipEmpty);
            // The collection branches are replaced by their element branches; a collection that
            // cannot be indexed contributes none.
            properties = newProps;
        }

        private static void ProcessEmptyIndex(ReflectionItem ri, PathItem defItem, List<ReflectionItem> newProps, LRSItem destItem, LangRes langRes,
            bool skipEmpty)

        {
            // Needs a non-null IList, and a writable one when setting, because values are stored
            // back with list[i].
            if (ri.ValueObject == null)
                LogWarn("Property cannot be indexed because its value is null.", defItem, ri);
            else if (ri.ValueObject.GetType().GetInterface(typeof(System.Collections.IList).FullName) == null)
                LogWarn("Property cannot be indexed because it doesn't implement IList interface.", defItem, ri);
            else
            {
                var list = (System.Collections.IList)ri.ValueObject;
                if (destItem != null && list.IsReadOnly)
                    LogWarn("Cannot set the IList values because the IList is read-only.", defItem, ri);
                else
                {
                    // matches all index
                    for (int i = 0; i < list.Count; i++)
                    {
                        // The owner is the list and the value is the element; the last path item
                        // gets the position, e.g. Items becomes Items[2].
                        ReflectionItem newPrp = new ReflectionItem(ri.PropPath, ri.ValueObject, list[i]);
                        newPrp.SetLastSubPaths(new string[] { i.ToString() });
                        
                        // In set mode the elements are written back but not kept as branches.
                        if (destItem == null)
                        {
                            if (IsLRSable(newPrp.ValueObject, langRes))
                                // For recurrence recipes
                                newProps.Add(newPrp);
                        }
                        else
                        {
                            // translates the value and sets it
                            object obj = GetObjectToView(destItem, defItem, newPrp, skipEmpty);
                            if (obj != null)
                                list[i] = obj;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Each element of an IEnumerable becomes a branch keyed by the values of the properties
        /// named in defIndex; e.g. with subpath Name, an element whose Name is colA gets path
        /// Columns[colA]. When setting, the value is written through the collection's Item indexer
        /// using those key values.
        /// </summary>
        private static void ProcessIndex(ReflectionItem ri, List<string> defIndex, PathItem defItem, List<ReflectionItem> newProps,
            LRSItem destItem, LangRes langRes, bool skipEmpty)
        {
            if (ri.ValueObject == null)
                LogWarn("Property cannot be indexed because its value is null.", defItem, ri);
            else if (ri.ValueObject.GetType().GetInterface(typeof(System.Collections.IEnumerable).FullName) == null)
                LogWarn("Property cannot be indexed because it doesn't implement IEnumerable interface.", defItem, ri);
            else
            {
                // Counts every element, failed ones included, to give item numbers in warnings.
                int rCnt = 0;
                foreach (var el in (System.Collections.IEnumerable)ri.ValueObject)
                {
                    // Evaluate the index
                    object[] index = new object[defIndex.Count];
                    string errMsg = null;
                    int ii;
                    // Stops at the first key property that is missing or unreadable; ii then names
                    // that property in the warning.
                    for (ii = 0; ii < defIndex.Count; ii++)
                    {
                        string err;
                        PropertyInfo pi = GetProperty(el, defIndex[ii], true, false, out err);
                        if (err != null)
                        {
                            errMsg = err;
                            break;
                        }
                        else
                            index[ii] = pi.GetValue(el, null);
                    }

                    if (errMsg != null)
                        LogWarn(String.Format("Cannot create index by property '{0}' on item #{1}. {2}",
                            defIndex[ii], rCnt, errMsg), defItem, ri);
                    else
                    {
                        ReflectionItem newPrp = new ReflectionItem(ri.PropPath, ri.ValueObject, el);
                        newPrp.SetLastSubPaths(Array.ConvertAll(index, CONV_STRING));

                        if (destItem != null)
                        {
                            // Check for setter
                            Type[] indexTypes = Array.ConvertAll(index, o => (o == null) ? typeof(object) : o.GetType());
                            // The indexer is looked up by the runtime types of the keys (object
                            // for a null key) and must be writable; e.g. a string key needs an
                            // Item[string] indexer.
                            PropertyInfo pi = GetProperty(newPrp.PropObject, ITEM_PROPERTY, indexTypes, false, true, out errMsg);

                            if (errMsg == null)
                            {
                                object obj = GetObjectToView(destItem, defItem, newPrp, skipEmpty);
                                if (obj != null)
                                    SetValueToPropInfo(pi, newPrp.PropObject, obj, index);
                            }
                        }

                        // All errors have been signalled - only the log and continue processing is left
                        if (errMsg != null)
                            LogWarn(String.Format("Cannot set property value on item #{0}. {1}", rCnt, errMsg), defItem, ri);
                        else if (IsLRSable(newPrp.ValueObject, langRes))
                            // For recurrence recipes
                            newProps.Add(newPrp);

                        // For tree data such as Nodes[Key]Nodes, each element langRes doesn't mark
                        // with Break is descended into. RecurseName is read on it and indexed with
                        // the same subpaths, and the branches found are added to the results; in
                        // set mode the nested values are set too.
                        if (!String.IsNullOrEmpty(defItem.RecurseName) && IsLRSrecurse(newPrp.ValueObject, langRes))
                        {
                            List<ReflectionItem> recProps = new List<ReflectionItem>(
                                new ReflectionItem[] { new ReflectionItem(newPrp) }
                            );

                            // The new segment keeps RecurseName, so the descent repeats until a
                            // level has no elements, lacks the property, or is marked Break; paths
                            // grow like Nodes[a].Nodes[b].
                            ProcessDefItem(new PathItem(defItem.RecurseName, defItem.SubPaths, defItem.RecurseName), ref recProps, destItem, langRes,
                                skipEmpty);
                            newProps.AddRange(recProps);
                        }
                    }
                    rCnt++;
                }
            }
        }
        #endregion

        #region Common
        /// <summary>
        /// Writes a value through a property or indexer, with index null for plain properties. In
        /// form test mode, Dot replaces any string with "." and Star appends "*" (e.g. Save shows
        /// as Save*); non-strings and other modes pass through unchanged.
        /// </summary>
        private static void SetValueToPropInfo(PropertyInfo propInfo, object o, object value, object[] index)
        {
            // TestMode
            if (LRS._TestMode && LRS._TestModeInForm)
            {
                switch (LRS._TestModeInfo.Mode)
                {
                    case LrsSystem.eTestMode.Dot:
                        if (value is string)
                            propInfo.SetValue(o, ".", index);
                        else
                            propInfo.SetValue(o, value, index);
                        break;
                    case LrsSystem.eTestMode.Star:
                        if (value is string)
                            propInfo.SetValue(o, value.ToString() + "*", index);
                        else
                            propInfo.SetValue(o, value, index);
                        break;
                    case LrsSystem.eTestMode.Longest:
                        propInfo.SetValue(o, value, index);
                        break;
                    default:
                        propInfo.SetValue(o, value, index);
                        break;
                }
            }
            // Rutinní chování
            else
                propInfo.SetValue(o, value, index);
        }

        private static bool IsLRSable(object obj, LangRes langRes)
        {
            // A null langRes accepts everything. Otherwise the answer for the object as IComponent
            // (null for non-components), with the Break flag masked out, must equal Yes.
            return (langRes == null) || ((langRes.IsLrsable(obj as IComponent) & ~LRSOption.Break) == LRSOption.Yes);
        }

        private static bool IsLRSrecurse(object obj, LangRes langRes)
        {
            // Recursion continues unless the Break flag is set, regardless of whether the object
            // itself is accepted.
            return (langRes == null) || ((langRes.IsLrsable(obj as IComponent) & LRSOption.Break) != LRSOption.Break);
        }
        #endregion

        #region Reflection
        /// <summary>
        /// Sets errMsg to null only when the property exists with matching index types and has the
        /// requested read/write access. A property found but failing a check is still returned
        /// alongside the message.
        /// </summary>
        private static PropertyInfo GetProperty(object obj, string name, Type[] paramTypes, bool checkRead, bool checkWrite, out string errMsg)
        {
            PropertyInfo result = null;
            try
            {
                result = obj.GetType().GetProperty(name, paramTypes);
            }
            catch (AmbiguousMatchException)
            {
                // When more than one public property matches (e.g. one hidden by a redeclaration),
                // the one declared on the runtime type itself is taken, public or not. If it is
                // declared only on a base type, the result is null.
                result = obj.GetType().GetProperty(name,
                    BindingFlags.DeclaredOnly | BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic,
                    null, null, paramTypes, null);
            }

            errMsg = (result == null) ? "Property cannot be found or its index types do not match." :
                !(checkRead && !result.CanRead) ? (
                !(checkWrite && !result.CanWrite) ? null : "Cannot set the property value - write access is required."
                ) :
                "Cannot get the property value - read access is required.";

            return result;
        }

        private static PropertyInfo GetProperty(object obj, string name, bool checkRead, bool checkWrite, out string errMsg)
        {
            return GetProperty(obj, name, TYPE_INDEX_EMPTY, checkRead, checkWrite, out errMsg);
        }
        #endregion

        #region Misc
        /// <summary>
        /// Replaces a null value on the branch with an empty string and rejects values that are not
        /// IConvertible. It then returns the value to set for the branch's built path, or null when
        /// nothing should be set.
        /// </summary>
        private static object GetObjectToView(LRSItem item, PathItem defItem, ReflectionItem ri, bool skipEmpty)
        {
            // Can happen that navigated object is null - we must handle it
            if (ri.ValueObject == null)
                // substitute is an empty string
                ri.ValueObject = "";

            if (ri.ValueObject.GetType().GetInterface(typeof(IConvertible).FullName) == null)
            {
                LogWarn("Cannot set the value - it doesn't implement IConvertible interface.",
                    defItem, ri);
                return null;
            }
            else
            {
                // The lookup key is the full built path, e.g. Columns[colA].HeaderText.
                string path = BuildPath(ri.PropPath);

                // For saving text into XML file
                if (CommonFlags.DEBUG && LRS.Instance.SAVEMODE)
                {
                    // In debug save mode, the current value is first written to the item as
                    // invariant text, with strings prefixed by "@"; with skipEmpty, empty text is
                    // not written.
                    string resultStr = ((IConvertible)ri.ValueObject).ToString(CultureInfo.InvariantCulture);
                    if (!skipEmpty || !String.IsNullOrEmpty(resultStr))
                        item.SetValue(path, (ri.ValueObject is string ? "@" : "") + resultStr, false);
                }

                return GetObjectToViewCore(item, ri, skipEmpty, path);
            }
        }

        /// <summary>
        /// A stored value is converted to the runtime type of the current value with invariant
        /// culture, so stored "120" for an int property comes back as 120; strings then pass
        /// through CheckStr.
        /// </summary>
        private static object GetObjectToViewCore(LRSItem item, ReflectionItem ri, bool skipEmpty, string propPath)
        {
            Type objType = ri.ValueObject.GetType();
            string strValue = item.GetValue(propPath);
            // With no stored value, skipEmpty yields null for an empty-string value, leaving the
            // property untouched; otherwise strings are marked as missing and other types are left
            // alone.
            if (strValue != null)
                return CheckObj(Convert.ChangeType(strValue, objType, CultureInfo.InvariantCulture));
            else
                // For optimization when repopulating the resource file
                if (skipEmpty && ((ri.ValueObject == objType.GetDefaultValue()) || (ri.ValueObject as string == String.Empty)))
                    return null;

            // No localized value was found. But there remains a possibility that it is a string. Let's mark it out then.
            if (ri.ValueObject is string)
                return MarkMissingStr((string)ri.ValueObject);
            else
                return null;
        }

        private static object CheckObj(object value)
        {
            return (value is string) ? LRS.Instance.CheckStr((string)value) : value;
        }

        /// <summary>
        /// Prefixes "#" once, e.g. Save becomes #Save while #Save stays as it is, then passes the
        /// result through CheckStr.
        /// </summary>
        private static string MarkMissingStr(string text)
        {
            return LRS.Instance.CheckStr(text.StartsWith("#") ? text : "#" + text);
        }

        /// <summary>
        /// Logs a warning with the message, the definition segment and the path the branch had
        /// reached.
        /// </summary>
        private static void LogWarn(string message, PathItem defItem, ReflectionItem ri)
        {
            Trace.Instance.TraceEvent(TraceEventType.Warning,
                "{0}\nProperty '{1}' at '{2}'.", message, defItem.ToString(), BuildPath(ri.PropPath));
        }
        #endregion
        #endregion

        #region Enumerators
        /// <summary>
        /// Joins segment texts with dots, e.g. Grid, Columns[colA] and HeaderText give
        /// Grid.Columns[colA].HeaderText.
        /// </summary>
        private static string BuildPath(List<PathItem> pathItems)
        {
            return String.Join(PATH_SEP, Array.ConvertAll(pathItems.ToArray(), PathItem.StringConverter));
        }

        /// <summary>
        /// Lazily parses each dot-separated piece returned by Iterator.IterateSubStrings into a
        /// PathItem.
        /// </summary>
        private static IEnumerable<PathItem> IteratePath(string path)
        {
            foreach (var p in Iterator.IterateSubStrings(path, PATH_SEP))
                yield return new PathItem(p);
            yield break;
        }

        /// <summary>
        /// Null or empty bracket text yields no subpaths, which the walk treats as indexing by
        /// position; otherwise pieces are split at ";".
        /// </summary>
        private static IEnumerable<string> IterateSubPaths(string paths)
        {
            if (!String.IsNullOrEmpty(paths))
                foreach (var p in Iterator.IterateSubStrings(paths, PATH_ITEM_SEP))
                    yield return p;
            yield break;
        }
        #endregion
    }
}
