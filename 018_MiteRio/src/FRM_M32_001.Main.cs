/*
 * Shows the customer master (M32_TOKSK) for one office or for all offices in a spread grid and
 * saves the user's edits back. The constructor loads permissions, the column maps and the office
 * combo, wires the events, then calls ListUp, which fills one grid row per record through SetRow.
 * spdMaster_Change keeps each edited row's change flag, code/name pairs and close-type text in
 * step. SubF5Syori checks the new and changed rows, then writes every new, changed or deleted row
 * in one transaction, guarded by the CNTER counter, and reloads the list. C_DB_COLS drives both
 * display and save, and a blank registration-date column marks a row as not yet saved.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Diagnostics;
using System.Globalization;
using System.Text;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using GrapeCity.Win.Editors;

namespace MiteRio
{
    /// <summary>
    /// 得意先登録（得意先マスタ M32_TOKSK の一覧を事業所ごとに表示し、行の追加・変更・削除を F5 で登録する）
    /// </summary>
    public partial class FRM_M32_001
    {
        #region "定数・変数"
        /// <summary>
        /// Status codes returned by ListUp and compared with the results of SetSpdDefine and
        /// SetSpdCellLock.
        /// </summary>
        private const int RS_SUCCESS = 0;
        private const int RS_ERROR = -1;
        /// <summary>
        /// Named spread cell styles that SetRow applies to each row before it fills in values.
        /// </summary>
        private const string C_STYLENAME_DELCHK = "styDelChk";
        private const string C_STYLENAME_TEXT = "styText";
        private const string C_STYLENAME_TEXT_RIGHT = "styTextRight";
        private const string C_STYLENAME_INTEGER = "styNum";
        private const string C_MSG_TITLE = "得意先登録";

        /// <summary>登録する列（列番号:項目名:型 S=文字 I=整数 Y=年月日(整数) D=数値 B=チェック）</summary>
        private static readonly string[] C_DB_COLS = (
            "2:TOKSK_CD:S,3:TOKSK_NM1:S,4:TOKSK_NM2:S,5:KEISYO_NM:S,6:TOKSK_RM:S,7:POST_NO:S,8:ADR1:S,9:ADR2:S,10:TELNO:S,11:FAXNO:S," +
            "12:MAIL:S,13:URL:S,14:TOKSK_KM:S,15:BIKOU:S,16:BIKOU2:S,17:BIKOU3:S,18:GOTANTOU:S,19:SIYO_KBN:I,21:EIG_TNT_CD:S,23:JIGYOU_CD:S," +
            "25:OYA_FL:I,27:SEQSK_CD:S,28:SIME_TYPE:I,30:SIME_YMD1:S,31:HONKET_MD:S,32:CHUKET_MD:S,33:NYUKIN_GRP_KBN:S,34:KAISYU_CD1:S," +
            "35:KAISYU_CD_TUDO:S,36:CHUKET_KAISYU_CD:S,37:HONKET_KAISYU_CD:S,38:SEK_PRN_FL:I,40:KNG_HSU_FL:I,42:TAX_PROC_FL:I,44:TAX_GENBA_BETU:I," +
            "46:TAX_HSU_FL:I,48:GENKAKE_FL:I,50:TOKSK_SYUBETU:I,52:TESUURYO_FL:I,54:TEGATA_SITE:I,55:KOZA_CD:S,57:SOUSAI_SIRSK_CD:S,59:YAYOI_HJO:S," +
            "60:BUGYO_TORISK:S,61:DAIJIN_HJO:S,62:IRAININ_NM:S,63:JIDO_HIKI_YOUHI:B,64:JIDO_HIKI_KOZA_FL:I,66:JIDO_BANK_CD:S,67:JIDO_BANK_NM:S," +
            "68:JIDO_SITEN_CD:S,69:JIDO_SITEN_NM:S,70:JIDO_KOZA_SYU:S,72:JIDO_KOZA_NO:S,73:JIDO_MEIGI:S,74:YSN_T_DAY:Y,75:YSN_T_GAK:D,76:YSN_R_DAY:Y," +
            "77:YSN_R_GAK:D,78:HOSYO_SEIQ_FL:I,80:TKA_SYURUI:S,82:TKA_KAKE_RATE:D,83:TKA_SYURUI_RENT:S,85:TKA_KAKE_RATE_RENT:D,86:TKA_SYURUI_KIHON:S," +
            "88:TKA_KAKE_RATE_KIHON:D,89:NHN_PRN_FL:I,91:KASI_PRN_FL:I,93:SYUKKA_PRN_FL:I,95:TOKSK_BNR_CD:S,97:TOKSK_KBN1:S,98:TOKSK_KBN2:S," +
            "99:TOKSK_KBN3:S,100:TOKSK_KBN4:S,101:TOKSK_KBN5:S").Split(',');

        /// <summary>名称をマスタから引くコード列（名称はコードの右の列）</summary>
        private static readonly Dictionary<int, string> C_NM_SQL = new Dictionary<int, string>
        {
            { 21, "SELECT TAN_NM AS NM FROM M29_TANTO WHERE KAISYA_CD = @p0 AND TAN_CD = @p1" },
            { 55, "SELECT KOZA_NM AS NM FROM M24_KOZA WHERE KAISYA_CD = @p0 AND KOZA_CD = @p1" },
            { 57, "SELECT SIRSK_RM AS NM FROM M42_SIRSK WHERE KAISYA_CD = @p0 AND SIRSK_CD = @p1" },
            { 95, "SELECT TOKSK_BNR_NM AS NM FROM M31_TOKSK_BNR WHERE KAISYA_CD = @p0 AND TOKSK_BNR_CD = @p1" },
        };

        //列番号（SetSpdDefine で設定）
        private int m_chgCol, m_delCol, m_cdCol, m_nmCol, m_rmCol, m_trkCol;

        /// <summary>選択リストのコード列（名称はコードの右の列）</summary>
        private Dictionary<int, List<MstDef.gtypValList>> m_dicList;
        /// <summary>入力桁を決めるエディタ</summary>
        private Dictionary<int, Ctl_GcColorText> m_dicEditor;
        #endregion

        #region "コンストラクタ・画面表示"
        /// <summary>
        /// Builds the form; any failure is shown in the finally block and sets DialogResult to
        /// Abort so the caller can tell the screen did not open properly.
        /// </summary>
        public FRM_M32_001()
        {
            InitializeComponent();
            string strErrMsg = "";
            try
            {
                lblSetumei.Text = "";
                //権限の取得(起動PGがメニュー最上位の場合は-1パラメータ)
                MDL_M32_Main.m_kengenAdd = FK01.FK01_Kengen_CanAdd(-1);
                MDL_M32_Main.m_kengenEdt = FK01.FK01_Kengen_CanEdit(-1);
                MDL_M32_Main.m_kengenDel = FK01.FK01_Kengen_CanDelete(-1);
                //会計ソフト連動
                MDL_M32_Main.m_canUseYayoi = FK01.gunyKAIKEI_SOFT == FKDef.genmKaikeiSoft.Yayoi;
                MDL_M32_Main.m_canUseBugyo_i = FK01.gunyKAIKEI_SOFT == FKDef.genmKaikeiSoft.Bugyo_i;
                MDL_M32_Main.m_canUseDaijin = FK01.gunyKAIKEI_SOFT == FKDef.genmKaikeiSoft.Daijin;
                // F6 and F8 to F11 are not used on this screen, so their buttons and labels are
                // hidden.
                foreach (Control ctl in new Control[] { btnF6, lblF6, btnF8, lblF8, btnF9, lblF9, btnF10, lblF10, btnF11, lblF11 }) ctl.Visible = false;

                // Keys are code columns backed by a fixed value list; the matching name column is
                // always key + 1, and both SetRow and spdMaster_Change rely on that.
                m_dicList = new Dictionary<int, List<MstDef.gtypValList>>
                {
                    { 19, MDL_M32_Main.m_listSiyoKbn }, { 25, MDL_M32_Main.m_listSeqSiyoKbn }, { 38, MDL_M32_Main.m_listSekPrnFl },
                    { 40, MDL_M32_Main.m_listKngHsuFl }, { 42, MDL_M32_Main.m_listTaxProcFl }, { 44, MDL_M32_Main.m_listTaxGenbaBetu },
                    { 46, MDL_M32_Main.m_listTaxHsuFl }, { 48, MDL_M32_Main.m_listGenkakeFl }, { 50, MDL_M32_Main.m_listTokskSyubetu },
                    { 52, MDL_M32_Main.m_listTesuuryoFl }, { 64, MDL_M32_Main.m_listJidoHikiKozaFl }, { 70, MDL_M32_Main.m_listJidoKozaSyu },
                    { 78, MDL_M32_Main.m_listHosyoSeiqFl }, { 80, MDL_M32_Main.m_listTkaSyurui }, { 83, MDL_M32_Main.m_listTkaSyuruiRent },
                    { 86, MDL_M32_Main.m_listTkaSyuruiKihon }, { 89, MDL_M32_Main.m_listNhnPrnFl }, { 91, MDL_M32_Main.m_listKasiPrnFl },
                    { 93, MDL_M32_Main.m_listSyukkaPrnFl },
                };
                // Maps grid columns to the designer's hidden editors, whose MaxLength is used to
                // cut typed text; for example column 2 uses txtCd, so a code longer than 10
                // characters is trimmed to 10.
                m_dicEditor = new Dictionary<int, Ctl_GcColorText>
                {
                    { 2, txtCd }, { 3, txtNm1 }, { 4, txtNm2 }, { 5, txtKeisyoNm }, { 6, txtRm }, { 7, txtPostNo }, { 8, txtAdr1 }, { 9, txtAdr2 },
                    { 10, txtTelno }, { 11, txtFaxno }, { 12, txtMail }, { 13, txtUrl }, { 14, txtKm }, { 15, txtBikou }, { 16, txtBikou2 },
                    { 17, txtBikou3 }, { 18, txtGotantou }, { 62, txtIraininNm }, { 66, txtJidoBankCd }, { 67, txtJidoBankNm },
                    { 68, txtJidoSitenCd }, { 69, txtJidoSitenNm }, { 72, txtJidoKozaNo }, { 73, txtJidoMeigi },
                };

                // SetSpdDefine sets the column numbers (m_chgCol, m_delCol and the rest), so
                // nothing below may run if it fails.
                if (SetSpdDefine() != RS_SUCCESS)
                {
                    this.DialogResult = DialogResult.Abort;
                    return;
                }
                spdMaster.ActiveSheet.Columns[m_delCol].Label = "削除";

                //一覧の事業所（先頭は全事業所）
                DataSet ds = null;
                // Reads the offices of the current company for the list filter; a negative result
                // is a read failure.
                Com01Def.Com01Err intRet = FK01.gcnnMain.ExecuteAdapter("SELECT JIGYOU_CD, JIGYOU_NM FROM M20_JIGYOUSYO WHERE KAISYA_CD = @p0 ORDER BY JIGYOU_CD", ref ds, "M20", Params(FK01.gstrKaiCd));
                if (intRet < 0)
                {
                    strErrMsg = "事業所マスタの読み込みに失敗しました。" + "\r\n" + FK01.gcnnMain.ErrMsg;
                    return;
                }
                // The blank first entry means all offices; ListUp treats index 0 as no office
                // filter.
                cboItiranJigyou.AddList("", "");
                // A non-negative result other than Ok leaves only the blank entry in the combo.
                if (intRet == Com01Def.Com01Err.Ok)
                {
                    foreach (DataRow dr in ds.Tables["M20"].Rows) cboItiranJigyou.AddList(dr["JIGYOU_NM"].ToString(), dr["JIGYOU_CD"].ToString());
                }
                cboItiranJigyou.SelectedIndex = 0;
                // Starts at 1 to skip the blank entry and preselects the user's input office; if
                // several items match, the last one wins.
                for (int intIdx = 1; intIdx < cboItiranJigyou.Items.Count; intIdx++)
                {
                    if (cboItiranJigyou.Items[intIdx].Tag.ToString() == FK01.gstrInpJigyou) cboItiranJigyou.SelectedIndex = intIdx;
                }

                // Handlers are attached only after the initial SelectedIndex is set, so the list
                // is loaded once by the explicit ListUp below rather than also by the selection
                // change.
                cboItiranJigyou.SelectedIndexChanged += (s, e) => ListUp();
                spdMaster.EnterCell += (s, e) => ShowSetumei(e.Row, e.Column);
                spdMaster.Change += spdMaster_Change;
                // Clicking a cell button marks the row changed, except for the delete checkbox,
                // which is handled by its own check at save time.
                spdMaster.ButtonClicked += (s, e) => { if (e.Column != m_delCol) spdMaster.ActiveSheet.Cells[e.Row, m_chgCol].Text = "1"; };
                this.Load += FRM_M32_001_Load;
                this.FormClosed += (s, e) => FK01.FK01_WriteOpeLog("終了", "");
                ListUp();
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                // Frame 0 is this method, so the message names the class and method where the
                // exception was caught.
                strErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (strErrMsg != "")
                {
                    MessageBox.Show(strErrMsg, C_MSG_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    this.DialogResult = DialogResult.Abort;
                }
            }
        }

        /// <summary>
        /// Runs after construction to register the program as active and, if a customer code was
        /// passed in, to jump to it.
        /// </summary>
        private void FRM_M32_001_Load(object sender, EventArgs e)
        {
            string strErrMsg = "";
            try
            {
                // On failure the error text comes back through strErrMsg and is shown in the
                // finally block.
                if (FK01.FK01_UpdateActivePG(FK01.gstrPgID, this.Handle, ref strErrMsg) < 0) return;
                //引数の得意先コード（売上入力から）：全事業所を表示してその得意先を選ぶ
                if (FK01.gstrAddParam.Length > 2 && FK01.gstrAddParam[2] != "")
                {
                    // Setting index 0 fires the SelectedIndexChanged handler, so the grid is
                    // reloaded with all offices before the code is searched.
                    if (cboItiranJigyou.SelectedIndex != 0) cboItiranJigyou.SelectedIndex = 0;
                    SheetView sheet = spdMaster.ActiveSheet;
                    // Every row is scanned, so if the code appears more than once the last match
                    // becomes the active cell.
                    for (int intRow = 0; intRow < sheet.RowCount; intRow++)
                    {
                        if (sheet.Cells[intRow, m_cdCol].Text == FK01.gstrAddParam[2]) sheet.SetActiveCell(intRow, m_nmCol);
                    }
                    spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left);
                }
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                strErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (strErrMsg != "") MessageBox.Show(strErrMsg, C_MSG_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }
        #endregion

        #region "一覧表示"
        /// <summary>選んだ事業所の得意先を一覧に表示する（保存済の行として登録日時つきでロック）</summary>
        private int ListUp()
        {
            // Returns RS_SUCCESS only when the rows were read, displayed and locked; errors are
            // shown here, not by the caller.
            string strErrMsg = "";
            int intRESULT = RS_ERROR;
            try
            {
                // Index 0 (the blank entry) gives an empty office code, which drops the JIGYOU_CD
                // condition.
                string strJigyou = cboItiranJigyou.SelectedIndex > 0 ? cboItiranJigyou.SelectedItem.Tag.ToString() : "";
                var sql = new StringBuilder();
                // The LEFT JOINs supply the display names for the salesperson, office, account,
                // offset supplier and customer group columns, so rows with unmatched codes still
                // appear with blank names.
                sql.AppendLine("SELECT M32.*, T.TAN_NM, J.JIGYOU_NM, K.KOZA_NM, S.SIRSK_RM, B.TOKSK_BNR_NM FROM M32_TOKSK AS M32 ");
                sql.AppendLine(" LEFT JOIN M29_TANTO AS T ON T.KAISYA_CD = M32.KAISYA_CD AND T.TAN_CD = M32.EIG_TNT_CD ");
                sql.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS J ON J.KAISYA_CD = M32.KAISYA_CD AND J.JIGYOU_CD = M32.JIGYOU_CD ");
                sql.AppendLine(" LEFT JOIN M24_KOZA AS K ON K.KAISYA_CD = M32.KAISYA_CD AND K.KOZA_CD = M32.KOZA_CD ");
                sql.AppendLine(" LEFT JOIN M42_SIRSK AS S ON S.KAISYA_CD = M32.KAISYA_CD AND S.SIRSK_CD = M32.SOUSAI_SIRSK_CD ");
                sql.AppendLine(" LEFT JOIN M31_TOKSK_BNR AS B ON B.KAISYA_CD = M32.KAISYA_CD AND B.TOKSK_BNR_CD = M32.TOKSK_BNR_CD ");
                sql.AppendLine("WHERE M32.KAISYA_CD = @p0 ");
                if (strJigyou != "") sql.AppendLine(" AND M32.JIGYOU_CD = @p1 ");
                sql.AppendLine("ORDER BY M32.TOKSK_CD");
                DataSet ds = null;
                // @p1 is always passed; when the office filter is left out it is simply not
                // referenced.
                Com01Def.Com01Err intRet = FK01.gcnnMain.ExecuteAdapter(sql.ToString(), ref ds, "M32", Params(FK01.gstrKaiCd, strJigyou));
                if (intRet < 0)
                {
                    strErrMsg = "得意先マスタの読み込みに失敗しました。" + "\r\n" + FK01.gcnnMain.ErrMsg;
                    return intRESULT;
                }
                SheetView sheet = spdMaster.ActiveSheet;
                // Clearing the rows first means a failed or empty read leaves an empty grid rather
                // than stale rows.
                sheet.RowCount = 0;
                if (intRet == Com01Def.Com01Err.Ok)
                {
                    DataRowCollection rows = ds.Tables["M32"].Rows;
                    sheet.RowCount = rows.Count;
                    for (int intRow = 0; intRow < rows.Count; intRow++) SetRow(intRow, rows[intRow]);
                    // Rows loaded here are locked as saved rows; with no rows this step is
                    // skipped.
                    if (SetSpdCellLock(0, rows.Count - 1, ref strErrMsg) < RS_SUCCESS) return intRESULT;
                }
                intRESULT = RS_SUCCESS;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                strErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (strErrMsg != "") MessageBox.Show(strErrMsg, C_MSG_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            return intRESULT;
        }

        /// <summary>得意先1件を行に表示する</summary>
        private void SetRow(int PI_Row, DataRow dr)
        {
            SheetView sheet = spdMaster.ActiveSheet;
            // S gives trimmed text and N a decimal, both treating DB NULL as empty or zero.
            Func<string, string> S = strCol => dr.IsNull(strCol) ? "" : dr[strCol].ToString().Trim();
            Func<string, decimal> N = strCol => dr.IsNull(strCol) ? 0m : Convert.ToDecimal(dr[strCol]);

            //スタイル（SpdAddRow と同じ）
            sheet.Cells[PI_Row, 1].StyleName = C_STYLENAME_DELCHK;
            // Every column from 2 to the last gets the text style first; the lines below override
            // the numeric, right-aligned and checkbox columns.
            sheet.Cells[PI_Row, 2, PI_Row, sheet.ColumnCount - 1].StyleName = C_STYLENAME_TEXT;
            foreach (int intCol in new[] { 54, 75, 77, 82, 107 }) sheet.Cells[PI_Row, intCol].StyleName = C_STYLENAME_INTEGER;
            sheet.Cells[PI_Row, 60].StyleName = C_STYLENAME_TEXT_RIGHT;
            sheet.Cells[PI_Row, 61].StyleName = C_STYLENAME_TEXT_RIGHT;
            sheet.Cells[PI_Row, 63].StyleName = C_STYLENAME_DELCHK;

            // Each definition is "column:field:type"; for example "54:TEGATA_SITE:I" writes the
            // field TEGATA_SITE into column 54 as a number.
            foreach (string strDef in C_DB_COLS)
            {
                string[] strWk = strDef.Split(':');
                Cell cell = sheet.Cells[PI_Row, int.Parse(strWk[0])];
                switch (strWk[2])
                {
                    case "S": cell.Text = S(strWk[1]); break;
                    // B columns hold a bool for the checkbox cell: any nonzero value is checked.
                    case "B": cell.Value = N(strWk[1]) != 0; break;
                    // Y columns show a zero or NULL value as blank instead of "0".
                    case "Y": cell.Text = N(strWk[1]) == 0 ? "" : N(strWk[1]).ToString("0"); break;
                    default: cell.Text = N(strWk[1]).ToString("0.###", CultureInfo.InvariantCulture); break;
                }
            }
            //名称
            foreach (KeyValuePair<int, List<MstDef.gtypValList>> kv in m_dicList)
            {
                List<MstDef.gtypValList> lst = kv.Value;
                sheet.Cells[PI_Row, kv.Key + 1].Text = MstDef.GetValListNm(ref lst, sheet.Cells[PI_Row, kv.Key].Text);
            }
            sheet.Cells[PI_Row, 22].Text = S("TAN_NM");
            sheet.Cells[PI_Row, 24].Text = S("JIGYOU_NM");
            sheet.Cells[PI_Row, 56].Text = S("KOZA_NM");
            sheet.Cells[PI_Row, 58].Text = S("SIRSK_RM");
            sheet.Cells[PI_Row, 96].Text = S("TOKSK_BNR_NM");
            // Reads columns 28 and 30, so it must come after they are filled by the value loop.
            sheet.Cells[PI_Row, 29].Text = CreateSimeTypeString(PI_Row);
            // The issue state comes from SEIQ_FL, read from the record but not part of C_DB_COLS,
            // so it is shown only and never saved from the grid.
            sheet.Cells[PI_Row, 102].Text = CreateSeiqSimString(S("SEIQ_SIM_YMD"), (int)N("SEIQ_FL"));
            sheet.Cells[PI_Row, 103].Text = CreateSeiqKakuteiString(S("SEIQ_KAKUTEI_YMD"));
            //登録日時の無い古い行も保存済の行として扱う
            sheet.Cells[PI_Row, m_trkCol].Text = S("TRK_YMD") != "" ? S("TRK_YMD") : S("MNT_YMD") != "" ? S("MNT_YMD") : "-";
            sheet.Cells[PI_Row, 105].Text = S("MNT_YMD");
            sheet.Cells[PI_Row, 106].Text = S("INPMAN");
            // The row counter is kept for the optimistic check in SubF5Syori; a NULL counter shows
            // as "0".
            sheet.Cells[PI_Row, 107].Text = N("CNTER").ToString("0");
        }

        /// <summary>締切形式の表示（締日タイプ・締日の列から）</summary>
        private string CreateSimeTypeString(int PI_Row)
        {
            SheetView sheet = spdMaster.ActiveSheet;
            // Type "2" is per-transaction closing; any other type is treated as monthly.
            if (sheet.Cells[PI_Row, 28].Text.Trim() == "2") return "都度";
            string strDay = sheet.Cells[PI_Row, 30].Text.Trim();
            // Day "99" shows as month end, "20" as "月締 20日", and an empty day as "月締" alone.
            return "月締" + (strDay == "99" ? " 末日" : strDay != "" ? " " + strDay + "日" : "");
        }

        /// <summary>最終請求締切日の表示（締切日と請求書の発行状況）</summary>
        private string CreateSeiqSimString(string PI_Ymd, int PI_SeiqFl)
        {
            // No closing date gives an empty text whatever the flag.
            if (PI_Ymd.Trim() == "") return "";
            // Only the Sumi flag shows as issued; every other flag value shows as not issued.
            return PI_Ymd.Trim() + (PI_SeiqFl == (int)FKDef.genmSeiqFl.Sumi ? " 発行済" : " 未発行");
        }

        /// <summary>最終請求確定日の表示</summary>
        private string CreateSeiqKakuteiString(string PI_Ymd)
        {
            return PI_Ymd.Trim();
        }
        #endregion

        #region "入力"
        /// <summary>セルを書き換えた：行を変更ありにし、名称・締切形式・行ごとのロックを合わせる</summary>
        private void spdMaster_Change(object sender, ChangeEventArgs e)
        {
            string strErrMsg = "";
            SheetView sheet = spdMaster.ActiveSheet;
            int intRow = e.Row, intCol = e.Column;
            // Reads the text as the user left it, before any of the corrections below.
            string strVal = sheet.Cells[intRow, intCol].Text;
            // Any edit marks the row changed, so SubF5Syori will check and update it.
            sheet.Cells[intRow, m_chgCol].Text = "1";

            Ctl_GcColorText txt;
            List<MstDef.gtypValList> lst;
            // The branches are exclusive and tried in this order: length limit, value-list name,
            // master name lookup, office, close type.
            if (m_dicEditor.TryGetValue(intCol, out txt) && strVal.Length > txt.MaxLength)
            {
                sheet.Cells[intRow, intCol].Text = strVal.Substring(0, txt.MaxLength);
            }
            else if (m_dicList.TryGetValue(intCol - 1, out lst))
            {
                //値か名称で選ぶ（どちらでもなければ元の値に戻す）
                int intIdx = MstDef.GetValListIdx(ref lst, strVal);
                // Falls back to matching the typed text against the list names.
                if (intIdx < 0) intIdx = lst.FindIndex(x => x.nm == strVal);
                // If neither matches, the previous code is kept; if that code is not in the list
                // either, the first entry is used.
                if (intIdx < 0) intIdx = Math.Max(0, MstDef.GetValListIdx(ref lst, sheet.Cells[intRow, intCol - 1].Text));
                sheet.Cells[intRow, intCol - 1].Text = lst[intIdx].value;
                sheet.Cells[intRow, intCol].Text = lst[intIdx].nm;
                // Locking for the row is recalculated when columns 25, 42 or 64 change.
                if (intCol - 1 == 25 || intCol - 1 == 42 || intCol - 1 == 64) SetSpdCellLock_ByLine(intRow, intRow, ref strErrMsg);
            }
            else if (C_NM_SQL.ContainsKey(intCol))
            {
                DataSet ds = null;
                string strNm = "";
                // An empty code, or a lookup that does not return Ok, clears the name cell.
                if (strVal != "" && FK01.gcnnMain.ExecuteAdapter(C_NM_SQL[intCol], ref ds, "NM", Params(FK01.gstrKaiCd, strVal)) == Com01Def.Com01Err.Ok)
                {
                    strNm = ds.Tables["NM"].Rows[0]["NM"].ToString();
                }
                sheet.Cells[intRow, intCol + 1].Text = strNm;
            }
            else if (intCol == 24)
            {
                //事業所は名称かコードで選ぶ
                ListItem itmSel = null;
                foreach (ListItem itm in cboItiranJigyou.Items)
                {
                    // Skips the blank all-offices entry; a match on name or code wins, and the
                    // entry matching the existing code in column 23 is used only if nothing has
                    // matched yet.
                    if (itm.Tag.ToString() != "" && (itm.Text == strVal || itm.Tag.ToString() == strVal || itmSel == null && itm.Tag.ToString() == sheet.Cells[intRow, 23].Text)) itmSel = itm;
                }
                // If no office matches, both cells are left as typed.
                if (itmSel != null)
                {
                    sheet.Cells[intRow, 23].Text = itmSel.Tag.ToString();
                    sheet.Cells[intRow, 24].Text = itmSel.Text;
                }
            }
            else if (intCol == 29 || intCol == 30)
            {
                // Text starting with "都度" sets type "2"; anything else sets monthly type "0".
                if (intCol == 29) sheet.Cells[intRow, 28].Text = strVal.StartsWith("都度") ? "2" : "0";
                // Rebuilds the display from columns 28 and 30, so a typed day in column 30 also
                // reformats column 29.
                sheet.Cells[intRow, 29].Text = CreateSimeTypeString(intRow);
            }
            if (strErrMsg != "") MessageBox.Show(strErrMsg, C_MSG_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>行追加</summary>
        protected override void SubF7Syori()
        {
            SheetView sheet = spdMaster.ActiveSheet;
            int intCount = sheet.RowCount;
            // The cursor is moved only if SpdAddRow actually added a row.
            SpdAddRow();
            if (sheet.RowCount > intCount)
            {
                spdMaster.Focus();
                sheet.SetActiveCell(sheet.RowCount - 1, m_cdCol);
                spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest);
            }
        }
        #endregion

        #region "登録"
        /// <summary>新規・変更・削除の行を1つのトランザクションで M32_TOKSK とその履歴 MR32_TOKSK_LOG に登録し、一覧を表示し直す</summary>
        protected override void SubF5Syori()
        {
            // Any message left here is shown in the finally block, after any rollback.
            string strErrMsg = "";
            bool blnTrans = false;
            SheetView sheet = spdMaster.ActiveSheet;
            try
            {
                //入力チェック（削除しない新規・変更の行）
                for (int intRow = 0; intRow < sheet.RowCount; intRow++)
                {
                    // && binds tighter than ||: rows checked for deletion, and saved rows with no
                    // change flag, are skipped; new or changed rows must have code, name and short
                    // name.
                    if (IsChecked(intRow, m_delCol) || sheet.Cells[intRow, m_trkCol].Text != "" && sheet.Cells[intRow, m_chgCol].Text != "1") continue;
                    foreach (int intCol in new[] { m_cdCol, m_nmCol, m_rmCol })
                    {
                        if (sheet.Cells[intRow, intCol].Text.Trim() != "") continue;
                        sheet.SetActiveCell(intRow, intCol);
                        strErrMsg = "【" + sheet.Columns[intCol].Label + "】を入力してください";
                        return;
                    }
                }

                // From here every return passes through the finally block, which rolls back while
                // blnTrans is true.
                if (FK01.gcnnMain.BeginTrans() != Com01Def.Com01Err.Ok)
                {
                    strErrMsg = FK01.gcnnMain.ErrMsg;
                    return;
                }
                blnTrans = true;
                // One server time is used for every row saved in this run.
                string strNow = FK01.gcnnMain.GetSvrTime();
                for (int intRow = 0; intRow < sheet.RowCount; intRow++)
                {
                    bool blnNew = sheet.Cells[intRow, m_trkCol].Text == "";
                    string strCd = sheet.Cells[intRow, m_cdCol].Text.Trim();
                    // The counter loaded with the row; UPDATE and DELETE match it so that a row
                    // changed elsewhere affects zero rows.
                    int intCnter = (int)Num(sheet.Cells[intRow, 107].Text);
                    var lstVal = new List<object> { FK01.gstrKaiCd };
                    var sql = new StringBuilder();
                    MstDef.defLogFl logFl = MstDef.defLogFl.UpdBefore;
                    if (IsChecked(intRow, m_delCol))
                    {
                        // A new row that is checked for deletion was never saved, so it is
                        // skipped.
                        if (blnNew) continue;
                        logFl = MstDef.defLogFl.Del;
                        sql.Append("DELETE FROM M32_TOKSK WHERE KAISYA_CD = @p0 AND TOKSK_CD = @p1 AND CNTER = @p2");
                        lstVal.Add(strCd);
                        lstVal.Add(intCnter);
                    }
                    else if (blnNew)
                    {
                        var sqlVal = new StringBuilder();
                        logFl = MstDef.defLogFl.Add;
                        sql.Append("INSERT INTO M32_TOKSK (KAISYA_CD");
                        foreach (string strDef in C_DB_COLS)
                        {
                            sql.Append(", " + strDef.Split(':')[1]);
                            // Parameter numbers follow the list position: @p0 is the company, then
                            // one parameter per definition column in C_DB_COLS order.
                            sqlVal.Append(", @p" + lstVal.Count);
                            lstVal.Add(CellValue(intRow, strDef));
                        }
                        sql.Append(", SEIQ_FL, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES (@p0" + sqlVal);
                        // With n definition columns, the server time @p(n+1) is used for both
                        // TRK_YMD and MNT_YMD, the input user is @p(n+2), and SEIQ_FL and CNTER
                        // start at 0.
                        sql.Append(", 0, @p" + lstVal.Count + ", @p" + lstVal.Count + ", @p" + (lstVal.Count + 1) + ", 0)");
                        lstVal.Add(strNow);
                        lstVal.Add(FK01.gstrInpMan);
                    }
                    else if (sheet.Cells[intRow, m_chgCol].Text == "1")
                    {
                        // Every definition column is rewritten and the counter is increased.
                        sql.Append("UPDATE M32_TOKSK SET CNTER = CNTER + 1");
                        foreach (string strDef in C_DB_COLS)
                        {
                            sql.Append(", " + strDef.Split(':')[1] + " = @p" + lstVal.Count);
                            lstVal.Add(CellValue(intRow, strDef));
                        }
                        sql.Append(", MNT_YMD = @p" + lstVal.Count + ", INPMAN = @p" + (lstVal.Count + 1));
                        // With n definition columns the SET values use @p1 to @pn, then @p(n+1)
                        // time, @p(n+2) user, @p(n+3) code and @p(n+4) old counter, which is the
                        // order AddRange adds them.
                        sql.Append(" WHERE KAISYA_CD = @p0 AND TOKSK_CD = @p" + (lstVal.Count + 2) + " AND CNTER = @p" + (lstVal.Count + 3));
                        lstVal.AddRange(new object[] { strNow, FK01.gstrInpMan, strCd, intCnter });
                    }
                    else
                    {
                        continue;
                    }

                    int intCnt = 0;
                    // Runs the statement and writes a history record to MR32_TOKSK_LOG with the
                    // log flag chosen above; intCnt receives the affected row count.
                    Com01Def.Com01Err intRet = MstDef.RunMstLog(FK01.gcnnMain, sql.ToString(), ref intCnt, Params(lstVal.ToArray()), "MR32_TOKSK_LOG", "M32_TOKSK", "TOKSK_CD", strCd, logFl);
                    if (intRet == Com01Def.Com01Err.PrKeyErr)
                    {
                        strErrMsg = "得意先コード[" + strCd + "]は既に登録されています";
                    }
                    else if (intRet != Com01Def.Com01Err.Ok)
                    {
                        strErrMsg = "得意先マスタの登録に失敗しました。(得意先コード[" + strCd + "])" + "\r\n" + FK01.gcnnMain.ErrMsg;
                    }
                    else if (intCnt != 1)
                    {
                        strErrMsg = "他の処理から更新処理が行われています。(得意先コード[" + strCd + "])";
                    }
                    if (strErrMsg != "")
                    {
                        // The first failing row becomes the active cell and the rest of the rows
                        // are not processed; the finally block rolls back all rows already
                        // written.
                        sheet.SetActiveCell(intRow, m_cdCol);
                        return;
                    }
                }
                if (FK01.gcnnMain.Commit() != Com01Def.Com01Err.Ok)
                {
                    // blnTrans is still true here, so the finally block also calls RollBack.
                    strErrMsg = "コミットに失敗しました。";
                    return;
                }
                blnTrans = false;
                FK01.FK01_WriteOpeLog("登録", "");
                // Reloading replaces every row with saved data, clearing the change flags and
                // loading the new counters.
                ListUp();
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                strErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (blnTrans) FK01.gcnnMain.RollBack();
                if (strErrMsg != "") MessageBox.Show(strErrMsg, C_MSG_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>登録する列の値（列番号:項目名:型）</summary>
        private object CellValue(int PI_Row, string PI_Def)
        {
            string[] strWk = PI_Def.Split(':');
            int intCol = int.Parse(strWk[0]);
            // Converts one grid cell to a parameter value according to its type letter in the
            // definition.
            string strText = spdMaster.ActiveSheet.Cells[PI_Row, intCol].Text.Trim();
            switch (strWk[2])
            {
                case "S": return strText;
                // B columns read the checkbox: checked is 1, anything else 0.
                case "B": return IsChecked(PI_Row, intCol) ? 1 : 0;
                case "D": return Num(strText);
                default: return (int)Num(strText.Replace("/", ""));
            }
        }

        private bool IsChecked(int PI_Row, int PI_Col)
        {
            object objVal = spdMaster.ActiveSheet.Cells[PI_Row, PI_Col].Value;
            // Only a bool true counts as checked; null or any other value is false.
            return objVal is bool && (bool)objVal;
        }

        private static decimal Num(string PI_Text)
        {
            decimal decVal;
            // Commas are removed and the invariant culture is used, so "1,234.5" gives 1234.5;
            // empty or unparsable text gives 0.
            return decimal.TryParse(PI_Text.Replace(",", "").Trim(), NumberStyles.Any, CultureInfo.InvariantCulture, out decVal) ? decVal : 0m;
        }

        /// <summary>値の並びを @p0,@p1,... のパラメータにする</summary>
        private static SqlParameter[] Params(params object[] PI_Val)
        {
            var prm = new SqlParameter[PI_Val.Length];
            // Parameters are named by position, so the first value is @p0; a null value becomes
            // DBNull.Value.
            for (int i = 0; i < PI_Val.Length; i++) prm[i] = new SqlParameter("@p" + i, PI_Val[i] ?? DBNull.Value);
            return prm;
        }
        #endregion
    }
}
