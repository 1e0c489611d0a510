/*
 * Builds the settings screen's panels, grids and two-choice combos tagged "0" or "1".
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
	public partial class FRM_C15_001 : FRM_COM01_001
	{
		/// <summary>
		/// Layout stays suspended while the controls are set up, then resumes at the end.
		/// </summary>
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			FarPoint.Win.Spread.FlatScrollBarRenderer renderer1 = new FarPoint.Win.Spread.FlatScrollBarRenderer();
			FarPoint.Win.Spread.FlatScrollBarRenderer renderer2 = new FarPoint.Win.Spread.FlatScrollBarRenderer();
			var cboSIWAKE_HIN_SYU_HOSYO_r0 = new GrapeCity.Win.Editors.ListItem();
			var cboSIWAKE_HIN_SYU_HOSYO_r1 = new GrapeCity.Win.Editors.SubItem();
			var cboSIWAKE_HIN_SYU_HOSYO_r2 = new GrapeCity.Win.Editors.ListItem();
			var cboSIWAKE_HIN_SYU_HOSYO_r3 = new GrapeCity.Win.Editors.SubItem();
			var cboSIWAKE_HIN_SYU_KIHON_r0 = new GrapeCity.Win.Editors.ListItem();
			var cboSIWAKE_HIN_SYU_KIHON_r1 = new GrapeCity.Win.Editors.SubItem();
			var cboSIWAKE_HIN_SYU_KIHON_r2 = new GrapeCity.Win.Editors.ListItem();
			var cboSIWAKE_HIN_SYU_KIHON_r3 = new GrapeCity.Win.Editors.SubItem();
			var cboTENKIKYOKA_KBN_r0 = new GrapeCity.Win.Editors.ListItem();
			var cboTENKIKYOKA_KBN_r1 = new GrapeCity.Win.Editors.SubItem();
			var cboTENKIKYOKA_KBN_r2 = new GrapeCity.Win.Editors.ListItem();
			var cboTENKIKYOKA_KBN_r3 = new GrapeCity.Win.Editors.SubItem();
			var cboAKAKUROTENKI_KBN_r0 = new GrapeCity.Win.Editors.ListItem();
			var cboAKAKUROTENKI_KBN_r1 = new GrapeCity.Win.Editors.SubItem();
			var cboAKAKUROTENKI_KBN_r2 = new GrapeCity.Win.Editors.ListItem();
			var cboAKAKUROTENKI_KBN_r3 = new GrapeCity.Win.Editors.SubItem();
			var cboSIWAKE_BMN_r0 = new GrapeCity.Win.Editors.ListItem();
			var cboSIWAKE_BMN_r1 = new GrapeCity.Win.Editors.SubItem();
			var cboSIWAKE_BMN_r2 = new GrapeCity.Win.Editors.ListItem();
			var cboSIWAKE_BMN_r3 = new GrapeCity.Win.Editors.SubItem();
			var cboBTOB_OPTION_r0 = new GrapeCity.Win.Editors.ListItem();
			var cboBTOB_OPTION_r1 = new GrapeCity.Win.Editors.SubItem();
			var cboBTOB_OPTION_r2 = new GrapeCity.Win.Editors.ListItem();
			var cboBTOB_OPTION_r3 = new GrapeCity.Win.Editors.SubItem();
			var cboFB_HIKI_NYUKIN_OPTION_r0 = new GrapeCity.Win.Editors.ListItem();
			var cboFB_HIKI_NYUKIN_OPTION_r1 = new GrapeCity.Win.Editors.SubItem();
			var cboFB_HIKI_NYUKIN_OPTION_r2 = new GrapeCity.Win.Editors.ListItem();
			var cboFB_HIKI_NYUKIN_OPTION_r3 = new GrapeCity.Win.Editors.SubItem();
			var cboOPTION_SIR_KANRI_r0 = new GrapeCity.Win.Editors.ListItem();
			var cboOPTION_SIR_KANRI_r1 = new GrapeCity.Win.Editors.SubItem();
			var cboOPTION_SIR_KANRI_r2 = new GrapeCity.Win.Editors.ListItem();
			var cboOPTION_SIR_KANRI_r3 = new GrapeCity.Win.Editors.SubItem();
			var cboHANDY_OPTION_r0 = new GrapeCity.Win.Editors.ListItem();
			var cboHANDY_OPTION_r1 = new GrapeCity.Win.Editors.SubItem();
			var cboHANDY_OPTION_r2 = new GrapeCity.Win.Editors.ListItem();
			var cboHANDY_OPTION_r3 = new GrapeCity.Win.Editors.SubItem();
			var cboMIHARAI_OPTION_r0 = new GrapeCity.Win.Editors.ListItem();
			var cboMIHARAI_OPTION_r1 = new GrapeCity.Win.Editors.SubItem();
			var cboMIHARAI_OPTION_r2 = new GrapeCity.Win.Editors.ListItem();
			var cboMIHARAI_OPTION_r3 = new GrapeCity.Win.Editors.SubItem();

			var cboWEB_REPORT_OPTION_r0 = new GrapeCity.Win.Editors.ListItem();
			var cboWEB_REPORT_OPTION_r1 = new GrapeCity.Win.Editors.SubItem();
			var cboWEB_REPORT_OPTION_r2 = new GrapeCity.Win.Editors.ListItem();
			var cboWEB_REPORT_OPTION_r3 = new GrapeCity.Win.Editors.SubItem();
			bgWorkerHyoji = new System.ComponentModel.BackgroundWorker();
			Ani_ProgressRev1 = new MiteRio.Ani_ProgressRev();
			// 
			// bgWorkerKousin
			// 
			bgWorkerKousin = new System.ComponentModel.BackgroundWorker();
			// 
			// pnlSentaku
			// 
			pnlSentaku = new System.Windows.Forms.Panel();
			RadioButton4 = new System.Windows.Forms.RadioButton();
			RadioButton3 = new System.Windows.Forms.RadioButton();
			RadioButton2 = new System.Windows.Forms.RadioButton();
			FpSpread1 = new FarPoint.Win.Spread.FpSpread();
			SheetView1 = new FarPoint.Win.Spread.SheetView();
			RadioButton1 = new System.Windows.Forms.RadioButton();
			// 
			// txtDummy
			// 
			txtDummy = new Ctl_GcColorText(components);
			// 
			// spdMain
			// 
			spdMain = new FarPoint.Win.Spread.FpSpread();
			spdMain_Sheet1 = new FarPoint.Win.Spread.SheetView();
			// 
			// txtItiranDate
			// 
			txtItiranDate = new Ctl_GcColorDate(components);
			// 
			// cboItiranCombo
			// 
			cboItiranCombo = new Ctl_GcColorCombo(components);
			// 
			// txtItiranStr
			// 
			txtItiranStr = new Ctl_GcColorText(components);
			// 
			// txtItiranNum
			// 
			txtItiranNum = new Ctl_GcColorNum(components);
			// 
			// pnlDefault
			// 
			pnlDefault = new System.Windows.Forms.Panel();
			txtItiranMstCd = new Ctl_GcCdBox(components);
			// 
			// pnlKaikei
			// 
			pnlKaikei = new System.Windows.Forms.Panel();
			grpBugyo = new System.Windows.Forms.GroupBox();
			pnlBugyoI = new System.Windows.Forms.Panel();
			lblTitleBUGYO_I_KETA_KMK_CD = new System.Windows.Forms.Label();
			txtBUGYO_I_KETA_DENNO = new Ctl_GcColorNum(components);
			SpinButton6 = new GrapeCity.Win.Editors.SpinButton();
			lblBUGYO_I_KETA_DENNO = new System.Windows.Forms.Label();
			lblBUGYO_I_KETA_KMK_CD = new System.Windows.Forms.Label();
			lblTitleBUGYO_I_KETA_DENNO = new System.Windows.Forms.Label();
			txtBUGYO_I_KETA_KMK_CD = new Ctl_GcColorNum(components);
			SpinButton2 = new GrapeCity.Win.Editors.SpinButton();
			txtBUGYO_I_KETA_TORSK_CD = new Ctl_GcColorNum(components);
			SpinButton5 = new GrapeCity.Win.Editors.SpinButton();
			lblTitleBUGYO_I_KETA_HJO_CD = new System.Windows.Forms.Label();
			lblBUGYO_I_KETA_TORSK_CD = new System.Windows.Forms.Label();
			lblBUGYO_I_KETA_HJO_CD = new System.Windows.Forms.Label();
			lblTitleBUGYO_I_KETA_TORSK_CD = new System.Windows.Forms.Label();
			txtBUGYO_I_KETA_HJO_CD = new Ctl_GcColorNum(components);
			SpinButton3 = new GrapeCity.Win.Editors.SpinButton();
			txtBUGYO_I_KETA_BMN_CD = new Ctl_GcColorNum(components);
			SpinButton4 = new GrapeCity.Win.Editors.SpinButton();
			lblTitleBUGYO_I_KETA_BMN_CD = new System.Windows.Forms.Label();
			lblBUGYO_I_KETA_BMN_CD = new System.Windows.Forms.Label();
			Panel1 = new System.Windows.Forms.Panel();
			lblTitleKAIKEI_SOFT = new System.Windows.Forms.Label();
			cboKAIKEI_SOFT = new Ctl_GcColorCombo(components);
			lblTitleSIWAKE_HIN_SYU_HOSYO = new System.Windows.Forms.Label();
			lblTitleSIWAKE_HIN_SYU_KIHON = new System.Windows.Forms.Label();
			lblTitleTENKIKYOKA_KBN = new System.Windows.Forms.Label();
			lblKAIKEI_SOFT = new System.Windows.Forms.Label();
			cboSIWAKE_HIN_SYU_HOSYO = new Ctl_GcColorCombo(components);
			lblTitleAKAKUROTENKI_KBN = new System.Windows.Forms.Label();
			cboSIWAKE_HIN_SYU_KIHON = new Ctl_GcColorCombo(components);
			lblSIWAKE_BMN = new System.Windows.Forms.Label();
			cboTENKIKYOKA_KBN = new Ctl_GcColorCombo(components);
			lblSIWAKE_HIN_SYU_HOSYO = new System.Windows.Forms.Label();
			lblAKAKUROTENKI_KBN = new System.Windows.Forms.Label();
			lblSIWAKE_HIN_SYU_KIHON = new System.Windows.Forms.Label();
			lblTitleSIWAKE_BMN = new System.Windows.Forms.Label();
			lblTENKIKYOKA_KBN = new System.Windows.Forms.Label();
			cboAKAKUROTENKI_KBN = new Ctl_GcColorCombo(components);
			cboSIWAKE_BMN = new Ctl_GcColorCombo(components);
			// 
			// pnlHyoji
			// 
			pnlHyoji = new System.Windows.Forms.Panel();
			lblBTOB_OPTION = new System.Windows.Forms.Label();
			cboBTOB_OPTION = new Ctl_GcColorCombo(components);
			lblTitleBTOB_OPTION = new System.Windows.Forms.Label();
			lblOpelogSaveMo = new System.Windows.Forms.Label();
			Label14 = new System.Windows.Forms.Label();
			txtOpelogSaveMo = new Ctl_GcColorText(components);
			lblTitleOpelogSaveMo = new System.Windows.Forms.Label();
			lblFAQ_Url = new System.Windows.Forms.LinkLabel();
			txtFAQ_UserId = new Ctl_GcColorText(components);
			txtFAQ_VerNo = new Ctl_GcColorText(components);
			Label3 = new System.Windows.Forms.Label();
			lblTitleFAQ_UserId = new System.Windows.Forms.Label();
			Label4 = new System.Windows.Forms.Label();
			lblTitleFAQ_VerNo = new System.Windows.Forms.Label();
			lblFB_HIKI_NYUKIN_OPTION = new System.Windows.Forms.Label();
			cboFB_HIKI_NYUKIN_OPTION = new Ctl_GcColorCombo(components);
			lblTitleFB_HIKI_NYUKIN_OPTION = new System.Windows.Forms.Label();
			cboOPTION_SIR_KANRI = new Ctl_GcColorCombo(components);
			cboHANDY_OPTION = new Ctl_GcColorCombo(components);
			cboMIHARAI_OPTION = new Ctl_GcColorCombo(components);
			lblTitleOPTION_SIR_KANRI = new System.Windows.Forms.Label();
			lblOPTION_SIR_KANRI = new System.Windows.Forms.Label();
			lblTitleHANDY_OPTION = new System.Windows.Forms.Label();
			lblHANDY_OPTION = new System.Windows.Forms.Label();
			lblMIHARAI_OPTION = new System.Windows.Forms.Label();
			lblTitleMIHARAI_OPTION = new System.Windows.Forms.Label();
			spdHyoji = new FarPoint.Win.Spread.FpSpread();
			spdHyoji_Sheet1 = new FarPoint.Win.Spread.SheetView();
			// 
			// pnlSonota
			// 
			pnlSonota = new System.Windows.Forms.Panel();
			GroupBox3 = new System.Windows.Forms.GroupBox();
			Label10 = new System.Windows.Forms.Label();
			Label11 = new System.Windows.Forms.Label();
			chkNykNebiDenku_Siyo_2 = new Ctl_ColorCheck();
			Label7 = new System.Windows.Forms.Label();
			chkNykNebiDenku_Siyo_1 = new Ctl_ColorCheck();
			txtNykNebiDenku_Rm_2 = new Ctl_GcColorText(components);
			Label5 = new System.Windows.Forms.Label();
			txtNykNebiDenku_Rm_1 = new Ctl_GcColorText(components);
			GroupBox1 = new System.Windows.Forms.GroupBox();
			chkNykFuriDenku_Siyo_2 = new Ctl_ColorCheck();
			Label6 = new System.Windows.Forms.Label();
			Label9 = new System.Windows.Forms.Label();
			Label8 = new System.Windows.Forms.Label();
			txtNykFuriDenku_Rm_2 = new Ctl_GcColorText(components);
			chkNykFuriDenku_Siyo_1 = new Ctl_ColorCheck();
			Label12 = new System.Windows.Forms.Label();
			txtNykFuriDenku_Rm_1 = new Ctl_GcColorText(components);
			Label13 = new System.Windows.Forms.Label();
			GcShortcut1 = new GrapeCity.Win.Editors.GcShortcut(components);
			pnlSetumei = new System.Windows.Forms.Panel();
			lblSetumei = new System.Windows.Forms.Label();
			Label27 = new System.Windows.Forms.Label();
			lblWEB_REPORT_OP_DBUserNm = new System.Windows.Forms.Label();
			txtWEB_REPORT_OP_DBUserNm = new Ctl_GcColorText(components);
			lblTitleWEB_REPORT_OP_DBUserNm = new System.Windows.Forms.Label();
			lblWEB_REPORT_OP_DBNm = new System.Windows.Forms.Label();
			txtWEB_REPORT_OP_DBNm = new Ctl_GcColorText(components);
			lblTitleWEB_REPORT_OP_DBNm = new System.Windows.Forms.Label();
			lblWEB_REPORT_OP_ServerNm = new System.Windows.Forms.Label();
			txtWEB_REPORT_OP_ServerNm = new Ctl_GcColorText(components);
			lblTitleWEB_REPORT_OP_ServerNm = new System.Windows.Forms.Label();
			lblWEB_REPORT_OP_KeiyakuId = new System.Windows.Forms.Label();
			txtWEB_REPORT_OP_KeiyakuId = new Ctl_GcColorText(components);
			lblTitleWEB_REPORT_OP_KeiyakuId = new System.Windows.Forms.Label();
			lblWEB_REPORT_OPTION = new System.Windows.Forms.Label();
			cboWEB_REPORT_OPTION = new Ctl_GcColorCombo(components);
			lblTitleWEB_REPORT_OPTION = new System.Windows.Forms.Label();
			pnlFoot.SuspendLayout();
			pnlTitle.SuspendLayout();
			pnl1.SuspendLayout();
			pnlSentaku.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)FpSpread1).BeginInit();
			((System.ComponentModel.ISupportInitialize)SheetView1).BeginInit();
			((System.ComponentModel.ISupportInitialize)txtDummy).BeginInit();
			((System.ComponentModel.ISupportInitialize)spdMain).BeginInit();
			((System.ComponentModel.ISupportInitialize)spdMain_Sheet1).BeginInit();
			((System.ComponentModel.ISupportInitialize)txtItiranDate).BeginInit();
			((System.ComponentModel.ISupportInitialize)cboItiranCombo).BeginInit();
			((System.ComponentModel.ISupportInitialize)txtItiranStr).BeginInit();
			((System.ComponentModel.ISupportInitialize)txtItiranNum).BeginInit();
			pnlDefault.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)txtItiranMstCd).BeginInit();
			pnlKaikei.SuspendLayout();
			grpBugyo.SuspendLayout();
			pnlBugyoI.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)txtBUGYO_I_KETA_DENNO).BeginInit();
			((System.ComponentModel.ISupportInitialize)txtBUGYO_I_KETA_KMK_CD).BeginInit();
			((System.ComponentModel.ISupportInitialize)txtBUGYO_I_KETA_TORSK_CD).BeginInit();
			((System.ComponentModel.ISupportInitialize)txtBUGYO_I_KETA_HJO_CD).BeginInit();
			((System.ComponentModel.ISupportInitialize)txtBUGYO_I_KETA_BMN_CD).BeginInit();
			Panel1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)cboKAIKEI_SOFT).BeginInit();
			((System.ComponentModel.ISupportInitialize)cboSIWAKE_HIN_SYU_HOSYO).BeginInit();
			((System.ComponentModel.ISupportInitialize)cboSIWAKE_HIN_SYU_KIHON).BeginInit();
			((System.ComponentModel.ISupportInitialize)cboTENKIKYOKA_KBN).BeginInit();
			((System.ComponentModel.ISupportInitialize)cboAKAKUROTENKI_KBN).BeginInit();
			((System.ComponentModel.ISupportInitialize)cboSIWAKE_BMN).BeginInit();
			pnlHyoji.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)cboBTOB_OPTION).BeginInit();
			((System.ComponentModel.ISupportInitialize)txtOpelogSaveMo).BeginInit();
			((System.ComponentModel.ISupportInitialize)txtFAQ_UserId).BeginInit();
			((System.ComponentModel.ISupportInitialize)txtFAQ_VerNo).BeginInit();
			((System.ComponentModel.ISupportInitialize)cboFB_HIKI_NYUKIN_OPTION).BeginInit();
			((System.ComponentModel.ISupportInitialize)cboOPTION_SIR_KANRI).BeginInit();
			((System.ComponentModel.ISupportInitialize)cboHANDY_OPTION).BeginInit();
			((System.ComponentModel.ISupportInitialize)cboMIHARAI_OPTION).BeginInit();
			((System.ComponentModel.ISupportInitialize)spdHyoji).BeginInit();
			((System.ComponentModel.ISupportInitialize)spdHyoji_Sheet1).BeginInit();
			pnlSonota.SuspendLayout();
			GroupBox3.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)txtNykNebiDenku_Rm_2).BeginInit();
			((System.ComponentModel.ISupportInitialize)txtNykNebiDenku_Rm_1).BeginInit();
			GroupBox1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)txtNykFuriDenku_Rm_2).BeginInit();
			((System.ComponentModel.ISupportInitialize)txtNykFuriDenku_Rm_1).BeginInit();
			pnlSetumei.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)txtWEB_REPORT_OP_DBUserNm).BeginInit();
			((System.ComponentModel.ISupportInitialize)txtWEB_REPORT_OP_DBNm).BeginInit();
			((System.ComponentModel.ISupportInitialize)txtWEB_REPORT_OP_ServerNm).BeginInit();
			((System.ComponentModel.ISupportInitialize)txtWEB_REPORT_OP_KeiyakuId).BeginInit();
			((System.ComponentModel.ISupportInitialize)cboWEB_REPORT_OPTION).BeginInit();
			SuspendLayout();
			// 
			// pnlFoot
			// 
			pnlFoot.Size = new System.Drawing.Size(848, 42);
			// 
			// btnF5
			// 
			btnF5.TabIndex = 8;
			btnF5.Text = "更新";
			// 
			// btnF6
			// 
			btnF6.TabIndex = 9;
			// 
			// btnF12
			// 
			btnF12.TabIndex = 15;
			// 
			// btnF7
			// 
			btnF7.TabIndex = 10;
			btnF7.Text = "";
			// 
			// btnF11
			// 
			btnF11.TabIndex = 14;
			btnF11.Text = "";
			// 
			// btnF8
			// 
			btnF8.TabIndex = 11;
			btnF8.Text = "";
			// 
			// btnF10
			// 
			btnF10.TabIndex = 13;
			btnF10.Text = "";
			// 
			// btnF9
			// 
			btnF9.TabIndex = 12;
			btnF9.Text = "";
			// 
			// pnlTitle
			// 
			pnlTitle.Controls.Add(Ani_ProgressRev1);
			pnlTitle.Size = new System.Drawing.Size(848, 34);
			pnlTitle.Controls.SetChildIndex(this.Ani_ProgressRev1, 0);
			pnlTitle.Controls.SetChildIndex(this.lblFrmTitle, 0);
			lblFrmTitle.Text = "運用設定";
			// 
			// pnl1
			// 
			pnl1.Controls.Add(pnlHyoji);
			pnl1.Controls.Add(pnlKaikei);
			pnl1.Controls.Add(pnlDefault);
			pnl1.Controls.Add(pnlSetumei);
			pnl1.Controls.Add(pnlSonota);
			pnl1.Controls.Add(pnlSentaku);
			pnl1.Dock = System.Windows.Forms.DockStyle.Fill;
			pnl1.Location = new System.Drawing.Point(0, 34);
			pnl1.Size = new System.Drawing.Size(848, 490);
			// 
			// Ani_ProgressRev1
			// 
			Ani_ProgressRev1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent;
			Ani_ProgressRev1.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)(128));
			Ani_ProgressRev1.Location = new System.Drawing.Point(736, 12);
			Ani_ProgressRev1.Name = "Ani_ProgressRev1";
			Ani_ProgressRev1.Size = new System.Drawing.Size(100, 15);
			Ani_ProgressRev1.StepInterval = 100;
			Ani_ProgressRev1.TabIndex = 9;
			Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed;
			Ani_ProgressRev1.Visible = false;
			// 
			// pnlSentaku
			// 
			pnlSentaku.Controls.Add(RadioButton4);
			pnlSentaku.Controls.Add(RadioButton3);
			pnlSentaku.Controls.Add(RadioButton2);
			pnlSentaku.Controls.Add(FpSpread1);
			pnlSentaku.Controls.Add(RadioButton1);
			pnlSentaku.Dock = System.Windows.Forms.DockStyle.Top;
			pnlSentaku.Location = new System.Drawing.Point(0, 0);
			pnlSentaku.Name = "pnlSentaku";
			pnlSentaku.Size = new System.Drawing.Size(844, 41);
			pnlSentaku.TabIndex = 2;
			// 
			// RadioButton4
			// 
			RadioButton4.Appearance = System.Windows.Forms.Appearance.Button;
			RadioButton4.BackColor = System.Drawing.Color.FromArgb(51, 153, 153);
			RadioButton4.ForeColor = System.Drawing.Color.White;
			RadioButton4.Location = new System.Drawing.Point(189, 6);
			RadioButton4.Name = "RadioButton4";
			RadioButton4.Size = new System.Drawing.Size(117, 30);
			RadioButton4.TabIndex = 19;
			RadioButton4.TabStop = true;
			RadioButton4.Text = "その他";
			RadioButton4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			RadioButton4.UseVisualStyleBackColor = false;
			// 
			// RadioButton3
			// 
			RadioButton3.Appearance = System.Windows.Forms.Appearance.Button;
			RadioButton3.BackColor = System.Drawing.Color.FromArgb(51, 153, 153);
			RadioButton3.ForeColor = System.Drawing.Color.White;
			RadioButton3.Location = new System.Drawing.Point(437, 6);
			RadioButton3.Name = "RadioButton3";
			RadioButton3.Size = new System.Drawing.Size(117, 30);
			RadioButton3.TabIndex = 18;
			RadioButton3.TabStop = true;
			RadioButton3.Text = "オプション";
			RadioButton3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			RadioButton3.UseVisualStyleBackColor = false;
			RadioButton3.Visible = false;
			// 
			// RadioButton2
			// 
			RadioButton2.Appearance = System.Windows.Forms.Appearance.Button;
			RadioButton2.BackColor = System.Drawing.Color.FromArgb(51, 153, 153);
			RadioButton2.ForeColor = System.Drawing.Color.White;
			RadioButton2.Location = new System.Drawing.Point(313, 6);
			RadioButton2.Name = "RadioButton2";
			RadioButton2.Size = new System.Drawing.Size(117, 30);
			RadioButton2.TabIndex = 18;
			RadioButton2.TabStop = true;
			RadioButton2.Text = "会計連動";
			RadioButton2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			RadioButton2.UseVisualStyleBackColor = false;
			// 
			// FpSpread1
			// 
			FpSpread1.AccessibleDescription = "spdMain, Sheet1, Row 0, Column 0, ";
			FpSpread1.BackColor = System.Drawing.Color.FromArgb(240, 245, 240);
			FpSpread1.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never;
			FpSpread1.Location = new System.Drawing.Point(164, 202);
			FpSpread1.Name = "FpSpread1";
			FpSpread1.RightToLeft = System.Windows.Forms.RightToLeft.No;
			FpSpread1.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] { SheetView1 });
			FpSpread1.Size = new System.Drawing.Size(737, 344);
			FpSpread1.TabIndex = 6;
			FpSpread1.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never;
			FpSpread1.SetViewportLeftColumn(0, 0, 1);
			FpSpread1.SetViewportTopRow(0, 0, 31);
			// 
			// SheetView1
			// 
			SheetView1.Reset();
			SheetView1.SheetName = "Sheet1";
			// Formulas and custom names must be loaded with R1C1 reference style
			SheetView1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
			SheetView1.RowCount = 65;
			SheetView1.ActiveSkin = new FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(153, 153, 153), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(153, 221, 187), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(204, 51, 51), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, false, false, false, false, false, true, false, true, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault");
			SheetView1.Cells.Get(0, 0).Value = "KAISI_YMD";
			SheetView1.Cells.Get(1, 0).Value = "KESSAN_MD";
			SheetView1.Cells.Get(2, 0).Value = "INP_KNS_YMD";
			SheetView1.Cells.Get(3, 0).Value = "INP_LIM_YMD";
			SheetView1.Cells.Get(4, 0).Value = "ZEI_SANSYUTU";
			SheetView1.Cells.Get(5, 0).Value = "ZEI_KEISAN";
			SheetView1.Cells.Get(6, 0).Value = "ZEI_CD";
			SheetView1.Cells.Get(7, 0).Value = "TAX_LAST_LINE_NO";
			SheetView1.Cells.Get(8, 0).Value = "KAZEI_URI_CD";
			SheetView1.Cells.Get(9, 0).Value = "KAZEI_SIR_CD";
			SheetView1.Cells.Get(10, 0).Value = "HIKAZEI_URI_CD";
			SheetView1.Cells.Get(11, 0).Value = "HIKAZEI_SIR_CD";
			SheetView1.Cells.Get(12, 0).Value = "INP_TAN_KBN";
			SheetView1.Cells.Get(13, 0).Value = "YUKOUZAIKO_KBN";
			SheetView1.Cells.Get(14, 0).Value = "TOKHIN_TANKA_KBN";
			SheetView1.Cells.Get(15, 0).Value = "SIRHIN_TANKA_KBN";
			SheetView1.Cells.Get(16, 0).Value = "USE_SOUKO";
			SheetView1.Cells.Get(17, 0).Value = "USE_IRISU_CASE";
			SheetView1.Cells.Get(18, 0).Value = "USE_KENMEI";
			SheetView1.Cells.Get(19, 0).Value = "RIREKI_KBN";
			SheetView1.Cells.Get(20, 0).Value = "TANA_SUR_KBN";
			SheetView1.Cells.Get(21, 0).Value = "TANA_HOU";
			SheetView1.Cells.Get(22, 0).Value = "GENKA_HOU";
			SheetView1.Cells.Get(23, 0).Value = "ZAIKO_KJN";
			SheetView1.Cells.Get(24, 0).Value = "SEIQKYOKA_KBN";
			SheetView1.Cells.Get(25, 0).Value = "SIHAKYOKA_KBN";
			SheetView1.Cells.Get(26, 0).Value = "TANAKYOKA_KBN";
			SheetView1.Cells.Get(27, 0).Value = "ZANDAKA_DISP_KBN";
			SheetView1.Cells.Get(28, 0).Value = "KNSK_INIT_JIGYOU";
			SheetView1.Cells.Get(29, 0).Value = "KNSK_INIT_URI_NOUNYU";
			SheetView1.Cells.Get(30, 0).Value = "KNSK_INIT_URI_HIN";
			SheetView1.Cells.Get(31, 0).Value = "KNSK_INIT_SIR_CHOKUSO";
			SheetView1.Cells.Get(32, 0).Value = "KNSK_INIT_SIR_HIN";
			SheetView1.Cells.Get(33, 0).Value = "DLT_LOG_YMD";
			SheetView1.Cells.Get(34, 0).Value = "DLT_SETL_YMD";
			SheetView1.Cells.Get(35, 0).Value = "SEIQ_SIM_YMD";
			SheetView1.Cells.Get(36, 0).Value = "SHA_SIM_YMD";
			SheetView1.Cells.Get(37, 0).Value = "TANKA_SYOSU_DISP";
			SheetView1.Cells.Get(38, 0).Value = "SUR_SYOSU_DISP";
			SheetView1.Cells.Get(39, 0).Value = "JUR_SYOSU_DISP";
			SheetView1.Cells.Get(40, 0).Value = "NAGASA_SYOSU_DISP";
			SheetView1.Cells.Get(41, 0).Value = "TANKA_SYOSU_CALC";
			SheetView1.Cells.Get(42, 0).Value = "SUR_SYOSU_CALC";
			SheetView1.Cells.Get(43, 0).Value = "JUR_SYOSU_CALC";
			SheetView1.Cells.Get(44, 0).Value = "NAGASA_SYOSU_CALC";
			SheetView1.Cells.Get(45, 0).Value = "JUR_YUKO_CALC";
			SheetView1.Cells.Get(46, 0).Value = "HINMST_TANKA_SYOSU_DISP";
			SheetView1.Cells.Get(47, 0).Value = "HINMST_SUR_SYOSU_DISP";
			SheetView1.Cells.Get(48, 0).Value = "HINMST_JUR_SYOSU_DISP";
			SheetView1.Cells.Get(49, 0).Value = "HINMST_NAGASA_SYOSU_DISP";
			SheetView1.Cells.Get(50, 0).Value = "TOKSK_KBN1";
			SheetView1.Cells.Get(51, 0).Value = "TOKSK_KBN2";
			SheetView1.Cells.Get(52, 0).Value = "TOKSK_KBN3";
			SheetView1.Cells.Get(53, 0).Value = "TOKSK_KBN4";
			SheetView1.Cells.Get(54, 0).Value = "TOKSK_KBN5";
			SheetView1.Cells.Get(55, 0).Value = "SIRSK_KBN1";
			SheetView1.Cells.Get(56, 0).Value = "SIRSK_KBN2";
			SheetView1.Cells.Get(57, 0).Value = "SIRSK_KBN3";
			SheetView1.Cells.Get(58, 0).Value = "SIRSK_KBN4";
			SheetView1.Cells.Get(59, 0).Value = "SIRSK_KBN5";
			SheetView1.Cells.Get(60, 0).Value = "HIN_KBN1";
			SheetView1.Cells.Get(61, 0).Value = "HIN_KBN2";
			SheetView1.Cells.Get(62, 0).Value = "HIN_KBN3";
			SheetView1.Cells.Get(63, 0).Value = "HIN_KBN4";
			SheetView1.Cells.Get(64, 0).Value = "HIN_KBN5";
			SheetView1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
			SheetView1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty;
			SheetView1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty;
			SheetView1.ColumnFooter.DefaultStyle.Locked = false;
			SheetView1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault";
			SheetView1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			SheetView1.ColumnFooter.HorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			SheetView1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
			SheetView1.ColumnFooter.VerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			SheetView1.ColumnFooterSheetCornerHorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			SheetView1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty;
			SheetView1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty;
			SheetView1.ColumnFooterSheetCornerStyle.Locked = false;
			SheetView1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault";
			SheetView1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			SheetView1.ColumnFooterSheetCornerVerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			SheetView1.ColumnHeader.Cells.Get(0, 0).Value = "運用設定キー";
			SheetView1.ColumnHeader.Cells.Get(0, 1).Value = "項目名";
			SheetView1.ColumnHeader.Cells.Get(0, 2).Value = "設定値（非表示）";
			SheetView1.ColumnHeader.Cells.Get(0, 3).Value = "設定値";
			SheetView1.ColumnHeader.Cells.Get(0, 4).Value = "変更後の設定値（非表示）";
			SheetView1.ColumnHeader.Cells.Get(0, 5).Value = "説明";
			SheetView1.ColumnHeader.Cells.Get(0, 6).Value = "変更可否";
			SheetView1.ColumnHeader.Cells.Get(0, 7).Value = "設定画面表示可否";
			SheetView1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			SheetView1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			SheetView1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black;
			SheetView1.ColumnHeader.DefaultStyle.Locked = false;
			SheetView1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault";
			SheetView1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			SheetView1.ColumnHeader.HorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			SheetView1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			SheetView1.ColumnHeader.Rows.Get(0).Height = 19.0f;
			SheetView1.ColumnHeader.VerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			SheetView1.Columns.Get(0).Label = "運用設定キー";
			SheetView1.Columns.Get(0).Width = 214.0f;
			SheetView1.Columns.Get(1).Label = "項目名";
			SheetView1.Columns.Get(1).Width = 232.0f;
			SheetView1.Columns.Get(3).Label = "設定値";
			SheetView1.Columns.Get(3).Width = 175.0f;
			SheetView1.Columns.Get(5).Label = "説明";
			SheetView1.Columns.Get(5).Width = 643.0f;
			SheetView1.DefaultStyle.BackColor = System.Drawing.Color.White;
			SheetView1.DefaultStyle.ForeColor = System.Drawing.Color.Black;
			SheetView1.DefaultStyle.Locked = false;
			SheetView1.DefaultStyle.Parent = "DataAreaDefault";
			SheetView1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty;
			SheetView1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty;
			SheetView1.FilterBar.DefaultStyle.Locked = false;
			SheetView1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced";
			SheetView1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			SheetView1.FilterBar.HorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			SheetView1.FilterBar.VerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			SheetView1.FilterBarHeaderHorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			SheetView1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty;
			SheetView1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty;
			SheetView1.FilterBarHeaderStyle.Locked = false;
			SheetView1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced";
			SheetView1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			SheetView1.FilterBarHeaderVerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			SheetView1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace;
			SheetView1.HorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.FlatThin, System.Drawing.Color.FromArgb(153, 153, 153));
			SheetView1.Protect = true;
			SheetView1.RowHeader.Columns.Default.Resizable = false;
			SheetView1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			SheetView1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			SheetView1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black;
			SheetView1.RowHeader.DefaultStyle.Locked = false;
			SheetView1.RowHeader.DefaultStyle.Parent = "HeaderDefault";
			SheetView1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			SheetView1.RowHeader.HorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			SheetView1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			SheetView1.RowHeader.VerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			SheetView1.SelectionBackColor = System.Drawing.Color.FromArgb(204, 51, 51);
			SheetView1.SelectionForeColor = System.Drawing.Color.White;
			SheetView1.SheetCornerHorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			SheetView1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			SheetView1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black;
			SheetView1.SheetCornerStyle.Locked = false;
			SheetView1.SheetCornerStyle.Parent = "HeaderDefault";
			SheetView1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			SheetView1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			SheetView1.SheetCornerVerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			SheetView1.VerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.FlatThin, System.Drawing.Color.FromArgb(153, 153, 153));

			SheetView1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1;
			// 
			// RadioButton1
			// 
			RadioButton1.Appearance = System.Windows.Forms.Appearance.Button;
			RadioButton1.BackColor = System.Drawing.Color.FromArgb(51, 153, 153);
			RadioButton1.ForeColor = System.Drawing.Color.White;
			RadioButton1.Location = new System.Drawing.Point(15, 6);
			RadioButton1.Name = "RadioButton1";
			RadioButton1.Size = new System.Drawing.Size(168, 30);
			RadioButton1.TabIndex = 18;
			RadioButton1.TabStop = true;
			RadioButton1.Text = "導入設定・規定値設定";
			RadioButton1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			RadioButton1.UseVisualStyleBackColor = false;
			// 
			// txtDummy
			// 
			txtDummy.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtDummy.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
			txtDummy.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			txtDummy.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
			txtDummy.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtDummy.HighlightText = true;
			txtDummy.Location = new System.Drawing.Point(414, 4);
			txtDummy.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char;
			txtDummy.Name = "txtDummy";
			txtDummy.Size = new System.Drawing.Size(120, 20);
			txtDummy.TabIndex = 3;
			txtDummy.Text = "ダミー";
			txtDummy.Visible = false;
			// 
			// spdMain
			// 
			spdMain.AccessibleDescription = "spdMain, Sheet1, Row 0, Column 0";
			spdMain.BackColor = System.Drawing.Color.FromArgb(240, 245, 240);
			spdMain.HorizontalScrollBar.Buttons = new FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton");
			spdMain.HorizontalScrollBar.Name = "";
			renderer1.ArrowColor = System.Drawing.Color.FromArgb(121, 121, 121);
			renderer1.BackColor = System.Drawing.Color.FromArgb(255, 255, 255);
			renderer1.BorderActiveColor = System.Drawing.Color.FromArgb(171, 171, 171);
			renderer1.TrackBarBackColor = System.Drawing.Color.FromArgb(219, 219, 219);
			spdMain.HorizontalScrollBar.Renderer = renderer1;
			spdMain.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never;
			spdMain.ImeMode = System.Windows.Forms.ImeMode.Disable;
			spdMain.Location = new System.Drawing.Point(3, 114);
			spdMain.Name = "spdMain";
			spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No;
			spdMain.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] { spdMain_Sheet1 });
			spdMain.Size = new System.Drawing.Size(737, 344);
			spdMain.TabIndex = 6;
			spdMain.VerticalScrollBar.Buttons = new FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton");
			spdMain.VerticalScrollBar.Name = "";
			renderer2.ArrowColor = System.Drawing.Color.FromArgb(121, 121, 121);
			renderer2.BackColor = System.Drawing.Color.FromArgb(255, 255, 255);
			renderer2.BorderActiveColor = System.Drawing.Color.FromArgb(171, 171, 171);
			renderer2.TrackBarBackColor = System.Drawing.Color.FromArgb(219, 219, 219);
			spdMain.VerticalScrollBar.Renderer = renderer2;
			spdMain.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never;
			// 
			// spdMain_Sheet1
			// 
			spdMain_Sheet1.Reset();
			spdMain_Sheet1.SheetName = "Sheet1";
			// Formulas and custom names must be loaded with R1C1 reference style
			spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
			spdMain_Sheet1.ColumnCount = 20;
			spdMain_Sheet1.RowCount = 74;
			spdMain_Sheet1.ActiveSkin = new FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(153, 153, 153), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(153, 221, 187), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(204, 51, 51), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, false, false, false, false, false, true, false, true, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault");
			spdMain_Sheet1.Cells.Get(0, 0).Value = "KAISI_YMD";
			spdMain_Sheet1.Cells.Get(1, 0).Value = "ZAIKO_KAISI_YMD";
			spdMain_Sheet1.Cells.Get(2, 0).Value = "KESSAN_MD";
			spdMain_Sheet1.Cells.Get(3, 0).Value = "INP_MIN_YMD";
			spdMain_Sheet1.Cells.Get(4, 0).Value = "INP_MAX_YMD";
			spdMain_Sheet1.Cells.Get(5, 0).Value = "INP_MIN_YMD_JYUHTU";
			spdMain_Sheet1.Cells.Get(6, 0).Value = "INP_MAX_YMD_JYUHTU";
			spdMain_Sheet1.Cells.Get(7, 0).Value = "ZEI_SANSYUTU";
			spdMain_Sheet1.Cells.Get(8, 0).Value = "ZEI_CD";
			spdMain_Sheet1.Cells.Get(9, 0).Value = "TAX_LAST_LINE_NO";
			spdMain_Sheet1.Cells.Get(10, 0).Value = "KAZEI_URI_CD";
			spdMain_Sheet1.Cells.Get(11, 0).Value = "KAZEI_SIR_CD";
			spdMain_Sheet1.Cells.Get(12, 0).Value = "HIKAZEI_URI_CD";
			spdMain_Sheet1.Cells.Get(13, 0).Value = "HIKAZEI_SIR_CD";
			spdMain_Sheet1.Cells.Get(14, 0).Value = "INP_TAN_KBN";
			spdMain_Sheet1.Cells.Get(15, 0).Value = "MST_SEARCH_TOP";
			spdMain_Sheet1.Cells.Get(16, 0).Value = "DEN_SEARCH_TOP";
			spdMain_Sheet1.Cells.Get(17, 0).Value = "HYOJI_SETTEI_TANTO";
			spdMain_Sheet1.Cells.Get(18, 0).Value = "TOKHIN_TANKA_KBN";
			spdMain_Sheet1.Cells.Get(19, 0).Value = "SIRHIN_TANKA_KBN";
			spdMain_Sheet1.Cells.Get(20, 0).Value = "USE_SOUKO";
			spdMain_Sheet1.Cells.Get(21, 0).Value = "CHECK_GENKAWARE";
			spdMain_Sheet1.Cells.Get(22, 0).Value = "CHECK_ZAIKO";
			spdMain_Sheet1.Cells.Get(23, 0).Value = "CHECK_YOSINGAKU";
			spdMain_Sheet1.Cells.Get(24, 0).Value = "USE_NYUKN_KESI";
			spdMain_Sheet1.Cells.Get(25, 0).Value = "USE_SHA_KESI";
			spdMain_Sheet1.Cells.Get(26, 0).Value = "USE_GENKA_TO_TANKA";
			spdMain_Sheet1.Cells.Get(27, 0).Value = "SIR_HISSU_HTUNO";
			spdMain_Sheet1.Cells.Get(28, 0).Value = "USE_ZEIDENPYU";
			spdMain_Sheet1.Cells.Get(29, 0).Value = "URI_AUTO_SYUKKAKBN";
			spdMain_Sheet1.Cells.Get(30, 0).Value = "SIR_AUTO_SYUKKAKBN";
			spdMain_Sheet1.Cells.Get(31, 0).Value = "TANA_HOU";
			spdMain_Sheet1.Cells.Get(32, 0).Value = "GENKA_HOU";
			spdMain_Sheet1.Cells.Get(33, 0).Value = "ZAIKO_KJN";
			spdMain_Sheet1.Cells.Get(34, 0).Value = "SEIQKYOKA_KBN";
			spdMain_Sheet1.Cells.Get(35, 0).Value = "SIHAKYOKA_KBN";
			spdMain_Sheet1.Cells.Get(36, 0).Value = "KNSK_SIYO_HAJIMARU";
			spdMain_Sheet1.Cells.Get(37, 0).Value = "KNSK_INIT_JIGYOU";
			spdMain_Sheet1.Cells.Get(38, 0).Value = "KNSK_INIT_URI_NOUNYU";
			spdMain_Sheet1.Cells.Get(39, 0).Value = "KNSK_INIT_URI_HIN";
			spdMain_Sheet1.Cells.Get(40, 0).Value = "KNSK_INIT_SIR_CHOKUSO";
			spdMain_Sheet1.Cells.Get(41, 0).Value = "KNSK_INIT_SIR_HIN";
			spdMain_Sheet1.Cells.Get(42, 0).Value = "DENPYO_KENSAKU_INIT_ON";
			spdMain_Sheet1.Cells.Get(43, 0).Value = "FB_NYUKIN_FORMAT";
			spdMain_Sheet1.Cells.Get(44, 0).Value = "FB_NYUKIN_SEARCH_SEQSK";
			spdMain_Sheet1.Cells.Get(45, 0).Value = "FB_NYUKIN_TESURYO_AUTO";
			spdMain_Sheet1.Cells.Get(46, 0).Value = "FB_NYUKIN_TESURYO_MIN";
			spdMain_Sheet1.Cells.Get(47, 0).Value = "FB_NYUKIN_TESURYO_MAX";
			spdMain_Sheet1.Cells.Get(48, 0).Value = "FB_HIKI_NYUKIN_OPTION";
			spdMain_Sheet1.Cells.Get(49, 0).Value = "TANKA_SYOSU_DISP";
			spdMain_Sheet1.Cells.Get(50, 0).Value = "SUR_SYOSU_DISP";
			spdMain_Sheet1.Cells.Get(51, 0).Value = "JUR_SYOSU_DISP";
			spdMain_Sheet1.Cells.Get(52, 0).Value = "NAGASA_SYOSU_DISP";
			spdMain_Sheet1.Cells.Get(53, 0).Value = "KIKAKU_TITLE";
			spdMain_Sheet1.Cells.Get(54, 0).Value = "TUKI_KIRIKAE_NISSU";
			spdMain_Sheet1.Cells.Get(55, 0).Value = "HIWARI_TNK_HSU_HOU";
			spdMain_Sheet1.Cells.Get(56, 0).Value = "TOKSK_KBN1";
			spdMain_Sheet1.Cells.Get(57, 0).Value = "TOKSK_KBN2";
			spdMain_Sheet1.Cells.Get(58, 0).Value = "TOKSK_KBN3";
			spdMain_Sheet1.Cells.Get(59, 0).Value = "TOKSK_KBN4";
			spdMain_Sheet1.Cells.Get(60, 0).Value = "TOKSK_KBN5";
			spdMain_Sheet1.Cells.Get(61, 0).Value = "SIRSK_KBN1";
			spdMain_Sheet1.Cells.Get(62, 0).Value = "SIRSK_KBN2";
			spdMain_Sheet1.Cells.Get(63, 0).Value = "SIRSK_KBN3";
			spdMain_Sheet1.Cells.Get(64, 0).Value = "SIRSK_KBN4";
			spdMain_Sheet1.Cells.Get(65, 0).Value = "SIRSK_KBN5";
			spdMain_Sheet1.Cells.Get(66, 0).Value = "HIN_KBN1";
			spdMain_Sheet1.Cells.Get(67, 0).Value = "HIN_KBN2";
			spdMain_Sheet1.Cells.Get(68, 0).Value = "HIN_KBN3";
			spdMain_Sheet1.Cells.Get(69, 0).Value = "HIN_KBN4";
			spdMain_Sheet1.Cells.Get(70, 0).Value = "HIN_KBN5";
			spdMain_Sheet1.Cells.Get(71, 0).Value = "HIN_BNR1";
			spdMain_Sheet1.Cells.Get(72, 0).Value = "HIN_BNR2";
			spdMain_Sheet1.Cells.Get(73, 0).Value = "HIN_BNR3";
			spdMain_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spdMain_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty;
			spdMain_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty;
			spdMain_Sheet1.ColumnFooter.DefaultStyle.Locked = false;
			spdMain_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault";
			spdMain_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spdMain_Sheet1.ColumnFooter.HorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdMain_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spdMain_Sheet1.ColumnFooter.VerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdMain_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdMain_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty;
			spdMain_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty;
			spdMain_Sheet1.ColumnFooterSheetCornerStyle.Locked = false;
			spdMain_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault";
			spdMain_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spdMain_Sheet1.ColumnFooterSheetCornerVerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdMain_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "運用設定キー";
			spdMain_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "項目名";
			spdMain_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "設定値（非表示）";
			spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "設定値";
			spdMain_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "変更後の設定値（非表示）";
			spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "説明";
			spdMain_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "変更可否";
			spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "設定画面表示可否";
			spdMain_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spdMain_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			spdMain_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black;
			spdMain_Sheet1.ColumnHeader.DefaultStyle.Locked = false;
			spdMain_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault";
			spdMain_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spdMain_Sheet1.ColumnHeader.HorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdMain_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spdMain_Sheet1.ColumnHeader.Rows.Get(0).Height = 19.0f;
			spdMain_Sheet1.ColumnHeader.VerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdMain_Sheet1.Columns.Get(0).Label = "運用設定キー";
			spdMain_Sheet1.Columns.Get(0).Width = 221.0f;
			spdMain_Sheet1.Columns.Get(1).Label = "項目名";
			spdMain_Sheet1.Columns.Get(1).Width = 276.0f;
			spdMain_Sheet1.Columns.Get(3).Label = "設定値";
			spdMain_Sheet1.Columns.Get(3).Width = 355.0f;
			spdMain_Sheet1.Columns.Get(5).Label = "説明";
			spdMain_Sheet1.Columns.Get(5).Width = 1200.0f;
			spdMain_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White;
			spdMain_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black;
			spdMain_Sheet1.DefaultStyle.Locked = false;
			spdMain_Sheet1.DefaultStyle.Parent = "DataAreaDefault";
			spdMain_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty;
			spdMain_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty;
			spdMain_Sheet1.FilterBar.DefaultStyle.Locked = false;
			spdMain_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced";
			spdMain_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spdMain_Sheet1.FilterBar.HorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdMain_Sheet1.FilterBar.VerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdMain_Sheet1.FilterBarHeaderHorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdMain_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty;
			spdMain_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty;
			spdMain_Sheet1.FilterBarHeaderStyle.Locked = false;
			spdMain_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced";
			spdMain_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spdMain_Sheet1.FilterBarHeaderVerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdMain_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace;
			spdMain_Sheet1.HorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.FlatThin, System.Drawing.Color.FromArgb(153, 153, 153));
			spdMain_Sheet1.Protect = true;
			spdMain_Sheet1.RowHeader.Cells.Get(23, 0).Value = "22";
			spdMain_Sheet1.RowHeader.Columns.Default.Resizable = false;
			spdMain_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spdMain_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			spdMain_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black;
			spdMain_Sheet1.RowHeader.DefaultStyle.Locked = false;
			spdMain_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault";
			spdMain_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spdMain_Sheet1.RowHeader.HorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdMain_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spdMain_Sheet1.RowHeader.Rows.Get(23).Label = "22";
			spdMain_Sheet1.RowHeader.VerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdMain_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(204, 51, 51);
			spdMain_Sheet1.SelectionForeColor = System.Drawing.Color.White;
			spdMain_Sheet1.SheetCornerHorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdMain_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			spdMain_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black;
			spdMain_Sheet1.SheetCornerStyle.Locked = false;
			spdMain_Sheet1.SheetCornerStyle.Parent = "HeaderDefault";
			spdMain_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spdMain_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spdMain_Sheet1.SheetCornerVerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdMain_Sheet1.VerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.FlatThin, System.Drawing.Color.FromArgb(153, 153, 153));

			spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1;
			// 
			// txtItiranDate
			// 
			txtItiranDate.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtItiranDate.BorderStyle = System.Windows.Forms.BorderStyle.None;
			txtItiranDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			txtItiranDate.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtItiranDate.HighlightText = GrapeCity.Win.Editors.HighlightText.All;
			txtItiranDate.ImeMode = System.Windows.Forms.ImeMode.Disable;
			txtItiranDate.Location = new System.Drawing.Point(25, 3);
			txtItiranDate.Name = "txtItiranDate";
			txtItiranDate.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear;
			txtItiranDate.orgMaxValue = "9999/12/31";
			txtItiranDate.orgMinValue = "0001/01/01";
			txtItiranDate.PromptChar = ' ';

			GcShortcut1.SetShortcuts(txtItiranDate, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] { System.Windows.Forms.Keys.Space }, new object[] { this.txtItiranDate }, new string[] { "SwitchDropDown" }));
			txtItiranDate.Size = new System.Drawing.Size(107, 21);
			txtItiranDate.Spin.AllowSpin = false;
			txtItiranDate.Spin.SpinOnKeys = false;
			txtItiranDate.TabIndex = 0;
			txtItiranDate.Value = new System.DateTime(2010, 6, 23, 15, 59, 45, 0);
			// 
			// cboItiranCombo
			// 
			cboItiranCombo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			cboItiranCombo.BorderStyle = System.Windows.Forms.BorderStyle.None;
			cboItiranCombo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			cboItiranCombo.DropDown.AllowResize = false;
			cboItiranCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			cboItiranCombo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			cboItiranCombo.ImeMode = System.Windows.Forms.ImeMode.Disable;
			cboItiranCombo.ListHeaderPane.Visible = false;
			cboItiranCombo.Location = new System.Drawing.Point(138, 4);
			cboItiranCombo.Name = "cboItiranCombo";
			cboItiranCombo.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
			GcShortcut1.SetShortcuts(cboItiranCombo, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] { System.Windows.Forms.Keys.Space }, new object[] { this.cboItiranCombo }, new string[] { "SwitchDropDown" }));
			cboItiranCombo.Size = new System.Drawing.Size(120, 20);
			cboItiranCombo.Spin.AllowSpin = false;
			cboItiranCombo.Spin.SpinOnKeys = false;
			cboItiranCombo.TabIndex = 1;
			// 
			// txtItiranStr
			// 
			txtItiranStr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtItiranStr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
			txtItiranStr.BorderStyle = System.Windows.Forms.BorderStyle.None;
			txtItiranStr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			txtItiranStr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
			txtItiranStr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtItiranStr.HighlightText = true;
			txtItiranStr.Location = new System.Drawing.Point(270, 4);
			txtItiranStr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char;
			txtItiranStr.Name = "txtItiranStr";
			txtItiranStr.Size = new System.Drawing.Size(120, 20);
			txtItiranStr.TabIndex = 2;
			// 
			// txtItiranNum
			// 
			txtItiranNum.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtItiranNum.BorderStyle = System.Windows.Forms.BorderStyle.None;
			txtItiranNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			txtItiranNum.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtItiranNum.HighlightText = true;
			txtItiranNum.ImeMode = System.Windows.Forms.ImeMode.Disable;
			txtItiranNum.Location = new System.Drawing.Point(25, 30);
			txtItiranNum.Name = "txtItiranNum";
			txtItiranNum.orgDisableArrowKeys = false;
			txtItiranNum.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear;
			txtItiranNum.orgMaxValue = new decimal(new int[] { -1, -1, -1, 0 });
			txtItiranNum.orgMinValue = new decimal(new int[] { -1, -1, -1, -2147483648 });
			txtItiranNum.Size = new System.Drawing.Size(120, 20);
			txtItiranNum.Spin.AllowSpin = false;
			txtItiranNum.Spin.SpinOnKeys = false;
			txtItiranNum.TabIndex = 4;
			// 
			// pnlDefault
			// 
			pnlDefault.Controls.Add(txtItiranMstCd);
			pnlDefault.Controls.Add(spdMain);
			pnlDefault.Controls.Add(txtDummy);
			pnlDefault.Controls.Add(txtItiranDate);
			pnlDefault.Controls.Add(txtItiranNum);
			pnlDefault.Controls.Add(cboItiranCombo);
			pnlDefault.Controls.Add(txtItiranStr);
			pnlDefault.Location = new System.Drawing.Point(414, 345);
			pnlDefault.Name = "pnlDefault";
			pnlDefault.Size = new System.Drawing.Size(586, 172);
			pnlDefault.TabIndex = 20;
			// 
			// txtItiranMstCd
			// 
			txtItiranMstCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtItiranMstCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
			txtItiranMstCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
			txtItiranMstCd.BorderStyle = System.Windows.Forms.BorderStyle.None;
			txtItiranMstCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			txtItiranMstCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
			txtItiranMstCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtItiranMstCd.Format = "Aa9#";
			txtItiranMstCd.HighlightText = true;
			txtItiranMstCd.ImeMode = System.Windows.Forms.ImeMode.Disable;
			txtItiranMstCd.Location = new System.Drawing.Point(34, 61);
			txtItiranMstCd.MaxLength = 14;
			txtItiranMstCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char;
			txtItiranMstCd.Name = "txtItiranMstCd";
			txtItiranMstCd.orgGenbaCdText = null;
			txtItiranMstCd.orgHinBnrCd1Text = null;
			txtItiranMstCd.orgHinBnrCd2Text = null;
			txtItiranMstCd.orgHinBnrCd3Text = null;
			txtItiranMstCd.orgInvalidCdClear = false;
			txtItiranMstCd.orgLabelNm1 = null;
			txtItiranMstCd.orgLabelNm2 = null;
			txtItiranMstCd.orgLabelRm = null;
			txtItiranMstCd.orgNeedHinKouseihinFl = -1;
			txtItiranMstCd.orgNeedHinSyokeihiFl = -1;
			txtItiranMstCd.orgNeedKeyDownSansyo = true;
			txtItiranMstCd.orgNeedTanpinFl = -1;
			txtItiranMstCd.orgNeedValidCheck = true;
			txtItiranMstCd.orgNeedZaikoYou = false;
			txtItiranMstCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll;
			txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin;
			txtItiranMstCd.orgTokskCdText = null;
			txtItiranMstCd.Size = new System.Drawing.Size(120, 20);
			txtItiranMstCd.TabIndex = 5;
			// 
			// pnlKaikei
			// 
			pnlKaikei.AutoScroll = true;
			pnlKaikei.Controls.Add(grpBugyo);
			pnlKaikei.Controls.Add(Panel1);
			pnlKaikei.Location = new System.Drawing.Point(569, 74);
			pnlKaikei.Name = "pnlKaikei";
			pnlKaikei.Size = new System.Drawing.Size(700, 316);
			pnlKaikei.TabIndex = 21;
			// 
			// grpBugyo
			// 
			grpBugyo.Controls.Add(pnlBugyoI);
			grpBugyo.Dock = System.Windows.Forms.DockStyle.Top;
			grpBugyo.Location = new System.Drawing.Point(0, 213);
			grpBugyo.Name = "grpBugyo";
			grpBugyo.Size = new System.Drawing.Size(683, 286);
			grpBugyo.TabIndex = 1;
			grpBugyo.TabStop = false;
			grpBugyo.Text = "奉行設定";
			// 
			// pnlBugyoI
			// 
			pnlBugyoI.Controls.Add(lblTitleBUGYO_I_KETA_KMK_CD);
			pnlBugyoI.Controls.Add(txtBUGYO_I_KETA_DENNO);
			pnlBugyoI.Controls.Add(lblBUGYO_I_KETA_DENNO);
			pnlBugyoI.Controls.Add(lblBUGYO_I_KETA_KMK_CD);
			pnlBugyoI.Controls.Add(lblTitleBUGYO_I_KETA_DENNO);
			pnlBugyoI.Controls.Add(txtBUGYO_I_KETA_KMK_CD);
			pnlBugyoI.Controls.Add(txtBUGYO_I_KETA_TORSK_CD);
			pnlBugyoI.Controls.Add(lblTitleBUGYO_I_KETA_HJO_CD);
			pnlBugyoI.Controls.Add(lblBUGYO_I_KETA_TORSK_CD);
			pnlBugyoI.Controls.Add(lblBUGYO_I_KETA_HJO_CD);
			pnlBugyoI.Controls.Add(lblTitleBUGYO_I_KETA_TORSK_CD);
			pnlBugyoI.Controls.Add(txtBUGYO_I_KETA_HJO_CD);
			pnlBugyoI.Controls.Add(txtBUGYO_I_KETA_BMN_CD);
			pnlBugyoI.Controls.Add(lblTitleBUGYO_I_KETA_BMN_CD);
			pnlBugyoI.Controls.Add(lblBUGYO_I_KETA_BMN_CD);
			pnlBugyoI.Location = new System.Drawing.Point(25, 30);
			pnlBugyoI.Name = "pnlBugyoI";
			pnlBugyoI.Size = new System.Drawing.Size(678, 126);
			pnlBugyoI.TabIndex = 7;
			// 
			// lblTitleBUGYO_I_KETA_KMK_CD
			// 
			lblTitleBUGYO_I_KETA_KMK_CD.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleBUGYO_I_KETA_KMK_CD.Location = new System.Drawing.Point(10, 4);
			lblTitleBUGYO_I_KETA_KMK_CD.Name = "lblTitleBUGYO_I_KETA_KMK_CD";
			lblTitleBUGYO_I_KETA_KMK_CD.Size = new System.Drawing.Size(157, 19);
			lblTitleBUGYO_I_KETA_KMK_CD.TabIndex = 8;
			lblTitleBUGYO_I_KETA_KMK_CD.Text = "勘定科目コード桁数";
			lblTitleBUGYO_I_KETA_KMK_CD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// txtBUGYO_I_KETA_DENNO
			// 
			txtBUGYO_I_KETA_DENNO.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtBUGYO_I_KETA_DENNO.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
			txtBUGYO_I_KETA_DENNO.Fields.IntegerPart.GroupSeparator = '\0';
			txtBUGYO_I_KETA_DENNO.Fields.IntegerPart.MinDigits = 1;
			txtBUGYO_I_KETA_DENNO.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtBUGYO_I_KETA_DENNO.HighlightText = true;
			txtBUGYO_I_KETA_DENNO.Location = new System.Drawing.Point(167, 95);
			txtBUGYO_I_KETA_DENNO.Name = "txtBUGYO_I_KETA_DENNO";
			txtBUGYO_I_KETA_DENNO.orgDisableArrowKeys = false;
			txtBUGYO_I_KETA_DENNO.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear;
			txtBUGYO_I_KETA_DENNO.orgMaxValue = new decimal(new int[] { 15, 0, 0, 0 });
			txtBUGYO_I_KETA_DENNO.orgMinValue = new decimal(new int[] { 6, 0, 0, 0 });

			GcShortcut1.SetShortcuts(this.txtBUGYO_I_KETA_DENNO, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] { System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.LButton | System.Windows.Forms.Keys.MButton | System.Windows.Forms.Keys.Back | System.Windows.Forms.Keys.Control }, new object[] { this.txtBUGYO_I_KETA_DENNO, this.txtBUGYO_I_KETA_DENNO, this.txtBUGYO_I_KETA_DENNO, this.txtBUGYO_I_KETA_DENNO }, new string[] { "SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue" }));
			txtBUGYO_I_KETA_DENNO.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { SpinButton6 });
			txtBUGYO_I_KETA_DENNO.Size = new System.Drawing.Size(84, 19);
			txtBUGYO_I_KETA_DENNO.TabIndex = 4;
			txtBUGYO_I_KETA_DENNO.Value = 2000;
			// 
			// SpinButton6
			// 
			SpinButton6.Name = "SpinButton6";
			// 
			// lblBUGYO_I_KETA_DENNO
			// 
			lblBUGYO_I_KETA_DENNO.AutoSize = true;
			lblBUGYO_I_KETA_DENNO.Location = new System.Drawing.Point(257, 98);
			lblBUGYO_I_KETA_DENNO.Name = "lblBUGYO_I_KETA_DENNO";
			lblBUGYO_I_KETA_DENNO.Size = new System.Drawing.Size(35, 13);
			lblBUGYO_I_KETA_DENNO.TabIndex = 21;
			lblBUGYO_I_KETA_DENNO.Text = "説明";
			// 
			// lblBUGYO_I_KETA_KMK_CD
			// 
			lblBUGYO_I_KETA_KMK_CD.AutoSize = true;
			lblBUGYO_I_KETA_KMK_CD.Location = new System.Drawing.Point(257, 7);
			lblBUGYO_I_KETA_KMK_CD.Name = "lblBUGYO_I_KETA_KMK_CD";
			lblBUGYO_I_KETA_KMK_CD.Size = new System.Drawing.Size(35, 13);
			lblBUGYO_I_KETA_KMK_CD.TabIndex = 9;
			lblBUGYO_I_KETA_KMK_CD.Text = "説明";
			// 
			// lblTitleBUGYO_I_KETA_DENNO
			// 
			lblTitleBUGYO_I_KETA_DENNO.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleBUGYO_I_KETA_DENNO.Location = new System.Drawing.Point(10, 95);
			lblTitleBUGYO_I_KETA_DENNO.Name = "lblTitleBUGYO_I_KETA_DENNO";
			lblTitleBUGYO_I_KETA_DENNO.Size = new System.Drawing.Size(157, 19);
			lblTitleBUGYO_I_KETA_DENNO.TabIndex = 20;
			lblTitleBUGYO_I_KETA_DENNO.Text = "伝票No桁数";
			lblTitleBUGYO_I_KETA_DENNO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// txtBUGYO_I_KETA_KMK_CD
			// 
			txtBUGYO_I_KETA_KMK_CD.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtBUGYO_I_KETA_KMK_CD.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
			txtBUGYO_I_KETA_KMK_CD.Fields.IntegerPart.GroupSeparator = '\0';
			txtBUGYO_I_KETA_KMK_CD.Fields.IntegerPart.MinDigits = 1;
			txtBUGYO_I_KETA_KMK_CD.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtBUGYO_I_KETA_KMK_CD.HighlightText = true;
			txtBUGYO_I_KETA_KMK_CD.Location = new System.Drawing.Point(167, 4);
			txtBUGYO_I_KETA_KMK_CD.Name = "txtBUGYO_I_KETA_KMK_CD";
			txtBUGYO_I_KETA_KMK_CD.orgDisableArrowKeys = false;
			txtBUGYO_I_KETA_KMK_CD.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear;
			txtBUGYO_I_KETA_KMK_CD.orgMaxValue = new decimal(new int[] { 4, 0, 0, 0 });
			txtBUGYO_I_KETA_KMK_CD.orgMinValue = new decimal(new int[] { 3, 0, 0, 0 });

			GcShortcut1.SetShortcuts(this.txtBUGYO_I_KETA_KMK_CD, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] { System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.LButton | System.Windows.Forms.Keys.MButton | System.Windows.Forms.Keys.Back | System.Windows.Forms.Keys.Control }, new object[] { this.txtBUGYO_I_KETA_KMK_CD, this.txtBUGYO_I_KETA_KMK_CD, this.txtBUGYO_I_KETA_KMK_CD, this.txtBUGYO_I_KETA_KMK_CD }, new string[] { "SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue" }));
			txtBUGYO_I_KETA_KMK_CD.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { SpinButton2 });
			txtBUGYO_I_KETA_KMK_CD.Size = new System.Drawing.Size(84, 19);
			txtBUGYO_I_KETA_KMK_CD.TabIndex = 0;
			txtBUGYO_I_KETA_KMK_CD.Value = 2000;
			// 
			// SpinButton2
			// 
			SpinButton2.Name = "SpinButton2";
			// 
			// txtBUGYO_I_KETA_TORSK_CD
			// 
			txtBUGYO_I_KETA_TORSK_CD.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtBUGYO_I_KETA_TORSK_CD.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
			txtBUGYO_I_KETA_TORSK_CD.Fields.IntegerPart.GroupSeparator = '\0';
			txtBUGYO_I_KETA_TORSK_CD.Fields.IntegerPart.MinDigits = 1;
			txtBUGYO_I_KETA_TORSK_CD.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtBUGYO_I_KETA_TORSK_CD.HighlightText = true;
			txtBUGYO_I_KETA_TORSK_CD.Location = new System.Drawing.Point(167, 72);
			txtBUGYO_I_KETA_TORSK_CD.Name = "txtBUGYO_I_KETA_TORSK_CD";
			txtBUGYO_I_KETA_TORSK_CD.orgDisableArrowKeys = false;
			txtBUGYO_I_KETA_TORSK_CD.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear;
			txtBUGYO_I_KETA_TORSK_CD.orgMaxValue = new decimal(new int[] { 13, 0, 0, 0 });
			txtBUGYO_I_KETA_TORSK_CD.orgMinValue = new decimal(new int[] { 1, 0, 0, 0 });

			GcShortcut1.SetShortcuts(this.txtBUGYO_I_KETA_TORSK_CD, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] { System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.LButton | System.Windows.Forms.Keys.MButton | System.Windows.Forms.Keys.Back | System.Windows.Forms.Keys.Control }, new object[] { this.txtBUGYO_I_KETA_TORSK_CD, this.txtBUGYO_I_KETA_TORSK_CD, this.txtBUGYO_I_KETA_TORSK_CD, this.txtBUGYO_I_KETA_TORSK_CD }, new string[] { "SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue" }));
			txtBUGYO_I_KETA_TORSK_CD.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { SpinButton5 });
			txtBUGYO_I_KETA_TORSK_CD.Size = new System.Drawing.Size(84, 19);
			txtBUGYO_I_KETA_TORSK_CD.TabIndex = 3;
			txtBUGYO_I_KETA_TORSK_CD.Value = 2000;
			// 
			// SpinButton5
			// 
			SpinButton5.Name = "SpinButton5";
			// 
			// lblTitleBUGYO_I_KETA_HJO_CD
			// 
			lblTitleBUGYO_I_KETA_HJO_CD.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleBUGYO_I_KETA_HJO_CD.Location = new System.Drawing.Point(10, 26);
			lblTitleBUGYO_I_KETA_HJO_CD.Name = "lblTitleBUGYO_I_KETA_HJO_CD";
			lblTitleBUGYO_I_KETA_HJO_CD.Size = new System.Drawing.Size(157, 19);
			lblTitleBUGYO_I_KETA_HJO_CD.TabIndex = 11;
			lblTitleBUGYO_I_KETA_HJO_CD.Text = "補助科目コード桁数";
			lblTitleBUGYO_I_KETA_HJO_CD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblBUGYO_I_KETA_TORSK_CD
			// 
			lblBUGYO_I_KETA_TORSK_CD.AutoSize = true;
			lblBUGYO_I_KETA_TORSK_CD.Location = new System.Drawing.Point(257, 75);
			lblBUGYO_I_KETA_TORSK_CD.Name = "lblBUGYO_I_KETA_TORSK_CD";
			lblBUGYO_I_KETA_TORSK_CD.Size = new System.Drawing.Size(35, 13);
			lblBUGYO_I_KETA_TORSK_CD.TabIndex = 18;
			lblBUGYO_I_KETA_TORSK_CD.Text = "説明";
			// 
			// lblBUGYO_I_KETA_HJO_CD
			// 
			lblBUGYO_I_KETA_HJO_CD.AutoSize = true;
			lblBUGYO_I_KETA_HJO_CD.Location = new System.Drawing.Point(257, 29);
			lblBUGYO_I_KETA_HJO_CD.Name = "lblBUGYO_I_KETA_HJO_CD";
			lblBUGYO_I_KETA_HJO_CD.Size = new System.Drawing.Size(35, 13);
			lblBUGYO_I_KETA_HJO_CD.TabIndex = 12;
			lblBUGYO_I_KETA_HJO_CD.Text = "説明";
			// 
			// lblTitleBUGYO_I_KETA_TORSK_CD
			// 
			lblTitleBUGYO_I_KETA_TORSK_CD.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleBUGYO_I_KETA_TORSK_CD.Location = new System.Drawing.Point(10, 72);
			lblTitleBUGYO_I_KETA_TORSK_CD.Name = "lblTitleBUGYO_I_KETA_TORSK_CD";
			lblTitleBUGYO_I_KETA_TORSK_CD.Size = new System.Drawing.Size(157, 19);
			lblTitleBUGYO_I_KETA_TORSK_CD.TabIndex = 17;
			lblTitleBUGYO_I_KETA_TORSK_CD.Text = "取引先コード桁数";
			lblTitleBUGYO_I_KETA_TORSK_CD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// txtBUGYO_I_KETA_HJO_CD
			// 
			txtBUGYO_I_KETA_HJO_CD.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtBUGYO_I_KETA_HJO_CD.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
			txtBUGYO_I_KETA_HJO_CD.Fields.IntegerPart.GroupSeparator = '\0';
			txtBUGYO_I_KETA_HJO_CD.Fields.IntegerPart.MinDigits = 1;
			txtBUGYO_I_KETA_HJO_CD.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtBUGYO_I_KETA_HJO_CD.HighlightText = true;
			txtBUGYO_I_KETA_HJO_CD.Location = new System.Drawing.Point(167, 26);
			txtBUGYO_I_KETA_HJO_CD.Name = "txtBUGYO_I_KETA_HJO_CD";
			txtBUGYO_I_KETA_HJO_CD.orgDisableArrowKeys = false;
			txtBUGYO_I_KETA_HJO_CD.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear;
			txtBUGYO_I_KETA_HJO_CD.orgMaxValue = new decimal(new int[] { 4, 0, 0, 0 });
			txtBUGYO_I_KETA_HJO_CD.orgMinValue = new decimal(new int[] { 1, 0, 0, 0 });

			GcShortcut1.SetShortcuts(this.txtBUGYO_I_KETA_HJO_CD, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] { System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.LButton | System.Windows.Forms.Keys.MButton | System.Windows.Forms.Keys.Back | System.Windows.Forms.Keys.Control }, new object[] { this.txtBUGYO_I_KETA_HJO_CD, this.txtBUGYO_I_KETA_HJO_CD, this.txtBUGYO_I_KETA_HJO_CD, this.txtBUGYO_I_KETA_HJO_CD }, new string[] { "SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue" }));
			txtBUGYO_I_KETA_HJO_CD.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { SpinButton3 });
			txtBUGYO_I_KETA_HJO_CD.Size = new System.Drawing.Size(84, 19);
			txtBUGYO_I_KETA_HJO_CD.TabIndex = 1;
			txtBUGYO_I_KETA_HJO_CD.Value = 2000;
			// 
			// SpinButton3
			// 
			SpinButton3.Name = "SpinButton3";
			// 
			// txtBUGYO_I_KETA_BMN_CD
			// 
			txtBUGYO_I_KETA_BMN_CD.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtBUGYO_I_KETA_BMN_CD.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
			txtBUGYO_I_KETA_BMN_CD.Fields.IntegerPart.GroupSeparator = '\0';
			txtBUGYO_I_KETA_BMN_CD.Fields.IntegerPart.MinDigits = 1;
			txtBUGYO_I_KETA_BMN_CD.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtBUGYO_I_KETA_BMN_CD.HighlightText = true;
			txtBUGYO_I_KETA_BMN_CD.Location = new System.Drawing.Point(167, 49);
			txtBUGYO_I_KETA_BMN_CD.Name = "txtBUGYO_I_KETA_BMN_CD";
			txtBUGYO_I_KETA_BMN_CD.orgDisableArrowKeys = false;
			txtBUGYO_I_KETA_BMN_CD.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear;
			txtBUGYO_I_KETA_BMN_CD.orgMaxValue = new decimal(new int[] { 4, 0, 0, 0 });
			txtBUGYO_I_KETA_BMN_CD.orgMinValue = new decimal(new int[] { 1, 0, 0, 0 });

			GcShortcut1.SetShortcuts(this.txtBUGYO_I_KETA_BMN_CD, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] { System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, System.Windows.Forms.Keys.LButton | System.Windows.Forms.Keys.MButton | System.Windows.Forms.Keys.Back | System.Windows.Forms.Keys.Control }, new object[] { this.txtBUGYO_I_KETA_BMN_CD, this.txtBUGYO_I_KETA_BMN_CD, this.txtBUGYO_I_KETA_BMN_CD, this.txtBUGYO_I_KETA_BMN_CD }, new string[] { "SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue" }));
			txtBUGYO_I_KETA_BMN_CD.SideButtons.AddRange(new GrapeCity.Win.Editors.SideButtonBase[] { SpinButton4 });
			txtBUGYO_I_KETA_BMN_CD.Size = new System.Drawing.Size(84, 19);
			txtBUGYO_I_KETA_BMN_CD.TabIndex = 2;
			txtBUGYO_I_KETA_BMN_CD.Value = 2000;
			// 
			// SpinButton4
			// 
			SpinButton4.Name = "SpinButton4";
			// 
			// lblTitleBUGYO_I_KETA_BMN_CD
			// 
			lblTitleBUGYO_I_KETA_BMN_CD.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleBUGYO_I_KETA_BMN_CD.Location = new System.Drawing.Point(10, 49);
			lblTitleBUGYO_I_KETA_BMN_CD.Name = "lblTitleBUGYO_I_KETA_BMN_CD";
			lblTitleBUGYO_I_KETA_BMN_CD.Size = new System.Drawing.Size(157, 19);
			lblTitleBUGYO_I_KETA_BMN_CD.TabIndex = 14;
			lblTitleBUGYO_I_KETA_BMN_CD.Text = "部門コード桁数";
			lblTitleBUGYO_I_KETA_BMN_CD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblBUGYO_I_KETA_BMN_CD
			// 
			lblBUGYO_I_KETA_BMN_CD.AutoSize = true;
			lblBUGYO_I_KETA_BMN_CD.Location = new System.Drawing.Point(257, 52);
			lblBUGYO_I_KETA_BMN_CD.Name = "lblBUGYO_I_KETA_BMN_CD";
			lblBUGYO_I_KETA_BMN_CD.Size = new System.Drawing.Size(35, 13);
			lblBUGYO_I_KETA_BMN_CD.TabIndex = 15;
			lblBUGYO_I_KETA_BMN_CD.Text = "説明";
			// 
			// Panel1
			// 
			Panel1.Controls.Add(lblTitleKAIKEI_SOFT);
			Panel1.Controls.Add(cboKAIKEI_SOFT);
			Panel1.Controls.Add(lblTitleSIWAKE_HIN_SYU_HOSYO);
			Panel1.Controls.Add(lblTitleSIWAKE_HIN_SYU_KIHON);
			Panel1.Controls.Add(lblTitleTENKIKYOKA_KBN);
			Panel1.Controls.Add(lblKAIKEI_SOFT);
			Panel1.Controls.Add(cboSIWAKE_HIN_SYU_HOSYO);
			Panel1.Controls.Add(lblTitleAKAKUROTENKI_KBN);
			Panel1.Controls.Add(cboSIWAKE_HIN_SYU_KIHON);
			Panel1.Controls.Add(lblSIWAKE_BMN);
			Panel1.Controls.Add(cboTENKIKYOKA_KBN);
			Panel1.Controls.Add(lblSIWAKE_HIN_SYU_HOSYO);
			Panel1.Controls.Add(lblAKAKUROTENKI_KBN);
			Panel1.Controls.Add(lblSIWAKE_HIN_SYU_KIHON);
			Panel1.Controls.Add(lblTitleSIWAKE_BMN);
			Panel1.Controls.Add(lblTENKIKYOKA_KBN);
			Panel1.Controls.Add(cboAKAKUROTENKI_KBN);
			Panel1.Controls.Add(cboSIWAKE_BMN);
			Panel1.Dock = System.Windows.Forms.DockStyle.Top;
			Panel1.Location = new System.Drawing.Point(0, 0);
			Panel1.Name = "Panel1";
			Panel1.Size = new System.Drawing.Size(683, 213);
			Panel1.TabIndex = 0;
			// 
			// lblTitleKAIKEI_SOFT
			// 
			lblTitleKAIKEI_SOFT.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleKAIKEI_SOFT.Location = new System.Drawing.Point(15, 20);
			lblTitleKAIKEI_SOFT.Name = "lblTitleKAIKEI_SOFT";
			lblTitleKAIKEI_SOFT.Size = new System.Drawing.Size(132, 19);
			lblTitleKAIKEI_SOFT.TabIndex = 1;
			lblTitleKAIKEI_SOFT.Text = "連動会計ソフト";
			lblTitleKAIKEI_SOFT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// cboKAIKEI_SOFT
			// 
			cboKAIKEI_SOFT.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			cboKAIKEI_SOFT.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			cboKAIKEI_SOFT.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			cboKAIKEI_SOFT.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			cboKAIKEI_SOFT.DisabledForeColor = System.Drawing.Color.Black;
			cboKAIKEI_SOFT.DropDown.AllowDrop = false;
			cboKAIKEI_SOFT.DropDown.AllowResize = false;
			cboKAIKEI_SOFT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			cboKAIKEI_SOFT.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			cboKAIKEI_SOFT.ForeColor = System.Drawing.Color.Black;
			cboKAIKEI_SOFT.ImeMode = System.Windows.Forms.ImeMode.Disable;
			cboKAIKEI_SOFT.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
			cboKAIKEI_SOFT.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black;
			cboKAIKEI_SOFT.ListHeaderPane.Visible = false;
			cboKAIKEI_SOFT.Location = new System.Drawing.Point(147, 20);
			cboKAIKEI_SOFT.Name = "cboKAIKEI_SOFT";
			cboKAIKEI_SOFT.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
			cboKAIKEI_SOFT.ReadOnly = true;
			cboKAIKEI_SOFT.Size = new System.Drawing.Size(120, 19);
			cboKAIKEI_SOFT.TabIndex = 0;
			// 
			// lblTitleSIWAKE_HIN_SYU_HOSYO
			// 
			lblTitleSIWAKE_HIN_SYU_HOSYO.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleSIWAKE_HIN_SYU_HOSYO.Location = new System.Drawing.Point(15, 170);
			lblTitleSIWAKE_HIN_SYU_HOSYO.Name = "lblTitleSIWAKE_HIN_SYU_HOSYO";
			lblTitleSIWAKE_HIN_SYU_HOSYO.Size = new System.Drawing.Size(132, 19);
			lblTitleSIWAKE_HIN_SYU_HOSYO.TabIndex = 1;
			lblTitleSIWAKE_HIN_SYU_HOSYO.Text = "補償料の科目設定";
			lblTitleSIWAKE_HIN_SYU_HOSYO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblTitleSIWAKE_HIN_SYU_KIHON
			// 
			lblTitleSIWAKE_HIN_SYU_KIHON.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleSIWAKE_HIN_SYU_KIHON.Location = new System.Drawing.Point(15, 140);
			lblTitleSIWAKE_HIN_SYU_KIHON.Name = "lblTitleSIWAKE_HIN_SYU_KIHON";
			lblTitleSIWAKE_HIN_SYU_KIHON.Size = new System.Drawing.Size(132, 19);
			lblTitleSIWAKE_HIN_SYU_KIHON.TabIndex = 1;
			lblTitleSIWAKE_HIN_SYU_KIHON.Text = "基本料の科目設定";
			lblTitleSIWAKE_HIN_SYU_KIHON.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblTitleTENKIKYOKA_KBN
			// 
			lblTitleTENKIKYOKA_KBN.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleTENKIKYOKA_KBN.Location = new System.Drawing.Point(15, 110);
			lblTitleTENKIKYOKA_KBN.Name = "lblTitleTENKIKYOKA_KBN";
			lblTitleTENKIKYOKA_KBN.Size = new System.Drawing.Size(132, 19);
			lblTitleTENKIKYOKA_KBN.TabIndex = 1;
			lblTitleTENKIKYOKA_KBN.Text = "転記済修正";
			lblTitleTENKIKYOKA_KBN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblKAIKEI_SOFT
			// 
			lblKAIKEI_SOFT.AutoSize = true;
			lblKAIKEI_SOFT.Location = new System.Drawing.Point(273, 23);
			lblKAIKEI_SOFT.Name = "lblKAIKEI_SOFT";
			lblKAIKEI_SOFT.Size = new System.Drawing.Size(35, 13);
			lblKAIKEI_SOFT.TabIndex = 1;
			lblKAIKEI_SOFT.Text = "説明";
			// 
			// cboSIWAKE_HIN_SYU_HOSYO
			// 
			cboSIWAKE_HIN_SYU_HOSYO.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			cboSIWAKE_HIN_SYU_HOSYO.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			cboSIWAKE_HIN_SYU_HOSYO.DropDown.AllowResize = false;
			cboSIWAKE_HIN_SYU_HOSYO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			cboSIWAKE_HIN_SYU_HOSYO.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			cboSIWAKE_HIN_SYU_HOSYO.ImeMode = System.Windows.Forms.ImeMode.Disable;
			cboSIWAKE_HIN_SYU_HOSYO_r1.Value = "しない";
			cboSIWAKE_HIN_SYU_HOSYO_r0.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboSIWAKE_HIN_SYU_HOSYO_r1 });
			cboSIWAKE_HIN_SYU_HOSYO_r0.Tag = "0";
			cboSIWAKE_HIN_SYU_HOSYO_r3.Value = "する";
			cboSIWAKE_HIN_SYU_HOSYO_r2.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboSIWAKE_HIN_SYU_HOSYO_r3 });
			cboSIWAKE_HIN_SYU_HOSYO_r2.Tag = "1";
			cboSIWAKE_HIN_SYU_HOSYO.Items.AddRange(new GrapeCity.Win.Editors.ListItem[] { cboSIWAKE_HIN_SYU_HOSYO_r0, cboSIWAKE_HIN_SYU_HOSYO_r2 });
			cboSIWAKE_HIN_SYU_HOSYO.ListHeaderPane.Visible = false;
			cboSIWAKE_HIN_SYU_HOSYO.Location = new System.Drawing.Point(147, 170);
			cboSIWAKE_HIN_SYU_HOSYO.Name = "cboSIWAKE_HIN_SYU_HOSYO";
			cboSIWAKE_HIN_SYU_HOSYO.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
			cboSIWAKE_HIN_SYU_HOSYO.Size = new System.Drawing.Size(120, 19);
			cboSIWAKE_HIN_SYU_HOSYO.TabIndex = 3;
			// 
			// lblTitleAKAKUROTENKI_KBN
			// 
			lblTitleAKAKUROTENKI_KBN.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleAKAKUROTENKI_KBN.Location = new System.Drawing.Point(15, 80);
			lblTitleAKAKUROTENKI_KBN.Name = "lblTitleAKAKUROTENKI_KBN";
			lblTitleAKAKUROTENKI_KBN.Size = new System.Drawing.Size(132, 19);
			lblTitleAKAKUROTENKI_KBN.TabIndex = 1;
			lblTitleAKAKUROTENKI_KBN.Text = "赤黒転記する";
			lblTitleAKAKUROTENKI_KBN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// cboSIWAKE_HIN_SYU_KIHON
			// 
			cboSIWAKE_HIN_SYU_KIHON.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			cboSIWAKE_HIN_SYU_KIHON.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			cboSIWAKE_HIN_SYU_KIHON.DropDown.AllowResize = false;
			cboSIWAKE_HIN_SYU_KIHON.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			cboSIWAKE_HIN_SYU_KIHON.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			cboSIWAKE_HIN_SYU_KIHON.ImeMode = System.Windows.Forms.ImeMode.Disable;
			cboSIWAKE_HIN_SYU_KIHON_r1.Value = "しない";
			cboSIWAKE_HIN_SYU_KIHON_r0.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboSIWAKE_HIN_SYU_KIHON_r1 });
			cboSIWAKE_HIN_SYU_KIHON_r0.Tag = "0";
			cboSIWAKE_HIN_SYU_KIHON_r3.Value = "する";
			cboSIWAKE_HIN_SYU_KIHON_r2.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboSIWAKE_HIN_SYU_KIHON_r3 });
			cboSIWAKE_HIN_SYU_KIHON_r2.Tag = "1";
			cboSIWAKE_HIN_SYU_KIHON.Items.AddRange(new GrapeCity.Win.Editors.ListItem[] { cboSIWAKE_HIN_SYU_KIHON_r0, cboSIWAKE_HIN_SYU_KIHON_r2 });
			cboSIWAKE_HIN_SYU_KIHON.ListHeaderPane.Visible = false;
			cboSIWAKE_HIN_SYU_KIHON.Location = new System.Drawing.Point(147, 140);
			cboSIWAKE_HIN_SYU_KIHON.Name = "cboSIWAKE_HIN_SYU_KIHON";
			cboSIWAKE_HIN_SYU_KIHON.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
			cboSIWAKE_HIN_SYU_KIHON.Size = new System.Drawing.Size(120, 19);
			cboSIWAKE_HIN_SYU_KIHON.TabIndex = 3;
			// 
			// lblSIWAKE_BMN
			// 
			lblSIWAKE_BMN.AutoSize = true;
			lblSIWAKE_BMN.Location = new System.Drawing.Point(273, 53);
			lblSIWAKE_BMN.Name = "lblSIWAKE_BMN";
			lblSIWAKE_BMN.Size = new System.Drawing.Size(35, 13);
			lblSIWAKE_BMN.TabIndex = 1;
			lblSIWAKE_BMN.Text = "説明";
			// 
			// cboTENKIKYOKA_KBN
			// 
			cboTENKIKYOKA_KBN.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			cboTENKIKYOKA_KBN.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			cboTENKIKYOKA_KBN.DropDown.AllowResize = false;
			cboTENKIKYOKA_KBN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			cboTENKIKYOKA_KBN.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			cboTENKIKYOKA_KBN.ImeMode = System.Windows.Forms.ImeMode.Disable;
			cboTENKIKYOKA_KBN_r1.Value = "しない";
			cboTENKIKYOKA_KBN_r0.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboTENKIKYOKA_KBN_r1 });
			cboTENKIKYOKA_KBN_r0.Tag = "0";
			cboTENKIKYOKA_KBN_r3.Value = "する";
			cboTENKIKYOKA_KBN_r2.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboTENKIKYOKA_KBN_r3 });
			cboTENKIKYOKA_KBN_r2.Tag = "1";
			cboTENKIKYOKA_KBN.Items.AddRange(new GrapeCity.Win.Editors.ListItem[] { cboTENKIKYOKA_KBN_r0, cboTENKIKYOKA_KBN_r2 });
			cboTENKIKYOKA_KBN.ListHeaderPane.Visible = false;
			cboTENKIKYOKA_KBN.Location = new System.Drawing.Point(147, 110);
			cboTENKIKYOKA_KBN.Name = "cboTENKIKYOKA_KBN";
			cboTENKIKYOKA_KBN.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
			cboTENKIKYOKA_KBN.Size = new System.Drawing.Size(120, 19);
			cboTENKIKYOKA_KBN.TabIndex = 3;
			// 
			// lblSIWAKE_HIN_SYU_HOSYO
			// 
			lblSIWAKE_HIN_SYU_HOSYO.AutoSize = true;
			lblSIWAKE_HIN_SYU_HOSYO.Location = new System.Drawing.Point(273, 173);
			lblSIWAKE_HIN_SYU_HOSYO.Name = "lblSIWAKE_HIN_SYU_HOSYO";
			lblSIWAKE_HIN_SYU_HOSYO.Size = new System.Drawing.Size(35, 13);
			lblSIWAKE_HIN_SYU_HOSYO.TabIndex = 1;
			lblSIWAKE_HIN_SYU_HOSYO.Text = "説明";
			lblSIWAKE_HIN_SYU_HOSYO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblAKAKUROTENKI_KBN
			// 
			lblAKAKUROTENKI_KBN.AutoSize = true;
			lblAKAKUROTENKI_KBN.Location = new System.Drawing.Point(273, 83);
			lblAKAKUROTENKI_KBN.Name = "lblAKAKUROTENKI_KBN";
			lblAKAKUROTENKI_KBN.Size = new System.Drawing.Size(35, 13);
			lblAKAKUROTENKI_KBN.TabIndex = 1;
			lblAKAKUROTENKI_KBN.Text = "説明";
			// 
			// lblSIWAKE_HIN_SYU_KIHON
			// 
			lblSIWAKE_HIN_SYU_KIHON.AutoSize = true;
			lblSIWAKE_HIN_SYU_KIHON.Location = new System.Drawing.Point(273, 143);
			lblSIWAKE_HIN_SYU_KIHON.Name = "lblSIWAKE_HIN_SYU_KIHON";
			lblSIWAKE_HIN_SYU_KIHON.Size = new System.Drawing.Size(35, 13);
			lblSIWAKE_HIN_SYU_KIHON.TabIndex = 1;
			lblSIWAKE_HIN_SYU_KIHON.Text = "説明";
			lblSIWAKE_HIN_SYU_KIHON.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblTitleSIWAKE_BMN
			// 
			lblTitleSIWAKE_BMN.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleSIWAKE_BMN.Location = new System.Drawing.Point(15, 50);
			lblTitleSIWAKE_BMN.Name = "lblTitleSIWAKE_BMN";
			lblTitleSIWAKE_BMN.Size = new System.Drawing.Size(132, 19);
			lblTitleSIWAKE_BMN.TabIndex = 1;
			lblTitleSIWAKE_BMN.Text = "仕訳部門使用";
			lblTitleSIWAKE_BMN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblTENKIKYOKA_KBN
			// 
			lblTENKIKYOKA_KBN.AutoSize = true;
			lblTENKIKYOKA_KBN.Location = new System.Drawing.Point(273, 113);
			lblTENKIKYOKA_KBN.Name = "lblTENKIKYOKA_KBN";
			lblTENKIKYOKA_KBN.Size = new System.Drawing.Size(35, 13);
			lblTENKIKYOKA_KBN.TabIndex = 1;
			lblTENKIKYOKA_KBN.Text = "説明";
			// 
			// cboAKAKUROTENKI_KBN
			// 
			cboAKAKUROTENKI_KBN.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			cboAKAKUROTENKI_KBN.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			cboAKAKUROTENKI_KBN.DropDown.AllowResize = false;
			cboAKAKUROTENKI_KBN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			cboAKAKUROTENKI_KBN.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			cboAKAKUROTENKI_KBN.ImeMode = System.Windows.Forms.ImeMode.Disable;
			cboAKAKUROTENKI_KBN_r1.Value = "しない";
			cboAKAKUROTENKI_KBN_r0.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboAKAKUROTENKI_KBN_r1 });
			cboAKAKUROTENKI_KBN_r0.Tag = "0";
			cboAKAKUROTENKI_KBN_r3.Value = "する";
			cboAKAKUROTENKI_KBN_r2.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboAKAKUROTENKI_KBN_r3 });
			cboAKAKUROTENKI_KBN_r2.Tag = "1";
			cboAKAKUROTENKI_KBN.Items.AddRange(new GrapeCity.Win.Editors.ListItem[] { cboAKAKUROTENKI_KBN_r0, cboAKAKUROTENKI_KBN_r2 });
			cboAKAKUROTENKI_KBN.ListHeaderPane.Visible = false;
			cboAKAKUROTENKI_KBN.Location = new System.Drawing.Point(147, 80);
			cboAKAKUROTENKI_KBN.Name = "cboAKAKUROTENKI_KBN";
			cboAKAKUROTENKI_KBN.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
			cboAKAKUROTENKI_KBN.Size = new System.Drawing.Size(120, 19);
			cboAKAKUROTENKI_KBN.TabIndex = 2;
			// 
			// cboSIWAKE_BMN
			// 
			cboSIWAKE_BMN.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			cboSIWAKE_BMN.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			cboSIWAKE_BMN.DropDown.AllowResize = false;
			cboSIWAKE_BMN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			cboSIWAKE_BMN.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			cboSIWAKE_BMN.ImeMode = System.Windows.Forms.ImeMode.Disable;
			cboSIWAKE_BMN_r1.Value = "しない";
			cboSIWAKE_BMN_r0.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboSIWAKE_BMN_r1 });
			cboSIWAKE_BMN_r0.Tag = "0";
			cboSIWAKE_BMN_r3.Value = "する";
			cboSIWAKE_BMN_r2.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboSIWAKE_BMN_r3 });
			cboSIWAKE_BMN_r2.Tag = "1";
			cboSIWAKE_BMN.Items.AddRange(new GrapeCity.Win.Editors.ListItem[] { cboSIWAKE_BMN_r0, cboSIWAKE_BMN_r2 });
			cboSIWAKE_BMN.ListHeaderPane.Visible = false;
			cboSIWAKE_BMN.Location = new System.Drawing.Point(147, 50);
			cboSIWAKE_BMN.Name = "cboSIWAKE_BMN";
			cboSIWAKE_BMN.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
			cboSIWAKE_BMN.Size = new System.Drawing.Size(120, 19);
			cboSIWAKE_BMN.TabIndex = 1;
			// 
			// pnlHyoji
			// 
			pnlHyoji.Controls.Add(Label27);
			pnlHyoji.Controls.Add(lblWEB_REPORT_OP_DBUserNm);
			pnlHyoji.Controls.Add(txtWEB_REPORT_OP_DBUserNm);
			pnlHyoji.Controls.Add(lblTitleWEB_REPORT_OP_DBUserNm);
			pnlHyoji.Controls.Add(lblWEB_REPORT_OP_DBNm);
			pnlHyoji.Controls.Add(txtWEB_REPORT_OP_DBNm);
			pnlHyoji.Controls.Add(lblTitleWEB_REPORT_OP_DBNm);
			pnlHyoji.Controls.Add(lblWEB_REPORT_OP_ServerNm);
			pnlHyoji.Controls.Add(txtWEB_REPORT_OP_ServerNm);
			pnlHyoji.Controls.Add(lblTitleWEB_REPORT_OP_ServerNm);
			pnlHyoji.Controls.Add(lblWEB_REPORT_OP_KeiyakuId);
			pnlHyoji.Controls.Add(txtWEB_REPORT_OP_KeiyakuId);
			pnlHyoji.Controls.Add(lblTitleWEB_REPORT_OP_KeiyakuId);
			pnlHyoji.Controls.Add(lblWEB_REPORT_OPTION);
			pnlHyoji.Controls.Add(cboWEB_REPORT_OPTION);
			pnlHyoji.Controls.Add(lblTitleWEB_REPORT_OPTION);
			pnlHyoji.Controls.Add(lblBTOB_OPTION);
			pnlHyoji.Controls.Add(cboBTOB_OPTION);
			pnlHyoji.Controls.Add(lblTitleBTOB_OPTION);
			pnlHyoji.Controls.Add(lblOpelogSaveMo);
			pnlHyoji.Controls.Add(Label14);
			pnlHyoji.Controls.Add(txtOpelogSaveMo);
			pnlHyoji.Controls.Add(lblTitleOpelogSaveMo);
			pnlHyoji.Controls.Add(lblFAQ_Url);
			pnlHyoji.Controls.Add(txtFAQ_UserId);
			pnlHyoji.Controls.Add(txtFAQ_VerNo);
			pnlHyoji.Controls.Add(Label3);
			pnlHyoji.Controls.Add(lblTitleFAQ_UserId);
			pnlHyoji.Controls.Add(Label4);
			pnlHyoji.Controls.Add(lblTitleFAQ_VerNo);
			pnlHyoji.Controls.Add(lblFB_HIKI_NYUKIN_OPTION);
			pnlHyoji.Controls.Add(cboFB_HIKI_NYUKIN_OPTION);
			pnlHyoji.Controls.Add(lblTitleFB_HIKI_NYUKIN_OPTION);
			pnlHyoji.Controls.Add(cboOPTION_SIR_KANRI);
			pnlHyoji.Controls.Add(cboHANDY_OPTION);
			pnlHyoji.Controls.Add(cboMIHARAI_OPTION);
			pnlHyoji.Controls.Add(lblTitleOPTION_SIR_KANRI);
			pnlHyoji.Controls.Add(lblOPTION_SIR_KANRI);
			pnlHyoji.Controls.Add(lblTitleHANDY_OPTION);
			pnlHyoji.Controls.Add(lblHANDY_OPTION);
			pnlHyoji.Controls.Add(lblMIHARAI_OPTION);
			pnlHyoji.Controls.Add(lblTitleMIHARAI_OPTION);
			pnlHyoji.Controls.Add(spdHyoji);
			pnlHyoji.Location = new System.Drawing.Point(12, 57);
			pnlHyoji.Name = "pnlHyoji";
			pnlHyoji.Size = new System.Drawing.Size(824, 426);
			pnlHyoji.TabIndex = 22;
			// 
			// lblBTOB_OPTION
			// 
			lblBTOB_OPTION.AutoSize = true;
			lblBTOB_OPTION.Location = new System.Drawing.Point(337, 82);
			lblBTOB_OPTION.Name = "lblBTOB_OPTION";
			lblBTOB_OPTION.Size = new System.Drawing.Size(35, 13);
			lblBTOB_OPTION.TabIndex = 31;
			lblBTOB_OPTION.Text = "説明";
			lblBTOB_OPTION.Visible = false;
			// 
			// cboBTOB_OPTION
			// 
			cboBTOB_OPTION.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			cboBTOB_OPTION.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			cboBTOB_OPTION.DropDown.AllowResize = false;
			cboBTOB_OPTION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			cboBTOB_OPTION.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			cboBTOB_OPTION.ImeMode = System.Windows.Forms.ImeMode.Disable;
			cboBTOB_OPTION_r1.Value = "しない";
			cboBTOB_OPTION_r0.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboBTOB_OPTION_r1 });
			cboBTOB_OPTION_r0.Tag = "0";
			cboBTOB_OPTION_r3.Value = "する";
			cboBTOB_OPTION_r2.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboBTOB_OPTION_r3 });
			cboBTOB_OPTION_r2.Tag = "1";
			cboBTOB_OPTION.Items.AddRange(new GrapeCity.Win.Editors.ListItem[] { cboBTOB_OPTION_r0, cboBTOB_OPTION_r2 });
			cboBTOB_OPTION.ListHeaderPane.Visible = false;
			cboBTOB_OPTION.Location = new System.Drawing.Point(212, 79);
			cboBTOB_OPTION.Name = "cboBTOB_OPTION";
			cboBTOB_OPTION.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
			cboBTOB_OPTION.Size = new System.Drawing.Size(120, 19);
			cboBTOB_OPTION.TabIndex = 2;
			// 
			// lblTitleBTOB_OPTION
			// 
			lblTitleBTOB_OPTION.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleBTOB_OPTION.Location = new System.Drawing.Point(25, 79);
			lblTitleBTOB_OPTION.Name = "lblTitleBTOB_OPTION";
			lblTitleBTOB_OPTION.Size = new System.Drawing.Size(186, 19);
			lblTitleBTOB_OPTION.TabIndex = 30;
			lblTitleBTOB_OPTION.Text = "BtoBオプション";
			lblTitleBTOB_OPTION.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblOpelogSaveMo
			// 
			lblOpelogSaveMo.AutoSize = true;
			lblOpelogSaveMo.Location = new System.Drawing.Point(337, 159);
			lblOpelogSaveMo.Name = "lblOpelogSaveMo";
			lblOpelogSaveMo.Size = new System.Drawing.Size(35, 13);
			lblOpelogSaveMo.TabIndex = 28;
			lblOpelogSaveMo.Text = "説明";
			// 
			// Label14
			// 
			Label14.AutoSize = true;
			Label14.Location = new System.Drawing.Point(282, 159);
			Label14.Name = "Label14";
			Label14.Size = new System.Drawing.Size(35, 13);
			Label14.TabIndex = 27;
			Label14.Text = "ヶ月";
			// 
			// txtOpelogSaveMo
			// 
			txtOpelogSaveMo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtOpelogSaveMo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
			txtOpelogSaveMo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
			txtOpelogSaveMo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
			txtOpelogSaveMo.DropDown.AllowDrop = false;
			txtOpelogSaveMo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
			txtOpelogSaveMo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtOpelogSaveMo.Format = "9";
			txtOpelogSaveMo.HighlightText = true;
			txtOpelogSaveMo.Location = new System.Drawing.Point(212, 156);
			txtOpelogSaveMo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char;
			txtOpelogSaveMo.Name = "txtOpelogSaveMo";

			GcShortcut1.SetShortcuts(txtOpelogSaveMo, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] { System.Windows.Forms.Keys.F2 }, new object[] { this.txtOpelogSaveMo }, new string[] { "ShortcutClear" }));
			txtOpelogSaveMo.Size = new System.Drawing.Size(71, 19);
			txtOpelogSaveMo.TabIndex = 4;
			// 
			// lblTitleOpelogSaveMo
			// 
			lblTitleOpelogSaveMo.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleOpelogSaveMo.Location = new System.Drawing.Point(25, 156);
			lblTitleOpelogSaveMo.Name = "lblTitleOpelogSaveMo";
			lblTitleOpelogSaveMo.Size = new System.Drawing.Size(186, 19);
			lblTitleOpelogSaveMo.TabIndex = 25;
			lblTitleOpelogSaveMo.Text = "操作ログ保持期間";
			lblTitleOpelogSaveMo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblFAQ_Url
			// 
			lblFAQ_Url.AutoSize = true;
			lblFAQ_Url.Location = new System.Drawing.Point(217, 260);
			lblFAQ_Url.Name = "lblFAQ_Url";
			lblFAQ_Url.Size = new System.Drawing.Size(77, 13);
			lblFAQ_Url.TabIndex = 7;
			lblFAQ_Url.TabStop = true;
			lblFAQ_Url.Text = "LinkLabel1";
			// 
			// txtFAQ_UserId
			// 
			txtFAQ_UserId.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtFAQ_UserId.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
			txtFAQ_UserId.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
			txtFAQ_UserId.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			txtFAQ_UserId.DropDown.AllowDrop = false;
			txtFAQ_UserId.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
			txtFAQ_UserId.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtFAQ_UserId.Format = "H";
			txtFAQ_UserId.HighlightText = true;
			txtFAQ_UserId.Location = new System.Drawing.Point(212, 233);
			txtFAQ_UserId.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char;
			txtFAQ_UserId.Name = "txtFAQ_UserId";
			txtFAQ_UserId.Size = new System.Drawing.Size(71, 19);
			txtFAQ_UserId.TabIndex = 6;
			// 
			// txtFAQ_VerNo
			// 
			txtFAQ_VerNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtFAQ_VerNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
			txtFAQ_VerNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
			txtFAQ_VerNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			txtFAQ_VerNo.DropDown.AllowDrop = false;
			txtFAQ_VerNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
			txtFAQ_VerNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtFAQ_VerNo.Format = "9";
			txtFAQ_VerNo.HighlightText = true;
			txtFAQ_VerNo.Location = new System.Drawing.Point(212, 210);
			txtFAQ_VerNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char;
			txtFAQ_VerNo.Name = "txtFAQ_VerNo";

			GcShortcut1.SetShortcuts(txtFAQ_VerNo, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] { System.Windows.Forms.Keys.F2 }, new object[] { this.txtFAQ_VerNo }, new string[] { "ShortcutClear" }));
			txtFAQ_VerNo.Size = new System.Drawing.Size(71, 19);
			txtFAQ_VerNo.TabIndex = 5;
			// 
			// Label3
			// 
			Label3.AutoSize = true;
			Label3.Location = new System.Drawing.Point(25, 195);
			Label3.Name = "Label3";
			Label3.Size = new System.Drawing.Size(28, 13);
			Label3.TabIndex = 24;
			Label3.Text = "FAQ";
			// 
			// lblTitleFAQ_UserId
			// 
			lblTitleFAQ_UserId.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleFAQ_UserId.Location = new System.Drawing.Point(25, 233);
			lblTitleFAQ_UserId.Name = "lblTitleFAQ_UserId";
			lblTitleFAQ_UserId.Size = new System.Drawing.Size(186, 19);
			lblTitleFAQ_UserId.TabIndex = 20;
			lblTitleFAQ_UserId.Text = "ユーザID";
			lblTitleFAQ_UserId.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label4
			// 
			Label4.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label4.Location = new System.Drawing.Point(25, 257);
			Label4.Name = "Label4";
			Label4.Size = new System.Drawing.Size(186, 19);
			Label4.TabIndex = 21;
			Label4.Text = "顧客別FAQサーチURL";
			Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblTitleFAQ_VerNo
			// 
			lblTitleFAQ_VerNo.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleFAQ_VerNo.Location = new System.Drawing.Point(25, 210);
			lblTitleFAQ_VerNo.Name = "lblTitleFAQ_VerNo";
			lblTitleFAQ_VerNo.Size = new System.Drawing.Size(186, 19);
			lblTitleFAQ_VerNo.TabIndex = 22;
			lblTitleFAQ_VerNo.Text = "バージョンNo";
			lblTitleFAQ_VerNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblFB_HIKI_NYUKIN_OPTION
			// 
			lblFB_HIKI_NYUKIN_OPTION.AutoSize = true;
			lblFB_HIKI_NYUKIN_OPTION.Location = new System.Drawing.Point(337, 104);
			lblFB_HIKI_NYUKIN_OPTION.Name = "lblFB_HIKI_NYUKIN_OPTION";
			lblFB_HIKI_NYUKIN_OPTION.Size = new System.Drawing.Size(35, 13);
			lblFB_HIKI_NYUKIN_OPTION.TabIndex = 18;
			lblFB_HIKI_NYUKIN_OPTION.Text = "説明";
			lblFB_HIKI_NYUKIN_OPTION.Visible = false;
			// 
			// cboFB_HIKI_NYUKIN_OPTION
			// 
			cboFB_HIKI_NYUKIN_OPTION.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			cboFB_HIKI_NYUKIN_OPTION.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			cboFB_HIKI_NYUKIN_OPTION.DropDown.AllowResize = false;
			cboFB_HIKI_NYUKIN_OPTION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			cboFB_HIKI_NYUKIN_OPTION.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			cboFB_HIKI_NYUKIN_OPTION.ImeMode = System.Windows.Forms.ImeMode.Disable;
			cboFB_HIKI_NYUKIN_OPTION_r1.Value = "しない";
			cboFB_HIKI_NYUKIN_OPTION_r0.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboFB_HIKI_NYUKIN_OPTION_r1 });
			cboFB_HIKI_NYUKIN_OPTION_r0.Tag = "0";
			cboFB_HIKI_NYUKIN_OPTION_r3.Value = "する";
			cboFB_HIKI_NYUKIN_OPTION_r2.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboFB_HIKI_NYUKIN_OPTION_r3 });
			cboFB_HIKI_NYUKIN_OPTION_r2.Tag = "1";
			cboFB_HIKI_NYUKIN_OPTION.Items.AddRange(new GrapeCity.Win.Editors.ListItem[] { cboFB_HIKI_NYUKIN_OPTION_r0, cboFB_HIKI_NYUKIN_OPTION_r2 });
			cboFB_HIKI_NYUKIN_OPTION.ListHeaderPane.Visible = false;
			cboFB_HIKI_NYUKIN_OPTION.Location = new System.Drawing.Point(212, 101);
			cboFB_HIKI_NYUKIN_OPTION.Name = "cboFB_HIKI_NYUKIN_OPTION";
			cboFB_HIKI_NYUKIN_OPTION.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
			cboFB_HIKI_NYUKIN_OPTION.Size = new System.Drawing.Size(120, 19);
			cboFB_HIKI_NYUKIN_OPTION.TabIndex = 3;
			// 
			// lblTitleFB_HIKI_NYUKIN_OPTION
			// 
			lblTitleFB_HIKI_NYUKIN_OPTION.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleFB_HIKI_NYUKIN_OPTION.Location = new System.Drawing.Point(25, 101);
			lblTitleFB_HIKI_NYUKIN_OPTION.Name = "lblTitleFB_HIKI_NYUKIN_OPTION";
			lblTitleFB_HIKI_NYUKIN_OPTION.Size = new System.Drawing.Size(186, 19);
			lblTitleFB_HIKI_NYUKIN_OPTION.TabIndex = 17;
			lblTitleFB_HIKI_NYUKIN_OPTION.Text = "FB引落・入金オプション";
			lblTitleFB_HIKI_NYUKIN_OPTION.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// cboOPTION_SIR_KANRI
			// 
			cboOPTION_SIR_KANRI.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			cboOPTION_SIR_KANRI.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			cboOPTION_SIR_KANRI.DropDown.AllowResize = false;
			cboOPTION_SIR_KANRI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			cboOPTION_SIR_KANRI.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			cboOPTION_SIR_KANRI.ImeMode = System.Windows.Forms.ImeMode.Disable;
			cboOPTION_SIR_KANRI_r1.Value = "しない";
			cboOPTION_SIR_KANRI_r0.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboOPTION_SIR_KANRI_r1 });
			cboOPTION_SIR_KANRI_r0.Tag = "0";
			cboOPTION_SIR_KANRI_r3.Value = "する";
			cboOPTION_SIR_KANRI_r2.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboOPTION_SIR_KANRI_r3 });
			cboOPTION_SIR_KANRI_r2.Tag = "1";
			cboOPTION_SIR_KANRI.Items.AddRange(new GrapeCity.Win.Editors.ListItem[] { cboOPTION_SIR_KANRI_r0, cboOPTION_SIR_KANRI_r2 });
			cboOPTION_SIR_KANRI.ListHeaderPane.Visible = false;
			cboOPTION_SIR_KANRI.Location = new System.Drawing.Point(212, 33);
			cboOPTION_SIR_KANRI.Name = "cboOPTION_SIR_KANRI";
			cboOPTION_SIR_KANRI.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
			cboOPTION_SIR_KANRI.Size = new System.Drawing.Size(120, 19);
			cboOPTION_SIR_KANRI.TabIndex = 0;
			// 
			// cboHANDY_OPTION
			// 
			cboHANDY_OPTION.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			cboHANDY_OPTION.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			cboHANDY_OPTION.DropDown.AllowResize = false;
			cboHANDY_OPTION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			cboHANDY_OPTION.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			cboHANDY_OPTION.ImeMode = System.Windows.Forms.ImeMode.Disable;
			cboHANDY_OPTION_r1.Value = "しない";
			cboHANDY_OPTION_r0.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboHANDY_OPTION_r1 });
			cboHANDY_OPTION_r0.Tag = "0";
			cboHANDY_OPTION_r3.Value = "する";
			cboHANDY_OPTION_r2.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboHANDY_OPTION_r3 });
			cboHANDY_OPTION_r2.Tag = "1";
			cboHANDY_OPTION.Items.AddRange(new GrapeCity.Win.Editors.ListItem[] { cboHANDY_OPTION_r0, cboHANDY_OPTION_r2 });
			cboHANDY_OPTION.ListHeaderPane.Visible = false;
			cboHANDY_OPTION.Location = new System.Drawing.Point(212, 124);
			cboHANDY_OPTION.Name = "cboHANDY_OPTION";
			cboHANDY_OPTION.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
			cboHANDY_OPTION.Size = new System.Drawing.Size(120, 19);
			cboHANDY_OPTION.TabIndex = 3;
			cboHANDY_OPTION.Visible = false;
			// 
			// cboMIHARAI_OPTION
			// 
			cboMIHARAI_OPTION.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			cboMIHARAI_OPTION.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			cboMIHARAI_OPTION.DropDown.AllowResize = false;
			cboMIHARAI_OPTION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			cboMIHARAI_OPTION.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			cboMIHARAI_OPTION.ImeMode = System.Windows.Forms.ImeMode.Disable;
			cboMIHARAI_OPTION_r1.Value = "しない";
			cboMIHARAI_OPTION_r0.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboMIHARAI_OPTION_r1 });
			cboMIHARAI_OPTION_r0.Tag = "0";
			cboMIHARAI_OPTION_r3.Value = "する";
			cboMIHARAI_OPTION_r2.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboMIHARAI_OPTION_r3 });
			cboMIHARAI_OPTION_r2.Tag = "1";
			cboMIHARAI_OPTION.Items.AddRange(new GrapeCity.Win.Editors.ListItem[] { cboMIHARAI_OPTION_r0, cboMIHARAI_OPTION_r2 });
			cboMIHARAI_OPTION.ListHeaderPane.Visible = false;
			cboMIHARAI_OPTION.Location = new System.Drawing.Point(212, 56);
			cboMIHARAI_OPTION.Name = "cboMIHARAI_OPTION";
			cboMIHARAI_OPTION.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
			cboMIHARAI_OPTION.Size = new System.Drawing.Size(120, 19);
			cboMIHARAI_OPTION.TabIndex = 1;
			// 
			// lblTitleOPTION_SIR_KANRI
			// 
			lblTitleOPTION_SIR_KANRI.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleOPTION_SIR_KANRI.Location = new System.Drawing.Point(25, 33);
			lblTitleOPTION_SIR_KANRI.Name = "lblTitleOPTION_SIR_KANRI";
			lblTitleOPTION_SIR_KANRI.Size = new System.Drawing.Size(186, 19);
			lblTitleOPTION_SIR_KANRI.TabIndex = 7;
			lblTitleOPTION_SIR_KANRI.Text = "仕入管理オプション";
			lblTitleOPTION_SIR_KANRI.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblOPTION_SIR_KANRI
			// 
			lblOPTION_SIR_KANRI.AutoSize = true;
			lblOPTION_SIR_KANRI.Location = new System.Drawing.Point(338, 36);
			lblOPTION_SIR_KANRI.Name = "lblOPTION_SIR_KANRI";
			lblOPTION_SIR_KANRI.Size = new System.Drawing.Size(35, 13);
			lblOPTION_SIR_KANRI.TabIndex = 5;
			lblOPTION_SIR_KANRI.Text = "説明";

			// 
			// lblTitleHANDY_OPTION
			// 
			lblTitleHANDY_OPTION.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleHANDY_OPTION.Location = new System.Drawing.Point(25, 124);
			lblTitleHANDY_OPTION.Name = "lblTitleHANDY_OPTION";
			lblTitleHANDY_OPTION.Size = new System.Drawing.Size(186, 19);
			lblTitleHANDY_OPTION.TabIndex = 7;
			lblTitleHANDY_OPTION.Text = "ハンディ連携オプション";
			lblTitleHANDY_OPTION.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			lblTitleHANDY_OPTION.Visible = false;
			// 
			// lblHANDY_OPTION
			// 
			lblHANDY_OPTION.AutoSize = true;
			lblHANDY_OPTION.Location = new System.Drawing.Point(338, 127);
			lblHANDY_OPTION.Name = "lblHANDY_OPTION";
			lblHANDY_OPTION.Size = new System.Drawing.Size(35, 13);
			lblHANDY_OPTION.TabIndex = 5;
			lblHANDY_OPTION.Text = "説明";
			lblHANDY_OPTION.Visible = false;
			// 
			// lblMIHARAI_OPTION
			// 
			lblMIHARAI_OPTION.AutoSize = true;
			lblMIHARAI_OPTION.Location = new System.Drawing.Point(338, 59);
			lblMIHARAI_OPTION.Name = "lblMIHARAI_OPTION";
			lblMIHARAI_OPTION.Size = new System.Drawing.Size(35, 13);
			lblMIHARAI_OPTION.TabIndex = 6;
			lblMIHARAI_OPTION.Text = "説明";
			// 
			// lblTitleMIHARAI_OPTION
			// 
			lblTitleMIHARAI_OPTION.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleMIHARAI_OPTION.Location = new System.Drawing.Point(25, 56);
			lblTitleMIHARAI_OPTION.Name = "lblTitleMIHARAI_OPTION";
			lblTitleMIHARAI_OPTION.Size = new System.Drawing.Size(186, 19);
			lblTitleMIHARAI_OPTION.TabIndex = 8;
			lblTitleMIHARAI_OPTION.Text = "未払金オプション";
			lblTitleMIHARAI_OPTION.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// spdHyoji
			// 
			spdHyoji.AccessibleDescription = "spdHyoji, Sheet1, Row 0, Column 0, SEIQ_SIM_YMD";
			spdHyoji.BackColor = System.Drawing.Color.FromArgb(240, 245, 240);
			spdHyoji.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never;
			spdHyoji.ImeMode = System.Windows.Forms.ImeMode.Disable;
			spdHyoji.Location = new System.Drawing.Point(393, 17);
			spdHyoji.Name = "spdHyoji";
			spdHyoji.RightToLeft = System.Windows.Forms.RightToLeft.No;
			spdHyoji.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] { spdHyoji_Sheet1 });
			spdHyoji.Size = new System.Drawing.Size(737, 262);
			spdHyoji.TabIndex = 0;
			spdHyoji.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never;
			spdHyoji.Visible = false;
			// 
			// spdHyoji_Sheet1
			// 
			spdHyoji_Sheet1.Reset();
			spdHyoji_Sheet1.SheetName = "Sheet1";
			// Formulas and custom names must be loaded with R1C1 reference style
			spdHyoji_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
			spdHyoji_Sheet1.RowCount = 4;
			spdHyoji_Sheet1.ActiveSkin = new FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(153, 153, 153), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(153, 221, 187), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(204, 51, 51), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, false, false, false, false, false, true, false, true, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault");
			spdHyoji_Sheet1.Cells.Get(0, 0).Value = "SEIQ_SIM_YMD";
			spdHyoji_Sheet1.Cells.Get(1, 0).Value = "SHA_SIM_YMD";
			spdHyoji_Sheet1.Cells.Get(2, 0).Value = "DLT_LOG_YMD";
			spdHyoji_Sheet1.Cells.Get(3, 0).Value = "DLT_SETL_YMD";
			spdHyoji_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spdHyoji_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty;
			spdHyoji_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty;
			spdHyoji_Sheet1.ColumnFooter.DefaultStyle.Locked = false;
			spdHyoji_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault";
			spdHyoji_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spdHyoji_Sheet1.ColumnFooter.HorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdHyoji_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spdHyoji_Sheet1.ColumnFooter.VerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdHyoji_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdHyoji_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty;
			spdHyoji_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty;
			spdHyoji_Sheet1.ColumnFooterSheetCornerStyle.Locked = false;
			spdHyoji_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault";
			spdHyoji_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spdHyoji_Sheet1.ColumnFooterSheetCornerVerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdHyoji_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "運用設定キー";
			spdHyoji_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "項目名";
			spdHyoji_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "設定値（非表示）";
			spdHyoji_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "設定値";
			spdHyoji_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "変更後の設定値（非表示）";
			spdHyoji_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "説明";
			spdHyoji_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "変更可否";
			spdHyoji_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "設定画面表示可否";
			spdHyoji_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spdHyoji_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			spdHyoji_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black;
			spdHyoji_Sheet1.ColumnHeader.DefaultStyle.Locked = false;
			spdHyoji_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault";
			spdHyoji_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spdHyoji_Sheet1.ColumnHeader.HorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdHyoji_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spdHyoji_Sheet1.ColumnHeader.Rows.Get(0).Height = 19.0f;
			spdHyoji_Sheet1.ColumnHeader.VerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdHyoji_Sheet1.Columns.Get(0).Label = "運用設定キー";
			spdHyoji_Sheet1.Columns.Get(0).Width = 214.0f;
			spdHyoji_Sheet1.Columns.Get(1).Label = "項目名";
			spdHyoji_Sheet1.Columns.Get(1).Width = 232.0f;
			spdHyoji_Sheet1.Columns.Get(3).Label = "設定値";
			spdHyoji_Sheet1.Columns.Get(3).Width = 175.0f;
			spdHyoji_Sheet1.Columns.Get(5).Label = "説明";
			spdHyoji_Sheet1.Columns.Get(5).Width = 643.0f;
			spdHyoji_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White;
			spdHyoji_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black;
			spdHyoji_Sheet1.DefaultStyle.Locked = false;
			spdHyoji_Sheet1.DefaultStyle.Parent = "DataAreaDefault";
			spdHyoji_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty;
			spdHyoji_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty;
			spdHyoji_Sheet1.FilterBar.DefaultStyle.Locked = false;
			spdHyoji_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced";
			spdHyoji_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spdHyoji_Sheet1.FilterBar.HorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdHyoji_Sheet1.FilterBar.VerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdHyoji_Sheet1.FilterBarHeaderHorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdHyoji_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty;
			spdHyoji_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty;
			spdHyoji_Sheet1.FilterBarHeaderStyle.Locked = false;
			spdHyoji_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced";
			spdHyoji_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
			spdHyoji_Sheet1.FilterBarHeaderVerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdHyoji_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace;
			spdHyoji_Sheet1.HorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.FlatThin, System.Drawing.Color.FromArgb(153, 153, 153));
			spdHyoji_Sheet1.Protect = true;
			spdHyoji_Sheet1.RowHeader.Columns.Default.Resizable = false;
			spdHyoji_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spdHyoji_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			spdHyoji_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black;
			spdHyoji_Sheet1.RowHeader.DefaultStyle.Locked = false;
			spdHyoji_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault";
			spdHyoji_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spdHyoji_Sheet1.RowHeader.HorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdHyoji_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spdHyoji_Sheet1.RowHeader.VerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdHyoji_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(204, 51, 51);
			spdHyoji_Sheet1.SelectionForeColor = System.Drawing.Color.White;
			spdHyoji_Sheet1.SheetCornerHorizontalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdHyoji_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			spdHyoji_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black;
			spdHyoji_Sheet1.SheetCornerStyle.Locked = false;
			spdHyoji_Sheet1.SheetCornerStyle.Parent = "HeaderDefault";
			spdHyoji_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			spdHyoji_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
			spdHyoji_Sheet1.SheetCornerVerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(153, 153, 153));
			spdHyoji_Sheet1.VerticalGridLine = new FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.FlatThin, System.Drawing.Color.FromArgb(153, 153, 153));
			spdHyoji_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Auto;

			spdHyoji_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1;
			// 
			// pnlSonota
			// 
			pnlSonota.Controls.Add(GroupBox3);
			pnlSonota.Controls.Add(GroupBox1);
			pnlSonota.Controls.Add(Label13);
			pnlSonota.Location = new System.Drawing.Point(448, 158);
			pnlSonota.Name = "pnlSonota";
			pnlSonota.Size = new System.Drawing.Size(512, 228);
			pnlSonota.TabIndex = 25;
			// 
			// GroupBox3
			// 
			GroupBox3.Controls.Add(Label10);
			GroupBox3.Controls.Add(Label11);
			GroupBox3.Controls.Add(chkNykNebiDenku_Siyo_2);
			GroupBox3.Controls.Add(Label7);
			GroupBox3.Controls.Add(chkNykNebiDenku_Siyo_1);
			GroupBox3.Controls.Add(txtNykNebiDenku_Rm_2);
			GroupBox3.Controls.Add(Label5);
			GroupBox3.Controls.Add(txtNykNebiDenku_Rm_1);
			GroupBox3.Location = new System.Drawing.Point(19, 118);
			GroupBox3.Name = "GroupBox3";
			GroupBox3.Size = new System.Drawing.Size(478, 73);
			GroupBox3.TabIndex = 1;
			GroupBox3.TabStop = false;
			GroupBox3.Text = "値引型　値引入金と同じ動作をする伝区を２つ追加できます";
			// 
			// Label10
			// 
			Label10.AutoSize = true;
			Label10.Location = new System.Drawing.Point(18, 47);
			Label10.Name = "Label10";
			Label10.Size = new System.Drawing.Size(63, 13);
			Label10.TabIndex = 25;
			Label10.Text = "追加２：";
			// 
			// Label11
			// 
			Label11.AutoSize = true;
			Label11.Location = new System.Drawing.Point(18, 25);
			Label11.Name = "Label11";
			Label11.Size = new System.Drawing.Size(63, 13);
			Label11.TabIndex = 26;
			Label11.Text = "追加１：";
			// 
			// chkNykNebiDenku_Siyo_2
			// 
			chkNykNebiDenku_Siyo_2.AutoSize = true;
			chkNykNebiDenku_Siyo_2.Location = new System.Drawing.Point(87, 46);
			chkNykNebiDenku_Siyo_2.Name = "chkNykNebiDenku_Siyo_2";
			chkNykNebiDenku_Siyo_2.Size = new System.Drawing.Size(82, 17);
			chkNykNebiDenku_Siyo_2.TabIndex = 2;
			chkNykNebiDenku_Siyo_2.Text = "使用する";
			chkNykNebiDenku_Siyo_2.UseVisualStyleBackColor = true;
			// 
			// Label7
			// 
			Label7.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label7.Location = new System.Drawing.Point(174, 44);
			Label7.Name = "Label7";
			Label7.Size = new System.Drawing.Size(82, 19);
			Label7.TabIndex = 10;
			Label7.Text = "伝区略名";
			Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// chkNykNebiDenku_Siyo_1
			// 
			chkNykNebiDenku_Siyo_1.AutoSize = true;
			chkNykNebiDenku_Siyo_1.Location = new System.Drawing.Point(87, 24);
			chkNykNebiDenku_Siyo_1.Name = "chkNykNebiDenku_Siyo_1";
			chkNykNebiDenku_Siyo_1.Size = new System.Drawing.Size(82, 17);
			chkNykNebiDenku_Siyo_1.TabIndex = 0;
			chkNykNebiDenku_Siyo_1.Text = "使用する";
			chkNykNebiDenku_Siyo_1.UseVisualStyleBackColor = true;
			// 
			// txtNykNebiDenku_Rm_2
			// 
			txtNykNebiDenku_Rm_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtNykNebiDenku_Rm_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
			txtNykNebiDenku_Rm_2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
			txtNykNebiDenku_Rm_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			txtNykNebiDenku_Rm_2.DropDown.AllowDrop = false;
			txtNykNebiDenku_Rm_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
			txtNykNebiDenku_Rm_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtNykNebiDenku_Rm_2.HighlightText = true;
			txtNykNebiDenku_Rm_2.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
			txtNykNebiDenku_Rm_2.Location = new System.Drawing.Point(256, 44);
			txtNykNebiDenku_Rm_2.MaxLength = 6;
			txtNykNebiDenku_Rm_2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char;
			txtNykNebiDenku_Rm_2.Name = "txtNykNebiDenku_Rm_2";
			txtNykNebiDenku_Rm_2.Size = new System.Drawing.Size(71, 19);
			txtNykNebiDenku_Rm_2.TabIndex = 3;
			// 
			// Label5
			// 
			Label5.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label5.Location = new System.Drawing.Point(174, 22);
			Label5.Name = "Label5";
			Label5.Size = new System.Drawing.Size(82, 19);
			Label5.TabIndex = 10;
			Label5.Text = "伝区略名";
			Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// txtNykNebiDenku_Rm_1
			// 
			txtNykNebiDenku_Rm_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtNykNebiDenku_Rm_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
			txtNykNebiDenku_Rm_1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
			txtNykNebiDenku_Rm_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			txtNykNebiDenku_Rm_1.DropDown.AllowDrop = false;
			txtNykNebiDenku_Rm_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
			txtNykNebiDenku_Rm_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtNykNebiDenku_Rm_1.HighlightText = true;
			txtNykNebiDenku_Rm_1.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
			txtNykNebiDenku_Rm_1.Location = new System.Drawing.Point(256, 22);
			txtNykNebiDenku_Rm_1.MaxLength = 6;
			txtNykNebiDenku_Rm_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char;
			txtNykNebiDenku_Rm_1.Name = "txtNykNebiDenku_Rm_1";
			txtNykNebiDenku_Rm_1.Size = new System.Drawing.Size(71, 19);
			txtNykNebiDenku_Rm_1.TabIndex = 1;
			// 
			// GroupBox1
			// 
			GroupBox1.Controls.Add(chkNykFuriDenku_Siyo_2);
			GroupBox1.Controls.Add(Label6);
			GroupBox1.Controls.Add(Label9);
			GroupBox1.Controls.Add(Label8);
			GroupBox1.Controls.Add(txtNykFuriDenku_Rm_2);
			GroupBox1.Controls.Add(chkNykFuriDenku_Siyo_1);
			GroupBox1.Controls.Add(Label12);
			GroupBox1.Controls.Add(txtNykFuriDenku_Rm_1);
			GroupBox1.Location = new System.Drawing.Point(19, 39);
			GroupBox1.Name = "GroupBox1";
			GroupBox1.Size = new System.Drawing.Size(478, 73);
			GroupBox1.TabIndex = 0;
			GroupBox1.TabStop = false;
			GroupBox1.Text = "振込型　振込入金と同じ動作をする伝区を２つ追加できます";
			// 
			// chkNykFuriDenku_Siyo_2
			// 
			chkNykFuriDenku_Siyo_2.AutoSize = true;
			chkNykFuriDenku_Siyo_2.Location = new System.Drawing.Point(87, 46);
			chkNykFuriDenku_Siyo_2.Name = "chkNykFuriDenku_Siyo_2";
			chkNykFuriDenku_Siyo_2.Size = new System.Drawing.Size(82, 17);
			chkNykFuriDenku_Siyo_2.TabIndex = 2;
			chkNykFuriDenku_Siyo_2.Text = "使用する";
			chkNykFuriDenku_Siyo_2.UseVisualStyleBackColor = true;
			// 
			// Label6
			// 
			Label6.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label6.Location = new System.Drawing.Point(174, 44);
			Label6.Name = "Label6";
			Label6.Size = new System.Drawing.Size(82, 19);
			Label6.TabIndex = 10;
			Label6.Text = "伝区略名";
			Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label9
			// 
			Label9.AutoSize = true;
			Label9.Location = new System.Drawing.Point(18, 47);
			Label9.Name = "Label9";
			Label9.Size = new System.Drawing.Size(63, 13);
			Label9.TabIndex = 24;
			Label9.Text = "追加２：";
			// 
			// Label8
			// 
			Label8.AutoSize = true;
			Label8.Location = new System.Drawing.Point(18, 25);
			Label8.Name = "Label8";
			Label8.Size = new System.Drawing.Size(63, 13);
			Label8.TabIndex = 24;
			Label8.Text = "追加１：";
			// 
			// txtNykFuriDenku_Rm_2
			// 
			txtNykFuriDenku_Rm_2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtNykFuriDenku_Rm_2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
			txtNykFuriDenku_Rm_2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
			txtNykFuriDenku_Rm_2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			txtNykFuriDenku_Rm_2.DropDown.AllowDrop = false;
			txtNykFuriDenku_Rm_2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
			txtNykFuriDenku_Rm_2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtNykFuriDenku_Rm_2.HighlightText = true;
			txtNykFuriDenku_Rm_2.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
			txtNykFuriDenku_Rm_2.Location = new System.Drawing.Point(256, 44);
			txtNykFuriDenku_Rm_2.MaxLength = 6;
			txtNykFuriDenku_Rm_2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char;
			txtNykFuriDenku_Rm_2.Name = "txtNykFuriDenku_Rm_2";
			txtNykFuriDenku_Rm_2.Size = new System.Drawing.Size(71, 19);
			txtNykFuriDenku_Rm_2.TabIndex = 3;
			// 
			// chkNykFuriDenku_Siyo_1
			// 
			chkNykFuriDenku_Siyo_1.AutoSize = true;
			chkNykFuriDenku_Siyo_1.Location = new System.Drawing.Point(87, 24);
			chkNykFuriDenku_Siyo_1.Name = "chkNykFuriDenku_Siyo_1";
			chkNykFuriDenku_Siyo_1.Size = new System.Drawing.Size(82, 17);
			chkNykFuriDenku_Siyo_1.TabIndex = 0;
			chkNykFuriDenku_Siyo_1.Text = "使用する";
			chkNykFuriDenku_Siyo_1.UseVisualStyleBackColor = true;
			// 
			// Label12
			// 
			Label12.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label12.Location = new System.Drawing.Point(174, 22);
			Label12.Name = "Label12";
			Label12.Size = new System.Drawing.Size(82, 19);
			Label12.TabIndex = 10;
			Label12.Text = "伝区略名";
			Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// txtNykFuriDenku_Rm_1
			// 
			txtNykFuriDenku_Rm_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtNykFuriDenku_Rm_1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
			txtNykFuriDenku_Rm_1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
			txtNykFuriDenku_Rm_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			txtNykFuriDenku_Rm_1.DropDown.AllowDrop = false;
			txtNykFuriDenku_Rm_1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
			txtNykFuriDenku_Rm_1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtNykFuriDenku_Rm_1.HighlightText = true;
			txtNykFuriDenku_Rm_1.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
			txtNykFuriDenku_Rm_1.Location = new System.Drawing.Point(256, 22);
			txtNykFuriDenku_Rm_1.MaxLength = 6;
			txtNykFuriDenku_Rm_1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char;
			txtNykFuriDenku_Rm_1.Name = "txtNykFuriDenku_Rm_1";
			txtNykFuriDenku_Rm_1.Size = new System.Drawing.Size(71, 19);
			txtNykFuriDenku_Rm_1.TabIndex = 1;
			// 
			// Label13
			// 
			Label13.AutoSize = true;
			Label13.Location = new System.Drawing.Point(15, 19);
			Label13.Name = "Label13";
			Label13.Size = new System.Drawing.Size(63, 13);
			Label13.TabIndex = 23;
			Label13.Text = "入金伝区";
			// 
			// pnlSetumei
			// 
			pnlSetumei.Controls.Add(lblSetumei);
			pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom;
			pnlSetumei.Location = new System.Drawing.Point(0, 458);
			pnlSetumei.Name = "pnlSetumei";
			pnlSetumei.Size = new System.Drawing.Size(844, 28);
			pnlSetumei.TabIndex = 24;
			// 
			// lblSetumei
			// 
			lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill;
			lblSetumei.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)(128));
			lblSetumei.Location = new System.Drawing.Point(0, 0);
			lblSetumei.Name = "lblSetumei";
			lblSetumei.Size = new System.Drawing.Size(844, 28);
			lblSetumei.TabIndex = 47;
			lblSetumei.Text = "項目説明文";
			lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// Label27
			// 
			Label27.AutoSize = true;
			Label27.Location = new System.Drawing.Point(25, 291);
			Label27.Name = "Label27";
			Label27.Size = new System.Drawing.Size(140, 13);
			Label27.TabIndex = 68;
			Label27.Text = "WebReportオプション";
			// 
			// lblWEB_REPORT_OP_DBUserNm
			// 
			lblWEB_REPORT_OP_DBUserNm.AutoSize = true;
			lblWEB_REPORT_OP_DBUserNm.Location = new System.Drawing.Point(457, 402);
			lblWEB_REPORT_OP_DBUserNm.Name = "lblWEB_REPORT_OP_DBUserNm";
			lblWEB_REPORT_OP_DBUserNm.Size = new System.Drawing.Size(35, 13);
			lblWEB_REPORT_OP_DBUserNm.TabIndex = 67;
			lblWEB_REPORT_OP_DBUserNm.Text = "説明";
			// 
			// txtWEB_REPORT_OP_DBUserNm
			// 
			txtWEB_REPORT_OP_DBUserNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtWEB_REPORT_OP_DBUserNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
			txtWEB_REPORT_OP_DBUserNm.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
			txtWEB_REPORT_OP_DBUserNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			txtWEB_REPORT_OP_DBUserNm.DropDown.AllowDrop = false;
			txtWEB_REPORT_OP_DBUserNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
			txtWEB_REPORT_OP_DBUserNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtWEB_REPORT_OP_DBUserNm.Format = "Aa9#";
			txtWEB_REPORT_OP_DBUserNm.HighlightText = true;
			txtWEB_REPORT_OP_DBUserNm.Location = new System.Drawing.Point(212, 399);
			txtWEB_REPORT_OP_DBUserNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char;
			txtWEB_REPORT_OP_DBUserNm.Name = "txtWEB_REPORT_OP_DBUserNm";

			GcShortcut1.SetShortcuts(txtWEB_REPORT_OP_DBUserNm, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] { System.Windows.Forms.Keys.F2 }, new object[] { this.txtWEB_REPORT_OP_DBUserNm }, new string[] { "ShortcutClear" }));
			txtWEB_REPORT_OP_DBUserNm.Size = new System.Drawing.Size(239, 19);
			txtWEB_REPORT_OP_DBUserNm.TabIndex = 12;
			// 
			// lblTitleWEB_REPORT_OP_DBUserNm
			// 
			lblTitleWEB_REPORT_OP_DBUserNm.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleWEB_REPORT_OP_DBUserNm.Location = new System.Drawing.Point(25, 399);
			lblTitleWEB_REPORT_OP_DBUserNm.Name = "lblTitleWEB_REPORT_OP_DBUserNm";
			lblTitleWEB_REPORT_OP_DBUserNm.Size = new System.Drawing.Size(186, 19);
			lblTitleWEB_REPORT_OP_DBUserNm.TabIndex = 65;
			lblTitleWEB_REPORT_OP_DBUserNm.Text = "WebReportDBアカウント名";
			lblTitleWEB_REPORT_OP_DBUserNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblWEB_REPORT_OP_DBNm
			// 
			lblWEB_REPORT_OP_DBNm.AutoSize = true;
			lblWEB_REPORT_OP_DBNm.Location = new System.Drawing.Point(457, 379);
			lblWEB_REPORT_OP_DBNm.Name = "lblWEB_REPORT_OP_DBNm";
			lblWEB_REPORT_OP_DBNm.Size = new System.Drawing.Size(35, 13);
			lblWEB_REPORT_OP_DBNm.TabIndex = 64;
			lblWEB_REPORT_OP_DBNm.Text = "説明";
			// 
			// txtWEB_REPORT_OP_DBNm
			// 
			txtWEB_REPORT_OP_DBNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtWEB_REPORT_OP_DBNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
			txtWEB_REPORT_OP_DBNm.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
			txtWEB_REPORT_OP_DBNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			txtWEB_REPORT_OP_DBNm.DropDown.AllowDrop = false;
			txtWEB_REPORT_OP_DBNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
			txtWEB_REPORT_OP_DBNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtWEB_REPORT_OP_DBNm.Format = "Aa9#";
			txtWEB_REPORT_OP_DBNm.HighlightText = true;
			txtWEB_REPORT_OP_DBNm.Location = new System.Drawing.Point(212, 376);
			txtWEB_REPORT_OP_DBNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char;
			txtWEB_REPORT_OP_DBNm.Name = "txtWEB_REPORT_OP_DBNm";
			GcShortcut1.SetShortcuts(txtWEB_REPORT_OP_DBNm, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] { System.Windows.Forms.Keys.F2 }, new object[] { this.txtWEB_REPORT_OP_DBNm }, new string[] { "ShortcutClear" }));
			txtWEB_REPORT_OP_DBNm.Size = new System.Drawing.Size(239, 19);
			txtWEB_REPORT_OP_DBNm.TabIndex = 11;
			// 
			// lblTitleWEB_REPORT_OP_DBNm
			// 
			lblTitleWEB_REPORT_OP_DBNm.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleWEB_REPORT_OP_DBNm.Location = new System.Drawing.Point(25, 376);
			lblTitleWEB_REPORT_OP_DBNm.Name = "lblTitleWEB_REPORT_OP_DBNm";
			lblTitleWEB_REPORT_OP_DBNm.Size = new System.Drawing.Size(186, 19);
			lblTitleWEB_REPORT_OP_DBNm.TabIndex = 62;
			lblTitleWEB_REPORT_OP_DBNm.Text = "WebReportDB名";
			lblTitleWEB_REPORT_OP_DBNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblWEB_REPORT_OP_ServerNm
			// 
			lblWEB_REPORT_OP_ServerNm.AutoSize = true;
			lblWEB_REPORT_OP_ServerNm.Location = new System.Drawing.Point(457, 356);
			lblWEB_REPORT_OP_ServerNm.Name = "lblWEB_REPORT_OP_ServerNm";
			lblWEB_REPORT_OP_ServerNm.Size = new System.Drawing.Size(35, 13);
			lblWEB_REPORT_OP_ServerNm.TabIndex = 61;
			lblWEB_REPORT_OP_ServerNm.Text = "説明";
			// 
			// txtWEB_REPORT_OP_ServerNm
			// 
			txtWEB_REPORT_OP_ServerNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtWEB_REPORT_OP_ServerNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
			txtWEB_REPORT_OP_ServerNm.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
			txtWEB_REPORT_OP_ServerNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			txtWEB_REPORT_OP_ServerNm.DropDown.AllowDrop = false;
			txtWEB_REPORT_OP_ServerNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
			txtWEB_REPORT_OP_ServerNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtWEB_REPORT_OP_ServerNm.Format = "Aa9#";
			txtWEB_REPORT_OP_ServerNm.HighlightText = true;
			txtWEB_REPORT_OP_ServerNm.Location = new System.Drawing.Point(212, 353);
			txtWEB_REPORT_OP_ServerNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char;
			txtWEB_REPORT_OP_ServerNm.Name = "txtWEB_REPORT_OP_ServerNm";
			GcShortcut1.SetShortcuts(txtWEB_REPORT_OP_ServerNm, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] { System.Windows.Forms.Keys.F2 }, new object[] { this.txtWEB_REPORT_OP_ServerNm }, new string[] { "ShortcutClear" }));
			txtWEB_REPORT_OP_ServerNm.Size = new System.Drawing.Size(239, 19);
			txtWEB_REPORT_OP_ServerNm.TabIndex = 10;
			// 
			// lblTitleWEB_REPORT_OP_ServerNm
			// 
			lblTitleWEB_REPORT_OP_ServerNm.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleWEB_REPORT_OP_ServerNm.Location = new System.Drawing.Point(25, 353);
			lblTitleWEB_REPORT_OP_ServerNm.Name = "lblTitleWEB_REPORT_OP_ServerNm";
			lblTitleWEB_REPORT_OP_ServerNm.Size = new System.Drawing.Size(186, 19);
			lblTitleWEB_REPORT_OP_ServerNm.TabIndex = 59;
			lblTitleWEB_REPORT_OP_ServerNm.Text = "WebReportサーバ名";
			lblTitleWEB_REPORT_OP_ServerNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblWEB_REPORT_OP_KeiyakuId
			// 
			lblWEB_REPORT_OP_KeiyakuId.AutoSize = true;
			lblWEB_REPORT_OP_KeiyakuId.Location = new System.Drawing.Point(337, 333);
			lblWEB_REPORT_OP_KeiyakuId.Name = "lblWEB_REPORT_OP_KeiyakuId";
			lblWEB_REPORT_OP_KeiyakuId.Size = new System.Drawing.Size(35, 13);
			lblWEB_REPORT_OP_KeiyakuId.TabIndex = 58;
			lblWEB_REPORT_OP_KeiyakuId.Text = "説明";
			// 
			// txtWEB_REPORT_OP_KeiyakuId
			// 
			txtWEB_REPORT_OP_KeiyakuId.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			txtWEB_REPORT_OP_KeiyakuId.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
			txtWEB_REPORT_OP_KeiyakuId.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
			txtWEB_REPORT_OP_KeiyakuId.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			txtWEB_REPORT_OP_KeiyakuId.DropDown.AllowDrop = false;
			txtWEB_REPORT_OP_KeiyakuId.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
			txtWEB_REPORT_OP_KeiyakuId.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			txtWEB_REPORT_OP_KeiyakuId.Format = "Aa9";
			txtWEB_REPORT_OP_KeiyakuId.HighlightText = true;
			txtWEB_REPORT_OP_KeiyakuId.Location = new System.Drawing.Point(212, 330);
			txtWEB_REPORT_OP_KeiyakuId.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char;
			txtWEB_REPORT_OP_KeiyakuId.Name = "txtWEB_REPORT_OP_KeiyakuId";
			GcShortcut1.SetShortcuts(txtWEB_REPORT_OP_KeiyakuId, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] { System.Windows.Forms.Keys.F2 }, new object[] { this.txtWEB_REPORT_OP_KeiyakuId }, new string[] { "ShortcutClear" }));
			txtWEB_REPORT_OP_KeiyakuId.Size = new System.Drawing.Size(71, 19);
			txtWEB_REPORT_OP_KeiyakuId.TabIndex = 9;
			// 
			// lblTitleWEB_REPORT_OP_KeiyakuId
			// 
			lblTitleWEB_REPORT_OP_KeiyakuId.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleWEB_REPORT_OP_KeiyakuId.Location = new System.Drawing.Point(25, 330);
			lblTitleWEB_REPORT_OP_KeiyakuId.Name = "lblTitleWEB_REPORT_OP_KeiyakuId";
			lblTitleWEB_REPORT_OP_KeiyakuId.Size = new System.Drawing.Size(186, 19);
			lblTitleWEB_REPORT_OP_KeiyakuId.TabIndex = 56;
			lblTitleWEB_REPORT_OP_KeiyakuId.Text = "WebReport契約者ID";
			lblTitleWEB_REPORT_OP_KeiyakuId.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblWEB_REPORT_OPTION
			// 
			lblWEB_REPORT_OPTION.AutoSize = true;
			lblWEB_REPORT_OPTION.Location = new System.Drawing.Point(337, 310);
			lblWEB_REPORT_OPTION.Name = "lblWEB_REPORT_OPTION";
			lblWEB_REPORT_OPTION.Size = new System.Drawing.Size(35, 13);
			lblWEB_REPORT_OPTION.TabIndex = 55;
			lblWEB_REPORT_OPTION.Text = "説明";
			// 
			// cboWEB_REPORT_OPTION
			// 
			cboWEB_REPORT_OPTION.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
			cboWEB_REPORT_OPTION.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
			cboWEB_REPORT_OPTION.DropDown.AllowResize = false;
			cboWEB_REPORT_OPTION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			cboWEB_REPORT_OPTION.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard;
			cboWEB_REPORT_OPTION.ImeMode = System.Windows.Forms.ImeMode.Disable;
			cboWEB_REPORT_OPTION_r1.Value = "しない";
			cboWEB_REPORT_OPTION_r0.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboWEB_REPORT_OPTION_r1 });
			cboWEB_REPORT_OPTION_r0.Tag = "0";
			cboWEB_REPORT_OPTION_r3.Value = "する";
			cboWEB_REPORT_OPTION_r2.SubItems.AddRange(new GrapeCity.Win.Editors.SubItem[] { cboWEB_REPORT_OPTION_r3 });
			cboWEB_REPORT_OPTION_r2.Tag = "1";
			cboWEB_REPORT_OPTION.Items.AddRange(new GrapeCity.Win.Editors.ListItem[] { cboWEB_REPORT_OPTION_r0, cboWEB_REPORT_OPTION_r2 });
			cboWEB_REPORT_OPTION.ListHeaderPane.Visible = false;
			cboWEB_REPORT_OPTION.Location = new System.Drawing.Point(212, 307);
			cboWEB_REPORT_OPTION.Name = "cboWEB_REPORT_OPTION";
			cboWEB_REPORT_OPTION.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
			cboWEB_REPORT_OPTION.Size = new System.Drawing.Size(120, 19);
			cboWEB_REPORT_OPTION.TabIndex = 8;
			// 
			// lblTitleWEB_REPORT_OPTION
			// 
			lblTitleWEB_REPORT_OPTION.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblTitleWEB_REPORT_OPTION.Location = new System.Drawing.Point(25, 307);
			lblTitleWEB_REPORT_OPTION.Name = "lblTitleWEB_REPORT_OPTION";
			lblTitleWEB_REPORT_OPTION.Size = new System.Drawing.Size(186, 19);
			lblTitleWEB_REPORT_OPTION.TabIndex = 54;
			lblTitleWEB_REPORT_OPTION.Text = "WebReportオプション";
			lblTitleWEB_REPORT_OPTION.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// FRM_C15_001
			// 
			AutoScaleDimensions = new System.Drawing.SizeF(7.0f, 13.0f);
			ClientSize = new System.Drawing.Size(848, 566);
			Name = "FRM_C15_001";
			StartPosition = System.Windows.Forms.FormStartPosition.Manual;
			pnlFoot.ResumeLayout(false);
			pnlTitle.ResumeLayout(false);
			pnlTitle.PerformLayout();
			pnl1.ResumeLayout(false);
			pnlSentaku.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)FpSpread1).EndInit();
			((System.ComponentModel.ISupportInitialize)SheetView1).EndInit();
			((System.ComponentModel.ISupportInitialize)txtDummy).EndInit();
			((System.ComponentModel.ISupportInitialize)spdMain).EndInit();
			((System.ComponentModel.ISupportInitialize)spdMain_Sheet1).EndInit();
			((System.ComponentModel.ISupportInitialize)txtItiranDate).EndInit();
			((System.ComponentModel.ISupportInitialize)cboItiranCombo).EndInit();
			((System.ComponentModel.ISupportInitialize)txtItiranStr).EndInit();
			((System.ComponentModel.ISupportInitialize)txtItiranNum).EndInit();
			pnlDefault.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)txtItiranMstCd).EndInit();
			pnlKaikei.ResumeLayout(false);
			grpBugyo.ResumeLayout(false);
			pnlBugyoI.ResumeLayout(false);
			pnlBugyoI.PerformLayout();
			((System.ComponentModel.ISupportInitialize)txtBUGYO_I_KETA_DENNO).EndInit();
			((System.ComponentModel.ISupportInitialize)txtBUGYO_I_KETA_KMK_CD).EndInit();
			((System.ComponentModel.ISupportInitialize)txtBUGYO_I_KETA_TORSK_CD).EndInit();
			((System.ComponentModel.ISupportInitialize)txtBUGYO_I_KETA_HJO_CD).EndInit();
			((System.ComponentModel.ISupportInitialize)txtBUGYO_I_KETA_BMN_CD).EndInit();
			Panel1.ResumeLayout(false);
			Panel1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)cboKAIKEI_SOFT).EndInit();
			((System.ComponentModel.ISupportInitialize)cboSIWAKE_HIN_SYU_HOSYO).EndInit();
			((System.ComponentModel.ISupportInitialize)cboSIWAKE_HIN_SYU_KIHON).EndInit();
			((System.ComponentModel.ISupportInitialize)cboTENKIKYOKA_KBN).EndInit();
			((System.ComponentModel.ISupportInitialize)cboAKAKUROTENKI_KBN).EndInit();
			((System.ComponentModel.ISupportInitialize)cboSIWAKE_BMN).EndInit();
			pnlHyoji.ResumeLayout(false);
			pnlHyoji.PerformLayout();
			((System.ComponentModel.ISupportInitialize)cboBTOB_OPTION).EndInit();
			((System.ComponentModel.ISupportInitialize)txtOpelogSaveMo).EndInit();
			((System.ComponentModel.ISupportInitialize)txtFAQ_UserId).EndInit();
			((System.ComponentModel.ISupportInitialize)txtFAQ_VerNo).EndInit();
			((System.ComponentModel.ISupportInitialize)cboFB_HIKI_NYUKIN_OPTION).EndInit();
			((System.ComponentModel.ISupportInitialize)cboOPTION_SIR_KANRI).EndInit();
			((System.ComponentModel.ISupportInitialize)cboHANDY_OPTION).EndInit();
			((System.ComponentModel.ISupportInitialize)cboMIHARAI_OPTION).EndInit();
			((System.ComponentModel.ISupportInitialize)spdHyoji).EndInit();
			((System.ComponentModel.ISupportInitialize)spdHyoji_Sheet1).EndInit();
			pnlSonota.ResumeLayout(false);
			pnlSonota.PerformLayout();
			GroupBox3.ResumeLayout(false);
			GroupBox3.PerformLayout();
			((System.ComponentModel.ISupportInitialize)txtNykNebiDenku_Rm_2).EndInit();
			((System.ComponentModel.ISupportInitialize)txtNykNebiDenku_Rm_1).EndInit();
			GroupBox1.ResumeLayout(false);
			GroupBox1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)txtNykFuriDenku_Rm_2).EndInit();
			((System.ComponentModel.ISupportInitialize)txtNykFuriDenku_Rm_1).EndInit();
			pnlSetumei.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)txtWEB_REPORT_OP_DBUserNm).EndInit();
			((System.ComponentModel.ISupportInitialize)txtWEB_REPORT_OP_DBNm).EndInit();
			((System.ComponentModel.ISupportInitialize)txtWEB_REPORT_OP_ServerNm).EndInit();
			((System.ComponentModel.ISupportInitialize)txtWEB_REPORT_OP_KeiyakuId).EndInit();
			((System.ComponentModel.ISupportInitialize)cboWEB_REPORT_OPTION).EndInit();
			ResumeLayout(false);
		}
	}
}
