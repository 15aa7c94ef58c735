// Stands in for Excel's Workbook, Sheets and document properties, over an NPOI workbook.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using NPOI.HPSF;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;

namespace Microsoft.Office.Interop.Excel
{
    public class Workbook
    {
        readonly Application app;
        internal readonly IWorkbook Book;
        readonly Dictionary<string, ICellStyle> styles = new Dictionary<string, ICellStyle>();
        readonly List<Worksheet> sheets = new List<Worksheet>();

        internal Workbook(Application app, string source, string name, string fullName)
        {
            this.app = app;
            using (var stream = new MemoryStream(File.ReadAllBytes(source)))
                Book = WorkbookFactory.Create(stream);
            Name = name;
            FullName = fullName;
            Extension = Path.GetExtension(source);
            for (int i = 0; i < Book.NumberOfSheets; i++) sheets.Add(new Worksheet(this, Book.GetSheetAt(i)));
        }

        internal Application App => app;
        internal string Extension { get; }
        public string Name { get; private set; }
        public string FullName { get; private set; }
        public Sheets Sheets => new Sheets(sheets);
        public Sheets Worksheets => Sheets;
        public object ActiveSheet => sheets[Book.ActiveSheetIndex];

        internal void Activate(Worksheet sheet)
        {
            int i = sheets.IndexOf(sheet);
            Book.SetActiveSheet(i);
            Book.SetSelectedTab(i);
            app.active = this;
        }

        public void Save()
        {
            WriteTo(FullName);
        }

        public void SaveAs(object Filename)
        {
            FullName = Path.GetFullPath((string)Filename);
            Name = Path.GetFileName(FullName);
            WriteTo(FullName);
        }

        /// <summary>
        /// Leaving SaveChanges out discards unsaved changes here, whereas Excel then asks the user
        /// whether to save; in this stub only true saves.
        /// </summary>
        public void Close(object SaveChanges = null)
        {
            if (SaveChanges is bool save && save) Save();
            app.open.Remove(this);
            if (app.active == this) app.active = app.open.LastOrDefault();
        }

        internal void WriteTo(string path)
        {
            using (var ms = new MemoryStream())
            {
                if (Book is XSSFWorkbook x) x.Write(ms, true); else Book.Write(ms);
                File.WriteAllBytes(path, ms.ToArray());
            }
        }

        /// <summary>A copy of the cell's style with a new fill or font colour (one style per combination).</summary>
        internal ICellStyle StyleWith(ICellStyle old, bool fill, int color)
        {
            string key = old.Index + (fill ? "F" : "T") + color;
            if (styles.TryGetValue(key, out var style)) return style;
            style = Book.CreateCellStyle();
            style.CloneStyleFrom(old);
            byte[] rgb = { (byte)(color & 255), (byte)((color >> 8) & 255), (byte)((color >> 16) & 255) };
            if (fill)
            {
                if (style is XSSFCellStyle xs) xs.SetFillForegroundColor(new XSSFColor(rgb));
                else style.FillForegroundColor = ((HSSFWorkbook)Book).GetCustomPalette().FindSimilarColor(rgb[0], rgb[1], rgb[2]).Indexed;
                style.FillPattern = FillPattern.SolidForeground;
            }
            else
            {
                var oldFont = old.GetFont(Book);
                var font = Book.CreateFont();
                font.FontName = oldFont.FontName;
                font.FontHeight = oldFont.FontHeight;
                font.IsBold = oldFont.IsBold;
                font.IsItalic = oldFont.IsItalic;
                if (font is XSSFFont xf) xf.SetColor(new XSSFColor(rgb));
                else font.Color = ((HSSFWorkbook)Book).GetCustomPalette().FindSimilarColor(rgb[0], rgb[1], rgb[2]).Indexed;
                style.SetFont(font);
            }
            styles[key] = style;
            return style;
        }

        /// <summary>Summary and document summary properties of an .xls file.</summary>
        public DocumentProperties BuiltinDocumentProperties => new DocumentProperties(Hssf(), false);

        /// <summary>User-defined properties of an .xls file.</summary>
        public DocumentProperties CustomDocumentProperties => new DocumentProperties(Hssf(), true);

