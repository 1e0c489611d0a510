using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using MiteRio;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
    [DesignerGenerated()]
    public partial class FRM_M01_001 : MiteRio.FRM_COM01_001
    {
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            var NumberSignDisplayField1 = new GrapeCity.Win.Editors.Fields.NumberSignDisplayField();
            var NumberIntegerPartDisplayField1 = new GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField();
            var CheckBoxCellType1 = new FarPoint.Win.Spread.CellType.CheckBoxCellType();
            var TextCellType1 = new FarPoint.Win.Spread.CellType.TextCellType();
            var NumberCellType1 = new FarPoint.Win.Spread.CellType.NumberCellType();
            var NumberCellType2 = new FarPoint.Win.Spread.CellType.NumberCellType();
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(FRM_M01_001));
            this.Ani_ProgressRev1 = new Ani_ProgressRev();
            this.grpKey = new System.Windows.Forms.GroupBox();
            this.pnlKey = new System.Windows.Forms.Panel();
            this.Button1 = new System.Windows.Forms.Button();
            this.btnKazeiDel = new System.Windows.Forms.Button();
            this.btnKazeiAdd = new System.Windows.Forms.Button();
            this.cboKazei = new Ctl_GcColorCombo(this.components);
            this.Label1 = new System.Windows.Forms.Label();
            this.grpHd = new System.Windows.Forms.GroupBox();
            this.pnlHd = new System.Windows.Forms.Panel();
            this.cboSiyoKbn = new Ctl_GcColorCombo(this.components);
            this.Label27 = new System.Windows.Forms.Label();
            this.cboZeiRitKbn = new Ctl_GcColorCombo(this.components);
            this.Label7 = new System.Windows.Forms.Label();
            this.txtBikou = new Ctl_GcColorText(this.components);
            this.Label6 = new System.Windows.Forms.Label();
            this.cboHukbn = new Ctl_GcColorCombo(this.components);
            this.Label5 = new System.Windows.Forms.Label();
            this.txtDaijinZeikbn = new Ctl_GcColorText(this.components);
            this.txtBugyoIZeikbn = new Ctl_GcColorText(this.components);
            this.txtKazeiRm = new Ctl_GcColorText(this.components);
            this.lblTitle_DaijinZeikbn = new System.Windows.Forms.Label();
            this.lblTitle_BugyoIZeikbn = new System.Windows.Forms.Label();
            this.Label4 = new System.Windows.Forms.Label();
            this.txtKazeiNm = new Ctl_GcColorText(this.components);
            this.Label3 = new System.Windows.Forms.Label();
            this.cboZeibun = new Ctl_GcColorCombo(this.components);
            this.Label2 = new System.Windows.Forms.Label();
            this.pnlSetumei = new System.Windows.Forms.Panel();
            this.lblSetumei = new System.Windows.Forms.Label();
            this.grpBd = new System.Windows.Forms.GroupBox();
            this.pnlBd_Spd = new System.Windows.Forms.Panel();
            this.txtEditorStr_Cd = new Ctl_GcColorText(this.components);
            this.txtEditorYmd = new Ctl_GcColorDate(this.components);
            this.txtEditorNum = new Ctl_GcColorNum(this.components);
            this.txtEditorStr_Nm = new Ctl_GcColorText(this.components);
            this.spd1 = new FarPoint.Win.Spread.FpSpread();
            this.spd1_Main = new FarPoint.Win.Spread.SheetView();
            this.bgwKousin = new System.ComponentModel.BackgroundWorker();
            this.GcShortcut1 = new GrapeCity.Win.Editors.GcShortcut(this.components);
            pnlFoot.SuspendLayout();
            pnlTitle.SuspendLayout();
            this.pnl1.SuspendLayout();
            this.grpKey.SuspendLayout();
            this.pnlKey.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cboKazei)).BeginInit();
            this.grpHd.SuspendLayout();
            this.pnlHd.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cboSiyoKbn)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboZeiRitKbn)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtBikou)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboHukbn)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDaijinZeikbn)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtBugyoIZeikbn)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtKazeiRm)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtKazeiNm)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboZeibun)).BeginInit();
            this.pnlSetumei.SuspendLayout();
            this.grpBd.SuspendLayout();
            this.pnlBd_Spd.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtEditorStr_Cd)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtEditorYmd)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtEditorNum)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtEditorStr_Nm)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.spd1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.spd1_Main)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlFoot
            // 
            this.pnlFoot.Location = new System.Drawing.Point(0, 457);
            this.pnlFoot.Margin = new System.Windows.Forms.Padding(5, 4, 5, 4);
            this.pnlFoot.Size = new System.Drawing.Size(896, 51);
            this.pnlFoot.TabIndex = 3;
            // 
            // btnF5
            // 
            this.btnF5.Text = "更新";
            // 
            // btnF7
            // 
            this.btnF7.Text = "";
            // 
            // btnF11
            // 
            this.btnF11.Text = "";
            // 
            // btnF8
            // 
            this.btnF8.Text = "";
            // 
            // btnF10
            // 
            this.btnF10.Text = "";
            // 
            // btnF9
            // 
            this.btnF9.Text = "";
            // 
            // pnlTitle
            // 
            this.pnlTitle.Controls.Add(this.Ani_ProgressRev1);
            this.pnlTitle.Margin = new System.Windows.Forms.Padding(5, 4, 5, 4);
            this.pnlTitle.Size = new System.Drawing.Size(896, 42);
            this.pnlTitle.TabIndex = 0;
            this.pnlTitle.Controls.SetChildIndex(this.lblFrmTitle, 0);
            this.pnlTitle.Controls.SetChildIndex(this.Ani_ProgressRev1, 0);
            // 
            // lblFrmTitle
            // 
            this.lblFrmTitle.Margin = new System.Windows.Forms.Padding(5, 0, 5, 0);
            this.lblFrmTitle.Size = new System.Drawing.Size(465, 42);
            this.lblFrmTitle.TabIndex = 0;
            this.lblFrmTitle.Text = C_GAMEN_NAME;
            // 
            // pnl1
            // 
            this.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnl1.Controls.Add(this.grpBd);
            this.pnl1.Controls.Add(this.grpHd);
            this.pnl1.Controls.Add(this.grpKey);
            this.pnl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnl1.Location = new System.Drawing.Point(0, 42);
            this.pnl1.Margin = new System.Windows.Forms.Padding(5, 4, 5, 4);
            this.pnl1.Size = new System.Drawing.Size(896, 382);
            this.pnl1.TabIndex = 1;
            // 
            // Ani_ProgressRev1
            // 
            this.Ani_ProgressRev1.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent;
            this.Ani_ProgressRev1.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(128));
            this.Ani_ProgressRev1.Location = new System.Drawing.Point(768, 15);
            this.Ani_ProgressRev1.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Ani_ProgressRev1.Name = "Ani_ProgressRev1";
            this.Ani_ProgressRev1.Size = new System.Drawing.Size(114, 18);
            this.Ani_ProgressRev1.StepInterval = 100;
            this.Ani_ProgressRev1.TabIndex = 1;
            this.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed;
            this.Ani_ProgressRev1.Visible = false;
            // 
            // grpKey
            // 
            this.grpKey.BackColor = System.Drawing.Color.Transparent;
            this.grpKey.Controls.Add(this.pnlKey);
            this.grpKey.Dock = System.Windows.Forms.DockStyle.Top;
            this.grpKey.Location = new System.Drawing.Point(0, 0);
            this.grpKey.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.grpKey.Name = "grpKey";
            this.grpKey.Padding = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.grpKey.Size = new System.Drawing.Size(894, 53);
            this.grpKey.TabIndex = 1;
            this.grpKey.TabStop = false;
            this.grpKey.Text = "課税区分指定";
            // 
            // pnlKey
            // 
            this.pnlKey.Controls.Add(this.Button1);
            this.pnlKey.Controls.Add(this.btnKazeiDel);
            this.pnlKey.Controls.Add(this.btnKazeiAdd);
            this.pnlKey.Controls.Add(this.cboKazei);
            this.pnlKey.Controls.Add(this.Label1);
            this.pnlKey.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlKey.Location = new System.Drawing.Point(3, 21);
            this.pnlKey.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.pnlKey.Name = "pnlKey";
            this.pnlKey.Size = new System.Drawing.Size(888, 28);
            this.pnlKey.TabIndex = 0;
            // 
            // Button1
            // 
            this.Button1.BackColor = System.Drawing.Color.FromArgb(51, 153, 153);
            this.Button1.ForeColor = System.Drawing.Color.White;
            this.Button1.Location = new System.Drawing.Point(377, 2);
            this.Button1.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Button1.Name = "Button1";
            this.Button1.Size = new System.Drawing.Size(86, 28);
            this.Button1.TabIndex = 1;
            this.Button1.Text = "表示";
            this.Button1.UseVisualStyleBackColor = false;
            // 
            // btnKazeiDel
            // 
            this.btnKazeiDel.BackColor = System.Drawing.Color.FromArgb(51, 153, 153);
            this.btnKazeiDel.ForeColor = System.Drawing.Color.White;
            this.btnKazeiDel.Location = new System.Drawing.Point(728, 1);
            this.btnKazeiDel.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.btnKazeiDel.Name = "btnKazeiDel";
            this.btnKazeiDel.Size = new System.Drawing.Size(154, 28);
            this.btnKazeiDel.TabIndex = 3;
            this.btnKazeiDel.Text = "課税区分削除(&D)";
            this.btnKazeiDel.UseVisualStyleBackColor = false;
            // 
            // btnKazeiAdd
            // 
            this.btnKazeiAdd.BackColor = System.Drawing.Color.FromArgb(51, 153, 153);
            this.btnKazeiAdd.ForeColor = System.Drawing.Color.White;
            this.btnKazeiAdd.Location = new System.Drawing.Point(567, 1);
            this.btnKazeiAdd.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.btnKazeiAdd.Name = "btnKazeiAdd";
            this.btnKazeiAdd.Size = new System.Drawing.Size(154, 28);
            this.btnKazeiAdd.TabIndex = 2;
            this.btnKazeiAdd.Text = "課税区分追加(&A)";
            this.btnKazeiAdd.UseVisualStyleBackColor = false;
            // 
            // cboKazei
            // 
            this.cboKazei.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
            this.cboKazei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.cboKazei.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150);
            this.cboKazei.DisabledForeColor = System.Drawing.Color.Black;
            this.cboKazei.DropDown.AllowResize = false;
            this.cboKazei.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboKazei.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.cboKazei.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.cboKazei.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
            this.cboKazei.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black;
            this.cboKazei.ListHeaderPane.Height = 24;
            this.cboKazei.ListHeaderPane.Visible = false;
            this.cboKazei.Location = new System.Drawing.Point(80, 5);
            this.cboKazei.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.cboKazei.Name = "cboKazei";
            this.cboKazei.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
            this.GcShortcut1.SetShortcuts(this.cboKazei, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] {
            System.Windows.Forms.Keys.Space
        }, new object[] {
            this.cboKazei
        }, new string[] {
            "SwitchDropDown"
        }));
            this.cboKazei.Size = new System.Drawing.Size(297, 23);
            this.cboKazei.TabIndex = 0;
            // 
            // Label1
            // 
            this.Label1.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
            this.Label1.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(128));
            this.Label1.ForeColor = System.Drawing.Color.Black;
            this.Label1.Location = new System.Drawing.Point(0, 5);
            this.Label1.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(80, 23);
            this.Label1.TabIndex = 0;
            this.Label1.Text = "課税区分";
            this.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // grpHd
            // 
            this.grpHd.BackColor = System.Drawing.Color.Transparent;
            this.grpHd.Controls.Add(this.pnlHd);
            this.grpHd.Dock = System.Windows.Forms.DockStyle.Top;
            this.grpHd.Location = new System.Drawing.Point(0, 53);
            this.grpHd.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.grpHd.Name = "grpHd";
            this.grpHd.Padding = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.grpHd.Size = new System.Drawing.Size(894, 105);
            this.grpHd.TabIndex = 2;
            this.grpHd.TabStop = false;
            this.grpHd.Text = "基本情報";
            // 
            // pnlHd
            // 
            this.pnlHd.AutoScroll = true;
            this.pnlHd.Controls.Add(this.cboSiyoKbn);
            this.pnlHd.Controls.Add(this.Label27);
            this.pnlHd.Controls.Add(this.cboZeiRitKbn);
            this.pnlHd.Controls.Add(this.Label7);
            this.pnlHd.Controls.Add(this.txtBikou);
            this.pnlHd.Controls.Add(this.Label6);
            this.pnlHd.Controls.Add(this.cboHukbn);
            this.pnlHd.Controls.Add(this.Label5);
            this.pnlHd.Controls.Add(this.txtDaijinZeikbn);
            this.pnlHd.Controls.Add(this.txtBugyoIZeikbn);
            this.pnlHd.Controls.Add(this.txtKazeiRm);
            this.pnlHd.Controls.Add(this.lblTitle_DaijinZeikbn);
            this.pnlHd.Controls.Add(this.lblTitle_BugyoIZeikbn);
            this.pnlHd.Controls.Add(this.Label4);
            this.pnlHd.Controls.Add(this.txtKazeiNm);
            this.pnlHd.Controls.Add(this.Label3);
            this.pnlHd.Controls.Add(this.cboZeibun);
            this.pnlHd.Controls.Add(this.Label2);
            this.pnlHd.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlHd.Location = new System.Drawing.Point(3, 21);
            this.pnlHd.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.pnlHd.Name = "pnlHd";
            this.pnlHd.Size = new System.Drawing.Size(888, 80);
            this.pnlHd.TabIndex = 0;
            // 
            // cboSiyoKbn
            // 
            this.cboSiyoKbn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
            this.cboSiyoKbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.cboSiyoKbn.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150);
            this.cboSiyoKbn.DisabledForeColor = System.Drawing.Color.Black;
            this.cboSiyoKbn.DropDown.AllowResize = false;
            this.cboSiyoKbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboSiyoKbn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.cboSiyoKbn.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.cboSiyoKbn.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
            this.cboSiyoKbn.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black;
            this.cboSiyoKbn.ListHeaderPane.Height = 24;
            this.cboSiyoKbn.ListHeaderPane.Visible = false;
            this.cboSiyoKbn.Location = new System.Drawing.Point(566, 27);
            this.cboSiyoKbn.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.cboSiyoKbn.Name = "cboSiyoKbn";
            this.cboSiyoKbn.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
            this.GcShortcut1.SetShortcuts(this.cboSiyoKbn, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] {
            System.Windows.Forms.Keys.Space
        }, new object[] {
            this.cboSiyoKbn
        }, new string[] {
            "SwitchDropDown"
        }));
            this.cboSiyoKbn.Size = new System.Drawing.Size(114, 23);
            this.cboSiyoKbn.TabIndex = 4;
            // 
            // Label27
            // 
            this.Label27.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
            this.Label27.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(128));
            this.Label27.ForeColor = System.Drawing.Color.Black;
            this.Label27.Location = new System.Drawing.Point(478, 27);
            this.Label27.Name = "Label27";
            this.Label27.Size = new System.Drawing.Size(90, 23);
            this.Label27.TabIndex = 93;
            this.Label27.Text = "使用区分";
            this.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // cboZeiRitKbn
            // 
            this.cboZeiRitKbn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
            this.cboZeiRitKbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.cboZeiRitKbn.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150);
            this.cboZeiRitKbn.DisabledForeColor = System.Drawing.Color.Black;
            this.cboZeiRitKbn.DropDown.AllowResize = false;
            this.cboZeiRitKbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboZeiRitKbn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.cboZeiRitKbn.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.cboZeiRitKbn.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
            this.cboZeiRitKbn.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black;
            this.cboZeiRitKbn.ListHeaderPane.Height = 24;
            this.cboZeiRitKbn.ListHeaderPane.Visible = false;
            this.cboZeiRitKbn.Location = new System.Drawing.Point(341, 1);
            this.cboZeiRitKbn.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.cboZeiRitKbn.Name = "cboZeiRitKbn";
            this.cboZeiRitKbn.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
            this.GcShortcut1.SetShortcuts(this.cboZeiRitKbn, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] {
            System.Windows.Forms.Keys.Space
        }, new object[] {
            this.cboZeiRitKbn
        }, new string[] {
            "SwitchDropDown"
        }));
            this.cboZeiRitKbn.Size = new System.Drawing.Size(97, 23);
            this.cboZeiRitKbn.TabIndex = 1;
            // 
            // Label7
            // 
            this.Label7.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
            this.Label7.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(128));
            this.Label7.ForeColor = System.Drawing.Color.Black;
            this.Label7.Location = new System.Drawing.Point(251, 1);
            this.Label7.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.Label7.Name = "Label7";
            this.Label7.Size = new System.Drawing.Size(89, 23);
            this.Label7.TabIndex = 24;
            this.Label7.Text = "税率区分";
            this.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txtBikou
            // 
            this.txtBikou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
            this.txtBikou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
            this.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtBikou.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150);
            this.txtBikou.DisabledForeColor = System.Drawing.Color.Black;
            this.txtBikou.DropDown.AllowDrop = false;
            this.txtBikou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtBikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtBikou.HighlightText = true;
            this.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtBikou.Location = new System.Drawing.Point(303, 53);
            this.txtBikou.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.txtBikou.MaxLength = 20;
            this.txtBikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtBikou.Name = "txtBikou";
            this.txtBikou.Size = new System.Drawing.Size(171, 23);
            this.txtBikou.TabIndex = 6;
            this.txtBikou.Text = "ＫＫＫＫＱＫＫＫＫＱ";
            // 
            // Label6
            // 
            this.Label6.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
            this.Label6.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(128));
            this.Label6.ForeColor = System.Drawing.Color.Black;
            this.Label6.Location = new System.Drawing.Point(251, 53);
            this.Label6.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.Label6.Name = "Label6";
            this.Label6.Size = new System.Drawing.Size(51, 23);
            this.Label6.TabIndex = 18;
            this.Label6.Text = "備考";
            this.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // cboHukbn
            // 
            this.cboHukbn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
            this.cboHukbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.cboHukbn.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150);
            this.cboHukbn.DisabledForeColor = System.Drawing.Color.Black;
            this.cboHukbn.DropDown.AllowResize = false;
            this.cboHukbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboHukbn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.cboHukbn.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.cboHukbn.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
            this.cboHukbn.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black;
            this.cboHukbn.ListHeaderPane.Height = 24;
            this.cboHukbn.ListHeaderPane.Visible = false;
            this.cboHukbn.Location = new System.Drawing.Point(114, 53);
            this.cboHukbn.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.cboHukbn.Name = "cboHukbn";
            this.cboHukbn.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
            this.GcShortcut1.SetShortcuts(this.cboHukbn, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] {
            System.Windows.Forms.Keys.Space
        }, new object[] {
            this.cboHukbn
        }, new string[] {
            "SwitchDropDown"
        }));
            this.cboHukbn.Size = new System.Drawing.Size(114, 23);
            this.cboHukbn.TabIndex = 5;
            // 
            // Label5
            // 
            this.Label5.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
            this.Label5.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(128));
            this.Label5.ForeColor = System.Drawing.Color.Black;
            this.Label5.Location = new System.Drawing.Point(0, 53);
            this.Label5.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(114, 23);
            this.Label5.TabIndex = 16;
            this.Label5.Text = "仮払仮受区分";
            this.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txtDaijinZeikbn
            // 
            this.txtDaijinZeikbn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
            this.txtDaijinZeikbn.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
            this.txtDaijinZeikbn.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Narrow;
            this.txtDaijinZeikbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtDaijinZeikbn.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150);
            this.txtDaijinZeikbn.DisabledForeColor = System.Drawing.Color.Black;
            this.txtDaijinZeikbn.DropDown.AllowDrop = false;
            this.txtDaijinZeikbn.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtDaijinZeikbn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtDaijinZeikbn.Format = "9";
            this.txtDaijinZeikbn.HighlightText = true;
            this.txtDaijinZeikbn.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtDaijinZeikbn.Location = new System.Drawing.Point(786, 52);
            this.txtDaijinZeikbn.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.txtDaijinZeikbn.MaxLength = 3;
            this.txtDaijinZeikbn.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtDaijinZeikbn.Name = "txtDaijinZeikbn";
            this.txtDaijinZeikbn.Size = new System.Drawing.Size(46, 23);
            this.txtDaijinZeikbn.TabIndex = 8;
            this.txtDaijinZeikbn.Text = "12";
            // 
            // txtBugyoIZeikbn
            // 
            this.txtBugyoIZeikbn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
            this.txtBugyoIZeikbn.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
            this.txtBugyoIZeikbn.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Narrow;
            this.txtBugyoIZeikbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtBugyoIZeikbn.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150);
            this.txtBugyoIZeikbn.DisabledForeColor = System.Drawing.Color.Black;
            this.txtBugyoIZeikbn.DropDown.AllowDrop = false;
            this.txtBugyoIZeikbn.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtBugyoIZeikbn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtBugyoIZeikbn.Format = "9";
            this.txtBugyoIZeikbn.HighlightText = true;
            this.txtBugyoIZeikbn.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtBugyoIZeikbn.Location = new System.Drawing.Point(608, 52);
            this.txtBugyoIZeikbn.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.txtBugyoIZeikbn.MaxLength = 4;
            this.txtBugyoIZeikbn.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtBugyoIZeikbn.Name = "txtBugyoIZeikbn";
            this.txtBugyoIZeikbn.Size = new System.Drawing.Size(46, 23);
            this.txtBugyoIZeikbn.TabIndex = 7;
            this.txtBugyoIZeikbn.Text = "1234";
            // 
            // txtKazeiRm
            // 
            this.txtKazeiRm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
            this.txtKazeiRm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
            this.txtKazeiRm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtKazeiRm.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150);
            this.txtKazeiRm.DisabledForeColor = System.Drawing.Color.Black;
            this.txtKazeiRm.DropDown.AllowDrop = false;
            this.txtKazeiRm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtKazeiRm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtKazeiRm.HighlightText = true;
            this.txtKazeiRm.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtKazeiRm.Location = new System.Drawing.Point(429, 27);
            this.txtKazeiRm.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.txtKazeiRm.MaxLength = 4;
            this.txtKazeiRm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtKazeiRm.Name = "txtKazeiRm";
            this.txtKazeiRm.Size = new System.Drawing.Size(46, 23);
            this.txtKazeiRm.TabIndex = 3;
            this.txtKazeiRm.Text = "ＫＫ";
            // 
            // lblTitle_DaijinZeikbn
            // 
            this.lblTitle_DaijinZeikbn.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
            this.lblTitle_DaijinZeikbn.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(128));
            this.lblTitle_DaijinZeikbn.ForeColor = System.Drawing.Color.Black;
            this.lblTitle_DaijinZeikbn.Location = new System.Drawing.Point(655, 52);
            this.lblTitle_DaijinZeikbn.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblTitle_DaijinZeikbn.Name = "lblTitle_DaijinZeikbn";
            this.lblTitle_DaijinZeikbn.Size = new System.Drawing.Size(130, 23);
            this.lblTitle_DaijinZeikbn.TabIndex = 14;
            this.lblTitle_DaijinZeikbn.Text = "大臣用税区分";
            this.lblTitle_DaijinZeikbn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblTitle_BugyoIZeikbn
            // 
            this.lblTitle_BugyoIZeikbn.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
            this.lblTitle_BugyoIZeikbn.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(128));
            this.lblTitle_BugyoIZeikbn.ForeColor = System.Drawing.Color.Black;
            this.lblTitle_BugyoIZeikbn.Location = new System.Drawing.Point(478, 52);
            this.lblTitle_BugyoIZeikbn.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.lblTitle_BugyoIZeikbn.Name = "lblTitle_BugyoIZeikbn";
            this.lblTitle_BugyoIZeikbn.Size = new System.Drawing.Size(130, 23);
            this.lblTitle_BugyoIZeikbn.TabIndex = 14;
            this.lblTitle_BugyoIZeikbn.Text = "奉行i用税区分";
            this.lblTitle_BugyoIZeikbn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Label4
            // 
            this.Label4.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
            this.Label4.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(128));
            this.Label4.ForeColor = System.Drawing.Color.Black;
            this.Label4.Location = new System.Drawing.Point(377, 27);
            this.Label4.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(51, 23);
            this.Label4.TabIndex = 14;
            this.Label4.Text = "略名";
            this.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txtKazeiNm
            // 
            this.txtKazeiNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
            this.txtKazeiNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
            this.txtKazeiNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtKazeiNm.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150);
            this.txtKazeiNm.DisabledForeColor = System.Drawing.Color.Black;
            this.txtKazeiNm.DropDown.AllowDrop = false;
            this.txtKazeiNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtKazeiNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtKazeiNm.HighlightText = true;
            this.txtKazeiNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
            this.txtKazeiNm.Location = new System.Drawing.Point(114, 27);
            this.txtKazeiNm.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.txtKazeiNm.MaxLength = 30;
            this.txtKazeiNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtKazeiNm.Name = "txtKazeiNm";
            this.txtKazeiNm.Size = new System.Drawing.Size(251, 23);
            this.txtKazeiNm.TabIndex = 2;
            this.txtKazeiNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ";
            // 
            // Label3
            // 
            this.Label3.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
            this.Label3.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(128));
            this.Label3.ForeColor = System.Drawing.Color.Black;
            this.Label3.Location = new System.Drawing.Point(0, 27);
            this.Label3.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(114, 23);
            this.Label3.TabIndex = 12;
            this.Label3.Text = "課税区分名";
            this.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // cboZeibun
            // 
            this.cboZeibun.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
            this.cboZeibun.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.cboZeibun.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150);
            this.cboZeibun.DisabledForeColor = System.Drawing.Color.Black;
            this.cboZeibun.DropDown.AllowResize = false;
            this.cboZeibun.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboZeibun.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.cboZeibun.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.cboZeibun.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(219, 255, 150);
            this.cboZeibun.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black;
            this.cboZeibun.ListHeaderPane.Height = 24;
            this.cboZeibun.ListHeaderPane.Visible = false;
            this.cboZeibun.Location = new System.Drawing.Point(114, 1);
            this.cboZeibun.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.cboZeibun.Name = "cboZeibun";
            this.cboZeibun.Padding = new System.Windows.Forms.Padding(1, 0, 1, 1);
            this.GcShortcut1.SetShortcuts(this.cboZeibun, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] {
            System.Windows.Forms.Keys.Space
        }, new object[] {
            this.cboZeibun
        }, new string[] {
            "SwitchDropDown"
        }));
            this.cboZeibun.Size = new System.Drawing.Size(97, 23);
            this.cboZeibun.TabIndex = 0;
            // 
            // Label2
            // 
            this.Label2.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
            this.Label2.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(128));
            this.Label2.ForeColor = System.Drawing.Color.Black;
            this.Label2.Location = new System.Drawing.Point(0, 1);
            this.Label2.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(114, 23);
            this.Label2.TabIndex = 10;
            this.Label2.Text = "課税区分分類";
            this.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlSetumei
            // 
            this.pnlSetumei.BackColor = System.Drawing.Color.Transparent;
            this.pnlSetumei.Controls.Add(this.lblSetumei);
            this.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlSetumei.Location = new System.Drawing.Point(0, 424);
            this.pnlSetumei.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.pnlSetumei.Name = "pnlSetumei";
            this.pnlSetumei.Size = new System.Drawing.Size(896, 33);
            this.pnlSetumei.TabIndex = 2;
            // 
            // lblSetumei
            // 
            this.lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblSetumei.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(128));
            this.lblSetumei.Location = new System.Drawing.Point(0, 0);
            this.lblSetumei.Name = "lblSetumei";
            this.lblSetumei.Size = new System.Drawing.Size(896, 33);
            this.lblSetumei.TabIndex = 22;
            this.lblSetumei.Text = "項目説明文";
            this.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // grpBd
            // 
            this.grpBd.BackColor = System.Drawing.Color.Transparent;
            this.grpBd.Controls.Add(this.pnlBd_Spd);
            this.grpBd.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpBd.Location = new System.Drawing.Point(0, 158);
            this.grpBd.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.grpBd.Name = "grpBd";
            this.grpBd.Padding = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.grpBd.Size = new System.Drawing.Size(894, 222);
            this.grpBd.TabIndex = 3;
            this.grpBd.TabStop = false;
            this.grpBd.Text = "施行日別税率";
            // 
            // pnlBd_Spd
            // 
            this.pnlBd_Spd.Controls.Add(this.txtEditorStr_Cd);
            this.pnlBd_Spd.Controls.Add(this.txtEditorYmd);
            this.pnlBd_Spd.Controls.Add(this.txtEditorNum);
            this.pnlBd_Spd.Controls.Add(this.txtEditorStr_Nm);
            this.pnlBd_Spd.Controls.Add(this.spd1);
            this.pnlBd_Spd.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlBd_Spd.Location = new System.Drawing.Point(3, 21);
            this.pnlBd_Spd.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.pnlBd_Spd.Name = "pnlBd_Spd";
            this.pnlBd_Spd.Size = new System.Drawing.Size(888, 197);
            this.pnlBd_Spd.TabIndex = 0;
            // 
            // txtEditorStr_Cd
            // 
            this.txtEditorStr_Cd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
            this.txtEditorStr_Cd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
            this.txtEditorStr_Cd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
            this.txtEditorStr_Cd.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtEditorStr_Cd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtEditorStr_Cd.DisabledBackColor = System.Drawing.Color.PaleGreen;
            this.txtEditorStr_Cd.DisabledForeColor = System.Drawing.Color.Black;
            this.txtEditorStr_Cd.DropDown.AllowDrop = false;
            this.txtEditorStr_Cd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtEditorStr_Cd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtEditorStr_Cd.Format = "Aa9";
            this.txtEditorStr_Cd.HighlightText = true;
            this.txtEditorStr_Cd.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtEditorStr_Cd.Location = new System.Drawing.Point(43, 86);
            this.txtEditorStr_Cd.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.txtEditorStr_Cd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtEditorStr_Cd.Name = "txtEditorStr_Cd";
            this.txtEditorStr_Cd.Size = new System.Drawing.Size(70, 23);
            this.txtEditorStr_Cd.TabIndex = 1;
            this.txtEditorStr_Cd.Text = "XXXXQ";
            this.txtEditorStr_Cd.Visible = false;
            // 
            // txtEditorYmd
            // 
            this.txtEditorYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
            this.txtEditorYmd.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtEditorYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter;
            this.txtEditorYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtEditorYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All;
            this.txtEditorYmd.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtEditorYmd.Location = new System.Drawing.Point(399, 86);
            this.txtEditorYmd.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.txtEditorYmd.Name = "txtEditorYmd";
            this.txtEditorYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Restore;
            this.txtEditorYmd.orgMaxValue = "9999/12/31";
            this.txtEditorYmd.orgMinValue = "0001/01/01";
            this.txtEditorYmd.PromptChar = ' ';
            this.GcShortcut1.SetShortcuts(this.txtEditorYmd, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] {
            System.Windows.Forms.Keys.Space
        }, new object[] {
            this.txtEditorYmd
        }, new string[] {
            "SwitchDropDown"
        }));
            this.txtEditorYmd.Size = new System.Drawing.Size(111, 23);
            this.txtEditorYmd.Spin.AllowSpin = false;
            this.txtEditorYmd.Spin.SpinOnKeys = false;
            this.txtEditorYmd.TabIndex = 4;
            this.txtEditorYmd.Value = new System.DateTime(2010, 7, 1, 15, 34, 35, 0);
            this.txtEditorYmd.Visible = false;
            // 
            // txtEditorNum
            // 
            this.txtEditorNum.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
            this.txtEditorNum.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtEditorNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
            this.txtEditorNum.DisabledBackColor = System.Drawing.Color.PaleGreen;
            this.txtEditorNum.DisabledForeColor = System.Drawing.Color.Black;
            NumberIntegerPartDisplayField1.GroupSizes = new int[] { 3, 3, 0 };
            this.txtEditorNum.DisplayFields.AddRange(new GrapeCity.Win.Editors.Fields.NumberDisplayField[] {
            NumberSignDisplayField1,
            NumberIntegerPartDisplayField1
        });
            this.txtEditorNum.Fields.DecimalPart.MaxDigits = 0;
            this.txtEditorNum.Fields.IntegerPart.GroupSizes = new int[] { 3, 3, 0 };
            this.txtEditorNum.Fields.IntegerPart.MaxDigits = 9;
            this.txtEditorNum.Fields.IntegerPart.MinDigits = 1;
            this.txtEditorNum.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtEditorNum.HighlightText = true;
            this.txtEditorNum.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.txtEditorNum.Location = new System.Drawing.Point(255, 86);
            this.txtEditorNum.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.txtEditorNum.Name = "txtEditorNum";
            this.txtEditorNum.orgDisableArrowKeys = true;
            this.txtEditorNum.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Restore;
            this.txtEditorNum.orgMaxValue = new decimal(new int[] { 999999999, 0, 0, 0 });
            this.txtEditorNum.orgMinValue = new decimal(new int[] { 999999999, 0, 0, -2147483648 });
            this.GcShortcut1.SetShortcuts(this.txtEditorNum, new GrapeCity.Win.Editors.ShortcutCollection(new System.Windows.Forms.Keys[] {
            System.Windows.Forms.Keys.Delete
        }, new object[] {
            this.txtEditorNum
        }, new string[] {
            "SetZero"
        }));
            this.txtEditorNum.Size = new System.Drawing.Size(125, 23);
            this.txtEditorNum.Spin.AllowSpin = false;
            this.txtEditorNum.Spin.SpinOnKeys = false;
            this.txtEditorNum.TabIndex = 3;
            this.txtEditorNum.Value = new decimal(new int[] { 999999999, 0, 0, 0 });
            this.txtEditorNum.Visible = false;
            // 
            // txtEditorStr_Nm
            // 
            this.txtEditorStr_Nm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut;
            this.txtEditorStr_Nm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut;
            this.txtEditorStr_Nm.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtEditorStr_Nm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
            this.txtEditorStr_Nm.DisabledBackColor = System.Drawing.Color.PaleGreen;
            this.txtEditorStr_Nm.DisabledForeColor = System.Drawing.Color.Black;
            this.txtEditorStr_Nm.DropDown.AllowDrop = false;
            this.txtEditorStr_Nm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd;
            this.txtEditorStr_Nm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat;
            this.txtEditorStr_Nm.HighlightText = true;
            this.txtEditorStr_Nm.Location = new System.Drawing.Point(129, 86);
            this.txtEditorStr_Nm.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.txtEditorStr_Nm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte;
            this.txtEditorStr_Nm.Name = "txtEditorStr_Nm";
            this.txtEditorStr_Nm.Size = new System.Drawing.Size(115, 23);
            this.txtEditorStr_Nm.TabIndex = 2;
            this.txtEditorStr_Nm.Text = "ＫＫＫＫＱ";
            this.txtEditorStr_Nm.Visible = false;
            // 
            // spd1
            // 
            this.spd1.AccessibleDescription = "spd1, Main, Row 0, Column 0, False";
            this.spd1.AllowUserZoom = false;
            this.spd1.AutoClipboard = false;
            this.spd1.BackColor = System.Drawing.Color.LightSkyBlue;
            this.spd1.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.spd1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.spd1.ImeMode = System.Windows.Forms.ImeMode.Disable;
            this.spd1.Location = new System.Drawing.Point(0, 0);
            this.spd1.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.spd1.Name = "spd1";
            this.spd1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None;
            this.spd1.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] { this.spd1_Main });
            this.spd1.Size = new System.Drawing.Size(888, 197);
            this.spd1.TabIndex = 8;
            this.spd1.SetViewportLeftColumn(0, 0, 3);
            this.spd1.SetActiveViewport(0, 0, -1);
            // 
            // spd1_Main
            // 
            this.spd1_Main.Reset();
            this.spd1_Main.SheetName = "Main";
            this.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
            this.spd1_Main.ColumnCount = 40;
            this.spd1_Main.ColumnHeader.RowCount = 2;
            this.spd1_Main.RowCount = 47;
            this.spd1_Main.ActiveSkin = new FarPoint.Win.Spread.SheetSkin("FKMultiLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(153, 221, 187), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(204, 51, 51), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, false, false, false, false, false, true, false, true, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault");
            this.spd1_Main.Cells.Get(0, 0).CellType = CheckBoxCellType1;
            this.spd1_Main.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.Cells.Get(0, 0).Value = false;
            this.spd1_Main.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Cells.Get(0, 1).CellType = TextCellType1;
            this.spd1_Main.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
            this.spd1_Main.Cells.Get(0, 1).Locked = true;
            this.spd1_Main.Cells.Get(0, 1).ParseFormatString = "n";
            this.spd1_Main.Cells.Get(0, 1).Value = "YYYY/MM/DD ▼";
            NumberCellType1.DecimalPlaces = 0;
            NumberCellType1.MaximumValue = 999999999.0d;
            NumberCellType1.MinimumValue = -999999999.0d;
            NumberCellType1.NegativeRed = true;
            NumberCellType1.Separator = ",";
            NumberCellType1.ShowSeparator = true;
            this.spd1_Main.Cells.Get(0, 2).CellType = NumberCellType1;
            this.spd1_Main.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(0, 2).Value = 999;
            this.spd1_Main.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            NumberCellType2.DecimalPlaces = 0;
            NumberCellType2.MaximumValue = 999999999.0d;
            NumberCellType2.MinimumValue = -999999999.0d;
            NumberCellType2.NegativeRed = true;
            NumberCellType2.Separator = ",";
            NumberCellType2.ShowSeparator = true;
            this.spd1_Main.Cells.Get(0, 3).CellType = NumberCellType2;
            this.spd1_Main.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Cells.Get(0, 3).Value = 999;
            this.spd1_Main.Cells.Get(0, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.spd1_Main.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty;
            this.spd1_Main.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty;
            this.spd1_Main.ColumnFooter.DefaultStyle.Locked = false;
            this.spd1_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault";
            this.spd1_Main.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.spd1_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.spd1_Main.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty;
            this.spd1_Main.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty;
            this.spd1_Main.ColumnFooterSheetCornerStyle.Locked = false;
            this.spd1_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault";
            this.spd1_Main.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 0).RowSpan = 2;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "削除";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 1).RowSpan = 2;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "施行日";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 2).BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
            this.spd1_Main.ColumnHeader.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 2).RowSpan = 2;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "消費税等率(%)";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 3).RowSpan = 2;
            this.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "内地方消費税率(%)";
            this.spd1_Main.ColumnHeader.Cells.Get(0, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 1).Value = " ";
            this.spd1_Main.ColumnHeader.Cells.Get(1, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.ColumnHeader.Cells.Get(1, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
            this.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black;
            this.spd1_Main.ColumnHeader.DefaultStyle.Locked = false;
            this.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault";
            this.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21F;
            this.spd1_Main.ColumnHeader.Rows.Get(1).Height = 21F;
            this.spd1_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Columns.Get(0).Width = 30F;
            this.spd1_Main.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Columns.Get(1).Label = " ";
            this.spd1_Main.Columns.Get(1).Locked = false;
            this.spd1_Main.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Columns.Get(1).Width = 99F;
            this.spd1_Main.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Columns.Get(2).Width = 80F;
            this.spd1_Main.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
            this.spd1_Main.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.Columns.Get(3).Width = 80F;
            this.spd1_Main.DefaultStyle.BackColor = System.Drawing.Color.White;
            this.spd1_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black;
            this.spd1_Main.DefaultStyle.Locked = false;
            this.spd1_Main.DefaultStyle.Parent = "DataAreaDefault";
            this.spd1_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty;
            this.spd1_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty;
            this.spd1_Main.FilterBar.DefaultStyle.Locked = false;
            this.spd1_Main.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced";
            this.spd1_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.spd1_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty;
            this.spd1_Main.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty;
            this.spd1_Main.FilterBarHeaderStyle.Locked = false;
            this.spd1_Main.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced";
            this.spd1_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto;
            this.spd1_Main.FrozenColumnCount = 3;
            this.spd1_Main.Protect = true;
            this.spd1_Main.RowHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.RowHeader.Columns.Default.Resizable = false;
            this.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.spd1_Main.RowHeader.Columns.Get(0).Width = 30F;
            this.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
            this.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black;
            this.spd1_Main.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
            this.spd1_Main.RowHeader.DefaultStyle.Locked = false;
            this.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault";
            this.spd1_Main.RowHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.spd1_Main.Rows.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.spd1_Main.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single;
            this.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
            this.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black;
            this.spd1_Main.SheetCornerStyle.Locked = false;
            this.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault";
            this.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off;
            this.spd1_Main.VisualStyles = FarPoint.Win.VisualStyles.Off;
            // 
            // FRM_M01_001
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(8F, 16F);
            this.ClientSize = new System.Drawing.Size(896, 508);
            this.Controls.Add(this.pnlSetumei);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Margin = new System.Windows.Forms.Padding(5, 4, 5, 4);
            this.MinimumSize = new System.Drawing.Size(506, 457);
            this.Name = "FRM_M01_001";
            this.Text = C_GAMEN_NAME;
            this.Controls.SetChildIndex(this.pnlTitle, 0);
            this.Controls.SetChildIndex(this.pnlFoot, 0);
            this.Controls.SetChildIndex(this.pnlSetumei, 0);
            this.Controls.SetChildIndex(this.pnl1, 0);
            pnlFoot.ResumeLayout(false);
            pnlTitle.ResumeLayout(false);
            pnlTitle.PerformLayout();
            this.pnl1.ResumeLayout(false);
            this.grpKey.ResumeLayout(false);
            this.pnlKey.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.cboKazei)).EndInit();
            this.grpHd.ResumeLayout(false);
            this.pnlHd.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.cboSiyoKbn)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboZeiRitKbn)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtBikou)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboHukbn)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDaijinZeikbn)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtBugyoIZeikbn)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtKazeiRm)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtKazeiNm)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboZeibun)).EndInit();
            this.pnlSetumei.ResumeLayout(false);
            this.grpBd.ResumeLayout(false);
            this.pnlBd_Spd.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.txtEditorStr_Cd)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtEditorYmd)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtEditorNum)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtEditorStr_Nm)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.spd1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.spd1_Main)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
