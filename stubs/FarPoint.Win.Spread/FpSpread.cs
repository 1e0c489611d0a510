// Stand-in for FarPoint Spread for Windows Forms (grid control; no package registry serves it).
// Written for this program: the grid control. It draws the active sheet, lets the user select,
// scroll, resize and edit cells with mouse and keyboard, and raises the events the forms handle.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Win.Spread
{
    /// <summary>Colours of the sheet tabs.</summary>
    public class TabStrip
    {
        public SheetTab DefaultSheetTab { get; } = new SheetTab();
        public SheetTab ActiveSheetTab { get; } = new SheetTab();
    }

    public class SheetTab
    {
        public Color BackColor { get; set; } = Color.Empty;
    }

    /// <summary>Settings of a scroll bar; the bar itself is the standard Windows one.</summary>
    public class ScrollBarSettings
    {
        public string Name { get; set; }
        public FpScrollBarButtonCollection Buttons { get; set; }
        public FlatScrollBarRenderer Renderer { get; set; }
    }

    public class FpScrollBarButtonCollection
    {
        /// <summary>
        /// The button list is ignored: the bars stay plain Windows scroll bars whatever is passed,
        /// while the library shows the buttons named in it.
        /// </summary>
        public FpScrollBarButtonCollection(string buttons) { }
    }

    public class FlatScrollBarRenderer
    {
        /// <summary>
        /// None of these colours is read anywhere, so the Windows bars keep their system look; the
        /// library's flat renderer paints the bars with them.
        /// </summary>
        public Color ArrowColor { get; set; }
        public Color BackColor { get; set; }
        public Color BorderActiveColor { get; set; }
        public Color TrackBarBackColor { get; set; }
    }

    public class FpSpread : Control, ISupportInitialize
    {
        readonly VScrollBar vbar = new VScrollBar();
        readonly HScrollBar hbar = new HScrollBar();
        readonly ToolTip tip = new ToolTip();
        int activeSheet;
        Control editor;
        int editRow = -1, editCol = -1;

        public FpSpread()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.Selectable | ControlStyles.ResizeRedraw, true);
            BackColor = SystemColors.AppWorkspace;
            Sheets = new SheetViewCollection(this);
            NamedStyles = new NamedStyleCollection { Changed = Invalidate };
            vbar.Scroll += (s, e) => { if (ActiveSheet != null) SetTop(vbar.Value); };
            hbar.Scroll += (s, e) => { if (ActiveSheet != null) SetLeft(hbar.Value); };
            Controls.Add(vbar); Controls.Add(hbar);
        }

        public void BeginInit() { }
        public void EndInit() { SheetsChanged(); }

        #region Sheets and settings
        public SheetViewCollection Sheets { get; }
        public NamedStyleCollection NamedStyles { get; }

        public SheetView ActiveSheet
        {
            get { return Sheets.Count == 0 ? null : Sheets[Math.Min(activeSheet, Sheets.Count - 1)]; }
            set { int i = Sheets.IndexOf(value); if (i >= 0) ActiveSheetIndex = i; }
        }

        public int ActiveSheetIndex
        {
            get { return Sheets.Count == 0 ? -1 : Math.Min(activeSheet, Sheets.Count - 1); }
            set { EndEdit(true); activeSheet = Math.Max(0, value); SheetsChanged(); }
        }

        internal void SheetsChanged() { UpdateBars(); Invalidate(); }

        /// <summary>Something in a sheet changed: scroll bars are worked out again before the next paint.</summary>
        internal void SheetChanged() { barsDirty = true; Invalidate(); }
        bool barsDirty;

        public TabStripPolicy TabStripPolicy { get { return tabPolicy; } set { tabPolicy = value; UpdateBars(); } }
        TabStripPolicy tabPolicy;
        /// <summary>Share of the bottom bar's width taken by the sheet tabs (the rest is the horizontal scroll bar).</summary>
        public double TabStripRatio { get { return tabRatio; } set { tabRatio = Math.Max(0, Math.Min(1, value)); UpdateBars(); } }
        double tabRatio = 0.5;
        public TabStripPlacement TabStripPlacement { get { return tabPlace; } set { tabPlace = value; UpdateBars(); Invalidate(); } }
        TabStripPlacement tabPlace = TabStripPlacement.Bottom;
        public TabStrip TabStrip { get; } = new TabStrip();
        public ScrollBarSettings HorizontalScrollBar { get; } = new ScrollBarSettings();
        public ScrollBarSettings VerticalScrollBar { get; } = new ScrollBarSettings();
        /// <summary>
        /// Stored only: this control has no zoom and no clipboard keys, and nothing reads
        /// RetainSelectionBlock, whereas in the library AllowUserZoom lets the user zoom with Ctrl
        /// and the mouse wheel and AutoClipboard turns on Ctrl+C, Ctrl+X and Ctrl+V.
        /// </summary>
        public bool AllowUserZoom { get; set; }
        public bool AutoClipboard { get; set; }
        public bool RetainSelectionBlock { get; set; }
        public SelectionBlockOptions SelectionBlockOptions { get; set; } = SelectionBlockOptions.Cells | SelectionBlockOptions.Rows | SelectionBlockOptions.Columns;
        public ScrollBarPolicy HorizontalScrollBarPolicy { get { return hPolicy; } set { hPolicy = value; UpdateBars(); } }
        public ScrollBarPolicy VerticalScrollBarPolicy { get { return vPolicy; } set { vPolicy = value; UpdateBars(); } }
        ScrollBarPolicy hPolicy, vPolicy;
        public TextTipPolicy TextTipPolicy { get; set; }
        public BorderStyle BorderStyle { get; set; } = BorderStyle.Fixed3D;
        /// <summary>
        /// Stored but never read: headers are always drawn as raised 3D boxes, while the library
        /// draws themed headers when visual styles are on.
        /// </summary>
        public VisualStyles VisualStyles { get; set; }

        /// <summary>Mouse pointer shown over the cells, or over locked cells.</summary>
        public void SetCursor(CursorType type, Cursor cursor) { if (type == CursorType.LockedCell) lockedCursor = cursor; else cellCursor = cursor; }
        Cursor lockedCursor, cellCursor;
        #endregion

        #region Layout
        struct Band { public int Index, Pos, Size; }

        Rectangle DataRect
        {
            get
            {
                var s = ActiveSheet;
                int x = RowHeaderWidth(s), y = TabTop + HeaderHeight(s);
                return new Rectangle(x, y, Math.Max(0, ClientSize.Width - (vbar.Visible ? vbar.Width : 0) - x), Math.Max(0, ClientSize.Height - BottomBarHeight - y));
            }
        }

        bool TabsShown { get { return tabPolicy == TabStripPolicy.Always || tabPolicy == TabStripPolicy.AsNeeded && Sheets.Count > 1; } }
        bool TabsOnTop { get { return TabsShown && TabStripPlacement == TabStripPlacement.Top; } }
        int TabTop { get { return TabsOnTop ? SystemInformation.HorizontalScrollBarHeight : 0; } }
        int BottomBarHeight { get { return hbar.Visible || TabsShown && !TabsOnTop ? SystemInformation.HorizontalScrollBarHeight : 0; } }
        int TabAreaWidth
        {
            get
            {
                if (!TabsShown) return 0;
                if (TabsOnTop) return ClientSize.Width;
                int w = ClientSize.Width - (vbar.Visible ? vbar.Width : 0);
                return hbar.Visible ? (int)(w * tabRatio) : w;
            }
        }

        static int RowHeaderWidth(SheetView s)
        {
            if (s == null || !s.RowHeader.Visible) return 0;
            int w = 0;
            for (int c = 0; c < s.hdrCols.Count; c++) if (s.hdrCols[c].Visible) w += (int)s.rowHdr.ColSize(c);
            return w;
        }

        static int HeaderHeight(SheetView s)
        {
            if (s == null || !s.ColumnHeader.Visible) return 0;
            int h = 0;
            for (int r = 0; r < s.hdrRows.Count; r++) if (s.hdrRows[r].Visible) h += (int)s.colHdr.RowSize(r);
            return h;
        }

        List<Band> ColBands(SheetView s)
        {
            var list = new List<Band>();
            Rectangle d = DataRect;
            int x = d.Left;
            int frozen = Math.Min(s.FrozenColumnCount, s.ColumnCount);
            for (int c = 0; c < s.ColumnCount && x < d.Right; c++)
            {
                if (c >= frozen && c < Math.Max(s.leftCol, frozen)) continue;
                if (!s.cols[c].Visible) continue;
                int w = (int)s.data.ColSize(c);
                list.Add(new Band { Index = c, Pos = x, Size = w });
                x += w;
            }
            return list;
        }

        List<Band> RowBands(SheetView s)
        {
            var list = new List<Band>();
            Rectangle d = DataRect;
            int y = d.Top, trail = Math.Min(s.FrozenTrailingRowCount, s.RowCount);
            int frozen = Math.Min(s.FrozenRowCount, s.RowCount), last = s.RowCount - trail;
            int bottom = d.Bottom;
            for (int r = s.RowCount - 1; r >= last; r--) if (s.rows[r].Visible) bottom -= (int)s.data.RowSize(r);
            for (int r = 0; r < last && y < bottom; r++)
            {
                if (r >= frozen && r < Math.Max(s.topRow, frozen)) continue;
                if (!s.rows[r].Visible) continue;
                int h = (int)s.data.RowSize(r);
                list.Add(new Band { Index = r, Pos = y, Size = h });
                y += h;
            }
            y = Math.Min(y, bottom);
            for (int r = last; r < s.RowCount; r++)
            {
                if (!s.rows[r].Visible) continue;
                int h = (int)s.data.RowSize(r);
                list.Add(new Band { Index = r, Pos = y, Size = h });
                y += h;
            }
            return list;
        }

        /// <summary>Screen rectangle of a data cell in client coordinates; empty when it is scrolled out of view.</summary>
        public Rectangle GetCellRectangle(int rowViewportIndex, int columnViewportIndex, int row, int column)
        {
            var s = ActiveSheet;
            if (s == null) return Rectangle.Empty;
            var rb = RowBands(s).Where(b => b.Index == row).ToList();
            var cb = ColBands(s).Where(b => b.Index == column).ToList();
            if (rb.Count == 0 || cb.Count == 0) return Rectangle.Empty;
            return new Rectangle(cb[0].Pos, rb[0].Pos, cb[0].Size, rb[0].Size);
        }

        enum Area { None, Corner, ColumnHeader, RowHeader, Data }

        Area HitTest(Point p, out int row, out int col)
        {
            row = col = -1;
            var s = ActiveSheet;
            if (s == null) return Area.None;
            Rectangle d = DataRect;
            if (p.X >= d.Right || p.Y >= d.Bottom || p.Y < TabTop) return Area.None;
            foreach (var b in ColBands(s)) if (p.X >= b.Pos && p.X < b.Pos + b.Size) col = b.Index;
            foreach (var b in RowBands(s)) if (p.Y >= b.Pos && p.Y < b.Pos + b.Size) row = b.Index;
            if (p.Y < d.Top)
            {
                int y = TabTop; row = -1;
                for (int r = 0; r < s.hdrRows.Count; r++) { int h = (int)s.colHdr.RowSize(r); if (p.Y >= y && p.Y < y + h) row = r; y += h; }
                return p.X < d.Left ? Area.Corner : col < 0 || row < 0 ? Area.None : Area.ColumnHeader;
            }
            if (p.X < d.Left)
            {
                int x = 0; col = -1;
                for (int c = 0; c < s.hdrCols.Count; c++) { int w = (int)s.rowHdr.ColSize(c); if (p.X >= x && p.X < x + w) col = c; x += w; }
                return row < 0 || col < 0 ? Area.None : Area.RowHeader;
            }
            return row >= 0 && col >= 0 ? Area.Data : Area.None;
        }

        void UpdateBars()
        {
            var s = ActiveSheet;
            if (s == null) { vbar.Visible = hbar.Visible = false; return; }
            int rowsAll = Math.Max(0, s.RowCount - s.FrozenRowCount - s.FrozenTrailingRowCount);
            int colsAll = Math.Max(0, s.ColumnCount - s.FrozenColumnCount);
            int pageRows = Math.Max(1, DataRect.Height / 20), pageCols = Math.Max(1, DataRect.Width / 60);
            vbar.Visible = vPolicy == ScrollBarPolicy.Always || vPolicy == ScrollBarPolicy.AsNeeded && rowsAll > 0 && FullHeight(s) > DataRect.Height;
            hbar.Visible = hPolicy == ScrollBarPolicy.Always || hPolicy == ScrollBarPolicy.AsNeeded && colsAll > 0 && FullWidth(s) > DataRect.Width;
            vbar.Minimum = 0; vbar.LargeChange = pageRows; vbar.Maximum = Math.Max(0, rowsAll - 1 + pageRows - 1);
            vbar.Value = Math.Min(Math.Max(0, s.topRow - s.FrozenRowCount), vbar.Maximum);
            hbar.Minimum = 0; hbar.LargeChange = pageCols; hbar.Maximum = Math.Max(0, colsAll - 1 + pageCols - 1);
            hbar.Value = Math.Min(Math.Max(0, s.leftCol - s.FrozenColumnCount), hbar.Maximum);
            int bottom = BottomBarHeight, right = vbar.Visible ? SystemInformation.VerticalScrollBarWidth : 0, tabs = TabsOnTop ? 0 : TabAreaWidth;
            vbar.Bounds = new Rectangle(ClientSize.Width - right, TabTop, right, ClientSize.Height - bottom - TabTop);
            hbar.Bounds = new Rectangle(tabs, ClientSize.Height - bottom, Math.Max(0, ClientSize.Width - right - tabs), bottom);
        }

        static int FullHeight(SheetView s) { int h = 0; for (int r = 0; r < s.RowCount; r++) if (s.rows[r].Visible) h += (int)s.data.RowSize(r); return h; }
        static int FullWidth(SheetView s) { int w = 0; for (int c = 0; c < s.ColumnCount; c++) if (s.cols[c].Visible) w += (int)s.data.ColSize(c); return w; }

        protected override void OnResize(EventArgs e) { base.OnResize(e); UpdateBars(); }
        #endregion

        #region Scrolling
        void SetTop(int scrolled)
        {
            var s = ActiveSheet;
            int old = s.topRow, top = Math.Max(s.FrozenRowCount, Math.Min(scrolled + s.FrozenRowCount, s.RowCount - 1));
            if (top == old) return;
            EndEdit(true);
            s.topRow = top; UpdateBars(); Invalidate();
            if (IsHandleCreated) TopChange?.Invoke(this, new TopChangeEventArgs());
        }

        void SetLeft(int scrolled)
        {
            var s = ActiveSheet;
            // As the grid's default (ScrollBarMaxAlign): no further than the last column at the right edge
            int width = DataRect.Width - ColBands(s).Where(b => b.Index < s.FrozenColumnCount).Sum(b => b.Size), max = s.ColumnCount - 1;
            for (int w = 0, c = s.ColumnCount - 1; c >= s.FrozenColumnCount && (w += Shown(s, c)) <= width; c--) max = c;
            int old = s.leftCol, left = Math.Max(s.FrozenColumnCount, Math.Min(scrolled + s.FrozenColumnCount, max));
            if (left == old) return;
            EndEdit(true);
            s.leftCol = left; UpdateBars(); Invalidate();
            if (IsHandleCreated) LeftChange?.Invoke(this, new LeftChangeEventArgs());
        }

        // One viewport only: the viewport indexes are accepted and the one view scrolls.
        public void SetViewportTopRow(int rowViewportIndex, int columnViewportIndex, int row) { if (ActiveSheet != null) SetTop(row - ActiveSheet.FrozenRowCount); }
        public void SetViewportLeftColumn(int rowViewportIndex, int columnViewportIndex, int column) { if (ActiveSheet != null) SetLeft(column - ActiveSheet.FrozenColumnCount); }
        public void SetActiveViewport(int sheetIndex, int rowViewportIndex, int columnViewportIndex) { }

        /// <summary>Scrolls so the active cell is in view.</summary>
        public void ShowActiveCell(VerticalPosition showVert, HorizontalPosition showHorz)
        {
            var s = ActiveSheet;
            if (s != null) ShowCell(s.activeRow, s.activeCol, showVert, showHorz);
        }

        void ShowCell(int row, int column, VerticalPosition vertical, HorizontalPosition horizontal)
        {
            var s = ActiveSheet;
            if (row >= s.FrozenRowCount && row < s.RowCount - s.FrozenTrailingRowCount)
            {
                var bands = RowBands(s);
                int visible = bands.Count(b => b.Index >= s.FrozenRowCount && b.Index < s.RowCount - s.FrozenTrailingRowCount);
                // In view: the row's band ends above the trailing frozen rows (a part-shown last row is not in view)
                int bottom = DataRect.Bottom - bands.Where(b => b.Index >= s.RowCount - s.FrozenTrailingRowCount).Sum(b => b.Size);
                bool inView = row >= s.topRow && bands.Any(b => b.Index == row && b.Pos + b.Size <= bottom);
                if (vertical == VerticalPosition.Top || vertical == VerticalPosition.Nearest && !inView && row < s.topRow) SetTop(row - s.FrozenRowCount);
                else if (vertical == VerticalPosition.Bottom || !inView) SetTop(row - s.FrozenRowCount - Math.Max(0, visible - 2));
            }
            if (column >= s.FrozenColumnCount)
            {
                var bands = ColBands(s);
                bool inView = bands.Any(b => b.Index == column && b.Pos + b.Size <= DataRect.Right);
                if (horizontal == HorizontalPosition.Left || !inView && column < s.leftCol) SetLeft(column - s.FrozenColumnCount);
                else if (!inView)
                {
                    int width = DataRect.Width - bands.Where(b => b.Index < s.FrozenColumnCount).Sum(b => b.Size), left = column;
                    for (int w = Shown(s, column); left > s.FrozenColumnCount && w + Shown(s, left - 1) <= width; left--) w += Shown(s, left - 1);
                    SetLeft(left - s.FrozenColumnCount);
                }
            }
        }

        static int Shown(SheetView s, int c) { return s.cols[c].Visible ? (int)s.data.ColSize(c) : 0; }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            if (ActiveSheet != null && vbar.Visible) SetTop(Math.Max(0, ActiveSheet.topRow - ActiveSheet.FrozenRowCount - Math.Sign(e.Delta) * 3));
        }
        #endregion

        #region Drawing
        protected override void OnPaint(PaintEventArgs e)
        {
            if (barsDirty) { barsDirty = false; UpdateBars(); }
            var g = e.Graphics;
            var s = ActiveSheet;
            g.Clear(s?.GrayAreaBackColor ?? BackColor);
            if (s == null) return;
            Rectangle d = DataRect;
            var rows = RowBands(s); var cols = ColBands(s);
            var hdrRowBands = new List<Band>(); int y = TabTop;
            if (s.ColumnHeader.Visible)
                for (int r = 0; r < s.hdrRows.Count; r++) if (s.hdrRows[r].Visible) { int h = (int)s.colHdr.RowSize(r); hdrRowBands.Add(new Band { Index = r, Pos = y, Size = h }); y += h; }
            var hdrColBands = new List<Band>(); int x = 0;
            if (s.RowHeader.Visible)
                for (int c = 0; c < s.hdrCols.Count; c++) if (s.hdrCols[c].Visible) { int w = (int)s.rowHdr.ColSize(c); hdrColBands.Add(new Band { Index = c, Pos = x, Size = w }); x += w; }

            g.SetClip(new Rectangle(d.Left, d.Top, d.Width, d.Height));
            DrawArea(g, s, s.data, rows, cols, 0);
            foreach (var o in s.outlines)
            {
                Rectangle r = Union(rows, cols, o.Key.Row, o.Key.Column, o.Key.Row < 0 ? s.RowCount : o.Key.RowCount, o.Key.Column < 0 ? s.ColumnCount : o.Key.ColumnCount);
                if (!r.IsEmpty) o.Value.Draw(g, r);
            }
            foreach (var o in s.insides)
            {
                var cb = (ComplexBorder)o.Value;
                int r0 = Math.Max(0, o.Key.Row), c0 = Math.Max(0, o.Key.Column);
                int r1 = o.Key.Row < 0 ? s.RowCount : r0 + o.Key.RowCount, c1 = o.Key.Column < 0 ? s.ColumnCount : c0 + o.Key.ColumnCount;
                foreach (var rb in rows.Where(b => b.Index >= r0 && b.Index < r1))
                    foreach (var cbd in cols.Where(b => b.Index >= c0 && b.Index < c1))
                    {
                        if (cbd.Index > c0) cb.Left?.Draw(g, new Point(cbd.Pos, rb.Pos), new Point(cbd.Pos, rb.Pos + rb.Size - 1), true);
                        if (rb.Index > r0) cb.Top?.Draw(g, new Point(cbd.Pos, rb.Pos), new Point(cbd.Pos + cbd.Size - 1, rb.Pos), false);
                    }
            }
            g.SetClip(new Rectangle(d.Left, TabTop, d.Width, d.Top - TabTop));
            DrawArea(g, s, s.colHdr, hdrRowBands, cols, 1);
            g.SetClip(new Rectangle(0, d.Top, d.Left, d.Height));
            DrawArea(g, s, s.rowHdr, rows, hdrColBands, 2);
            g.ResetClip();
            if (d.Left > 0 && d.Top > TabTop)
            {
                using (var b = new SolidBrush(Solid(s.ColumnHeader.DefaultStyle.BackColor, SystemColors.Control))) g.FillRectangle(b, 0, TabTop, d.Left, d.Top - TabTop);
                ControlPaint.DrawBorder3D(g, 0, TabTop, d.Left, d.Top - TabTop, Border3DStyle.RaisedInner);
            }
            DrawTabs(g);
            // Any style but None gets the same thin sunken edge here, so FixedSingle looks like
            // Fixed3D; the library draws a single line for FixedSingle.
            if (BorderStyle != BorderStyle.None) ControlPaint.DrawBorder3D(g, ClientRectangle, Border3DStyle.SunkenOuter);
        }

        /// <summary>The sheet tabs at the bottom left; a click on one shows that sheet.</summary>
        List<KeyValuePair<int, Rectangle>> TabRects(Graphics g)
        {
            var list = new List<KeyValuePair<int, Rectangle>>();
            int h = SystemInformation.HorizontalScrollBarHeight, x = 2, top = TabsOnTop ? 0 : ClientSize.Height - h;
            for (int i = 0; i < Sheets.Count && TabsShown; i++)
            {
                if (!Sheets[i].Visible) continue;
                int w = TextRenderer.MeasureText(g, Sheets[i].SheetName ?? "", Font).Width + 12;
                list.Add(new KeyValuePair<int, Rectangle>(i, new Rectangle(x, top, w, h - 1)));
                x += w;
            }
            return list;
        }

        void DrawTabs(Graphics g)
        {
            if (!TabsShown) return;
            int h = SystemInformation.HorizontalScrollBarHeight, top = TabsOnTop ? 0 : ClientSize.Height - h;
            // Tabs that do not fit into the tab area are cut off at its edge, and there are no
            // buttons to scroll them into view as there are on the library's tab strip.
            g.SetClip(new Rectangle(0, top, TabAreaWidth, h));
            g.FillRectangle(SystemBrushes.Control, 0, top, TabAreaWidth, h);
            foreach (var t in TabRects(g))
            {
                bool act = t.Key == ActiveSheetIndex;
                Color c = act ? Solid(TabStrip.ActiveSheetTab.BackColor, SystemColors.Window) : Solid(TabStrip.DefaultSheetTab.BackColor, SystemColors.Control);
                using (var b = new SolidBrush(c)) g.FillRectangle(b, t.Value);
                g.DrawRectangle(SystemPens.ControlDark, t.Value);
                TextRenderer.DrawText(g, Sheets[t.Key].SheetName, act ? new Font(Font, FontStyle.Bold) : Font, t.Value, ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.NoPrefix);
            }
            g.ResetClip();
        }

        static Color Solid(Color c, Color fallback) { return c.IsEmpty ? fallback : c; }

        static Rectangle Union(List<Band> rows, List<Band> cols, int r0, int c0, int rn, int cn)
        {
            r0 = Math.Max(0, r0); c0 = Math.Max(0, c0);
            var rb = rows.Where(b => b.Index >= r0 && b.Index < r0 + rn).ToList();
            var cb = cols.Where(b => b.Index >= c0 && b.Index < c0 + cn).ToList();
            if (rb.Count == 0 || cb.Count == 0) return Rectangle.Empty;
            return Rectangle.FromLTRB(cb.Min(b => b.Pos), rb.Min(b => b.Pos), cb.Max(b => b.Pos + b.Size), rb.Max(b => b.Pos + b.Size));
        }

        /// <summary>Draws one area: 0 data, 1 column header, 2 row header.</summary>
        void DrawArea(Graphics g, SheetView s, Grid grid, List<Band> rows, List<Band> cols, int kind)
        {
            var covered = new Dictionary<Point, Point>();
            foreach (var sp in grid.Spans())
                for (int r = sp.Key.Y; r < sp.Key.Y + sp.Value.RowSpan; r++)
                    for (int c = sp.Key.X; c < sp.Key.X + sp.Value.ColumnSpan; c++) covered[new Point(c, r)] = sp.Key;
            var drawn = new HashSet<Point>();
            foreach (var rb in rows)
                foreach (var cb in cols)
                {
                    Point anchor;
                    Rectangle rect = new Rectangle(cb.Pos, rb.Pos, cb.Size, rb.Size);
                    int r = rb.Index, c = cb.Index;
                    if (covered.TryGetValue(new Point(c, r), out anchor))
                    {
                        if (!drawn.Add(anchor)) continue;
                        var d = grid.Get(anchor.Y, anchor.X, false);
                        rect = Union(rows, cols, anchor.Y, anchor.X, d.RowSpan, d.ColumnSpan);
                        r = anchor.Y; c = anchor.X;
                    }
                    DrawCell(g, s, grid, r, c, rect, kind);
                }
        }

        void DrawCell(Graphics g, SheetView s, Grid grid, int r, int c, Rectangle rect, int kind)
        {
            Look look = s.LookAt(grid, r, c);
            object value = grid.Get(r, c, false)?.Value;
            bool header = kind != 0;
            bool active = !header && r == s.activeRow && c == s.activeCol && Focused;
            bool rowMode = s.OperationMode == OperationMode.RowMode || s.OperationMode == OperationMode.MultiSelect || s.OperationMode == OperationMode.ExtendedSelect;
            Color back = Solid(look.Back, header ? SystemColors.Control : SystemColors.Window);
            if (!header && look.Locked && s.Protect)
            {
                if (c < s.cols.Count && !s.cols[c].LockBackColor.IsEmpty) back = s.cols[c].LockBackColor;
            }
            using (var b = new SolidBrush(back)) g.FillRectangle(b, rect);
            bool selected = !header && (rowMode ? r == s.activeRow || s.Sel.IsSelected(r, c) : s.IsSelected(r, c) && !(r == s.activeRow && c == s.activeCol));
            if (selected) using (var b = new SolidBrush(s.SelectionBackColor)) g.FillRectangle(b, rect);

            string text;
            if (header && (value == null || "".Equals(value))) text = AutoText(s, r, c, kind);
            else text = look.Type.Format(value);
            Color fore = selected && !s.SelectionForeColor.IsEmpty ? s.SelectionForeColor : Solid(look.Fore, ForeColor);
            Font font = look.Font ?? Font;
            Rectangle inner = Rectangle.Inflate(rect, -2, -1);
            if (look.Type is CheckBoxCellType)
            {
                int sz = Math.Min(13, Math.Min(rect.Width, rect.Height) - 2);
                int cx = look.H == CellHorizontalAlignment.Left ? inner.Left : look.H == CellHorizontalAlignment.Right ? inner.Right - sz : rect.Left + (rect.Width - sz) / 2;
                if (sz > 0) ControlPaint.DrawCheckBox(g, cx, rect.Top + (rect.Height - sz) / 2, sz, sz, CheckBoxCellType.IsChecked(value) ? ButtonState.Checked | ButtonState.Flat : ButtonState.Flat);
            }
            else if (!(r == editRow && c == editCol && !header && editor != null))
            {
                var flags = TextFormatFlags.NoPrefix | TextFormatFlags.EndEllipsis;
                var tct = look.Type as TextCellType;
                flags |= tct != null && tct.Multiline ? TextFormatFlags.WordBreak : TextFormatFlags.SingleLine;
                if (look.H == CellHorizontalAlignment.General && !header && value is IConvertible && !(value is string) && !(value is bool) && !(value is DateTime)) look.H = CellHorizontalAlignment.Right;
                flags |= look.H == CellHorizontalAlignment.Right ? TextFormatFlags.Right : look.H == CellHorizontalAlignment.Center ? TextFormatFlags.HorizontalCenter : TextFormatFlags.Left;
                flags |= look.V == CellVerticalAlignment.Top ? TextFormatFlags.Top : look.V == CellVerticalAlignment.Bottom ? TextFormatFlags.Bottom : TextFormatFlags.VerticalCenter;
                if (look.Type is NumberCellType && ((NumberCellType)look.Type).NegativeRed && text.StartsWith("-")) fore = Color.Red;
                using (Region saved = g.Clip)
                {
                    g.SetClip(rect, System.Drawing.Drawing2D.CombineMode.Intersect);
                    var img = (look.Type as EditBaseCellType)?.BackgroundImage;
                    if (img != null) g.DrawImage(img, rect);
                    TextRenderer.DrawText(g, text, font, inner, fore, flags);
                    g.Clip = saved;
                }
                if (header && kind == 1 && c == s.sortColumn && r == s.hdrRows.Count - 1) DrawSortMark(g, rect, s.sortAscending);
            }

            GridLine hl = header ? (kind == 1 ? s.ColumnHeader.HorizontalGridLine : s.RowHeader.HorizontalGridLine) ?? s.HorizontalGridLine : s.HorizontalGridLine;
            GridLine vl = header ? (kind == 1 ? s.ColumnHeader.VerticalGridLine : s.RowHeader.VerticalGridLine) ?? s.VerticalGridLine : s.VerticalGridLine;
            if (header) ControlPaint.DrawBorder3D(g, rect, Border3DStyle.RaisedInner);
            if (hl != null && hl.Type != GridLineType.None) using (var p = new Pen(Solid(hl.Color, Color.Gray))) { if (hl.Type == GridLineType.Dashed) p.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot; g.DrawLine(p, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1); }
            if (vl != null && vl.Type != GridLineType.None) using (var p = new Pen(Solid(vl.Color, Color.Gray))) { if (vl.Type == GridLineType.Dashed) p.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot; g.DrawLine(p, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1); }
            look.Border?.Draw(g, rect);
            if (!header && grid.Get(r, c, false)?.Note != null)
                using (var b = new SolidBrush(Solid(look.NoteColor, Color.Red)))
                    g.FillPolygon(b, new[] { new Point(rect.Right - 6, rect.Top), new Point(rect.Right - 1, rect.Top), new Point(rect.Right - 1, rect.Top + 5) });
            if (active && !rowMode && s.OperationMode != OperationMode.ReadOnly) using (var p = new Pen(Color.Black, 2)) g.DrawRectangle(p, rect.Left + 1, rect.Top + 1, rect.Width - 3, rect.Height - 3);
        }

        static void DrawSortMark(Graphics g, Rectangle rect, bool ascending)
        {
            int cx = rect.Right - 8, cy = rect.Top + rect.Height / 2;
            var pts = ascending ? new[] { new Point(cx - 4, cy + 2), new Point(cx + 4, cy + 2), new Point(cx, cy - 3) } : new[] { new Point(cx - 4, cy - 2), new Point(cx + 4, cy - 2), new Point(cx, cy + 3) };
            g.FillPolygon(Brushes.DimGray, pts);
        }

        static string AutoText(SheetView s, int r, int c, int kind)
        {
            if (kind == 1)
            {
                if (s.ColumnHeader.AutoText == HeaderAutoText.Blank || r != s.hdrRows.Count - 1) return "";
                if (s.ColumnHeader.AutoText == HeaderAutoText.Numbers || s.ReferenceStyle == ReferenceStyle.R1C1) return (c + 1).ToString();
                string t = "";
                for (int n = c + 1; n > 0; n = (n - 1) / 26) t = (char)('A' + (n - 1) % 26) + t;
                return t;
            }
            if (c != s.hdrCols.Count - 1) return "";
            return (r + 1).ToString();
        }
        #endregion

        #region Active cell and selection from input
        /// <summary>Moves the active cell as the user does: LeaveCell, then EnterCell; click tells a mouse click from a key.</summary>
        bool MoveTo(int row, int col, bool extend, bool click = false)
        {
            var s = ActiveSheet;
            if (s == null || s.RowCount == 0 || s.ColumnCount == 0) return false;
            row = Math.Max(0, Math.Min(row, s.RowCount - 1)); col = Math.Max(0, Math.Min(col, s.ColumnCount - 1));
            int oldRow = s.activeRow, oldCol = s.activeCol;
            if (row != oldRow || col != oldCol)
            {
                EndEdit(true);
                LeaveCell?.Invoke(this, new LeaveCellEventArgs());
                s.activeRow = row; s.activeCol = col;
            }
            Select(s, row, col, extend, click);
            ShowCell(row, col, VerticalPosition.Nearest, HorizontalPosition.Nearest);
            Invalidate();
            if (row != oldRow || col != oldCol) EnterCell?.Invoke(this, new EnterCellEventArgs(null, row, col));
            return true;
        }

        int anchorRow, anchorCol;

        internal void ActiveCellMoved() { anchorRow = ActiveSheet?.activeRow ?? 0; anchorCol = ActiveSheet?.activeCol ?? 0; }

        void Select(SheetView s, int row, int col, bool extend, bool click)
        {
            var sel = s.Sel;
            bool multi = s.OperationMode == OperationMode.ExtendedSelect || s.OperationMode == OperationMode.MultiSelect;
            bool blocks = s.OperationMode == OperationMode.Normal && (SelectionBlockOptions & SelectionBlockOptions.Cells) != 0;
            if (extend && (blocks || multi))
            {
                int r0 = Math.Min(anchorRow, row), c0 = Math.Min(anchorCol, col);
                sel.SetSelection(r0, c0, Math.Abs(row - anchorRow) + 1, Math.Abs(col - anchorCol) + 1);
                if (multi) sel.SetSelection(r0, -1, Math.Abs(row - anchorRow) + 1, -1);
                return;
            }
            anchorRow = row; anchorCol = col;
            if (click && (s.OperationMode == OperationMode.MultiSelect || (ModifierKeys & Keys.Control) != 0 && s.OperationMode == OperationMode.ExtendedSelect))
            {
                if (sel.IsSelected(row, col)) sel.Ranges.RemoveAll(x => x.Contains(row, col));
                else sel.AddSelection(row, -1, 1, -1);
                return;
            }
            sel.ClearSelection();
            if (s.OperationMode != OperationMode.Normal && s.OperationMode != OperationMode.ReadOnly) sel.AddSelection(row, -1, 1, -1);
        }
        #endregion

        #region Mouse
        int resizeCol = -1, resizeRow = -1, resizeStart;
        float resizeOrig;

        int ColumnEdgeAt(Point p)
        {
            var s = ActiveSheet;
            if (s == null || p.Y >= DataRect.Top) return -1;
            foreach (var b in ColBands(s)) if (Math.Abs(p.X - (b.Pos + b.Size)) <= 2 && s.cols[b.Index].Resizable && s.data.ColDefault.Resizable && s.colHdr.ColDefault.Resizable) return b.Index;
            return -1;
        }

        int RowEdgeAt(Point p)
        {
            var s = ActiveSheet;
            if (s == null || p.X >= DataRect.Left || p.Y < DataRect.Top) return -1;
            foreach (var b in RowBands(s)) if (Math.Abs(p.Y - (b.Pos + b.Size)) <= 2 && s.rows[b.Index].Resizable && s.data.RowDefault.Resizable && s.rowHdr.RowDefault.Resizable) return b.Index;
            return -1;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Focus();
            var s = ActiveSheet;
            if (s == null) return;
            using (var gr = CreateGraphics())
                foreach (var t in TabRects(gr))
                    if (t.Value.Contains(e.Location) && e.X < TabAreaWidth) { ActiveSheetIndex = t.Key; return; }
            resizeCol = ColumnEdgeAt(e.Location); resizeRow = RowEdgeAt(e.Location);
            if (resizeCol >= 0) { resizeStart = e.X; resizeOrig = s.data.ColSize(resizeCol); return; }
            if (resizeRow >= 0) { resizeStart = e.Y; resizeOrig = s.data.RowSize(resizeRow); return; }
            int row, col;
            Area a = HitTest(e.Location, out row, out col);
            // A click on the top-left corner does nothing here, whereas in the library it selects
            // the whole sheet.
            if (a == Area.None || a == Area.Corner) return;
            var ce = new CellClickEventArgs(null, row, col, e.X, e.Y, e.Button, a == Area.ColumnHeader, a == Area.RowHeader);
            if (a == Area.Data)
            {
                if (e.Button == MouseButtons.Left || s.activeRow != row || s.activeCol != col)
                    if (!MoveTo(row, col, (ModifierKeys & Keys.Shift) != 0, true)) return;
                CellClick?.Invoke(this, ce);
                if (e.Button != MouseButtons.Left) return;
                var look = s.LookAt(s.data, row, col);
                if (look.Type is CheckBoxCellType && CanEdit(row, col)) ToggleCheck(row, col);
                return;
            }
            CellClick?.Invoke(this, ce);
            if (e.Button != MouseButtons.Left) return;
            if (a == Area.RowHeader && row >= 0 && MoveTo(row, s.activeCol, false) && (SelectionBlockOptions & SelectionBlockOptions.Rows) != 0)
                s.Sel.SetSelection(row, -1, 1, -1);
            if (a == Area.ColumnHeader && col >= 0)
            {
                if (col < s.cols.Count && s.cols[col].AllowAutoSort) AutoSort(col);
                else if ((SelectionBlockOptions & SelectionBlockOptions.Columns) != 0 && s.OperationMode == OperationMode.Normal && MoveTo(s.activeRow, col, false))
                    s.Sel.SetSelection(-1, col, -1, 1);
            }
        }

        void AutoSort(int col)
        {
            var s = ActiveSheet;
            bool asc = !(s.sortColumn == col && s.sortAscending);
            AutoSortingColumn?.Invoke(this, new AutoSortingColumnEventArgs());
            EndEdit(true);
            s.SortRows(col, asc);
            AutoSortedColumn?.Invoke(this, new AutoSortedColumnEventArgs());
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            var s = ActiveSheet;
            if (s == null) return;
            if (e.Button == MouseButtons.Left && resizeCol >= 0) { s.cols[resizeCol].Size = Math.Max(0, resizeOrig + e.X - resizeStart); Invalidate(); return; }
            if (e.Button == MouseButtons.Left && resizeRow >= 0) { s.rows[resizeRow].Size = Math.Max(0, resizeOrig + e.Y - resizeStart); Invalidate(); return; }
            if (ColumnEdgeAt(e.Location) >= 0) { Cursor = Cursors.VSplit; return; }
            if (RowEdgeAt(e.Location) >= 0) { Cursor = Cursors.HSplit; return; }
            int row, col;
            Area a = HitTest(e.Location, out row, out col);
            Cursor = a == Area.Data && lockedCursor != null && s.IsLocked(row, col) ? lockedCursor : cellCursor ?? Cursors.Default;
            if (e.Button == MouseButtons.Left && a == Area.Data && (row != s.activeRow || col != s.activeCol) && s.OperationMode != OperationMode.RowMode)
                MoveTo(row, col, true);
            if (TextTipPolicy != TextTipPolicy.Off && (row != tipRow || col != tipCol))
            {
                tipRow = row; tipCol = col;
                var te = new TextTipFetchEventArgs(a == Area.Data ? s.data.Get(row, col, false)?.Note : null);
                if (te.TipText != null) TextTipFetch?.Invoke(this, te);
                tip.SetToolTip(this, te.TipText == null ? null : te.WrapText && te.TipWidth > 0 ? Wrap(te.TipText, te.TipWidth) : te.TipText);
            }
        }
        int tipRow = -1, tipCol = -1;

        /// <summary>Breaks each line of a tip so that it fits the given width.</summary>
        string Wrap(string text, int width)
        {
            var lines = new List<string>();
            foreach (string line in text.Replace("\r\n", "\n").Split('\n'))
            {
                string cur = "";
                foreach (char ch in line)
                {
                    if (cur.Length > 0 && TextRenderer.MeasureText(cur + ch, Font).Width > width) { lines.Add(cur); cur = ""; }
                    cur += ch;
                }
                lines.Add(cur);
            }
            return string.Join(Environment.NewLine, lines);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            var s = ActiveSheet;
            if (s == null) return;
            if (resizeCol >= 0 && s.data.ColSize(resizeCol) != resizeOrig)
                ColumnWidthChanged?.Invoke(this, new ColumnWidthChangedEventArgs(new[] { new ColumnWidthChangeExtents(resizeCol, resizeCol) }));
            if (resizeRow >= 0 && s.data.RowSize(resizeRow) != resizeOrig)
                RowHeightChanged?.Invoke(this, new RowHeightChangedEventArgs());
            if (resizeCol >= 0 || resizeRow >= 0) UpdateBars();
            resizeCol = resizeRow = -1;
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            int row, col;
            Area a = HitTest(e.Location, out row, out col);
            if (a == Area.None || a == Area.Corner || ColumnEdgeAt(e.Location) >= 0) return;
            var ce = new CellClickEventArgs(null, row, col, e.X, e.Y, e.Button, a == Area.ColumnHeader, a == Area.RowHeader);
            CellDoubleClick?.Invoke(this, ce);
            if (a == Area.Data && e.Button == MouseButtons.Left && !(ActiveSheet.LookAt(ActiveSheet.data, row, col).Type is CheckBoxCellType))
                StartEdit(null);
        }

        protected override void OnLostFocus(EventArgs e) { base.OnLostFocus(e); Invalidate(); }
        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); Invalidate(); }
        #endregion

        #region Keyboard
        /// <summary>
        /// Tab is not claimed as an input key, so it moves the focus to the next control on the
        /// form, while the library's grid moves the active cell with Tab.
        /// </summary>
        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Up: case Keys.Down: case Keys.Left: case Keys.Right:
                case Keys.Home: case Keys.End: case Keys.PageUp: case Keys.PageDown: case Keys.Enter: case Keys.Escape:
                    return true;
            }
            return base.IsInputKey(keyData);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            var s = ActiveSheet;
            if (e.Handled || s == null) return;
            int r = s.activeRow, c = s.activeCol;
            int page = Math.Max(1, RowBands(s).Count - s.FrozenRowCount - s.FrozenTrailingRowCount - 1);
            bool shift = e.Shift;
            switch (e.KeyCode)
            {
                case Keys.Up: MoveTo(NextVisibleRow(s, r, -1), c, shift); break;
                case Keys.Down: MoveTo(NextVisibleRow(s, r, 1), c, shift); break;
                case Keys.Left: MoveTo(r, NextVisibleCol(s, c, -1), shift); break;
                case Keys.Right: MoveTo(r, NextVisibleCol(s, c, 1), shift); break;
                case Keys.PageUp: MoveTo(r - page, c, shift); break;
                case Keys.PageDown: MoveTo(r + page, c, shift); break;
                case Keys.Home: MoveTo(e.Control ? 0 : r, NextVisibleCol(s, -1, 1), shift); break;
                case Keys.End: MoveTo(e.Control ? s.RowCount - 1 : r, NextVisibleCol(s, s.ColumnCount, -1), shift); break;
                case Keys.Enter: MoveTo(NextVisibleRow(s, r, e.Shift ? -1 : 1), c, false); break;
                case Keys.F2: StartEdit(null); break;
                case Keys.Space:
                    if (s.LookAt(s.data, r, c).Type is CheckBoxCellType && CanEdit(r, c)) ToggleCheck(r, c);
                    break;
                default: return;
            }
            e.Handled = true;
        }

        static int NextVisibleRow(SheetView s, int r, int step)
        {
            for (int i = r + step; i >= 0 && i < s.RowCount; i += step) if (s.rows[i].Visible) return i;
            return r;
        }

        static int NextVisibleCol(SheetView s, int c, int step)
        {
            for (int i = c + step; i >= 0 && i < s.ColumnCount; i += step) if (s.cols[i].Visible) return i;
            return Math.Max(0, Math.Min(c, s.ColumnCount - 1));
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            var s = ActiveSheet;
            if (e.Handled || s == null || char.IsControl(e.KeyChar) || e.KeyChar == ' ' && s.LookAt(s.data, s.activeRow, s.activeCol).Type is CheckBoxCellType) return;
            if (StartEdit(e.KeyChar.ToString())) e.Handled = true;
        }
        #endregion

        #region Editing
        bool CanEdit(int row, int col)
        {
            var s = ActiveSheet;
            if (s == null || row < 0 || col < 0 || row >= s.RowCount || col >= s.ColumnCount) return false;
            if (s.OperationMode != OperationMode.Normal && s.OperationMode != OperationMode.RowMode) return false;
            return !s.IsLocked(row, col);
        }

        void ToggleCheck(int row, int col)
        {
            var s = ActiveSheet;
            var cell = s.Cells[row, col];
            cell.Value = !CheckBoxCellType.IsChecked(cell.Value);
            ButtonClicked?.Invoke(this, new EditorNotifyEventArgs(row, col));
        }

        /// <summary>Opens a text box over the active cell; initial replaces the text when given.</summary>
        bool StartEdit(string initial)
        {
            var s = ActiveSheet;
            if (editor != null || s == null) return false;
            int row = s.activeRow, col = s.activeCol;
            if (!CanEdit(row, col)) return false;
            var look = s.LookAt(s.data, row, col);
            if (look.Type is CheckBoxCellType) return false;
            Rectangle rect = GetCellRectangle(0, 0, row, col);
            if (rect.IsEmpty) return false;
            var tct = look.Type as TextCellType;
            // Every editable cell gets a plain text box in this stub, while the library opens the
            // cell type's own editor, such as a drop-down calendar for date cells.
            var tb = new TextBox
            {
                BorderStyle = BorderStyle.None,
                Font = look.Font ?? Font,
                Multiline = tct != null && tct.Multiline,
                MaxLength = (look.Type as EditBaseCellType)?.MaxLength ?? 32767,
                TextAlign = look.H == CellHorizontalAlignment.Right ? HorizontalAlignment.Right : look.H == CellHorizontalAlignment.Center ? HorizontalAlignment.Center : HorizontalAlignment.Left,
                BackColor = Solid(look.Back, SystemColors.Window),
                ForeColor = Solid(look.Fore, SystemColors.WindowText),
            };
            var cell = s.Cells[row, col];
            tb.Text = initial ?? (look.Type is NumberCellType && cell.Value != null ? Convert.ToString(cell.Value) : cell.Text);
            tb.Bounds = new Rectangle(rect.Left + 2, rect.Top + Math.Max(1, (rect.Height - tb.PreferredHeight) / 2), Math.Max(4, rect.Width - 4), Math.Min(rect.Height - 2, tb.Multiline ? rect.Height - 2 : tb.PreferredHeight));
            tb.KeyDown += EditorKeyDown;
            tb.LostFocus += (o, e) => { if (editor == tb && !ContainsFocus) EndEdit(true); };
            editor = tb; editRow = row; editCol = col;
            Controls.Add(tb);
            tb.Focus();
            tb.SelectionStart = tb.Text.Length;
            Invalidate();
            return true;
        }

        void EditorKeyDown(object sender, KeyEventArgs e)
        {
            var tb = (TextBox)sender;
            switch (e.KeyCode)
            {
                case Keys.Escape: EndEdit(false); Focus(); e.Handled = true; break;
                case Keys.Enter:
                    if (tb.Multiline && e.Alt) return;
                    EndEdit(true); Focus(); OnKeyDown(new KeyEventArgs(e.KeyData)); e.Handled = e.SuppressKeyPress = true; break;
                case Keys.Up: case Keys.Down:
                    if (tb.Multiline) return;
                    EndEdit(true); Focus(); OnKeyDown(new KeyEventArgs(e.KeyData)); e.Handled = true; break;
            }
        }

        /// <summary>Closes the editor; with commit the edited text becomes the cell's value.</summary>
        internal void EndEdit(bool commit)
        {
            if (editor == null) return;
            var s = ActiveSheet;
            var tb = editor; int row = editRow, col = editCol;
            editor = null; editRow = editCol = -1;
            if (commit && s != null && row < s.RowCount && col < s.ColumnCount)
            {
                var cell = s.Cells[row, col];
                if (tb.Text != cell.Text) { cell.Text = tb.Text; Change?.Invoke(this, new ChangeEventArgs(row, col)); }
            }
            bool focus = tb.Focused;
            Controls.Remove(tb);
            tb.Dispose();
            if (focus) Focus();
            Invalidate();
        }
        #endregion

        #region Events
        public event CellClickEventHandler CellClick;
        public event CellClickEventHandler CellDoubleClick;
        public event EnterCellEventHandler EnterCell;
        public event LeaveCellEventHandler LeaveCell;
        public event EditorNotifyEventHandler ButtonClicked;
        public event ChangeEventHandler Change;
        public event LeftChangeEventHandler LeftChange;
        public event TopChangeEventHandler TopChange;
        public event ColumnWidthChangedEventHandler ColumnWidthChanged;
        public event RowHeightChangedEventHandler RowHeightChanged;
        public event TextTipFetchEventHandler TextTipFetch;
        public event AutoSortingColumnEventHandler AutoSortingColumn;
        public event AutoSortedColumnEventHandler AutoSortedColumn;
        #endregion
    }
}
