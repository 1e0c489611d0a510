/*
 * Prints a quotation. It reads the quote header and its detail lines through CLS_D01_Mit, then
 * writes the values into named marker cells of an Excel template with CellReport on a single page.
 * It hands the finished document to the preview form, which either shows it modally or prints it
 * directly. On success it writes an operation-log entry and returns 0. A failed read or any
 * exception returns -255, with the reason in PO_ErrMsg.
 */
using System;
using System.Windows.Forms;
using AdvanceSoftware.VBReport;

namespace MiteRio
{
    /// <summary>
    /// 見積書（DL01）の印刷
    /// </summary>
    public static class MDL_DL01_001
    {
        private const string C_DOC_NM = "見積書";
        private const string C_TEMPLATE_NM = "FkHb_ListFmtDL01_見積書.xlsx";
        private const string C_SHEET_NM = "見積書";
        /// <summary>
        /// Cap on the detail rows written to the one page; detail lines after the 20th are not
        /// output.
        /// </summary>
        private const int C_PAGE_LINES = 20;

        /// <summary>
        /// 見積書を帳票にして出力する（プレビューは確認画面、そうでなければそのまま出力）
        /// </summary>
        /// <returns>0:正常、-255:エラー（PO_ErrMsg に理由）</returns>
        public static int PrintJikko_DL01(ref Form PI_OyaFrm, int PI_MdataNo, bool PI_Preview, ref string PO_ErrMsg)
        {
            var hd = new CLS_D01_Mit.gtypMitHd();
            try
            {
                Com01 cnn = FK01.gcnnMain;
                // Any nonzero read result counts as failure. The default message is used only when
                // the reader left PO_ErrMsg empty.
                if (new CLS_D01_Mit(ref cnn).Read_Mit(FK01.gstrKaiCd, PI_MdataNo, ref hd, ref PO_ErrMsg) != 0)
                {
                    if (PO_ErrMsg == "") PO_ErrMsg = "見積が見つかりません";
                    return -255;
                }
                using (var rpt = new CellReport())
                {
                    // The template is taken from the configured Excel folder, so a missing file
                    // surfaces as an exception and -255.
                    rpt.FileName = FK01.gstrXlsDirNm + "\\" + C_TEMPLATE_NM;
                    rpt.Report.Start(ReportMode.Normal, C_DOC_NM);
                    rpt.Report.File();
                    rpt.Page.Start(C_SHEET_NM, "1");
                    rpt.Cell("**見積No").Value = hd.MIT_NO;
                    rpt.Cell("**見積日").Value = Com06.Com06_DayFmt(hd.DEN_YMD);
                    rpt.Cell("**得意先名").Value = (hd.TOKSK_NM1 + " " + hd.TOKSK_NM2).Trim();
                    rpt.Cell("**件名").Value = hd.KENMEI;
                    rpt.Cell("**金額計").Value = hd.KIN_TOTAL;
                    rpt.Cell("**消費税").Value = hd.ZEI_TOTAL;
                    // The grand total is computed here as amount plus tax; it is not read from the
                    // header.
                    rpt.Cell("**合計").Value = hd.KIN_TOTAL + hd.ZEI_TOTAL;
                    // Stops at whichever comes first, the detail count or the page limit; an empty
                    // detail list leaves the rows blank.
                    for (int i = 0; i < hd.Bd.Count && i < C_PAGE_LINES; i++)
                    {
                        var bd = hd.Bd[i];
                        // The row offset i places detail line i i rows below the marked cell.
                        rpt.Cell("**品目コード", 0, i).Value = bd.HIN_CD;
                        rpt.Cell("**品名", 0, i).Value = bd.HIN_NM;
                        rpt.Cell("**数量", 0, i).Value = bd.SUR;
                        rpt.Cell("**単位", 0, i).Value = bd.TANI_NM;
                        rpt.Cell("**単価", 0, i).Value = bd.TANKA;
                        // The printed amount adds the line's own amount and its two sub-line
                        // amounts. For example, 1000 + 200 + 50 gives 1250.
                        rpt.Cell("**金額", 0, i).Value = bd.KIN + bd.KihonLine.KIN + bd.HosyoLine.KIN;
                    }
                    rpt.Page.End();
                    rpt.Report.End();
                    // The preview form receives a path in the temp folder named after the document
                    // and quote number.
                    using (var frm = new FRM_COM01_Preview(C_DOC_NM, FK01.gstrMyTmpDirNm + "\\" + C_DOC_NM + "_" + hd.MIT_NO, ""))
                    {
                        frm.SetDocument(rpt.GetDocument(C_DOC_NM));
                        if (PI_Preview) frm.ShowDialog(PI_OyaFrm); else frm.PrintDirect();
                    }
                }
                // The log is written only after output has finished; an exception skips it.
                FK01.FK01_WriteOpeLog("印刷", C_DOC_NM + " 見積No=" + hd.MIT_NO);
                return 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ex.Message;
                return -255;
            }
        }
    }
}
