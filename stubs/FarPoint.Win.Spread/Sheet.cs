// Stand-in for FarPoint Spread for Windows Forms (grid control; no package registry serves it).
// Written for this program: the sheet (cells, rows, columns, headers, selection, binding, sorting).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Win.Spread
{
    /// <summary>One sheet of the grid: a data area with column and row headers.</summary>
    [Serializable]
    public class SheetView : ISupportInitialize
    {
        [NonSerialized] internal FpSpread Owner;
        internal List<Axis> rows = new List<Axis>(), cols = new List<Axis>(), hdrRows = new List<Axis>(), hdrCols = new List<Axis>(), footRows = new List<Axis>();
        internal Grid data, colHdr, rowHdr, colFoot;
        internal int activeRow, activeCol;
        internal int topRow, leftCol;
        internal readonly List<KeyValuePair<CellRange, IBorder>> outlines = new List<KeyValuePair<CellRange, IBorder>>(), insides = new List<KeyValuePair<CellRange, IBorder>>();
        /// <summary>The bound table while rows still match it one to one (edits are written back).</summary>
        [NonSerialized] internal DataTable boundTable;

        public SheetView() { Reset(); }

        public void BeginInit() { }
        public void EndInit() { }

        /// <summary>Back to one empty 3 x 3 sheet with default look.</summary>
        public void Reset()
        {
            rows.Clear(); cols.Clear(); hdrRows.Clear(); hdrCols.Clear(); footRows.Clear(); outlines.Clear(); insides.Clear();
            Grid.Resize(hdrRows, 1); Grid.Resize(hdrCols, 1);
            data = new Grid(rows, cols);
            colHdr = new Grid(hdrRows, cols);
            colHdr.SharedCols = true;
            rowHdr = new Grid(rows, hdrCols) { DefaultColWidth = 35, SharedRows = true };
            colFoot = new Grid(footRows, cols) { SharedCols = true };
            colHdr.Default.BackColor = rowHdr.Default.BackColor = SystemColors.Control;
            colHdr.Default.HorizontalAlignment = rowHdr.Default.HorizontalAlignment = CellHorizontalAlignment.Center;
            colHdr.Default.VerticalAlignment = rowHdr.Default.VerticalAlignment = CellVerticalAlignment.Center;
            Cells = new Cells(this, data); Rows = new Rows(this, data); Columns = new Columns(this, data);
            ColumnHeader = new ColumnHeader(this, colHdr, true);
            RowHeader = new RowHeader(this, rowHdr);
            ColumnFooter = new ColumnHeader(this, colFoot, false);
            Models = new SheetModels(this);
            RowCount = 3; ColumnCount = 3;
            activeRow = activeCol = topRow = leftCol = 0;
            OperationMode = OperationMode.Normal;
            Visible = true;
            Protect = true;
            GrayAreaBackColor = SystemColors.AppWorkspace;
            SelectionBackColor = Color.FromArgb(80, SystemColors.Highlight);
            SelectionForeColor = Color.Empty;
            HorizontalGridLine = VerticalGridLine = new GridLine(GridLineType.Flat, Color.FromArgb(200, 200, 200));
            AutoGenerateColumns = true;
            FrozenColumnCount = FrozenRowCount = FrozenTrailingRowCount = 0;
        }

        internal void Invalidate() { Owner?.SheetChanged(); }

        #region Size and content
        public string SheetName { get; set; } = "Sheet1";
        public bool Visible { get; set; }
        public bool Protect { get; set; }
        public Cells Cells { get; private set; }
        public Rows Rows { get; private set; }
        public Columns Columns { get; private set; }
        public ColumnHeader ColumnHeader { get; private set; }
        public RowHeader RowHeader { get; private set; }
        public ColumnHeader ColumnFooter { get; private set; }
        public SheetModels Models { get; private set; }
        public NamedStyle DefaultStyle { get { return data.Default; } set { data.Default = value ?? new NamedStyle(); Invalidate(); } }

        public int RowCount
        {
            get { return rows.Count; }
            set { Grid.Resize(rows, Math.Max(0, value)); Trim(true); }
        }

        public int ColumnCount
        {
            get { return cols.Count; }
            set { Grid.Resize(cols, Math.Max(0, value)); Trim(false); }
        }

        void Trim(bool isRows)
        {
            int n = isRows ? rows.Count : cols.Count;
            foreach (var g in isRows ? new[] { data, rowHdr } : new[] { data, colHdr, colFoot })
                foreach (var k in g.Cells.Keys.Where(k => (isRows ? (int)(k >> 24) : (int)(k & 0xFFFFFF)) >= n).ToList()) g.Cells.Remove(k);
            if (isRows) { if (activeRow >= n) activeRow = Math.Max(0, n - 1); if (topRow >= n) topRow = 0; }
            else { if (activeCol >= n) activeCol = Math.Max(0, n - 1); if (leftCol >= n) leftCol = 0; }
            Invalidate();
        }

        public void AddRows(int row, int count)
        {
            if (count <= 0) return;
            row = Math.Min(Math.Max(0, row), rows.Count);
            bool append = row == rows.Count;
            rows.InsertRange(row, Enumerable.Range(0, count).Select(i => new Axis()));
            if (!append) { data.Shift(true, row, count); rowHdr.Shift(true, row, count); }
            boundTable = null;
            Invalidate();
        }

        public void AddColumns(int column, int count)
        {
            if (count <= 0) return;
            column = Math.Min(Math.Max(0, column), cols.Count);
            cols.InsertRange(column, Enumerable.Range(0, count).Select(i => new Axis()));
            data.Shift(false, column, count); colHdr.Shift(false, column, count); colFoot.Shift(false, column, count);
            Invalidate();
        }

        public void RemoveColumns(int column, int count)
        {
            count = Math.Min(count, cols.Count - column);
            if (column < 0 || count <= 0) return;
            cols.RemoveRange(column, count);
            data.Shift(false, column, -count); colHdr.Shift(false, column, -count); colFoot.Shift(false, column, -count);
            Trim(false);
        }

        /// <summary>Draws a border around the outside of a block of cells.</summary>
        public void SetOutlineBorder(CellRange range, IBorder border) { SetBorder(outlines, range, border); }

        /// <summary>Draws lines between the cells of a block: the border's left side between columns, its top side between rows.</summary>
        public void SetInsideBorder(CellRange range, ComplexBorder border) { SetBorder(insides, range, border); }

        void SetBorder(List<KeyValuePair<CellRange, IBorder>> list, CellRange range, IBorder border)
        {
            list.RemoveAll(o => o.Key.Row == range.Row && o.Key.Column == range.Column && o.Key.RowCount == range.RowCount && o.Key.ColumnCount == range.ColumnCount);
            if (border != null) list.Add(new KeyValuePair<CellRange, IBorder>(range, border));
            Invalidate();
        }

        /// <summary>Moves a column (its cells, header and settings) to another index.</summary>
        public void MoveColumn(int fromIndex, int toIndex, bool moveData)
        {
            // The moveData argument is ignored here: cells, header and footer cells and column
            // settings always move together. In FarPoint Spread, moveData chooses whether the cell
            // data moves with the column.
            if (fromIndex == toIndex || fromIndex < 0 || toIndex < 0 || fromIndex >= cols.Count || toIndex >= cols.Count) return;
            var order = Enumerable.Range(0, cols.Count).ToList();
            order.RemoveAt(fromIndex); order.Insert(toIndex, fromIndex);
            var old = cols.ToList();
            for (int i = 0; i < order.Count; i++) cols[i] = old[order[i]];
            foreach (var g in new[] { data, colHdr, colFoot }) g.Reorder(false, order.ToArray());
            if (activeCol == fromIndex) activeCol = toIndex;
            Invalidate();
        }

        /// <summary>Exchanges two blocks of cells; -1 for a column (row) means whole rows (columns).</summary>
        public void SwapRange(int fromRow, int fromColumn, int toRow, int toColumn, int rowCount, int columnCount, bool dataOnly)
        {
            bool wholeRows = fromColumn < 0, wholeCols = fromRow < 0;
            int rn = wholeCols ? RowCount : rowCount, cn = wholeRows ? ColumnCount : columnCount;
            for (int i = 0; i < rn; i++)
                for (int j = 0; j < cn; j++)
                {
                    int r1 = wholeCols ? i : fromRow + i, r2 = wholeCols ? i : toRow + i, c1 = wholeRows ? j : fromColumn + j, c2 = wholeRows ? j : toColumn + j;
                    if (dataOnly)
                    {
                        CellData a = data.Get(r1, c1, true), b = data.Get(r2, c2, true);
                        object v = a.Value; a.Value = b.Value; b.Value = v;
                    }
                    else data.Swap(r1, c1, r2, c2);
                }
            if (!dataOnly && wholeRows)
                for (int i = 0; i < rn; i++)
                {
                    var t = rows[fromRow + i]; rows[fromRow + i] = rows[toRow + i]; rows[toRow + i] = t;
                    for (int c = 0; c < hdrCols.Count; c++) rowHdr.Swap(fromRow + i, c, toRow + i, c);
                }
            Invalidate();
        }
        #endregion

        #region Look
        public OperationMode OperationMode { get; set; }
        public ReferenceStyle ReferenceStyle { get; set; }
        public Color GrayAreaBackColor { get; set; }
        public Color SelectionBackColor { get; set; }
        public Color SelectionForeColor { get; set; }
        public GridLine HorizontalGridLine { get; set; }
        public GridLine VerticalGridLine { get; set; }
        public int FrozenColumnCount { get; set; }
        public int FrozenRowCount { get; set; }
        public int FrozenTrailingRowCount { get; set; }
        public VisualStyles VisualStyles { get; set; }

        // Parts of the sheet this grid does not show; kept so the designer code can set them.
        public SheetArea FilterBar { get; } = new SheetArea();
        public SheetArea SheetCorner { get; } = new SheetArea();
        public NotesContainer NotesContainer { get; } = new NotesContainer();
        /// <summary>Notes show as tips over their cells here, so a note's box has no place to go.</summary>
        public void SetNoteBounds(int row, int column, int x, int y, int width, int height) { }
        public NamedStyle SheetCornerStyle { get; set; } = new NamedStyle();
        public NamedStyle ColumnFooterSheetCornerStyle { get; set; } = new NamedStyle();
        public NamedStyle FilterBarHeaderStyle { get; set; } = new NamedStyle();
        public GridLine SheetCornerHorizontalGridLine { get; set; }
        public GridLine SheetCornerVerticalGridLine { get; set; }
        public GridLine ColumnFooterSheetCornerHorizontalGridLine { get; set; }
        public GridLine ColumnFooterSheetCornerVerticalGridLine { get; set; }
        public GridLine FilterBarHeaderHorizontalGridLine { get; set; }
        public GridLine FilterBarHeaderVerticalGridLine { get; set; }

        /// <summary>A skin sets the sheet's colours and grid lines at once.</summary>
        public SheetSkin ActiveSkin
        {
            get { return skin; }
            set { skin = value; value?.Apply(this); Invalidate(); }
        }
        SheetSkin skin;
        #endregion

        #region Active cell and selection
        public int ActiveRowIndex { get { return activeRow; } set { SetActiveCell(value, activeCol); } }
        public int ActiveColumnIndex { get { return activeCol; } set { SetActiveCell(activeRow, value); } }
        public Cell ActiveCell { get { return Cells[activeRow, activeCol]; } }

        public void SetActiveCell(int row, int column) { SetActiveCell(row, column, true); }

        public void SetActiveCell(int row, int column, bool clearSelection)
        {
            Owner?.EndEdit(true);
            activeRow = Math.Max(0, Math.Min(row, Math.Max(0, RowCount - 1)));
            activeCol = Math.Max(0, Math.Min(column, Math.Max(0, ColumnCount - 1)));
            if (clearSelection) Models.Selection.ClearSelection();
            Owner?.ActiveCellMoved();
            Invalidate();
        }

        internal DefaultSheetSelectionModel Sel { get { return (DefaultSheetSelectionModel)Models.Selection; } }
        public SelectionPolicy SelectionPolicy { get { return Models.Selection.SelectionPolicy; } set { Models.Selection.SelectionPolicy = value; } }
        public SelectionUnit SelectionUnit { get { return Models.Selection.SelectionUnit; } set { Models.Selection.SelectionUnit = value; } }
        public void AddSelection(int row, int column, int rowCount, int columnCount) { Sel.AddSelection(row, column, rowCount, columnCount); }
        // As the grid gives them: largest first, a range lying wholly inside a larger one left out
        public CellRange[] GetSelections()
        {
            var big = Sel.Ranges.OrderByDescending(r => (long)(r.Row < 0 ? RowCount : r.RowCount) * (r.Column < 0 ? ColumnCount : r.ColumnCount)).ToList();
            return big.Where((r, i) => !big.Take(i).Any(o => o.Covers(r))).ToArray();
        }

        /// <summary>The cell type the cell shows with (its own, else its style's, row's, column's or the sheet's).</summary>
        public ICellType GetCellType(int row, int column) { return LookAt(data, row, column).Type; }

        internal bool IsSelected(int r, int c)
        {
            if (OperationMode == OperationMode.RowMode) return r == activeRow;
            return Sel.Ranges.Any(s => s.Contains(r, c));
        }
        #endregion

        #region Data binding and sorting
        public bool AutoGenerateColumns { get; set; }
        public bool DataAutoSizeColumns { get; set; } = true;
        public bool DataAutoCellTypes { get; set; } = true;

        /// <summary>Binds a DataTable (or DataView, or a DataSet's first table): each row a sheet row, each column by DataField.</summary>
        public object DataSource
        {
            get { return dataSource; }
            set
            {
                dataSource = value;
                // Unlike FarPoint Spread, which stays bound to its source and follows later
                // changes to it, this stub copies the values into the cells once. A DataView is
                // turned into a new table by ToTable, so edits are written back to that copy and
                // never reach the view.
                DataTable t = value as DataTable ?? (value as DataView)?.ToTable() ?? ((value as DataSet)?.Tables.Count > 0 ? ((DataSet)value).Tables[0] : null);
                boundTable = null;
                if (t == null) { if (value == null) RowCount = 0; return; }
                if (AutoGenerateColumns)
                {
                    ColumnCount = t.Columns.Count;
                    for (int c = 0; c < t.Columns.Count; c++) { cols[c].DataField = t.Columns[c].ColumnName; Columns[c].Label = t.Columns[c].ColumnName; }
                }
                RowCount = 0;
                RowCount = t.Rows.Count;
                for (int c = 0; c < cols.Count; c++)
                {
                    int i = string.IsNullOrEmpty(cols[c].DataField) ? -1 : t.Columns.IndexOf(cols[c].DataField);
                    if (i < 0) continue;
                    for (int r = 0; r < t.Rows.Count; r++) data.Get(r, c, true).Value = t.Rows[r][i];
                }
                boundTable = t;
                if (DataAutoSizeColumns) for (int c = 0; c < cols.Count; c++) Columns[c].Width = Columns[c].GetPreferredWidth();
                Invalidate();
            }
        }
        [NonSerialized] object dataSource;

        internal void WriteBack(int row, int column, object value)
        {
            if (boundTable == null || row >= boundTable.Rows.Count || column >= cols.Count) return;
            int i = string.IsNullOrEmpty(cols[column].DataField) ? -1 : boundTable.Columns.IndexOf(cols[column].DataField);
            if (i < 0) return;
            try { boundTable.Rows[row][i] = value ?? DBNull.Value; } catch (ArgumentException) { } catch (FormatException) { } catch (InvalidCastException) { }
        }

        /// <summary>Sorts all rows by the values in one column.</summary>
        internal void SortRows(int column, bool ascending)
        {
            var cmp = Comparer<object>.Create(CompareValues);
            int[] order = Enumerable.Range(0, rows.Count)
                .OrderBy(r => data.Get(r, column, false)?.Value, ascending ? cmp : Comparer<object>.Create((a, b) => CompareValues(b, a)))
                .ToArray();
            var old = rows.ToList();
            for (int i = 0; i < order.Length; i++) rows[i] = old[order[i]];
            data.Reorder(true, order); rowHdr.Reorder(true, order);
            sortColumn = column; sortAscending = ascending;
            Invalidate();
        }
        internal int sortColumn = -1;
        internal bool sortAscending;

        static int CompareValues(object a, object b)
        {
            bool na = a == null || a is DBNull || "".Equals(a), nb = b == null || b is DBNull || "".Equals(b);
            if (na || nb) return na == nb ? 0 : na ? 1 : -1;
            double x, y;
            if (NumberCellType.TryNumber(a, out x) && NumberCellType.TryNumber(b, out y) && !(a is string && b is string)) return x.CompareTo(y);
            if (a is DateTime && b is DateTime) return ((DateTime)a).CompareTo((DateTime)b);
            return string.CompareOrdinal(Convert.ToString(a), Convert.ToString(b));
        }
        #endregion

        #region Style lookup
        internal Look LookAt(Grid g, int r, int c)
        {
            var look = new Look();
            var d = g.Get(r, c, false);
            NamedStyleCollection named = Owner?.NamedStyles;
            if (d != null) { look.Take(d.Style); if (d.StyleName != null) look.Take(named?.Find(d.StyleName)); }
            Axis ra = r >= 0 && r < g.Rows.Count ? g.Rows[r] : null, ca = c >= 0 && c < g.Cols.Count ? g.Cols[c] : null;
            NamedStyle rs = ra?.StyleOf(g.SharedRows, false), cs = ca?.StyleOf(g.SharedCols, false);
            if (ra != null) { look.Take(rs); if (ra.StyleName != null && !g.SharedRows) look.Take(named?.Find(ra.StyleName)); }
            if (ca != null) { look.Take(cs); if (ca.StyleName != null && !g.SharedCols) look.Take(named?.Find(ca.StyleName)); }
            look.Take(g.RowDefault.StyleOf(g.SharedRows, false));
            look.Take(g.ColDefault.StyleOf(g.SharedCols, false));
            look.Take(g.Default);
            if (g.Default.Parent != null) look.Take(named?.Find(g.Default.Parent));
            look.Locked = (d?.Style?.locked ?? (d?.StyleName != null ? named?.Find(d.StyleName)?.locked : null))
                ?? rs?.locked ?? cs?.locked ?? g.Default.locked ?? false;
            look.Own = look.Type;
            if (look.Type == null) look.Type = new GeneralCellType();
            if (look.H == CellHorizontalAlignment.General && ((BaseCellType)look.Type).Numeric) look.H = CellHorizontalAlignment.Right;
            return look;
        }

        /// <summary>True when the user may not change the cell.</summary>
        internal bool IsLocked(int r, int c)
        {
            return OperationMode == OperationMode.ReadOnly || Protect && LookAt(data, r, c).Locked;
        }
        #endregion
    }

    /// <summary>Settings of a part of the sheet (filter bar, corner) that this grid does not draw.</summary>
    [Serializable]
    public class SheetArea
    {
        public NamedStyle DefaultStyle { get; set; } = new NamedStyle();
        public GridLine HorizontalGridLine { get; set; }
        public GridLine VerticalGridLine { get; set; }
    }

    /// <summary>Where the designer keeps sticky-note shapes; kept as set.</summary>
    [Serializable]
    public class NotesContainer
    {
        public string Name { get; set; }
        public int TopRow { get; set; }
        public int BottomRow { get; set; }
        public int LeftColumn { get; set; }
        public int RightColumn { get; set; }
        public bool FlipHorizontal { get; set; }
        public bool FlipVertical { get; set; }
        public bool IgnoreUpdateShapeLocation { get; set; }
        public ArrayList ContainedObjects { get; } = new ArrayList();
    }

    /// <summary>Colours and grid lines for a whole sheet.</summary>
    [Serializable]
    public class SheetSkin
    {
        readonly Color grayArea, back, fore, lineColor, headerBack, headerFore, selBack, selFore;
        readonly GridLines lines;

        public SheetSkin(string name, Color grayAreaBackColor, Color backColor, Color foreColor, Color gridLineColor, GridLines gridLines,
            Color headerBackColor, Color headerForeColor, Color headerGridLineColor, Color selectionBorderColor, Color selectionBackColor,
            Color selectionForeColor, Color lockedBackColor, Color lockedForeColor, bool flatColumnHeader, bool flatRowHeader, bool flat3,
            bool flat4, bool flat5, bool showColumnHeader, bool showRowHeader, bool showFocus, string headerStyle, string rowHeaderStyle,
            string cornerStyle, string dataStyle, string footerStyle)
        {
            // Only the gray-area, data, header and selection colours, the grid line colour and the
            // kind of grid lines are kept. The header grid line and selection border colours,
            // locked colours, flat flags, header visibility, focus and style names are ignored,
            // whereas FarPoint's SheetSkin applies them to the sheet.
            grayArea = grayAreaBackColor; back = backColor; fore = foreColor; lineColor = gridLineColor; lines = gridLines;
            headerBack = headerBackColor; headerFore = headerForeColor; selBack = selectionBackColor; selFore = selectionForeColor;
        }

        internal void Apply(SheetView s)
        {
            s.GrayAreaBackColor = grayArea;
            s.DefaultStyle.BackColor = back; s.DefaultStyle.ForeColor = fore;
            var none = new GridLine(GridLineType.None, Color.Empty);
            s.HorizontalGridLine = lines == GridLines.Both || lines == GridLines.Horizontal ? new GridLine(GridLineType.Flat, lineColor) : none;
            s.VerticalGridLine = lines == GridLines.Both || lines == GridLines.Vertical ? new GridLine(GridLineType.Flat, lineColor) : none;
            if (!headerBack.IsEmpty) s.ColumnHeader.DefaultStyle.BackColor = s.RowHeader.DefaultStyle.BackColor = headerBack;
            if (!headerFore.IsEmpty) s.ColumnHeader.DefaultStyle.ForeColor = s.RowHeader.DefaultStyle.ForeColor = headerFore;
            if (!selBack.IsEmpty) s.SelectionBackColor = selBack;
            if (!selFore.IsEmpty) s.SelectionForeColor = selFore;
        }
    }
}
