// 代用品（stand-in）: 帳票部品 VBReport（AdvanceSoftware.VBReport の CellReport）の代わり。
// どのパッケージ登録所にもないため、このプログラムが呼ぶ分だけを書いた。
// Excel テンプレートのシートを写し、"**名前" のセルへ値を入れ、ClosedXML で本物の .xlsx を作る。
// プリンタは無いので、印刷・プレビューは GetDocument の Document を SaveAs でファイルに書く。
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using ClosedXML.Excel;

namespace AdvanceSoftware.VBReport
{
    public enum ReportMode { Normal = 0, Speed, Create, Report, One }
    public enum HorizontalAlignment { Left = 1, Center, Right }
    public enum BorderStyle { Thin = 0x01000000, Hair, Medium, Double }
    // 値の下位バイトは Excel の色番号
    public enum xlColor { Black = 0x70000008 }
    public enum FontStyle { Bold = 1 }
    public enum ErrorNo { エラーなし = 0, ファイルエラー, シートエラー, 変数名エラー, 手順エラー, 出力エラー }

    public delegate void ReportErrorEventHandler(object sender, ReportErrorEventArgs e);

    public class ReportErrorEventArgs : EventArgs
    {
        public ReportErrorEventArgs(ErrorNo no, string msg) { ErrorNo = no; ErrorMessage = msg; }
        public ErrorNo ErrorNo { get; }
        public string ErrorMessage { get; }
    }

    public class PdfSettings
    {
        public string[] EmbedFonts { get; set; }
    }

    /// <summary>出来上がった帳票（ブック）</summary>
    public class Document
    {
        private readonly XLWorkbook m_wb;
        internal Document(string strName, XLWorkbook wb) { Name = strName; m_wb = wb; }
        public string Name { get; }
        /// <summary>.xlsx として保存する</summary>
        public void SaveAs(string strPath)
        {
            string strFull = CellReport.LocalPath(strPath);
            string strDir = Path.GetDirectoryName(strFull);
            if (!string.IsNullOrEmpty(strDir)) Directory.CreateDirectory(strDir);
            m_wb.SaveAs(strFull);
        }
    }

    public class CellReport : Component
    {
        private XLWorkbook m_wbTpl, m_wbOut;
        private IXLWorksheet m_wsTpl, m_wsOut;
        private string m_strName;
        private int m_intOrigin;        // 現在ページの先頭行（0 起点）
        private int m_intPageRows;      // 現在ページの行数
        private int m_intCopyCol = -1;
        private readonly Dictionary<string, Point> m_dicVar = new Dictionary<string, Point>();
        private readonly HashSet<string> m_setWritten = new HashSet<string>();
        private readonly Dictionary<string, Document> m_dicDoc = new Dictionary<string, Document>();

        public CellReport() { Report = new ReportControl(this); Page = new PageControl(this); }
        public CellReport(IContainer container) : this() { container?.Add(this); }

        public string FileName { get; set; }
        public string TemporaryPath { get; set; }
        public bool OverFit { get; set; }
        public PdfSettings Pdf { get; } = new PdfSettings();
        public ReportControl Report { get; }
        public PageControl Page { get; }
        public ErrorNo ErrorNo { get; private set; }
        public string ErrorMessage { get; private set; } = "";
        public event ReportErrorEventHandler Error;

        internal static string LocalPath(string strPath) =>
            Path.DirectorySeparatorChar == '/' ? strPath.Replace('\\', '/') : strPath;

        // エラーは Error イベントで知らせ、処理を止める
        internal void Fail(ErrorNo no, string strMsg)
        {
            ErrorNo = no;
            ErrorMessage = strMsg;
            Error?.Invoke(this, new ReportErrorEventArgs(no, strMsg));
            throw new InvalidOperationException(strMsg);
        }

        private IXLWorksheet Sheet
        {
            get { if (m_wsOut == null) Fail(ErrorNo.手順エラー, "ページが開始されていません"); return m_wsOut; }
        }

        /// <summary>"**名前" のセル（x, y はずらし）、または "B10"・"B10:N10" の番地</summary>
        public CellObject Cell(string strName, int x = 0, int y = 0)
        {
            IXLWorksheet ws = Sheet;
            if (strName.StartsWith("**"))
            {
                Point pt = GetVarNamePos(strName, 0);
                return new CellObject(this, ws.Range(m_intOrigin + pt.Y + y + 1, pt.X + x + 1, m_intOrigin + pt.Y + y + 1, pt.X + x + 1));
            }
            IXLRange rg = ws.Range(strName);
            return new CellObject(this, ws.Range(rg.RangeAddress.FirstAddress.RowNumber + m_intOrigin + y, rg.RangeAddress.FirstAddress.ColumnNumber + x,
                                                 rg.RangeAddress.LastAddress.RowNumber + m_intOrigin + y, rg.RangeAddress.LastAddress.ColumnNumber + x));
        }

        /// <summary>列・行（0 起点、ページ内）で囲む範囲</summary>
        public CellObject Pos(int x1, int y1, int x2, int y2)
        {
            return new CellObject(this, Sheet.Range(m_intOrigin + y1 + 1, x1 + 1, m_intOrigin + y2 + 1, x2 + 1));
        }

