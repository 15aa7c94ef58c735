// Stands in for the CAD system's file-properties component (ProgId "SolidEdge.FileProperties"): the property
// sets of a CAD file, an OLE compound file, read and written as OLE property-set streams through NPOI HPSF.
// The summary sets use their standard streams; ProjectInformation, MechanicalModeling and
// ExtendedSummaryInformation are streams of this stand-in's own, and Custom is the user-defined section.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using NPOI.HPSF;
using NPOI.POIFS.FileSystem;
using NPOI.Util;

namespace SolidEdge.SolidEdgeFileProperties.Interop
{
    [ProgId("SolidEdge.FileProperties"), ComVisible(true)]
    public class PropertySets : IEnumerable
    {
        string file;
        bool readOnly;
        POIFSFileSystem fs;
        List<Properties> sets;

        public void Open(string Filename, bool ReadOnly = false)
        {
            file = Filename;
            readOnly = ReadOnly;
            fs = new POIFSFileSystem(new MemoryStream(File.ReadAllBytes(Filename)));
            sets = SetDef.All.Select(d => new Properties(d, Read(d))).ToList();
        }

        List<Property> Read(SetDef def)
        {
            var list = new List<Property>();
            if (!fs.Root.HasEntry(def.Stream)) return list;
            PropertySet ps;
            using (var stream = fs.CreateDocumentInputStream(def.Stream)) ps = PropertySetFactory.Create(stream);
            if (ps.SectionCount <= def.Section) return list;
            var section = ps.Sections[def.Section];
            foreach (var p in section.Properties.Where(p => p.ID > 1 && p.ID < 0x80000000L))
            {
                string name = def.Names != null ? (def.Names.TryGetValue(p.ID, out var n) ? n : "")
                                                : section.GetPIDString(p.ID);
                list.Add(new Property(name, p.ID, p.Value));
            }
            return list;
        }

        public int Count => sets.Count;

        /// <summary>By 0-based number or by set name.</summary>
        public object this[object Index]
        {
            get
            {
                if (Index is string name)
                    return sets.FirstOrDefault(s => string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
                           ?? throw new ArgumentException("no property set named " + name);
                return sets[Convert.ToInt32(Index)];
            }
        }

        public IEnumerator GetEnumerator() => sets.GetEnumerator();

        /// <summary>Writes the changed sets back into the file.</summary>
        public void Save()
        {
            if (readOnly) throw new InvalidOperationException(file + " was opened read-only");
            foreach (var stream in sets.Where(s => s.Dirty).Select(s => s.Def.Stream).Distinct().ToList())
            {
                var mps = new MutablePropertySet();
                mps.ClearSections();
                foreach (var set in sets.Where(s => s.Def.Stream == stream).OrderBy(s => s.Def.Section))
                    mps.AddSection(set.ToSection());
                if (fs.Root.HasEntry(stream)) fs.Root.GetEntry(stream).Delete();
                mps.Write(fs.Root, stream);
            }
            using (var ms = new MemoryStream())
            {
                fs.WriteFileSystem(ms);
                File.WriteAllBytes(file, ms.ToArray());
            }
            foreach (var s in sets) s.Dirty = false;
        }

        public void Close()
        {
            fs?.Close();
            fs = null;
            sets = null;
        }
    }

    public class PropertySetsClass : PropertySets { }

    /// <summary>Where a set lives: stream, section, format ID, and the names of its numbered properties.</summary>
    internal class SetDef
    {
        public string Name, Stream; public int Section; public string FmtId;
        public Dictionary<long, string> Names;   // fixed property IDs; null = names kept in the section's dictionary
        public string[] Defined;                 // names that can be set though not yet in the file

        static Dictionary<long, string> Ids(params string[] names) =>
            names.Select((n, i) => new { n, i }).ToDictionary(x => (long)x.i + 2, x => x.n);

