Partial Class InspectionScheduleForm
    Inherits BaseForm

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DateYearDisplayField1 As GrapeCity.Win.Editors.Fields.DateYearDisplayField = New GrapeCity.Win.Editors.Fields.DateYearDisplayField()
        Dim DateLiteralDisplayField1 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateMonthDisplayField1 As GrapeCity.Win.Editors.Fields.DateMonthDisplayField = New GrapeCity.Win.Editors.Fields.DateMonthDisplayField()
        Dim DateLiteralDisplayField2 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateYearField1 As GrapeCity.Win.Editors.Fields.DateYearField = New GrapeCity.Win.Editors.Fields.DateYearField()
        Dim DateMonthField1 As GrapeCity.Win.Editors.Fields.DateMonthField = New GrapeCity.Win.Editors.Fields.DateMonthField()
        Dim DateYearDisplayField2 As GrapeCity.Win.Editors.Fields.DateYearDisplayField = New GrapeCity.Win.Editors.Fields.DateYearDisplayField()
        Dim DateLiteralDisplayField3 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateMonthDisplayField2 As GrapeCity.Win.Editors.Fields.DateMonthDisplayField = New GrapeCity.Win.Editors.Fields.DateMonthDisplayField()
        Dim DateLiteralDisplayField4 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateYearField2 As GrapeCity.Win.Editors.Fields.DateYearField = New GrapeCity.Win.Editors.Fields.DateYearField()
        Dim DateMonthField2 As GrapeCity.Win.Editors.Fields.DateMonthField = New GrapeCity.Win.Editors.Fields.DateMonthField()
        Dim DateYearDisplayField3 As GrapeCity.Win.Editors.Fields.DateYearDisplayField = New GrapeCity.Win.Editors.Fields.DateYearDisplayField()
        Dim DateLiteralDisplayField5 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateMonthDisplayField3 As GrapeCity.Win.Editors.Fields.DateMonthDisplayField = New GrapeCity.Win.Editors.Fields.DateMonthDisplayField()
        Dim DateLiteralDisplayField6 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateYearField3 As GrapeCity.Win.Editors.Fields.DateYearField = New GrapeCity.Win.Editors.Fields.DateYearField()
        Dim DateMonthField3 As GrapeCity.Win.Editors.Fields.DateMonthField = New GrapeCity.Win.Editors.Fields.DateMonthField()
        Dim DateYearDisplayField4 As GrapeCity.Win.Editors.Fields.DateYearDisplayField = New GrapeCity.Win.Editors.Fields.DateYearDisplayField()
        Dim DateLiteralDisplayField7 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateMonthDisplayField4 As GrapeCity.Win.Editors.Fields.DateMonthDisplayField = New GrapeCity.Win.Editors.Fields.DateMonthDisplayField()
        Dim DateLiteralDisplayField8 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateYearField4 As GrapeCity.Win.Editors.Fields.DateYearField = New GrapeCity.Win.Editors.Fields.DateYearField()
        Dim DateMonthField4 As GrapeCity.Win.Editors.Fields.DateMonthField = New GrapeCity.Win.Editors.Fields.DateMonthField()
        Dim ListItem1 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem1 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem2 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem2 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem3 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem3 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem4 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem4 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem5 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem5 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem6 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem6 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem7 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem7 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem8 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem8 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType6 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType8 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.HasItemCheck = New Ctl_ColorCheck()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtKensaYmZenkaiTo = New Ctl_GcColorDate_NoFormat(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtKensaYmZenkaiFr = New Ctl_GcColorDate_NoFormat(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtKensaYmYoteiTo = New Ctl_GcColorDate_NoFormat(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtKensaYmYoteiFr = New Ctl_GcColorDate_NoFormat(Me.components)
        Me.DropDownButton11 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.FormTypeCombo = New Ctl_GcColorCombo(Me.components)
        Me.BusinessCombo = New Ctl_GcColorCombo(Me.components)
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblSoukoRm_Seki = New System.Windows.Forms.Label()
        Me.ProductNameLabel = New System.Windows.Forms.Label()
        Me.lblTokskRm = New System.Windows.Forms.Label()
        Me.txtSoukoCd_Seki = New Ctl_GcCdBox(Me.components)
        Me.txtHinCd = New Ctl_GcCdBox(Me.components)
        Me.txtTokskCd = New Ctl_GcCdBox(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblSimeDate = New System.Windows.Forms.Label()
        Me.chkPreview = New Ctl_ColorCheck()
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.XlsxReport1 = New AdvanceSoftware.VBReport.CellReport(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.spdBody = New FarPoint.Win.Spread.FpSpread()
        Me.spdBody_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.spdBody_Sheet2 = New FarPoint.Win.Spread.SheetView()
        Me.spdBody_Sheet3 = New FarPoint.Win.Spread.SheetView()
        Me.spdBody_Sheet4 = New FarPoint.Win.Spread.SheetView()
        Me.spdBody_Sheet5 = New FarPoint.Win.Spread.SheetView()
        Me.spdBody_Sheet6 = New FarPoint.Win.Spread.SheetView()
        Me.spdBody_Sheet7 = New FarPoint.Win.Spread.SheetView()
        Me.spdBody_Sheet8 = New FarPoint.Win.Spread.SheetView()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtKensaYmZenkaiTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKensaYmZenkaiFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKensaYmYoteiTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKensaYmYoteiFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FormTypeCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BusinessCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoukoCd_Seki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdBody, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdBody_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdBody_Sheet2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdBody_Sheet3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdBody_Sheet4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdBody_Sheet5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdBody_Sheet6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdBody_Sheet7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdBody_Sheet8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Location = New System.Drawing.Point(0, 487)
        Me.pnlFoot.Size = New System.Drawing.Size(895, 42)
        '
        'btnF5
        '
        Me.btnF5.Text = ""
        '
        'btnF6
        '
        Me.btnF6.Text = ""
        '
        'btnF7
        '
        Me.btnF7.Text = ""
        '
        'btnF11
        '
        Me.btnF11.Text = "エクセル"
        '
        'btnF8
        '
        Me.btnF8.Text = ""
        '
        'btnF10
        '
        Me.btnF10.Text = "印刷"
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Size = New System.Drawing.Size(895, 34)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "検査予定・実施表"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.spdBody)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(895, 453)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.HasItemCheck)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.txtKensaYmZenkaiTo)
        Me.Panel1.Controls.Add(Me.txtKensaYmZenkaiFr)
        Me.Panel1.Controls.Add(Me.txtKensaYmYoteiTo)
        Me.Panel1.Controls.Add(Me.txtKensaYmYoteiFr)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.FormTypeCombo)
        Me.Panel1.Controls.Add(Me.BusinessCombo)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.lblSoukoRm_Seki)
        Me.Panel1.Controls.Add(Me.ProductNameLabel)
        Me.Panel1.Controls.Add(Me.lblTokskRm)
        Me.Panel1.Controls.Add(Me.txtSoukoCd_Seki)
        Me.Panel1.Controls.Add(Me.txtHinCd)
        Me.Panel1.Controls.Add(Me.txtTokskCd)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.lblSimeDate)
        Me.Panel1.Controls.Add(Me.chkPreview)
        Me.Panel1.Controls.Add(Me.btnSyosai)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(891, 142)
        Me.Panel1.TabIndex = 0
        '
        'HasItemCheck
        '
        Me.HasItemCheck.AutoSize = True
        Me.HasItemCheck.Location = New System.Drawing.Point(237, 100)
        Me.HasItemCheck.Name = "HasItemCheck"
        Me.HasItemCheck.Size = New System.Drawing.Size(138, 17)
        Me.HasItemCheck.TabIndex = 10
        Me.HasItemCheck.Text = "受注ありのみ表示"
        Me.HasItemCheck.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(648, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 19)
        Me.Label2.TabIndex = 104
        Me.Label2.Text = "受注の事業所"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKensaYmZenkaiTo
        '
        Me.txtKensaYmZenkaiTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Default
        Me.txtKensaYmZenkaiTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKensaYmZenkaiTo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKensaYmZenkaiTo.DisabledForeColor = System.Drawing.Color.Black
        DateLiteralDisplayField1.Text = "年"
        DateLiteralDisplayField2.Text = "月"
        Me.txtKensaYmZenkaiTo.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField1, DateLiteralDisplayField1, DateMonthDisplayField1, DateLiteralDisplayField2})
        Me.txtKensaYmZenkaiTo.DropDownCalendar.CalendarType = GrapeCity.Win.Editors.CalendarType.Gengou
        Me.txtKensaYmZenkaiTo.Fields.AddRange(New GrapeCity.Win.Editors.Fields.DateField() {DateYearField1, DateMonthField1})
        Me.txtKensaYmZenkaiTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKensaYmZenkaiTo.HighlightText = GrapeCity.Win.Editors.HighlightText.Always
        Me.txtKensaYmZenkaiTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKensaYmZenkaiTo.Location = New System.Drawing.Point(632, 47)
        Me.txtKensaYmZenkaiTo.Name = "txtKensaYmZenkaiTo"
        Me.txtKensaYmZenkaiTo.orgDisableArrowKeys = False
        Me.txtKensaYmZenkaiTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Nullify
        Me.txtKensaYmZenkaiTo.orgMaxValue = "9999/12/31"
        Me.txtKensaYmZenkaiTo.orgMinValue = "0001/01/01"
        Me.txtKensaYmZenkaiTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.GcShortcut1.SetShortcuts(Me.txtKensaYmZenkaiTo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.F5, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtKensaYmZenkaiTo, Me.txtKensaYmZenkaiTo, Me.txtKensaYmZenkaiTo}, New String() {"ShortcutClear", "SetNow", "ApplyRecommendedValue"}))
        Me.txtKensaYmZenkaiTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtKensaYmZenkaiTo.Size = New System.Drawing.Size(99, 19)
        Me.txtKensaYmZenkaiTo.Spin.AllowSpin = False
        Me.txtKensaYmZenkaiTo.TabIndex = 6
        Me.txtKensaYmZenkaiTo.Value = New Date(2012, 8, 1, 10, 14, 14, 0)
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'txtKensaYmZenkaiFr
        '
        Me.txtKensaYmZenkaiFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Default
        Me.txtKensaYmZenkaiFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKensaYmZenkaiFr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKensaYmZenkaiFr.DisabledForeColor = System.Drawing.Color.Black
        DateLiteralDisplayField3.Text = "年"
        DateLiteralDisplayField4.Text = "月"
        Me.txtKensaYmZenkaiFr.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField2, DateLiteralDisplayField3, DateMonthDisplayField2, DateLiteralDisplayField4})
        Me.txtKensaYmZenkaiFr.DropDownCalendar.CalendarType = GrapeCity.Win.Editors.CalendarType.Gengou
        Me.txtKensaYmZenkaiFr.Fields.AddRange(New GrapeCity.Win.Editors.Fields.DateField() {DateYearField2, DateMonthField2})
        Me.txtKensaYmZenkaiFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKensaYmZenkaiFr.HighlightText = GrapeCity.Win.Editors.HighlightText.Always
        Me.txtKensaYmZenkaiFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKensaYmZenkaiFr.Location = New System.Drawing.Point(498, 47)
        Me.txtKensaYmZenkaiFr.Name = "txtKensaYmZenkaiFr"
        Me.txtKensaYmZenkaiFr.orgDisableArrowKeys = False
        Me.txtKensaYmZenkaiFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Nullify
        Me.txtKensaYmZenkaiFr.orgMaxValue = "9999/12/31"
        Me.txtKensaYmZenkaiFr.orgMinValue = "0001/01/01"
        Me.txtKensaYmZenkaiFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.GcShortcut1.SetShortcuts(Me.txtKensaYmZenkaiFr, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.F5, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtKensaYmZenkaiFr, Me.txtKensaYmZenkaiFr, Me.txtKensaYmZenkaiFr}, New String() {"ShortcutClear", "SetNow", "ApplyRecommendedValue"}))
        Me.txtKensaYmZenkaiFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtKensaYmZenkaiFr.Size = New System.Drawing.Size(99, 19)
        Me.txtKensaYmZenkaiFr.Spin.AllowSpin = False
        Me.txtKensaYmZenkaiFr.TabIndex = 5
        Me.txtKensaYmZenkaiFr.Value = New Date(2012, 8, 1, 10, 14, 14, 0)
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'txtKensaYmYoteiTo
        '
        Me.txtKensaYmYoteiTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Default
        Me.txtKensaYmYoteiTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKensaYmYoteiTo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKensaYmYoteiTo.DisabledForeColor = System.Drawing.Color.Black
        DateLiteralDisplayField5.Text = "年"
        DateLiteralDisplayField6.Text = "月"
        Me.txtKensaYmYoteiTo.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField3, DateLiteralDisplayField5, DateMonthDisplayField3, DateLiteralDisplayField6})
        Me.txtKensaYmYoteiTo.DropDownCalendar.CalendarType = GrapeCity.Win.Editors.CalendarType.Gengou
        Me.txtKensaYmYoteiTo.Fields.AddRange(New GrapeCity.Win.Editors.Fields.DateField() {DateYearField3, DateMonthField3})
        Me.txtKensaYmYoteiTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKensaYmYoteiTo.HighlightText = GrapeCity.Win.Editors.HighlightText.Always
        Me.txtKensaYmYoteiTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKensaYmYoteiTo.Location = New System.Drawing.Point(245, 47)
        Me.txtKensaYmYoteiTo.Name = "txtKensaYmYoteiTo"
        Me.txtKensaYmYoteiTo.orgDisableArrowKeys = False
        Me.txtKensaYmYoteiTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Nullify
        Me.txtKensaYmYoteiTo.orgMaxValue = "9999/12/31"
        Me.txtKensaYmYoteiTo.orgMinValue = "0001/01/01"
        Me.txtKensaYmYoteiTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.GcShortcut1.SetShortcuts(Me.txtKensaYmYoteiTo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.F5, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtKensaYmYoteiTo, Me.txtKensaYmYoteiTo, Me.txtKensaYmYoteiTo}, New String() {"ShortcutClear", "SetNow", "ApplyRecommendedValue"}))
        Me.txtKensaYmYoteiTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtKensaYmYoteiTo.Size = New System.Drawing.Size(99, 19)
        Me.txtKensaYmYoteiTo.Spin.AllowSpin = False
        Me.txtKensaYmYoteiTo.TabIndex = 4
        Me.txtKensaYmYoteiTo.Value = New Date(2012, 8, 1, 10, 14, 14, 0)
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'txtKensaYmYoteiFr
        '
        Me.txtKensaYmYoteiFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Default
        Me.txtKensaYmYoteiFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKensaYmYoteiFr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKensaYmYoteiFr.DisabledForeColor = System.Drawing.Color.Black
        DateLiteralDisplayField7.Text = "年"
        DateLiteralDisplayField8.Text = "月"
        Me.txtKensaYmYoteiFr.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField4, DateLiteralDisplayField7, DateMonthDisplayField4, DateLiteralDisplayField8})
        Me.txtKensaYmYoteiFr.DropDownCalendar.CalendarType = GrapeCity.Win.Editors.CalendarType.Gengou
        Me.txtKensaYmYoteiFr.Fields.AddRange(New GrapeCity.Win.Editors.Fields.DateField() {DateYearField4, DateMonthField4})
        Me.txtKensaYmYoteiFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKensaYmYoteiFr.HighlightText = GrapeCity.Win.Editors.HighlightText.Always
        Me.txtKensaYmYoteiFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKensaYmYoteiFr.Location = New System.Drawing.Point(101, 47)
        Me.txtKensaYmYoteiFr.Name = "txtKensaYmYoteiFr"
        Me.txtKensaYmYoteiFr.orgDisableArrowKeys = False
        Me.txtKensaYmYoteiFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Nullify
        Me.txtKensaYmYoteiFr.orgMaxValue = "9999/12/31"
        Me.txtKensaYmYoteiFr.orgMinValue = "0001/01/01"
        Me.txtKensaYmYoteiFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.GcShortcut1.SetShortcuts(Me.txtKensaYmYoteiFr, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.F5, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtKensaYmYoteiFr, Me.txtKensaYmYoteiFr, Me.txtKensaYmYoteiFr}, New String() {"ShortcutClear", "SetNow", "ApplyRecommendedValue"}))
        Me.txtKensaYmYoteiFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton11})
        Me.txtKensaYmYoteiFr.Size = New System.Drawing.Size(99, 19)
        Me.txtKensaYmYoteiFr.Spin.AllowSpin = False
        Me.txtKensaYmYoteiFr.TabIndex = 3
        Me.txtKensaYmYoteiFr.Value = New Date(2012, 8, 1, 10, 14, 14, 0)
        '
        'DropDownButton11
        '
        Me.DropDownButton11.Name = "DropDownButton11"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(421, 47)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(77, 19)
        Me.Label10.TabIndex = 102
        Me.Label10.Text = "前回実施月"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(609, 50)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(21, 13)
        Me.Label11.TabIndex = 99
        Me.Label11.Text = "～"
        '
        'FormTypeCombo
        '
        Me.FormTypeCombo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Default
        Me.FormTypeCombo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.FormTypeCombo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.FormTypeCombo.DisabledForeColor = System.Drawing.Color.Black
        Me.FormTypeCombo.DropDown.AllowResize = False
        Me.FormTypeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FormTypeCombo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.FormTypeCombo.ImeMode = System.Windows.Forms.ImeMode.Off
        SubItem1.Value = C_XLS_SHEET_TOKSK_HIN_YOTEI
        ListItem1.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem1})
        SubItem2.Value = C_XLS_SHEET_TOKSK_YOTEI
        ListItem2.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem2})
        SubItem3.Value = C_XLS_SHEET_HIN_YOTEIM
        ListItem3.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem3})
        SubItem4.Value = C_XLS_SHEET_YOTEI
        ListItem4.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem4})
        SubItem5.Value = C_XLS_SHEET_TOKSK_HIN_ZENKAI
        ListItem5.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem5})
        SubItem6.Value = C_XLS_SHEET_TOKSK_ZENKAI
        ListItem6.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem6})
        SubItem7.Value = C_XLS_SHEET_HIN_ZENKAI
        ListItem7.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem7})
        SubItem8.Value = C_XLS_SHEET_ZENKAI
        ListItem8.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem8})
        Me.FormTypeCombo.Items.AddRange(New GrapeCity.Win.Editors.ListItem() {ListItem1, ListItem2, ListItem3, ListItem4, ListItem5, ListItem6, ListItem7, ListItem8})
        Me.FormTypeCombo.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.FormTypeCombo.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.FormTypeCombo.ListHeaderPane.Visible = False
        Me.FormTypeCombo.Location = New System.Drawing.Point(101, 25)
        Me.FormTypeCombo.Name = "FormTypeCombo"
        Me.FormTypeCombo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.FormTypeCombo.Size = New System.Drawing.Size(243, 19)
        Me.FormTypeCombo.TabIndex = 0
        '
        'BusinessCombo
        '
        Me.BusinessCombo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Default
        Me.BusinessCombo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.BusinessCombo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.BusinessCombo.DisabledForeColor = System.Drawing.Color.Black
        Me.BusinessCombo.DropDown.AllowResize = False
        Me.BusinessCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BusinessCombo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.BusinessCombo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.BusinessCombo.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.BusinessCombo.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.BusinessCombo.ListHeaderPane.Visible = False
        Me.BusinessCombo.Location = New System.Drawing.Point(747, 24)
        Me.BusinessCombo.Name = "BusinessCombo"
        Me.BusinessCombo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.BusinessCombo.Size = New System.Drawing.Size(126, 19)
        Me.BusinessCombo.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(24, 25)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 19)
        Me.Label9.TabIndex = 98
        Me.Label9.Text = "帳票種別"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoukoRm_Seki
        '
        Me.lblSoukoRm_Seki.AutoSize = True
        Me.lblSoukoRm_Seki.Location = New System.Drawing.Point(560, 28)
        Me.lblSoukoRm_Seki.Name = "lblSoukoRm_Seki"
        Me.lblSoukoRm_Seki.Size = New System.Drawing.Size(63, 13)
        Me.lblSoukoRm_Seki.TabIndex = 93
        Me.lblSoukoRm_Seki.Text = "倉庫略名"
        '
        'ProductNameLabel
        '
        Me.ProductNameLabel.AutoSize = True
        Me.ProductNameLabel.Location = New System.Drawing.Point(629, 72)
        Me.ProductNameLabel.Name = "ProductNameLabel"
        Me.ProductNameLabel.Size = New System.Drawing.Size(147, 13)
        Me.ProductNameLabel.TabIndex = 93
        Me.ProductNameLabel.Text = "商品略名ＱＫＫＫＫＱ"
        '
        'lblTokskRm
        '
        Me.lblTokskRm.AutoSize = True
        Me.lblTokskRm.Location = New System.Drawing.Point(234, 72)
        Me.lblTokskRm.Name = "lblTokskRm"
        Me.lblTokskRm.Size = New System.Drawing.Size(147, 13)
        Me.lblTokskRm.TabIndex = 93
        Me.lblTokskRm.Text = "得意先略名ＫＫＫＫＱ"
        '
        'txtSoukoCd_Seki
        '
        Me.txtSoukoCd_Seki.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Default
        Me.txtSoukoCd_Seki.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Default
        Me.txtSoukoCd_Seki.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disabled
        Me.txtSoukoCd_Seki.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd_Seki.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSoukoCd_Seki.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSoukoCd_Seki.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Auto
        Me.txtSoukoCd_Seki.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSoukoCd_Seki.Format = "Aa9#"
        Me.txtSoukoCd_Seki.HighlightText = True
        Me.txtSoukoCd_Seki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd_Seki.Location = New System.Drawing.Point(498, 25)
        Me.txtSoukoCd_Seki.MaxLength = 4
        Me.txtSoukoCd_Seki.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSoukoCd_Seki.Name = "txtSoukoCd_Seki"
        Me.txtSoukoCd_Seki.orgGenbaCdText = Nothing
        Me.txtSoukoCd_Seki.orgHinBnrCd1Text = Nothing
        Me.txtSoukoCd_Seki.orgHinBnrCd2Text = Nothing
        Me.txtSoukoCd_Seki.orgHinBnrCd3Text = Nothing
        Me.txtSoukoCd_Seki.orgInvalidCdClear = True
        Me.txtSoukoCd_Seki.orgLabelNm1 = Nothing
        Me.txtSoukoCd_Seki.orgLabelNm2 = Nothing
        Me.txtSoukoCd_Seki.orgLabelRm = Me.lblSoukoRm_Seki
        Me.txtSoukoCd_Seki.orgNeedHinKouseihinFl = -1
        Me.txtSoukoCd_Seki.orgNeedHinSyokeihiFl = -1
        Me.txtSoukoCd_Seki.orgNeedKeyDownSansyo = True
        Me.txtSoukoCd_Seki.orgNeedTanpinFl = -1
        Me.txtSoukoCd_Seki.orgNeedValidCheck = True
        Me.txtSoukoCd_Seki.orgNeedZaikoYou = False
        Me.txtSoukoCd_Seki.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSoukoCd_Seki.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd_Seki.orgTokskCdText = Me.txtSoukoCd_Seki
        Me.txtSoukoCd_Seki.Size = New System.Drawing.Size(56, 19)
        Me.txtSoukoCd_Seki.TabIndex = 1
        Me.txtSoukoCd_Seki.Text = "1234"
        '
        'txtHinCd
        '
        Me.txtHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Default
        Me.txtHinCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Default
        Me.txtHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disabled
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Auto
        Me.txtHinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinCd.Format = "Aa9#"
        Me.txtHinCd.HighlightText = True
        Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd.Location = New System.Drawing.Point(498, 69)
        Me.txtHinCd.MaxLength = 14
        Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.orgGenbaCdText = Nothing
        Me.txtHinCd.orgHinBnrCd1Text = Nothing
        Me.txtHinCd.orgHinBnrCd2Text = Nothing
        Me.txtHinCd.orgHinBnrCd3Text = Nothing
        Me.txtHinCd.orgInvalidCdClear = True
        Me.txtHinCd.orgLabelNm1 = Nothing
        Me.txtHinCd.orgLabelNm2 = Nothing
        Me.txtHinCd.orgLabelRm = Me.ProductNameLabel
        Me.txtHinCd.orgNeedHinKouseihinFl = -1
        Me.txtHinCd.orgNeedHinSyokeihiFl = -1
        Me.txtHinCd.orgNeedKeyDownSansyo = True
        Me.txtHinCd.orgNeedTanpinFl = -1
        Me.txtHinCd.orgNeedValidCheck = True
        Me.txtHinCd.orgNeedZaikoYou = False
        Me.txtHinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.orgTokskCdText = Me.txtHinCd
        Me.txtHinCd.Size = New System.Drawing.Size(125, 19)
        Me.txtHinCd.TabIndex = 8
        Me.txtHinCd.Text = "123456"
        '
        'txtTokskCd
        '
        Me.txtTokskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Default
        Me.txtTokskCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Default
        Me.txtTokskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disabled
        Me.txtTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTokskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Auto
        Me.txtTokskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskCd.Format = "Aa9#"
        Me.txtTokskCd.HighlightText = True
        Me.txtTokskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCd.Location = New System.Drawing.Point(101, 69)
        Me.txtTokskCd.MaxLength = 14
        Me.txtTokskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskCd.Name = "txtTokskCd"
        Me.txtTokskCd.orgGenbaCdText = Nothing
        Me.txtTokskCd.orgHinBnrCd1Text = Nothing
        Me.txtTokskCd.orgHinBnrCd2Text = Nothing
        Me.txtTokskCd.orgHinBnrCd3Text = Nothing
        Me.txtTokskCd.orgInvalidCdClear = True
        Me.txtTokskCd.orgLabelNm1 = Nothing
        Me.txtTokskCd.orgLabelNm2 = Nothing
        Me.txtTokskCd.orgLabelRm = Me.lblTokskRm
        Me.txtTokskCd.orgNeedHinKouseihinFl = -1
        Me.txtTokskCd.orgNeedHinSyokeihiFl = -1
        Me.txtTokskCd.orgNeedKeyDownSansyo = True
        Me.txtTokskCd.orgNeedTanpinFl = -1
        Me.txtTokskCd.orgNeedValidCheck = True
        Me.txtTokskCd.orgNeedZaikoYou = False
        Me.txtTokskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtTokskCd.orgTokskCdText = Me.txtTokskCd
        Me.txtTokskCd.Size = New System.Drawing.Size(125, 19)
        Me.txtTokskCd.TabIndex = 7
        Me.txtTokskCd.Text = "123456"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(421, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 19)
        Me.Label7.TabIndex = 90
        Me.Label7.Text = "在籍倉庫"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(421, 69)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 19)
        Me.Label5.TabIndex = 90
        Me.Label5.Text = "商品"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(24, 69)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 19)
        Me.Label4.TabIndex = 90
        Me.Label4.Text = "得意先"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSimeDate
        '
        Me.lblSimeDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSimeDate.ForeColor = System.Drawing.Color.Black
        Me.lblSimeDate.Location = New System.Drawing.Point(24, 47)
        Me.lblSimeDate.Name = "lblSimeDate"
        Me.lblSimeDate.Size = New System.Drawing.Size(77, 19)
        Me.lblSimeDate.TabIndex = 41
        Me.lblSimeDate.Text = "検査予定月"
        Me.lblSimeDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = True
        Me.chkPreview.Location = New System.Drawing.Point(37, 100)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(152, 17)
        Me.chkPreview.TabIndex = 9
        Me.chkPreview.Text = "印刷プレビューあり"
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(763, 94)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(100, 27)
        Me.btnSyosai.TabIndex = 12
        Me.btnSyosai.Text = "詳細設定(&S)"
        Me.btnSyosai.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(657, 94)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = C_DSN_COLS
        Me.btnSearch.Text = "集計(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(212, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "～"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "出力条件"
        '
        'XlsxReport1
        '
        Me.XlsxReport1.TemporaryPath = Nothing
        '
        'spdBody
        '
        Me.spdBody.AccessibleDescription = "spdBody, Sheet1, Row 0, Column 0, XXXXXXXXXQXXXX"
        Me.spdBody.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spdBody.Location = New System.Drawing.Point(8, 157)
        Me.spdBody.Name = "spdBody"
        Me.spdBody.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdBody.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdBody_Sheet1, Me.spdBody_Sheet2, Me.spdBody_Sheet3, Me.spdBody_Sheet4, Me.spdBody_Sheet5, Me.spdBody_Sheet6, Me.spdBody_Sheet7, Me.spdBody_Sheet8})
        Me.spdBody.Size = New System.Drawing.Size(880, 264)
        Me.spdBody.TabIndex = 2
        '
        'spdBody_Sheet1
        '
        Me.spdBody_Sheet1.Reset()
        Me.spdBody_Sheet1.SheetName = "Sheet1"
        Me.spdBody_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        Me.spdBody_Sheet1.ColumnCount = C_DSN_COLS
        Me.spdBody_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdBody_Sheet1.Cells.Get(0, 0).Value = "XXXXXXXXXQXXXX"
        Me.spdBody_Sheet1.Cells.Get(0, 1).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet1.Cells.Get(0, 2).Value = "XXXXXXXXXQXXXX"
        Me.spdBody_Sheet1.Cells.Get(0, 3).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet1.Cells.Get(0, 4).Value = "XXXXXXXX9"
        Me.spdBody_Sheet1.Cells.Get(0, 5).Value = "9999/99/99"
        Me.spdBody_Sheet1.Cells.Get(0, 6).Value = "9999/99/99"
        Me.spdBody_Sheet1.Cells.Get(0, 7).Value = "XXXXXXXX9"
        Me.spdBody_Sheet1.Cells.Get(0, 8).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet1.Cells.Get(0, 9).Value = "9999/99/99"
        Me.spdBody_Sheet1.Cells.Get(0, 10).Value = "9999/99/99"
        Me.spdBody_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 0).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "得意先ｺｰﾄﾞ"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "得意先略名"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "商品コード"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 3).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "品名"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 4).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "単品管理No"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 5).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "検査予定日"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 6).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "前回検査日"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 7).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "受注No"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 8).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "現場名1"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 9).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "配達日"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 10).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "返却予定日"
        Me.spdBody_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet1.ColumnHeader.Rows.Get(0).Height = 23.0!
        Me.spdBody_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.Columns.Get(0).CellType = TextCellType1
        Me.spdBody_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spdBody_Sheet1.Columns.Get(0).Label = "得意先ｺｰﾄﾞ"
        Me.spdBody_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet1.Columns.Get(0).Width = 96.0!
        Me.spdBody_Sheet1.Columns.Get(1).Label = "得意先略名"
        Me.spdBody_Sheet1.Columns.Get(1).Width = 156.0!
        Me.spdBody_Sheet1.Columns.Get(2).Label = "商品コード"
        Me.spdBody_Sheet1.Columns.Get(2).Width = 97.0!
        Me.spdBody_Sheet1.Columns.Get(3).Label = "品名"
        Me.spdBody_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet1.Columns.Get(3).Width = 280.0!
        Me.spdBody_Sheet1.Columns.Get(4).Label = "単品管理No"
        Me.spdBody_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet1.Columns.Get(4).Width = 87.0!
        Me.spdBody_Sheet1.Columns.Get(5).Label = "検査予定日"
        Me.spdBody_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet1.Columns.Get(5).Width = 83.0!
        Me.spdBody_Sheet1.Columns.Get(6).Label = "前回検査日"
        Me.spdBody_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet1.Columns.Get(6).Width = 83.0!
        Me.spdBody_Sheet1.Columns.Get(7).Label = "受注No"
        Me.spdBody_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet1.Columns.Get(7).Width = 76.0!
        Me.spdBody_Sheet1.Columns.Get(8).Label = "現場名1"
        Me.spdBody_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet1.Columns.Get(8).Width = 278.0!
        Me.spdBody_Sheet1.Columns.Get(9).Label = "配達日"
        Me.spdBody_Sheet1.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet1.Columns.Get(9).Width = 83.0!
        Me.spdBody_Sheet1.Columns.Get(10).Label = "返却予定日"
        Me.spdBody_Sheet1.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet1.Columns.Get(10).Width = 83.0!
        Me.spdBody_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdBody_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet1.DefaultStyle.Locked = False
        Me.spdBody_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdBody_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdBody_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdBody_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdBody_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdBody_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdBody_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spdBody_Sheet1.Protect = True
        Me.spdBody_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdBody_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet1.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdBody_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.Rows.Default.Height = 18.0!
        Me.spdBody_Sheet1.Rows.Get(0).Height = 17.0!
        Me.spdBody_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdBody_Sheet1.SelectionForeColor = System.Drawing.Color.White
        Me.spdBody_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet1.SheetCornerStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spdBody_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet1.SheetCornerStyle.Locked = False
        Me.spdBody_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        '
        'spdBody_Sheet2
        '
        Me.spdBody_Sheet2.Reset()
        Me.spdBody_Sheet2.SheetName = "Sheet2"
        Me.spdBody_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        Me.spdBody_Sheet2.ColumnCount = C_DSN_COLS
        Me.spdBody_Sheet2.Cells.Get(0, 0).Value = "XXXXXXXXXQXXXX"
        Me.spdBody_Sheet2.Cells.Get(0, 1).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet2.Cells.Get(0, 2).Value = "9999/99/99"
        Me.spdBody_Sheet2.Cells.Get(0, 3).Value = "XXXXXXXXXQXXXX"
        Me.spdBody_Sheet2.Cells.Get(0, 4).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet2.Cells.Get(0, 5).Value = "XXXXXXXX9"
        Me.spdBody_Sheet2.Cells.Get(0, 6).Value = "9999/99/99"
        Me.spdBody_Sheet2.Cells.Get(0, 7).Value = "XXXXXXXX9"
        Me.spdBody_Sheet2.Cells.Get(0, 8).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet2.Cells.Get(0, 9).Value = "9999/99/99"
        Me.spdBody_Sheet2.Cells.Get(0, 10).Value = "9999/99/99"
        Me.spdBody_Sheet2.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet2.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet2.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet2.ColumnFooter.DefaultStyle.Locked = False
        Me.spdBody_Sheet2.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet2.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet2.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet2.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet2.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet2.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet2.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet2.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet2.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdBody_Sheet2.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet2.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 0).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 0).Value = "得意先ｺｰﾄﾞ"
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 1).Value = "得意先略名"
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 2).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 2).Value = "検査予定日"
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 3).Value = "商品コード"
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 4).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 4).Value = "品名"
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 5).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 5).Value = "単品管理No"
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 6).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 6).Value = "前回検査日"
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 7).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 7).Value = "受注No"
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 8).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 8).Value = "現場名1"
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 9).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 9).Value = "配達日"
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 10).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet2.ColumnHeader.Cells.Get(0, 10).Value = "返却予定日"
        Me.spdBody_Sheet2.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet2.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet2.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet2.ColumnHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet2.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet2.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet2.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet2.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet2.ColumnHeader.Rows.Get(0).Height = 23.0!
        Me.spdBody_Sheet2.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet2.Columns.Get(0).CellType = TextCellType2
        Me.spdBody_Sheet2.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spdBody_Sheet2.Columns.Get(0).Label = "得意先ｺｰﾄﾞ"
        Me.spdBody_Sheet2.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet2.Columns.Get(0).Width = 109.0!
        Me.spdBody_Sheet2.Columns.Get(1).Label = "得意先略名"
        Me.spdBody_Sheet2.Columns.Get(1).Width = 156.0!
        Me.spdBody_Sheet2.Columns.Get(2).Label = "検査予定日"
        Me.spdBody_Sheet2.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet2.Columns.Get(2).Width = 83.0!
        Me.spdBody_Sheet2.Columns.Get(3).Label = "商品コード"
        Me.spdBody_Sheet2.Columns.Get(3).Width = 106.0!
        Me.spdBody_Sheet2.Columns.Get(4).Label = "品名"
        Me.spdBody_Sheet2.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet2.Columns.Get(4).Width = 280.0!
        Me.spdBody_Sheet2.Columns.Get(5).Label = "単品管理No"
        Me.spdBody_Sheet2.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet2.Columns.Get(5).Width = 87.0!
        Me.spdBody_Sheet2.Columns.Get(6).Label = "前回検査日"
        Me.spdBody_Sheet2.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet2.Columns.Get(6).Width = 83.0!
        Me.spdBody_Sheet2.Columns.Get(7).Label = "受注No"
        Me.spdBody_Sheet2.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet2.Columns.Get(7).Width = 76.0!
        Me.spdBody_Sheet2.Columns.Get(8).Label = "現場名1"
        Me.spdBody_Sheet2.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet2.Columns.Get(8).Width = 278.0!
        Me.spdBody_Sheet2.Columns.Get(9).Label = "配達日"
        Me.spdBody_Sheet2.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet2.Columns.Get(9).Width = 83.0!
        Me.spdBody_Sheet2.Columns.Get(10).Label = "返却予定日"
        Me.spdBody_Sheet2.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet2.Columns.Get(10).Width = 83.0!
        Me.spdBody_Sheet2.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdBody_Sheet2.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet2.DefaultStyle.Locked = False
        Me.spdBody_Sheet2.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdBody_Sheet2.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet2.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet2.FilterBar.DefaultStyle.Locked = False
        Me.spdBody_Sheet2.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet2.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet2.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet2.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet2.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet2.FilterBarHeaderStyle.Locked = False
        Me.spdBody_Sheet2.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet2.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdBody_Sheet2.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet2.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spdBody_Sheet2.Protect = True
        Me.spdBody_Sheet2.RowHeader.Columns.Default.Resizable = False
        Me.spdBody_Sheet2.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet2.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdBody_Sheet2.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet2.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet2.RowHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet2.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet2.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet2.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet2.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet2.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet2.Rows.Default.Height = 18.0!
        Me.spdBody_Sheet2.Rows.Get(0).Height = 17.0!
        Me.spdBody_Sheet2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdBody_Sheet2.SelectionForeColor = System.Drawing.Color.White
        Me.spdBody_Sheet2.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet2.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet2.SheetCornerStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet2.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet2.SheetCornerStyle.Locked = False
        Me.spdBody_Sheet2.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet2.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet2.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet2.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet2.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet2.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        '
        'spdBody_Sheet3
        '
        Me.spdBody_Sheet3.Reset()
        Me.spdBody_Sheet3.SheetName = "Sheet3"
        Me.spdBody_Sheet3.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        Me.spdBody_Sheet3.ColumnCount = C_DSN_COLS
        Me.spdBody_Sheet3.ActiveColumnIndex = 6
        Me.spdBody_Sheet3.ActiveRowIndex = 3
        Me.spdBody_Sheet3.Cells.Get(0, 0).Value = "XXXXXXXXXQXXXX"
        Me.spdBody_Sheet3.Cells.Get(0, 1).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet3.Cells.Get(0, 2).Value = "XXXXXXXX9"
        Me.spdBody_Sheet3.Cells.Get(0, 3).Value = "9999/99/99"
        Me.spdBody_Sheet3.Cells.Get(0, 4).Value = "9999/99/99"
        Me.spdBody_Sheet3.Cells.Get(0, 5).Value = "XXXXXXXXXQXXXX"
        Me.spdBody_Sheet3.Cells.Get(0, 6).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet3.Cells.Get(0, 7).Value = "XXXXXXXX9"
        Me.spdBody_Sheet3.Cells.Get(0, 8).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet3.Cells.Get(0, 9).Value = "9999/99/99"
        Me.spdBody_Sheet3.Cells.Get(0, 10).Value = "9999/99/99"
        Me.spdBody_Sheet3.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet3.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet3.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet3.ColumnFooter.DefaultStyle.Locked = False
        Me.spdBody_Sheet3.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet3.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet3.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet3.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet3.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet3.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet3.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet3.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet3.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdBody_Sheet3.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet3.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 0).Value = "商品コード"
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 1).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 1).Value = "品名"
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 2).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 2).Value = "単品管理No"
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 3).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 3).Value = "検査予定日"
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 4).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 4).Value = "前回検査日"
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 5).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 5).Value = "得意先ｺｰﾄﾞ"
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 6).Value = "得意先略名"
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 7).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 7).Value = "受注No"
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 8).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 8).Value = "現場名1"
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 9).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 9).Value = "配達日"
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 10).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet3.ColumnHeader.Cells.Get(0, 10).Value = "返却予定日"
        Me.spdBody_Sheet3.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet3.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet3.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet3.ColumnHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet3.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet3.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet3.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet3.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet3.ColumnHeader.Rows.Get(0).Height = 23.0!
        Me.spdBody_Sheet3.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet3.Columns.Get(0).Label = "商品コード"
        Me.spdBody_Sheet3.Columns.Get(0).Width = 106.0!
        Me.spdBody_Sheet3.Columns.Get(1).Label = "品名"
        Me.spdBody_Sheet3.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet3.Columns.Get(1).Width = 280.0!
        Me.spdBody_Sheet3.Columns.Get(2).Label = "単品管理No"
        Me.spdBody_Sheet3.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet3.Columns.Get(2).Width = 87.0!
        Me.spdBody_Sheet3.Columns.Get(3).Label = "検査予定日"
        Me.spdBody_Sheet3.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet3.Columns.Get(3).Width = 83.0!
        Me.spdBody_Sheet3.Columns.Get(4).Label = "前回検査日"
        Me.spdBody_Sheet3.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet3.Columns.Get(4).Width = 83.0!
        Me.spdBody_Sheet3.Columns.Get(5).CellType = TextCellType3
        Me.spdBody_Sheet3.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spdBody_Sheet3.Columns.Get(5).Label = "得意先ｺｰﾄﾞ"
        Me.spdBody_Sheet3.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet3.Columns.Get(5).Width = 109.0!
        Me.spdBody_Sheet3.Columns.Get(6).Label = "得意先略名"
        Me.spdBody_Sheet3.Columns.Get(6).Width = 156.0!
        Me.spdBody_Sheet3.Columns.Get(7).Label = "受注No"
        Me.spdBody_Sheet3.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet3.Columns.Get(7).Width = 76.0!
        Me.spdBody_Sheet3.Columns.Get(8).Label = "現場名1"
        Me.spdBody_Sheet3.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet3.Columns.Get(8).Width = 278.0!
        Me.spdBody_Sheet3.Columns.Get(9).Label = "配達日"
        Me.spdBody_Sheet3.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet3.Columns.Get(9).Width = 83.0!
        Me.spdBody_Sheet3.Columns.Get(10).Label = "返却予定日"
        Me.spdBody_Sheet3.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet3.Columns.Get(10).Width = 83.0!
        Me.spdBody_Sheet3.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdBody_Sheet3.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet3.DefaultStyle.Locked = False
        Me.spdBody_Sheet3.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdBody_Sheet3.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet3.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet3.FilterBar.DefaultStyle.Locked = False
        Me.spdBody_Sheet3.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet3.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet3.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet3.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet3.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet3.FilterBarHeaderStyle.Locked = False
        Me.spdBody_Sheet3.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet3.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdBody_Sheet3.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet3.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spdBody_Sheet3.Protect = True
        Me.spdBody_Sheet3.RowHeader.Columns.Default.Resizable = False
        Me.spdBody_Sheet3.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet3.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdBody_Sheet3.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet3.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet3.RowHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet3.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet3.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet3.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet3.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet3.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet3.Rows.Default.Height = 18.0!
        Me.spdBody_Sheet3.Rows.Get(0).Height = 17.0!
        Me.spdBody_Sheet3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdBody_Sheet3.SelectionForeColor = System.Drawing.Color.White
        Me.spdBody_Sheet3.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet3.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet3.SheetCornerStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet3.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet3.SheetCornerStyle.Locked = False
        Me.spdBody_Sheet3.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet3.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet3.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet3.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet3.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet3.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet3.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        '
        'spdBody_Sheet4
        '
        Me.spdBody_Sheet4.Reset()
        Me.spdBody_Sheet4.SheetName = "Sheet4"
        Me.spdBody_Sheet4.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        Me.spdBody_Sheet4.ColumnCount = C_DSN_COLS
        Me.spdBody_Sheet4.Cells.Get(0, 0).Value = "9999/99/99"
        Me.spdBody_Sheet4.Cells.Get(0, 1).Value = "XXXXXXXXXQXXXX"
        Me.spdBody_Sheet4.Cells.Get(0, 2).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet4.Cells.Get(0, 3).Value = "XXXXXXXX9"
        Me.spdBody_Sheet4.Cells.Get(0, 4).Value = "9999/99/99"
        Me.spdBody_Sheet4.Cells.Get(0, 5).Value = "XXXXXXXXXQXXXX"
        Me.spdBody_Sheet4.Cells.Get(0, 6).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet4.Cells.Get(0, 7).Value = "XXXXXXXX9"
        Me.spdBody_Sheet4.Cells.Get(0, 8).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet4.Cells.Get(0, 9).Value = "9999/99/99"
        Me.spdBody_Sheet4.Cells.Get(0, 10).Value = "9999/99/99"
        Me.spdBody_Sheet4.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet4.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet4.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet4.ColumnFooter.DefaultStyle.Locked = False
        Me.spdBody_Sheet4.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet4.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet4.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet4.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet4.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet4.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet4.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet4.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet4.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdBody_Sheet4.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet4.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 0).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 0).Value = "検査予定日"
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 1).Value = "商品コード"
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 2).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 2).Value = "品名"
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 3).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 3).Value = "単品管理No"
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 4).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 4).Value = "前回検査日"
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 5).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 5).Value = "得意先ｺｰﾄﾞ"
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 6).Value = "得意先略名"
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 7).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 7).Value = "受注No"
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 8).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 8).Value = "現場名1"
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 9).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 9).Value = "配達日"
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 10).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet4.ColumnHeader.Cells.Get(0, 10).Value = "返却予定日"
        Me.spdBody_Sheet4.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet4.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet4.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet4.ColumnHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet4.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet4.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet4.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet4.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet4.ColumnHeader.Rows.Get(0).Height = 23.0!
        Me.spdBody_Sheet4.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet4.Columns.Get(0).Label = "検査予定日"
        Me.spdBody_Sheet4.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet4.Columns.Get(0).Width = 83.0!
        Me.spdBody_Sheet4.Columns.Get(1).Label = "商品コード"
        Me.spdBody_Sheet4.Columns.Get(1).Width = 106.0!
        Me.spdBody_Sheet4.Columns.Get(2).Label = "品名"
        Me.spdBody_Sheet4.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet4.Columns.Get(2).Width = 280.0!
        Me.spdBody_Sheet4.Columns.Get(3).Label = "単品管理No"
        Me.spdBody_Sheet4.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet4.Columns.Get(3).Width = 87.0!
        Me.spdBody_Sheet4.Columns.Get(4).Label = "前回検査日"
        Me.spdBody_Sheet4.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet4.Columns.Get(4).Width = 83.0!
        Me.spdBody_Sheet4.Columns.Get(5).CellType = TextCellType4
        Me.spdBody_Sheet4.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spdBody_Sheet4.Columns.Get(5).Label = "得意先ｺｰﾄﾞ"
        Me.spdBody_Sheet4.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet4.Columns.Get(5).Width = 109.0!
        Me.spdBody_Sheet4.Columns.Get(6).Label = "得意先略名"
        Me.spdBody_Sheet4.Columns.Get(6).Width = 156.0!
        Me.spdBody_Sheet4.Columns.Get(7).Label = "受注No"
        Me.spdBody_Sheet4.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet4.Columns.Get(7).Width = 76.0!
        Me.spdBody_Sheet4.Columns.Get(8).Label = "現場名1"
        Me.spdBody_Sheet4.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet4.Columns.Get(8).Width = 278.0!
        Me.spdBody_Sheet4.Columns.Get(9).Label = "配達日"
        Me.spdBody_Sheet4.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet4.Columns.Get(9).Width = 83.0!
        Me.spdBody_Sheet4.Columns.Get(10).Label = "返却予定日"
        Me.spdBody_Sheet4.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet4.Columns.Get(10).Width = 83.0!
        Me.spdBody_Sheet4.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdBody_Sheet4.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet4.DefaultStyle.Locked = False
        Me.spdBody_Sheet4.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdBody_Sheet4.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet4.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet4.FilterBar.DefaultStyle.Locked = False
        Me.spdBody_Sheet4.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet4.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet4.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet4.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet4.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet4.FilterBarHeaderStyle.Locked = False
        Me.spdBody_Sheet4.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet4.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdBody_Sheet4.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet4.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spdBody_Sheet4.Protect = True
        Me.spdBody_Sheet4.RowHeader.Columns.Default.Resizable = False
        Me.spdBody_Sheet4.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet4.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdBody_Sheet4.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet4.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet4.RowHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet4.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet4.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet4.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet4.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet4.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet4.Rows.Default.Height = 18.0!
        Me.spdBody_Sheet4.Rows.Get(0).Height = 17.0!
        Me.spdBody_Sheet4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdBody_Sheet4.SelectionForeColor = System.Drawing.Color.White
        Me.spdBody_Sheet4.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet4.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet4.SheetCornerStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet4.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet4.SheetCornerStyle.Locked = False
        Me.spdBody_Sheet4.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet4.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet4.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet4.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet4.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet4.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet4.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        '
        'spdBody_Sheet5
        '
        Me.spdBody_Sheet5.Reset()
        Me.spdBody_Sheet5.SheetName = "Sheet5"
        Me.spdBody_Sheet5.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        Me.spdBody_Sheet5.ColumnCount = C_DSN_COLS
        Me.spdBody_Sheet5.Cells.Get(0, 0).Value = "XXXXXXXXXQXXXX"
        Me.spdBody_Sheet5.Cells.Get(0, 1).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet5.Cells.Get(0, 2).Value = "XXXXXXXXXQXXXX"
        Me.spdBody_Sheet5.Cells.Get(0, 3).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet5.Cells.Get(0, 4).Value = "XXXXXXXX9"
        Me.spdBody_Sheet5.Cells.Get(0, 5).Value = "9999/99/99"
        Me.spdBody_Sheet5.Cells.Get(0, 6).Value = "9999/99/99"
        Me.spdBody_Sheet5.Cells.Get(0, 7).Value = "XXXXXXXX9"
        Me.spdBody_Sheet5.Cells.Get(0, 8).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet5.Cells.Get(0, 9).Value = "9999/99/99"
        Me.spdBody_Sheet5.Cells.Get(0, 10).Value = "9999/99/99"
        Me.spdBody_Sheet5.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet5.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet5.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet5.ColumnFooter.DefaultStyle.Locked = False
        Me.spdBody_Sheet5.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet5.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet5.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet5.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet5.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet5.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet5.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet5.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet5.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdBody_Sheet5.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet5.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 0).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 0).Value = "得意先ｺｰﾄﾞ"
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 1).Value = "得意先略名"
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 2).Value = "商品コード"
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 3).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 3).Value = "品名"
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 4).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 4).Value = "単品管理No"
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 5).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 5).Value = "前回検査日"
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 6).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 6).Value = "検査予定日"
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 7).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 7).Value = "受注No"
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 8).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 8).Value = "現場名1"
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 9).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 9).Value = "配達日"
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 10).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet5.ColumnHeader.Cells.Get(0, 10).Value = "返却予定日"
        Me.spdBody_Sheet5.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet5.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet5.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet5.ColumnHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet5.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet5.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet5.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet5.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet5.ColumnHeader.Rows.Get(0).Height = 23.0!
        Me.spdBody_Sheet5.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet5.Columns.Get(0).CellType = TextCellType5
        Me.spdBody_Sheet5.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spdBody_Sheet5.Columns.Get(0).Label = "得意先ｺｰﾄﾞ"
        Me.spdBody_Sheet5.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet5.Columns.Get(0).Width = 109.0!
        Me.spdBody_Sheet5.Columns.Get(1).Label = "得意先略名"
        Me.spdBody_Sheet5.Columns.Get(1).Width = 156.0!
        Me.spdBody_Sheet5.Columns.Get(2).Label = "商品コード"
        Me.spdBody_Sheet5.Columns.Get(2).Width = 106.0!
        Me.spdBody_Sheet5.Columns.Get(3).Label = "品名"
        Me.spdBody_Sheet5.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet5.Columns.Get(3).Width = 280.0!
        Me.spdBody_Sheet5.Columns.Get(4).Label = "単品管理No"
        Me.spdBody_Sheet5.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet5.Columns.Get(4).Width = 87.0!
        Me.spdBody_Sheet5.Columns.Get(5).Label = "前回検査日"
        Me.spdBody_Sheet5.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet5.Columns.Get(5).Width = 83.0!
        Me.spdBody_Sheet5.Columns.Get(6).Label = "検査予定日"
        Me.spdBody_Sheet5.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet5.Columns.Get(6).Width = 83.0!
        Me.spdBody_Sheet5.Columns.Get(7).Label = "受注No"
        Me.spdBody_Sheet5.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet5.Columns.Get(7).Width = 76.0!
        Me.spdBody_Sheet5.Columns.Get(8).Label = "現場名1"
        Me.spdBody_Sheet5.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet5.Columns.Get(8).Width = 278.0!
        Me.spdBody_Sheet5.Columns.Get(9).Label = "配達日"
        Me.spdBody_Sheet5.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet5.Columns.Get(9).Width = 83.0!
        Me.spdBody_Sheet5.Columns.Get(10).Label = "返却予定日"
        Me.spdBody_Sheet5.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet5.Columns.Get(10).Width = 83.0!
        Me.spdBody_Sheet5.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdBody_Sheet5.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet5.DefaultStyle.Locked = False
        Me.spdBody_Sheet5.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdBody_Sheet5.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet5.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet5.FilterBar.DefaultStyle.Locked = False
        Me.spdBody_Sheet5.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet5.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet5.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet5.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet5.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet5.FilterBarHeaderStyle.Locked = False
        Me.spdBody_Sheet5.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet5.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdBody_Sheet5.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet5.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spdBody_Sheet5.Protect = True
        Me.spdBody_Sheet5.RowHeader.Columns.Default.Resizable = False
        Me.spdBody_Sheet5.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet5.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdBody_Sheet5.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet5.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet5.RowHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet5.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet5.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet5.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet5.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet5.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet5.Rows.Default.Height = 18.0!
        Me.spdBody_Sheet5.Rows.Get(0).Height = 17.0!
        Me.spdBody_Sheet5.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdBody_Sheet5.SelectionForeColor = System.Drawing.Color.White
        Me.spdBody_Sheet5.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet5.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet5.SheetCornerStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet5.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet5.SheetCornerStyle.Locked = False
        Me.spdBody_Sheet5.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet5.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet5.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet5.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet5.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet5.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet5.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        '
        'spdBody_Sheet6
        '
        Me.spdBody_Sheet6.Reset()
        Me.spdBody_Sheet6.SheetName = "Sheet6"
        Me.spdBody_Sheet6.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        Me.spdBody_Sheet6.ColumnCount = C_DSN_COLS
        Me.spdBody_Sheet6.Cells.Get(0, 0).Value = "XXXXXXXXXQXXXX"
        Me.spdBody_Sheet6.Cells.Get(0, 1).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet6.Cells.Get(0, 2).Value = "9999/99/99"
        Me.spdBody_Sheet6.Cells.Get(0, 3).Value = "XXXXXXXXXQXXXX"
        Me.spdBody_Sheet6.Cells.Get(0, 4).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet6.Cells.Get(0, 5).Value = "XXXXXXXX9"
        Me.spdBody_Sheet6.Cells.Get(0, 6).Value = "9999/99/99"
        Me.spdBody_Sheet6.Cells.Get(0, 7).Value = "XXXXXXXX9"
        Me.spdBody_Sheet6.Cells.Get(0, 8).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet6.Cells.Get(0, 9).Value = "9999/99/99"
        Me.spdBody_Sheet6.Cells.Get(0, 10).Value = "9999/99/99"
        Me.spdBody_Sheet6.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet6.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet6.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet6.ColumnFooter.DefaultStyle.Locked = False
        Me.spdBody_Sheet6.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet6.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet6.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet6.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet6.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet6.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet6.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet6.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet6.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdBody_Sheet6.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet6.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 0).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 0).Value = "得意先ｺｰﾄﾞ"
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 1).Value = "得意先略名"
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 2).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 2).Value = "前回検査日"
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 3).Value = "商品コード"
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 4).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 4).Value = "品名"
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 5).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 5).Value = "単品管理No"
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 6).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 6).Value = "検査予定日"
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 7).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 7).Value = "受注No"
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 8).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 8).Value = "現場名1"
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 9).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 9).Value = "配達日"
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 10).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet6.ColumnHeader.Cells.Get(0, 10).Value = "返却予定日"
        Me.spdBody_Sheet6.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet6.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet6.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet6.ColumnHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet6.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet6.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet6.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet6.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet6.ColumnHeader.Rows.Get(0).Height = 23.0!
        Me.spdBody_Sheet6.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet6.Columns.Get(0).CellType = TextCellType6
        Me.spdBody_Sheet6.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spdBody_Sheet6.Columns.Get(0).Label = "得意先ｺｰﾄﾞ"
        Me.spdBody_Sheet6.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet6.Columns.Get(0).Width = 109.0!
        Me.spdBody_Sheet6.Columns.Get(1).Label = "得意先略名"
        Me.spdBody_Sheet6.Columns.Get(1).Width = 156.0!
        Me.spdBody_Sheet6.Columns.Get(2).Label = "前回検査日"
        Me.spdBody_Sheet6.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet6.Columns.Get(2).Width = 83.0!
        Me.spdBody_Sheet6.Columns.Get(3).Label = "商品コード"
        Me.spdBody_Sheet6.Columns.Get(3).Width = 106.0!
        Me.spdBody_Sheet6.Columns.Get(4).Label = "品名"
        Me.spdBody_Sheet6.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet6.Columns.Get(4).Width = 280.0!
        Me.spdBody_Sheet6.Columns.Get(5).Label = "単品管理No"
        Me.spdBody_Sheet6.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet6.Columns.Get(5).Width = 87.0!
        Me.spdBody_Sheet6.Columns.Get(6).Label = "検査予定日"
        Me.spdBody_Sheet6.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet6.Columns.Get(6).Width = 83.0!
        Me.spdBody_Sheet6.Columns.Get(7).Label = "受注No"
        Me.spdBody_Sheet6.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet6.Columns.Get(7).Width = 76.0!
        Me.spdBody_Sheet6.Columns.Get(8).Label = "現場名1"
        Me.spdBody_Sheet6.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet6.Columns.Get(8).Width = 278.0!
        Me.spdBody_Sheet6.Columns.Get(9).Label = "配達日"
        Me.spdBody_Sheet6.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet6.Columns.Get(9).Width = 83.0!
        Me.spdBody_Sheet6.Columns.Get(10).Label = "返却予定日"
        Me.spdBody_Sheet6.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet6.Columns.Get(10).Width = 83.0!
        Me.spdBody_Sheet6.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdBody_Sheet6.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet6.DefaultStyle.Locked = False
        Me.spdBody_Sheet6.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdBody_Sheet6.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet6.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet6.FilterBar.DefaultStyle.Locked = False
        Me.spdBody_Sheet6.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet6.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet6.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet6.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet6.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet6.FilterBarHeaderStyle.Locked = False
        Me.spdBody_Sheet6.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet6.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdBody_Sheet6.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet6.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spdBody_Sheet6.Protect = True
        Me.spdBody_Sheet6.RowHeader.Columns.Default.Resizable = False
        Me.spdBody_Sheet6.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet6.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdBody_Sheet6.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet6.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet6.RowHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet6.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet6.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet6.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet6.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet6.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet6.Rows.Default.Height = 18.0!
        Me.spdBody_Sheet6.Rows.Get(0).Height = 17.0!
        Me.spdBody_Sheet6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdBody_Sheet6.SelectionForeColor = System.Drawing.Color.White
        Me.spdBody_Sheet6.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet6.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet6.SheetCornerStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet6.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet6.SheetCornerStyle.Locked = False
        Me.spdBody_Sheet6.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet6.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet6.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet6.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet6.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet6.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet6.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        '
        'spdBody_Sheet7
        '
        Me.spdBody_Sheet7.Reset()
        Me.spdBody_Sheet7.SheetName = "Sheet7"
        Me.spdBody_Sheet7.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        Me.spdBody_Sheet7.ColumnCount = C_DSN_COLS
        Me.spdBody_Sheet7.Cells.Get(0, 0).Value = "XXXXXXXXXQXXXX"
        Me.spdBody_Sheet7.Cells.Get(0, 1).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet7.Cells.Get(0, 2).Value = "XXXXXXXX9"
        Me.spdBody_Sheet7.Cells.Get(0, 3).Value = "9999/99/99"
        Me.spdBody_Sheet7.Cells.Get(0, 4).Value = "9999/99/99"
        Me.spdBody_Sheet7.Cells.Get(0, 5).Value = "XXXXXXXXXQXXXX"
        Me.spdBody_Sheet7.Cells.Get(0, 6).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet7.Cells.Get(0, 7).Value = "XXXXXXXX9"
        Me.spdBody_Sheet7.Cells.Get(0, 8).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet7.Cells.Get(0, 9).Value = "9999/99/99"
        Me.spdBody_Sheet7.Cells.Get(0, 10).Value = "9999/99/99"
        Me.spdBody_Sheet7.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet7.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet7.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet7.ColumnFooter.DefaultStyle.Locked = False
        Me.spdBody_Sheet7.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet7.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet7.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet7.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet7.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet7.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet7.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet7.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet7.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdBody_Sheet7.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet7.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 0).Value = "商品コード"
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 1).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 1).Value = "品名"
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 2).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 2).Value = "単品管理No"
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 3).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 3).Value = "前回検査日"
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 4).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 4).Value = "検査予定日"
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 5).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 5).Value = "得意先ｺｰﾄﾞ"
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 6).Value = "得意先略名"
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 7).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 7).Value = "受注No"
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 8).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 8).Value = "現場名1"
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 9).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 9).Value = "配達日"
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 10).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet7.ColumnHeader.Cells.Get(0, 10).Value = "返却予定日"
        Me.spdBody_Sheet7.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet7.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet7.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet7.ColumnHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet7.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet7.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet7.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet7.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet7.ColumnHeader.Rows.Get(0).Height = 23.0!
        Me.spdBody_Sheet7.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet7.Columns.Get(0).Label = "商品コード"
        Me.spdBody_Sheet7.Columns.Get(0).Width = 106.0!
        Me.spdBody_Sheet7.Columns.Get(1).Label = "品名"
        Me.spdBody_Sheet7.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet7.Columns.Get(1).Width = 280.0!
        Me.spdBody_Sheet7.Columns.Get(2).Label = "単品管理No"
        Me.spdBody_Sheet7.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet7.Columns.Get(2).Width = 87.0!
        Me.spdBody_Sheet7.Columns.Get(3).Label = "前回検査日"
        Me.spdBody_Sheet7.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet7.Columns.Get(3).Width = 83.0!
        Me.spdBody_Sheet7.Columns.Get(4).Label = "検査予定日"
        Me.spdBody_Sheet7.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet7.Columns.Get(4).Width = 83.0!
        Me.spdBody_Sheet7.Columns.Get(5).CellType = TextCellType7
        Me.spdBody_Sheet7.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spdBody_Sheet7.Columns.Get(5).Label = "得意先ｺｰﾄﾞ"
        Me.spdBody_Sheet7.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet7.Columns.Get(5).Width = 109.0!
        Me.spdBody_Sheet7.Columns.Get(6).Label = "得意先略名"
        Me.spdBody_Sheet7.Columns.Get(6).Width = 156.0!
        Me.spdBody_Sheet7.Columns.Get(7).Label = "受注No"
        Me.spdBody_Sheet7.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet7.Columns.Get(7).Width = 76.0!
        Me.spdBody_Sheet7.Columns.Get(8).Label = "現場名1"
        Me.spdBody_Sheet7.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet7.Columns.Get(8).Width = 278.0!
        Me.spdBody_Sheet7.Columns.Get(9).Label = "配達日"
        Me.spdBody_Sheet7.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet7.Columns.Get(9).Width = 83.0!
        Me.spdBody_Sheet7.Columns.Get(10).Label = "返却予定日"
        Me.spdBody_Sheet7.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet7.Columns.Get(10).Width = 83.0!
        Me.spdBody_Sheet7.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdBody_Sheet7.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet7.DefaultStyle.Locked = False
        Me.spdBody_Sheet7.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdBody_Sheet7.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet7.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet7.FilterBar.DefaultStyle.Locked = False
        Me.spdBody_Sheet7.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet7.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet7.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet7.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet7.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet7.FilterBarHeaderStyle.Locked = False
        Me.spdBody_Sheet7.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet7.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdBody_Sheet7.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet7.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spdBody_Sheet7.Protect = True
        Me.spdBody_Sheet7.RowHeader.Columns.Default.Resizable = False
        Me.spdBody_Sheet7.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet7.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdBody_Sheet7.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet7.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet7.RowHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet7.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet7.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet7.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet7.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet7.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet7.Rows.Default.Height = 18.0!
        Me.spdBody_Sheet7.Rows.Get(0).Height = 17.0!
        Me.spdBody_Sheet7.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdBody_Sheet7.SelectionForeColor = System.Drawing.Color.White
        Me.spdBody_Sheet7.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet7.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet7.SheetCornerStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet7.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet7.SheetCornerStyle.Locked = False
        Me.spdBody_Sheet7.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet7.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet7.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet7.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet7.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet7.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet7.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        '
        'spdBody_Sheet8
        '
        Me.spdBody_Sheet8.Reset()
        Me.spdBody_Sheet8.SheetName = "Sheet8"
        Me.spdBody_Sheet8.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        Me.spdBody_Sheet8.ColumnCount = C_DSN_COLS
        Me.spdBody_Sheet8.Cells.Get(0, 0).Value = "9999/99/99"
        Me.spdBody_Sheet8.Cells.Get(0, 1).Value = "XXXXXXXXXQXXXX"
        Me.spdBody_Sheet8.Cells.Get(0, 2).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet8.Cells.Get(0, 3).Value = "XXXXXXXX9"
        Me.spdBody_Sheet8.Cells.Get(0, 4).Value = "9999/99/99"
        Me.spdBody_Sheet8.Cells.Get(0, 5).Value = "XXXXXXXXXQXXXX"
        Me.spdBody_Sheet8.Cells.Get(0, 6).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet8.Cells.Get(0, 7).Value = "XXXXXXXX9"
        Me.spdBody_Sheet8.Cells.Get(0, 8).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet8.Cells.Get(0, 9).Value = "9999/99/99"
        Me.spdBody_Sheet8.Cells.Get(0, 10).Value = "9999/99/99"
        Me.spdBody_Sheet8.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet8.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet8.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet8.ColumnFooter.DefaultStyle.Locked = False
        Me.spdBody_Sheet8.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet8.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet8.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet8.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdBody_Sheet8.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet8.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet8.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet8.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet8.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdBody_Sheet8.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet8.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 0).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 0).Value = "前回検査日"
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 1).Value = "商品コード"
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 2).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 2).Value = "品名"
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 3).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 3).Value = "単品管理No"
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 4).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 4).Value = "検査予定日"
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 5).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 5).Value = "得意先ｺｰﾄﾞ"
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 6).Value = "得意先略名"
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 7).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 7).Value = "受注No"
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 8).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 8).Value = "現場名1"
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 9).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 9).Value = "配達日"
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 10).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet8.ColumnHeader.Cells.Get(0, 10).Value = "返却予定日"
        Me.spdBody_Sheet8.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet8.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet8.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet8.ColumnHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet8.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet8.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet8.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet8.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet8.ColumnHeader.Rows.Get(0).Height = 23.0!
        Me.spdBody_Sheet8.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet8.Columns.Get(0).Label = "前回検査日"
        Me.spdBody_Sheet8.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet8.Columns.Get(0).Width = 83.0!
        Me.spdBody_Sheet8.Columns.Get(1).Label = "商品コード"
        Me.spdBody_Sheet8.Columns.Get(1).Width = 106.0!
        Me.spdBody_Sheet8.Columns.Get(2).Label = "品名"
        Me.spdBody_Sheet8.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet8.Columns.Get(2).Width = 280.0!
        Me.spdBody_Sheet8.Columns.Get(3).Label = "単品管理No"
        Me.spdBody_Sheet8.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet8.Columns.Get(3).Width = 87.0!
        Me.spdBody_Sheet8.Columns.Get(4).Label = "検査予定日"
        Me.spdBody_Sheet8.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet8.Columns.Get(4).Width = 83.0!
        Me.spdBody_Sheet8.Columns.Get(5).CellType = TextCellType8
        Me.spdBody_Sheet8.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spdBody_Sheet8.Columns.Get(5).Label = "得意先ｺｰﾄﾞ"
        Me.spdBody_Sheet8.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet8.Columns.Get(5).Width = 109.0!
        Me.spdBody_Sheet8.Columns.Get(6).Label = "得意先略名"
        Me.spdBody_Sheet8.Columns.Get(6).Width = 156.0!
        Me.spdBody_Sheet8.Columns.Get(7).Label = "受注No"
        Me.spdBody_Sheet8.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet8.Columns.Get(7).Width = 76.0!
        Me.spdBody_Sheet8.Columns.Get(8).Label = "現場名1"
        Me.spdBody_Sheet8.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet8.Columns.Get(8).Width = 278.0!
        Me.spdBody_Sheet8.Columns.Get(9).Label = "配達日"
        Me.spdBody_Sheet8.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet8.Columns.Get(9).Width = 83.0!
        Me.spdBody_Sheet8.Columns.Get(10).Label = "返却予定日"
        Me.spdBody_Sheet8.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet8.Columns.Get(10).Width = 83.0!
        Me.spdBody_Sheet8.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdBody_Sheet8.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet8.DefaultStyle.Locked = False
        Me.spdBody_Sheet8.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdBody_Sheet8.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet8.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet8.FilterBar.DefaultStyle.Locked = False
        Me.spdBody_Sheet8.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet8.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet8.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet8.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet8.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet8.FilterBarHeaderStyle.Locked = False
        Me.spdBody_Sheet8.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet8.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdBody_Sheet8.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet8.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spdBody_Sheet8.Protect = True
        Me.spdBody_Sheet8.RowHeader.Columns.Default.Resizable = False
        Me.spdBody_Sheet8.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet8.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdBody_Sheet8.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet8.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet8.RowHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet8.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet8.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet8.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet8.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet8.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet8.Rows.Default.Height = 18.0!
        Me.spdBody_Sheet8.Rows.Get(0).Height = 17.0!
        Me.spdBody_Sheet8.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdBody_Sheet8.SelectionForeColor = System.Drawing.Color.White
        Me.spdBody_Sheet8.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet8.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet8.SheetCornerStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet8.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet8.SheetCornerStyle.Locked = False
        Me.spdBody_Sheet8.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet8.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdBody_Sheet8.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet8.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet8.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet8.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdBody_Sheet8.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        '
        'InspectionScheduleForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(895, 529)
        Me.Name = "FRM_LG10_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtKensaYmZenkaiTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKensaYmZenkaiFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKensaYmYoteiTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKensaYmYoteiFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FormTypeCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BusinessCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoukoCd_Seki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdBody, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdBody_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdBody_Sheet2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdBody_Sheet3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdBody_Sheet4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdBody_Sheet5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdBody_Sheet6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdBody_Sheet7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdBody_Sheet8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
