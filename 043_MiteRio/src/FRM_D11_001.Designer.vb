Partial Public Class FRM_D11_001
    Inherits MiteRio.FRM_COM01_001

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DateMinuteDisplayField1 As GrapeCity.Win.Editors.Fields.DateMinuteDisplayField = New GrapeCity.Win.Editors.Fields.DateMinuteDisplayField()
        Dim DateLiteralDisplayField1 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateHourDisplayField1 As GrapeCity.Win.Editors.Fields.DateHourDisplayField = New GrapeCity.Win.Editors.Fields.DateHourDisplayField()
        Dim DateMinuteField1 As GrapeCity.Win.Editors.Fields.DateMinuteField = New GrapeCity.Win.Editors.Fields.DateMinuteField()
        Dim DateLiteralField1 As GrapeCity.Win.Editors.Fields.DateLiteralField = New GrapeCity.Win.Editors.Fields.DateLiteralField()
        Dim DateHourField1 As GrapeCity.Win.Editors.Fields.DateHourField = New GrapeCity.Win.Editors.Fields.DateHourField()
        Dim ListHeader1 As GrapeCity.Win.Editors.ListHeader = New GrapeCity.Win.Editors.ListHeader()
        Dim ItemTemplate1 As GrapeCity.Win.Editors.ItemTemplate = New GrapeCity.Win.Editors.ItemTemplate()
        Dim ItemTemplate2 As GrapeCity.Win.Editors.ItemTemplate = New GrapeCity.Win.Editors.ItemTemplate()
        Dim CheckBoxCellType1 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType6 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim NumberCellType1 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Dim NumberCellType2 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Dim NumberCellType3 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Dim NumberCellType4 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Dim NumberCellType5 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Dim NumberCellType6 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Dim TextCellType7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CheckBoxCellType2 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim TextCellType8 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim NumberCellType7 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Dim NumberCellType8 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Dim TextCellType9 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType10 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType11 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType12 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType13 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim NumberCellType9 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Dim TextCellType14 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim NumberCellType10 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Dim TextCellType15 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim NumberCellType11 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Dim TextCellType16 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType17 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim NumberCellType12 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Me.Ani_ProgressRev1 = New Ani_ProgressRev()
        Me.grpKey = New System.Windows.Forms.GroupBox()
        Me.pnlKey = New System.Windows.Forms.Panel()
        Me.cboSimeType = New Ctl_GcColorCombo(Me.components)
        Me.lblSimeType_Title = New System.Windows.Forms.Label()
        Me.lblDenpyoSyu = New System.Windows.Forms.Label()
        Me.lblTokskSime = New System.Windows.Forms.Label()
        Me.btnGenkaOnly = New System.Windows.Forms.Button()
        Me.cboTaxProcFl = New Ctl_GcColorCombo(Me.components)
        Me.txtJyuNo = New Ctl_GcColorText(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblJyuNo_Title = New System.Windows.Forms.Label()
        Me.txtTokskCd = New Ctl_GcColorText(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtTokskNm2 = New Ctl_GcColorText(Me.components)
        Me.lblZeiKbn_Title = New System.Windows.Forms.Label()
        Me.lblToksk_Title = New System.Windows.Forms.Label()
        Me.txtDenNo = New Ctl_GcColorText(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblDenNo_Title = New System.Windows.Forms.Label()
        Me.txtTokskNm1 = New Ctl_GcColorText(Me.components)
        Me.txtGenbaNm2 = New Ctl_GcColorText(Me.components)
        Me.txtGenbaNm1 = New Ctl_GcColorText(Me.components)
        Me.txtGenbaCd = New Ctl_GcColorText(Me.components)
        Me.DropDownButton12 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblGenba_Title = New System.Windows.Forms.Label()
        Me.grpHd = New System.Windows.Forms.GroupBox()
        Me.pnlHd = New System.Windows.Forms.Panel()
        Me.pnlHdLine_5 = New System.Windows.Forms.Panel()
        Me.lblMemo = New System.Windows.Forms.Label()
        Me.btnMemo = New System.Windows.Forms.Button()
        Me.txtTekiNm = New Ctl_GcColorText(Me.components)
        Me.txtTekiCd = New Ctl_GcColorText(Me.components)
        Me.DropDownButton6 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblTekiyou_Title = New System.Windows.Forms.Label()
        Me.pnlHdLine_4 = New System.Windows.Forms.Panel()
        Me.txtKenmei = New Ctl_GcColorText(Me.components)
        Me.lblKenmei_Title = New System.Windows.Forms.Label()
        Me.txtTokskTno = New Ctl_GcColorText(Me.components)
        Me.lblTokskTno_Title = New System.Windows.Forms.Label()
        Me.pnlHdLine_3 = New System.Windows.Forms.Panel()
        Me.lblJigyouRm = New System.Windows.Forms.Label()
        Me.lblGotantou_Sama = New System.Windows.Forms.Label()
        Me.lblTanto_Title = New System.Windows.Forms.Label()
        Me.lblJigyou_Title = New System.Windows.Forms.Label()
        Me.txtGotantou = New Ctl_GcColorText(Me.components)
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.txtTanCd = New Ctl_GcColorText(Me.components)
        Me.DropDownButton4 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblGotantou_Title = New System.Windows.Forms.Label()
        Me.pnlHdLine_2 = New System.Windows.Forms.Panel()
        Me.lblDenYmd_Title = New System.Windows.Forms.Label()
        Me.txtDenYmd = New Ctl_GcColorDate(Me.components)
        Me.lblHaitTime_Title = New System.Windows.Forms.Label()
        Me.chkKeijoFl = New Ctl_ColorCheck()
        Me.lblSimeYmd_Title = New System.Windows.Forms.Label()
        Me.txtSimeYmd = New Ctl_GcColorDate(Me.components)
        Me.lblHaitYmd_Title = New System.Windows.Forms.Label()
        Me.txtHaitYmd = New Ctl_GcColorDate(Me.components)
        Me.txtHaitTime = New Ctl_GcColorDate_NoFormat(Me.components)
        Me.pnlHdLine_1 = New System.Windows.Forms.Panel()
        Me.txtTelNo = New Ctl_GcColorText(Me.components)
        Me.lblTelNo_Title = New System.Windows.Forms.Label()
        Me.pnlSetumei = New System.Windows.Forms.Panel()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.grpBd = New System.Windows.Forms.GroupBox()
        Me.pnlBd_Spd = New System.Windows.Forms.Panel()
        Me.cboEditor_KanriNo = New Ctl_GcColorCombo(Me.components)
        Me.btnEditor = New System.Windows.Forms.Button()
        Me.cboEditor_Kazei = New Ctl_GcColorCombo(Me.components)
        Me.cboEditor_HenkKbn = New Ctl_GcColorCombo(Me.components)
        Me.cboEditor_HaitKbn = New Ctl_GcColorCombo(Me.components)
        Me.cboEditor_Syukka = New Ctl_GcColorCombo(Me.components)
        Me.txtEditorStr_Cd = New Ctl_GcColorText(Me.components)
        Me.DropDownButton7 = New GrapeCity.Win.Editors.DropDownButton()
        Me.cboEditor_Tani = New Ctl_GcColorCombo(Me.components)
        Me.cboEditor_Hinsyu = New Ctl_GcColorCombo(Me.components)
        Me.cboEditor_Denku = New Ctl_GcColorCombo(Me.components)
        Me.txtEditorYmd = New Ctl_GcColorDate(Me.components)
        Me.txtEditorNum = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton9 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtEditorStr_Nm = New Ctl_GcColorText(Me.components)
        Me.DropDownButton8 = New GrapeCity.Win.Editors.DropDownButton()
        Me.spd1 = New FarPoint.Win.Spread.FpSpread()
        Me.spd1_Main = New FarPoint.Win.Spread.SheetView()
        Me.pnlBd_Total = New System.Windows.Forms.Panel()
        Me.lblZeiOffSum = New System.Windows.Forms.Label()
        Me.lblZeiOffSum_Title = New System.Windows.Forms.Label()
        Me.lblKihonSum = New System.Windows.Forms.Label()
        Me.lblKihonSum_Title = New System.Windows.Forms.Label()
        Me.lblHosyoSum = New System.Windows.Forms.Label()
        Me.lblHosyoSum_Title = New System.Windows.Forms.Label()
        Me.lblJurSum_Kg = New System.Windows.Forms.Label()
        Me.lblJurSum = New System.Windows.Forms.Label()
        Me.lblJurSum_Title = New System.Windows.Forms.Label()
        Me.lblOtherSum = New System.Windows.Forms.Label()
        Me.lblOtherSum_Title = New System.Windows.Forms.Label()
        Me.lblRentalSum = New System.Windows.Forms.Label()
        Me.lblRentalSum_Title = New System.Windows.Forms.Label()
        Me.txtZeiSum = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton10 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblGokeiKin = New System.Windows.Forms.Label()
        Me.lblGokeiKin_Title = New System.Windows.Forms.Label()
        Me.lblZeiSum_Title = New System.Windows.Forms.Label()
        Me.lblArariRitu = New System.Windows.Forms.Label()
        Me.lblArariRitu_Title = New System.Windows.Forms.Label()
        Me.lblArariGak = New System.Windows.Forms.Label()
        Me.lblArariGak_Title = New System.Windows.Forms.Label()
        Me.bgwKousin = New System.ComponentModel.BackgroundWorker()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.mnuSpd = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRowIns = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRowUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRowDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHint = New System.Windows.Forms.ToolStripMenuItem()
        Me.bgwKick_WithWait = New System.ComponentModel.BackgroundWorker()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.bgwKick_NoWait = New System.ComponentModel.BackgroundWorker()
        Me.pnlSokuden = New System.Windows.Forms.Panel()
        Me.chkSokudenNhn = New Ctl_ColorCheck()
        Me.lblDenpyoInfo = New System.Windows.Forms.Label()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.grpKey.SuspendLayout()
        Me.pnlKey.SuspendLayout()
        CType(Me.cboSimeType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTaxProcFl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskNm2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskNm1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenbaNm2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenbaNm1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenbaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHd.SuspendLayout()
        Me.pnlHd.SuspendLayout()
        Me.pnlHdLine_5.SuspendLayout()
        CType(Me.txtTekiNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTekiCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHdLine_4.SuspendLayout()
        CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskTno, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHdLine_3.SuspendLayout()
        CType(Me.txtGotantou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHdLine_2.SuspendLayout()
        CType(Me.txtDenYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSimeYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHaitYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHaitTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHdLine_1.SuspendLayout()
        CType(Me.txtTelNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSetumei.SuspendLayout()
        Me.grpBd.SuspendLayout()
        Me.pnlBd_Spd.SuspendLayout()
        CType(Me.cboEditor_KanriNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEditor_Kazei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEditor_HenkKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEditor_HaitKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEditor_Syukka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorStr_Cd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEditor_Tani, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEditor_Hinsyu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEditor_Denku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorStr_Nm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBd_Total.SuspendLayout()
        CType(Me.txtZeiSum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuSpd.SuspendLayout()
        Me.pnlSokuden.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Controls.Add(Me.lblDenpyoInfo)
        Me.pnlFoot.Location = New System.Drawing.Point(0, 521)
        Me.pnlFoot.Size = New System.Drawing.Size(1387, 42)
        Me.pnlFoot.TabIndex = 3
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF6, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF7, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF8, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF9, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF10, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF11, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF12, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblF5, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF9, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF10, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.lblDenpyoInfo, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF8, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF11, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF7, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF12, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF6, 0)
        Me.pnlFoot.Controls.SetChildIndex(Me.btnF5, 0)
        '
        'btnF5
        '
        Me.btnF5.Text = "更新"
        '
        'btnF11
        '
        Me.btnF11.Text = "明細拡大"
        '
        'btnF7
        '
        Me.btnF7.Text = "新規"
        '
        'btnF8
        '
        Me.btnF8.Text = "修正"
        '
        'btnF9
        '
        Me.btnF9.Text = "削除"
        '
        'btnF10
        '
        Me.btnF10.Text = "伝票複写"
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.lblMode)
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(1387, 34)
        Me.pnlTitle.TabIndex = 0
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblMode, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.TabIndex = 0
        Me.lblFrmTitle.Text = C_GAMEN_NAME
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.grpBd)
        Me.pnl1.Controls.Add(Me.grpHd)
        Me.pnl1.Controls.Add(Me.grpKey)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(1387, 439)
        Me.pnl1.TabIndex = 1
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(457, 3)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(80, 8)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 1
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'grpKey
        '
        Me.grpKey.BackColor = System.Drawing.Color.Transparent
        Me.grpKey.Controls.Add(Me.pnlKey)
        Me.grpKey.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpKey.Location = New System.Drawing.Point(0, 0)
        Me.grpKey.Name = "grpKey"
        Me.grpKey.Size = New System.Drawing.Size(1385, 64)
        Me.grpKey.TabIndex = 1
        Me.grpKey.TabStop = False
        Me.grpKey.Text = "伝票指定"
        '
        'pnlKey
        '
        Me.pnlKey.Controls.Add(Me.cboSimeType)
        Me.pnlKey.Controls.Add(Me.lblSimeType_Title)
        Me.pnlKey.Controls.Add(Me.lblDenpyoSyu)
        Me.pnlKey.Controls.Add(Me.lblTokskSime)
        Me.pnlKey.Controls.Add(Me.btnGenkaOnly)
        Me.pnlKey.Controls.Add(Me.cboTaxProcFl)
        Me.pnlKey.Controls.Add(Me.txtJyuNo)
        Me.pnlKey.Controls.Add(Me.lblJyuNo_Title)
        Me.pnlKey.Controls.Add(Me.txtTokskCd)
        Me.pnlKey.Controls.Add(Me.txtTokskNm2)
        Me.pnlKey.Controls.Add(Me.lblZeiKbn_Title)
        Me.pnlKey.Controls.Add(Me.lblToksk_Title)
        Me.pnlKey.Controls.Add(Me.txtDenNo)
        Me.pnlKey.Controls.Add(Me.lblDenNo_Title)
        Me.pnlKey.Controls.Add(Me.txtTokskNm1)
        Me.pnlKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlKey.Location = New System.Drawing.Point(3, 16)
        Me.pnlKey.Name = "pnlKey"
        Me.pnlKey.Size = New System.Drawing.Size(1379, 45)
        Me.pnlKey.TabIndex = 0
        '
        'cboSimeType
        '
        Me.cboSimeType.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboSimeType.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboSimeType.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.cboSimeType.DisabledForeColor = System.Drawing.Color.Black
        Me.cboSimeType.DropDown.AllowResize = False
        Me.cboSimeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSimeType.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboSimeType.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboSimeType.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.cboSimeType.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboSimeType.ListHeaderPane.Visible = False
        Me.cboSimeType.Location = New System.Drawing.Point(608, 1)
        Me.cboSimeType.Name = "cboSimeType"
        Me.cboSimeType.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboSimeType.Size = New System.Drawing.Size(75, 19)
        Me.cboSimeType.Spin.Wrap = False
        Me.cboSimeType.TabIndex = 3
        '
        'lblSimeType_Title
        '
        Me.lblSimeType_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblSimeType_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSimeType_Title.Location = New System.Drawing.Point(517, 1)
        Me.lblSimeType_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSimeType_Title.Name = "lblSimeType_Title"
        Me.lblSimeType_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblSimeType_Title.TabIndex = 16
        Me.lblSimeType_Title.Text = "締切形式"
        Me.lblSimeType_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDenpyoSyu
        '
        Me.lblDenpyoSyu.AutoEllipsis = True
        Me.lblDenpyoSyu.AutoSize = True
        Me.lblDenpyoSyu.ForeColor = System.Drawing.Color.Blue
        Me.lblDenpyoSyu.Location = New System.Drawing.Point(832, 25)
        Me.lblDenpyoSyu.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenpyoSyu.MaximumSize = New System.Drawing.Size(430, 17)
        Me.lblDenpyoSyu.Name = "lblDenpyoSyu"
        Me.lblDenpyoSyu.Size = New System.Drawing.Size(63, 13)
        Me.lblDenpyoSyu.TabIndex = 14
        Me.lblDenpyoSyu.Text = "返却伝票"
        Me.lblDenpyoSyu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTokskSime
        '
        Me.lblTokskSime.AutoSize = True
        Me.lblTokskSime.ForeColor = System.Drawing.Color.Black
        Me.lblTokskSime.Location = New System.Drawing.Point(975, 4)
        Me.lblTokskSime.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTokskSime.Name = "lblTokskSime"
        Me.lblTokskSime.Size = New System.Drawing.Size(49, 13)
        Me.lblTokskSime.TabIndex = 14
        Me.lblTokskSime.Text = "XX締め"
        Me.lblTokskSime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnGenkaOnly
        '
        Me.btnGenkaOnly.BackColor = System.Drawing.Color.FromArgb(51, 153, 153)
        Me.btnGenkaOnly.ForeColor = System.Drawing.Color.White
        Me.btnGenkaOnly.Location = New System.Drawing.Point(1049, 18)
        Me.btnGenkaOnly.Name = "btnGenkaOnly"
        Me.btnGenkaOnly.Size = New System.Drawing.Size(110, 21)
        Me.btnGenkaOnly.TabIndex = 13
        Me.btnGenkaOnly.Text = "原価のみ変更"
        Me.btnGenkaOnly.UseVisualStyleBackColor = False
        Me.btnGenkaOnly.Visible = False
        '
        'cboTaxProcFl
        '
        Me.cboTaxProcFl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboTaxProcFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTaxProcFl.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.cboTaxProcFl.DisabledForeColor = System.Drawing.Color.Black
        Me.cboTaxProcFl.DropDown.AllowResize = False
        Me.cboTaxProcFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxProcFl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboTaxProcFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboTaxProcFl.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.cboTaxProcFl.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboTaxProcFl.ListHeaderPane.Visible = False
        Me.cboTaxProcFl.Location = New System.Drawing.Point(841, 1)
        Me.cboTaxProcFl.Name = "cboTaxProcFl"
        Me.cboTaxProcFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTaxProcFl.Size = New System.Drawing.Size(125, 19)
        Me.cboTaxProcFl.Spin.Wrap = False
        Me.cboTaxProcFl.TabIndex = 4
        '
        'txtJyuNo
        '
        Me.txtJyuNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJyuNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtJyuNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtJyuNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJyuNo.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtJyuNo.DisabledForeColor = System.Drawing.Color.Black
        Me.txtJyuNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJyuNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJyuNo.Format = "Aa9"
        Me.txtJyuNo.HighlightText = True
        Me.txtJyuNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJyuNo.Location = New System.Drawing.Point(380, 1)
        Me.txtJyuNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtJyuNo.MaxLength = 9
        Me.txtJyuNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtJyuNo.Name = "txtJyuNo"
        Me.txtJyuNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtJyuNo.Size = New System.Drawing.Size(90, 19)
        Me.txtJyuNo.TabIndex = 1
        Me.txtJyuNo.TabStop = False
        Me.txtJyuNo.Text = "XXXXQXXXX"
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'lblJyuNo_Title
        '
        Me.lblJyuNo_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblJyuNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJyuNo_Title.Location = New System.Drawing.Point(289, 1)
        Me.lblJyuNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJyuNo_Title.Name = "lblJyuNo_Title"
        Me.lblJyuNo_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblJyuNo_Title.TabIndex = 2
        Me.lblJyuNo_Title.Text = "受注No"
        Me.lblJyuNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTokskCd
        '
        Me.txtTokskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskCd.BackColor = System.Drawing.Color.White
        Me.txtTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCd.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtTokskCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTokskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTokskCd.ForeColor = System.Drawing.Color.Black
        Me.txtTokskCd.Format = "Aa9"
        Me.txtTokskCd.HighlightText = True
        Me.txtTokskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCd.Location = New System.Drawing.Point(91, 22)
        Me.txtTokskCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtTokskCd.MaxLength = 14
        Me.txtTokskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskCd.Name = "txtTokskCd"
        Me.txtTokskCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtTokskCd.Size = New System.Drawing.Size(135, 19)
        Me.txtTokskCd.TabIndex = 2
        Me.txtTokskCd.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'txtTokskNm2
        '
        Me.txtTokskNm2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskNm2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskNm2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskNm2.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtTokskNm2.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTokskNm2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskNm2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTokskNm2.HighlightText = True
        Me.txtTokskNm2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTokskNm2.Location = New System.Drawing.Point(517, 22)
        Me.txtTokskNm2.MaxLength = 40
        Me.txtTokskNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskNm2.Name = "txtTokskNm2"
        Me.txtTokskNm2.Size = New System.Drawing.Size(290, 19)
        Me.txtTokskNm2.TabIndex = 6
        Me.txtTokskNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblZeiKbn_Title
        '
        Me.lblZeiKbn_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblZeiKbn_Title.ForeColor = System.Drawing.Color.Black
        Me.lblZeiKbn_Title.Location = New System.Drawing.Point(751, 1)
        Me.lblZeiKbn_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblZeiKbn_Title.Name = "lblZeiKbn_Title"
        Me.lblZeiKbn_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblZeiKbn_Title.TabIndex = 11
        Me.lblZeiKbn_Title.Text = "税処理区分"
        Me.lblZeiKbn_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblToksk_Title
        '
        Me.lblToksk_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblToksk_Title.ForeColor = System.Drawing.Color.Black
        Me.lblToksk_Title.Location = New System.Drawing.Point(0, 22)
        Me.lblToksk_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblToksk_Title.Name = "lblToksk_Title"
        Me.lblToksk_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblToksk_Title.TabIndex = 4
        Me.lblToksk_Title.Text = "得意先"
        Me.lblToksk_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenNo
        '
        Me.txtDenNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtDenNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtDenNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDenNo.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtDenNo.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDenNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenNo.Format = "9"
        Me.txtDenNo.HighlightText = True
        Me.txtDenNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNo.Location = New System.Drawing.Point(91, 1)
        Me.txtDenNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtDenNo.MaxLength = 9
        Me.txtDenNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDenNo.Name = "txtDenNo"
        Me.txtDenNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtDenNo.Size = New System.Drawing.Size(90, 19)
        Me.txtDenNo.TabIndex = 0
        Me.txtDenNo.Text = "999999999"
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'lblDenNo_Title
        '
        Me.lblDenNo_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblDenNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblDenNo_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblDenNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenNo_Title.Name = "lblDenNo_Title"
        Me.lblDenNo_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblDenNo_Title.TabIndex = 0
        Me.lblDenNo_Title.Text = "伝票No"
        Me.lblDenNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTokskNm1
        '
        Me.txtTokskNm1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskNm1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskNm1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskNm1.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtTokskNm1.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTokskNm1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskNm1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTokskNm1.HighlightText = True
        Me.txtTokskNm1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTokskNm1.Location = New System.Drawing.Point(227, 22)
        Me.txtTokskNm1.MaxLength = 40
        Me.txtTokskNm1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskNm1.Name = "txtTokskNm1"
        Me.txtTokskNm1.Size = New System.Drawing.Size(290, 19)
        Me.txtTokskNm1.TabIndex = 5
        Me.txtTokskNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtGenbaNm2
        '
        Me.txtGenbaNm2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtGenbaNm2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtGenbaNm2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaNm2.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtGenbaNm2.DisabledForeColor = System.Drawing.Color.Black
        Me.txtGenbaNm2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGenbaNm2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtGenbaNm2.HighlightText = True
        Me.txtGenbaNm2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGenbaNm2.Location = New System.Drawing.Point(458, 1)
        Me.txtGenbaNm2.MaxLength = 40
        Me.txtGenbaNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGenbaNm2.Name = "txtGenbaNm2"
        Me.txtGenbaNm2.Size = New System.Drawing.Size(290, 19)
        Me.txtGenbaNm2.TabIndex = 2
        Me.txtGenbaNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtGenbaNm1
        '
        Me.txtGenbaNm1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtGenbaNm1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtGenbaNm1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaNm1.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtGenbaNm1.DisabledForeColor = System.Drawing.Color.Black
        Me.txtGenbaNm1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGenbaNm1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtGenbaNm1.HighlightText = True
        Me.txtGenbaNm1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGenbaNm1.Location = New System.Drawing.Point(168, 1)
        Me.txtGenbaNm1.MaxLength = 40
        Me.txtGenbaNm1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGenbaNm1.Name = "txtGenbaNm1"
        Me.txtGenbaNm1.Size = New System.Drawing.Size(290, 19)
        Me.txtGenbaNm1.TabIndex = 1
        Me.txtGenbaNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtGenbaCd
        '
        Me.txtGenbaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtGenbaCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtGenbaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtGenbaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaCd.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtGenbaCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtGenbaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGenbaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtGenbaCd.Format = "Aa9"
        Me.txtGenbaCd.HighlightText = True
        Me.txtGenbaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtGenbaCd.Location = New System.Drawing.Point(91, 1)
        Me.txtGenbaCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtGenbaCd.MaxLength = 6
        Me.txtGenbaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGenbaCd.Name = "txtGenbaCd"
        Me.txtGenbaCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton12})
        Me.txtGenbaCd.Size = New System.Drawing.Size(75, 19)
        Me.txtGenbaCd.TabIndex = 0
        Me.txtGenbaCd.Text = "XXXXQX"
        '
        'DropDownButton12
        '
        Me.DropDownButton12.Name = "DropDownButton12"
        '
        'lblGenba_Title
        '
        Me.lblGenba_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblGenba_Title.ForeColor = System.Drawing.Color.Black
        Me.lblGenba_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblGenba_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGenba_Title.Name = "lblGenba_Title"
        Me.lblGenba_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblGenba_Title.TabIndex = 7
        Me.lblGenba_Title.Text = "現場"
        Me.lblGenba_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpHd
        '
        Me.grpHd.BackColor = System.Drawing.Color.Transparent
        Me.grpHd.Controls.Add(Me.pnlHd)
        Me.grpHd.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpHd.Location = New System.Drawing.Point(0, 64)
        Me.grpHd.Name = "grpHd"
        Me.grpHd.Size = New System.Drawing.Size(1385, 133)
        Me.grpHd.TabIndex = 2
        Me.grpHd.TabStop = False
        Me.grpHd.Text = "基本情報"
        '
        'pnlHd
        '
        Me.pnlHd.AutoScroll = True
        Me.pnlHd.Controls.Add(Me.pnlHdLine_5)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_4)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_3)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_2)
        Me.pnlHd.Controls.Add(Me.pnlHdLine_1)
        Me.pnlHd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHd.Location = New System.Drawing.Point(3, 16)
        Me.pnlHd.Name = "pnlHd"
        Me.pnlHd.Size = New System.Drawing.Size(1379, 114)
        Me.pnlHd.TabIndex = 0
        '
        'pnlHdLine_5
        '
        Me.pnlHdLine_5.Controls.Add(Me.lblMemo)
        Me.pnlHdLine_5.Controls.Add(Me.btnMemo)
        Me.pnlHdLine_5.Controls.Add(Me.txtTekiNm)
        Me.pnlHdLine_5.Controls.Add(Me.txtTekiCd)
        Me.pnlHdLine_5.Controls.Add(Me.lblTekiyou_Title)
        Me.pnlHdLine_5.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_5.Location = New System.Drawing.Point(0, 84)
        Me.pnlHdLine_5.Name = "pnlHdLine_5"
        Me.pnlHdLine_5.Size = New System.Drawing.Size(1379, 21)
        Me.pnlHdLine_5.TabIndex = 4
        '
        'lblMemo
        '
        Me.lblMemo.AutoEllipsis = True
        Me.lblMemo.AutoSize = True
        Me.lblMemo.ForeColor = System.Drawing.Color.Blue
        Me.lblMemo.Location = New System.Drawing.Point(614, 5)
        Me.lblMemo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblMemo.MaximumSize = New System.Drawing.Size(430, 17)
        Me.lblMemo.Name = "lblMemo"
        Me.lblMemo.Size = New System.Drawing.Size(77, 13)
        Me.lblMemo.TabIndex = 14
        Me.lblMemo.Text = "ＫＫＫＫＱ"
        Me.lblMemo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblMemo.Visible = False
        '
        'btnMemo
        '
        Me.btnMemo.BackColor = System.Drawing.Color.FromArgb(51, 153, 153)
        Me.btnMemo.ForeColor = System.Drawing.Color.White
        Me.btnMemo.Location = New System.Drawing.Point(517, 0)
        Me.btnMemo.Name = "btnMemo"
        Me.btnMemo.Size = New System.Drawing.Size(94, 21)
        Me.btnMemo.TabIndex = 2
        Me.btnMemo.Text = "メモ 有"
        Me.btnMemo.UseVisualStyleBackColor = False
        '
        'txtTekiNm
        '
        Me.txtTekiNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTekiNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTekiNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTekiNm.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtTekiNm.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTekiNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTekiNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTekiNm.HighlightText = True
        Me.txtTekiNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTekiNm.Location = New System.Drawing.Point(168, 1)
        Me.txtTekiNm.MaxLength = 40
        Me.txtTekiNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTekiNm.Name = "txtTekiNm"
        Me.txtTekiNm.Size = New System.Drawing.Size(290, 19)
        Me.txtTekiNm.TabIndex = 1
        Me.txtTekiNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtTekiCd
        '
        Me.txtTekiCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTekiCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTekiCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTekiCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTekiCd.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtTekiCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTekiCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTekiCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTekiCd.Format = "Aa9"
        Me.txtTekiCd.HighlightText = True
        Me.txtTekiCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTekiCd.Location = New System.Drawing.Point(91, 1)
        Me.txtTekiCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtTekiCd.MaxLength = 7
        Me.txtTekiCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTekiCd.Name = "txtTekiCd"
        Me.txtTekiCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton6})
        Me.txtTekiCd.Size = New System.Drawing.Size(75, 19)
        Me.txtTekiCd.TabIndex = 0
        Me.txtTekiCd.Text = "XXXXQXX"
        '
        'DropDownButton6
        '
        Me.DropDownButton6.Name = "DropDownButton6"
        '
        'lblTekiyou_Title
        '
        Me.lblTekiyou_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblTekiyou_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTekiyou_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblTekiyou_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTekiyou_Title.Name = "lblTekiyou_Title"
        Me.lblTekiyou_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblTekiyou_Title.TabIndex = 0
        Me.lblTekiyou_Title.Text = "摘要"
        Me.lblTekiyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHdLine_4
        '
        Me.pnlHdLine_4.Controls.Add(Me.txtKenmei)
        Me.pnlHdLine_4.Controls.Add(Me.lblKenmei_Title)
        Me.pnlHdLine_4.Controls.Add(Me.txtTokskTno)
        Me.pnlHdLine_4.Controls.Add(Me.lblTokskTno_Title)
        Me.pnlHdLine_4.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_4.Location = New System.Drawing.Point(0, 63)
        Me.pnlHdLine_4.Name = "pnlHdLine_4"
        Me.pnlHdLine_4.Size = New System.Drawing.Size(1379, 21)
        Me.pnlHdLine_4.TabIndex = 3
        '
        'txtKenmei
        '
        Me.txtKenmei.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKenmei.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtKenmei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKenmei.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtKenmei.DisabledForeColor = System.Drawing.Color.Black
        Me.txtKenmei.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKenmei.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKenmei.HighlightText = True
        Me.txtKenmei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKenmei.Location = New System.Drawing.Point(91, 1)
        Me.txtKenmei.MaxLength = 40
        Me.txtKenmei.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKenmei.Name = "txtKenmei"
        Me.txtKenmei.Size = New System.Drawing.Size(290, 19)
        Me.txtKenmei.TabIndex = 0
        Me.txtKenmei.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblKenmei_Title
        '
        Me.lblKenmei_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblKenmei_Title.ForeColor = System.Drawing.Color.Black
        Me.lblKenmei_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblKenmei_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKenmei_Title.Name = "lblKenmei_Title"
        Me.lblKenmei_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblKenmei_Title.TabIndex = 5
        Me.lblKenmei_Title.Text = "件名"
        Me.lblKenmei_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTokskTno
        '
        Me.txtTokskTno.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskTno.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskTno.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskTno.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskTno.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtTokskTno.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTokskTno.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskTno.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTokskTno.HighlightText = True
        Me.txtTokskTno.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTokskTno.Location = New System.Drawing.Point(607, 1)
        Me.txtTokskTno.MaxLength = 20
        Me.txtTokskTno.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskTno.Name = "txtTokskTno"
        Me.txtTokskTno.Size = New System.Drawing.Size(150, 19)
        Me.txtTokskTno.TabIndex = 1
        Me.txtTokskTno.Text = "XXXXQXXXXQXXXXQXXXXQ"
        '
        'lblTokskTno_Title
        '
        Me.lblTokskTno_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblTokskTno_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTokskTno_Title.Location = New System.Drawing.Point(517, 1)
        Me.lblTokskTno_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTokskTno_Title.Name = "lblTokskTno_Title"
        Me.lblTokskTno_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblTokskTno_Title.TabIndex = 3
        Me.lblTokskTno_Title.Text = "先方注文No"
        Me.lblTokskTno_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHdLine_3
        '
        Me.pnlHdLine_3.Controls.Add(Me.lblJigyouRm)
        Me.pnlHdLine_3.Controls.Add(Me.lblGotantou_Sama)
        Me.pnlHdLine_3.Controls.Add(Me.lblTanto_Title)
        Me.pnlHdLine_3.Controls.Add(Me.lblJigyou_Title)
        Me.pnlHdLine_3.Controls.Add(Me.txtGotantou)
        Me.pnlHdLine_3.Controls.Add(Me.lblTanRm)
        Me.pnlHdLine_3.Controls.Add(Me.txtTanCd)
        Me.pnlHdLine_3.Controls.Add(Me.lblGotantou_Title)
        Me.pnlHdLine_3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_3.Location = New System.Drawing.Point(0, 42)
        Me.pnlHdLine_3.Name = "pnlHdLine_3"
        Me.pnlHdLine_3.Size = New System.Drawing.Size(1379, 21)
        Me.pnlHdLine_3.TabIndex = 2
        '
        'lblJigyouRm
        '
        Me.lblJigyouRm.ForeColor = System.Drawing.Color.Black
        Me.lblJigyouRm.Location = New System.Drawing.Point(381, 1)
        Me.lblJigyouRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJigyouRm.Name = "lblJigyouRm"
        Me.lblJigyouRm.Size = New System.Drawing.Size(80, 19)
        Me.lblJigyouRm.TabIndex = 4
        Me.lblJigyouRm.Text = "ＫＫＫＫＱ"
        Me.lblJigyouRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGotantou_Sama
        '
        Me.lblGotantou_Sama.BackColor = System.Drawing.Color.Transparent
        Me.lblGotantou_Sama.ForeColor = System.Drawing.Color.Black
        Me.lblGotantou_Sama.Location = New System.Drawing.Point(757, 1)
        Me.lblGotantou_Sama.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGotantou_Sama.Name = "lblGotantou_Sama"
        Me.lblGotantou_Sama.Size = New System.Drawing.Size(20, 19)
        Me.lblGotantou_Sama.TabIndex = 7
        Me.lblGotantou_Sama.Text = "様"
        Me.lblGotantou_Sama.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTanto_Title
        '
        Me.lblTanto_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblTanto_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTanto_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblTanto_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanto_Title.Name = "lblTanto_Title"
        Me.lblTanto_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblTanto_Title.TabIndex = 0
        Me.lblTanto_Title.Text = "担当者"
        Me.lblTanto_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJigyou_Title
        '
        Me.lblJigyou_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblJigyou_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJigyou_Title.Location = New System.Drawing.Point(289, 1)
        Me.lblJigyou_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJigyou_Title.Name = "lblJigyou_Title"
        Me.lblJigyou_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblJigyou_Title.TabIndex = 3
        Me.lblJigyou_Title.Text = "事業所"
        Me.lblJigyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtGotantou
        '
        Me.txtGotantou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtGotantou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtGotantou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGotantou.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtGotantou.DisabledForeColor = System.Drawing.Color.Black
        Me.txtGotantou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGotantou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtGotantou.HighlightText = True
        Me.txtGotantou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGotantou.Location = New System.Drawing.Point(607, 1)
        Me.txtGotantou.MaxLength = 20
        Me.txtGotantou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGotantou.Name = "txtGotantou"
        Me.txtGotantou.Size = New System.Drawing.Size(150, 19)
        Me.txtGotantou.TabIndex = 1
        Me.txtGotantou.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblTanRm
        '
        Me.lblTanRm.ForeColor = System.Drawing.Color.Black
        Me.lblTanRm.Location = New System.Drawing.Point(146, 1)
        Me.lblTanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(80, 19)
        Me.lblTanRm.TabIndex = 2
        Me.lblTanRm.Text = "ＫＫＫＫＱ"
        Me.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTanCd
        '
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTanCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtTanCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTanCd.Format = "Aa9"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(91, 1)
        Me.txtTanCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTanCd.Name = "txtTanCd"
        Me.txtTanCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton4})
        Me.txtTanCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTanCd.TabIndex = 0
        Me.txtTanCd.Text = "XXXX"
        '
        'DropDownButton4
        '
        Me.DropDownButton4.Name = "DropDownButton4"
        '
        'lblGotantou_Title
        '
        Me.lblGotantou_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblGotantou_Title.ForeColor = System.Drawing.Color.Black
        Me.lblGotantou_Title.Location = New System.Drawing.Point(517, 1)
        Me.lblGotantou_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGotantou_Title.Name = "lblGotantou_Title"
        Me.lblGotantou_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblGotantou_Title.TabIndex = 5
        Me.lblGotantou_Title.Text = "先方担当者"
        Me.lblGotantou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHdLine_2
        '
        Me.pnlHdLine_2.Controls.Add(Me.lblDenYmd_Title)
        Me.pnlHdLine_2.Controls.Add(Me.txtDenYmd)
        Me.pnlHdLine_2.Controls.Add(Me.lblHaitTime_Title)
        Me.pnlHdLine_2.Controls.Add(Me.chkKeijoFl)
        Me.pnlHdLine_2.Controls.Add(Me.lblSimeYmd_Title)
        Me.pnlHdLine_2.Controls.Add(Me.txtSimeYmd)
        Me.pnlHdLine_2.Controls.Add(Me.lblHaitYmd_Title)
        Me.pnlHdLine_2.Controls.Add(Me.txtHaitYmd)
        Me.pnlHdLine_2.Controls.Add(Me.txtHaitTime)
        Me.pnlHdLine_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_2.Location = New System.Drawing.Point(0, 21)
        Me.pnlHdLine_2.Name = "pnlHdLine_2"
        Me.pnlHdLine_2.Size = New System.Drawing.Size(1379, 21)
        Me.pnlHdLine_2.TabIndex = 1
        '
        'lblDenYmd_Title
        '
        Me.lblDenYmd_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblDenYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblDenYmd_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblDenYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenYmd_Title.Name = "lblDenYmd_Title"
        Me.lblDenYmd_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblDenYmd_Title.TabIndex = 2
        Me.lblDenYmd_Title.Text = "売上日"
        Me.lblDenYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenYmd
        '
        Me.txtDenYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmd.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtDenYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmd.Location = New System.Drawing.Point(91, 1)
        Me.txtDenYmd.Name = "txtDenYmd"
        Me.txtDenYmd.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtDenYmd.orgMaxValue = "9999/12/31"
        Me.txtDenYmd.orgMinValue = "0001/01/01"
        Me.txtDenYmd.PromptChar = " "c
        Me.txtDenYmd.Size = New System.Drawing.Size(120, 19)
        Me.txtDenYmd.TabIndex = 0
        Me.txtDenYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'lblHaitTime_Title
        '
        Me.lblHaitTime_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblHaitTime_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHaitTime_Title.Location = New System.Drawing.Point(751, 1)
        Me.lblHaitTime_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHaitTime_Title.Name = "lblHaitTime_Title"
        Me.lblHaitTime_Title.Size = New System.Drawing.Size(45, 19)
        Me.lblHaitTime_Title.TabIndex = 14
        Me.lblHaitTime_Title.Text = "時刻"
        Me.lblHaitTime_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkKeijoFl
        '
        Me.chkKeijoFl.Location = New System.Drawing.Point(217, 3)
        Me.chkKeijoFl.Name = "chkKeijoFl"
        Me.chkKeijoFl.Size = New System.Drawing.Size(55, 17)
        Me.chkKeijoFl.TabIndex = 0
        Me.chkKeijoFl.Text = "計上"
        Me.chkKeijoFl.UseVisualStyleBackColor = True
        '
        'lblSimeYmd_Title
        '
        Me.lblSimeYmd_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblSimeYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSimeYmd_Title.Location = New System.Drawing.Point(289, 1)
        Me.lblSimeYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSimeYmd_Title.Name = "lblSimeYmd_Title"
        Me.lblSimeYmd_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblSimeYmd_Title.TabIndex = 4
        Me.lblSimeYmd_Title.Text = "請求締日"
        Me.lblSimeYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSimeYmd
        '
        Me.txtSimeYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSimeYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSimeYmd.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtSimeYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSimeYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSimeYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtSimeYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSimeYmd.Location = New System.Drawing.Point(380, 1)
        Me.txtSimeYmd.Name = "txtSimeYmd"
        Me.txtSimeYmd.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtSimeYmd.orgMaxValue = "9999/12/31"
        Me.txtSimeYmd.orgMinValue = "0001/01/01"
        Me.txtSimeYmd.PromptChar = " "c
        Me.txtSimeYmd.Size = New System.Drawing.Size(95, 19)
        Me.txtSimeYmd.TabIndex = 1
        Me.txtSimeYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'lblHaitYmd_Title
        '
        Me.lblHaitYmd_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblHaitYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHaitYmd_Title.Location = New System.Drawing.Point(517, 1)
        Me.lblHaitYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHaitYmd_Title.Name = "lblHaitYmd_Title"
        Me.lblHaitYmd_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblHaitYmd_Title.TabIndex = 12
        Me.lblHaitYmd_Title.Text = "配達日"
        Me.lblHaitYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHaitYmd
        '
        Me.txtHaitYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHaitYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHaitYmd.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtHaitYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHaitYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHaitYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtHaitYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHaitYmd.Location = New System.Drawing.Point(607, 1)
        Me.txtHaitYmd.Name = "txtHaitYmd"
        Me.txtHaitYmd.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtHaitYmd.orgMaxValue = "9999/12/31"
        Me.txtHaitYmd.orgMinValue = "0001/01/01"
        Me.txtHaitYmd.PromptChar = " "c
        Me.txtHaitYmd.Size = New System.Drawing.Size(120, 19)
        Me.txtHaitYmd.TabIndex = 2
        Me.txtHaitYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'txtHaitTime
        '
        Me.txtHaitTime.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHaitTime.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHaitTime.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtHaitTime.DisabledForeColor = System.Drawing.Color.Black
        DateHourDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField1.Text = ":"
        DateMinuteDisplayField1.ShowLeadingZero = True
        Me.txtHaitTime.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateHourDisplayField1, DateLiteralDisplayField1, DateMinuteDisplayField1})
        Me.txtHaitTime.DropDown.AllowDrop = False
        DateLiteralField1.Text = ":"
        Me.txtHaitTime.Fields.AddRange(New GrapeCity.Win.Editors.Fields.DateField() {DateHourField1, DateLiteralField1, DateMinuteField1})
        Me.txtHaitTime.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHaitTime.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtHaitTime.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHaitTime.Location = New System.Drawing.Point(796, 1)
        Me.txtHaitTime.Name = "txtHaitTime"
        Me.txtHaitTime.orgDisableArrowKeys = False
        Me.txtHaitTime.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtHaitTime.orgMaxValue = "9999/12/31"
        Me.txtHaitTime.orgMinValue = "0001/01/01"
        Me.txtHaitTime.PromptChar = " "c
        Me.GcShortcut1.SetShortcuts(Me.txtHaitTime, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.F5, (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter)}, New Object() {Me.txtHaitTime, Me.txtHaitTime, Me.txtHaitTime}, New String() {"ShortcutClear", "SetNow", "ApplyRecommendedValue"}))
        Me.txtHaitTime.Size = New System.Drawing.Size(50, 19)
        Me.txtHaitTime.TabIndex = 3
        Me.txtHaitTime.Value = New Date(2011, 4, 18, 22, 46, 6, 0)
        '
        'pnlHdLine_1
        '
        Me.pnlHdLine_1.Controls.Add(Me.txtTelNo)
        Me.pnlHdLine_1.Controls.Add(Me.lblTelNo_Title)
        Me.pnlHdLine_1.Controls.Add(Me.txtGenbaNm2)
        Me.pnlHdLine_1.Controls.Add(Me.txtGenbaNm1)
        Me.pnlHdLine_1.Controls.Add(Me.txtGenbaCd)
        Me.pnlHdLine_1.Controls.Add(Me.lblGenba_Title)
        Me.pnlHdLine_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHdLine_1.Location = New System.Drawing.Point(0, 0)
        Me.pnlHdLine_1.Name = "pnlHdLine_1"
        Me.pnlHdLine_1.Size = New System.Drawing.Size(1379, 21)
        Me.pnlHdLine_1.TabIndex = 0
        '
        'txtTelNo
        '
        Me.txtTelNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTelNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTelNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTelNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTelNo.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtTelNo.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTelNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTelNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTelNo.HighlightText = True
        Me.txtTelNo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTelNo.Location = New System.Drawing.Point(796, 1)
        Me.txtTelNo.MaxLength = 15
        Me.txtTelNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTelNo.Name = "txtTelNo"
        Me.txtTelNo.Size = New System.Drawing.Size(115, 19)
        Me.txtTelNo.TabIndex = 3
        Me.txtTelNo.Text = "XXXXQXXXXQXXXXQ"
        '
        'lblTelNo_Title
        '
        Me.lblTelNo_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblTelNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTelNo_Title.Location = New System.Drawing.Point(751, 1)
        Me.lblTelNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTelNo_Title.Name = "lblTelNo_Title"
        Me.lblTelNo_Title.Size = New System.Drawing.Size(45, 19)
        Me.lblTelNo_Title.TabIndex = 4
        Me.lblTelNo_Title.Text = "TEL"
        Me.lblTelNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlSetumei
        '
        Me.pnlSetumei.BackColor = System.Drawing.Color.Transparent
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 473)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(1387, 27)
        Me.pnlSetumei.TabIndex = 2
        '
        'lblSetumei
        '
        Me.lblSetumei.Location = New System.Drawing.Point(4, 2)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(1387, 26)
        Me.lblSetumei.TabIndex = 22
        Me.lblSetumei.Text = "項目説明文" & vbCrLf & "a"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpBd
        '
        Me.grpBd.BackColor = System.Drawing.Color.Transparent
        Me.grpBd.Controls.Add(Me.pnlBd_Spd)
        Me.grpBd.Controls.Add(Me.pnlBd_Total)
        Me.grpBd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBd.Location = New System.Drawing.Point(0, 197)
        Me.grpBd.Name = "grpBd"
        Me.grpBd.Size = New System.Drawing.Size(1385, 240)
        Me.grpBd.TabIndex = 3
        Me.grpBd.TabStop = False
        Me.grpBd.Text = "明細情報"
        '
        'pnlBd_Spd
        '
        Me.pnlBd_Spd.Controls.Add(Me.cboEditor_KanriNo)
        Me.pnlBd_Spd.Controls.Add(Me.btnEditor)
        Me.pnlBd_Spd.Controls.Add(Me.cboEditor_Kazei)
        Me.pnlBd_Spd.Controls.Add(Me.cboEditor_HenkKbn)
        Me.pnlBd_Spd.Controls.Add(Me.cboEditor_HaitKbn)
        Me.pnlBd_Spd.Controls.Add(Me.cboEditor_Syukka)
        Me.pnlBd_Spd.Controls.Add(Me.txtEditorStr_Cd)
        Me.pnlBd_Spd.Controls.Add(Me.cboEditor_Tani)
        Me.pnlBd_Spd.Controls.Add(Me.cboEditor_Hinsyu)
        Me.pnlBd_Spd.Controls.Add(Me.cboEditor_Denku)
        Me.pnlBd_Spd.Controls.Add(Me.txtEditorYmd)
        Me.pnlBd_Spd.Controls.Add(Me.txtEditorNum)
        Me.pnlBd_Spd.Controls.Add(Me.txtEditorStr_Nm)
        Me.pnlBd_Spd.Controls.Add(Me.spd1)
        Me.pnlBd_Spd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBd_Spd.Location = New System.Drawing.Point(3, 16)
        Me.pnlBd_Spd.Name = "pnlBd_Spd"
        Me.pnlBd_Spd.Size = New System.Drawing.Size(1379, 181)
        Me.pnlBd_Spd.TabIndex = 1
        '
        'cboEditor_KanriNo
        '
        Me.cboEditor_KanriNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboEditor_KanriNo.AutoSelect = True
        Me.cboEditor_KanriNo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboEditor_KanriNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboEditor_KanriNo.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.cboEditor_KanriNo.DisabledForeColor = System.Drawing.Color.Black
        Me.cboEditor_KanriNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboEditor_KanriNo.HighlightText = True
        Me.cboEditor_KanriNo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboEditor_KanriNo.ListDefaultColumn.AutoWidth = True
        ListHeader1.BackColor = System.Drawing.Color.FromArgb(180, 214, 115)
        ListHeader1.Text = "Column"
        Me.cboEditor_KanriNo.ListDefaultColumn.Header = ListHeader1
        Me.cboEditor_KanriNo.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.cboEditor_KanriNo.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboEditor_KanriNo.ListGridLines.HorizontalLines = New GrapeCity.Win.Editors.Line(CType(6, GrapeCity.Win.Editors.LineStyle), System.Drawing.Color.FromArgb(162, 194, 102))
        Me.cboEditor_KanriNo.ListGridLines.VerticalLines = New GrapeCity.Win.Editors.Line(CType(6, GrapeCity.Win.Editors.LineStyle), System.Drawing.Color.FromArgb(162, 194, 102))
        Me.cboEditor_KanriNo.ListHeaderPane.BackColor = System.Drawing.Color.Gainsboro
        ItemTemplate1.BackColor = System.Drawing.Color.FromArgb(241, 254, 201)
        ItemTemplate2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cboEditor_KanriNo.ListItemTemplates.Add(ItemTemplate1)
        Me.cboEditor_KanriNo.ListItemTemplates.Add(ItemTemplate2)
        Me.cboEditor_KanriNo.ListSelectedItemStyle.BackColor = System.Drawing.Color.FromArgb(159, 201, 207)
        Me.cboEditor_KanriNo.Location = New System.Drawing.Point(457, 94)
        Me.cboEditor_KanriNo.Name = "cboEditor_KanriNo"
        Me.cboEditor_KanriNo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboEditor_KanriNo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter)}, New Object() {Me.cboEditor_KanriNo, Me.cboEditor_KanriNo}, New String() {"ShortcutClear", "ApplyRecommendedValue"}))
        Me.cboEditor_KanriNo.Size = New System.Drawing.Size(120, 19)
        Me.cboEditor_KanriNo.Spin.AllowSpin = False
        Me.cboEditor_KanriNo.Spin.SpinOnKeys = False
        Me.cboEditor_KanriNo.Spin.SpinOnWheel = False
        Me.cboEditor_KanriNo.Spin.Wrap = False
        Me.cboEditor_KanriNo.TabIndex = 100
        Me.cboEditor_KanriNo.Text = "KanriNo"
        Me.cboEditor_KanriNo.Visible = False
        '
        'btnEditor
        '
        Me.btnEditor.BackColor = System.Drawing.Color.FromArgb(51, 153, 153)
        Me.btnEditor.ForeColor = System.Drawing.Color.White
        Me.btnEditor.Location = New System.Drawing.Point(1095, 50)
        Me.btnEditor.Name = "btnEditor"
        Me.btnEditor.Size = New System.Drawing.Size(50, 22)
        Me.btnEditor.TabIndex = 13
        Me.btnEditor.Text = "有"
        Me.btnEditor.UseVisualStyleBackColor = False
        Me.btnEditor.Visible = False
        '
        'cboEditor_Kazei
        '
        Me.cboEditor_Kazei.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboEditor_Kazei.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboEditor_Kazei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboEditor_Kazei.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.cboEditor_Kazei.DisabledForeColor = System.Drawing.Color.Black
        Me.cboEditor_Kazei.DropDown.AllowResize = False
        Me.cboEditor_Kazei.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEditor_Kazei.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboEditor_Kazei.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboEditor_Kazei.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_Kazei.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboEditor_Kazei.ListHeaderPane.Visible = False
        Me.cboEditor_Kazei.Location = New System.Drawing.Point(1031, 51)
        Me.cboEditor_Kazei.Name = "cboEditor_Kazei"
        Me.cboEditor_Kazei.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboEditor_Kazei.Size = New System.Drawing.Size(58, 19)
        Me.cboEditor_Kazei.Spin.AllowSpin = False
        Me.cboEditor_Kazei.Spin.SpinOnKeys = False
        Me.cboEditor_Kazei.Spin.Wrap = False
        Me.cboEditor_Kazei.TabIndex = 12
        Me.cboEditor_Kazei.Visible = False
        '
        'cboEditor_HenkKbn
        '
        Me.cboEditor_HenkKbn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboEditor_HenkKbn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboEditor_HenkKbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboEditor_HenkKbn.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.cboEditor_HenkKbn.DisabledForeColor = System.Drawing.Color.Black
        Me.cboEditor_HenkKbn.DropDown.AllowResize = False
        Me.cboEditor_HenkKbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEditor_HenkKbn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboEditor_HenkKbn.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboEditor_HenkKbn.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_HenkKbn.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboEditor_HenkKbn.ListHeaderPane.Visible = False
        Me.cboEditor_HenkKbn.Location = New System.Drawing.Point(967, 51)
        Me.cboEditor_HenkKbn.Name = "cboEditor_HenkKbn"
        Me.cboEditor_HenkKbn.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboEditor_HenkKbn.Size = New System.Drawing.Size(58, 19)
        Me.cboEditor_HenkKbn.Spin.AllowSpin = False
        Me.cboEditor_HenkKbn.Spin.SpinOnKeys = False
        Me.cboEditor_HenkKbn.Spin.Wrap = False
        Me.cboEditor_HenkKbn.TabIndex = 11
        Me.cboEditor_HenkKbn.Visible = False
        '
        'cboEditor_HaitKbn
        '
        Me.cboEditor_HaitKbn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboEditor_HaitKbn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboEditor_HaitKbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboEditor_HaitKbn.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.cboEditor_HaitKbn.DisabledForeColor = System.Drawing.Color.Black
        Me.cboEditor_HaitKbn.DropDown.AllowResize = False
        Me.cboEditor_HaitKbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEditor_HaitKbn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboEditor_HaitKbn.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboEditor_HaitKbn.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_HaitKbn.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboEditor_HaitKbn.ListHeaderPane.Visible = False
        Me.cboEditor_HaitKbn.Location = New System.Drawing.Point(903, 51)
        Me.cboEditor_HaitKbn.Name = "cboEditor_HaitKbn"
        Me.cboEditor_HaitKbn.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboEditor_HaitKbn.Size = New System.Drawing.Size(58, 19)
        Me.cboEditor_HaitKbn.Spin.AllowSpin = False
        Me.cboEditor_HaitKbn.Spin.SpinOnKeys = False
        Me.cboEditor_HaitKbn.Spin.Wrap = False
        Me.cboEditor_HaitKbn.TabIndex = 10
        Me.cboEditor_HaitKbn.Visible = False
        '
        'cboEditor_Syukka
        '
        Me.cboEditor_Syukka.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboEditor_Syukka.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboEditor_Syukka.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboEditor_Syukka.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.cboEditor_Syukka.DisabledForeColor = System.Drawing.Color.Black
        Me.cboEditor_Syukka.DropDown.AllowResize = False
        Me.cboEditor_Syukka.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEditor_Syukka.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboEditor_Syukka.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboEditor_Syukka.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_Syukka.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboEditor_Syukka.ListHeaderPane.Visible = False
        Me.cboEditor_Syukka.Location = New System.Drawing.Point(706, 50)
        Me.cboEditor_Syukka.Name = "cboEditor_Syukka"
        Me.cboEditor_Syukka.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboEditor_Syukka.Size = New System.Drawing.Size(58, 19)
        Me.cboEditor_Syukka.Spin.AllowSpin = False
        Me.cboEditor_Syukka.TabIndex = 7
        Me.cboEditor_Syukka.Visible = False
        '
        'txtEditorStr_Cd
        '
        Me.txtEditorStr_Cd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEditorStr_Cd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtEditorStr_Cd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtEditorStr_Cd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorStr_Cd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEditorStr_Cd.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtEditorStr_Cd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorStr_Cd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtEditorStr_Cd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtEditorStr_Cd.Format = "Aa9"
        Me.txtEditorStr_Cd.HighlightText = True
        Me.txtEditorStr_Cd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorStr_Cd.Location = New System.Drawing.Point(160, 50)
        Me.txtEditorStr_Cd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtEditorStr_Cd.Name = "txtEditorStr_Cd"
        Me.txtEditorStr_Cd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton7})
        Me.txtEditorStr_Cd.Size = New System.Drawing.Size(61, 19)
        Me.txtEditorStr_Cd.TabIndex = 1
        Me.txtEditorStr_Cd.Text = "XXXXQ"
        Me.txtEditorStr_Cd.Visible = False
        '
        'DropDownButton7
        '
        Me.DropDownButton7.Name = "DropDownButton7"
        '
        'cboEditor_Tani
        '
        Me.cboEditor_Tani.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboEditor_Tani.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboEditor_Tani.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboEditor_Tani.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.cboEditor_Tani.DisabledForeColor = System.Drawing.Color.Black
        Me.cboEditor_Tani.DropDown.AllowResize = False
        Me.cboEditor_Tani.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboEditor_Tani.HighlightText = True
        Me.cboEditor_Tani.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.cboEditor_Tani.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_Tani.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboEditor_Tani.ListHeaderPane.Visible = False
        Me.cboEditor_Tani.Location = New System.Drawing.Point(835, 50)
        Me.cboEditor_Tani.Name = "cboEditor_Tani"
        Me.cboEditor_Tani.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboEditor_Tani.Size = New System.Drawing.Size(50, 19)
        Me.cboEditor_Tani.Spin.AllowSpin = False
        Me.cboEditor_Tani.TabIndex = 9
        Me.cboEditor_Tani.Text = "ＫＫ"
        Me.cboEditor_Tani.Visible = False
        '
        'cboEditor_Hinsyu
        '
        Me.cboEditor_Hinsyu.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboEditor_Hinsyu.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboEditor_Hinsyu.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboEditor_Hinsyu.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.cboEditor_Hinsyu.DisabledForeColor = System.Drawing.Color.Black
        Me.cboEditor_Hinsyu.DropDown.AllowResize = False
        Me.cboEditor_Hinsyu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEditor_Hinsyu.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboEditor_Hinsyu.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboEditor_Hinsyu.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_Hinsyu.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboEditor_Hinsyu.ListHeaderPane.Visible = False
        Me.cboEditor_Hinsyu.Location = New System.Drawing.Point(771, 50)
        Me.cboEditor_Hinsyu.Name = "cboEditor_Hinsyu"
        Me.cboEditor_Hinsyu.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboEditor_Hinsyu.Size = New System.Drawing.Size(58, 19)
        Me.cboEditor_Hinsyu.Spin.AllowSpin = False
        Me.cboEditor_Hinsyu.TabIndex = 8
        Me.cboEditor_Hinsyu.Visible = False
        '
        'cboEditor_Denku
        '
        Me.cboEditor_Denku.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboEditor_Denku.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboEditor_Denku.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboEditor_Denku.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.cboEditor_Denku.DisabledForeColor = System.Drawing.Color.Black
        Me.cboEditor_Denku.DropDown.AllowResize = False
        Me.cboEditor_Denku.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEditor_Denku.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboEditor_Denku.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboEditor_Denku.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_Denku.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboEditor_Denku.ListHeaderPane.Visible = False
        Me.cboEditor_Denku.Location = New System.Drawing.Point(633, 50)
        Me.cboEditor_Denku.Name = "cboEditor_Denku"
        Me.cboEditor_Denku.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboEditor_Denku.Size = New System.Drawing.Size(58, 19)
        Me.cboEditor_Denku.Spin.AllowSpin = False
        Me.cboEditor_Denku.TabIndex = 6
        Me.cboEditor_Denku.Visible = False
        '
        'txtEditorYmd
        '
        Me.txtEditorYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEditorYmd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtEditorYmd.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtEditorYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtEditorYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtEditorYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorYmd.Location = New System.Drawing.Point(471, 50)
        Me.txtEditorYmd.Name = "txtEditorYmd"
        Me.txtEditorYmd.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtEditorYmd.orgMaxValue = "9999/12/31"
        Me.txtEditorYmd.orgMinValue = "0001/01/01"
        Me.txtEditorYmd.PromptChar = " "c
        Me.txtEditorYmd.Size = New System.Drawing.Size(97, 19)
        Me.txtEditorYmd.Spin.AllowSpin = False
        Me.txtEditorYmd.TabIndex = 4
        Me.txtEditorYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        Me.txtEditorYmd.Visible = False
        '
        'txtEditorNum
        '
        Me.txtEditorNum.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEditorNum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtEditorNum.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtEditorNum.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorNum.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtEditorNum.HighlightText = True
        Me.txtEditorNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorNum.Location = New System.Drawing.Point(345, 50)
        Me.txtEditorNum.Name = "txtEditorNum"
        Me.txtEditorNum.orgDisableArrowKeys = True
        Me.txtEditorNum.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtEditorNum.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtEditorNum.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtEditorNum.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton9})
        Me.txtEditorNum.Size = New System.Drawing.Size(109, 19)
        Me.txtEditorNum.Spin.AllowSpin = False
        Me.txtEditorNum.TabIndex = 3
        Me.txtEditorNum.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtEditorNum.Visible = False
        '
        'DropDownButton9
        '
        Me.DropDownButton9.Name = "DropDownButton9"
        '
        'txtEditorStr_Nm
        '
        Me.txtEditorStr_Nm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEditorStr_Nm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtEditorStr_Nm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorStr_Nm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEditorStr_Nm.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtEditorStr_Nm.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorStr_Nm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtEditorStr_Nm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtEditorStr_Nm.HighlightText = True
        Me.txtEditorStr_Nm.Location = New System.Drawing.Point(235, 50)
        Me.txtEditorStr_Nm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtEditorStr_Nm.Name = "txtEditorStr_Nm"
        Me.txtEditorStr_Nm.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton8})
        Me.txtEditorStr_Nm.Size = New System.Drawing.Size(101, 19)
        Me.txtEditorStr_Nm.TabIndex = 2
        Me.txtEditorStr_Nm.Text = "ＫＫＫＫＱ"
        Me.txtEditorStr_Nm.Visible = False
        '
        'DropDownButton8
        '
        Me.DropDownButton8.Name = "DropDownButton8"
        '
        'spd1
        '
        Me.spd1.AccessibleDescription = "spd1, Main, Row 0, Column 0"
        Me.spd1.AllowUserZoom = False
        Me.spd1.AutoClipboard = False
        Me.spd1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spd1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spd1.Location = New System.Drawing.Point(0, 0)
        Me.spd1.Name = "spd1"
        Me.spd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
        Me.spd1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Main})
        Me.spd1.Size = New System.Drawing.Size(1379, 181)
        Me.spd1.TabIndex = 99
        Me.spd1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1.SetViewportLeftColumn(0, 0, 4)
        Me.spd1.SetActiveViewport(0, 0, -1)
        '
        'spd1_Main
        '
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Main"
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Main.ColumnCount = 56
        Me.spd1_Main.ColumnHeader.RowCount = 2
        Me.spd1_Main.RowCount = 48
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKMultiLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(153, 221, 187), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(204, 51, 51), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).CellType = CheckBoxCellType1
        Me.spd1_Main.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 0).RowSpan = 2
        Me.spd1_Main.Cells.Get(0, 0).Value = False
        Me.spd1_Main.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 1).CellType = TextCellType1
        Me.spd1_Main.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 1).Locked = True
        Me.spd1_Main.Cells.Get(0, 1).Value = "ＫＫＫ ▼"
        Me.spd1_Main.Cells.Get(0, 2).CellType = TextCellType2
        Me.spd1_Main.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 2).Value = "XXXXQXXXXQXXXX ▼"
        Me.spd1_Main.Cells.Get(0, 3).CellType = TextCellType3
        Me.spd1_Main.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 3).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 4).CellType = TextCellType4
        Me.spd1_Main.Cells.Get(0, 4).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 4).Value = "ＫＫＫＫＫ ▼"
        Me.spd1_Main.Cells.Get(0, 5).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.spd1_Main.Cells.Get(0, 6).CellType = TextCellType5
        Me.spd1_Main.Cells.Get(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 6).Value = "ＫＫＫＫ ▼"
        Me.spd1_Main.Cells.Get(0, 7).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.spd1_Main.Cells.Get(0, 7).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 7).Value = "YYYY/MM/DD"
        Me.spd1_Main.Cells.Get(0, 8).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.spd1_Main.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 8).Value = "YYYY/MM/DD"
        Me.spd1_Main.Cells.Get(0, 9).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.spd1_Main.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 9).Value = "～"
        Me.spd1_Main.Cells.Get(0, 10).CellType = TextCellType6
        Me.spd1_Main.Cells.Get(0, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 10).Value = "ＫＫ ▼"
        Me.spd1_Main.Cells.Get(0, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 11).Value = 999
        NumberCellType1.DecimalPlaces = 4
        NumberCellType1.ShowSeparator = True
        Me.spd1_Main.Cells.Get(0, 12).CellType = NumberCellType1
        Me.spd1_Main.Cells.Get(0, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 12).Value = 9999999.9999R
        NumberCellType2.DecimalPlaces = 0
        NumberCellType2.ShowSeparator = True
        Me.spd1_Main.Cells.Get(0, 13).CellType = NumberCellType2
        Me.spd1_Main.Cells.Get(0, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 13).Value = 999999999
        NumberCellType3.DecimalPlaces = 4
        NumberCellType3.ShowSeparator = True
        Me.spd1_Main.Cells.Get(0, 14).CellType = NumberCellType3
        Me.spd1_Main.Cells.Get(0, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 14).Value = 9999999.9999R
        NumberCellType4.DecimalPlaces = 0
        NumberCellType4.ShowSeparator = True
        Me.spd1_Main.Cells.Get(0, 15).CellType = NumberCellType4
        Me.spd1_Main.Cells.Get(0, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 15).Value = 999999999
        NumberCellType5.DecimalPlaces = 4
        NumberCellType5.ShowSeparator = True
        Me.spd1_Main.Cells.Get(0, 16).CellType = NumberCellType5
        Me.spd1_Main.Cells.Get(0, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 16).Value = 9999999.9999R
        NumberCellType6.DecimalPlaces = 0
        NumberCellType6.ShowSeparator = True
        Me.spd1_Main.Cells.Get(0, 17).CellType = NumberCellType6
        Me.spd1_Main.Cells.Get(0, 17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 17).Value = 999999999
        Me.spd1_Main.Cells.Get(0, 18).CellType = TextCellType7
        Me.spd1_Main.Cells.Get(0, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 18).Value = "ＫＫＫＫＱＫＫＫＫＱ ▼"
        Me.spd1_Main.Cells.Get(0, 19).CellType = CheckBoxCellType2
        Me.spd1_Main.Cells.Get(0, 19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 19).Value = False
        Me.spd1_Main.Cells.Get(0, 19).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 20).CellType = TextCellType8
        Me.spd1_Main.Cells.Get(0, 20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(0, 20).Value = "ＫＫ ▼"
        Me.spd1_Main.Cells.Get(0, 21).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.spd1_Main.Cells.Get(0, 21).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(0, 21).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 21).Value = "YYYY/MM/DD"
        Me.spd1_Main.Cells.Get(0, 22).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.spd1_Main.Cells.Get(0, 22).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 22).Value = "YYYY/MM/DD"
        Me.spd1_Main.Cells.Get(0, 23).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.spd1_Main.Cells.Get(0, 23).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 23).Value = "～"
        Me.spd1_Main.Cells.Get(0, 24).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 24).RowSpan = 2
        Me.spd1_Main.Cells.Get(0, 24).Value = 999
        Me.spd1_Main.Cells.Get(0, 25).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.spd1_Main.Cells.Get(0, 25).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 25).Value = "YYYY/MM/DD"
        Me.spd1_Main.Cells.Get(0, 26).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.spd1_Main.Cells.Get(0, 26).ParseFormatString = "n"
        Me.spd1_Main.Cells.Get(0, 26).Value = 999999
        NumberCellType7.DecimalPlaces = 0
        NumberCellType7.ShowSeparator = True
        Me.spd1_Main.Cells.Get(0, 27).CellType = NumberCellType7
        Me.spd1_Main.Cells.Get(0, 27).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 27).Value = 999999999
        NumberCellType8.DecimalPlaces = 0
        NumberCellType8.ShowSeparator = True
        Me.spd1_Main.Cells.Get(0, 28).CellType = NumberCellType8
        Me.spd1_Main.Cells.Get(0, 28).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 28).Value = 999999999
        Me.spd1_Main.Cells.Get(1, 1).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(1, 1).CellType = TextCellType9
        Me.spd1_Main.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 1).Locked = True
        Me.spd1_Main.Cells.Get(1, 1).Value = "ＫＫ ▼"
        Me.spd1_Main.Cells.Get(1, 2).CellType = TextCellType10
        Me.spd1_Main.Cells.Get(1, 2).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(1, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(1, 2).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(1, 4).CellType = TextCellType11
        Me.spd1_Main.Cells.Get(1, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 4).Locked = True
        Me.spd1_Main.Cells.Get(1, 4).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(1, 5).CellType = TextCellType12
        Me.spd1_Main.Cells.Get(1, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(1, 5).Value = "ＫＫ ▼"
        Me.spd1_Main.Cells.Get(1, 6).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.spd1_Main.Cells.Get(1, 7).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.spd1_Main.Cells.Get(1, 8).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.spd1_Main.Cells.Get(1, 8).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(1, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 8).Value = "YYYY/MM/DD"
        Me.spd1_Main.Cells.Get(1, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 10).Value = "有"
        Me.spd1_Main.Cells.Get(1, 10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 11).Value = 999
        Me.spd1_Main.Cells.Get(1, 12).CellType = TextCellType13
        Me.spd1_Main.Cells.Get(1, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 12).Value = "9,999,999.9999 ▼"
        NumberCellType9.DecimalPlaces = 0
        NumberCellType9.MaximumValue = 99999999999.99R
        NumberCellType9.MinimumValue = -99999999999.99R
        NumberCellType9.ShowSeparator = True
        Me.spd1_Main.Cells.Get(1, 13).CellType = NumberCellType9
        Me.spd1_Main.Cells.Get(1, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 13).Value = 99999999999.0R
        Me.spd1_Main.Cells.Get(1, 14).CellType = TextCellType14
        Me.spd1_Main.Cells.Get(1, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 14).Value = "9,999,999.9999"
        NumberCellType10.DecimalPlaces = 0
        NumberCellType10.MaximumValue = 99999999999.99R
        NumberCellType10.MinimumValue = -99999999999.99R
        NumberCellType10.ShowSeparator = True
        Me.spd1_Main.Cells.Get(1, 15).CellType = NumberCellType10
        Me.spd1_Main.Cells.Get(1, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 15).Value = 99999999999.0R
        Me.spd1_Main.Cells.Get(1, 16).CellType = TextCellType15
        Me.spd1_Main.Cells.Get(1, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 16).Value = "9,999,999.9999 ▼"
        NumberCellType11.DecimalPlaces = 0
        NumberCellType11.MaximumValue = 99999999999.99R
        NumberCellType11.MinimumValue = -99999999999.99R
        NumberCellType11.ShowSeparator = True
        Me.spd1_Main.Cells.Get(1, 17).CellType = NumberCellType11
        Me.spd1_Main.Cells.Get(1, 17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 17).Value = 99999999999.0R
        Me.spd1_Main.Cells.Get(1, 18).CellType = TextCellType16
        Me.spd1_Main.Cells.Get(1, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(1, 18).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(1, 19).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.spd1_Main.Cells.Get(1, 19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 19).Value = "済"
        Me.spd1_Main.Cells.Get(1, 19).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 20).CellType = TextCellType17
        Me.spd1_Main.Cells.Get(1, 20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Cells.Get(1, 20).Value = "ＫＫ ▼"
        Me.spd1_Main.Cells.Get(1, 21).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.spd1_Main.Cells.Get(1, 22).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.spd1_Main.Cells.Get(1, 22).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(1, 22).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 22).Value = "YYYY/MM/DD"
        Me.spd1_Main.Cells.Get(1, 24).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 24).Value = 999
        Me.spd1_Main.Cells.Get(1, 25).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.spd1_Main.Cells.Get(1, 25).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 25).Value = "YYYY/MM/DD"
        Me.spd1_Main.Cells.Get(1, 26).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.spd1_Main.Cells.Get(1, 26).Value = 999999
        Me.spd1_Main.Cells.Get(1, 27).BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        NumberCellType12.DecimalPlaces = 0
        NumberCellType12.ShowSeparator = True
        Me.spd1_Main.Cells.Get(1, 28).CellType = NumberCellType12
        Me.spd1_Main.Cells.Get(1, 28).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 28).Value = 999999999
        Me.spd1_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Locked = False
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "削除"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "伝区"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "商品コード"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "型番・規格"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "倉庫"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = " "
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "種別"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).ColumnSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).Value = "請求期間"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "受注期間"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).Value = "配区"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).Value = "月数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).Value = "原単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 13).Value = "売上原価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).Value = "基本料原単"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 15).Value = "基本料原価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 16).Value = "補償料原単"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 17).Value = "補償料原価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 17).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 18).Value = "仕入先"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 19).Value = "ﾏｰｸ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 19).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 20).Value = "税区分"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 20).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 21).ColumnSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 21).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 21).Value = "補償料請求期間"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 22).Value = "受注期間"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 24).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 24).Value = "補償料日数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 25).Value = "月極切替日"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 26).Value = "出庫時距離(km)"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 27).Value = "消費税"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 28).Value = "基本料消費税"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 1).Value = "出荷"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 2).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 2).Value = "品名"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 4).BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 4).Value = "数量"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 5).Value = "単位"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 6).Value = " "
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 10).Value = "休止"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 11).Value = "日数"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 12).Value = "単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 13).Value = "売上金額"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 14).Value = "基本料単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 15).Value = "基本料金額"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 16).Value = "補償料単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 17).Value = "補償料金額"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 17).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 18).Value = "備考"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 19).Value = "返却"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 19).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 20).Value = "補税区分"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 20).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 24).Value = " "
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 25).Value = "開始日応当日"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 26).Value = "入庫時距離(km)"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 27).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 28).Value = "補償料消費税"
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spd1_Main.ColumnHeader.Rows.Get(1).Height = 21.0!
        Me.spd1_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(0).Width = 30.0!
        Me.spd1_Main.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(1).Label = "出荷"
        Me.spd1_Main.Columns.Get(1).Locked = False
        Me.spd1_Main.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(1).Width = 65.0!
        Me.spd1_Main.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(2).Label = "品名"
        Me.spd1_Main.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(2).Width = 140.0!
        Me.spd1_Main.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(3).Width = 150.0!
        Me.spd1_Main.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Label = "数量"
        Me.spd1_Main.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Width = 45.0!
        Me.spd1_Main.Columns.Get(5).Label = "単位"
        Me.spd1_Main.Columns.Get(5).Width = 55.0!
        Me.spd1_Main.Columns.Get(6).Label = " "
        Me.spd1_Main.Columns.Get(6).Width = 85.0!
        Me.spd1_Main.Columns.Get(7).Width = 25.0!
        Me.spd1_Main.Columns.Get(9).Width = 26.0!
        Me.spd1_Main.Columns.Get(10).Label = "休止"
        Me.spd1_Main.Columns.Get(10).Width = 55.0!
        Me.spd1_Main.Columns.Get(11).Label = "日数"
        Me.spd1_Main.Columns.Get(11).Width = 50.0!
        Me.spd1_Main.Columns.Get(12).Label = "単価"
        Me.spd1_Main.Columns.Get(12).Width = 90.0!
        Me.spd1_Main.Columns.Get(13).Label = "売上金額"
        Me.spd1_Main.Columns.Get(13).Width = 110.0!
        Me.spd1_Main.Columns.Get(14).Label = "基本料単価"
        Me.spd1_Main.Columns.Get(14).Width = 90.0!
        Me.spd1_Main.Columns.Get(15).Label = "基本料金額"
        Me.spd1_Main.Columns.Get(15).Width = 110.0!
        Me.spd1_Main.Columns.Get(16).Label = "補償料単価"
        Me.spd1_Main.Columns.Get(16).Width = 90.0!
        Me.spd1_Main.Columns.Get(17).Label = "補償料金額"
        Me.spd1_Main.Columns.Get(17).Width = 110.0!
        Me.spd1_Main.Columns.Get(18).Label = "備考"
        Me.spd1_Main.Columns.Get(18).Width = 250.0!
        Me.spd1_Main.Columns.Get(19).Label = "返却"
        Me.spd1_Main.Columns.Get(19).Width = 37.0!
        Me.spd1_Main.Columns.Get(20).Label = "補税区分"
        Me.spd1_Main.Columns.Get(20).Width = 72.0!
        Me.spd1_Main.Columns.Get(21).Width = 25.0!
        Me.spd1_Main.Columns.Get(23).Width = 26.0!
        Me.spd1_Main.Columns.Get(24).Label = " "
        Me.spd1_Main.Columns.Get(24).Width = 50.0!
        Me.spd1_Main.Columns.Get(25).Label = "開始日応当日"
        Me.spd1_Main.Columns.Get(25).Width = 88.0!
        Me.spd1_Main.Columns.Get(26).Label = "入庫時距離(km)"
        Me.spd1_Main.Columns.Get(26).Width = 127.0!
        Me.spd1_Main.Columns.Get(27).Label = "　"
        Me.spd1_Main.Columns.Get(27).Width = 100.0!
        Me.spd1_Main.Columns.Get(28).Label = "補償料消費税"
        Me.spd1_Main.Columns.Get(28).Width = 100.0!
        Me.spd1_Main.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spd1_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.DefaultStyle.Locked = False
        Me.spd1_Main.DefaultStyle.Parent = "DataAreaDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBar.DefaultStyle.Locked = False
        Me.spd1_Main.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spd1_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBarHeaderStyle.Locked = False
        Me.spd1_Main.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spd1_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.FrozenColumnCount = 4
        Me.spd1_Main.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spd1_Main.Protect = True
        Me.spd1_Main.RowHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.RowHeader.Cells.Get(0, 0).RowSpan = 2
        Me.spd1_Main.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.Columns.Get(0).Width = 36.0!
        Me.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.RowHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.Rows.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Rows.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.SelectionBackColor = System.Drawing.Color.FromArgb(204, 51, 51)
        Me.spd1_Main.SelectionForeColor = System.Drawing.Color.White
        Me.spd1_Main.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        '
        'pnlBd_Total
        '
        Me.pnlBd_Total.BackColor = System.Drawing.Color.Transparent
        Me.pnlBd_Total.Controls.Add(Me.lblZeiOffSum)
        Me.pnlBd_Total.Controls.Add(Me.lblZeiOffSum_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblKihonSum)
        Me.pnlBd_Total.Controls.Add(Me.lblKihonSum_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblHosyoSum)
        Me.pnlBd_Total.Controls.Add(Me.lblHosyoSum_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblJurSum_Kg)
        Me.pnlBd_Total.Controls.Add(Me.lblJurSum)
        Me.pnlBd_Total.Controls.Add(Me.lblJurSum_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblOtherSum)
        Me.pnlBd_Total.Controls.Add(Me.lblOtherSum_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblRentalSum)
        Me.pnlBd_Total.Controls.Add(Me.lblRentalSum_Title)
        Me.pnlBd_Total.Controls.Add(Me.txtZeiSum)
        Me.pnlBd_Total.Controls.Add(Me.lblGokeiKin)
        Me.pnlBd_Total.Controls.Add(Me.lblGokeiKin_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblZeiSum_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblArariRitu)
        Me.pnlBd_Total.Controls.Add(Me.lblArariRitu_Title)
        Me.pnlBd_Total.Controls.Add(Me.lblArariGak)
        Me.pnlBd_Total.Controls.Add(Me.lblArariGak_Title)
        Me.pnlBd_Total.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBd_Total.Location = New System.Drawing.Point(3, 197)
        Me.pnlBd_Total.Name = "pnlBd_Total"
        Me.pnlBd_Total.Size = New System.Drawing.Size(1379, 40)
        Me.pnlBd_Total.TabIndex = 2
        '
        'lblZeiOffSum
        '
        Me.lblZeiOffSum.BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.lblZeiOffSum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblZeiOffSum.ForeColor = System.Drawing.Color.Black
        Me.lblZeiOffSum.Location = New System.Drawing.Point(600, 20)
        Me.lblZeiOffSum.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblZeiOffSum.Name = "lblZeiOffSum"
        Me.lblZeiOffSum.Size = New System.Drawing.Size(110, 19)
        Me.lblZeiOffSum.TabIndex = 37
        Me.lblZeiOffSum.Text = "99,999,999,999"
        Me.lblZeiOffSum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblZeiOffSum_Title
        '
        Me.lblZeiOffSum_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblZeiOffSum_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblZeiOffSum_Title.ForeColor = System.Drawing.Color.Black
        Me.lblZeiOffSum_Title.Location = New System.Drawing.Point(600, 1)
        Me.lblZeiOffSum_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblZeiOffSum_Title.Name = "lblZeiOffSum_Title"
        Me.lblZeiOffSum_Title.Size = New System.Drawing.Size(110, 19)
        Me.lblZeiOffSum_Title.TabIndex = 36
        Me.lblZeiOffSum_Title.Text = "税抜合計"
        Me.lblZeiOffSum_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKihonSum
        '
        Me.lblKihonSum.BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.lblKihonSum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKihonSum.ForeColor = System.Drawing.Color.Black
        Me.lblKihonSum.Location = New System.Drawing.Point(380, 20)
        Me.lblKihonSum.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblKihonSum.Name = "lblKihonSum"
        Me.lblKihonSum.Size = New System.Drawing.Size(110, 19)
        Me.lblKihonSum.TabIndex = 35
        Me.lblKihonSum.Text = "99,999,999,999"
        Me.lblKihonSum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblKihonSum_Title
        '
        Me.lblKihonSum_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblKihonSum_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKihonSum_Title.ForeColor = System.Drawing.Color.Black
        Me.lblKihonSum_Title.Location = New System.Drawing.Point(380, 1)
        Me.lblKihonSum_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblKihonSum_Title.Name = "lblKihonSum_Title"
        Me.lblKihonSum_Title.Size = New System.Drawing.Size(110, 19)
        Me.lblKihonSum_Title.TabIndex = 34
        Me.lblKihonSum_Title.Text = "基本料合計"
        Me.lblKihonSum_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHosyoSum
        '
        Me.lblHosyoSum.BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.lblHosyoSum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHosyoSum.ForeColor = System.Drawing.Color.Black
        Me.lblHosyoSum.Location = New System.Drawing.Point(490, 20)
        Me.lblHosyoSum.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblHosyoSum.Name = "lblHosyoSum"
        Me.lblHosyoSum.Size = New System.Drawing.Size(110, 19)
        Me.lblHosyoSum.TabIndex = 33
        Me.lblHosyoSum.Text = "99,999,999,999"
        Me.lblHosyoSum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHosyoSum_Title
        '
        Me.lblHosyoSum_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblHosyoSum_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHosyoSum_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHosyoSum_Title.Location = New System.Drawing.Point(490, 1)
        Me.lblHosyoSum_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblHosyoSum_Title.Name = "lblHosyoSum_Title"
        Me.lblHosyoSum_Title.Size = New System.Drawing.Size(110, 19)
        Me.lblHosyoSum_Title.TabIndex = 32
        Me.lblHosyoSum_Title.Text = "補償料合計"
        Me.lblHosyoSum_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJurSum_Kg
        '
        Me.lblJurSum_Kg.BackColor = System.Drawing.Color.Transparent
        Me.lblJurSum_Kg.ForeColor = System.Drawing.Color.Black
        Me.lblJurSum_Kg.Location = New System.Drawing.Point(1010, 20)
        Me.lblJurSum_Kg.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJurSum_Kg.Name = "lblJurSum_Kg"
        Me.lblJurSum_Kg.Size = New System.Drawing.Size(25, 19)
        Me.lblJurSum_Kg.TabIndex = 31
        Me.lblJurSum_Kg.Text = "Kg"
        Me.lblJurSum_Kg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblJurSum
        '
        Me.lblJurSum.BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.lblJurSum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblJurSum.ForeColor = System.Drawing.Color.Black
        Me.lblJurSum.Location = New System.Drawing.Point(930, 20)
        Me.lblJurSum.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblJurSum.Name = "lblJurSum"
        Me.lblJurSum.Size = New System.Drawing.Size(80, 19)
        Me.lblJurSum.TabIndex = 30
        Me.lblJurSum.Text = "99,999.99"
        Me.lblJurSum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblJurSum_Title
        '
        Me.lblJurSum_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblJurSum_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblJurSum_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJurSum_Title.Location = New System.Drawing.Point(930, 1)
        Me.lblJurSum_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblJurSum_Title.Name = "lblJurSum_Title"
        Me.lblJurSum_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblJurSum_Title.TabIndex = 29
        Me.lblJurSum_Title.Text = "総重量"
        Me.lblJurSum_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOtherSum
        '
        Me.lblOtherSum.BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.lblOtherSum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOtherSum.ForeColor = System.Drawing.Color.Black
        Me.lblOtherSum.Location = New System.Drawing.Point(270, 20)
        Me.lblOtherSum.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblOtherSum.Name = "lblOtherSum"
        Me.lblOtherSum.Size = New System.Drawing.Size(110, 19)
        Me.lblOtherSum.TabIndex = 28
        Me.lblOtherSum.Text = "99,999,999,999"
        Me.lblOtherSum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOtherSum_Title
        '
        Me.lblOtherSum_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblOtherSum_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOtherSum_Title.ForeColor = System.Drawing.Color.Black
        Me.lblOtherSum_Title.Location = New System.Drawing.Point(270, 1)
        Me.lblOtherSum_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblOtherSum_Title.Name = "lblOtherSum_Title"
        Me.lblOtherSum_Title.Size = New System.Drawing.Size(110, 19)
        Me.lblOtherSum_Title.TabIndex = 27
        Me.lblOtherSum_Title.Text = "その他計"
        Me.lblOtherSum_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRentalSum
        '
        Me.lblRentalSum.BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.lblRentalSum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRentalSum.ForeColor = System.Drawing.Color.Black
        Me.lblRentalSum.Location = New System.Drawing.Point(160, 20)
        Me.lblRentalSum.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblRentalSum.Name = "lblRentalSum"
        Me.lblRentalSum.Size = New System.Drawing.Size(110, 19)
        Me.lblRentalSum.TabIndex = 24
        Me.lblRentalSum.Text = "99,999,999,999"
        Me.lblRentalSum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRentalSum_Title
        '
        Me.lblRentalSum_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblRentalSum_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRentalSum_Title.ForeColor = System.Drawing.Color.Black
        Me.lblRentalSum_Title.Location = New System.Drawing.Point(160, 1)
        Me.lblRentalSum_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblRentalSum_Title.Name = "lblRentalSum_Title"
        Me.lblRentalSum_Title.Size = New System.Drawing.Size(110, 19)
        Me.lblRentalSum_Title.TabIndex = 23
        Me.lblRentalSum_Title.Text = "レンタル計"
        Me.lblRentalSum_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtZeiSum
        '
        Me.txtZeiSum.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtZeiSum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtZeiSum.DisabledBackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.txtZeiSum.DisabledForeColor = System.Drawing.Color.Black
        Me.txtZeiSum.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtZeiSum.HighlightText = True
        Me.txtZeiSum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZeiSum.Location = New System.Drawing.Point(710, 20)
        Me.txtZeiSum.Name = "txtZeiSum"
        Me.txtZeiSum.orgDisableArrowKeys = False
        Me.txtZeiSum.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtZeiSum.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtZeiSum.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtZeiSum.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton10})
        Me.txtZeiSum.Size = New System.Drawing.Size(110, 19)
        Me.txtZeiSum.Spin.Wrap = False
        Me.txtZeiSum.TabIndex = 13
        Me.txtZeiSum.Value = New Decimal(New Integer() {99999999, 0, 0, 0})
        '
        'DropDownButton10
        '
        Me.DropDownButton10.Name = "DropDownButton10"
        '
        'lblGokeiKin
        '
        Me.lblGokeiKin.BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.lblGokeiKin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGokeiKin.ForeColor = System.Drawing.Color.Black
        Me.lblGokeiKin.Location = New System.Drawing.Point(820, 20)
        Me.lblGokeiKin.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblGokeiKin.Name = "lblGokeiKin"
        Me.lblGokeiKin.Size = New System.Drawing.Size(110, 19)
        Me.lblGokeiKin.TabIndex = 15
        Me.lblGokeiKin.Text = "99,999,999,999"
        Me.lblGokeiKin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGokeiKin_Title
        '
        Me.lblGokeiKin_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblGokeiKin_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGokeiKin_Title.ForeColor = System.Drawing.Color.Black
        Me.lblGokeiKin_Title.Location = New System.Drawing.Point(820, 1)
        Me.lblGokeiKin_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblGokeiKin_Title.Name = "lblGokeiKin_Title"
        Me.lblGokeiKin_Title.Size = New System.Drawing.Size(110, 19)
        Me.lblGokeiKin_Title.TabIndex = 14
        Me.lblGokeiKin_Title.Text = "合計金額"
        Me.lblGokeiKin_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblZeiSum_Title
        '
        Me.lblZeiSum_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblZeiSum_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblZeiSum_Title.ForeColor = System.Drawing.Color.Black
        Me.lblZeiSum_Title.Location = New System.Drawing.Point(710, 1)
        Me.lblZeiSum_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblZeiSum_Title.Name = "lblZeiSum_Title"
        Me.lblZeiSum_Title.Size = New System.Drawing.Size(110, 19)
        Me.lblZeiSum_Title.TabIndex = 12
        Me.lblZeiSum_Title.Text = "外税計"
        Me.lblZeiSum_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblArariRitu
        '
        Me.lblArariRitu.BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.lblArariRitu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblArariRitu.ForeColor = System.Drawing.Color.Black
        Me.lblArariRitu.Location = New System.Drawing.Point(110, 20)
        Me.lblArariRitu.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblArariRitu.Name = "lblArariRitu"
        Me.lblArariRitu.Size = New System.Drawing.Size(40, 19)
        Me.lblArariRitu.TabIndex = 9
        Me.lblArariRitu.Text = "999%"
        Me.lblArariRitu.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblArariRitu_Title
        '
        Me.lblArariRitu_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblArariRitu_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblArariRitu_Title.ForeColor = System.Drawing.Color.Black
        Me.lblArariRitu_Title.Location = New System.Drawing.Point(110, 1)
        Me.lblArariRitu_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblArariRitu_Title.Name = "lblArariRitu_Title"
        Me.lblArariRitu_Title.Size = New System.Drawing.Size(40, 19)
        Me.lblArariRitu_Title.TabIndex = 8
        Me.lblArariRitu_Title.Text = "率"
        Me.lblArariRitu_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblArariGak
        '
        Me.lblArariGak.BackColor = System.Drawing.Color.FromArgb(219, 255, 150)
        Me.lblArariGak.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblArariGak.ForeColor = System.Drawing.Color.Black
        Me.lblArariGak.Location = New System.Drawing.Point(0, 20)
        Me.lblArariGak.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblArariGak.Name = "lblArariGak"
        Me.lblArariGak.Size = New System.Drawing.Size(110, 19)
        Me.lblArariGak.TabIndex = 7
        Me.lblArariGak.Text = "99,999,999,999"
        Me.lblArariGak.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblArariGak_Title
        '
        Me.lblArariGak_Title.BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
        Me.lblArariGak_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblArariGak_Title.ForeColor = System.Drawing.Color.Black
        Me.lblArariGak_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblArariGak_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblArariGak_Title.Name = "lblArariGak_Title"
        Me.lblArariGak_Title.Size = New System.Drawing.Size(110, 19)
        Me.lblArariGak_Title.TabIndex = 6
        Me.lblArariGak_Title.Text = "粗利"
        Me.lblArariGak_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMode
        '
        Me.lblMode.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.lblMode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMode.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMode.ForeColor = System.Drawing.Color.White
        Me.lblMode.Location = New System.Drawing.Point(457, 15)
        Me.lblMode.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(80, 19)
        Me.lblMode.TabIndex = 3
        Me.lblMode.Text = "新規伝票"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'mnuSpd
        '
        Me.mnuSpd.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mnuSpd.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRowIns, Me.mnuRowUp, Me.mnuRowDown, Me.ToolStripSeparator1, Me.mnuHint})
        Me.mnuSpd.Name = "ContextMenuStrip1"
        Me.mnuSpd.Size = New System.Drawing.Size(149, 98)
        '
        'mnuRowIns
        '
        Me.mnuRowIns.Name = "mnuRowIns"
        Me.mnuRowIns.Size = New System.Drawing.Size(148, 22)
        Me.mnuRowIns.Text = "行の挿入"
        Me.mnuRowIns.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuRowUp
        '
        Me.mnuRowUp.Name = "mnuRowUp"
        Me.mnuRowUp.Size = New System.Drawing.Size(148, 22)
        Me.mnuRowUp.Text = "行を上に移動"
        Me.mnuRowUp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuRowDown
        '
        Me.mnuRowDown.Name = "mnuRowDown"
        Me.mnuRowDown.Size = New System.Drawing.Size(148, 22)
        Me.mnuRowDown.Text = "行を下に移動"
        Me.mnuRowDown.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(145, 6)
        '
        'mnuHint
        '
        Me.mnuHint.Name = "mnuHint"
        Me.mnuHint.Size = New System.Drawing.Size(148, 22)
        Me.mnuHint.Text = "入力ヒント"
        Me.mnuHint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSokuden
        '
        Me.pnlSokuden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSokuden.Controls.Add(Me.chkSokudenNhn)
        Me.pnlSokuden.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSokuden.Location = New System.Drawing.Point(0, 500)
        Me.pnlSokuden.Name = "pnlSokuden"
        Me.pnlSokuden.Size = New System.Drawing.Size(1387, 21)
        Me.pnlSokuden.TabIndex = 46
        '
        'chkSokudenNhn
        '
        Me.chkSokudenNhn.Location = New System.Drawing.Point(15, 3)
        Me.chkSokudenNhn.Name = "chkSokudenNhn"
        Me.chkSokudenNhn.Size = New System.Drawing.Size(76, 17)
        Me.chkSokudenNhn.TabIndex = 2
        Me.chkSokudenNhn.TabStop = False
        Me.chkSokudenNhn.Text = "納品書"
        Me.chkSokudenNhn.UseVisualStyleBackColor = True
        '
        'lblDenpyoInfo
        '
        Me.lblDenpyoInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblDenpyoInfo.ForeColor = System.Drawing.Color.Black
        Me.lblDenpyoInfo.Location = New System.Drawing.Point(789, 3)
        Me.lblDenpyoInfo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenpyoInfo.Name = "lblDenpyoInfo"
        Me.lblDenpyoInfo.Size = New System.Drawing.Size(229, 37)
        Me.lblDenpyoInfo.TabIndex = 31
        Me.lblDenpyoInfo.Text = "登録日時:9999/99/99 99:99:99" & vbCrLf & "入力担当者："
        Me.lblDenpyoInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FRM_D11_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1387, 563)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Controls.Add(Me.pnlSokuden)
        Me.MinimumSize = New System.Drawing.Size(600, 560)
        Me.Name = "FRM_D11_001"
        Me.Text = C_GAMEN_NAME
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnlSokuden, 0)
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.grpKey.ResumeLayout(False)
        Me.pnlKey.ResumeLayout(False)
        Me.pnlKey.PerformLayout()
        CType(Me.cboSimeType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTaxProcFl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskNm2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskNm1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenbaNm2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenbaNm1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenbaCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHd.ResumeLayout(False)
        Me.pnlHd.ResumeLayout(False)
        Me.pnlHdLine_5.ResumeLayout(False)
        Me.pnlHdLine_5.PerformLayout()
        CType(Me.txtTekiNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTekiCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHdLine_4.ResumeLayout(False)
        CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskTno, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHdLine_3.ResumeLayout(False)
        CType(Me.txtGotantou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHdLine_2.ResumeLayout(False)
        CType(Me.txtDenYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSimeYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHaitYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHaitTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHdLine_1.ResumeLayout(False)
        CType(Me.txtTelNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSetumei.ResumeLayout(False)
        Me.grpBd.ResumeLayout(False)
        Me.pnlBd_Spd.ResumeLayout(False)
        CType(Me.cboEditor_KanriNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEditor_Kazei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEditor_HenkKbn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEditor_HaitKbn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEditor_Syukka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorStr_Cd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEditor_Tani, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEditor_Hinsyu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEditor_Denku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorStr_Nm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBd_Total.ResumeLayout(False)
        CType(Me.txtZeiSum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuSpd.ResumeLayout(False)
        Me.pnlSokuden.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpKey As System.Windows.Forms.GroupBox
    Friend WithEvents pnlKey As System.Windows.Forms.Panel
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents grpHd As System.Windows.Forms.GroupBox
    Friend WithEvents pnlHd As System.Windows.Forms.Panel
    Friend WithEvents pnlHdLine_5 As System.Windows.Forms.Panel
    Friend WithEvents lblMemo As System.Windows.Forms.Label
    Friend WithEvents btnMemo As System.Windows.Forms.Button
    Friend WithEvents txtTekiNm As Ctl_GcColorText
    Friend WithEvents txtTekiCd As Ctl_GcColorText
    Private WithEvents DropDownButton6 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblTekiyou_Title As System.Windows.Forms.Label
    Friend WithEvents pnlHdLine_4 As System.Windows.Forms.Panel
    Friend WithEvents txtKenmei As Ctl_GcColorText
    Friend WithEvents lblKenmei_Title As System.Windows.Forms.Label
    Friend WithEvents txtTokskTno As Ctl_GcColorText
    Friend WithEvents lblTokskTno_Title As System.Windows.Forms.Label
    Friend WithEvents pnlHdLine_3 As System.Windows.Forms.Panel
    Friend WithEvents lblJigyouRm As System.Windows.Forms.Label
    Friend WithEvents lblGotantou_Sama As System.Windows.Forms.Label
    Friend WithEvents lblTanto_Title As System.Windows.Forms.Label
    Friend WithEvents lblJigyou_Title As System.Windows.Forms.Label
    Friend WithEvents txtGotantou As Ctl_GcColorText
    Friend WithEvents lblTanRm As System.Windows.Forms.Label
    Friend WithEvents txtTanCd As Ctl_GcColorText
    Private WithEvents DropDownButton4 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblGotantou_Title As System.Windows.Forms.Label
    Friend WithEvents pnlHdLine_2 As System.Windows.Forms.Panel
    Friend WithEvents lblDenYmd_Title As System.Windows.Forms.Label
    Friend WithEvents txtDenYmd As Ctl_GcColorDate
    Friend WithEvents lblHaitTime_Title As System.Windows.Forms.Label
    Friend WithEvents chkKeijoFl As Ctl_ColorCheck
    Friend WithEvents lblSimeYmd_Title As System.Windows.Forms.Label
    Friend WithEvents txtSimeYmd As Ctl_GcColorDate
    Friend WithEvents lblHaitYmd_Title As System.Windows.Forms.Label
    Friend WithEvents txtHaitYmd As Ctl_GcColorDate
    Friend WithEvents txtHaitTime As Ctl_GcColorDate_NoFormat
    Friend WithEvents pnlHdLine_1 As System.Windows.Forms.Panel
    Friend WithEvents txtTelNo As Ctl_GcColorText
    Friend WithEvents lblTelNo_Title As System.Windows.Forms.Label
    Friend WithEvents pnlSetumei As System.Windows.Forms.Panel
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents grpBd As System.Windows.Forms.GroupBox
    Friend WithEvents pnlBd_Spd As System.Windows.Forms.Panel
    Friend WithEvents cboEditor_KanriNo As Ctl_GcColorCombo
    Friend WithEvents btnEditor As System.Windows.Forms.Button
    Friend WithEvents cboEditor_Kazei As Ctl_GcColorCombo
    Friend WithEvents cboEditor_HenkKbn As Ctl_GcColorCombo
    Friend WithEvents cboEditor_HaitKbn As Ctl_GcColorCombo
    Friend WithEvents cboEditor_Syukka As Ctl_GcColorCombo
    Friend WithEvents txtEditorStr_Cd As Ctl_GcColorText
    Private WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents cboEditor_Tani As Ctl_GcColorCombo
    Friend WithEvents cboEditor_Hinsyu As Ctl_GcColorCombo
    Friend WithEvents cboEditor_Denku As Ctl_GcColorCombo
    Friend WithEvents txtEditorYmd As Ctl_GcColorDate
    Friend WithEvents txtEditorNum As Ctl_GcColorNum
    Private WithEvents DropDownButton9 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtEditorStr_Nm As Ctl_GcColorText
    Private WithEvents DropDownButton8 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents spd1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents pnlBd_Total As System.Windows.Forms.Panel
    Friend WithEvents lblZeiOffSum As System.Windows.Forms.Label
    Friend WithEvents lblZeiOffSum_Title As System.Windows.Forms.Label
    Friend WithEvents lblKihonSum As System.Windows.Forms.Label
    Friend WithEvents lblKihonSum_Title As System.Windows.Forms.Label
    Friend WithEvents lblHosyoSum As System.Windows.Forms.Label
    Friend WithEvents lblHosyoSum_Title As System.Windows.Forms.Label
    Friend WithEvents lblJurSum_Kg As System.Windows.Forms.Label
    Friend WithEvents lblJurSum As System.Windows.Forms.Label
    Friend WithEvents lblJurSum_Title As System.Windows.Forms.Label
    Friend WithEvents lblOtherSum As System.Windows.Forms.Label
    Friend WithEvents lblOtherSum_Title As System.Windows.Forms.Label
    Friend WithEvents lblRentalSum As System.Windows.Forms.Label
    Friend WithEvents lblRentalSum_Title As System.Windows.Forms.Label
    Friend WithEvents txtZeiSum As Ctl_GcColorNum
    Private WithEvents DropDownButton10 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblGokeiKin As System.Windows.Forms.Label
    Friend WithEvents lblGokeiKin_Title As System.Windows.Forms.Label
    Friend WithEvents lblZeiSum_Title As System.Windows.Forms.Label
    Friend WithEvents lblArariRitu As System.Windows.Forms.Label
    Friend WithEvents lblArariRitu_Title As System.Windows.Forms.Label
    Friend WithEvents lblArariGak As System.Windows.Forms.Label
    Friend WithEvents lblArariGak_Title As System.Windows.Forms.Label
    Friend WithEvents bgwKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents mnuSpd As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuRowIns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRowUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRowDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bgwKick_WithWait As System.ComponentModel.BackgroundWorker
    Private WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents bgwKick_NoWait As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlSokuden As System.Windows.Forms.Panel
    Friend WithEvents chkSokudenNhn As Ctl_ColorCheck
    Friend WithEvents btnGenkaOnly As System.Windows.Forms.Button
    Friend WithEvents lblDenpyoInfo As System.Windows.Forms.Label
    Friend WithEvents lblArariGak_Kg As System.Windows.Forms.Label
    Friend WithEvents lblDenpyoSyu As Label
    Friend WithEvents lblTokskSime As Label
    Friend WithEvents cboTaxProcFl As Ctl_GcColorCombo
    Friend WithEvents txtJyuNo As Ctl_GcColorText
    Private WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblJyuNo_Title As Label
    Friend WithEvents txtTokskCd As Ctl_GcColorText
    Private WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtTokskNm2 As Ctl_GcColorText
    Friend WithEvents lblZeiKbn_Title As Label
    Friend WithEvents lblToksk_Title As Label
    Friend WithEvents txtDenNo As Ctl_GcColorText
    Private WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblDenNo_Title As Label
    Friend WithEvents txtTokskNm1 As Ctl_GcColorText
    Friend WithEvents txtGenbaNm2 As Ctl_GcColorText
    Friend WithEvents txtGenbaNm1 As Ctl_GcColorText
    Friend WithEvents txtGenbaCd As Ctl_GcColorText
    Private WithEvents DropDownButton12 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblGenba_Title As Label
    Friend WithEvents cboSimeType As Ctl_GcColorCombo
    Friend WithEvents lblSimeType_Title As System.Windows.Forms.Label
End Class
