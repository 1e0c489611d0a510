// Stand-in for FarPoint Spread for Windows Forms (grid control; no package registry serves it).
// Written for this program: the events the forms handle and what their handlers read.
using System;
using System.Windows.Forms;

namespace FarPoint.Win.Spread
{
    public class CellClickEventArgs : EventArgs
    {
        /// <summary>view: the view clicked in (not kept; the forms pass Nothing when they call a handler themselves).</summary>
        public CellClickEventArgs(object view, int row, int column, int x, int y, MouseButtons button, bool columnHeader, bool rowHeader)
        { Row = row; Column = column; X = x; Y = y; Button = button; ColumnHeader = columnHeader; RowHeader = rowHeader; }
        public int Row { get; }
        public int Column { get; }
        public int X { get; }
        public int Y { get; }
        public MouseButtons Button { get; }
        public bool ColumnHeader { get; }
        public bool RowHeader { get; }
    }
    public delegate void CellClickEventHandler(object sender, CellClickEventArgs e);

    public class EnterCellEventArgs : EventArgs
    {
        public EnterCellEventArgs(object view, int row, int column) { Row = row; Column = column; }
        public int Row { get; }
        public int Column { get; }
    }
    public delegate void EnterCellEventHandler(object sender, EnterCellEventArgs e);

    /// <summary>
    /// Carries no data in this stub; the library's version gives the cell being left, the cell
    /// being entered and a Cancel flag.
    /// </summary>
    public class LeaveCellEventArgs : EventArgs { }
    public delegate void LeaveCellEventHandler(object sender, LeaveCellEventArgs e);

    /// <summary>A check box cell was clicked.</summary>
    public class EditorNotifyEventArgs : EventArgs
    {
        internal EditorNotifyEventArgs(int row, int column) { Row = row; Column = column; }
        public int Row { get; }
        public int Column { get; }
    }
    public delegate void EditorNotifyEventHandler(object sender, EditorNotifyEventArgs e);

    /// <summary>A cell's text was changed by editing it.</summary>
    public class ChangeEventArgs : EventArgs
    {
        internal ChangeEventArgs(int row, int column) { Row = row; Column = column; }
        public int Row { get; }
        public int Column { get; }
    }
    public delegate void ChangeEventHandler(object sender, ChangeEventArgs e);

    public class LeftChangeEventArgs : EventArgs { }
    public delegate void LeftChangeEventHandler(object sender, LeftChangeEventArgs e);

    public class TopChangeEventArgs : EventArgs { }
    public delegate void TopChangeEventHandler(object sender, TopChangeEventArgs e);

    public class ColumnWidthChangeExtents
    {
        internal ColumnWidthChangeExtents(int firstColumn, int lastColumn) { FirstColumn = firstColumn; LastColumn = lastColumn; }
        public int FirstColumn { get; }
        public int LastColumn { get; }
    }

    public class ColumnWidthChangedEventArgs : EventArgs
    {
        internal ColumnWidthChangedEventArgs(ColumnWidthChangeExtents[] columnList) { ColumnList = columnList; }
        public ColumnWidthChangeExtents[] ColumnList { get; }
    }
    public delegate void ColumnWidthChangedEventHandler(object sender, ColumnWidthChangedEventArgs e);

    public class RowHeightChangedEventArgs : EventArgs { }
    public delegate void RowHeightChangedEventHandler(object sender, RowHeightChangedEventArgs e);

    /// <summary>Asks for the tip shown over a cell; by default the cell's note.</summary>
    public class TextTipFetchEventArgs : EventArgs
    {
        internal TextTipFetchEventArgs(string tipText) { TipText = tipText; }
        /// <summary>
        /// Internal here, so a handler cannot change the tip text; in the library TipText is a
        /// public property that handlers can set.
        /// </summary>
        internal string TipText;
        public int TipWidth { get; set; }
        public bool WrapText { get; set; }
    }
    public delegate void TextTipFetchEventHandler(object sender, TextTipFetchEventArgs e);

    /// <summary>
    /// Empty here, so a handler cannot stop the sort, as it can with the library's Cancel property.
    /// </summary>
    public class AutoSortingColumnEventArgs : EventArgs { }
    public delegate void AutoSortingColumnEventHandler(object sender, AutoSortingColumnEventArgs e);

    public class AutoSortedColumnEventArgs : EventArgs { }
    public delegate void AutoSortedColumnEventHandler(object sender, AutoSortedColumnEventArgs e);
}
