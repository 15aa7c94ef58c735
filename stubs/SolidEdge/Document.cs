// Stands in for the CAD application's documents, windows and views. A document is read from a
// plain text file that this stand-in defines; the extension gives the kind:
//   .par part, .psm sheet metal, .asm assembly, .pwd weldment: every line is the model's content.
//   .dft draft: sheets, each a "[name]" line followed by Section=Working|Background, Width= and
//        Height= (in metres) and the sheet's content lines. The working section has type 0, the
//        background section type 1.
// SaveAs writes the file its extension names (see Output.cs): PDF with all working sheets of a
// draft, the other formats with the active sheet of a draft or the whole model.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using SolidEdge.Draft.Interop;
using SolidEdge.Framework.Interop;

namespace SolidEdge.StandIn
{
    public abstract class Document
    {
        private readonly SolidEdgeApplication application;

        internal Document(SolidEdgeApplication application, string fullName, DocumentTypeConstants type)
        {
            this.application = application;
            FullName = fullName;
            Type = type;
            Window = new WindowItem(this);
        }

        public string FullName { get; }
        public string Name => FullName.Substring(FullName.LastIndexOfAny(new[] { '/', '\\' }) + 1);
        public DocumentTypeConstants Type { get; }
        internal WindowItem Window { get; }

        /// <summary>Title and content lines of what a 2D or 3D file and an image show.</summary>
        internal abstract string Title { get; }
        internal abstract IList<string> Lines { get; }
        internal abstract IList<Page> Pages(bool threeD);

        /// <summary>
        /// Writes NewName in the format of its extension. The second argument is not used; the
        /// third, when True, asks a model's PDF for its 3D view.
        /// </summary>
        public virtual void SaveAs(string NewName, object Arg2 = null, object Export3D = null)
        {
            string format = Path.GetExtension(NewName).TrimStart('.').ToUpperInvariant();
            if (format == "PDF") Output.WritePdf(NewName, Pages(Export3D is bool && (bool)Export3D));
            else if (format == "DXF") Output.WriteDxf(NewName, Title, Lines);
            else Output.WriteText(NewName, format, Title, Lines);
        }

        /// <summary>Closes the document; the file on disk is never written back.</summary>
        public virtual void Close(object SaveChanges = null)
        {
            application.Closed(this);
        }

        internal static Document Read(SolidEdgeApplication application, string fileName)
        {
            string[] lines = File.ReadAllLines(fileName);
            switch (Path.GetExtension(fileName).ToLowerInvariant())
            {
                case ".par": return new ModelDocument(application, fileName, DocumentTypeConstants.igPartDocument, "part", lines);
                case ".psm": return new ModelDocument(application, fileName, DocumentTypeConstants.igSheetMetalDocument, "sheet metal", lines);
                case ".asm": return new ModelDocument(application, fileName, DocumentTypeConstants.igAssemblyDocument, "assembly", lines);
                case ".pwd": return new ModelDocument(application, fileName, DocumentTypeConstants.igWeldmentDocument, "weldment", lines);
                case ".dft": return new DraftDocumentItem(application, fileName, lines);
                default: throw new COMException("Not a document of this application: " + fileName);
            }
        }
    }

    /// <summary>A part, sheet metal, assembly or weldment document.</summary>
    public class ModelDocument : Document
    {
        private readonly string kind;
        private readonly string[] lines;

        internal ModelDocument(SolidEdgeApplication application, string fullName, DocumentTypeConstants type, string kind, string[] lines)
            : base(application, fullName, type)
        {
            this.kind = kind;
            this.lines = lines;
        }

        internal override string Title => Name + " (" + kind + ")";
        internal override IList<string> Lines => lines;

        /// <summary>One landscape letter page; the 3D view is marked in its title.</summary>
        internal override IList<Page> Pages(bool threeD)
        {
            return new[] { new Page(Title + (threeD ? ", 3D view" : ""), lines, 11 * 72, 8.5 * 72) };
        }
    }

    public class DraftDocumentItem : Document, DraftDocument
    {
        private readonly List<SheetItem> sheets = new List<SheetItem>();

        internal DraftDocumentItem(SolidEdgeApplication application, string fullName, string[] lines)
            : base(application, fullName, DocumentTypeConstants.igDraftDocument)
        {
            SheetItem sheet = null;
            foreach (string line in lines)
            {
                if (line.StartsWith("[") && line.EndsWith("]"))
                    sheets.Add(sheet = new SheetItem(this, line.Substring(1, line.Length - 2)));
                else if (sheet == null)
                {
                    if (line.Trim().Length > 0) throw new InvalidDataException("Text before the first sheet in " + fullName);
                }
                else if (line.StartsWith("Section="))
                    sheet.SectionType = Array.IndexOf(new[] { "Working", "Background" }, line.Substring(8).Trim());
                else if (line.StartsWith("Width="))
                    sheet.SheetWidth = double.Parse(line.Substring(6), CultureInfo.InvariantCulture);
                else if (line.StartsWith("Height="))
                    sheet.SheetHeight = double.Parse(line.Substring(7), CultureInfo.InvariantCulture);
                else
                    sheet.Content.Add(line);
            }
            if (sheets.Count == 0 || sheets.Any(s => s.SectionType < 0 || s.SheetWidth <= 0 || s.SheetHeight <= 0))
                throw new InvalidDataException("Every sheet needs Section=Working|Background, Width= and Height=: " + fullName);
            ActiveItem = sheets.FirstOrDefault(s => s.SectionType == 0) ?? sheets[0];
        }

