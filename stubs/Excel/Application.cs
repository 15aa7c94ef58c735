// Stands in for Microsoft Excel (ProgId "Excel.Application", the Microsoft.Office.Interop.Excel types the
// data-prep tools use): workbooks are real .xls/.xlsx/.xlsm files read and written through NPOI.
// A workbook made visible is written to "<Name><ext>" in the current directory, so its content can be read.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Excel
{
    [ProgId("Excel.Application"), ComVisible(true)]
    public class Application
    {
        internal readonly List<Workbook> open = new List<Workbook>();
        internal Workbook active;
        internal Range selection;
        internal FindSettings lastFind;
        bool visible;

        public Application() { Workbooks = new Workbooks(this); }

        public Workbooks Workbooks { get; }
        public Workbook ActiveWorkbook => active;
        public object ActiveSheet => active?.ActiveSheet;
        public object Selection => selection;
        public WorksheetFunction WorksheetFunction => new WorksheetFunction();
        public bool DisplayAlerts { get; set; }

        public Range ActiveCell
        {
            get
            {
                var sheet = (Worksheet)ActiveSheet;
                // Only the top-left cell of the last selection counts, and any other sheet reports
                // A1, while Excel keeps a separate active cell for each sheet that can sit
                // anywhere in the selection.
                if (selection != null && selection.Sheet == sheet) return selection.Cell(selection.R1, selection.C1);
                return sheet?.Cells(1, 1);
            }
        }

        public bool Visible
        {
            get => visible;
            set
            {
                visible = value;
                if (!value) return;
                // What Excel would show is written where it can be read.
                foreach (var wb in open.Where(w => w.FullName == null))
                    wb.WriteTo(Path.Combine(Environment.CurrentDirectory, wb.Name + wb.Extension));
            }
        }

        public Range Range(object Cell1, object Cell2 = null)
        {
            var sheet = (Worksheet)ActiveSheet;
            var r = sheet.Range(Cell1);
            return Cell2 == null ? r : r.Union(sheet.Range(Cell2));
        }

        public Range Columns(object Index = null)
        {
            var sheet = (Worksheet)ActiveSheet;
            return sheet.Columns(Index);
        }

        public void Quit()
        {
            foreach (var wb in open.ToList()) wb.Close();
        }
    }

    public class Workbooks : IEnumerable
    {
        readonly Application app;
        internal Workbooks(Application app) { this.app = app; }

        public int Count => app.open.Count;

        /// <summary>A new workbook made from the template file (an unsaved copy, named after the template).</summary>
        public Workbook Add(object Template = null)
        {
            var path = (string)Template;
            var name = Path.GetFileNameWithoutExtension(path) + (app.open.Count + 1);
            return Register(new Workbook(app, path, name, null));
        }

        public Workbook Open(string Filename)
        {
            var full = Path.GetFullPath(Filename);
            return Register(new Workbook(app, full, Path.GetFileName(full), full));
        }

        Workbook Register(Workbook wb)
        {
            app.open.Add(wb);
            app.active = wb;
            return wb;
        }

        public IEnumerator GetEnumerator() => app.open.GetEnumerator();
    }

    public class WorksheetFunction
    {
        /// <summary>Counts the cells whose value equals the criteria (text compared ignoring case).</summary>
        public double CountIf(Range Arg1, object Arg2)
        {
            // Only equality is tested: Excel criteria forms such as ">5" or wildcards like "a*"
            // are compared here as plain text.
            return Arg1.AllCells().Count(c => Range.SameValue(c.Value, Arg2));
        }
    }

    public enum XlSheetVisibility { xlSheetVisible = -1, xlSheetHidden = 0, xlSheetVeryHidden = 2 }
    public enum XlSortOrder { xlAscending = 1, xlDescending = 2 }
    public enum XlYesNoGuess { xlGuess = 0, xlYes = 1, xlNo = 2 }
    public enum XlSortMethod { xlPinYin = 1, xlStroke = 2 }
    public enum Constants { xlBoth = 1 }
    public enum XlFindLookIn { xlFormulas = -4123, xlComments = -4144, xlValues = -4163 }
    public enum XlLookAt { xlWhole = 1, xlPart = 2 }
    public enum XlSearchOrder { xlByRows = 1, xlByColumns = 2 }
    public enum XlSearchDirection { xlNext = 1, xlPrevious = 2 }
    public enum XlPageBreakExtent { xlPageBreakFull = 1, xlPageBreakPartial = 2 }
}

namespace Microsoft.Office.Core
{
    public enum MsoDocProperties
    {
        msoPropertyTypeNumber = 1, msoPropertyTypeBoolean = 2, msoPropertyTypeDate = 3,
        msoPropertyTypeString = 4, msoPropertyTypeFloat = 5
    }
}