        /// <summary>"**名前" のテンプレート上の位置（列 X, 行 Y, 0 起点）</summary>
        public Point GetVarNamePos(string strName, int intIndex)
        {
            if (!m_dicVar.TryGetValue(strName, out Point pt)) Fail(ErrorNo.変数名エラー, "テンプレートに " + strName + " がありません");
            return pt;
        }

        public void ColumnCopy(int intCol) { m_intCopyCol = intCol; }

        public void ColumnPaste(int intCol)
        {
            IXLWorksheet ws = Sheet;
            if (m_intCopyCol < 0) Fail(ErrorNo.手順エラー, "コピーした列がありません");
            if (intCol == m_intCopyCol) return;
            int intLast = Math.Max(ws.LastRowUsed()?.RowNumber() ?? 1, m_intOrigin + 1);
            ws.Range(m_intOrigin + 1, m_intCopyCol + 1, intLast, m_intCopyCol + 1).CopyTo(ws.Cell(m_intOrigin + 1, intCol + 1));
            ws.Column(intCol + 1).Width = ws.Column(m_intCopyCol + 1).Width;
        }

        public Document GetDocument(string strName)
        {
            if (!m_dicDoc.TryGetValue(strName, out Document doc)) Fail(ErrorNo.手順エラー, "帳票 " + strName + " はできていません");
            return doc;
        }

        internal void MarkWritten(IXLCell cell) { m_setWritten.Add(cell.Address.ToString()); }

        #region レポート
        internal void ReportStart(string strName)
        {
            CloseReport();
            ErrorNo = ErrorNo.エラーなし;
            ErrorMessage = "";
            m_dicDoc.Remove(strName);
            string strPath = LocalPath(FileName ?? "");
            if (!File.Exists(strPath)) Fail(ErrorNo.ファイルエラー, "テンプレートファイルがありません：" + FileName);
            m_wbTpl = new XLWorkbook(strPath);
            m_strName = strName;
        }

        internal void ReportFile()
        {
            if (m_wbTpl == null) Fail(ErrorNo.手順エラー, "レポートが開始されていません");
            m_wbOut = new XLWorkbook();
        }

        internal void ReportEnd()
        {
            if (m_wbTpl == null) return;
            PageEnd();
            if (m_wbOut != null && m_wbOut.Worksheets.Count > 0 && ErrorNo == ErrorNo.エラーなし)
            {
                m_dicDoc[m_strName] = new Document(m_strName, m_wbOut);
                m_wbOut = null;
            }
            CloseReport();
        }

        private void CloseReport()
        {
            m_wsTpl = null;
            m_wsOut = null;
            m_wbTpl?.Dispose();
            m_wbTpl = null;
            m_wbOut?.Dispose();
            m_wbOut = null;
        }
        #endregion

        #region ページ
        internal void PageStart(string strSheet)
        {
            if (m_wbOut == null) Fail(ErrorNo.手順エラー, "出力ファイルが開始されていません");
            PageEnd();
            if (!m_wbTpl.TryGetWorksheet(strSheet, out IXLWorksheet wsTpl)) Fail(ErrorNo.シートエラー, "テンプレートにシート " + strSheet + " がありません");
            string strOut = strSheet;
            for (int i = 2; m_wbOut.Worksheets.Contains(strOut); i++) strOut = strSheet + " (" + i + ")";
            m_wsTpl = wsTpl;
            m_wsOut = wsTpl.CopyTo(m_wbOut, strOut);
            m_intOrigin = 0;
            m_intPageRows = 0;
            m_setWritten.Clear();
            m_dicVar.Clear();
            foreach (IXLCell cell in wsTpl.CellsUsed())
            {
                string strText = cell.GetString().Trim();
                if (strText.StartsWith("**") && !m_dicVar.ContainsKey(strText))
                    m_dicVar.Add(strText, new Point(cell.Address.ColumnNumber - 1, cell.Address.RowNumber - 1));
            }
        }

        // テンプレートの 1..intRows 行をページの位置へ intCount 回並べる（0 なら使用範囲すべて）
        internal void PageRepeat(int intCount, int intRows)
        {
            IXLWorksheet ws = Sheet;
            if (intRows <= 0) intRows = m_wsTpl.LastRowUsed()?.RowNumber() ?? 1;
            int intCols = m_wsTpl.LastColumnUsed()?.ColumnNumber() ?? 1;
            for (int i = 0; i < intCount; i++)
            {
                int intTop = m_intOrigin + i * intRows;
                if (intTop == 0) continue;      // 最初のページはシートの写しのまま
                m_wsTpl.Range(1, 1, intRows, intCols).CopyTo(ws.Cell(intTop + 1, 1));
                for (int r = 1; r <= intRows; r++) ws.Row(intTop + r).Height = m_wsTpl.Row(r).Height;
            }
            m_intPageRows = intCount * intRows;
        }