        internal SheetItem ActiveItem { get; set; }

        public virtual Sheets Sheets => new SheetList(sheets);
        public virtual Sheet ActiveSheet => ActiveItem;

        /// <summary>The sections that hold sheets, working section first.</summary>
        public virtual Sections Sections =>
            new SectionList(sheets.Select(s => s.SectionType).Distinct().OrderBy(t => t)
                .Select(t => new SectionItem(t, new SheetList(sheets.Where(s => s.SectionType == t).ToList()))).ToList());

        internal override string Title => Name + ", sheet " + ActiveItem.Name;
        internal override IList<string> Lines => ActiveItem.Content;

        /// <summary>One page per working sheet, in the sheet's own size.</summary>
        internal override IList<Page> Pages(bool threeD)
        {
            return sheets.Where(s => s.SectionType == 0)
                .Select(s => new Page(Name + ", sheet " + s.Name, s.Content, s.SheetWidth / 0.0254 * 72, s.SheetHeight / 0.0254 * 72)).ToList();
        }
    }

    public class SheetItem : Sheet, SheetSetup
    {
        private readonly DraftDocumentItem document;

        internal SheetItem(DraftDocumentItem document, string name)
        {
            this.document = document;
            Name = name;
            SectionType = -1;
        }

        public virtual string Name { get; }
        public virtual int SectionType { get; internal set; }
        public virtual double SheetWidth { get; internal set; }
        public virtual double SheetHeight { get; internal set; }
        public virtual SheetSetup SheetSetup => this;
        internal List<string> Content { get; } = new List<string>();

        public virtual void Activate()
        {
            document.ActiveItem = this;
        }
    }

    public class SheetList : Sheets
    {
        private readonly IList<SheetItem> sheets;

        internal SheetList(IList<SheetItem> sheets) { this.sheets = sheets; }

        public virtual int Count => sheets.Count;

        /// <summary>Index from 1.</summary>
        public virtual Sheet Item(object Index) => sheets[Convert.ToInt32(Index) - 1];
    }

    public class SectionItem : Section
    {
        internal SectionItem(int type, Sheets sheets)
        {
            Type = type;
            Sheets = sheets;
        }

        public virtual int Type { get; }
        public virtual Sheets Sheets { get; }
    }

    public class SectionList : Sections
    {
        private readonly IList<SectionItem> sections;

        internal SectionList(IList<SectionItem> sections) { this.sections = sections; }

        public virtual int Count => sections.Count;

        /// <summary>Index from 1.</summary>
        public virtual Section Item(object Index) => sections[Convert.ToInt32(Index) - 1];
    }

    /// <summary>
    /// The document's window. A fitted window or view draws the whole content into the image;
    /// otherwise text is 12 point at the image's resolution.
    /// </summary>
    public class WindowItem
    {
        private readonly Document document;

        internal WindowItem(Document document)
        {
            this.document = document;
            View = new ViewItem(this);
        }

        internal bool Fitted { get; set; }
        public virtual ViewItem View { get; }

        public virtual void FitEx(SheetFitConstants FitOption)
        {
            Fitted = true;
        }

        /// <summary>
        /// Width and Height in inches, Resolution in dots per inch, ColorDepth 24 or 32 bits;
        /// ImageQuality sets the JPEG quality. WRL writes a VRML text node; EMF takes the size of a
        /// draft's active sheet (a model's: 11 x 8.5 inches) and no other argument.
        /// </summary>
        public virtual void SaveAsImage(string Filename, object Width = null, object Height = null, object Resolution = null, object ColorDepth = null, object ImageQuality = null)
        {
            string format = Path.GetExtension(Filename).TrimStart('.').ToUpperInvariant();
            if (format == "WRL")
                Output.WriteWrl(Filename, document.Title, document.Lines);
            else if (format == "EMF")
            {
                SheetItem sheet = (document as DraftDocumentItem)?.ActiveItem;
                Output.WriteEmf(Filename, document.Title, document.Lines, Fitted,
                    sheet == null ? 11 : sheet.SheetWidth / 0.0254, sheet == null ? 8.5 : sheet.SheetHeight / 0.0254);
            }
            else
                Output.WriteImage(Filename, format, document.Title, document.Lines, Fitted,
                    Convert.ToDouble(Width), Convert.ToDouble(Height), Convert.ToInt32(Resolution),
                    ColorDepth == null ? 24 : Convert.ToInt32(ColorDepth),
                    ImageQuality == null ? SeImageQualityType.seImageQualityMedium : (SeImageQualityType)Convert.ToInt32(ImageQuality));
        }
    }

    public class ViewItem
    {
        private readonly WindowItem window;

        internal ViewItem(WindowItem window) { this.window = window; }

        public virtual void Fit()
        {
            window.Fitted = true;
        }

        public virtual void SaveAsImage(string Filename, object Width = null, object Height = null, object Resolution = null, object ColorDepth = null, object ImageQuality = null)
        {
            window.SaveAsImage(Filename, Width, Height, Resolution, ColorDepth, ImageQuality);
        }
    }
}
