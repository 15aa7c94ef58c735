// Stands in for Excel's Worksheet and Range (cells, values, colours, find, sort, widths) over an NPOI sheet.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using NPOI.SS.UserModel;
using NPOI.SS.Util;
using NPOI.XSSF.UserModel;

namespace Microsoft.Office.Interop.Excel
{
    public class Worksheet
    {
        internal readonly Workbook Parent;
        internal readonly ISheet Sheet;
        internal Worksheet(Workbook parent, ISheet sheet) { Parent = parent; Sheet = sheet; }

        int Index => Parent.Book.GetSheetIndex(Sheet);
        public string Name { get => Sheet.SheetName; set => Parent.Book.SetSheetName(Index, value); }

        public XlSheetVisibility Visible
        {
            get
            {
                return Parent.Book.IsSheetVeryHidden(Index) ? XlSheetVisibility.xlSheetVeryHidden
                     : Parent.Book.IsSheetHidden(Index) ? XlSheetVisibility.xlSheetHidden : XlSheetVisibility.xlSheetVisible;
            }
            set
            {
                Parent.Book.SetSheetHidden(Index, value == XlSheetVisibility.xlSheetVisible ? SheetState.Visible
                    : value == XlSheetVisibility.xlSheetHidden ? SheetState.Hidden : SheetState.VeryHidden);
            }
        }

        public void Activate() => Parent.Activate(this);

        public Range Cells(object RowIndex, object ColumnIndex) =>
            new Range(this, Convert.ToInt32(RowIndex), ColumnNumber(ColumnIndex), Convert.ToInt32(RowIndex), ColumnNumber(ColumnIndex));

        /// <summary>Columns("A") or Columns(1) is one whole column; Columns with no index is every used column.</summary>
        public Range Columns(object Index = null)
        {
            var used = UsedRange;
            // With no index this gives only the used columns, whereas Excel's Columns property
            // covers every column of the sheet.
            if (Index == null) return new Range(this, 1, used.C1, Excel.Range.MaxRow, used.C2);
            int c = ColumnNumber(Index);
            return new Range(this, 1, c, Excel.Range.MaxRow, c);
        }

        public Range UsedRange
        {
            get
            {
                int r1 = int.MaxValue, r2 = 0, c1 = int.MaxValue, c2 = 0;
                foreach (IRow row in Sheet)
                    foreach (var cell in row.Cells.Where(c => c.CellType != CellType.Blank || c.CellStyle.Index != 0))
                    {
                        r1 = Math.Min(r1, cell.RowIndex + 1); r2 = Math.Max(r2, cell.RowIndex + 1);
                        c1 = Math.Min(c1, cell.ColumnIndex + 1); c2 = Math.Max(c2, cell.ColumnIndex + 1);
                    }
                return r2 == 0 ? new Range(this, 1, 1, 1, 1) : new Range(this, r1, c1, r2, c2);
            }
        }

        /// <summary>An A1-style reference such as "B8" or "A2:L99".</summary>
        public Range Range(object Cell1)
        {
            if (Cell1 is Range given) return given;
            var parts = ((string)Cell1).Split(':');
            var a = new CellReference(parts[0]);
            var b = new CellReference(parts[parts.Length - 1]);
            return new Range(this, a.Row + 1, a.Col + 1, b.Row + 1, b.Col + 1);
        }

        static int ColumnNumber(object c) => c is string s ? CellReference.ConvertColStringToIndex(s) + 1 : Convert.ToInt32(c);
    }

    internal class FindSettings
    {
        public string What; public bool Whole, MatchCase, ByRows; public Range Within;
    }

    public class Range
    {
        internal const int MaxRow = 1048576;
        internal readonly Worksheet Sheet;
        internal readonly int R1, C1, R2, C2;

        internal Range(Worksheet sheet, int r1, int c1, int r2, int c2) { Sheet = sheet; R1 = r1; C1 = c1; R2 = r2; C2 = c2; }

        public int Row => R1;
        public int Column => C1;
        public int Count => (R2 - R1 + 1) * (C2 - C1 + 1);
        public Interior Interior => new Interior(this);
        public Font Font => new Font(this);

        internal Range Cell(int r, int c) => new Range(Sheet, r, c, r, c);
        internal Range Union(Range other) =>
            new Range(Sheet, Math.Min(R1, other.R1), Math.Min(C1, other.C1), Math.Max(R2, other.R2), Math.Max(C2, other.C2));

        /// <summary>The cells of the range that exist in the sheet, row by row.</summary>
        internal IEnumerable<Range> AllCells()
        {
            int last = Math.Min(R2, Sheet.Sheet.LastRowNum + 1);
            for (int r = R1; r <= last; r++)
                for (int c = C1; c <= C2; c++)
                    if (Sheet.Sheet.GetRow(r - 1)?.GetCell(c - 1) != null) yield return Cell(r, c);
        }

        ICell GetCell(bool create)
        {
            var row = Sheet.Sheet.GetRow(R1 - 1) ?? (create ? Sheet.Sheet.CreateRow(R1 - 1) : null);
            return row == null ? null : row.GetCell(C1 - 1) ?? (create ? row.CreateCell(C1 - 1) : null);
        }

