// Stand-in for FarPoint Spread for Windows Forms (grid control; no package registry serves it).
// Written for this program: views on a sheet's cells, rows, columns and headers, and collections.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Win.Spread
{
    /// <summary>One cell or a block of cells; setting a property sets it on every cell of the block.</summary>
    public class Cell
    {
        readonly SheetView sheet; readonly Grid g;
        readonly int r1, c1, r2, c2;
        internal Cell(SheetView s, Grid grid, int row, int col, int row2, int col2)
        {
            sheet = s; g = grid; r1 = row; c1 = col; r2 = Math.Max(row, row2); c2 = Math.Max(col, col2);
        }

        IEnumerable<CellData> All()
        {
            for (int r = r1; r <= r2; r++) for (int c = c1; c <= c2; c++) yield return g.Get(r, c, true);
        }

        void Each(Action<CellData> set) { foreach (var d in All()) set(d); sheet.Invalidate(); }
        CellData First { get { return g.Get(r1, c1, false); } }

        public object Value
        {
            get { return First?.Value; }
            set
            {
                for (int r = r1; r <= r2; r++)
                    for (int c = c1; c <= c2; c++)
                    {
                        g.Get(r, c, true).Value = value;
                        if (g == sheet.data) sheet.WriteBack(r, c, value);
                    }
                sheet.Invalidate();
            }
        }

        public string Text
        {
            get { return sheet.LookAt(g, r1, c1).Type.Format(First?.Value); }
            set { Value = sheet.LookAt(g, r1, c1).Type.Parse(value); }
        }

        public object Tag { get { return First?.Tag; } set { Each(d => d.Tag = value); } }
        public string Note { get { return First?.Note; } set { Each(d => d.Note = value); } }
        public string StyleName { get { return First?.StyleName; } set { Each(d => d.StyleName = value); } }
        public int RowSpan { get { return First?.RowSpan ?? 1; } set { Each(d => d.RowSpan = Math.Max(1, value)); } }
        public int ColumnSpan { get { return First?.ColumnSpan ?? 1; } set { Each(d => d.ColumnSpan = Math.Max(1, value)); } }
        // Reading gives what the cell shows (its own setting, else its style, row, column or sheet default).
        Look Shown { get { return sheet.LookAt(g, r1, c1); } }
        // A cell gives back its own colour, else its named style's, row's or column's; the sheet's default counts as none (Empty)
        public Color BackColor
        {
            get
            {
                Color own = First?.Style?.BackColor ?? Color.Empty;
                if (own.IsEmpty && First?.StyleName != null) own = sheet.Owner?.NamedStyles.Find(First.StyleName)?.BackColor ?? Color.Empty;
                if (own.IsEmpty && r1 >= 0 && r1 < g.Rows.Count) own = g.Rows[r1].StyleOf(g.SharedRows, false)?.BackColor ?? Color.Empty;
                if (own.IsEmpty && c1 >= 0 && c1 < g.Cols.Count) own = g.Cols[c1].StyleOf(g.SharedCols, false)?.BackColor ?? Color.Empty;
                return own;
            }
            set { Each(d => d.GetStyle().BackColor = value); }
        }
        public Color ForeColor { get { return Shown.Fore; } set { Each(d => d.GetStyle().ForeColor = value); } }
        public Font Font { get { return Shown.Font; } set { Each(d => d.GetStyle().Font = value); } }
        public ICellType CellType { get { return Shown.Own; } set { Each(d => d.GetStyle().CellType = value); } }
        public IBorder Border { get { return Shown.Border; } set { Each(d => d.GetStyle().Border = value); } }
        public bool Locked { get { return Shown.Locked; } set { Each(d => d.GetStyle().Locked = value); } }
        public CellHorizontalAlignment HorizontalAlignment { get { return Shown.H; } set { Each(d => d.GetStyle().HorizontalAlignment = value); } }
        public CellVerticalAlignment VerticalAlignment { get { return Shown.V; } set { Each(d => d.GetStyle().VerticalAlignment = value); } }
        public string ParseFormatString { get { return First?.ParseFormatString; } set { Each(d => d.ParseFormatString = value); } }
        // Kept per cell; a cell without its own gets one on first use, as the designers change it in place
        public IFormatProvider ParseFormatInfo
        {
            get { var d = g.Get(r1, c1, true); return d.ParseFormatInfo ?? (d.ParseFormatInfo = (System.Globalization.NumberFormatInfo)System.Globalization.NumberFormatInfo.CurrentInfo.Clone()); }
            set { Each(d => d.ParseFormatInfo = value); }
        }
    }

    /// <summary>The cells of an area, by row and column.</summary>
    [Serializable]
    public class Cells
    {
        readonly SheetView sheet; readonly Grid g;
        internal Cells(SheetView s, Grid grid) { sheet = s; g = grid; }
        public Cell this[int row, int column] { get { return Get(row, column); } }
        public Cell this[int row, int column, int row2, int column2] { get { return Get(row, column, row2, column2); } }
        public Cell Get(int row, int column) { return new Cell(sheet, g, row, column, row, column); }
        Cell Get(int row, int column, int row2, int column2) { return new Cell(sheet, g, row, column, row2, column2); }
    }

    /// <summary>One column, a run of columns, or the defaults for all columns.</summary>
    public class Column
    {
        internal const int Def = int.MinValue;
        readonly SheetView sheet; readonly Grid g; readonly int c1, c2;
        internal Column(SheetView s, Grid grid, int col, int col2) { sheet = s; g = grid; c1 = col; c2 = Math.Max(col, col2); }

        IEnumerable<Axis> All()
        {
            if (c1 == Def) { yield return g.ColDefault; yield break; }
            for (int c = Math.Max(0, c1); c <= c2 && c < g.Cols.Count; c++) yield return g.Cols[c];
        }
        void Each(Action<Axis> set) { foreach (var a in All()) set(a); sheet.Invalidate(); }
        Axis First { get { return c1 == Def ? g.ColDefault : c1 >= 0 && c1 < g.Cols.Count ? g.Cols[c1] : new Axis(); } }

        public float Width
        {
            get { return c1 == Def ? g.DefaultColWidth : g.ColSize(c1); }
            set { if (c1 == Def) g.DefaultColWidth = value; else Each(a => a.Size = Math.Max(0, value)); }
        }
        /// <summary>Header text of the column (bottom header row).</summary>
        public string Label
        {
            get { return c1 == Def ? null : Convert.ToString(sheet.colHdr.Get(sheet.hdrRows.Count - 1, c1, false)?.Value); }
            set { for (int c = Math.Max(0, c1); c <= c2; c++) sheet.colHdr.Get(Math.Max(0, sheet.hdrRows.Count - 1), c, true).Value = value; sheet.Invalidate(); }
        }
        public bool Visible { get { return First.Visible; } set { Each(a => a.Visible = value); } }
        public bool Resizable { get { return First.Resizable; } set { Each(a => a.Resizable = value); } }
        public bool AllowAutoSort { get { return First.AllowAutoSort; } set { Each(a => a.AllowAutoSort = value); } }
        public string DataField { get { return First.DataField; } set { Each(a => a.DataField = value); } }
        public string StyleName { get { return First.StyleName; } set { Each(a => a.StyleName = value); } }
        public Color LockBackColor { get { return First.LockBackColor; } set { Each(a => a.LockBackColor = value); } }
        public bool Locked { get { return First.StyleOf(g.SharedCols, false)?.Locked ?? false; } set { Each(a => a.StyleOf(g.SharedCols, true).Locked = value); } }
        public Color BackColor { get { return First.StyleOf(g.SharedCols, false)?.BackColor ?? Color.Empty; } set { Each(a => a.StyleOf(g.SharedCols, true).BackColor = value); } }
        public Color ForeColor { get { return First.StyleOf(g.SharedCols, false)?.ForeColor ?? Color.Empty; } set { Each(a => a.StyleOf(g.SharedCols, true).ForeColor = value); } }
        public ICellType CellType { get { return First.StyleOf(g.SharedCols, false)?.CellType; } set { Each(a => a.StyleOf(g.SharedCols, true).CellType = value); } }
        public CellHorizontalAlignment HorizontalAlignment { get { return First.StyleOf(g.SharedCols, false)?.HorizontalAlignment ?? 0; } set { Each(a => a.StyleOf(g.SharedCols, true).HorizontalAlignment = value); } }
        public CellVerticalAlignment VerticalAlignment { get { return First.StyleOf(g.SharedCols, false)?.VerticalAlignment ?? 0; } set { Each(a => a.StyleOf(g.SharedCols, true).VerticalAlignment = value); } }
        public NoteIndicatorPosition NoteIndicatorPosition { get; set; }
        /// <summary>
        /// Only stored here, and nothing in this stub reads it back; in Spread the column's
        /// VisualStyles setting changes how its cells are drawn.
        /// </summary>
        public VisualStyles VisualStyles { get; set; }

        /// <summary>Width that shows the widest text of the column, header included.</summary>
        public float GetPreferredWidth()
        {
            if (c1 == Def) return g.DefaultColWidth;
            float w = 0;
            using (var bmp = new Bitmap(1, 1))
            using (var gr = Graphics.FromImage(bmp))
            {
                Font f = sheet.Owner?.Font ?? Control.DefaultFont;
                for (int r = 0; r < g.Rows.Count; r++)
                {
                    var look = sheet.LookAt(g, r, c1);
                    w = Math.Max(w, TextRenderer.MeasureText(gr, look.Type.Format(g.Get(r, c1, false)?.Value), look.Font ?? f).Width);
                }
                w = Math.Max(w, TextRenderer.MeasureText(gr, Label ?? "", f).Width);
            }
            return w + 4;
        }
    }

    /// <summary>One row, a run of rows, or the defaults for all rows.</summary>
    public class Row
    {
        internal const int Def = int.MinValue;
        readonly SheetView sheet; readonly Grid g; readonly int r1, r2;
        internal Row(SheetView s, Grid grid, int row, int row2) { sheet = s; g = grid; r1 = row; r2 = Math.Max(row, row2); }

        IEnumerable<Axis> All()
        {
            if (r1 == Def) { yield return g.RowDefault; yield break; }
            for (int r = Math.Max(0, r1); r <= r2 && r < g.Rows.Count; r++) yield return g.Rows[r];
        }
        void Each(Action<Axis> set) { foreach (var a in All()) set(a); sheet.Invalidate(); }
        Axis First { get { return r1 == Def ? g.RowDefault : r1 >= 0 && r1 < g.Rows.Count ? g.Rows[r1] : new Axis(); } }

        public float Height
        {
            get { return r1 == Def ? g.DefaultRowHeight : g.RowSize(r1); }
            set { if (r1 == Def) g.DefaultRowHeight = value; else Each(a => a.Size = Math.Max(0, value)); }
        }
        /// <summary>Header text of the row (right-most row header column).</summary>
        public string Label
        {
            get { return r1 == Def ? null : Convert.ToString(sheet.rowHdr.Get(r1, sheet.hdrCols.Count - 1, false)?.Value); }
            set { for (int r = Math.Max(0, r1); r <= r2; r++) sheet.rowHdr.Get(r, Math.Max(0, sheet.hdrCols.Count - 1), true).Value = value; sheet.Invalidate(); }
        }
        public bool Visible { get { return First.Visible; } set { Each(a => a.Visible = value); } }
        public bool Resizable { get { return First.Resizable; } set { Each(a => a.Resizable = value); } }
        public bool Locked { get { return First.StyleOf(g.SharedRows, false)?.Locked ?? false; } set { Each(a => a.StyleOf(g.SharedRows, true).Locked = value); } }
        public Color BackColor { get { return First.StyleOf(g.SharedRows, false)?.BackColor ?? Color.Empty; } set { Each(a => a.StyleOf(g.SharedRows, true).BackColor = value); } }
        public Color ForeColor { get { return First.StyleOf(g.SharedRows, false)?.ForeColor ?? Color.Empty; } set { Each(a => a.StyleOf(g.SharedRows, true).ForeColor = value); } }
        public Font Font { get { return First.StyleOf(g.SharedRows, false)?.Font; } set { Each(a => a.StyleOf(g.SharedRows, true).Font = value); } }
        public CellVerticalAlignment VerticalAlignment { get { return First.StyleOf(g.SharedRows, false)?.VerticalAlignment ?? 0; } set { Each(a => a.StyleOf(g.SharedRows, true).VerticalAlignment = value); } }
        /// <summary>
        /// Only stored here, and nothing in this stub reads it back; in Spread the row's
        /// VisualStyles setting changes how its cells are drawn.
        /// </summary>
        public VisualStyles VisualStyles { get; set; }
    }

    [Serializable]
    public class Columns
    {
        readonly SheetView sheet; readonly Grid g;
        internal Columns(SheetView s, Grid grid) { sheet = s; g = grid; }
        public int Count { get { return g.Cols.Count; } set { if (g.Cols == sheet.cols) sheet.ColumnCount = value; else Grid.Resize(g.Cols, value); } }
        public Column Default { get { return new Column(sheet, g, Column.Def, Column.Def); } }
        public Column this[int column] { get { return Get(column); } }
        public Column this[int column, int column2] { get { return Get(column, column2); } }
        public Column Get(int column) { return new Column(sheet, g, column, column); }
        Column Get(int column, int column2) { return new Column(sheet, g, column, column2); }
        public void Add(int column, int count) { sheet.AddColumns(column, count); }
        public void Remove(int column, int count) { sheet.RemoveColumns(column, count); }
        public void Clear() { sheet.ColumnCount = 0; }
    }

    /// <summary>
    /// In this stub the row collection offers no Add or Remove; in Spread, Rows has Add(row, count)
    /// and Remove(row, count), which insert or delete rows. Here rows change only through Count or
    /// the sheet's own row methods.
    /// </summary>
    [Serializable]
    public class Rows
    {
        readonly SheetView sheet; readonly Grid g;
        internal Rows(SheetView s, Grid grid) { sheet = s; g = grid; }
        public int Count { get { return g.Rows.Count; } set { if (g.Rows == sheet.rows) sheet.RowCount = value; else Grid.Resize(g.Rows, value); } }
        public Row Default { get { return new Row(sheet, g, Row.Def, Row.Def); } }
        public Row this[int row] { get { return Get(row); } }
        public Row Get(int row) { return new Row(sheet, g, row, row); }
    }

    /// <summary>The header rows above the columns (also used for the column footer).</summary>
    [Serializable]
    public class ColumnHeader
    {
        readonly SheetView sheet; readonly Grid g;
        internal ColumnHeader(SheetView s, Grid grid, bool visible)
        {
            sheet = s; g = grid; Visible = visible; Cells = new Cells(s, g); Columns = new Columns(s, g); Rows = new Rows(s, g);
        }
        public Cells Cells { get; }
        public Columns Columns { get; }
        public Rows Rows { get; }
        public bool Visible { get; set; }
        public int RowCount { get { return g.Rows.Count; } set { Grid.Resize(g.Rows, Math.Max(0, value)); sheet.Invalidate(); } }
        public NamedStyle DefaultStyle { get { return g.Default; } set { g.Default = value ?? new NamedStyle(); } }
        public HeaderAutoText AutoText { get; set; } = HeaderAutoText.Letters;
        public GridLine HorizontalGridLine { get; set; }
        public GridLine VerticalGridLine { get; set; }
    }

    /// <summary>The header columns left of the rows.</summary>
    [Serializable]
    public class RowHeader
    {
        readonly SheetView sheet; readonly Grid g;
        internal RowHeader(SheetView s, Grid grid) { sheet = s; g = grid; Cells = new Cells(s, g); Columns = new Columns(s, g); Rows = new Rows(s, g); }
        public Cells Cells { get; }
        public Columns Columns { get; }
        public Rows Rows { get; }
        public bool Visible { get; set; } = true;
        public int ColumnCount { get { return g.Cols.Count; } set { Grid.Resize(g.Cols, Math.Max(0, value)); sheet.Invalidate(); } }
        public NamedStyle DefaultStyle { get { return g.Default; } set { g.Default = value ?? new NamedStyle(); } }
        public GridLine HorizontalGridLine { get; set; }
        public GridLine VerticalGridLine { get; set; }
    }

    [Serializable]
    public class SheetModels
    {
        internal SheetModels(SheetView s) { Selection = new DefaultSheetSelectionModel(s); }
        public ISheetSelectionModel Selection { get; }
    }

    public class NamedStyleCollection
    {
        readonly List<NamedStyle> list = new List<NamedStyle>();
        internal Action Changed;
        public int Add(NamedStyle style)
        {
            list.RemoveAll(s => s.Name == style.Name);
            list.Add(style); Changed?.Invoke();
            return list.Count - 1;
        }
        public void AddRange(NamedStyle[] styles) { foreach (var s in styles) Add(s); }
        public NamedStyle Find(string name) { return list.FirstOrDefault(s => string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase)); }
    }

    public class SheetViewCollection
    {
        readonly FpSpread owner;
        readonly List<SheetView> list = new List<SheetView>();
        internal SheetViewCollection(FpSpread o) { owner = o; }
        public int Count { get { return list.Count; } }
        public SheetView this[int index] { get { return list[index]; } }
        public int Add(SheetView sheet) { sheet.Owner = owner; list.Add(sheet); owner.SheetsChanged(); return list.Count - 1; }
        public void AddRange(SheetView[] sheets) { foreach (var s in sheets) Add(s); }
        public void RemoveAt(int index) { list.RemoveAt(index); owner.SheetsChanged(); }
        internal int IndexOf(SheetView sheet) { return list.IndexOf(sheet); }
    }
}

