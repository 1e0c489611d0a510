/*
 * Runs the quotation entry screen. Header controls and a spread grid of detail lines are moved to
 * and from the quote record m_MitNew, and m_Target holds the tax-processing flag that the tax math
 * reads. The mode in m_Mode steers everything. Edit_1 and Delete_1 only accept a quote number;
 * ReadMit then fills the screen through MitToScreen and moves to Edit_2 or Delete_2. Add_1 becomes
 * Add_2 once a customer is chosen. Grid changes flow through ScreenToBd, which rebuilds the line
 * list from the cells, and RefreshTotal, which sums by tax rate and updates the footer. Function
 * keys save, delete, copy or reset, and saves and deletes each run in one transaction on the
 * shared main connection.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace MiteRio
{
    public partial class FRM_D01_001 : FRM_COM01_001
    {
        #region "生成・表示"
        public FRM_D01_001()
        {
            InitializeComponent();
            // Both data-access classes use the application's main connection, the same one SaveMit
            // and DeleteMit open and commit transactions on.
            Com01 cnn = FK01.gcnnMain;
            m_clsMit = new CLS_D01_Mit(ref cnn);
            m_clsToksk = new CLS_M32_Toksk(ref cnn);
            // The grid layout must exist before OnLoad, which writes the new-row default document
            // class into m_SpdInfo.Fld.
            SetSpdInfo();
            // The grid and every overlay editor send KeyDown through FncItiranKeyDown. When it
            // returns true, the key is marked handled so the control does not act on it a second
            // time.
            foreach (Control c in new Control[] { spd1, txtEditorStr_Cd, txtEditorStr_Nm, txtEditorNum, txtEditorYmd, cboEditor_Hinsyu, cboEditor_Denku, cboEditor_Tani, cboEditor_HaitKbn, cboEditor_HenkKbn, cboEditor_Kazei })
                c.KeyDown += (s, e) => { if (FncItiranKeyDown(s, e)) e.Handled = true; };
            // A click only records the position and shows the field help. Opening the overlay
            // editor is left to EnterCell.
            spd1.CellClick += (s, e) => { m_curRow = e.Row; m_curCol = e.Column; ShowSetumei(spd1.Name, e.Row, e.Column); };
            spd1.EnterCell += (s, e) => { m_curRow = e.Row; m_curCol = e.Column; ShowEditor(e.Row, e.Column, true, false); };
            // Header help text is looked up by the focused control's name.
            foreach (Control c in grpHd.Controls) c.Enter += (s, e) => ShowSetumei(((Control)s).Name);
            // ヘッダは Enter で次の項目へ（見積No は読込、ボタンは押下）
            foreach (Control c in grpHd.Controls)
                if (c != txtMitNo && !(c is Button)) c.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter && !CtlDef.GetCustomControlIsDroppedDown(s)) { e.Handled = true; Com09.SetFocusToNextControl(this, (Control)s, !e.Shift, true, true); } };
            // Validated runs once, when focus leaves the field, so the customer lookup does not
            // run on every keystroke.
            txtTokskCd.Validated += (s, e) => OnTokskCdChanged();
            // The number box is left out of the header Enter-to-advance loop above. Here Enter
            // loads a quote only while the screen is waiting for a number.
            txtMitNo.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter && (m_Mode == MyMode.Edit_1 || m_Mode == MyMode.Delete_1)) LoadMit(txtMitNo.Text.Trim()); };
            // Any of the three dates can move the reference dates, so all three share
            // OnKjnDateChanged.
            txtDenYmd.Validated += (s, e) => OnKjnDateChanged();
            txtStartYmd.Validated += (s, e) => OnKjnDateChanged();
            txtHaitYmd.Validated += (s, e) => OnKjnDateChanged();
            cboTaxProcFl.SelectedIndexChanged += (s, e) => OnTaxProcFlChanged();
            mnuRowIns.Click += mnuRowIns_Click;
            mnuRowUp.Click += mnuRowUp_Click;
            mnuRowDown.Click += mnuRowDown_Click;
            // 明細の倉庫コードは入力のたびにマスタを引いておく（確定時に倉庫名・現在庫を出す）
            txtEditorStr_Cd.TextChanged += (s, e) =>
            {
                // The code textbox is shared by several columns. ShowEditor tags it with SOUKO_CD
                // only when it edits the warehouse, and only then does a lookup run.
                if (!Equals(txtEditorStr_Cd.Tag, (int)eSpdFld.SOUKO_CD)) return;
                // A result of 0 means the warehouse was found, and its master row is cached. Any
                // other result clears the cache, so a warehouse found earlier is not carried into
                // this entry.
                if (FK02.FK02_Search_Souko(txtEditorStr_Cd.Text.Trim(), false, FK02.FK02Siyokbn.SiyoOn) == 0) m_MeisaiInput_Souko = FK02.gusrFK02_Souko; else m_MeisaiInput_Souko.Initialize();
            };
        }

        protected override void OnLoad(EventArgs e)
        {
            string msg = "";
            try
            {
                // If this program cannot be registered as active, the method returns before
                // base.OnLoad. The finally block still shows msg.
                if (FK01.FK01_UpdateActivePG(FK01.gstrPgID, Handle, ref msg) < 0) return;
                base.OnLoad(e);
                // Function keys F5 to F9 and F12 are labelled register, new, edit, delete, copy
                // and cancel.
                btnF5.Text = "登録"; btnF6.Text = "新規"; btnF7.Text = "修正"; btnF8.Text = "削除"; btnF9.Text = "複写"; btnF12.Text = "取消";
                // Every grid permission is granted; ChangeMenuEnabled reads these flags for the
                // row menu.
                m_GamenKyoka = new typGamenKyoka { EditValue = true, RowAdd = true, RowDel = true, RowMov = true, DbKousin = true };
                // Each list loader returns a negative value on failure, and the || chain stops at
                // the first one. Abort is what OnFormClosing checks to skip saving column widths.
                if (FK07.FK07_SetDenkuLst("C", ref m_DenkuMit, null, ref msg, 1, "", false) < 0 ||
                    FK07.FK07_SetHinsyuLst(true, ref m_Hinsyu, cboEditor_Hinsyu, ref msg, false, false) < 0 ||
                    FK07.FK07_SetHaiHenLst(FKDef.genmHaihenFl.Haitatu, ref m_HaitKbn, null, ref msg, true) < 0 ||
                    FK07.FK07_SetHaiHenLst(FKDef.genmHaihenFl.Henkyaku, ref m_HenkKbn, null, ref msg, true) < 0 ||
                    FK07.FK07_SetKazeiLst(1, ref m_KazeiUri, null, ref msg, false) < 0 ||
                    MDL_FK14.FK14_SetKazeiInfo(ref m_KazeiAll, ref msg) < 0)
                {
                    DialogResult = DialogResult.Abort;
                    return;
                }
                // Each entry's Tag is the enum value. SetSelectedIndex_CboTaxProcFl and
                // OnTaxProcFlChanged find and read entries by that Tag, not by position.
                cboTaxProcFl.AddList("請求時外税", FKDef.genmTaxProcFl.SeiqSoto); cboTaxProcFl.AddList("伝票毎外税", FKDef.genmTaxProcFl.DenSoto); cboTaxProcFl.AddList("内税", FKDef.genmTaxProcFl.DenUti);
                cboTaxProcFl.AddList("行毎外税", FKDef.genmTaxProcFl.GyoSoto); cboTaxProcFl.AddList("伝票明細毎外税", FKDef.genmTaxProcFl.DenMeisaiSoto);
                // New lines default to the first quotation document class. An empty list leaves
                // the default unset.
                if (m_DenkuMit != null && m_DenkuMit.Length > 0) m_SpdInfo.Fld[(int)eSpdFld.DENKU_CD].ValueAsNewRow = m_DenkuMit[0].DENKU_CD;
                // 基準日は起動日（見積日・開始日を入れると ResetKjnDate で置き換わる）
                string strYmd = FK01.gcnnMain.GetSvrTime(true);
                // Every reference date starts at the server date. OnKjnDateChanged later passes
                // the entered dates to ResetKjnDate.
                m_KjnDate = new typKjnDate { StartUpSysYmd = strYmd, DefaultDenYmd = strYmd, TaxKjnYmd = strYmd, GenkaKjnYmd = strYmd, ZaikoKjnYmd = strYmd, HosyoKjnYmd = strYmd };
                ReadUnyo_Settei();
                // A size of zero or less keeps the designer font.
                if (MDL_Main.g_Settei.FromFontSize > 0) Font = new Font(Font.Name, MDL_Main.g_Settei.FromFontSize);
                SetMyTitleMenu();
                titleMenu.Visible = true;
                // 明細の列幅を復元（列幅クリアの後は初期値）
                string strWidths = "";
                // Widths are stored as one comma-separated integer per column. If the key cannot
                // be read, every column keeps its designed width.
                if (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Name, "spdWidth", ref strWidths) == 0)
                {
                    string[] arrWidth = strWidths.Split(',');
                    // The two-sided bound ignores extra entries and leaves later columns alone
                    // when entries are short. For example, "40,60,,80" sets columns 0, 1 and 3,
                    // and the empty entry leaves column 2 as designed.
                    for (int i = 0; i < spd1_Main.ColumnCount && i < arrWidth.Length; i++)
                        if (int.TryParse(arrWidth[i], out int intWidth)) spd1_Main.Columns[i].Width = intWidth;
                }
                ChangeFromSettei_Hyoji();
                // The screen always opens in new-entry mode.
                SubModeAdd_1();
            }
            catch (Exception ex)
            {
                // Any exception becomes the warning shown by finally, so a failed load does not
                // throw out of OnLoad.
                msg = ex.Message;
            }
            finally
            {
                if (msg != "") MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>閉じる時に明細の列幅を保存する（列幅クリアの後は保存しない）</summary>
        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            // The base handler runs first, so a cancel set there is honoured by the check below.
            base.OnFormClosing(e);
            // Widths are not saved when closing was cancelled, when width saving was switched off,
            // or when loading aborted.
            if (e.Cancel || !m_saveSpdWidth || DialogResult == DialogResult.Abort) return;
            string strWidths = "";
            // A trailing comma follows each width. On the next load the last Split entry is empty,
            // and TryParse skips it.
            for (int i = 0; i < spd1_Main.ColumnCount; i++) strWidths += spd1_Main.Columns[i].Width + ",";
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "spdWidth", strWidths);
        }

        /// <summary>明細の項目位置（2段、表示項目の後ろに非表示項目）</summary>
        private void SetSpdInfo()
        {
            // Display fields are the first Count_Dsp enum values and are spread across DanSuu
            // header tiers. Hidden fields follow, one column each.
            int intDsp = (int)eSpdFld.Count_Dsp, intAll = (int)eSpdFld.Count_All;
            m_SpdInfo.DanSuu = C_SPD_DANSUU_ONELINE;
            m_SpdInfo.FldCnt_Dsp = intDsp;
            m_SpdInfo.FldCnt_All = intAll;
            m_SpdInfo.ColCnt_Dsp = intDsp / C_SPD_DANSUU_ONELINE;
            // Example: with 2 tiers, 10 display fields and 14 fields in all, there are 5 display
            // columns and 9 columns in total.
            m_SpdInfo.ColCnt_All = m_SpdInfo.ColCnt_Dsp + (intAll - intDsp);
            m_SpdInfo.Fld = new SpdComm2.gtypSpdFldInfo[intAll];
            spd1_Main.ColumnCount = m_SpdInfo.ColCnt_All;
            spd1_Main.ColumnHeader.RowCount = C_SPD_DANSUU_ONELINE;
            spd1_Main.RowCount = 0;
            spd1.NamedStyles.Add(new FarPoint.Win.Spread.NamedStyle("styText") { CellType = new FarPoint.Win.Spread.CellType.TextCellType() });
            spd1.NamedStyles.Add(new FarPoint.Win.Spread.NamedStyle("styKin") { CellType = new FarPoint.Win.Spread.CellType.CurrencyCellType { ShowCurrencySymbol = false, ShowSeparator = true } });
            spd1.NamedStyles.Add(new FarPoint.Win.Spread.NamedStyle("styYmd") { CellType = new FarPoint.Win.Spread.CellType.DateTimeCellType() });
            spd1.NamedStyles.Add(new FarPoint.Win.Spread.NamedStyle("styChk") { CellType = new FarPoint.Win.Spread.CellType.CheckBoxCellType() });
            for (int i = 0; i < intAll; i++)
            {
                string strNm = ((eSpdFld)i).ToString();
                // LOSS_CHK gets a checkbox. Names ending in a date suffix get a date cell, and
                // code, name and note fields get text. Every other field is a currency-style
                // number.
                string strSty = i == (int)eSpdFld.LOSS_CHK ? "styChk" : strNm.EndsWith("_YMD") || strNm.EndsWith("_DT") || strNm.EndsWith("_FROM") ? "styYmd"
                    : strNm.EndsWith("_CD") || strNm.EndsWith("_NM") || strNm.EndsWith("_CD_HOSYO") || strNm.EndsWith("_NM_HOSYO") || strNm.EndsWith("_OLD") || strNm == "KIKAKU" || strNm == "BIKOU" ? "styText" : "styKin";
                m_SpdInfo.Fld[i].Initialize();
                m_SpdInfo.Fld[i].Nm = strNm;
                m_SpdInfo.Fld[i].CellStyleNm = strSty;
                m_SpdInfo.Fld[i].IsDisp = i < intDsp;
                m_SpdInfo.Fld[i].CanEditAsNewRow = i < intDsp;
                // A display field i sits on tier i % tiers of column i / tiers. A hidden field
                // sits on tier 0 of column ColCnt_Dsp + (i - intDsp). For example, with 2 tiers,
                // field 5 is tier 1 of column 2.
                m_SpdInfo.Fld[i].Dan = i < intDsp ? i % C_SPD_DANSUU_ONELINE : 0;
                m_SpdInfo.Fld[i].Retu = i < intDsp ? i / C_SPD_DANSUU_ONELINE : m_SpdInfo.ColCnt_Dsp + i - intDsp;
                // Titles are indexed by enum value; a field past the end of C_FLD_TITLE gets an
                // empty header.
                spd1_Main.ColumnHeader.Cells[m_SpdInfo.Fld[i].Dan, m_SpdInfo.Fld[i].Retu].Text = C_FLD_TITLE.Length > i ? C_FLD_TITLE[i] : "";
                if (i >= intDsp) spd1_Main.Columns[m_SpdInfo.Fld[i].Retu].Visible = false;
            }
            // DSP_NO is written by SpdReNumber rather than typed in, and it is the only field
            // flagged IsSkip.
            m_SpdInfo.Fld[(int)eSpdFld.DSP_NO].IsSkip = true;
        }

        /// <summary>
        /// The order must follow eSpdFld, because SetSpdInfo reads this array by each field's enum
        /// value.
        /// </summary>
        private static readonly string[] C_FLD_TITLE = { "No", "ロス", "課税", "品名", "品目コード", "規格", "倉庫", "数量", "単位", "品種", "着納日", "倉庫名",
            "返却日", "原単価", "保証単価", "月数", "日数", "日割単価", "原価", "単価", "金額", "基本原単価", "基本原価", "基本単価", "基本金額",
            "保証原単価", "保証原価", "保証税込", "保証金額", "仕入先", "仕入先名", "配達", "配達名", "保証数", "返却", "伝区", "課税名", "保証課税",
            "税率", "保証課税入力", "保証課税名", "保証税率", "消費税", "保証消費税", "原価消費税", "備考" };
        #endregion

        #region "モード"
        /// <summary>
        /// Header inputs are enabled only in Add_1, Add_2 and Edit_2. The number box is enabled
        /// only in Edit_1 and Delete_1, and the grid in every mode except those two.
        /// </summary>
        private void SubChangeMode(MyMode PI_Mode)
        {
            m_Mode = PI_Mode;
            bool blnInput = PI_Mode == MyMode.Add_1 || PI_Mode == MyMode.Add_2 || PI_Mode == MyMode.Edit_2;
            foreach (Control c in grpHd.Controls) if (c != txtMitNo) c.Enabled = blnInput;
            txtMitNo.Enabled = PI_Mode == MyMode.Edit_1 || PI_Mode == MyMode.Delete_1;
            spd1.Enabled = PI_Mode != MyMode.Edit_1 && PI_Mode != MyMode.Delete_1;
            // Add modes get the new caption and Delete modes the delete caption. All other modes,
            // including Edit_1, get the edit caption.
            lblFrmTitle.Text = C_GAMEN_NAME + "　" + (PI_Mode == MyMode.Add_1 || PI_Mode == MyMode.Add_2 ? "新規" :
                PI_Mode == MyMode.Delete_1 || PI_Mode == MyMode.Delete_2 ? "削除" : "修正");
            if (PI_Mode == MyMode.Add_1 || PI_Mode == MyMode.Add_2)
            {
                // 新規の始めは前の見積の明細・電話を残さない
                if (PI_Mode == MyMode.Add_1) { spd1_Main.RowCount = 0; txtTelNo.Text = ""; txtDenYmd.Value = ToDt(m_KjnDate.DefaultDenYmd); chkSokuden_Mit.Checked = MDL_Main.g_Settei.Kinou_ItemValue[0]; lblGenZaiko.Text = ""; }
                // In Add_2 the existing lines are kept. A blank line is added only when the grid
                // is empty, and RefreshTotal(-1) resets the footer.
                if (spd1_Main.RowCount == 0) { SpdAddNewRow(0); RefreshTotal(-1); }
            }
            // Focus goes to the number box when waiting for a number, otherwise to the customer
            // code when the header is editable.
            if (txtMitNo.Enabled) txtMitNo.Focus(); else if (blnInput) txtTokskCd.Focus();
        }

        /// <summary>
        /// Setting SelectedIndex raises SelectedIndexChanged. When the flag differs from m_Target,
        /// OnTaxProcFlChanged recalculates amounts before the two assignments below. If no entry
        /// matches, the selection stays, but both records still take the flag.
        /// </summary>
        private void SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl PI_Fl)
        {
            for (int i = 0; i < cboTaxProcFl.Items.Count; i++)
                if ((FKDef.genmTaxProcFl)cboTaxProcFl.Items[i].Tag == PI_Fl) { cboTaxProcFl.SelectedIndex = i; break; }
            m_Target.TAX_PROC_FL = PI_Fl;
            m_MitNew.TAX_PROC_FL = PI_Fl;
        }

        /// <summary>
        /// Up needs the current row to lie below the first line (row &gt;= tiers). Down needs at
        /// least one full line below it. The method always returns 0.
        /// </summary>
        private int ChangeMenuEnabled(int PI_Row, ref string PO_ErrMsg)
        {
            mnuRowIns.Enabled = m_GamenKyoka.RowAdd;
            mnuRowUp.Enabled = m_GamenKyoka.RowMov && PI_Row >= m_SpdInfo.DanSuu;
            mnuRowDown.Enabled = m_GamenKyoka.RowMov && PI_Row < spd1_Main.RowCount - m_SpdInfo.DanSuu;
            return 0;
        }

        private void ChangeKosinBtnStateToCanUse()
        {
            // Registering is blocked only while the screen waits for a quote number.
            btnF5.Enabled = m_Mode != MyMode.Edit_1 && m_Mode != MyMode.Delete_1;
        }

        private void ShrinkHeaderPanel(ref string PO_ErrMsg)
        {
            grpHd.PerformLayout();
        }
        #endregion

        #region "明細の行"
        private void SpdAddNewRow(int PI_Row)
        {
            // One line occupies DanSuu grid rows. Inserting shifts the numbering, so every line is
            // renumbered.
            SpdComm2.AddNewRow(ref m_SpdInfo, ref spd1_Main, PI_Row, SpdComm2.cellBorderType.Meisai_Top, "");
            SpdReNumber();
        }

        private void SpdReNumber()
        {
            for (int r = 0; r < spd1_Main.RowCount; r += m_SpdInfo.DanSuu)
                SpdComm.SetCellValue_Integer(ref spd1_Main, r + m_SpdInfo.Fld[(int)eSpdFld.DSP_NO].Dan, m_SpdInfo.Fld[(int)eSpdFld.DSP_NO].Retu, r / m_SpdInfo.DanSuu + 1);
        }

        private void mnuRowIns_Click(object sender, EventArgs e)
        {
            HideEditor();
            // The current row is rounded down to its line's first tier, so the new line goes above
            // the current line. Math.Max keeps the index from going negative.
            SpdAddNewRow(Math.Max(0, m_curRow - m_curRow % m_SpdInfo.DanSuu));
        }

        private void mnuRowUp_Click(object sender, EventArgs e) { MoveLine(-1); }

        private void mnuRowDown_Click(object sender, EventArgs e) { MoveLine(1); }

        /// <summary>現在の明細を上下の明細と入れ替える</summary>
        private void MoveLine(int PI_Dir)
        {
            HideEditor();
            // intTop is the first row of the current line and intTo that of its neighbour. For
            // example, with 2 tiers, current row 5 and direction -1 give intTop 4 and intTo 2.
            int intTop = m_curRow - m_curRow % m_SpdInfo.DanSuu, intTo = intTop + PI_Dir * m_SpdInfo.DanSuu;
            // Nothing moves at the first line going up, at the last line going down, or when the
            // row is invalid.
            if (intTop < 0 || intTo < 0 || intTo >= spd1_Main.RowCount) return;
            // Values are swapped for every tier and column, hidden ones included, so the whole
            // record moves. Cell styles and lock states stay with their rows.
            for (int d = 0; d < m_SpdInfo.DanSuu; d++)
                for (int c = 0; c < spd1_Main.ColumnCount; c++)
                {
                    object v = spd1_Main.Cells[intTop + d, c].Value;
                    spd1_Main.Cells[intTop + d, c].Value = spd1_Main.Cells[intTo + d, c].Value;
                    spd1_Main.Cells[intTo + d, c].Value = v;
                }
            // DSP_NO was swapped along with the rest, so numbers are rewritten to match the new
            // positions.
            SpdReNumber();
            // The cursor follows the moved line and stays on the same tier and column.
            spd1_Main.SetActiveCell(intTo + m_curRow % m_SpdInfo.DanSuu, m_curCol);
        }

        /// <summary>セルの上に入力部品を出す</summary>
        private void ShowEditor(int PI_Row, int PI_Col, bool PI_Focus, bool PI_SelectAll)
        {
            // Any editor already open is hidden before a new one is chosen.
            HideEditor(false);
            m_curRow = PI_Row;
            m_curCol = PI_Col;
            // 移った項目の説明と、その明細の現在庫を出す
            ShowSetumei(spd1.Name, PI_Row, PI_Col);
            // Stock is looked up from the line's first row, whichever tier was entered.
            if (PI_Row >= 0) ShowGenZaiko(PI_Row - PI_Row % m_SpdInfo.DanSuu);
            // Help text and stock are shown even when no editor opens: when the grid is disabled,
            // no row is current, or the cell is locked.
            if (!spd1.Enabled || PI_Row < 0 || !SpdComm.GetCellState_Editable(ref spd1_Main, PI_Row, PI_Col)) return;
            SetEditor();
            // 倉庫は品目コードと同じ入力部品で入れる
            if (m_curEditor == null && PI_Col == m_SpdInfo.Fld[(int)eSpdFld.SOUKO_CD].Retu && PI_Row % m_SpdInfo.DanSuu == m_SpdInfo.Fld[(int)eSpdFld.SOUKO_CD].Dan)
                (m_curEditor = txtEditorStr_Cd).Tag = (int)eSpdFld.SOUKO_CD;
            // Columns with no matching editor are left to the grid itself.
            if (m_curEditor == null) return;
            // The editor takes the cell's value before it is sized and shown over the cell.
            EditorUpdateFromCell();
            ResizeEditor();
            m_curEditor.Visible = true;
            if (PI_Focus) m_curEditor.Focus();
        }
        #endregion

        #region "明細入力後の再計算"
        /// <summary>
        /// The cost side is recalculated without a total refresh, then the sale side, so the totals
        /// are refreshed at most once.
        /// </summary>
        private void SpdInput_On_Sur(int PI_FirstRow, bool PI_RefreshTotal) { SpdInput_On_GenTanka(PI_FirstRow, false); SpdInput_On_Tanka(PI_FirstRow, PI_RefreshTotal); }

        /// <summary>
        /// Guarantee amount and guarantee cost change nothing else on the line; they only affect
        /// totals.
        /// </summary>
        private void SpdInput_On_HosyoKin(int PI_FirstRow, bool PI_RefreshTotal) { if (PI_RefreshTotal) RefreshTotal(PI_FirstRow); }

        private void SpdInput_On_HosyoGenka(int PI_FirstRow, bool PI_RefreshTotal) { if (PI_RefreshTotal) RefreshTotal(PI_FirstRow); }

        /// <summary>
        /// A tax code change reruns the amount step, which carries the tax recalculation.
        /// </summary>
        private void SpdInput_On_Kazei(int PI_FirstRow, bool PI_RefreshTotal) { SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal); }

        private void SpdInput_On_HosyoKazei(int PI_FirstRow, bool PI_RefreshTotal) { SpdInput_On_HosyoTanka(PI_FirstRow, PI_RefreshTotal); }

        /// <summary>
        /// The loss checkbox only re-applies which cells on the line are editable.
        /// </summary>
        private void SpdInput_On_LossChk(int PI_FirstRow) { SpdSetCellState_OneLine(PI_FirstRow); }

        private void SpdInput_On_Denku(int PI_FirstRow, bool PI_RefreshTotal, bool PI_RefreshGenZaiko) { SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal); }

        /// <summary>
        /// A warehouse change affects only the stock display, not the amounts.
        /// </summary>
        private void SpdInput_On_Souko(int PI_FirstRow, bool PI_RefreshTotal, bool PI_RefreshGenZaiko)
        {
            if (PI_RefreshGenZaiko) ShowGenZaiko(PI_FirstRow);
        }

        /// <summary>品目コードを消した明細を空にする</summary>
        private void SpdInput_On_HinCd_Clear(int PI_FirstRow, bool PI_RefreshTotal, bool PI_RefreshGenZaiko)
        {
            // Every field from HIN_NM to the last hidden field is cleared, relying on enum order.
            // Fields whose enum value comes before HIN_NM keep their values.
            for (int i = (int)eSpdFld.HIN_NM; i < (int)eSpdFld.Count_All; i++)
                spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[i].Dan, m_SpdInfo.Fld[i].Retu].Value = null;
            SpdSetCellState_OneLine(PI_FirstRow);
            if (PI_RefreshTotal) RefreshTotal(PI_FirstRow);
        }

        /// <summary>明細の倉庫・品目の現在庫を合計欄に出す</summary>
        private void ShowGenZaiko(int PI_FirstRow)
        {
            string msg = "";
            var zaiko = new typGenZaiko();
            string strSouko = GetStr(PI_FirstRow, eSpdFld.SOUKO_CD), strHin = GetStr(PI_FirstRow, eSpdFld.HIN_CD);
            // A result of 0 shows warehouse, item and actual stock with separators and up to two
            // decimals, so 1234.5 shows as "1,234.5". Any other result blanks the label.
            lblGenZaiko.Text = CalcGenZaiko(strSouko, strHin, m_KjnDate.ZaikoKjnYmd, ref zaiko, ref msg) == 0
                ? "現在庫 " + strSouko + " " + strHin + "：" + zaiko.JituSur.ToString("#,##0.##") : "";
        }

        /// <summary>税率ごとの合計と伝票の合計を出し直す</summary>
        private void RefreshTotal(int PI_FirstRow)
        {
            string msg = "";
            // The line list is rebuilt from the grid first, so totals always match the current
            // cells.
            ScreenToBd();
            // Per-rate totals live in the shared MDL_Main.g_TotalByZeirit and are rebuilt from
            // empty on each call.
            MDL_Main.g_TotalByZeirit = new List<FKDef.gtypTotalByZeirit>();
            decimal decKin = 0, decGenka = 0;
            foreach (var bd in m_MitNew.Bd)
            {
                FK22.FK22_AddToTotalByZeirit(ref MDL_Main.g_TotalByZeirit, bd.KAZEI_CD, bd.KAZEI_RM, bd.ZEIRIT, bd.KIN, bd.ZEIOFF, bd.ZEI);
                // The basic and guarantee sub-lines are added only when non-zero, under the parent
                // line's tax code and rate.
                if (bd.KihonLine.KIN != 0) FK22.FK22_AddToTotalByZeirit(ref MDL_Main.g_TotalByZeirit, bd.KAZEI_CD, bd.KAZEI_RM, bd.ZEIRIT, bd.KihonLine.KIN, bd.KihonLine.ZEIOFF, bd.KihonLine.ZEI);
                if (bd.HosyoLine.KIN != 0) FK22.FK22_AddToTotalByZeirit(ref MDL_Main.g_TotalByZeirit, bd.KAZEI_CD, bd.KAZEI_RM, bd.ZEIRIT, bd.HosyoLine.KIN, bd.HosyoLine.ZEIOFF, bd.HosyoLine.ZEI);
                // The gross sale and cost totals include both sub-lines and feed only the margin
                // display.
                decKin += bd.KIN + bd.KihonLine.KIN + bd.HosyoLine.KIN;
                decGenka += bd.GENKA + bd.KihonLine.GENKA + bd.HosyoLine.GENKA;
            }
            // Document-level tax is worked out from the per-rate totals using the tax-processing
            // flag and the customer's tax rounding flag.
            FK22.FK22_CalcDenpyoZei(m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, ref MDL_Main.g_TotalByZeirit, false);
            decimal decZei = 0, decZeiOff = 0;
            foreach (var t in MDL_Main.g_TotalByZeirit) { decZei += t.IKKATUZEI; decZeiOff += t.ZEIOFF; }
            // The header total stores the tax-excluded sum; the tax total is stored separately.
            m_MitNew.KIN_TOTAL = decZeiOff;
            m_MitNew.ZEI_TOTAL = decZei;
            SetNumericLabelText(lblJurSum, decZeiOff);
            txtZeiSum.Value = decZei;
            // Margin is (sales - cost) * 100 / sales; for example, 1000 and 750 give "25.0%". Zero
            // sales leaves the label blank instead of dividing by zero.
            lblArariRitu.Text = decKin == 0 ? "" : ((decKin - decGenka) * 100 / decKin).ToString("0.0") + "%";
        }
        #endregion

        #region "画面⇔データ"
        /// <summary>
        /// Row is a line's first grid row, and each field's tier is added to it. These three
        /// helpers hide the tier and column layout from the rest of the code.
        /// </summary>
        private string GetStr(int PI_Row, eSpdFld PI_Fld) { return SpdComm.GetCellValue_String(ref spd1_Main, PI_Row + m_SpdInfo.Fld[(int)PI_Fld].Dan, m_SpdInfo.Fld[(int)PI_Fld].Retu); }
        private decimal GetDec(int PI_Row, eSpdFld PI_Fld) { return SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_Row + m_SpdInfo.Fld[(int)PI_Fld].Dan, m_SpdInfo.Fld[(int)PI_Fld].Retu); }
        private void SetVal(int PI_Row, eSpdFld PI_Fld, object PI_Val) { spd1_Main.Cells[PI_Row + m_SpdInfo.Fld[(int)PI_Fld].Dan, m_SpdInfo.Fld[(int)PI_Fld].Retu].Value = PI_Val; }

        /// <summary>画面の明細を m_MitNew.Bd に移す（品目コードのない明細は除く）</summary>
        private void ScreenToBd()
        {
            m_MitNew.Bd = new List<CLS_D01_Mit.gtypMitBd>();
            for (int r = 0; r < spd1_Main.RowCount; r += m_SpdInfo.DanSuu)
            {
                if (GetStr(r, eSpdFld.HIN_CD).Trim() == "") continue;
                var bd = new CLS_D01_Mit.gtypMitBd
                {
                    LINE_NO = r / m_SpdInfo.DanSuu + 1, DENKU_CD = GetStr(r, eSpdFld.DENKU_CD), SOUKO_CD = GetStr(r, eSpdFld.SOUKO_CD), HIN_CD = GetStr(r, eSpdFld.HIN_CD).Trim(),
                    HIN_NM = GetStr(r, eSpdFld.HIN_NM), KIKAKU = GetStr(r, eSpdFld.KIKAKU), HIN_SYU_CD = GetStr(r, eSpdFld.HIN_SYU_CD), HIN_SYU_BNR = (FKDef.genmHinSyuBnr)(int)GetDec(r, eSpdFld.HIN_SYU_BNR),
                    TANI_NM = GetStr(r, eSpdFld.TANI_NM), KAZEI_CD = GetStr(r, eSpdFld.KAZEI_URICD), KAZEI_RM = GetStr(r, eSpdFld.KAZEI_URINM), ZEIRIT = (int)GetDec(r, eSpdFld.KAZEI_URIRITU),
                    SUR = GetDec(r, eSpdFld.SURYOU), TANKA = GetDec(r, eSpdFld.TANKA), TANKA_HIWARI = GetDec(r, eSpdFld.HI_TANKA), KIN = GetDec(r, eSpdFld.KINGAKU),
                    GENTANKA = GetDec(r, eSpdFld.GEN_TANKA), GENKA = GetDec(r, eSpdFld.GEN_KINGAKU),
                    HENK_YMD = GetStr(r, eSpdFld.HENK_YMD), TUKISU = GetDec(r, eSpdFld.TUKI_SU), NISSU = GetDec(r, eSpdFld.NISSU), HOSYO_NISSU = GetDec(r, eSpdFld.HOSYO_NISSU)
                };
                // Both sub-lines take the parent's tax rate.
                bd.KihonLine.KIN = GetDec(r, eSpdFld.KIHON_KINGAKU); bd.KihonLine.GENKA = GetDec(r, eSpdFld.KIHON_GEN_KINGAKU); bd.KihonLine.ZEIRIT = bd.ZEIRIT;
                bd.HosyoLine.KIN = GetDec(r, eSpdFld.HOSYO_KINGAKU); bd.HosyoLine.GENKA = GetDec(r, eSpdFld.HOSYO_GEN_KINGAKU); bd.HosyoLine.ZEIRIT = bd.ZEIRIT;
                string strErr = "";
                // Tax-excluded amount and tax are computed for the main amount and both sub-lines
                // with the current flag and the customer's rounding. A changed flag therefore
                // needs another ScreenToBd.
                FK22.FK22_AutoCalc_LineZei(bd.KIN, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, bd.ZEIRIT, ref bd.ZEIOFF, ref bd.ZEI, ref strErr);
                FK22.FK22_AutoCalc_LineZei(bd.KihonLine.KIN, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, bd.ZEIRIT, ref bd.KihonLine.ZEIOFF, ref bd.KihonLine.ZEI, ref strErr);
                FK22.FK22_AutoCalc_LineZei(bd.HosyoLine.KIN, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, bd.ZEIRIT, ref bd.HosyoLine.ZEIOFF, ref bd.HosyoLine.ZEI, ref strErr);
                m_MitNew.Bd.Add(bd);
            }
        }

        /// <summary>m_MitNew を画面に出す</summary>
        private void MitToScreen()
        {
            // The header is filled first. SetSelectedIndex_CboTaxProcFl may recalculate through
            // the combo handler, but the lines below are rewritten afterwards anyway.
            txtMitNo.Text = m_MitNew.MIT_NO;
            txtDenYmd.Value = ToDt(m_MitNew.DEN_YMD);
            txtTokskCd.Text = m_MitNew.TOKSK_CD; txtTokskNm1.Text = m_MitNew.TOKSK_NM1; txtTokskNm2.Text = m_MitNew.TOKSK_NM2;
            txtTokskTno.Text = m_MitNew.TOKSK_TNO; txtTelNo.Text = m_MitNew.TELNO; txtGotantou.Text = m_MitNew.GOTANTOU;
            txtGenbaCd.Text = m_MitNew.GENBA_CD; txtGenbaNm1.Text = m_MitNew.GENBA_NM1; txtKenmei.Text = m_MitNew.KENMEI; txtTanCd.Text = m_MitNew.TAN_CD;
            txtStartYmd.Value = ToDt(m_MitNew.START_YMD); txtHaitYmd.Value = ToDt(m_MitNew.HENK_YMD);
            txtTekiNm.Text = m_MitNew.BIKOU;
            SetSelectedIndex_CboTaxProcFl(m_MitNew.TAX_PROC_FL);
            spd1_Main.RowCount = 0;
            // The loop runs Bd.Count + 1 times (<=), so one blank line is left at the end for new
            // input.
            for (int i = 0; i <= m_MitNew.Bd.Count; i++) SpdComm2.AddNewRow(ref m_SpdInfo, ref spd1_Main, spd1_Main.RowCount, SpdComm2.cellBorderType.Meisai_Top, "");
            for (int i = 0; i < m_MitNew.Bd.Count; i++)
            {
                var bd = m_MitNew.Bd[i];
                int r = i * m_SpdInfo.DanSuu;
                SetVal(r, eSpdFld.DENKU_CD, bd.DENKU_CD); SetVal(r, eSpdFld.SOUKO_CD, bd.SOUKO_CD); SetVal(r, eSpdFld.HIN_CD, bd.HIN_CD);
                SetVal(r, eSpdFld.HIN_NM, bd.HIN_NM); SetVal(r, eSpdFld.KIKAKU, bd.KIKAKU); SetVal(r, eSpdFld.HIN_SYU_CD, bd.HIN_SYU_CD); SetVal(r, eSpdFld.HIN_SYU_BNR, (int)bd.HIN_SYU_BNR);
                SetVal(r, eSpdFld.TANI_NM, bd.TANI_NM); SetVal(r, eSpdFld.KAZEI_URICD, bd.KAZEI_CD); SetVal(r, eSpdFld.KAZEI_URINM, bd.KAZEI_RM);
                SetVal(r, eSpdFld.KAZEI_URIRITU, bd.ZEIRIT); SetVal(r, eSpdFld.SURYOU, bd.SUR); SetVal(r, eSpdFld.TANKA, bd.TANKA); SetVal(r, eSpdFld.HI_TANKA, bd.TANKA_HIWARI);
                SetVal(r, eSpdFld.KINGAKU, bd.KIN); SetVal(r, eSpdFld.KIN_NUKI, bd.ZEIOFF); SetVal(r, eSpdFld.ZEI_GAKU, bd.ZEI); SetVal(r, eSpdFld.GEN_TANKA, bd.GENTANKA);
                SetVal(r, eSpdFld.GEN_KINGAKU, bd.GENKA); SetVal(r, eSpdFld.HENK_YMD, bd.HENK_YMD); SetVal(r, eSpdFld.TUKI_SU, bd.TUKISU); SetVal(r, eSpdFld.NISSU, bd.NISSU);
                SetVal(r, eSpdFld.HOSYO_NISSU, bd.HOSYO_NISSU); SetVal(r, eSpdFld.KIHON_KINGAKU, bd.KihonLine.KIN); SetVal(r, eSpdFld.HOSYO_KINGAKU, bd.HosyoLine.KIN);
                // Each line's editable cells are set after its values, since the state can depend
                // on them.
                SpdSetCellState_OneLine(r);
            }
            SpdReNumber();
            // RefreshTotal rebuilds Bd from the cells just written, so tax is recalculated with
            // the current flag.
            RefreshTotal(-1);
        }

        /// <summary>画面のヘッダーを m_MitNew に移す</summary>
        private void ScreenToHd()
        {
            // The company code always comes from the logged-in company, not from the screen.
            m_MitNew.KAISYA_CD = FK01.gstrKaiCd;
            m_MitNew.MIT_NO = txtMitNo.Text.Trim();
            m_MitNew.DEN_YMD = Ymd(txtDenYmd.Value);
            m_MitNew.TOKSK_CD = txtTokskCd.Text.Trim(); m_MitNew.TOKSK_NM1 = txtTokskNm1.Text; m_MitNew.TOKSK_NM2 = txtTokskNm2.Text;
            m_MitNew.TOKSK_TNO = txtTokskTno.Text; m_MitNew.TELNO = txtTelNo.Text; m_MitNew.GOTANTOU = txtGotantou.Text;
            m_MitNew.GENBA_CD = txtGenbaCd.Text; m_MitNew.GENBA_NM1 = txtGenbaNm1.Text; m_MitNew.KENMEI = txtKenmei.Text; m_MitNew.TAN_CD = txtTanCd.Text;
            m_MitNew.START_YMD = Ymd(txtStartYmd.Value); m_MitNew.HENK_YMD = Ymd(txtHaitYmd.Value); m_MitNew.BIKOU = txtTekiNm.Text;
            // The tax flag is taken from m_Target, which every change path keeps in step with the
            // combo.
            m_MitNew.TAX_PROC_FL = m_Target.TAX_PROC_FL;
        }

        private static DateTime? ToDt(string PI_Ymd)
        {
            DateTime dtm;
            // Only exact eight-digit year-month-day text parses. Empty or malformed text gives
            // null, which leaves the date box empty.
            if (DateTime.TryParseExact(PI_Ymd, "yyyyMMdd", null, System.Globalization.DateTimeStyles.None, out dtm)) return dtm;
            return null;
        }

        /// <summary>
        /// No date is stored as an empty string; ToDt turns that back into null.
        /// </summary>
        private static string Ymd(DateTime? PI_Date) { return PI_Date.HasValue ? PI_Date.Value.ToString("yyyyMMdd") : ""; }
        #endregion

        #region "項目入力"
        /// <summary>得意先を入れたらヘッダーを得意先から埋める</summary>
        private void OnTokskCdChanged()
        {
            string msg = "";
            // Nothing happens while waiting for a number, when the code is empty, or when it
            // equals the record's current customer. Leaving the field unchanged therefore does not
            // overwrite the header.
            if (m_Mode == MyMode.Edit_1 || m_Mode == MyMode.Delete_1 || txtTokskCd.Text.Trim() == "" || txtTokskCd.Text.Trim() == m_MitNew.TOKSK_CD) return;
            // Only active customers are accepted here. The message is shown and the header is left
            // as it was.
            if (GetTokskStruct(txtTokskCd.Text.Trim(), MstDef.defFindSiyoKbn.SiyoOn) != 0)
            {
                MessageBox.Show("得意先が見つかりません", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            // The screen fields below are refilled from m_MitNew after this call, so this call is
            // what supplies the customer's values.
            if (ReplaceHdFields_ForTokskChanging(ref msg) != 0) return;
            // m_Target already holds the new flag when the combo is set at the end.
            // OnTaxProcFlChanged then returns early without recalculating the lines.
            m_Target.TAX_PROC_FL = m_Toksk.TAX_PROC_FL;
            m_MitNew.TAX_PROC_FL = m_Toksk.TAX_PROC_FL;
            // Customer price type, rates and rounding flags feed the sales-price arguments in
            // m_FK08UriTnkArg.
            m_FK08UriTnkArg.TOKSK_CD = m_Toksk.CD; m_FK08UriTnkArg.TOKSK_RM = m_Toksk.RM;
            m_FK08UriTnkArg.TKA_SYURUI = (int)m_Toksk.TKA_SYURUI; m_FK08UriTnkArg.TKA_KAKE_RATE = m_Toksk.TKA_KAKE_RATE;
            m_FK08UriTnkArg.TKA_SYURUI_RENT = (int)m_Toksk.TKA_SYURUI_RENT; m_FK08UriTnkArg.TKA_KAKE_RATE_RENT = m_Toksk.TKA_KAKE_RATE_RENT;
            m_FK08UriTnkArg.TAX_HSU_FL = m_Toksk.TAX_HSU_FL; m_FK08UriTnkArg.KNG_HSU_FL = m_Toksk.KNG_HSU_FL;
            txtTokskNm1.Text = m_MitNew.TOKSK_NM1; txtTokskNm2.Text = m_MitNew.TOKSK_NM2; txtTelNo.Text = m_MitNew.TELNO;
            txtGotantou.Text = m_MitNew.GOTANTOU; txtTanCd.Text = m_MitNew.TAN_CD; txtGenbaCd.Text = m_MitNew.GENBA_CD;
            SetSelectedIndex_CboTaxProcFl(m_Toksk.TAX_PROC_FL);
            // Moving to Add_2 means a later SubChangeMode(Add_2) keeps the entered lines.
            if (m_Mode == MyMode.Add_1) m_Mode = MyMode.Add_2;
        }

        private void OnKjnDateChanged()
        {
            // Dates shown while browsing a number must not change the reference dates.
            if (m_Mode == MyMode.Edit_1 || m_Mode == MyMode.Delete_1) return;
            m_MitNew.START_YMD = Ymd(txtStartYmd.Value);
            // The guarantee-from setting is passed through unchanged; only the three entered dates
            // change.
            ResetKjnDate(Ymd(txtDenYmd.Value), m_MitNew.START_YMD, Ymd(txtHaitYmd.Value), m_KjnDate.HosyoFromFl);
        }

        private void OnTaxProcFlChanged()
        {
            string msg = "";
            // No selection, or the same flag as before, means no recalculation.
            if (cboTaxProcFl.SelectedIndex < 0) return;
            var fl = (FKDef.genmTaxProcFl)cboTaxProcFl.Items[cboTaxProcFl.SelectedIndex].Tag;
            if (fl == m_Target.TAX_PROC_FL) return;
            m_Target.TAX_PROC_FL = fl;
            m_MitNew.TAX_PROC_FL = fl;
            // Lines are rebuilt first so the amount recalculation and totals work on current cells
            // with the new flag.
            ScreenToBd();
            ReCalcKinFields_ForTaxProcFlChanging(ref msg);
            RefreshTotal(-1);
        }
        #endregion

        #region "読込・登録"
        /// <summary>見積番号の見積を読み込む（複数あれば選ばせる）</summary>
        private int LoadMit(string PI_MitNo)
        {
            string msg = "";
            List<CLS_D01_Mit.gtypMitHd> lst = null;
            int intIdx = 0;
            // A return of 100 means no quote has this number; other failures show the message they
            // returned.
            int ret = m_clsMit.GetList_ByMitNo(FK01.gstrKaiCd, PI_MitNo, ref lst, ref msg);
            if (ret != 0)
            {
                MessageBox.Show(ret == 100 ? "該当する見積がありません" : msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return ret;
            }
            // Several quotes can share a number; the user picks one, and cancelling returns 1. A
            // single match uses index 0.
            if (lst.Count > 1 && ShowSansyoForMitNo(lst, ref intIdx) != 0) return 1;
            return ReadMit(lst[intIdx].MDATA_NO);
        }

        private int ReadMit(int PI_MdataNo)
        {
            string msg = "";
            CLS_D01_Mit.gtypMitHd hd = new CLS_D01_Mit.gtypMitHd();
            // An empty message on failure is replaced with the not-found text.
            if (m_clsMit.Read_Mit(FK01.gstrKaiCd, PI_MdataNo, ref hd, ref msg) != 0)
            {
                MessageBox.Show(msg == "" ? "該当する見積がありません" : msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return -1;
            }
            m_MitNew = hd;
            // Both records start from the loaded quote, so m_Target carries its stored tax flag.
            m_Target = hd;
            // Inactive customers are included so that older quotes still load.
            GetTokskStruct(hd.TOKSK_CD, MstDef.defFindSiyoKbn.All);
            MitToScreen();
            // Delete_1 leads to Delete_2; any other mode leads to Edit_2.
            SubChangeMode(m_Mode == MyMode.Delete_1 ? MyMode.Delete_2 : MyMode.Edit_2);
            return 0;
        }

        /// <summary>入力を確かめる（得意先、品目コード）</summary>
        private bool CheckInput(ref string PO_ErrMsg)
        {
            // The customer is checked first, then every line's item code, then whether any line
            // exists.
            if (m_MitNew.TOKSK_CD == "") { PO_ErrMsg = "得意先を入力してください"; return false; }
            foreach (var bd in m_MitNew.Bd)
            {
                FK02.gtypFK02_SearchCondHin cond = default;
                // The first unknown item stops the check, and the message names its line number
                // and code.
                if (FK02.FK02_Search_Hin(bd.HIN_CD, false, ref cond) != 0) { PO_ErrMsg = bd.LINE_NO + "行目の品目コード（" + bd.HIN_CD + "）が見つかりません"; return false; }
            }
            if (m_MitNew.Bd.Count == 0) { PO_ErrMsg = "明細を入力してください"; return false; }
            return true;
        }

        /// <summary>見積を登録する（ヘッダー・明細を1つのトランザクションで）</summary>
        private int SaveMit(ref string PO_ErrMsg)
        {
            // The header and lines are copied from the screen before checking, since RefreshTotal
            // runs ScreenToBd. The check and the write therefore see the screen as it stands.
            HideEditor(false);
            ScreenToHd();
            RefreshTotal(-1);
            if (!CheckInput(ref PO_ErrMsg)) return 1;
            bool blnNew = m_Mode == MyMode.Add_1 || m_Mode == MyMode.Add_2;
            // Numbering and the write both happen inside the transaction, and each earlier failure
            // path rolls it back.
            FK01.gcnnMain.BeginTrans();
            if (blnNew)
            {
                // 新規は登録の時に番号を取る（入力採番は画面の見積No）
                if (FK01.FK01_GetSaiban(true, "C", m_KjnDate.DefaultDenYmd, ref m_Saiban.SAIBANHOU, ref m_Saiban.DATA_NO, ref m_Saiban.DEN_NO,
                                        ref PO_ErrMsg, ref m_Saiban.MIN_NO, ref m_Saiban.MAX_NO) != 0) { FK01.gcnnMain.RollBack(); return -255; }
                m_MitNew.MDATA_NO = m_Saiban.DATA_NO;
                // Unless the numbering method is manual entry, the quote number becomes the
                // allocated document number. With manual entry the typed number is kept.
                if (m_Saiban.SAIBANHOU != FKDef.genmSaibanHou.Nyuryoku) m_MitNew.MIT_NO = m_Saiban.DEN_NO.ToString();
                // New quotes start with a counter of 0.
                m_MitNew.CNTER = 0;
            }
            int ret = m_clsMit.Write_Mit(ref m_MitNew, blnNew, ref PO_ErrMsg);
            if (ret != 0) { FK01.gcnnMain.RollBack(); return ret; }
            // A failed commit reports -255. The operation log is written only after a successful
            // commit.
            if (FK01.gcnnMain.Commit() != Com01Def.Com01Err.Ok) { PO_ErrMsg = "コミットに失敗しました。"; return -255; }
            FK01.FK01_WriteOpeLog(blnNew ? "新規登録" : "修正登録", "見積No=" + m_MitNew.MIT_NO);
            return 0;
        }

        private int DeleteMit(ref string PO_ErrMsg)
        {
            FK01.gcnnMain.BeginTrans();
            // The delete works from the loaded record in m_MitNew.
            int ret = m_clsMit.Delete_Mit(m_MitNew, ref PO_ErrMsg);
            if (ret != 0) { FK01.gcnnMain.RollBack(); return ret; }
            if (FK01.gcnnMain.Commit() != Com01Def.Com01Err.Ok) { PO_ErrMsg = "コミットに失敗しました。"; return -255; }
            FK01.FK01_WriteOpeLog("削除", "見積No=" + m_MitNew.MIT_NO);
            return 0;
        }

        /// <summary>表示中の見積を新しい番号の見積として複写する</summary>
        private int CopyMit(ref string PO_ErrMsg)
        {
            bool blnTax = false;
            // SubModeAdd_1 resets the screen, so the displayed header and lines are held
            // beforehand and put back afterwards.
            var hd = m_MitNew;
            SubModeAdd_1();
            var bds = hd.Bd;
            m_MitNew = hd;
            m_MitNew.Bd = bds;
            // The copy takes MDATA_NO from m_Saiban and the number showing in txtMitNo after the
            // reset, with the counter cleared.
            m_MitNew.MDATA_NO = m_Saiban.DATA_NO;
            m_MitNew.MIT_NO = txtMitNo.Text;
            m_MitNew.CNTER = 0;
            m_Target = m_MitNew;
            // Tax information is taken from the copied lines; if that fails, nothing is redrawn
            // and -1 is returned.
            if (PullOutTaxInfoFromBdList_ForCopyAdd(ref blnTax, ref PO_ErrMsg) != 0) return -1;
            MitToScreen();
            // Add_2 is set directly, without SubChangeMode, so F5 saves the copy as a new quote.
            m_Mode = MyMode.Add_2;
            return 0;
        }

        /// <summary>前後の見積へ移る</summary>
        private void MoveDenpyo(MDL_Main.denState PI_State)
        {
            var ds = new System.Data.DataSet();
            // Previous means the highest MDATA_NO below the current one in the same company, and
            // next the lowest above it.
            string sql = PI_State == MDL_Main.denState.ZenDenpyo
                ? "SELECT MAX(MDATA_NO) AS NO FROM D01_MIT_HD WHERE KAISYA_CD = @KAISYA_CD AND MDATA_NO < @MDATA_NO"
                : "SELECT MIN(MDATA_NO) AS NO FROM D01_MIT_HD WHERE KAISYA_CD = @KAISYA_CD AND MDATA_NO > @MDATA_NO";
            FK01.gcnnMain.ExecuteAdapter(sql, ref ds, "NO", new System.Data.SqlClient.SqlParameter("@KAISYA_CD", FK01.gstrKaiCd),
                new System.Data.SqlClient.SqlParameter("@MDATA_NO", m_MitNew.MDATA_NO));
            // MAX or MIN over no rows returns one NULL row, which is treated as reaching the end.
            if (ds.Tables.Count == 0 || ds.Tables[0].Rows.Count == 0 || ds.Tables[0].Rows[0][0] is DBNull)
            {
                MessageBox.Show("これ以上の伝票はありません", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            // Edit_1 is set first so that ReadMit moves to Edit_2.
            m_Mode = MyMode.Edit_1;
            ReadMit(Convert.ToInt32(ds.Tables[0].Rows[0][0]));
        }

        /// <summary>得意先の債権を計算して表示する</summary>
        private void GetSaikenInfo(bool PI_Show, ref FK20.typFK20Saiken PO_Saiken)
        {
            string msg = "";
            // The billing customer, rounding flag and balance fields are copied from the current
            // customer before calculating.
            PO_Saiken.SeqskCd = m_Toksk.SEQSK_CD;
            PO_Saiken.SeqskRm = m_Toksk.SEQSK_RM;
            PO_Saiken.TAX_HSU_FL = m_Toksk.TAX_HSU_FL;
            PO_Saiken.YSN_T_GAK = m_Toksk.YSN_T_GAK;
            PO_Saiken.YSN_R_GAK = m_Toksk.YSN_R_GAK;
            // Receivables are worked out as of the server date. On failure the message is shown
            // and no dialog opens.
            if (FK20.CalcTokskSaiken(FK01.gcnnMain.GetSvrTime(true), ref PO_Saiken, ref msg) != 0)
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            // PO_Saiken is filled whether or not the dialog is shown.
            if (PI_Show) using (var frm = new FRM_FK20_URI(PO_Saiken)) frm.ShowDialog(this);
        }
        #endregion

        #region "ファンクションキー"
        /// <summary>F5 登録</summary>
        protected override void SubF5Syori()
        {
            string msg = "";
            // Delete_2 deletes; every other mode saves. F5 is disabled in Edit_1 and Delete_1.
            int ret = m_Mode == MyMode.Delete_2 ? DeleteMit(ref msg) : SaveMit(ref msg);
            if (ret != 0)
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            // Sokuden_Mit runs after a successful save when the checkbox is ticked, never after a
            // delete.
            if (m_Mode != MyMode.Delete_2 && chkSokuden_Mit.Checked) Sokuden_Mit();
            // Every successful register or delete returns the screen to a fresh new entry.
            SubModeAdd_1();
        }

        /// <summary>F6 新規</summary>
        protected override void SubF6Syori() { SubModeAdd_1(); }

        /// <summary>F7 修正</summary>
        protected override void SubF7Syori() { SubModeEdit_1(MyMode.Edit_1); }

        /// <summary>F8 削除</summary>
        protected override void SubF8Syori() { SubModeEdit_1(MyMode.Delete_1); }

        /// <summary>F9 複写</summary>
        protected override void SubF9Syori()
        {
            string msg = "";
            // Copying needs a loaded quote, in Edit_2 or Delete_2.
            if (m_Mode != MyMode.Edit_2 && m_Mode != MyMode.Delete_2) return;
            if (CopyMit(ref msg) != 0) MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>F12 取消（入力中なら新規へ、新規なら終了）</summary>
        protected override void SubF12Syori()
        {
            // F12 closes the form only from a fresh new entry; from any other mode it returns to
            // new entry.
            if (m_Mode == MyMode.Add_1) Close(); else SubModeAdd_1();
        }
        #endregion
    }
}