        public object Value
        {
            get
            {
                // For a range of several cells this reads only the top-left cell, where Excel
                // returns a two-dimensional array; a formula with an error result also reads as
                // null.
                var cell = GetCell(false);
                if (cell == null) return null;
                var type = cell.CellType == CellType.Formula ? cell.CachedFormulaResultType : cell.CellType;
                switch (type)
                {
                    case CellType.String: return cell.StringCellValue;
                    case CellType.Boolean: return cell.BooleanCellValue;
                    case CellType.Numeric:
                        return DateUtil.IsCellDateFormatted(cell) ? (object)cell.DateCellValue : cell.NumericCellValue;
                    default: return null;
                }
            }
            set
            {
                for (int r = R1; r <= R2; r++)
                    for (int c = C1; c <= C2; c++)
                    {
                        var cell = Cell(r, c).GetCell(true);
                        switch (value)
                        {
                            case null: cell.SetBlank(); break;
                            case string s: cell.SetCellValue(s); break;
                            case bool b: cell.SetCellValue(b); break;
                            case DateTime d: cell.SetCellValue(d); break;
                            default: cell.SetCellValue(Convert.ToDouble(value)); break;
                        }
                    }
            }
        }

        /// <summary>
        /// Unlike Excel, where Value2 gives dates as serial numbers, this returns the same DateTime
        /// that Value does.
        /// </summary>
        public object Value2 { get => Value; set => Value = value; }

        internal int StyleColor(bool fill)
        {
            var style = GetCell(false)?.CellStyle;
            if (style == null) return fill ? 16777215 : 0;
            byte[] rgb;
            if (style is XSSFCellStyle xs)
                rgb = fill ? (xs.FillPattern == FillPattern.NoFill ? null : xs.FillForegroundXSSFColor?.RGB)
                           : ((XSSFFont)xs.GetFont()).GetXSSFColor()?.RGB;
            else
            {
                short index = fill ? (style.FillPattern == FillPattern.NoFill ? (short)-1 : style.FillForegroundColor)
                                   : style.GetFont(Sheet.Parent.Book).Color;
                var color = index < 0 ? null : ((NPOI.HSSF.UserModel.HSSFWorkbook)Sheet.Parent.Book).GetCustomPalette().GetColor(index);
                rgb = color?.RGB;
            }
            if (rgb == null) return fill ? 16777215 : 0;
            return rgb[0] | rgb[1] << 8 | rgb[2] << 16;
        }

        internal void SetStyleColor(bool fill, int color)
        {
            for (int r = R1; r <= R2; r++)
                for (int c = C1; c <= C2; c++)
                {
                    var cell = Cell(r, c).GetCell(true);
                    cell.CellStyle = Sheet.Parent.StyleWith(cell.CellStyle, fill, color);
                }
        }

        public void Select()
        {
            // The sheet is activated first, so selecting a range on an inactive sheet works here,
            // while Excel fails with an error.
            Sheet.Activate();
            Sheet.Parent.App.selection = this;
        }

        public void Activate() => Select();

        /// <summary>Sorts the rows of the range by up to two key columns (numbers before text, text ignoring case, blanks last).</summary>
        public void Sort(object Key1 = null, XlSortOrder Order1 = XlSortOrder.xlAscending, object Key2 = null, object Type = null,
                         XlSortOrder Order2 = XlSortOrder.xlAscending, object Key3 = null, XlSortOrder Order3 = XlSortOrder.xlAscending,
                         XlYesNoGuess Header = XlYesNoGuess.xlNo, object OrderCustom = null, object MatchCase = null,
                         object Orientation = null, object SortMethod = null)
        {
            // Only xlYes marks a header row, so xlGuess sorts the first row too; Type,
            // OrderCustom, MatchCase, Orientation and SortMethod are ignored, and rows are always
            // what gets sorted.
            int first = Header == XlYesNoGuess.xlYes ? R1 + 1 : R1;
            var keys = new[] { Tuple.Create(Key1, Order1), Tuple.Create(Key2, Order2), Tuple.Create(Key3, Order3) }
                .Where(k => k.Item1 != null)
                .Select(k => Tuple.Create((k.Item1 is Range kr ? kr : Sheet.Range(k.Item1)).C1, k.Item2 == XlSortOrder.xlDescending ? -1 : 1))
                .ToList();
            var rows = new List<object[]>();
            for (int r = first; r <= R2; r++)
                rows.Add(Enumerable.Range(C1, C2 - C1 + 1).Select(c => (object)Tuple.Create(Cell(r, c).Value, Cell(r, c).GetCell(false)?.CellStyle)).ToArray());
            Comparison<object[]> compare = (a, b) =>
            {
                foreach (var k in keys)
                {
                    int d = CompareValues(((Tuple<object, ICellStyle>)a[k.Item1 - C1]).Item1, ((Tuple<object, ICellStyle>)b[k.Item1 - C1]).Item1);
                    if (d != 0) return d * k.Item2;
                }
                return 0;
            };
            var sorted = rows.Select((row, i) => Tuple.Create(row, i)).ToList();
            sorted.Sort((a, b) => { int d = compare(a.Item1, b.Item1); return d != 0 ? d : a.Item2.CompareTo(b.Item2); });
            for (int i = 0; i < sorted.Count; i++)
                for (int c = C1; c <= C2; c++)
                {
                    var item = (Tuple<object, ICellStyle>)sorted[i].Item1[c - C1];
                    var target = Cell(first + i, c);
                    if (item.Item1 == null && item.Item2 == null && target.GetCell(false) == null) continue;
                    target.Value = item.Item1;
                    if (item.Item2 != null) target.GetCell(true).CellStyle = item.Item2;
                }
        }

