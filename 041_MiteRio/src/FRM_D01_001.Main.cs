/*
 * Declares the quote-entry form's constants, nested enums and structs, its state fields and its
 * controls, then builds the screen in code. A local layout helper places header controls left to
 * right: it wraps to a new row when asked and puts a title label before a control when a title is
 * given. A reflection pass then copies each header control into the matching private field that is
 * still null. The detail grid gets a row context menu. The cell editors start hidden on the main
 * panel, and a totals strip and an explanation line sit below the grid.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace MiteRio
{
    public partial class FRM_D01_001 : FRM_COM01_001
    {
        #region "定数"
        private const string C_GAMEN_NAME = "見積入力";
        private const int C_SPD_DANSUU_ONELINE = 2;
        private const string C_TORIHIKI_CD_DEF = "";
        #endregion

        #region "型"
        /// <summary>画面の表示モード</summary>
        public enum MyMode : int
        {
            InitErr,
            /// <summary>
            /// In the *_2 modes, confirming the slip settings dialog shrinks the header panel when
            /// the header group is visible.
            /// </summary>
            Add_1,
            Add_2,
            Edit_1,
            Edit_2,
            Delete_1,
            Delete_2
        }

        /// <summary>起動する処理の種別</summary>
        private enum bgKickType : int
        {
            Empty = 0,
            /// <summary>
            /// The background completion handler re-enables the form only when the task type is
            /// Mst_NoWait.
            /// </summary>
            Mst_NoWait = 4
        }

        /// <summary>現在庫</summary>
        private struct typGenZaiko
        {
            public decimal JituSur;
            public decimal SaiteiZai;
            public decimal SaidaiZai;
            public void Initialize() { JituSur = 0; SaiteiZai = 0; SaidaiZai = 0; }
        }

        /// <summary>採番情報</summary>
        private struct typSaiban
        {
            public FKDef.genmSaibanHou SAIBANHOU;
            public int DATA_NO;
            public int DEN_NO;
            public int MIN_NO;
            public int MAX_NO;
        }

        /// <summary>明細計算の基準日</summary>
        private struct typKjnDate
        {
            public string StartUpSysYmd;
            public string TaxKjnYmd;
            public string GenkaKjnYmd;
            public string ZaikoKjnYmd;
            public string HosyoKjnYmd;
            public FKDef.genmHosyoFromFl HosyoFromFl;
            public string DefaultDenYmd;
        }

        /// <summary>前回の基準日（変わった時だけ単価を取り直す）</summary>
        private struct typPreVal
        {
            public string TaxKjnYmd;
            public string GenkaKjnYmd;
            public string ZaikoKjnYmd;
            public string HosyoKjnYmd;
            public FKDef.genmHosyoFromFl HosyoFromFl;
        }

        /// <summary>画面の許可</summary>
        private struct typGamenKyoka
        {
            public bool EditValue;
            public bool RowAdd;
            public bool RowDel;
            public bool RowMov;
            public bool DbKousin;
        }

        /// <summary>別処理起動の情報</summary>
        private struct typBgKickInfo
        {
            public bgKickType TaskType;
            /// <summary>
            /// When a background task ends with a non-zero result, this text is shown if it is set;
            /// otherwise a generic message is shown.
            /// </summary>
            public string ErrMsg;
        }
        #endregion

        #region "変数"
        /// <summary>
        /// Each entry in Fld gives a field's column (Retu) and its row within a record (Dan). One
        /// record spans DanSuu grid rows.
        /// </summary>
        private SpdComm2.gtypSpdInfo m_SpdInfo;
        private Control m_curEditor;
        /// <summary>
        /// Both start at -1. The settings and font-size handlers pass m_curRow to SetActiveCell
        /// before they change the grid.
        /// </summary>
        private int m_curRow = -1;
        private int m_curCol = -1;
        private MyMode m_Mode;
        private typGamenKyoka m_GamenKyoka;
        private typSaiban m_Saiban;
        private typKjnDate m_KjnDate;
        private typPreVal m_PreVal;
        private typBgKickInfo m_BgKick_NoWait;
        /// <summary>
        /// This holds a new thread for each print when the ini value SokudenPreviewOn is "0".
        /// </summary>
        private System.Threading.Thread m_BgPrint_Mit;
        /// <summary>
        /// This is set true while a background quote print runs and cleared in that thread's
        /// finally block, even when the print fails.
        /// </summary>
        private bool m_OnPrint_MitLst;
        /// <summary>
        /// Clearing the saved column widths sets this to false and empties the stored spdWidth
        /// value.
        /// </summary>
        private bool m_saveSpdWidth = true;

        private CLS_D01_Mit m_clsMit;
        private CLS_M32_Toksk m_clsToksk;
        private CLS_D01_Mit.gtypMitHd m_Target;
        /// <summary>
        /// MDATA_NO is passed to the print routine. The background print thread reads it when it
        /// runs, not when it is started.
        /// </summary>
        private CLS_D01_Mit.gtypMitHd m_MitNew;
        private List<CLS_D01_Mit.gtypMitBd> m_TaxLineOldData = new List<CLS_D01_Mit.gtypMitBd>();
        private CLS_M32_Toksk.gtypToksk m_Toksk;
        private CLS_M32_Toksk.gtypToksk m_Seqsk;
        private FK02.gtypTanto_Rec m_Tanto;
        private FK02.gtypGenba_Rec m_GenbaRec;
        private FK02.gtypHin_Rec m_MeisaiInput_Hin;
        private FK02.gtypSouko_Rec m_MeisaiInput_Souko;
        private FK02.gtypSirsk_Rec m_MeisaiInput_Sirsk;
        private FK08.gtypFK08UriTnkArg m_FK08UriTnkArg;

        private FK07.gtypFK07Denku[] m_DenkuMit;
        private FK07.gtypFK07Hinsyu[] m_Hinsyu;
        private FK07.gtypFK07HaiHen[] m_HaitKbn;
        private FK07.gtypFK07HaiHen[] m_HenkKbn;
        private FK07.gtypFK07Kazei[] m_KazeiUri;
        private MDL_FK14.gtypFK14Kazei[] m_KazeiAll;
        #endregion

        #region "コントロール"
        private System.ComponentModel.IContainer components;
        private GroupBox grpHd;
        private Panel pnlKey;
        private Panel pnlMitState;
        private Label lblSetumei, lblGenZaiko, lblJurSum, lblArariRitu, lblJyuRelayFl, lblMemo, lblGotantou_Sama;
        /// <summary>
        /// These title labels are not assigned directly. The reflection loop fills them from the
        /// labels that the layout helper names, and the display settings then toggle their
        /// visibility.
        /// </summary>
        private Label lblHosyoFromFl_Title, lblTokskTno_Title, lblGotantou_Title, lblKenmei_Title, lblTekiyou_Title, lblTorihiki_Title, lblYukoKigen_Title, lblNounyuKigen_Title;
        private Button btnMemo;
        private Ctl_GcColorText txtMitNo, txtTokskCd, txtTokskNm1, txtTokskNm2, txtTokskTno, txtTelNo, txtGotantou, txtGenbaCd, txtGenbaNm1, txtGenbaNm2, txtKenmei, txtTanCd,
            txtTekiCd, txtTekiNm, txtTorihikiCd, txtTorihikiNm, txtYukoKigenCd, txtYukoKigenNm, txtNounyuKigenCd, txtNounyuKigenNm, txtEditorStr_Nm, txtEditorStr_Cd;
        private Ctl_GcColorDate txtDenYmd, txtStartYmd, txtHaitYmd, txtEditorYmd;
        private Ctl_GcColorDate_NoFormat txtHaitTime;
        private Ctl_GcColorNum txtZeiSum, txtJyuKakudo, txtEditorNum;
        private Ctl_GcColorCombo cboTaxProcFl, cboHosyoFromFl, cboEditor_Hinsyu, cboEditor_Denku, cboEditor_Tani, cboEditor_HaitKbn, cboEditor_HenkKbn, cboEditor_Kazei;
        private CheckBox chkSokuden_Mit;
        private FarPoint.Win.Spread.FpSpread spd1;
        private FarPoint.Win.Spread.SheetView spd1_Main;
        private ContextMenuStrip mnuRow;
        private ToolStripMenuItem mnuRowIns, mnuRowUp, mnuRowDown;

        /// <summary>
        /// 画面の部品を作って並べる（ヘッダー・明細・合計・説明）
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            SuspendLayout();
            grpHd = new GroupBox { Name = "grpHd", Location = new Point(4, 4), Size = new Size(1250, 180) };
            int x = 8, y = 16;
            // 項目名、部品、幅、改行
            Control Hd(Control ctl, string name, string title, string lblName, int width, bool newLine = false)
            {
                if (newLine) { x = 8; y += 26; }
                if (title != "")
                {
                    var lbl = new Label { Name = lblName ?? "lbl" + name.Substring(3) + "_Title", Text = title, Location = new Point(x, y + 3), AutoSize = true };
                    grpHd.Controls.Add(lbl);
                    x += 70;
                }
                ctl.Name = name;
                ctl.Location = new Point(x, y);
                ctl.Size = new Size(width, 22);
                grpHd.Controls.Add(ctl);
                x += width + 6;
                return ctl;
            }
            txtMitNo = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtMitNo", "見積No", null, 80);
            txtDenYmd = (Ctl_GcColorDate)Hd(new Ctl_GcColorDate(), "txtDenYmd", "見積日", null, 110);
            txtTanCd = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtTanCd", "担当", null, 80);
            cboTaxProcFl = (Ctl_GcColorCombo)Hd(new Ctl_GcColorCombo(), "cboTaxProcFl", "税処理", null, 130);
            txtJyuKakudo = (Ctl_GcColorNum)Hd(new Ctl_GcColorNum(), "txtJyuKakudo", "受注確度", null, 50);
            txtTokskCd = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtTokskCd", "得意先", null, 80, true);
            txtTokskNm1 = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtTokskNm1", "", null, 220);
            txtTokskNm2 = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtTokskNm2", "", null, 220);
            txtTelNo = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtTelNo", "電話", null, 120);
            txtTokskTno = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtTokskTno", "注文番号", "lblTokskTno_Title", 120);
            txtGenbaCd = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtGenbaCd", "現場", null, 80, true);
            txtGenbaNm1 = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtGenbaNm1", "", null, 220);
            txtGenbaNm2 = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtGenbaNm2", "", null, 220);
            txtGotantou = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtGotantou", "ご担当", "lblGotantou_Title", 120);
            lblGotantou_Sama = (Label)Hd(new Label { Text = "様" }, "lblGotantou_Sama", "", null, 20);
            txtKenmei = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtKenmei", "件名", "lblKenmei_Title", 300, true);
            txtStartYmd = (Ctl_GcColorDate)Hd(new Ctl_GcColorDate(), "txtStartYmd", "開始日", null, 110);
            txtHaitYmd = (Ctl_GcColorDate)Hd(new Ctl_GcColorDate(), "txtHaitYmd", "返却日", null, 110);
            txtHaitTime = (Ctl_GcColorDate_NoFormat)Hd(new Ctl_GcColorDate_NoFormat(), "txtHaitTime", "", null, 60);
            cboHosyoFromFl = (Ctl_GcColorCombo)Hd(new Ctl_GcColorCombo(), "cboHosyoFromFl", "保証起算", "lblHosyoFromFl_Title", 100);
            txtTekiCd = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtTekiCd", "備考", "lblTekiyou_Title", 60, true);
            txtTekiNm = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtTekiNm", "", null, 300);
            txtTorihikiCd = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtTorihikiCd", "取引条件", "lblTorihiki_Title", 50);
            txtTorihikiNm = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtTorihikiNm", "", null, 160);
            txtYukoKigenCd = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtYukoKigenCd", "有効期限", "lblYukoKigen_Title", 50, true);
            txtYukoKigenNm = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtYukoKigenNm", "", null, 160);
            txtNounyuKigenCd = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtNounyuKigenCd", "納入期限", "lblNounyuKigen_Title", 50);
            txtNounyuKigenNm = (Ctl_GcColorText)Hd(new Ctl_GcColorText(), "txtNounyuKigenNm", "", null, 160);
            btnMemo = (Button)Hd(new Button { Text = "メモ" }, "btnMemo", "", null, 60);
            lblMemo = (Label)Hd(new Label(), "lblMemo", "", null, 200);
            lblJyuRelayFl = (Label)Hd(new Label(), "lblJyuRelayFl", "", null, 80);
            chkSokuden_Mit = (CheckBox)Hd(new CheckBox { Text = "即時印刷" }, "chkSokuden_Mit", "", null, 90);
            foreach (Control c in grpHd.Controls)
            {
                var f = GetType().GetField(c.Name, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
                if (f != null && f.GetValue(this) == null) f.SetValue(this, c);
            }
            pnlMitState = new Panel { Name = "pnlMitState", Location = new Point(1100, 16), Size = new Size(140, 22) };
            grpHd.Controls.Add(pnlMitState);

            spd1 = new FarPoint.Win.Spread.FpSpread { Name = "spd1", Location = new Point(4, 188), Size = new Size(1250, 360) };
            spd1_Main = new FarPoint.Win.Spread.SheetView();
            spd1.Sheets.Add(spd1_Main);
            mnuRowIns = new ToolStripMenuItem("行挿入");
            mnuRowUp = new ToolStripMenuItem("行を上へ");
            mnuRowDown = new ToolStripMenuItem("行を下へ");
            mnuRow = new ContextMenuStrip(components);
            mnuRow.Items.AddRange(new ToolStripItem[] { mnuRowIns, mnuRowUp, mnuRowDown });
            spd1.ContextMenuStrip = mnuRow;

            // 明細の入力部品（セルの上に置く）
            txtEditorStr_Cd = new Ctl_GcColorText { Name = "txtEditorStr_Cd", Visible = false };
            txtEditorStr_Nm = new Ctl_GcColorText { Name = "txtEditorStr_Nm", Visible = false };
            txtEditorNum = new Ctl_GcColorNum { Name = "txtEditorNum", Visible = false };
            txtEditorYmd = new Ctl_GcColorDate { Name = "txtEditorYmd", Visible = false };
            cboEditor_Hinsyu = new Ctl_GcColorCombo { Name = "cboEditor_Hinsyu", Visible = false };
            cboEditor_Denku = new Ctl_GcColorCombo { Name = "cboEditor_Denku", Visible = false };
            cboEditor_Tani = new Ctl_GcColorCombo { Name = "cboEditor_Tani", Visible = false };
            cboEditor_HaitKbn = new Ctl_GcColorCombo { Name = "cboEditor_HaitKbn", Visible = false };
            cboEditor_HenkKbn = new Ctl_GcColorCombo { Name = "cboEditor_HenkKbn", Visible = false };
            cboEditor_Kazei = new Ctl_GcColorCombo { Name = "cboEditor_Kazei", Visible = false };
            // 入力部品の右ボタン（品目コードは検索、他は非表示で使う）
            foreach (var ed in new GrapeCity.Win.Editors.EditBase[] { txtEditorStr_Cd, txtEditorStr_Nm, txtEditorNum, txtEditorYmd })
                ed.SideButtons.Add(new GrapeCity.Win.Editors.DropDownButton());
            pnl1.Controls.AddRange(new Control[] { txtEditorStr_Cd, txtEditorStr_Nm, txtEditorNum, txtEditorYmd, cboEditor_Hinsyu, cboEditor_Denku, cboEditor_Tani, cboEditor_HaitKbn, cboEditor_HenkKbn, cboEditor_Kazei });

            pnlKey = new Panel { Name = "pnlKey", Location = new Point(4, 552), Size = new Size(1250, 28) };
            txtZeiSum = new Ctl_GcColorNum { Name = "txtZeiSum", Location = new Point(900, 2), Size = new Size(120, 22), ReadOnly = true };
            lblJurSum = new Label { Name = "lblJurSum", Location = new Point(600, 5), Size = new Size(150, 20), TextAlign = ContentAlignment.MiddleRight };
            lblGenZaiko = new Label { Name = "lblGenZaiko", Location = new Point(4, 5), Size = new Size(500, 20) };
            lblArariRitu = new Label { Name = "lblArariRitu", Location = new Point(1040, 5), Size = new Size(80, 20), TextAlign = ContentAlignment.MiddleRight };
            pnlKey.Controls.AddRange(new Control[] { new Label { Text = "金額計", Location = new Point(540, 5), AutoSize = true }, lblJurSum,
                new Label { Text = "消費税", Location = new Point(850, 5), AutoSize = true }, txtZeiSum, lblArariRitu, lblGenZaiko });
            lblSetumei = new Label { Name = "lblSetumei", Location = new Point(4, 584), Size = new Size(1250, 20), BorderStyle = BorderStyle.FixedSingle };

            pnl1.Controls.AddRange(new Control[] { grpHd, spd1, pnlKey, lblSetumei });
            ClientSize = new Size(1260, 740);
            Name = "FRM_D01_001";
            Text = C_GAMEN_NAME;
            ResumeLayout(false);
        }
        #endregion
    }
}