namespace FarPoint.Win.Spread.Model
{
    public enum ReferenceStyle { A1, R1C1 }
    public enum SelectionPolicy { Single, MultiRange }
    public enum SelectionUnit { Cell, Row }

    /// <summary>A block of cells; -1 for Row or Column means all rows or all columns.</summary>
    [Serializable]
    public class CellRange
    {
        public CellRange(int row, int column, int rowCount, int columnCount) { Row = row; Column = column; RowCount = rowCount; ColumnCount = columnCount; }
        public int Row { get; }
        public int RowCount { get; }
        /// <summary>
        /// In this stub, code outside the library cannot read Column and ColumnCount, unlike in
        /// Spread, where a CellRange exposes Row, Column, RowCount and ColumnCount alike.
        /// </summary>
        internal readonly int Column, ColumnCount;
        internal bool Contains(int r, int c)
        {
            return (Row < 0 || r >= Row && r < Row + RowCount) && (Column < 0 || c >= Column && c < Column + ColumnCount);
        }
        internal bool Covers(CellRange o)
        {
            return (Row < 0 || o.Row >= Row && o.Row + o.RowCount <= Row + RowCount) && (Column < 0 || o.Column >= Column && o.Column + o.ColumnCount <= Column + ColumnCount);
        }
    }