        internal void PageNext(bool blnBreak)
        {
            IXLWorksheet ws = Sheet;
            m_intOrigin += m_intPageRows > 0 ? m_intPageRows : (m_wsTpl.LastRowUsed()?.RowNumber() ?? 1);
            m_intPageRows = 0;
            if (blnBreak) ws.PageSetup.AddHorizontalPageBreak(m_intOrigin);
        }

        // 埋めなかった "**名前" のセルを空にしてページを閉じる
        internal void PageEnd()
        {
            if (m_wsOut == null) return;
            foreach (IXLCell cell in m_wsOut.CellsUsed())
            {
                if (!m_setWritten.Contains(cell.Address.ToString()) && cell.GetString().StartsWith("**")) cell.Clear(XLClearOptions.Contents);
            }
            m_wsOut = null;
        }

        internal string PageName
        {
            get => Sheet.Name;
            set => Sheet.Name = value;
        }
        #endregion

        protected override void Dispose(bool disposing)
        {
            if (disposing) CloseReport();
            base.Dispose(disposing);
        }
    }

    public class ReportControl
    {
        private readonly CellReport m_rpt;
        internal ReportControl(CellReport rpt) { m_rpt = rpt; }
        /// <summary>
        /// The mode is ignored in this stub; in VBReport it selects how the report is processed.
        /// </summary>
        public void Start(ReportMode mode, string strName) => m_rpt.ReportStart(strName);
        public void File() => m_rpt.ReportFile();
        public void End() => m_rpt.ReportEnd();
        /// <summary>PDF は作れない（ClosedXML は描画しない）ので出力エラーにする</summary>
        public void SavePdf(string strPath) => m_rpt.Fail(ErrorNo.出力エラー, "PDF 出力はできません：" + strPath);
    }

    public class PageControl
    {
        private readonly CellReport m_rpt;
        internal PageControl(CellReport rpt) { m_rpt = rpt; }
        /// <summary>
        /// strPages is ignored in this stub; VBReport takes it as the range of pages to output.
        /// </summary>
        public void Start(string strSheet, string strPages) => m_rpt.PageStart(strSheet);
        public void Repeat(int intCount, int intRows = 0) => m_rpt.PageRepeat(intCount, intRows);
        public void Next(bool blnBreak = true) => m_rpt.PageNext(blnBreak);
        public void End() => m_rpt.PageEnd();
        public string Name { get => m_rpt.PageName; set => m_rpt.PageName = value; }
    }

    public class CellObject
    {
        private readonly CellReport m_rpt;
        private readonly IXLRange m_rg;
        internal CellObject(CellReport rpt, IXLRange rg) { m_rpt = rpt; m_rg = rg; Attr = new CellAttr(rg); }
        public CellAttr Attr { get; }

        public object Value
        {
            set
            {
                IXLCell cell = m_rg.FirstCell();
                if (value == null || value is DBNull) cell.Clear(XLClearOptions.Contents);
                else if (value is string str) cell.SetValue(str);
                else if (value is System.Text.StringBuilder sb) cell.SetValue(sb.ToString());
                else cell.SetValue(value);
                m_rpt.MarkWritten(cell);
            }
        }
    }

    public class CellAttr
    {
        private readonly IXLRange m_rg;
        internal CellAttr(IXLRange rg) { m_rg = rg; }

        public string Format { set => m_rg.Style.NumberFormat.Format = value; }
        public HorizontalAlignment HorizontalAlignment
        {
            set => m_rg.Style.Alignment.Horizontal = (XLAlignmentHorizontalValues)Enum.Parse(typeof(XLAlignmentHorizontalValues), value.ToString());
        }
        public Color FontColor { set => m_rg.Style.Font.FontColor = XLColor.FromColor(value); }
        public Color BackColor { set => m_rg.Style.Fill.BackgroundColor = XLColor.FromColor(value); }
        public string FontName { set => m_rg.Style.Font.FontName = value; }
        public double FontPoint { set => m_rg.Style.Font.FontSize = value; }
        public FontStyle FontStyle { set => m_rg.Style.Font.Bold = value == FontStyle.Bold; }
        public bool MergeCells { set { if (value) m_rg.Merge(); else m_rg.Unmerge(); } }

        // 罫線は範囲の各セルに引く
        public void LineTop(BorderStyle style, xlColor color) { m_rg.Style.Border.TopBorder = Xl(style); m_rg.Style.Border.TopBorderColor = Xl(color); }
        public void LineBottom(BorderStyle style, xlColor color) { m_rg.Style.Border.BottomBorder = Xl(style); m_rg.Style.Border.BottomBorderColor = Xl(color); }
        public void LineLeft(BorderStyle style, xlColor color) { m_rg.Style.Border.LeftBorder = Xl(style); m_rg.Style.Border.LeftBorderColor = Xl(color); }
        public void LineRight(BorderStyle style, xlColor color) { m_rg.Style.Border.RightBorder = Xl(style); m_rg.Style.Border.RightBorderColor = Xl(color); }

        private static XLBorderStyleValues Xl(BorderStyle style) => (XLBorderStyleValues)Enum.Parse(typeof(XLBorderStyleValues), style.ToString());
        private static XLColor Xl(xlColor color) => XLColor.FromIndex((int)color & 0xFF);
    }
}
