/*
 * Edits one tax category: a header record and its tax rates by effective date. Load fills the
 * fixed choice lists, sets up a four-column grid and loads the category combo. Button1_Click reads
 * the chosen category into the header fields and grid rows. Grid text cells are locked, so a date
 * or number editor is laid over the clicked cell and written back by EndEditor. SubF5Syori checks
 * the input with GetInput and writes it through m_clsKazei on bgwKousin; the completion handler
 * reloads the combo and shows the category again.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace MiteRio
{
    /// <summary>
    /// 消費税率登録（課税区分マスタ M01_KAZEI_HD・施行日別税率 M01_KAZEI_BD）
    /// </summary>
    public partial class FRM_M01_001
    {
        #region "定数・変数"
        private const string C_GAMEN_NAME = "消費税率登録";
        /// <summary>
        /// Blank rows added after the stored rows so new effective dates can be typed, e.g. 3
        /// stored rates give 13 grid rows.
        /// </summary>
        private const int C_ADD_ROWS = 10;          //入力用の空行数

        /// <summary>明細列</summary>
        private enum enmCol : int
        {
            /// <summary>
            /// The enum values are grid column indices 0 to 3; Load sets ColumnCount to ChihoZeirit
            /// + 1, which is 4.
            /// </summary>
            Del = 0,        //削除
            TekiyoYmd,      //施行日
            Zeirit,         //消費税等率(%)
            ChihoZeirit     //内地方消費税率(%)
        }

        private System.ComponentModel.IContainer components;
        private Ani_ProgressRev Ani_ProgressRev1;
        private GroupBox grpKey, grpHd, grpBd;
        private Panel pnlKey, pnlHd, pnlSetumei, pnlBd_Spd;
        private Button Button1, btnKazeiDel, btnKazeiAdd;
        private Ctl_GcColorCombo cboKazei, cboSiyoKbn, cboZeiRitKbn, cboHukbn, cboZeibun;
        private Ctl_GcColorText txtBikou, txtDaijinZeikbn, txtBugyoIZeikbn, txtKazeiRm, txtKazeiNm, txtEditorStr_Cd, txtEditorStr_Nm;
        private Ctl_GcColorDate txtEditorYmd;
        private Ctl_GcColorNum txtEditorNum;
        private Label Label1, Label2, Label3, Label4, Label5, Label6, Label7, Label27, lblTitle_DaijinZeikbn, lblTitle_BugyoIZeikbn, lblSetumei;
        private FarPoint.Win.Spread.FpSpread spd1;
        private FarPoint.Win.Spread.SheetView spd1_Main;
        private BackgroundWorker bgwKousin;
        private GrapeCity.Win.Editors.GcShortcut GcShortcut1;

        /// <summary>
        /// Every read, write and delete of the tax masters goes through this object, built on the
        /// shared connection FK01.gcnnMain.
        /// </summary>
        private CLS_M01_Kazei m_clsKazei;
        /// <summary>
        /// -1 means no editor is open; EndEditor returns at once in that case, and m_intEditCol
        /// decides which editor's value is written back.
        /// </summary>
        private int m_intEditRow = -1;              //エディタで編集中のセル
        private int m_intEditCol = -1;
        /// <summary>
        /// Set from the worker's result when an update finishes; an empty string means the update
        /// succeeded.
        /// </summary>
        private string m_strKousinErr = "";         //更新結果（空:正常）
        /// <summary>
        /// Maps each control to its help text; the Enter handler added in SetSetumei looks the text
        /// up by sender.
        /// </summary>
        private readonly Dictionary<Control, string> m_dicSetumei = new Dictionary<Control, string>();
        #endregion

        #region "コンストラクタ・破棄"
        public FRM_M01_001()
        {
            InitializeComponent();
            m_clsKazei = new CLS_M01_Kazei(ref FK01.gcnnMain);
            this.Load += FRM_M01_001_Load;
            Button1.Click += Button1_Click;
            btnKazeiAdd.Click += btnKazeiAdd_Click;
            btnKazeiDel.Click += btnKazeiDel_Click;
            bgwKousin.DoWork += bgwKousin_DoWork;
            bgwKousin.RunWorkerCompleted += bgwKousin_RunWorkerCompleted;
            // Both routes reach ShowEditor, which first commits any open editor; CellClick ignores
            // row and column header clicks.
            spd1.EnterCell += (s, e) => ShowEditor(e.Row, e.Column);
            spd1.CellClick += (s, e) => { if (!e.ColumnHeader && !e.RowHeader) ShowEditor(e.Row, e.Column); };
            // Each Validated handler ends editing only when the open column belongs to its own
            // editor, so validating the other editor cannot write its value into the wrong cell.
            txtEditorYmd.Validated += (s, e) => { if (m_intEditCol == (int)enmCol.TekiyoYmd) EndEditor(); };
            txtEditorNum.Validated += (s, e) => { if (m_intEditCol != (int)enmCol.TekiyoYmd) EndEditor(); };
            SetSetumei(cboKazei, "登録・変更する課税区分を選び、表示を押してください。");
            SetSetumei(txtKazeiNm, "課税区分の名称を入力してください。（全角15文字以内）");
            SetSetumei(txtKazeiRm, "課税区分の略名を入力してください。（全角2文字以内）");
            SetSetumei(cboZeibun, "課税区分分類（売上・仕入）を選んでください。");
            SetSetumei(cboHukbn, "仮払仮受区分を選んでください。");
            SetSetumei(cboZeiRitKbn, "税率区分を選んでください。");
            SetSetumei(cboSiyoKbn, "使用区分を選んでください。未使用の課税区分は伝票で選べません。");
            SetSetumei(txtBikou, "備考を入力してください。");
            SetSetumei(txtDaijinZeikbn, "会計ソフト（大臣）へ渡す税区分を数字3桁で入力してください。");
            SetSetumei(txtBugyoIZeikbn, "会計ソフト（奉行i）へ渡す税区分を数字4桁で入力してください。");
            SetSetumei(spd1, "施行日ごとの税率を入力してください。削除する行は削除欄にチェックを付けます。");
            SetSetumei(txtEditorYmd, "税率を適用し始める日（施行日）を入力してください。");
            SetSetumei(txtEditorNum, "税率（％）を入力してください。");
        }

        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null) components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>フォーカスを得た項目の説明文を出す</summary>
        private void SetSetumei(Control ctl, string strSetumei)
        {
            // The indexer replaces the text for a control registered twice, but each call also
            // attaches one more Enter handler.
            m_dicSetumei[ctl] = strSetumei;
            ctl.Enter += (s, e) => lblSetumei.Text = m_dicSetumei[(Control)s];
        }
        #endregion

        #region "画面表示"
        private void FRM_M01_001_Load(object sender, EventArgs e)
        {
            string strErr = "";
            try
            {
                // A negative result stops the load; any text this call put in strErr is shown by
                // the finally block.
                if (FK01.FK01_UpdateActivePG(FK01.gstrPgID, Handle, ref strErr) < 0) return;
                // Tag types matter: Zeibun, Hukbn and SiyoKbn use int tags and ZeiRitKbn uses
                // string tags. GetInput casts to these same types, and SelectByTag compares with
                // Equals, so an int never matches a string.
                cboZeibun.AddList("売上", 1);
                cboZeibun.AddList("仕入", 2);
                cboHukbn.AddList("対象外", 0);
                cboHukbn.AddList("仮受", 1);
                cboHukbn.AddList("仮払", 2);
                cboZeiRitKbn.AddList("標準", "0");
                cboZeiRitKbn.AddList("軽減", "1");
                cboZeiRitKbn.AddList("対象外", "9");
                cboSiyoKbn.AddList("使用", 1);
                cboSiyoKbn.AddList("未使用", 0);
                spd1_Main.ColumnCount = (int)enmCol.ChihoZeirit + 1;
                spd1_Main.Columns[(int)enmCol.Del].CellType = new FarPoint.Win.Spread.CellType.CheckBoxCellType();
                for (int intCol = (int)enmCol.TekiyoYmd; intCol <= (int)enmCol.ChihoZeirit; intCol++)
                {
                    spd1_Main.Columns[intCol].CellType = new FarPoint.Win.Spread.CellType.TextCellType();
                    // Locked so that typing goes only through the overlaid editors.
                    spd1_Main.Columns[intCol].Locked = true;        //エディタで入力する
                }
                // On failure ClearInput is skipped and the finally block shows strErr.
                if (SetKazeiList(ref strErr) != 0) return;
                ClearInput();
            }
            catch (Exception ex)
            {
                // Frame 0 of a new stack trace is this method, so the message names where the
                // exception was caught.
                strErr = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ToString();
            }
            finally
            {
                if (strErr != "") MessageBox.Show(strErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>課税区分の一覧を読む（PI_Kazei があればそれを選ぶ）</summary>
        private int SetKazeiList(ref string strErr, string PI_Kazei = "")
        {
            var lstKazei = new List<CLS_M01_Kazei.gtypKazeiHd>();
            int intRet = m_clsKazei.GetMstLst(ref lstKazei, false, ref strErr, false);
            // Only a negative result counts as failure, and the combo keeps its old items then;
            // any other result returns 0.
            if (intRet < 0) return intRet;
            cboKazei.Items.Clear();
            foreach (var typ in lstKazei)
            {
                cboKazei.AddList(typ.KAZEI + " " + typ.KAZEI_RM, typ.KAZEI);
                // Selects the requested code as soon as it is added.
                if (typ.KAZEI == PI_Kazei) cboKazei.SelectedIndex = cboKazei.Items.Count - 1;
            }
            // If nothing is selected after the loop, the first category is chosen.
            if (cboKazei.SelectedIndex < 0 && cboKazei.Items.Count > 0) cboKazei.SelectedIndex = 0;
            return 0;
        }

        /// <summary>入力欄を空にする（新規入力の状態）</summary>
        private void ClearInput()
        {
            // Closes any editor without writing its value back, since the rows it points at are
            // about to be removed.
            HideEditor();
            txtKazeiNm.Text = ""; txtKazeiRm.Text = ""; txtBikou.Text = "";
            txtDaijinZeikbn.Text = ""; txtBugyoIZeikbn.Text = "";
            // Index 0 is the first item added in Load: 売上 (1), 対象外 (0), 標準 ("0") and 使用 (1).
            cboZeibun.SelectedIndex = 0; cboHukbn.SelectedIndex = 0; cboZeiRitKbn.SelectedIndex = 0; cboSiyoKbn.SelectedIndex = 0;
            // Setting RowCount to 0 first drops the old row contents before the blank rows are
            // added.
            spd1_Main.RowCount = 0;
            spd1_Main.RowCount = C_ADD_ROWS;
            // Stores false so the check box holds a boolean; GetInput tests Equals(value, true).
            for (int i = 0; i < C_ADD_ROWS; i++) spd1_Main.Cells[i, (int)enmCol.Del].Value = false;
        }

        /// <summary>表示：選んだ課税区分を基本情報と施行日別税率に出す</summary>
        private void Button1_Click(object sender, EventArgs e)
        {
            string strErr = "";
            try
            {
                if (cboKazei.SelectedItem == null)
                {
                    strErr = "課税区分を選択してください。";
                    return;
                }
                string strKazei = (string)cboKazei.SelectedItem.Tag;
                var lstHd = new List<CLS_M01_Kazei.gtypKazeiHd>();
                var lstBd = new List<CLS_M01_Kazei.gtypKazeiBd>();
                // The whole header list is read and searched by code.
                if (m_clsKazei.GetMstLst(ref lstHd, false, ref strErr, false) < 0) return;
                if (m_clsKazei.GetBdLst(strKazei, ref lstBd, ref strErr) < 0) return;
                var typHd = lstHd.Find(t => t.KAZEI == strKazei);
                // A null KAZEI from Find is taken to mean not found. A code added with AddKazei
                // but never saved ends here.
                if (typHd.KAZEI == null)
                {
                    strErr = "課税区分 " + strKazei + " は登録されていません。";
                    return;
                }
                // Clears first so no rows from an earlier category remain.
                ClearInput();
                txtKazeiNm.Text = typHd.KAZEI_NM; txtKazeiRm.Text = typHd.KAZEI_RM; txtBikou.Text = typHd.BIKOU;
                txtDaijinZeikbn.Text = typHd.DAIJIN_ZEIKBN; txtBugyoIZeikbn.Text = typHd.BUGYOI_ZEIKBN;
                SelectByTag(cboZeibun, typHd.ZEIBUN); SelectByTag(cboHukbn, typHd.HUKBN);
                SelectByTag(cboZeiRitKbn, typHd.ZEIRIT_KBN); SelectByTag(cboSiyoKbn, typHd.SIYO_KBN);
                spd1_Main.RowCount = lstBd.Count + C_ADD_ROWS;
                for (int i = 0; i < spd1_Main.RowCount; i++)
                {
                    spd1_Main.Cells[i, (int)enmCol.Del].Value = false;
                    if (i >= lstBd.Count) continue;
                    // Stored dates are yyyyMMdd and shown as yyyy/MM/dd. The '/' in the format is
                    // the culture's date separator, and GetInput strips '/'. A stored value in
                    // another format throws, and the catch reports it.
                    spd1_Main.Cells[i, (int)enmCol.TekiyoYmd].Value = DateTime.ParseExact(lstBd[i].TEKIYO_YMD, "yyyyMMdd", null).ToString("yyyy/MM/dd");
                    spd1_Main.Cells[i, (int)enmCol.Zeirit].Value = lstBd[i].ZEIRIT;
                    spd1_Main.Cells[i, (int)enmCol.ChihoZeirit].Value = lstBd[i].CHIHO_ZEIRIT;
                }
            }
            catch (Exception ex)
            {
                strErr = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ToString();
            }
            finally
            {
                if (strErr != "") MessageBox.Show(strErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>
        /// No matching tag leaves the selection as it was, which after ClearInput is index 0.
        /// </summary>
        private static void SelectByTag(Ctl_GcColorCombo cbo, object objTag)
        {
            for (int i = 0; i < cbo.Items.Count; i++)
            {
                if (Equals(cbo.Items[i].Tag, objTag)) { cbo.SelectedIndex = i; return; }
            }
        }
        #endregion

        #region "課税区分追加・削除"
        /// <summary>課税区分追加：新しいコードを入力させ、空の入力欄にする</summary>
        private void btnKazeiAdd_Click(object sender, EventArgs e)
        {
            // InputBox returns an empty string on Cancel, so Cancel and a blank entry both end
            // here.
            string strKazei = Interaction.InputBox("追加する課税区分コードを入力してください。", C_GAMEN_NAME).Trim();
            if (strKazei == "") return;
            // Duplicates are checked only against the combo items, comparing the trimmed text
            // exactly with each Tag.
            foreach (GrapeCity.Win.Editors.ListItem item in cboKazei.Items)
            {
                if ((string)item.Tag == strKazei)
                {
                    MessageBox.Show("課税区分 " + strKazei + " は登録済みです。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
            }
            AddKazei(strKazei);
        }

        /// <summary>新しい課税区分を一覧に加え、空の入力欄にする</summary>
        private void AddKazei(string strKazei)
        {
            // The new code exists only in the combo until an update stores it; nothing is written
            // to the database here.
            cboKazei.AddList(strKazei + " （新規）", strKazei);
            cboKazei.SelectedIndex = cboKazei.Items.Count - 1;
            ClearInput();
            txtKazeiNm.Focus();
        }

        /// <summary>課税区分削除</summary>
        private void btnKazeiDel_Click(object sender, EventArgs e)
        {
            string strErr = "";
            try
            {
                if (cboKazei.SelectedItem == null) return;
                string strKazei = (string)cboKazei.SelectedItem.Tag;
                // The question names the category by its combo text, which is code plus short
                // name.
                if (MessageBox.Show("課税区分 " + cboKazei.Text + " を削除します。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes) return;
                // Any non-zero result is a failure; the finally block shows the error text.
                if (m_clsKazei.Delete(strKazei, ref strErr) != 0) return;
                // The operation is logged only after the delete succeeded.
                FK01.FK01_WriteOpeLog("削除", strKazei);
                // The reloaded combo no longer has the deleted code, so the first category becomes
                // selected.
                if (SetKazeiList(ref strErr) != 0) return;
                ClearInput();
            }
            catch (Exception ex)
            {
                strErr = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ToString();
            }
            finally
            {
                if (strErr != "") MessageBox.Show(strErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }
        #endregion

        #region "明細エディタ"
        /// <summary>施行日・税率のセルにエディタを重ねる</summary>
        private void ShowEditor(int intRow, int intCol)
        {
            // Commits the previous cell before the editor moves, so switching cells keeps the last
            // value typed.
            EndEditor();
            Control ctl;
            object objVal = spd1_Main.Cells[intRow, intCol].Value;
            switch ((enmCol)intCol)
            {
                case enmCol.TekiyoYmd:
                    // A null or empty cell gives the editor no value; otherwise the yyyy/MM/dd
                    // text from the cell is parsed back into a date.
                    txtEditorYmd.Value = (objVal == null || Convert.ToString(objVal) == "") ? (DateTime?)null : Convert.ToDateTime(objVal);
                    ctl = txtEditorYmd;
                    break;
                case enmCol.Zeirit:
                case enmCol.ChihoZeirit:
                    // The total rate takes no decimals, matching Convert.ToInt32 in GetInput; the
                    // local rate takes up to 3.
                    txtEditorNum.Fields.DecimalPart.MaxDigits = (intCol == (int)enmCol.Zeirit) ? 0 : 3;
                    txtEditorNum.Value = (objVal == null || Convert.ToString(objVal) == "") ? (decimal?)null : Convert.ToDecimal(objVal);
                    ctl = txtEditorNum;
                    break;
                // The delete column uses its own check box, so no editor opens; the earlier
                // EndEditor has already closed any open one.
                default:
                    return;
            }
            m_intEditRow = intRow;
            m_intEditCol = intCol;
            // The cell rectangle is relative to the spread, and adding spd1.Left and Top converts
            // it to pnlBd_Spd coordinates. This lines up only while spd1 sits directly in that
            // panel.
            var rct = spd1.GetCellRectangle(0, 0, intRow, intCol);
            ctl.Parent = pnlBd_Spd;
            ctl.SetBounds(spd1.Left + rct.Left, spd1.Top + rct.Top, rct.Width, rct.Height);
            ctl.Visible = true;
            ctl.BringToFront();
            ctl.Focus();
        }

        /// <summary>エディタの値をセルに戻す（日付でない施行日は受け付けず、セルの値のまま）</summary>
        private void EndEditor()
        {
            if (m_intEditRow < 0) return;
            int intRow = m_intEditRow, intCol = m_intEditCol;
            // Cleared before writing back, so a later Validated call finds no open editor and does
            // nothing.
            m_intEditRow = -1;
            if (intCol == (int)enmCol.TekiyoYmd)
            {
                // A valid date is stored as yyyy/MM/dd and an empty entry clears the cell. Text
                // that is not a date leaves the cell's old value in place.
                if (txtEditorYmd.Value.HasValue)
                    spd1_Main.Cells[intRow, intCol].Value = txtEditorYmd.Value.Value.ToString("yyyy/MM/dd");
                else if (txtEditorYmd.Text.Trim() == "")
                    spd1_Main.Cells[intRow, intCol].Value = "";
                txtEditorYmd.Visible = false;
            }
            else
            {
                // Blank input stores null, which GetInput reports as a missing rate.
                spd1_Main.Cells[intRow, intCol].Value = txtEditorNum.Value;
                txtEditorNum.Visible = false;
            }
        }

        private void HideEditor()
        {
            m_intEditRow = -1;
            // Focus moves off the editor before it is hidden, so a hidden control does not keep
            // the focus.
            if (txtEditorYmd.Focused || txtEditorNum.Focused) spd1.Focus();
            txtEditorYmd.Visible = false;
            txtEditorNum.Visible = false;
        }
        #endregion

        #region "更新"
        /// <summary>F5 更新：入力を調べ、バックグラウンドで書き込む</summary>
        protected override void SubF5Syori()
        {
            string strErr = "";
            try
            {
                // Commits the cell being edited so GetInput sees its value.
                EndEditor();
                // Stops a second update from starting while one is still running.
                if (bgwKousin.IsBusy) return;
                var typHd = new CLS_M01_Kazei.gtypKazeiHd();
                var lstBd = new List<CLS_M01_Kazei.gtypKazeiBd>();
                if (GetInput(ref typHd, lstBd, ref strErr) != 0) return;
                if (MessageBox.Show("更新します。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes) return;
                // Disabling the form keeps the selection and the input fixed until the completion
                // handler enables it again.
                this.Enabled = false;
                Ani_ProgressRev1.StartDsp();
                // The worker reads the header at index 0 and the rate list at index 1.
                bgwKousin.RunWorkerAsync(new object[] { typHd, lstBd });
            }
            catch (Exception ex)
            {
                strErr = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ToString();
            }
            finally
            {
                if (strErr != "") MessageBox.Show(strErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>画面の入力を読み、調べる（削除にチェックした行と施行日の空の行は除く）</summary>
        private int GetInput(ref CLS_M01_Kazei.gtypKazeiHd typHd, List<CLS_M01_Kazei.gtypKazeiBd> lstBd, ref string strErr)
        {
            if (cboKazei.SelectedItem == null) { strErr = "課税区分を選択してください。"; return -1; }
            typHd.KAZEI = (string)cboKazei.SelectedItem.Tag;
            typHd.KAZEI_NM = txtKazeiNm.Text.Trim();
            typHd.KAZEI_RM = txtKazeiRm.Text.Trim();
            typHd.BIKOU = txtBikou.Text.Trim();
            typHd.DAIJIN_ZEIKBN = txtDaijinZeikbn.Text.Trim();
            typHd.BUGYOI_ZEIKBN = txtBugyoIZeikbn.Text.Trim();
            // These casts must match the Tag types added in Load.
            typHd.ZEIBUN = (int)cboZeibun.SelectedItem.Tag;
            typHd.HUKBN = (int)cboHukbn.SelectedItem.Tag;
            typHd.ZEIRIT_KBN = (string)cboZeiRitKbn.SelectedItem.Tag;
            typHd.SIYO_KBN = (int)cboSiyoKbn.SelectedItem.Tag;
            // Only the name and short name are required here; the other header fields are passed
            // on as typed.
            if (typHd.KAZEI_NM == "") { strErr = "課税区分名を入力してください。"; txtKazeiNm.Focus(); return -1; }
            if (typHd.KAZEI_RM == "") { strErr = "略名を入力してください。"; txtKazeiRm.Focus(); return -1; }
            for (int i = 0; i < spd1_Main.RowCount; i++)
            {
                string strYmd = Convert.ToString(spd1_Main.Cells[i, (int)enmCol.TekiyoYmd].Value);
                // Rows marked for deletion and rows without a date are skipped, whatever their
                // rate cells hold.
                if (Equals(spd1_Main.Cells[i, (int)enmCol.Del].Value, true) || strYmd == "") continue;
                var typBd = new CLS_M01_Kazei.gtypKazeiBd();
                typBd.TEKIYO_YMD = strYmd.Replace("/", "");
                // Each date is checked against the rows already accepted, so the error names the
                // later of two equal rows by its 1-based number.
                if (lstBd.Exists(t => t.TEKIYO_YMD == typBd.TEKIYO_YMD))
                {
                    strErr = (i + 1) + "行目：施行日 " + strYmd + " が重複しています。";
                    return -1;
                }
                object objRit = spd1_Main.Cells[i, (int)enmCol.Zeirit].Value;
                if (objRit == null || Convert.ToString(objRit) == "")
                {
                    strErr = (i + 1) + "行目：消費税等率を入力してください。";
                    return -1;
                }
                typBd.ZEIRIT = Convert.ToInt32(objRit);
                // An empty local-rate cell counts as 0.
                typBd.CHIHO_ZEIRIT = Convert.ToDecimal(spd1_Main.Cells[i, (int)enmCol.ChihoZeirit].Value ?? 0m);
                // For example, a total of 10 with a local part of 2.2 passes, while 8 with 8.5 is
                // rejected.
                if (typBd.CHIHO_ZEIRIT > typBd.ZEIRIT)
                {
                    strErr = (i + 1) + "行目：内地方消費税率は消費税等率以下にしてください。";
                    return -1;
                }
                lstBd.Add(typBd);
            }
            return 0;
        }

        /// <summary>
        /// Runs on a worker thread and touches only m_clsKazei and its arguments, no controls. A
        /// failure with no text gets a default message.
        /// </summary>
        private void bgwKousin_DoWork(object sender, DoWorkEventArgs e)
        {
            var args = (object[])e.Argument;
            string strErr = "";
            if (m_clsKazei.Update((CLS_M01_Kazei.gtypKazeiHd)args[0], (List<CLS_M01_Kazei.gtypKazeiBd>)args[1], ref strErr) != 0)
                e.Result = strErr == "" ? "更新に失敗しました。" : strErr;
            else
                e.Result = "";
        }

        private void bgwKousin_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            string strErr = "";
            try
            {
                Ani_ProgressRev1.EndDsp();
                this.Enabled = true;
                // e.Error is checked first because reading e.Result after DoWork threw would raise
                // an exception.
                m_strKousinErr = e.Error != null ? e.Error.Message : (string)e.Result;
                if (m_strKousinErr != "") { strErr = m_strKousinErr; return; }
                // The combo could not change during the update because the form was disabled.
                string strKazei = (string)cboKazei.SelectedItem.Tag;
                FK01.FK01_WriteOpeLog("更新", strKazei);
                // Reloading with the saved code turns a new entry marked （新規） into a stored one
                // and keeps it selected.
                if (SetKazeiList(ref strErr, strKazei) != 0) return;
                // Shows the category again so the grid holds the stored rows.
                Button1_Click(Button1, EventArgs.Empty);
                MessageBox.Show("更新しました。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            finally
            {
                if (strErr != "") MessageBox.Show(strErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }
        #endregion
    }
}