    /// <summary>
    /// In this stub the interface has only these three members. In Spread, ISheetSelectionModel
    /// also declares AddSelection, SetSelection and IsSelected, among others. Here those methods
    /// exist only on DefaultSheetSelectionModel and cannot be called through the interface.
    /// </summary>
    public interface ISheetSelectionModel
    {
        SelectionPolicy SelectionPolicy { get; set; }
        SelectionUnit SelectionUnit { get; set; }
        void ClearSelection();
    }

    /// <summary>The selected blocks of a sheet.</summary>
    [Serializable]
    internal class DefaultSheetSelectionModel : ISheetSelectionModel
    {
        readonly SheetView sheet;
        internal readonly List<CellRange> Ranges = new List<CellRange>();
        internal DefaultSheetSelectionModel(SheetView s) { sheet = s; }
        public SelectionPolicy SelectionPolicy { get; set; } = SelectionPolicy.MultiRange;
        public SelectionUnit SelectionUnit { get; set; } = SelectionUnit.Cell;

        public void AddSelection(int row, int column, int rowCount, int columnCount)
        {
            if (SelectionPolicy != SelectionPolicy.MultiRange) Ranges.Clear();
            if (SelectionPolicy == SelectionPolicy.Single) { rowCount = Math.Min(rowCount, 1); columnCount = Math.Min(columnCount, 1); }
            if (SelectionUnit == SelectionUnit.Row) { column = -1; columnCount = -1; }
            Ranges.Add(new CellRange(row, column, rowCount, columnCount));
            sheet.Invalidate();
        }
        public void SetSelection(int row, int column, int rowCount, int columnCount) { Ranges.Clear(); AddSelection(row, column, rowCount, columnCount); }
        public void ClearSelection() { Ranges.Clear(); sheet.Invalidate(); }
        public bool IsSelected(int row, int column) { return Ranges.Any(r => r.Contains(row, column)); }
    }
}
