// Stand-in for FarPoint Spread for Windows Forms (grid control; no package registry serves it).
// Written for this program: enums, styles and the cell store behind a sheet.
using System;
using System.Collections.Generic;
using System.Drawing;
using FarPoint.Win.Spread.CellType;

namespace FarPoint.Win.Spread
{
    public enum CellHorizontalAlignment { General, Left, Center, Right }
    public enum CellVerticalAlignment { General, Top, Center, Bottom }
    public enum GridLineType { None = 0, Flat = 1, Lowered = 3, Dashed = 4, BothFlat = 5, FlatThin = 6 }
    public enum GridLines { None, Horizontal, Vertical, Both }
    public enum OperationMode { Normal, ReadOnly, RowMode, MultiSelect, ExtendedSelect }
    [Flags] public enum SelectionBlockOptions { None = 0, Cells = 1, Rows = 2, Columns = 4 }
    public enum TabStripPolicy { AsNeeded, Always, Never }
    public enum TabStripPlacement { Top, Bottom }
    public enum ScrollBarPolicy { AsNeeded, Always, Never }
    public enum VerticalPosition { Nearest, Top, Bottom }
    public enum HorizontalPosition { Nearest, Left, Right }
    public enum TextTipPolicy { Off, Floating }
    public enum HeaderAutoText { Blank, Letters, Numbers }
    public enum CursorType { Default, LockedCell }
    public enum NoteIndicatorPosition { TopRight }

    /// <summary>Kind and colour of the lines between cells.</summary>
    [Serializable]
    public class GridLine
    {
        public GridLine(GridLineType type, Color color) { Type = type; Color = color; }
        internal readonly GridLineType Type;
        internal readonly Color Color;
    }

    /// <summary>
    /// A set of cell appearance settings. Named ones are registered with the control and referenced by
    /// StyleName; unnamed ones hold what was set on a cell, row, column or a whole area.
    /// </summary>
    [Serializable]
    public class NamedStyle
    {
        internal NamedStyle() { }
        public NamedStyle(string name) { Name = name; }
        internal readonly string Name;
        public string Parent { get; set; }
        public Color BackColor { get; set; } = Color.Empty;
        public Color ForeColor { get; set; } = Color.Empty;
        public Font Font { get; set; }
        public ICellType CellType { get; set; }
        public object Renderer { get; set; }
        public CellHorizontalAlignment HorizontalAlignment { get; set; }
        public CellVerticalAlignment VerticalAlignment { get; set; }
        internal IBorder Border;
        public VisualStyles VisualStyles { get; set; }
        public Color NoteIndicatorColor { get; set; }
        internal bool? locked;
        public bool Locked { get { return locked ?? false; } set { locked = value; } }
    }

    /// <summary>Appearance actually used for one cell after looking through the style layers.</summary>
    internal struct Look
    {
        public Color Back, Fore, NoteColor;
        public Font Font;
        public ICellType Type, Own;
        public CellHorizontalAlignment H;
        public CellVerticalAlignment V;
        public IBorder Border;
        public bool Locked;

        internal void Take(NamedStyle s)
        {
            if (s == null) return;
            if (Back.IsEmpty) Back = s.BackColor;
            if (Fore.IsEmpty) Fore = s.ForeColor;
            if (NoteColor.IsEmpty) NoteColor = s.NoteIndicatorColor;
            if (Font == null) Font = s.Font;
            if (Type == null) Type = s.CellType;
            if (H == CellHorizontalAlignment.General) H = s.HorizontalAlignment;
            if (V == CellVerticalAlignment.General) V = s.VerticalAlignment;
            if (Border == null) Border = s.Border;
        }
    }

    /// <summary>One row or column: size, visibility, style and binding.</summary>
    [Serializable]
    internal class Axis
    {
        public float Size = -1;
        public bool Visible = true, Resizable = true, AllowAutoSort;
        public NamedStyle Style, HeaderStyle;
        public string StyleName, DataField;
        public object Tag;
        public Color LockBackColor = Color.Empty;
        /// <summary>Style of this row or column in the data area, or in a header sharing it.</summary>
        public NamedStyle StyleOf(bool header, bool create)
        {
            if (header) return HeaderStyle ?? (create ? HeaderStyle = new NamedStyle() : null);
            return Style ?? (create ? Style = new NamedStyle() : null);
        }
    }