        public static readonly SetDef[] All =
        {
            new SetDef { Name = "SummaryInformation", Stream = "\u0005SummaryInformation", FmtId = "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}",
                Names = Ids("Title", "Subject", "Author", "Keywords", "Comments", "Template", "Last Author", "Revision Number",
                            "Total Editing Time", "Last Print Date", "Creation Date", "Last Save Date", "Number of Pages",
                            "Number of Words", "Number of Characters", "Thumbnail", "Application Name", "Security") },
            new SetDef { Name = "DocumentSummaryInformation", Stream = "\u0005DocumentSummaryInformation", FmtId = "{D5CDD502-2E9C-101B-9397-08002B2CF9AE}",
                Names = Ids("Category", "Presentation Format", "Byte Count", "Line Count", "Paragraph Count", "Slide Count",
                            "Note Count", "Hidden Count", "Multimedia Clip Count", "Scale", "Heading Pairs", "Document Parts",
                            "Manager", "Company", "Links Up To Date") },
            new SetDef { Name = "ProjectInformation", Stream = "\u0005ProjectInformation", FmtId = "{944C0161-6EDE-47A3-B9FC-1BF3FC5D0696}",
                Defined = new[] { "Document Number", "Revision Number", "Project Name" } },
            new SetDef { Name = "MechanicalModeling", Stream = "\u0005MechanicalModeling", FmtId = "{5638BF55-6746-4FEF-A355-675971CA1617}",
                Defined = new[] { "Material" } },
            new SetDef { Name = "ExtendedSummaryInformation", Stream = "\u0005ExtendedSummaryInformation", FmtId = "{B9BAA932-CD8A-40B5-8CB3-939576B09A40}",
                Defined = new[] { "Creationlocale" } },
            new SetDef { Name = "Custom", Stream = "\u0005DocumentSummaryInformation", Section = 1, FmtId = "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}" },
        };
    }

    public class Properties : IEnumerable
    {
        internal readonly SetDef Def;
        readonly List<Property> items;
        internal bool Dirty;

        internal Properties(SetDef def, List<Property> items)
        {
            Def = def;
            this.items = items;
            foreach (var p in items) p.Owner = this;
        }

        public string Name => Def.Name;
        public int Count => items.Count;

        /// <summary>By 0-based number or by name; a name the set defines but the file lacks gives an empty property.</summary>
        public Property this[object Index]
        {
            get
            {
                if (!(Index is string name)) return items[Convert.ToInt32(Index)];
                var found = items.FirstOrDefault(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase));
                if (found != null) return found;
                var id = Def.Names?.FirstOrDefault(kv => string.Equals(kv.Value, name, StringComparison.OrdinalIgnoreCase)).Key ?? 0;
                if (id == 0 && Def.Defined?.Contains(name, StringComparer.OrdinalIgnoreCase) != true)
                    throw new ArgumentException("no property named " + name + " in " + Name);
                return new Property(name, id, null) { Owner = this };
            }
        }

        /// <summary>Adds a named property, or replaces the value of one of that name.</summary>
        public Property Add(object Name, object Value)
        {
            var name = Convert.ToString(Name);
            var p = items.FirstOrDefault(i => string.Equals(i.Name, name, StringComparison.OrdinalIgnoreCase)) ?? new Property(name, 0, null) { Owner = this };
            return Store(p, Value);
        }

        internal Property Store(Property p, object value)
        {
            p.value = value;
            if (!items.Contains(p))
            {
                if (p.Id == 0) p.Id = items.Select(i => i.Id).Concat(new[] { 1L }).Max() + 1;
                items.Add(p);
            }
            Dirty = true;
            return p;
        }

        internal Section ToSection()
        {
            var section = new MutableSection();
            section.SetFormatID(new ClassID(Def.FmtId));
            if (Def.Names == null)
            {
                section.Codepage = 1200;
                section.Dictionary = items.ToDictionary(p => p.Id, p => p.Name);
            }
            foreach (var p in items)
                section.SetProperty((int)p.Id, VarType(p.Value), p.Value);
            return section;
        }

        static long VarType(object v)
        {
            switch (v)
            {
                case int _: return Variant.VT_I4;
                case double _: return Variant.VT_R8;
                case bool _: return Variant.VT_BOOL;
                case DateTime _: return Variant.VT_FILETIME;
                default: return Variant.VT_LPWSTR;
            }
        }

        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class Property
    {
        internal Properties Owner;
        internal long Id;
        internal object value;

        internal Property(string name, long id, object value) { Name = name; Id = id; this.value = value; }

        public string Name { get; }

        public object Value
        {
            get => value;
            set => Owner.Store(this, value is string || value is int || value is double || value is bool || value is DateTime ? value : Convert.ToString(value));
        }
    }
}