        /// <summary>
        /// For any workbook that is not .xls this throws NotImplementedException, whereas Excel
        /// offers built-in and custom document properties for every workbook format.
        /// </summary>
        HSSFWorkbook Hssf()
        {
            var h = Book as HSSFWorkbook ?? throw new NotImplementedException("document properties are read from .xls workbooks only");
            if (h.SummaryInformation == null || h.DocumentSummaryInformation == null) h.CreateInformationProperties();
            return h;
        }
    }

    public class Sheets : IEnumerable
    {
        readonly List<Worksheet> list;
        internal Sheets(List<Worksheet> list) { this.list = list; }

        public int Count => list.Count;

        /// <summary>By 1-based number or by name (ignoring case).</summary>
        public Worksheet this[object Index]
        {
            get
            {
                // A name that matches no sheet throws ArgumentException here, and a number out of
                // range throws ArgumentOutOfRangeException from the list, where Excel raises a
                // COMException in both cases.
                if (Index is string name)
                    return list.FirstOrDefault(s => string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
                           ?? throw new ArgumentException("no sheet named " + name);
                return list[Convert.ToInt32(Index) - 1];
            }
        }

        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class DocumentProperties
    {
        /// <summary>
        /// Only these eight names count as built-in here, whereas Excel's built-in set holds more,
        /// such as Last Author and Creation Date.
        /// </summary>
        static readonly string[] Builtin = { "Title", "Subject", "Author", "Keywords", "Comments", "Category", "Manager", "Company" };
        readonly HSSFWorkbook book;
        readonly bool custom;

        internal DocumentProperties(HSSFWorkbook book, bool custom) { this.book = book; this.custom = custom; }

        CustomProperties Custom
        {
            get
            {
                var dsi = book.DocumentSummaryInformation;
                if (dsi.CustomProperties == null) dsi.CustomProperties = new CustomProperties();
                return dsi.CustomProperties;
            }
        }

        public DocumentProperty this[object Index]
        {
            get
            {
                var name = (string)Index;
                if (custom ? !Custom.ContainsKey(name) : !Builtin.Contains(name, StringComparer.OrdinalIgnoreCase))
                    throw new ArgumentException("no document property named " + name);
                return new DocumentProperty(this, name);
            }
        }

        /// <summary>
        /// LinkToContent, Type and LinkSource are ignored, so the stored type follows the value's
        /// runtime type, whereas Excel stores the value as the given Type and can link it to
        /// content.
        /// </summary>
        public DocumentProperty Add(string Name, bool LinkToContent, object Type = null, object Value = null, object LinkSource = null)
        {
            Set(Name, Value);
            return new DocumentProperty(this, Name);
        }

        internal object Get(string name)
        {
            if (custom) return Custom[name];
            var si = book.SummaryInformation;
            var dsi = book.DocumentSummaryInformation;
            switch (name.ToUpperInvariant())
            {
                case "TITLE": return si.Title;
                case "SUBJECT": return si.Subject;
                case "AUTHOR": return si.Author;
                case "KEYWORDS": return si.Keywords;
                case "COMMENTS": return si.Comments;
                case "CATEGORY": return dsi.Category;
                case "MANAGER": return dsi.Manager;
                default: return dsi.Company;
            }
        }

        internal void Set(string name, object value)
        {
            if (custom)
            {
                var props = Custom;
                if (value is int i) props.Put(name, i);
                else if (value is double d) props.Put(name, d);
                else if (value is bool b) props.Put(name, b);
                else if (value is DateTime t) props.Put(name, t);
                else props.Put(name, Convert.ToString(value));
                book.DocumentSummaryInformation.CustomProperties = props;
                return;
            }
            var s = Convert.ToString(value);
            var si = book.SummaryInformation;
            var dsi = book.DocumentSummaryInformation;
            switch (name.ToUpperInvariant())
            {
                case "TITLE": si.Title = s; break;
                case "SUBJECT": si.Subject = s; break;
                case "AUTHOR": si.Author = s; break;
                case "KEYWORDS": si.Keywords = s; break;
                case "COMMENTS": si.Comments = s; break;
                case "CATEGORY": dsi.Category = s; break;
                case "MANAGER": dsi.Manager = s; break;
                default: dsi.Company = s; break;
            }
        }
    }

    public class DocumentProperty
    {
        readonly DocumentProperties owner;
        internal DocumentProperty(DocumentProperties owner, string name) { this.owner = owner; Name = name; }
        public string Name { get; }
        public object Value { get => owner.Get(Name); set => owner.Set(Name, value); }
    }
}
