//------------------------------------------------------------------------------------------------------------
// FRM_C15_001 : 運用設定
//   ラジオボタンで 導入設定・規定値設定 / 会計連動 / オプション / その他 の頁を切り替える。
//   表示時に共通の運用設定 (C15_UNYO の PG_ID・担当者が空の行) を各項目に読み、F5 (更新) で
//   変更を一つのトランザクションで書き戻す。項目の運用設定キーはコントロール名の txt/cbo/chk の後ろ。
//------------------------------------------------------------------------------------------------------------
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace MiteRio
{
	public partial class FRM_C15_001
	{
		#region 定数・変数
		/// <summary>運用設定キー (コントロール名の接頭語 txt/cbo/chk の後ろ) と項目</summary>
		private readonly Dictionary<string, Control> m_dicItem = new Dictionary<string, Control>();
		/// <summary>規定値一覧 (spdMain) の読込時の値 (キー → 値)</summary>
		private readonly Dictionary<string, string> m_dicGrid = new Dictionary<string, string>();
		/// <summary>操作ログ保持期間 (メニューは日数で読む)</summary>
		private const string C_KEY_OPELOG_DAYS = "OPELOG_HOZON_DAYS";
		/// <summary>規定値一覧の列 (キー・項目名・設定値)</summary>
		private const int C_COL_KEY = 0, C_COL_NM = 1, C_COL_VAL = 3;
		/// <summary>
		/// Designer container, disposed in Dispose when disposing is true.
		/// </summary>
		private System.ComponentModel.IContainer components;
		private System.ComponentModel.BackgroundWorker bgWorkerHyoji;
		private MiteRio.Ani_ProgressRev Ani_ProgressRev1;
		private System.ComponentModel.BackgroundWorker bgWorkerKousin;
		private System.Windows.Forms.Panel pnlSentaku;
		private System.Windows.Forms.RadioButton RadioButton4;
		private System.Windows.Forms.RadioButton RadioButton3;
		private System.Windows.Forms.RadioButton RadioButton2;
		private FarPoint.Win.Spread.FpSpread FpSpread1;
		private FarPoint.Win.Spread.SheetView SheetView1;
		private System.Windows.Forms.RadioButton RadioButton1;
		private Ctl_GcColorText txtDummy;
		private FarPoint.Win.Spread.FpSpread spdMain;
		private FarPoint.Win.Spread.SheetView spdMain_Sheet1;
		private Ctl_GcColorDate txtItiranDate;
		private Ctl_GcColorCombo cboItiranCombo;
		private Ctl_GcColorText txtItiranStr;
		private Ctl_GcColorNum txtItiranNum;
		/// <summary>
		/// The default-values page is not scanned into m_dicItem; its values live only in the
		/// spdMain grid.
		/// </summary>
		private System.Windows.Forms.Panel pnlDefault;
		private Ctl_GcCdBox txtItiranMstCd;
		private System.Windows.Forms.Panel pnlKaikei;
		private System.Windows.Forms.GroupBox grpBugyo;
		private System.Windows.Forms.Panel pnlBugyoI;
		private System.Windows.Forms.Label lblTitleBUGYO_I_KETA_KMK_CD;
		private Ctl_GcColorNum txtBUGYO_I_KETA_DENNO;
		private GrapeCity.Win.Editors.SpinButton SpinButton6;
		private System.Windows.Forms.Label lblBUGYO_I_KETA_DENNO;
		private System.Windows.Forms.Label lblBUGYO_I_KETA_KMK_CD;
		private System.Windows.Forms.Label lblTitleBUGYO_I_KETA_DENNO;
		private Ctl_GcColorNum txtBUGYO_I_KETA_KMK_CD;
		private GrapeCity.Win.Editors.SpinButton SpinButton2;
		private Ctl_GcColorNum txtBUGYO_I_KETA_TORSK_CD;
		private GrapeCity.Win.Editors.SpinButton SpinButton5;
		private System.Windows.Forms.Label lblTitleBUGYO_I_KETA_HJO_CD;
		private System.Windows.Forms.Label lblBUGYO_I_KETA_TORSK_CD;
		private System.Windows.Forms.Label lblBUGYO_I_KETA_HJO_CD;
		private System.Windows.Forms.Label lblTitleBUGYO_I_KETA_TORSK_CD;
		private Ctl_GcColorNum txtBUGYO_I_KETA_HJO_CD;
		private GrapeCity.Win.Editors.SpinButton SpinButton3;
		private Ctl_GcColorNum txtBUGYO_I_KETA_BMN_CD;
		private GrapeCity.Win.Editors.SpinButton SpinButton4;
		private System.Windows.Forms.Label lblTitleBUGYO_I_KETA_BMN_CD;
		private System.Windows.Forms.Label lblBUGYO_I_KETA_BMN_CD;
		private System.Windows.Forms.Panel Panel1;
		private System.Windows.Forms.Label lblTitleKAIKEI_SOFT;
		/// <summary>
		/// The Tag of its selected item decides, in CheckInput, whether the BUGYO_I_ number fields
		/// are required.
		/// </summary>
		private Ctl_GcColorCombo cboKAIKEI_SOFT;
		private System.Windows.Forms.Label lblTitleSIWAKE_HIN_SYU_HOSYO;
		private System.Windows.Forms.Label lblTitleSIWAKE_HIN_SYU_KIHON;
		private System.Windows.Forms.Label lblTitleTENKIKYOKA_KBN;
		private System.Windows.Forms.Label lblKAIKEI_SOFT;
		private Ctl_GcColorCombo cboSIWAKE_HIN_SYU_HOSYO;
		private System.Windows.Forms.Label lblTitleAKAKUROTENKI_KBN;
		private Ctl_GcColorCombo cboSIWAKE_HIN_SYU_KIHON;
		private System.Windows.Forms.Label lblSIWAKE_BMN;
		private Ctl_GcColorCombo cboTENKIKYOKA_KBN;
		private System.Windows.Forms.Label lblSIWAKE_HIN_SYU_HOSYO;
		private System.Windows.Forms.Label lblAKAKUROTENKI_KBN;
		private System.Windows.Forms.Label lblSIWAKE_HIN_SYU_KIHON;
		private System.Windows.Forms.Label lblTitleSIWAKE_BMN;
		private System.Windows.Forms.Label lblTENKIKYOKA_KBN;
		private Ctl_GcColorCombo cboAKAKUROTENKI_KBN;
		private Ctl_GcColorCombo cboSIWAKE_BMN;
		private System.Windows.Forms.Panel pnlHyoji;
		private System.Windows.Forms.Label lblBTOB_OPTION;
		private Ctl_GcColorCombo cboBTOB_OPTION;
		private System.Windows.Forms.Label lblTitleBTOB_OPTION;
		private System.Windows.Forms.Label lblOpelogSaveMo;
		private System.Windows.Forms.Label Label14;
		private Ctl_GcColorText txtOpelogSaveMo;
		private System.Windows.Forms.Label lblTitleOpelogSaveMo;
		private System.Windows.Forms.LinkLabel lblFAQ_Url;
		private Ctl_GcColorText txtFAQ_UserId;
		private Ctl_GcColorText txtFAQ_VerNo;
		private System.Windows.Forms.Label Label3;
		private System.Windows.Forms.Label lblTitleFAQ_UserId;
		private System.Windows.Forms.Label Label4;
		private System.Windows.Forms.Label lblTitleFAQ_VerNo;
		private System.Windows.Forms.Label lblFB_HIKI_NYUKIN_OPTION;
		private Ctl_GcColorCombo cboFB_HIKI_NYUKIN_OPTION;
		private System.Windows.Forms.Label lblTitleFB_HIKI_NYUKIN_OPTION;
		private Ctl_GcColorCombo cboOPTION_SIR_KANRI;
		private Ctl_GcColorCombo cboHANDY_OPTION;
		private Ctl_GcColorCombo cboMIHARAI_OPTION;
		private System.Windows.Forms.Label lblTitleOPTION_SIR_KANRI;
		private System.Windows.Forms.Label lblOPTION_SIR_KANRI;
		private System.Windows.Forms.Label lblTitleHANDY_OPTION;
		private System.Windows.Forms.Label lblHANDY_OPTION;
		private System.Windows.Forms.Label lblMIHARAI_OPTION;
		private System.Windows.Forms.Label lblTitleMIHARAI_OPTION;
		private FarPoint.Win.Spread.FpSpread spdHyoji;
		private FarPoint.Win.Spread.SheetView spdHyoji_Sheet1;
		private System.Windows.Forms.Panel pnlSonota;
		private System.Windows.Forms.GroupBox GroupBox3;
		private System.Windows.Forms.Label Label10;
		private System.Windows.Forms.Label Label11;
		private Ctl_ColorCheck chkNykNebiDenku_Siyo_2;
		private System.Windows.Forms.Label Label7;
		private Ctl_ColorCheck chkNykNebiDenku_Siyo_1;
		private Ctl_GcColorText txtNykNebiDenku_Rm_2;
		private System.Windows.Forms.Label Label5;
		private Ctl_GcColorText txtNykNebiDenku_Rm_1;
		private System.Windows.Forms.GroupBox GroupBox1;
		private Ctl_ColorCheck chkNykFuriDenku_Siyo_2;
		private System.Windows.Forms.Label Label6;
		private System.Windows.Forms.Label Label9;
		private System.Windows.Forms.Label Label8;
		private Ctl_GcColorText txtNykFuriDenku_Rm_2;
		private Ctl_ColorCheck chkNykFuriDenku_Siyo_1;
		private System.Windows.Forms.Label Label12;
		private Ctl_GcColorText txtNykFuriDenku_Rm_1;
		private System.Windows.Forms.Label Label13;
		private GrapeCity.Win.Editors.GcShortcut GcShortcut1;
		private System.Windows.Forms.Panel pnlSetumei;
		private System.Windows.Forms.Label lblSetumei;
		private System.Windows.Forms.Label Label27;
		private System.Windows.Forms.Label lblWEB_REPORT_OP_DBUserNm;
		private Ctl_GcColorText txtWEB_REPORT_OP_DBUserNm;
		private System.Windows.Forms.Label lblTitleWEB_REPORT_OP_DBUserNm;
		private System.Windows.Forms.Label lblWEB_REPORT_OP_DBNm;
		private Ctl_GcColorText txtWEB_REPORT_OP_DBNm;
		private System.Windows.Forms.Label lblTitleWEB_REPORT_OP_DBNm;
		private System.Windows.Forms.Label lblWEB_REPORT_OP_ServerNm;
		private Ctl_GcColorText txtWEB_REPORT_OP_ServerNm;
		private System.Windows.Forms.Label lblTitleWEB_REPORT_OP_ServerNm;
		private System.Windows.Forms.Label lblWEB_REPORT_OP_KeiyakuId;
		private Ctl_GcColorText txtWEB_REPORT_OP_KeiyakuId;
		private System.Windows.Forms.Label lblTitleWEB_REPORT_OP_KeiyakuId;
		private System.Windows.Forms.Label lblWEB_REPORT_OPTION;
		private Ctl_GcColorCombo cboWEB_REPORT_OPTION;
		private System.Windows.Forms.Label lblTitleWEB_REPORT_OPTION;
		#endregion

		#region コンストラクタ・破棄
		/// <summary>
		/// InitializeComponent must run first, because every step below reads designer-created
		/// controls.
		/// </summary>
		public FRM_C15_001()
		{
			InitializeComponent();

			//会計ソフトの選択肢
			if (cboKAIKEI_SOFT.Items.Count == 0)
			{
				// Filled only when the designer left the combo empty, so items are not added
				// twice. NONE is shown as "連動しない" and every other member by its enum name; the
				// second argument is the member's integer as text.
				foreach (FKDef.genmKaikeiSoft enm in Enum.GetValues(typeof(FKDef.genmKaikeiSoft)))
					cboKAIKEI_SOFT.AddList(enm == FKDef.genmKaikeiSoft.NONE ? "連動しない" : enm.ToString(), ((int)enm).ToString());
			}
			//項目の一覧 (一覧の編集用コントロールは除く)
			foreach (Control ctl in new Control[] { pnlKaikei, pnlHyoji, pnlSonota }.SelectMany(p => AllControls(p)))
			{
				// The key is the name minus its three-letter prefix, e.g. cboKAIKEI_SOFT gives
				// KAIKEI_SOFT and chkNykNebiDenku_Siyo_1 gives NykNebiDenku_Siyo_1. Labels and
				// other control types are skipped. If two controls share a key, the one visited
				// later wins.
				if ((ctl is Ctl_GcColorCombo || ctl is Ctl_GcColorNum || ctl is Ctl_GcColorText || ctl is Ctl_ColorCheck) && ctl.Name.Length > 3)
					m_dicItem[ctl.Name.Substring(3)] = ctl;
			}
			// Only the value column is unlocked here, so values in the grid can be edited. The
			// other columns keep their designer lock state.
			spdMain_Sheet1.Columns[C_COL_VAL].Locked = false;
			// These list-editing controls are hidden when the form opens.
			foreach (Control ctl in new Control[] { txtItiranDate, cboItiranCombo, txtItiranStr, txtItiranNum, txtItiranMstCd }) ctl.Visible = false;
			// The page-3 button (pnlHyoji) is visible only when FK01.gstrInpMan is "9999".
			RadioButton3.Visible = (FK01.gstrInpMan == "9999");
			lblFAQ_Url.Text = "";

			// The handlers are attached after setup, so nothing done above can switch pages.
			RadioButton1.CheckedChanged += RadioButton_CheckedChanged;
			RadioButton2.CheckedChanged += RadioButton_CheckedChanged;
			RadioButton3.CheckedChanged += RadioButton_CheckedChanged;
			RadioButton4.CheckedChanged += RadioButton_CheckedChanged;
			// Reading is done in Load, so a failure can still close the form before it is shown.
			this.Load += FRM_C15_001_Load;
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null) components.Dispose();
			base.Dispose(disposing);
		}

		/// <summary>
		/// Walks the tree depth-first, yielding each parent before its children. The walk is lazy
		/// and recursive, so nested group boxes and panels are included.
		/// </summary>
		private static IEnumerable<Control> AllControls(Control parent)
		{
			foreach (Control ctl in parent.Controls)
			{
				yield return ctl;
				foreach (Control child in AllControls(ctl)) yield return child;
			}
		}
		#endregion

		#region イベント
		private void FRM_C15_001_Load(object sender, EventArgs e)
		{
			string strErrMsg = "";
			// Short-circuit: ReadUnyo runs only when FK01_UpdateActivePG returns 0 or more. Either
			// failure closes the form with Abort after showing the message.
			if (FK01.FK01_UpdateActivePG(FK01.gstrPgID, this.Handle, ref strErrMsg) < 0 || ReadUnyo(ref strErrMsg) != 0)
			{
				MessageBox.Show(strErrMsg, MDL_C15_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				this.DialogResult = DialogResult.Abort;
				this.Close();
				return;
			}
			// Checking RadioButton1 raises CheckedChanged only if it was unchecked. The explicit
			// ShowPage below covers the case where it was already checked.
			RadioButton1.Checked = true;
			ShowPage(pnlDefault);
		}

		/// <summary>ラジオボタンで頁を切り替える</summary>
		private void RadioButton_CheckedChanged(object sender, EventArgs e)
		{
			// Switching pages raises the event twice, once for the button being unchecked and once
			// for the one being checked. Testing Checked makes only the newly checked button call
			// ShowPage.
			if (sender == RadioButton1 && RadioButton1.Checked) ShowPage(pnlDefault);
			else if (sender == RadioButton2 && RadioButton2.Checked) ShowPage(pnlKaikei);
			else if (sender == RadioButton3 && RadioButton3.Checked) ShowPage(pnlHyoji);
			else if (sender == RadioButton4 && RadioButton4.Checked) ShowPage(pnlSonota);
		}

		/// <summary>選んだ頁を選択欄と説明欄の間に表示し、他の頁を隠す</summary>
		private void ShowPage(Panel pnlShow)
		{
			foreach (Panel pnl in new Panel[] { pnlDefault, pnlKaikei, pnlHyoji, pnlSonota })
			{
				// Exactly one page stays visible.
				pnl.Visible = (pnl == pnlShow);
			}
			// The page fills the band between the selector and the description panel. For example,
			// pnlSentaku.Bottom 40 and pnlSetumei.Top 400 give y = 40 and height 360.
			pnlShow.Bounds = new Rectangle(0, pnlSentaku.Bottom, pnl1.ClientSize.Width, pnlSetumei.Top - pnlSentaku.Bottom);
			// The grid keeps its left offset as an equal right margin, width = page width − 2 ×
			// Left, and reaches the page bottom, height = page height − Top.
			if (pnlShow == pnlDefault) spdMain.Size = new Size(pnlShow.Width - spdMain.Left * 2, pnlShow.Height - spdMain.Top);
		}
		#endregion

		#region 読込・更新
		/// <summary>運用設定を各項目と規定値一覧に読む</summary>
		private int ReadUnyo(ref string PO_ErrMsg)
		{
			string strVal = "";
			List<FK01.gtypUnyoInfo> lstUnyo = null;

			// Empty PG_ID and staff arguments read the common settings rows.
			if (FK01.FK01_GetUnyoInfo("", "", "", ref lstUnyo, ref PO_ErrMsg) != 0) return -1;
			// A duplicate UNYO_KEY makes ToDictionary throw, and the exception leaves ReadUnyo.
			Dictionary<string, FK01.gtypUnyoInfo> dic = lstUnyo.ToDictionary(u => u.UNYO_KEY);

			foreach (KeyValuePair<string, Control> kv in m_dicItem)
			{
				// A key with no stored row reads as "", which each branch below maps to its
				// default.
				strVal = dic.ContainsKey(kv.Key) ? dic[kv.Key].UNYO_VAL : "";
				if (kv.Value is Ctl_GcColorCombo cbo)
				{
					// Selects the first item whose Tag text equals the stored value. When none
					// matches, FindIndex returns −1 and Math.Max turns it into 0, the first item.
					cbo.SelectedIndex = Math.Max(0, cbo.Items.Cast<GrapeCity.Win.Editors.ListItem>().ToList().FindIndex(i => Convert.ToString(i.Tag) == strVal));
				}
				else if (kv.Value is Ctl_GcColorNum num)
				{
					// Empty or non-numeric text leaves the field empty (null).
					num.Value = decimal.TryParse(strVal, out decimal dec) ? dec : (decimal?)null;
				}
				else if (kv.Value is Ctl_ColorCheck chk)
				{
					// Only the exact text "1" checks the box; any other value, including "",
					// leaves it unchecked.
					chk.Checked = (strVal == "1");
				}
				else
				{
					kv.Value.Text = strVal;
				}
			}

			// Cleared because ReadUnyo also runs after every update, and the grid baseline must
			// match what was just saved.
			m_dicGrid.Clear();
			for (int r = 0; r < spdMain_Sheet1.RowCount; r++)
			{
				string strKey = spdMain_Sheet1.Cells[r, C_COL_KEY].Text.Trim();
				// Rows whose key belongs to a page control are skipped, so each key has a single
				// editor and is written once on update.
				if (strKey == "" || m_dicItem.ContainsKey(strKey)) continue;
				strVal = dic.ContainsKey(strKey) ? dic[strKey].UNYO_VAL : "";
				// The stored KEY_NM replaces the designer's item name only when the key exists in
				// storage.
				if (dic.ContainsKey(strKey)) spdMain_Sheet1.Cells[r, C_COL_NM].Text = dic[strKey].KEY_NM;
				spdMain_Sheet1.Cells[r, C_COL_VAL].Text = strVal;
				// This loaded value is the baseline SubF5Syori compares against, so only changed
				// grid rows are written.
				m_dicGrid[strKey] = strVal;
			}
			return 0;
		}

		/// <summary>項目の値 (コンボは選んだ行のタグ、チェックは 1/0)</summary>
		private static string ItemValue(Control ctl)
		{
			if (ctl is Ctl_GcColorCombo cbo) return cbo.SelectedItem == null ? "" : Convert.ToString(cbo.SelectedItem.Tag);
			// "0.########" gives up to eight decimals with trailing zeros dropped and no grouping,
			// e.g. 12.50 gives "12.5" and 3 gives "3". An empty field gives "".
			if (ctl is Ctl_GcColorNum num) return num.Value.HasValue ? num.Value.Value.ToString("0.########") : "";
			if (ctl is Ctl_ColorCheck chk) return chk.Checked ? "1" : "0";
			// Plain text controls are trimmed before saving.
			return ctl.Text.Trim();
		}

		/// <summary>入力チェック (数値は項目の範囲内。奉行iと連動する時は桁数が必須)</summary>
		private bool CheckInput(ref string PO_ErrMsg, ref Control PO_ErrCtl)
		{
			foreach (KeyValuePair<string, Control> kv in m_dicItem)
			{
				// Only numeric items are range-checked.
				if (!(kv.Value is Ctl_GcColorNum num)) continue;
				// BUGYO_I_ fields are required only when the selected accounting software's Tag
				// equals Bugyo_i's integer.
				bool blnHissu = kv.Key.StartsWith("BUGYO_I_") && ItemValue(cboKAIKEI_SOFT) == ((int)FKDef.genmKaikeiSoft.Bugyo_i).ToString();
				// A value outside MinValue..MaxValue fails, and so does an empty required field.
				// Checking stops at the first failure in dictionary order.
				if ((num.Value.HasValue && (num.Value < num.MinValue || num.Value > num.MaxValue)) || (!num.Value.HasValue && blnHissu))
				{
					// The label is found by the name "lblTitle" plus the key, e.g.
					// lblTitleBUGYO_I_KETA_DENNO. If no such label exists, the raw key is used in
					// the message.
					Control[] lbl = this.Controls.Find("lblTitle" + kv.Key, true);
					PO_ErrMsg = (lbl.Length > 0 ? lbl[0].Text : kv.Key) + "は" + num.MinValue + "～" + num.MaxValue + "の範囲で入力して下さい。";
					PO_ErrCtl = num;
					return false;
				}
			}
			// An empty month count is allowed; any other text must parse as an int, and negative
			// values pass.
			if (txtOpelogSaveMo.Text.Trim() != "" && !int.TryParse(txtOpelogSaveMo.Text.Trim(), out int intMo))
			{
				PO_ErrMsg = lblTitleOpelogSaveMo.Text + "は数値で入力して下さい。";
				PO_ErrCtl = txtOpelogSaveMo;
				return false;
			}
			return true;
		}

		/// <summary>F5 : 更新</summary>
		protected override void SubF5Syori()
		{
			string strErrMsg = "";
			Control ctlErr = null;
			bool blnTran = false;

			try
			{
				if (!CheckInput(ref strErrMsg, ref ctlErr))
				{
					MessageBox.Show(strErrMsg, MDL_C15_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
					// Cleared because the message was already shown, so finally does not show it
					// again.
					strErrMsg = "";
					// Contains also matches nested controls. First throws if the control is on
					// none of the three pages.
					Panel pnlErr = new Panel[] { pnlKaikei, pnlHyoji, pnlSonota }.First(p => p.Contains(ctlErr));
					(pnlErr == pnlKaikei ? RadioButton2 : pnlErr == pnlHyoji ? RadioButton3 : RadioButton4).Checked = true;
					ctlErr.Focus();
					return;
				}
				// Any answer but Yes returns before a transaction begins, so nothing is written.
				if (MessageBox.Show("運用設定を更新します。よろしいですか？", MDL_C15_Main.C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes) return;

				//値の一覧 (項目・操作ログ保持日数・規定値一覧の変更分)
				List<KeyValuePair<string, string>> lstVal = m_dicItem.Select(kv => new KeyValuePair<string, string>(kv.Key, ItemValue(kv.Value))).ToList();
				// Months become days by subtracting the date intMo months back from today, so the
				// result depends on the calendar: 1 month gives 28 to 31 days and 12 months gives
				// 365 or 366. An empty or non-integer entry writes no days key.
				if (int.TryParse(txtOpelogSaveMo.Text.Trim(), out int intMo))
					lstVal.Add(new KeyValuePair<string, string>(C_KEY_OPELOG_DAYS, (DateTime.Today - DateTime.Today.AddMonths(-intMo)).Days.ToString()));
				for (int r = 0; r < spdMain_Sheet1.RowCount; r++)
				{
					string strKey = spdMain_Sheet1.Cells[r, C_COL_KEY].Text.Trim();
					string strVal = spdMain_Sheet1.Cells[r, C_COL_VAL].Text.Trim();
					// Only grid keys loaded by ReadUnyo whose trimmed value differs from the
					// baseline are added.
					if (m_dicGrid.ContainsKey(strKey) && m_dicGrid[strKey] != strVal) lstVal.Add(new KeyValuePair<string, string>(strKey, strVal));
				}

				if (FK01.gcnnMain.BeginTrans() != Com01Def.Com01Err.Ok)
				{
					strErrMsg = "トランザクションの開始に失敗しました。";
					return;
				}
				// Set only after BeginTrans succeeds, so finally rolls back on any later return or
				// exception.
				blnTran = true;
				// Empty program and staff codes target the common rows. The same variables are
				// passed by ref to every write.
				string strPgId = "", strTanCd = "";
				foreach (KeyValuePair<string, string> kv in lstVal)
				{
					string strKey = kv.Key, strVal = kv.Value;
					// The first failed write returns with its message, and finally rolls back, so
					// either all values are saved or none are.
					if (FK01.FK01_WriteUnyoInfo(ref strPgId, ref strTanCd, ref strKey, ref strVal, ref strErrMsg) != 0) return;
				}
				// If Commit fails, blnTran is still true and finally rolls back.
				if (FK01.gcnnMain.Commit() != Com01Def.Com01Err.Ok)
				{
					strErrMsg = "コミットに失敗しました。";
					return;
				}
				// Cleared once committed, so finally does not roll back saved work.
				blnTran = false;

				FK01.FK01_WriteOpeLog("更新", "");
				// Called after the commit, with its result not checked.
				FK01.FK01_GetUnyoInfoComm(ref strErrMsg);
				// Reloads the form and the grid baseline. If this fails, its message appears from
				// finally, but the data is already committed.
				if (ReadUnyo(ref strErrMsg) != 0) return;
				MessageBox.Show("運用設定を更新しました。", MDL_C15_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
			catch (Exception ex)
			{
				// Frame 0 is SubF5Syori itself, so the message names this class and method, not
				// where the exception was thrown.
				StackFrame st = new StackTrace().GetFrame(0);
				strErrMsg = ex.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
			}
			finally
			{
				// Rolls back only an open transaction.
				if (blnTran) FK01.gcnnMain.RollBack();
				if (strErrMsg != "") MessageBox.Show(strErrMsg, MDL_C15_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			}
		}
		#endregion
	}
}