        static int CompareValues(object a, object b)
        {
            // Booleans count as numbers and text goes by ordinal order ignoring case, while Excel
            // sorts logical values after text and orders text by its own collation.
            if (a == null || b == null) return a == null ? (b == null ? 0 : 1) : -1;
            bool na = !(a is string), nb = !(b is string);
            if (na != nb) return na ? -1 : 1;
            if (na) return Convert.ToDouble(a).CompareTo(Convert.ToDouble(b));
            return string.Compare((string)a, (string)b, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>Sets each column's width from its longest text.</summary>
        public void AutoFit()
        {
            int last = Math.Min(R2, Sheet.Sheet.LastRowNum + 1);
            for (int c = C1; c <= C2; c++)
            {
                int longest = 0;
                // Width comes from the character count plus two, not from measuring the text in
                // its font as Excel does.
                for (int r = R1; r <= last; r++) longest = Math.Max(longest, Convert.ToString(Cell(r, c).Value)?.Length ?? 0);
                if (longest > 0) Sheet.Sheet.SetColumnWidth(c - 1, Math.Min(255, longest + 2) * 256);
            }
        }

        public object ColumnWidth
        {
            get => Sheet.Sheet.GetColumnWidth(C1 - 1) / 256.0;
            set { for (int c = C1; c <= C2; c++) Sheet.Sheet.SetColumnWidth(c - 1, (int)(Convert.ToDouble(value) * 256)); }
        }

        /// <summary>The next cell after "After" (wrapping round) whose text holds (xlPart) or equals (xlWhole) What; Nothing if none.</summary>
        public Range Find(object What, object After = null, object LookIn = null, object LookAt = null, object SearchOrder = null,
                          XlSearchDirection SearchDirection = XlSearchDirection.xlNext, object MatchCase = null,
                          object MatchByte = null, object SearchFormat = null)
        {
            // LookIn, SearchDirection, MatchByte and SearchFormat are ignored, so the search
            // always runs forward over cell values; omitted options take fixed defaults instead of
            // Excel's remembered last settings.
            var find = new FindSettings
            {
                What = Convert.ToString(What),
                Whole = LookAt != null && (XlLookAt)Convert.ToInt32(LookAt) == XlLookAt.xlWhole,
                MatchCase = MatchCase is bool m && m,
                ByRows = SearchOrder == null || (XlSearchOrder)Convert.ToInt32(SearchOrder) == XlSearchOrder.xlByRows,
                Within = this
            };
            Sheet.Parent.App.lastFind = find;
            return FindFrom(find, After as Range);
        }

        public Range FindNext(object After = null)
        {
            var find = Sheet.Parent.App.lastFind;
            return find == null ? null : FindFrom(find, After as Range);
        }

        static Range FindFrom(FindSettings f, Range after)
        {
            var r = f.Within;
            var cells = r.AllCells().ToList();
            if (!f.ByRows) cells = cells.OrderBy(c => c.C1).ThenBy(c => c.R1).ToList();
            // With no After the search starts at the first cell, whereas Excel starts after the
            // top-left cell and checks it last.
            int start = after == null ? -1 : cells.FindIndex(c => c.R1 == after.R1 && c.C1 == after.C1);
            var pattern = Regex.Escape(f.What);
            var regex = new Regex(f.Whole ? "^" + pattern + "$" : pattern, f.MatchCase ? RegexOptions.None : RegexOptions.IgnoreCase);
            for (int i = 1; i <= cells.Count; i++)
            {
                var cell = cells[(start + i + cells.Count) % cells.Count];
                var text = Convert.ToString(cell.Value);
                if (text != null && regex.IsMatch(text)) return cell;
            }
            return null;
        }

        internal static bool SameValue(object cell, object criteria)
        {
            if (cell == null || criteria == null) return false;
            if (cell is string || criteria is string)
                return string.Equals(Convert.ToString(cell), Convert.ToString(criteria), StringComparison.OrdinalIgnoreCase);
            return Convert.ToDouble(cell) == Convert.ToDouble(criteria);
        }
    }

    public class Interior
    {
        readonly Range range;
        internal Interior(Range range) { this.range = range; }
        public object Color { get => range.StyleColor(true); set => range.SetStyleColor(true, Convert.ToInt32(value)); }
    }

    public class Font
    {
        readonly Range range;
        internal Font(Range range) { this.range = range; }
        public object Color { get => range.StyleColor(false); set => range.SetStyleColor(false, Convert.ToInt32(value)); }
    }
}