    /// <summary>What one cell holds.</summary>
    [Serializable]
    internal class CellData
    {
        public object Value;
        public NamedStyle Style;
        public string StyleName, Note, ParseFormatString;
        public IFormatProvider ParseFormatInfo;
        public int RowSpan = 1, ColumnSpan = 1;
        public object Tag;
        public NamedStyle GetStyle() { return Style ?? (Style = new NamedStyle()); }
    }

    /// <summary>Cells of one area (data area or a header) keyed by row and column.</summary>
    [Serializable]
    internal class Grid
    {
        public List<Axis> Rows, Cols;
        public Dictionary<long, CellData> Cells = new Dictionary<long, CellData>();
        public NamedStyle Default = new NamedStyle();
        public float DefaultRowHeight = 20, DefaultColWidth = 60;
        public Axis RowDefault = new Axis(), ColDefault = new Axis();

        /// <summary>True when the rows (row header) or columns (column header, footer) belong to the data area.</summary>
        public bool SharedRows, SharedCols;

        public Grid(List<Axis> rows, List<Axis> cols) { Rows = rows; Cols = cols; }

        static long Key(int r, int c) { return ((long)r << 24) | (uint)c; }

        public CellData Get(int r, int c, bool create)
        {
            CellData d;
            if (!Cells.TryGetValue(Key(r, c), out d) && create) Cells[Key(r, c)] = d = new CellData();
            return d;
        }

        /// <summary>Moves cells after inserting (n &gt; 0) or removing (n &lt; 0) rows or columns at index.</summary>
        public void Shift(bool rows, int at, int n)
        {
            var moved = new Dictionary<long, CellData>();
            foreach (var kv in Cells)
            {
                int r = (int)(kv.Key >> 24), c = (int)(kv.Key & 0xFFFFFF);
                int i = rows ? r : c;
                if (n < 0 && i >= at && i < at - n) continue;
                if (i >= at) i += n;
                moved[rows ? Key(i, c) : Key(r, i)] = kv.Value;
            }
            Cells = moved;
        }

        /// <summary>Puts rows (or columns) into a new order: index i takes the old index order[i].</summary>
        public void Reorder(bool rows, int[] order)
        {
            var back = new int[order.Length];
            for (int i = 0; i < order.Length; i++) back[order[i]] = i;
            var moved = new Dictionary<long, CellData>();
            foreach (var kv in Cells)
            {
                int r = (int)(kv.Key >> 24), c = (int)(kv.Key & 0xFFFFFF);
                if (rows && r < back.Length) r = back[r];
                if (!rows && c < back.Length) c = back[c];
                moved[Key(r, c)] = kv.Value;
            }
            Cells = moved;
        }

        public void Swap(int r1, int c1, int r2, int c2)
        {
            CellData a = Get(r1, c1, false), b = Get(r2, c2, false);
            Cells.Remove(Key(r1, c1)); Cells.Remove(Key(r2, c2));
            if (b != null) Cells[Key(r1, c1)] = b;
            if (a != null) Cells[Key(r2, c2)] = a;
        }

        public IEnumerable<KeyValuePair<Point, CellData>> Spans()
        {
            foreach (var kv in Cells)
                if (kv.Value.RowSpan > 1 || kv.Value.ColumnSpan > 1)
                    yield return new KeyValuePair<Point, CellData>(new Point((int)(kv.Key & 0xFFFFFF), (int)(kv.Key >> 24)), kv.Value);
        }

        public float RowSize(int r) { var a = r >= 0 && r < Rows.Count ? Rows[r] : null; return a == null || a.Size < 0 ? DefaultRowHeight : a.Size; }
        public float ColSize(int c) { var a = c >= 0 && c < Cols.Count ? Cols[c] : null; return a == null || a.Size < 0 ? DefaultColWidth : a.Size; }

        public static void Resize(List<Axis> list, int n)
        {
            while (list.Count < n) list.Add(new Axis());
            if (list.Count > n) list.RemoveRange(n, list.Count - n);
        }
    }
}
