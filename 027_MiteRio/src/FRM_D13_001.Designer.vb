Partial Class FRM_D13_001
    Inherits MiteRio.FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ListHeader1 As GrapeCity.Win.Editors.ListHeader = New GrapeCity.Win.Editors.ListHeader
        Dim ItemTemplate3 As GrapeCity.Win.Editors.ItemTemplate = New GrapeCity.Win.Editors.ItemTemplate
        Dim ItemTemplate4 As GrapeCity.Win.Editors.ItemTemplate = New GrapeCity.Win.Editors.ItemTemplate
        Dim DateMinuteDisplayField1 As GrapeCity.Win.Editors.Fields.DateMinuteDisplayField = New GrapeCity.Win.Editors.Fields.DateMinuteDisplayField
        Dim DateLiteralDisplayField1 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateSecondDisplayField1 As GrapeCity.Win.Editors.Fields.DateSecondDisplayField = New GrapeCity.Win.Editors.Fields.DateSecondDisplayField
        Dim DateMinuteField1 As GrapeCity.Win.Editors.Fields.DateMinuteField = New GrapeCity.Win.Editors.Fields.DateMinuteField
        Dim DateLiteralField1 As GrapeCity.Win.Editors.Fields.DateLiteralField = New GrapeCity.Win.Editors.Fields.DateLiteralField
        Dim DateSecondField1 As GrapeCity.Win.Editors.Fields.DateSecondField = New GrapeCity.Win.Editors.Fields.DateSecondField
        Dim CultureInfo2 As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP", False)
        Dim BevelBorder4 As FarPoint.Win.BevelBorder = New FarPoint.Win.BevelBorder(FarPoint.Win.BevelBorderType.Lowered)
        Dim NumberCellType7 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim CurrencyCellType3 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CurrencyCellType4 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CurrencyCellType5 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CurrencyCellType6 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CurrencyCellType7 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CurrencyCellType8 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CurrencyCellType9 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CurrencyCellType10 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CurrencyCellType11 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim DateMinuteDisplayField2 As GrapeCity.Win.Editors.Fields.DateMinuteDisplayField = New GrapeCity.Win.Editors.Fields.DateMinuteDisplayField
        Dim DateLiteralDisplayField2 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateSecondDisplayField2 As GrapeCity.Win.Editors.Fields.DateSecondDisplayField = New GrapeCity.Win.Editors.Fields.DateSecondDisplayField
        Dim DateMinuteField2 As GrapeCity.Win.Editors.Fields.DateMinuteField = New GrapeCity.Win.Editors.Fields.DateMinuteField
        Dim DateLiteralField2 As GrapeCity.Win.Editors.Fields.DateLiteralField = New GrapeCity.Win.Editors.Fields.DateLiteralField
        Dim DateSecondField2 As GrapeCity.Win.Editors.Fields.DateSecondField = New GrapeCity.Win.Editors.Fields.DateSecondField
        Dim TextCellType7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType8 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType9 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType10 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType11 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType12 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType13 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim DateHourDisplayField1 As GrapeCity.Win.Editors.Fields.DateHourDisplayField = New GrapeCity.Win.Editors.Fields.DateHourDisplayField
        Dim DateLiteralDisplayField3 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField
        Dim DateMinuteDisplayField3 As GrapeCity.Win.Editors.Fields.DateMinuteDisplayField = New GrapeCity.Win.Editors.Fields.DateMinuteDisplayField
        Dim DateHourField1 As GrapeCity.Win.Editors.Fields.DateHourField = New GrapeCity.Win.Editors.Fields.DateHourField
        Dim DateLiteralField3 As GrapeCity.Win.Editors.Fields.DateLiteralField = New GrapeCity.Win.Editors.Fields.DateLiteralField
        Dim DateMinuteField3 As GrapeCity.Win.Editors.Fields.DateMinuteField = New GrapeCity.Win.Editors.Fields.DateMinuteField
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev
        Me.grpJoken = New System.Windows.Forms.GroupBox
        Me.pnlJoken = New System.Windows.Forms.Panel
        Me.btnSyosai = New System.Windows.Forms.Button
        Me.cboJigyou = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblGenbaRm = New System.Windows.Forms.Label
        Me.txtGenbaCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtTokskCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTokskRm = New System.Windows.Forms.Label
        Me.lblGenba_Title = New System.Windows.Forms.Label
        Me.txtJyuNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblJyuNo_Title = New System.Windows.Forms.Label
        Me.lblHinRm = New System.Windows.Forms.Label
        Me.txtHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHin_Title = New System.Windows.Forms.Label
        Me.lblHenkTanRm = New System.Windows.Forms.Label
        Me.txtHenkTanCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTanHenk_Title = New System.Windows.Forms.Label
        Me.lblHenkYmd_Between = New System.Windows.Forms.Label
        Me.txtStartYmd_To = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtStartYmd_Fr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.btnSearch = New System.Windows.Forms.Button
        Me.chkKakuteiHen = New MiteRio.Ctl_ColorCheck
        Me.chkHenkZanOnly = New MiteRio.Ctl_ColorCheck
        Me.lblToksk_Title = New System.Windows.Forms.Label
        Me.lblHenkYmd_Title = New System.Windows.Forms.Label
        Me.pnlSetumei = New System.Windows.Forms.Panel
        Me.lblSetumei = New System.Windows.Forms.Label
        Me.grpDenpyo = New System.Windows.Forms.GroupBox
        Me.pnlDenpyo_Spd = New System.Windows.Forms.Panel
        Me.btnEditorOffYmd = New System.Windows.Forms.Button
        Me.cboEditor = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboEditor_KanriNo = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.txtEditorStr_Cd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton6 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtEditorStr_Nm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton7 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtEditorTime = New MiteRio.Ctl_GcColorDate_NoFormat(Me.components)
        Me.txtEditorNum = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton
        Me.txtEditorYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.spd1 = New FarPoint.Win.Spread.FpSpread
        Me.spd1_Main = New FarPoint.Win.Spread.SheetView
        Me.pnlDenpyo_Header = New System.Windows.Forms.Panel
        Me.lblKakuteiSetumei_1 = New System.Windows.Forms.Label
        Me.txtHenTime = New MiteRio.Ctl_GcColorDate_NoFormat(Me.components)
        Me.txtHenEndYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.btnAllClear = New System.Windows.Forms.Button
        Me.btnAllHenkyak = New System.Windows.Forms.Button
        Me.pnlDenpyo_Footer = New System.Windows.Forms.Panel
        Me.chkSokudenHenk = New MiteRio.Ctl_ColorCheck
        Me.spd2 = New FarPoint.Win.Spread.FpSpread
        Me.spd2_Main = New FarPoint.Win.Spread.SheetView
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblKakuteiSetumei_2 = New System.Windows.Forms.Label
        Me.bgwKousin = New System.ComponentModel.BackgroundWorker
        Me.bgwKick_NoWait = New System.ComponentModel.BackgroundWorker
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.txtHaitTime = New MiteRio.Ctl_GcColorDate_NoFormat(Me.components)
        Me.bgwKick_NoWait2 = New System.ComponentModel.BackgroundWorker
        Me.GcDateTimeValidator1 = New GrapeCity.Win.Editors.GcDateTimeValidator
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.grpJoken.SuspendLayout()
        Me.pnlJoken.SuspendLayout()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenbaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHenkTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStartYmd_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStartYmd_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSetumei.SuspendLayout()
        Me.grpDenpyo.SuspendLayout()
        Me.pnlDenpyo_Spd.SuspendLayout()
        CType(Me.cboEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEditor_KanriNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorStr_Cd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorStr_Nm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDenpyo_Header.SuspendLayout()
        CType(Me.txtHenTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHenEndYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDenpyo_Footer.SuspendLayout()
        CType(Me.spd2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd2_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHaitTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Location = New System.Drawing.Point(0, 521)
        Me.pnlFoot.Size = New System.Drawing.Size(1214, 42)
        Me.pnlFoot.TabIndex = 4
        '
        'btnF5
        '
        Me.btnF5.Text = "更新"
        '
        'btnF7
        '
        Me.btnF7.Text = ""
        '
        'btnF11
        '
        Me.btnF11.Text = ""
        '
        'btnF8
        '
        Me.btnF8.Text = "履歴"
        '
        'btnF10
        '
        Me.btnF10.Text = ""
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(1214, 34)
        Me.pnlTitle.TabIndex = 0
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.TabIndex = 0
        Me.lblFrmTitle.Text = C_GAMEN_NAME
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.grpDenpyo)
        Me.pnl1.Controls.Add(Me.grpJoken)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(1214, 460)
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
        'grpJoken
        '
        Me.grpJoken.BackColor = System.Drawing.Color.Transparent
        Me.grpJoken.Controls.Add(Me.pnlJoken)
        Me.grpJoken.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpJoken.Location = New System.Drawing.Point(0, 0)
        Me.grpJoken.Name = "grpJoken"
        Me.grpJoken.Size = New System.Drawing.Size(1212, 110)
        Me.grpJoken.TabIndex = 0
        Me.grpJoken.TabStop = False
        Me.grpJoken.Text = "検索条件"
        '
        'pnlJoken
        '
        Me.pnlJoken.Controls.Add(Me.btnSyosai)
        Me.pnlJoken.Controls.Add(Me.cboJigyou)
        Me.pnlJoken.Controls.Add(Me.Label1)
        Me.pnlJoken.Controls.Add(Me.lblGenbaRm)
        Me.pnlJoken.Controls.Add(Me.txtGenbaCd)
        Me.pnlJoken.Controls.Add(Me.lblGenba_Title)
        Me.pnlJoken.Controls.Add(Me.txtJyuNo)
        Me.pnlJoken.Controls.Add(Me.lblJyuNo_Title)
        Me.pnlJoken.Controls.Add(Me.lblHinRm)
        Me.pnlJoken.Controls.Add(Me.txtHinCd)
        Me.pnlJoken.Controls.Add(Me.lblHin_Title)
        Me.pnlJoken.Controls.Add(Me.lblTokskRm)
        Me.pnlJoken.Controls.Add(Me.txtTokskCd)
        Me.pnlJoken.Controls.Add(Me.lblHenkTanRm)
        Me.pnlJoken.Controls.Add(Me.txtHenkTanCd)
        Me.pnlJoken.Controls.Add(Me.lblTanHenk_Title)
        Me.pnlJoken.Controls.Add(Me.lblHenkYmd_Between)
        Me.pnlJoken.Controls.Add(Me.txtStartYmd_To)
        Me.pnlJoken.Controls.Add(Me.txtStartYmd_Fr)
        Me.pnlJoken.Controls.Add(Me.btnSearch)
        Me.pnlJoken.Controls.Add(Me.chkKakuteiHen)
        Me.pnlJoken.Controls.Add(Me.chkHenkZanOnly)
        Me.pnlJoken.Controls.Add(Me.lblToksk_Title)
        Me.pnlJoken.Controls.Add(Me.lblHenkYmd_Title)
        Me.pnlJoken.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlJoken.Location = New System.Drawing.Point(3, 16)
        Me.pnlJoken.Name = "pnlJoken"
        Me.pnlJoken.Size = New System.Drawing.Size(1206, 91)
        Me.pnlJoken.TabIndex = 0
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(767, 59)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(100, 28)
        Me.btnSyosai.TabIndex = 11
        Me.btnSyosai.Text = "詳細設定(&S)"
        Me.btnSyosai.UseVisualStyleBackColor = False
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.cboJigyou.BackColor = System.Drawing.Color.White
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboJigyou.DisabledForeColor = System.Drawing.Color.Black
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboJigyou.ForeColor = System.Drawing.Color.Black
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboJigyou.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(461, 22)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboJigyou, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {CType(System.Windows.Forms.Keys.Space, System.Windows.Forms.Keys)}, New Object() {Me.cboJigyou}, New String() {"SwitchDropDown"}))
        Me.cboJigyou.Size = New System.Drawing.Size(100, 19)
        Me.cboJigyou.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(371, 22)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 19)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "伝票事業所"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGenbaRm
        '
        Me.lblGenbaRm.BackColor = System.Drawing.Color.Transparent
        Me.lblGenbaRm.ForeColor = System.Drawing.Color.Black
        Me.lblGenbaRm.Location = New System.Drawing.Point(531, 1)
        Me.lblGenbaRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGenbaRm.Name = "lblGenbaRm"
        Me.lblGenbaRm.Size = New System.Drawing.Size(150, 19)
        Me.lblGenbaRm.TabIndex = 5
        Me.lblGenbaRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblGenbaRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGenbaCd
        '
        Me.txtGenbaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtGenbaCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtGenbaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtGenbaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGenbaCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtGenbaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtGenbaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtGenbaCd.Format = "Aa9#"
        Me.txtGenbaCd.HighlightText = True
        Me.txtGenbaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtGenbaCd.Location = New System.Drawing.Point(461, 1)
        Me.txtGenbaCd.MaxLength = 6
        Me.txtGenbaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtGenbaCd.Name = "txtGenbaCd"
        Me.txtGenbaCd.orgGenbaCdText = Nothing
        Me.txtGenbaCd.orgHinBnrCd1Text = Nothing
        Me.txtGenbaCd.orgHinBnrCd2Text = Nothing
        Me.txtGenbaCd.orgHinBnrCd3Text = Nothing
        Me.txtGenbaCd.orgInvalidCdClear = True
        Me.txtGenbaCd.orgLabelNm1 = Nothing
        Me.txtGenbaCd.orgLabelNm2 = Nothing
        Me.txtGenbaCd.orgLabelRm = Me.lblGenbaRm
        Me.txtGenbaCd.orgNeedHinKouseihinFl = -1
        Me.txtGenbaCd.orgNeedHinSyokeihiFl = -1
        Me.txtGenbaCd.orgNeedKeyDownSansyo = True
        Me.txtGenbaCd.orgNeedTanpinFl = -1
        Me.txtGenbaCd.orgNeedValidCheck = True
        Me.txtGenbaCd.orgNeedZaikoYou = False
        Me.txtGenbaCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoOn
        Me.txtGenbaCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Genba
        Me.txtGenbaCd.orgTokskCdText = Me.txtTokskCd
        Me.txtGenbaCd.Size = New System.Drawing.Size(70, 19)
        Me.txtGenbaCd.TabIndex = 1
        Me.txtGenbaCd.Text = "XXXXQX"
        '
        'txtTokskCd
        '
        Me.txtTokskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtTokskCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtTokskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTokskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtTokskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskCd.Format = "Aa9#"
        Me.txtTokskCd.HighlightText = True
        Me.txtTokskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCd.Location = New System.Drawing.Point(91, 1)
        Me.txtTokskCd.MaxLength = 14
        Me.txtTokskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtTokskCd.Name = "txtTokskCd"
        Me.txtTokskCd.orgGenbaCdText = Me.txtGenbaCd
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
        Me.txtTokskCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoOn
        Me.txtTokskCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtTokskCd.orgTokskCdText = Nothing
        Me.txtTokskCd.Size = New System.Drawing.Size(125, 19)
        Me.txtTokskCd.TabIndex = 0
        Me.txtTokskCd.Text = "XXXXQX"
        '
        'lblTokskRm
        '
        Me.lblTokskRm.BackColor = System.Drawing.Color.Transparent
        Me.lblTokskRm.ForeColor = System.Drawing.Color.Black
        Me.lblTokskRm.Location = New System.Drawing.Point(216, 1)
        Me.lblTokskRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTokskRm.Name = "lblTokskRm"
        Me.lblTokskRm.Size = New System.Drawing.Size(150, 19)
        Me.lblTokskRm.TabIndex = 2
        Me.lblTokskRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblTokskRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGenba_Title
        '
        Me.lblGenba_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblGenba_Title.ForeColor = System.Drawing.Color.Black
        Me.lblGenba_Title.Location = New System.Drawing.Point(371, 1)
        Me.lblGenba_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGenba_Title.Name = "lblGenba_Title"
        Me.lblGenba_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblGenba_Title.TabIndex = 3
        Me.lblGenba_Title.Text = "現場"
        Me.lblGenba_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtJyuNo
        '
        Me.txtJyuNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtJyuNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtJyuNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtJyuNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJyuNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtJyuNo.DisabledForeColor = System.Drawing.Color.Black
        Me.txtJyuNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtJyuNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtJyuNo.Format = "Aa9"
        Me.txtJyuNo.HighlightText = True
        Me.txtJyuNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJyuNo.Location = New System.Drawing.Point(91, 43)
        Me.txtJyuNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtJyuNo.MaxLength = 9
        Me.txtJyuNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtJyuNo.Name = "txtJyuNo"
        Me.txtJyuNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtJyuNo.Size = New System.Drawing.Size(94, 19)
        Me.txtJyuNo.TabIndex = 4
        Me.txtJyuNo.Text = "XXXXQXXXX"
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'lblJyuNo_Title
        '
        Me.lblJyuNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJyuNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJyuNo_Title.Location = New System.Drawing.Point(0, 43)
        Me.lblJyuNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJyuNo_Title.Name = "lblJyuNo_Title"
        Me.lblJyuNo_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblJyuNo_Title.TabIndex = 11
        Me.lblJyuNo_Title.Text = "受注No"
        Me.lblJyuNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinRm
        '
        Me.lblHinRm.BackColor = System.Drawing.Color.Transparent
        Me.lblHinRm.ForeColor = System.Drawing.Color.Black
        Me.lblHinRm.Location = New System.Drawing.Point(216, 22)
        Me.lblHinRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinRm.Name = "lblHinRm"
        Me.lblHinRm.Size = New System.Drawing.Size(150, 19)
        Me.lblHinRm.TabIndex = 8
        Me.lblHinRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblHinRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHinCd
        '
        Me.txtHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtHinCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtHinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinCd.Format = "Aa9#"
        Me.txtHinCd.HighlightText = True
        Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd.Location = New System.Drawing.Point(91, 22)
        Me.txtHinCd.MaxLength = 14
        Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.orgGenbaCdText = Nothing
        Me.txtHinCd.orgHinBnrCd1Text = Nothing
        Me.txtHinCd.orgHinBnrCd2Text = Nothing
        Me.txtHinCd.orgHinBnrCd3Text = Nothing
        Me.txtHinCd.orgInvalidCdClear = True
        Me.txtHinCd.orgLabelNm1 = Nothing
        Me.txtHinCd.orgLabelNm2 = Nothing
        Me.txtHinCd.orgLabelRm = Me.lblHinRm
        Me.txtHinCd.orgNeedHinKouseihinFl = -1
        Me.txtHinCd.orgNeedHinSyokeihiFl = -1
        Me.txtHinCd.orgNeedKeyDownSansyo = True
        Me.txtHinCd.orgNeedTanpinFl = -1
        Me.txtHinCd.orgNeedValidCheck = True
        Me.txtHinCd.orgNeedZaikoYou = False
        Me.txtHinCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoOn
        Me.txtHinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.orgTokskCdText = Nothing
        Me.txtHinCd.Size = New System.Drawing.Size(125, 19)
        Me.txtHinCd.TabIndex = 2
        Me.txtHinCd.Text = "XXXXQXXXXQXXXX"
        '
        'lblHin_Title
        '
        Me.lblHin_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHin_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHin_Title.Location = New System.Drawing.Point(0, 22)
        Me.lblHin_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHin_Title.Name = "lblHin_Title"
        Me.lblHin_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblHin_Title.TabIndex = 6
        Me.lblHin_Title.Text = "商品"
        Me.lblHin_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHenkTanRm
        '
        Me.lblHenkTanRm.BackColor = System.Drawing.Color.Transparent
        Me.lblHenkTanRm.ForeColor = System.Drawing.Color.Black
        Me.lblHenkTanRm.Location = New System.Drawing.Point(515, 43)
        Me.lblHenkTanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHenkTanRm.Name = "lblHenkTanRm"
        Me.lblHenkTanRm.Size = New System.Drawing.Size(80, 19)
        Me.lblHenkTanRm.TabIndex = 15
        Me.lblHenkTanRm.Text = "ＫＫＫＫＱ"
        Me.lblHenkTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHenkTanCd
        '
        Me.txtHenkTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtHenkTanCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtHenkTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHenkTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHenkTanCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHenkTanCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHenkTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtHenkTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHenkTanCd.Format = "Aa9#"
        Me.txtHenkTanCd.HighlightText = True
        Me.txtHenkTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHenkTanCd.Location = New System.Drawing.Point(461, 43)
        Me.txtHenkTanCd.MaxLength = 4
        Me.txtHenkTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtHenkTanCd.Name = "txtHenkTanCd"
        Me.txtHenkTanCd.orgGenbaCdText = Nothing
        Me.txtHenkTanCd.orgHinBnrCd1Text = Nothing
        Me.txtHenkTanCd.orgHinBnrCd2Text = Nothing
        Me.txtHenkTanCd.orgHinBnrCd3Text = Nothing
        Me.txtHenkTanCd.orgInvalidCdClear = True
        Me.txtHenkTanCd.orgLabelNm1 = Nothing
        Me.txtHenkTanCd.orgLabelNm2 = Nothing
        Me.txtHenkTanCd.orgLabelRm = Me.lblHenkTanRm
        Me.txtHenkTanCd.orgNeedHinKouseihinFl = -1
        Me.txtHenkTanCd.orgNeedHinSyokeihiFl = -1
        Me.txtHenkTanCd.orgNeedKeyDownSansyo = True
        Me.txtHenkTanCd.orgNeedTanpinFl = -1
        Me.txtHenkTanCd.orgNeedValidCheck = True
        Me.txtHenkTanCd.orgNeedZaikoYou = False
        Me.txtHenkTanCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtHenkTanCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtHenkTanCd.orgTokskCdText = Nothing
        Me.txtHenkTanCd.Size = New System.Drawing.Size(54, 19)
        Me.txtHenkTanCd.TabIndex = 5
        Me.txtHenkTanCd.Text = "XXXX"
        '
        'lblTanHenk_Title
        '
        Me.lblTanHenk_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanHenk_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTanHenk_Title.Location = New System.Drawing.Point(371, 43)
        Me.lblTanHenk_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanHenk_Title.Name = "lblTanHenk_Title"
        Me.lblTanHenk_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblTanHenk_Title.TabIndex = 13
        Me.lblTanHenk_Title.Text = "引取担当者"
        Me.lblTanHenk_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHenkYmd_Between
        '
        Me.lblHenkYmd_Between.BackColor = System.Drawing.Color.Transparent
        Me.lblHenkYmd_Between.ForeColor = System.Drawing.Color.Black
        Me.lblHenkYmd_Between.Location = New System.Drawing.Point(187, 64)
        Me.lblHenkYmd_Between.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHenkYmd_Between.Name = "lblHenkYmd_Between"
        Me.lblHenkYmd_Between.Size = New System.Drawing.Size(20, 19)
        Me.lblHenkYmd_Between.TabIndex = 18
        Me.lblHenkYmd_Between.Text = "～"
        Me.lblHenkYmd_Between.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtStartYmd_To
        '
        Me.txtStartYmd_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtStartYmd_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtStartYmd_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtStartYmd_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtStartYmd_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtStartYmd_To.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtStartYmd_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartYmd_To.Location = New System.Drawing.Point(211, 64)
        Me.txtStartYmd_To.Name = "txtStartYmd_To"
        Me.txtStartYmd_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Raise
        Me.txtStartYmd_To.orgMaxValue = "9999/12/31"
        Me.txtStartYmd_To.orgMinValue = "0001/01/01"
        Me.txtStartYmd_To.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtStartYmd_To.Size = New System.Drawing.Size(94, 19)
        Me.txtStartYmd_To.Spin.AllowSpin = False
        Me.txtStartYmd_To.Spin.SpinOnKeys = False
        Me.txtStartYmd_To.Spin.SpinOnWheel = False
        Me.txtStartYmd_To.Spin.Wrap = False
        Me.txtStartYmd_To.TabIndex = 7
        Me.txtStartYmd_To.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'txtStartYmd_Fr
        '
        Me.txtStartYmd_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtStartYmd_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtStartYmd_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtStartYmd_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtStartYmd_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtStartYmd_Fr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtStartYmd_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartYmd_Fr.Location = New System.Drawing.Point(91, 64)
        Me.txtStartYmd_Fr.Name = "txtStartYmd_Fr"
        Me.txtStartYmd_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Raise
        Me.txtStartYmd_Fr.orgMaxValue = "9999/12/31"
        Me.txtStartYmd_Fr.orgMinValue = "0001/01/01"
        Me.txtStartYmd_Fr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtStartYmd_Fr.Size = New System.Drawing.Size(94, 19)
        Me.txtStartYmd_Fr.Spin.AllowSpin = False
        Me.txtStartYmd_Fr.Spin.SpinOnKeys = False
        Me.txtStartYmd_Fr.Spin.SpinOnWheel = False
        Me.txtStartYmd_Fr.Spin.Wrap = False
        Me.txtStartYmd_Fr.TabIndex = 6
        Me.txtStartYmd_Fr.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(661, 59)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 28)
        Me.btnSearch.TabIndex = 10
        Me.btnSearch.Text = "検索(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'chkKakuteiHen
        '
        Me.chkKakuteiHen.AutoSize = True
        Me.chkKakuteiHen.BackColor = System.Drawing.Color.Transparent
        Me.chkKakuteiHen.Location = New System.Drawing.Point(504, 66)
        Me.chkKakuteiHen.Name = "chkKakuteiHen"
        Me.chkKakuteiHen.Size = New System.Drawing.Size(138, 17)
        Me.chkKakuteiHen.TabIndex = 9
        Me.chkKakuteiHen.Text = "請求確定済み返却"
        Me.chkKakuteiHen.UseVisualStyleBackColor = False
        '
        'chkHenkZanOnly
        '
        Me.chkHenkZanOnly.AutoSize = True
        Me.chkHenkZanOnly.BackColor = System.Drawing.Color.Transparent
        Me.chkHenkZanOnly.Location = New System.Drawing.Point(374, 66)
        Me.chkHenkZanOnly.Name = "chkHenkZanOnly"
        Me.chkHenkZanOnly.Size = New System.Drawing.Size(124, 17)
        Me.chkHenkZanOnly.TabIndex = 8
        Me.chkHenkZanOnly.Text = "返却残ありのみ"
        Me.chkHenkZanOnly.UseVisualStyleBackColor = False
        '
        'lblToksk_Title
        '
        Me.lblToksk_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblToksk_Title.ForeColor = System.Drawing.Color.Black
        Me.lblToksk_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblToksk_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblToksk_Title.Name = "lblToksk_Title"
        Me.lblToksk_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblToksk_Title.TabIndex = 0
        Me.lblToksk_Title.Text = "得意先"
        Me.lblToksk_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHenkYmd_Title
        '
        Me.lblHenkYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHenkYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHenkYmd_Title.Location = New System.Drawing.Point(0, 64)
        Me.lblHenkYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHenkYmd_Title.Name = "lblHenkYmd_Title"
        Me.lblHenkYmd_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblHenkYmd_Title.TabIndex = 16
        Me.lblHenkYmd_Title.Text = "開始日"
        Me.lblHenkYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlSetumei
        '
        Me.pnlSetumei.BackColor = System.Drawing.Color.Transparent
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 494)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(1214, 27)
        Me.pnlSetumei.TabIndex = 3
        '
        'lblSetumei
        '
        Me.lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSetumei.Location = New System.Drawing.Point(0, 0)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(1214, 27)
        Me.lblSetumei.TabIndex = 0
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpDenpyo
        '
        Me.grpDenpyo.BackColor = System.Drawing.Color.Transparent
        Me.grpDenpyo.Controls.Add(Me.pnlDenpyo_Spd)
        Me.grpDenpyo.Controls.Add(Me.pnlDenpyo_Header)
        Me.grpDenpyo.Controls.Add(Me.pnlDenpyo_Footer)
        Me.grpDenpyo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpDenpyo.Location = New System.Drawing.Point(0, 110)
        Me.grpDenpyo.Name = "grpDenpyo"
        Me.grpDenpyo.Size = New System.Drawing.Size(1212, 348)
        Me.grpDenpyo.TabIndex = 1
        Me.grpDenpyo.TabStop = False
        Me.grpDenpyo.Text = "検索結果"
        '
        'pnlDenpyo_Spd
        '
        Me.pnlDenpyo_Spd.Controls.Add(Me.btnEditorOffYmd)
        Me.pnlDenpyo_Spd.Controls.Add(Me.cboEditor)
        Me.pnlDenpyo_Spd.Controls.Add(Me.cboEditor_KanriNo)
        Me.pnlDenpyo_Spd.Controls.Add(Me.txtEditorStr_Cd)
        Me.pnlDenpyo_Spd.Controls.Add(Me.txtEditorStr_Nm)
        Me.pnlDenpyo_Spd.Controls.Add(Me.txtEditorTime)
        Me.pnlDenpyo_Spd.Controls.Add(Me.txtEditorNum)
        Me.pnlDenpyo_Spd.Controls.Add(Me.txtEditorYmd)
        Me.pnlDenpyo_Spd.Controls.Add(Me.spd1)
        Me.pnlDenpyo_Spd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDenpyo_Spd.Location = New System.Drawing.Point(3, 53)
        Me.pnlDenpyo_Spd.Name = "pnlDenpyo_Spd"
        Me.pnlDenpyo_Spd.Size = New System.Drawing.Size(1206, 193)
        Me.pnlDenpyo_Spd.TabIndex = 1
        '
        'btnEditorOffYmd
        '
        Me.btnEditorOffYmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnEditorOffYmd.ForeColor = System.Drawing.Color.White
        Me.btnEditorOffYmd.Location = New System.Drawing.Point(763, 78)
        Me.btnEditorOffYmd.Name = "btnEditorOffYmd"
        Me.btnEditorOffYmd.Size = New System.Drawing.Size(50, 22)
        Me.btnEditorOffYmd.TabIndex = 258
        Me.btnEditorOffYmd.Text = "0日"
        Me.btnEditorOffYmd.UseVisualStyleBackColor = False
        Me.btnEditorOffYmd.Visible = False
        '
        'cboEditor
        '
        Me.cboEditor.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.cboEditor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboEditor.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboEditor.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor.DisabledForeColor = System.Drawing.Color.Black
        Me.cboEditor.DropDown.AllowResize = False
        Me.cboEditor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEditor.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboEditor.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboEditor.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboEditor.ListHeaderPane.Visible = False
        Me.cboEditor.Location = New System.Drawing.Point(682, 60)
        Me.cboEditor.Name = "cboEditor"
        Me.cboEditor.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboEditor.Size = New System.Drawing.Size(58, 19)
        Me.cboEditor.Spin.AllowSpin = False
        Me.cboEditor.TabIndex = 257
        Me.cboEditor.Visible = False
        '
        'cboEditor_KanriNo
        '
        Me.cboEditor_KanriNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.cboEditor_KanriNo.AutoSelect = True
        Me.cboEditor_KanriNo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboEditor_KanriNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboEditor_KanriNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboEditor_KanriNo.DisabledForeColor = System.Drawing.Color.Black
        Me.cboEditor_KanriNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboEditor_KanriNo.HighlightText = True
        Me.cboEditor_KanriNo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboEditor_KanriNo.ListDefaultColumn.AutoWidth = True
        ListHeader1.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(115, Byte), Integer))
        ListHeader1.Text = "Column"
        Me.cboEditor_KanriNo.ListDefaultColumn.Header = ListHeader1
        Me.cboEditor_KanriNo.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboEditor_KanriNo.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboEditor_KanriNo.ListGridLines.HorizontalLines = New GrapeCity.Win.Editors.Line(GrapeCity.Win.Editors.LineStyle.ThinSolid, System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(102, Byte), Integer)))
        Me.cboEditor_KanriNo.ListGridLines.VerticalLines = New GrapeCity.Win.Editors.Line(GrapeCity.Win.Editors.LineStyle.ThinSolid, System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(102, Byte), Integer)))
        Me.cboEditor_KanriNo.ListHeaderPane.BackColor = System.Drawing.Color.Gainsboro
        ItemTemplate3.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(201, Byte), Integer))
        ItemTemplate4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cboEditor_KanriNo.ListItemTemplates.Add(ItemTemplate3)
        Me.cboEditor_KanriNo.ListItemTemplates.Add(ItemTemplate4)
        Me.cboEditor_KanriNo.ListSelectedItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(159, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.cboEditor_KanriNo.Location = New System.Drawing.Point(543, 81)
        Me.cboEditor_KanriNo.Name = "cboEditor_KanriNo"
        Me.cboEditor_KanriNo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboEditor_KanriNo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.cboEditor_KanriNo, Me.cboEditor_KanriNo}, New String() {"ShortcutClear", "ApplyRecommendedValue"}))
        Me.cboEditor_KanriNo.Size = New System.Drawing.Size(120, 19)
        Me.cboEditor_KanriNo.Spin.AllowSpin = False
        Me.cboEditor_KanriNo.Spin.SpinOnKeys = False
        Me.cboEditor_KanriNo.Spin.SpinOnWheel = False
        Me.cboEditor_KanriNo.Spin.Wrap = False
        Me.cboEditor_KanriNo.TabIndex = 256
        Me.cboEditor_KanriNo.Text = "KanriNo"
        Me.cboEditor_KanriNo.Visible = False
        '
        'txtEditorStr_Cd
        '
        Me.txtEditorStr_Cd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtEditorStr_Cd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtEditorStr_Cd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtEditorStr_Cd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorStr_Cd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEditorStr_Cd.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.txtEditorStr_Cd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorStr_Cd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtEditorStr_Cd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtEditorStr_Cd.Format = "Aa9"
        Me.txtEditorStr_Cd.HighlightText = True
        Me.txtEditorStr_Cd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorStr_Cd.Location = New System.Drawing.Point(568, 35)
        Me.txtEditorStr_Cd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtEditorStr_Cd.Name = "txtEditorStr_Cd"
        Me.txtEditorStr_Cd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton6})
        Me.txtEditorStr_Cd.Size = New System.Drawing.Size(61, 19)
        Me.txtEditorStr_Cd.TabIndex = 4
        Me.txtEditorStr_Cd.Text = "XXXXQ"
        Me.txtEditorStr_Cd.Visible = False
        '
        'DropDownButton6
        '
        Me.DropDownButton6.Name = "DropDownButton6"
        '
        'txtEditorStr_Nm
        '
        Me.txtEditorStr_Nm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtEditorStr_Nm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtEditorStr_Nm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorStr_Nm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEditorStr_Nm.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.txtEditorStr_Nm.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorStr_Nm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtEditorStr_Nm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtEditorStr_Nm.HighlightText = True
        Me.txtEditorStr_Nm.Location = New System.Drawing.Point(643, 35)
        Me.txtEditorStr_Nm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtEditorStr_Nm.Name = "txtEditorStr_Nm"
        Me.txtEditorStr_Nm.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton7})
        Me.txtEditorStr_Nm.Size = New System.Drawing.Size(101, 19)
        Me.txtEditorStr_Nm.TabIndex = 5
        Me.txtEditorStr_Nm.Text = "ＫＫＫＫＱ"
        Me.txtEditorStr_Nm.Visible = False
        '
        'DropDownButton7
        '
        Me.DropDownButton7.Name = "DropDownButton7"
        '
        'txtEditorTime
        '
        Me.txtEditorTime.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtEditorTime.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorTime.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtEditorTime.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtEditorTime.DisabledForeColor = System.Drawing.Color.Black
        DateMinuteDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField1.Text = ":"
        DateSecondDisplayField1.ShowLeadingZero = True
        Me.txtEditorTime.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateMinuteDisplayField1, DateLiteralDisplayField1, DateSecondDisplayField1})
        Me.txtEditorTime.DropDown.AllowDrop = False
        DateLiteralField1.Text = ":"
        Me.txtEditorTime.Fields.AddRange(New GrapeCity.Win.Editors.Fields.DateField() {DateMinuteField1, DateLiteralField1, DateSecondField1})
        Me.txtEditorTime.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtEditorTime.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtEditorTime.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorTime.Location = New System.Drawing.Point(499, 35)
        Me.txtEditorTime.Name = "txtEditorTime"
        Me.txtEditorTime.orgDisableArrowKeys = False
        Me.txtEditorTime.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Raise
        Me.txtEditorTime.orgMaxValue = "9999/12/31"
        Me.txtEditorTime.orgMinValue = "0001/01/01"
        Me.txtEditorTime.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.GcShortcut1.SetShortcuts(Me.txtEditorTime, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.F5, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtEditorTime, Me.txtEditorTime, Me.txtEditorTime}, New String() {"ShortcutClear", "SetNow", "ApplyRecommendedValue"}))
        Me.txtEditorTime.Size = New System.Drawing.Size(50, 19)
        Me.txtEditorTime.Spin.AllowSpin = False
        Me.txtEditorTime.Spin.SpinOnKeys = False
        Me.txtEditorTime.Spin.SpinOnWheel = False
        Me.txtEditorTime.Spin.Wrap = False
        Me.txtEditorTime.TabIndex = 3
        Me.txtEditorTime.Value = New Date(2011, 4, 18, 22, 46, 6, 0)
        Me.txtEditorTime.Visible = False
        '
        'txtEditorNum
        '
        Me.txtEditorNum.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtEditorNum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtEditorNum.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.txtEditorNum.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorNum.Fields.DecimalPart.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEditorNum.Fields.DecimalPart.MaxDigits = 19
        Me.txtEditorNum.Fields.DecimalSeparator.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEditorNum.Fields.IntegerPart.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEditorNum.Fields.IntegerPart.MinDigits = 1
        Me.txtEditorNum.Fields.SignPrefix.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEditorNum.Fields.SignSuffix.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEditorNum.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtEditorNum.HighlightText = True
        Me.txtEditorNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorNum.Location = New System.Drawing.Point(363, 35)
        Me.txtEditorNum.Name = "txtEditorNum"
        Me.txtEditorNum.orgDisableArrowKeys = True
        Me.txtEditorNum.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Raise
        Me.txtEditorNum.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtEditorNum.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtEditorNum, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtEditorNum, Me.txtEditorNum, Me.txtEditorNum, Me.txtEditorNum}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtEditorNum.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtEditorNum.Size = New System.Drawing.Size(109, 19)
        Me.txtEditorNum.Spin.AllowSpin = False
        Me.txtEditorNum.Spin.SpinOnKeys = False
        Me.txtEditorNum.Spin.Wrap = False
        Me.txtEditorNum.TabIndex = 2
        Me.txtEditorNum.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtEditorNum.Visible = False
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'txtEditorYmd
        '
        Me.txtEditorYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtEditorYmd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtEditorYmd.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.txtEditorYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtEditorYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtEditorYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorYmd.Location = New System.Drawing.Point(258, 98)
        Me.txtEditorYmd.Name = "txtEditorYmd"
        Me.txtEditorYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Raise
        Me.txtEditorYmd.orgMaxValue = "9999/12/31"
        Me.txtEditorYmd.orgMinValue = "0001/01/01"
        Me.txtEditorYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtEditorYmd.Size = New System.Drawing.Size(97, 19)
        Me.txtEditorYmd.Spin.AllowSpin = False
        Me.txtEditorYmd.Spin.SpinOnKeys = False
        Me.txtEditorYmd.Spin.SpinOnWheel = False
        Me.txtEditorYmd.Spin.Wrap = False
        Me.txtEditorYmd.TabIndex = 1
        Me.txtEditorYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        Me.txtEditorYmd.Visible = False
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
        Me.spd1.SelectionBlockOptions = CType(0, FarPoint.Win.Spread.SelectionBlockOptions)
        Me.spd1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Main})
        Me.spd1.Size = New System.Drawing.Size(1206, 193)
        Me.spd1.TabIndex = 255
        Me.spd1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1.SetViewportLeftColumn(0, 0, 3)
        Me.spd1.SetActiveViewport(0, 0, -1)
        '
        'spd1_Main
        '
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Main"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Main.ColumnCount = 58
        Me.spd1_Main.ColumnHeader.RowCount = 2
        Me.spd1_Main.RowCount = 50
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKMultiLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 0).Value = "XXXXQXXXXQXXXX"
        Me.spd1_Main.Cells.Get(0, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 1).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 2).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 2).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 3).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 3).Value = 999999999
        Me.spd1_Main.Cells.Get(0, 4).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 4).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 5).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 5).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 6).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 6).Value = "9999/99/99"
        Me.spd1_Main.Cells.Get(0, 7).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 7).Value = "ＫＫＫＫ"
        Me.spd1_Main.Cells.Get(0, 8).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 8).Value = New Decimal(New Integer() {999, 0, 0, 0})
        Me.spd1_Main.Cells.Get(0, 9).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(0, 9).Value = New Decimal(New Integer() {999, 0, 0, 0})
        Me.spd1_Main.Cells.Get(0, 10).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 10).Value = "2009/10/31 ▼"
        Me.spd1_Main.Cells.Get(0, 11).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 11).Value = "2009/10/31 ▼"
        Me.spd1_Main.Cells.Get(0, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 12).Value = "99:99"
        Me.spd1_Main.Cells.Get(0, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 13).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 13).Value = New Decimal(New Integer() {999, 0, 0, 0})
        Me.spd1_Main.Cells.Get(0, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 14).Value = "99日"
        Me.spd1_Main.Cells.Get(0, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 15).Value = "ＫＫＫＫＫ ▼"
        Me.spd1_Main.Cells.Get(0, 16).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 16).Value = "返却日 ▼"
        Me.spd1_Main.Cells.Get(0, 17).ParseFormatInfo = CType(CultureInfo2.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spd1_Main.Cells.Get(0, 17).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spd1_Main.Cells.Get(0, 17).ParseFormatString = "n"
        Me.spd1_Main.Cells.Get(0, 17).Value = 999999
        Me.spd1_Main.Cells.Get(0, 18).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 19).Value = "XXXXQXXXXQXXXX ▼"
        Me.spd1_Main.Cells.Get(0, 20).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 21).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 22).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 22).Value = New Decimal(New Integer() {999, 0, 0, 0})
        Me.spd1_Main.Cells.Get(0, 23).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 23).Value = New Decimal(New Integer() {999, 0, 0, 0})
        Me.spd1_Main.Cells.Get(0, 24).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 25).Value = "XXXXQXXXXQXXXX ▼"
        Me.spd1_Main.Cells.Get(0, 26).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 27).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 28).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 28).Value = New Decimal(New Integer() {999, 0, 0, 0})
        Me.spd1_Main.Cells.Get(0, 29).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 29).Value = New Decimal(New Integer() {999, 0, 0, 0})
        Me.spd1_Main.Cells.Get(0, 30).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 31).Value = "XXXXQXXXXQXXXX ▼"
        Me.spd1_Main.Cells.Get(0, 32).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 33).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 34).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 34).Value = New Decimal(New Integer() {999, 0, 0, 0})
        Me.spd1_Main.Cells.Get(0, 35).BackColor = System.Drawing.Color.White
        Me.spd1_Main.Cells.Get(0, 35).Value = New Decimal(New Integer() {999, 0, 0, 0})
        Me.spd1_Main.Cells.Get(0, 36).Value = "ＫＫＫＫＫＫＫＫＫＱ"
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
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "商品コード"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "品名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "型番・規格"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "受注No"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "得意先略名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "現場名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "開始日"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).Value = "種別"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "貸出数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).Value = "返却残数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).Value = "返却日"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).Value = "終了日"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).Value = "時刻"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 13).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 13).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 13).Value = "返却数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).Value = "休止"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 15).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 15).Value = "今回返却倉庫"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 16).Border = BevelBorder4
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 16).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 16).Value = "補償終了日区分"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 17).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 17).Value = "入庫時距離（km）"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 18).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 18).Value = "備考"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 19).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 19).ColumnSpan = 6
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 19).Value = "燃料代等-①"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 22).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 22).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 22).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 23).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 23).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 23).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 25).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 25).ColumnSpan = 6
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 25).Value = "燃料代等-②"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 28).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 28).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 28).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 29).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 29).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 29).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 31).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 31).ColumnSpan = 6
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 31).Value = "燃料代等-③"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 34).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 34).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 34).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 35).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 35).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 35).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 19).Value = "商品コード"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 20).Value = "品名"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 21).Value = "型番・規格"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 22).Value = "数量"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 23).Value = "単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 24).Value = "備考"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 25).Value = "商品コード"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 26).Value = "品名"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 27).Value = "型番・規格"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 28).Value = "数量"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 29).Value = "単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 30).Value = "備考"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 31).Value = "商品コード"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 32).Value = "品名"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 33).Value = "型番・規格"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 34).Value = "数量"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 35).Value = "単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 36).Value = "備考"
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spd1_Main.Columns.Get(0).AllowAutoSort = True
        Me.spd1_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(0).Width = 100.0!
        Me.spd1_Main.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(1).Width = 208.0!
        Me.spd1_Main.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(2).Width = 142.0!
        Me.spd1_Main.Columns.Get(3).AllowAutoSort = True
        NumberCellType7.DecimalPlaces = 0
        NumberCellType7.MaximumValue = 999999999.0R
        NumberCellType7.MinimumValue = -999999999.0R
        Me.spd1_Main.Columns.Get(3).CellType = NumberCellType7
        Me.spd1_Main.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(3).Width = 68.0!
        Me.spd1_Main.Columns.Get(4).AllowAutoSort = True
        Me.spd1_Main.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Width = 118.0!
        Me.spd1_Main.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(5).Width = 116.0!
        Me.spd1_Main.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(6).Width = 74.0!
        Me.spd1_Main.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        CurrencyCellType3.DecimalPlaces = 0
        CurrencyCellType3.MaximumValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        CurrencyCellType3.MinimumValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        CurrencyCellType3.Separator = ","
        CurrencyCellType3.ShowCurrencySymbol = False
        CurrencyCellType3.ShowSeparator = True
        Me.spd1_Main.Columns.Get(8).CellType = CurrencyCellType3
        Me.spd1_Main.Columns.Get(8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(8).Width = 40.0!
        Me.spd1_Main.Columns.Get(9).AllowAutoSort = True
        CurrencyCellType4.DecimalPlaces = 0
        CurrencyCellType4.MaximumValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        CurrencyCellType4.MinimumValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        CurrencyCellType4.Separator = ","
        CurrencyCellType4.ShowCurrencySymbol = False
        CurrencyCellType4.ShowSeparator = True
        Me.spd1_Main.Columns.Get(9).CellType = CurrencyCellType4
        Me.spd1_Main.Columns.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(9).Width = 55.0!
        Me.spd1_Main.Columns.Get(10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(10).Width = 100.0!
        Me.spd1_Main.Columns.Get(11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(11).Width = 100.0!
        Me.spd1_Main.Columns.Get(12).Width = 50.0!
        CurrencyCellType5.DecimalPlaces = 0
        CurrencyCellType5.MaximumValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        CurrencyCellType5.MinimumValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        CurrencyCellType5.Separator = ","
        CurrencyCellType5.ShowCurrencySymbol = False
        CurrencyCellType5.ShowSeparator = True
        Me.spd1_Main.Columns.Get(13).CellType = CurrencyCellType5
        Me.spd1_Main.Columns.Get(13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(13).Width = 40.0!
        Me.spd1_Main.Columns.Get(14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(14).Width = 51.0!
        Me.spd1_Main.Columns.Get(15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(15).Width = 95.0!
        Me.spd1_Main.Columns.Get(16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(16).Width = 76.0!
        Me.spd1_Main.Columns.Get(17).Width = 81.0!
        Me.spd1_Main.Columns.Get(18).Width = 150.0!
        Me.spd1_Main.Columns.Get(19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(19).Label = "商品コード"
        Me.spd1_Main.Columns.Get(19).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(19).Width = 125.0!
        Me.spd1_Main.Columns.Get(20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(20).Label = "品名"
        Me.spd1_Main.Columns.Get(20).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(20).Width = 100.0!
        Me.spd1_Main.Columns.Get(21).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(21).Label = "型番・規格"
        Me.spd1_Main.Columns.Get(21).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(21).Width = 80.0!
        CurrencyCellType6.DecimalPlaces = 0
        CurrencyCellType6.MaximumValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        CurrencyCellType6.MinimumValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        CurrencyCellType6.Separator = ","
        CurrencyCellType6.ShowCurrencySymbol = False
        CurrencyCellType6.ShowSeparator = True
        Me.spd1_Main.Columns.Get(22).CellType = CurrencyCellType6
        Me.spd1_Main.Columns.Get(22).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(22).Label = "数量"
        Me.spd1_Main.Columns.Get(22).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(22).Width = 50.0!
        CurrencyCellType7.DecimalPlaces = 0
        CurrencyCellType7.MaximumValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        CurrencyCellType7.MinimumValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        CurrencyCellType7.Separator = ","
        CurrencyCellType7.ShowCurrencySymbol = False
        CurrencyCellType7.ShowSeparator = True
        Me.spd1_Main.Columns.Get(23).CellType = CurrencyCellType7
        Me.spd1_Main.Columns.Get(23).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(23).Label = "単価"
        Me.spd1_Main.Columns.Get(23).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(24).Label = "備考"
        Me.spd1_Main.Columns.Get(24).Width = 100.0!
        Me.spd1_Main.Columns.Get(25).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(25).Label = "商品コード"
        Me.spd1_Main.Columns.Get(25).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(25).Width = 125.0!
        Me.spd1_Main.Columns.Get(26).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(26).Label = "品名"
        Me.spd1_Main.Columns.Get(26).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(26).Width = 100.0!
        Me.spd1_Main.Columns.Get(27).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(27).Label = "型番・規格"
        Me.spd1_Main.Columns.Get(27).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(27).Width = 80.0!
        CurrencyCellType8.DecimalPlaces = 0
        CurrencyCellType8.MaximumValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        CurrencyCellType8.MinimumValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        CurrencyCellType8.Separator = ","
        CurrencyCellType8.ShowCurrencySymbol = False
        CurrencyCellType8.ShowSeparator = True
        Me.spd1_Main.Columns.Get(28).CellType = CurrencyCellType8
        Me.spd1_Main.Columns.Get(28).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(28).Label = "数量"
        Me.spd1_Main.Columns.Get(28).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(28).Width = 50.0!
        CurrencyCellType9.DecimalPlaces = 0
        CurrencyCellType9.MaximumValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        CurrencyCellType9.MinimumValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        CurrencyCellType9.Separator = ","
        CurrencyCellType9.ShowCurrencySymbol = False
        CurrencyCellType9.ShowSeparator = True
        Me.spd1_Main.Columns.Get(29).CellType = CurrencyCellType9
        Me.spd1_Main.Columns.Get(29).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(29).Label = "単価"
        Me.spd1_Main.Columns.Get(29).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(30).Label = "備考"
        Me.spd1_Main.Columns.Get(30).Width = 100.0!
        Me.spd1_Main.Columns.Get(31).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(31).Label = "商品コード"
        Me.spd1_Main.Columns.Get(31).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(31).Width = 125.0!
        Me.spd1_Main.Columns.Get(32).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(32).Label = "品名"
        Me.spd1_Main.Columns.Get(32).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(32).Width = 100.0!
        Me.spd1_Main.Columns.Get(33).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(33).Label = "型番・規格"
        Me.spd1_Main.Columns.Get(33).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(33).Width = 80.0!
        CurrencyCellType10.DecimalPlaces = 0
        CurrencyCellType10.MaximumValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        CurrencyCellType10.MinimumValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        CurrencyCellType10.Separator = ","
        CurrencyCellType10.ShowCurrencySymbol = False
        CurrencyCellType10.ShowSeparator = True
        Me.spd1_Main.Columns.Get(34).CellType = CurrencyCellType10
        Me.spd1_Main.Columns.Get(34).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(34).Label = "数量"
        Me.spd1_Main.Columns.Get(34).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(34).Width = 50.0!
        CurrencyCellType11.DecimalPlaces = 0
        CurrencyCellType11.MaximumValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        CurrencyCellType11.MinimumValue = New Decimal(New Integer() {1410065407, 2, 0, -2147483648})
        CurrencyCellType11.Separator = ","
        CurrencyCellType11.ShowCurrencySymbol = False
        CurrencyCellType11.ShowSeparator = True
        Me.spd1_Main.Columns.Get(35).CellType = CurrencyCellType11
        Me.spd1_Main.Columns.Get(35).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(35).Label = "単価"
        Me.spd1_Main.Columns.Get(35).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(36).Label = "備考"
        Me.spd1_Main.Columns.Get(36).Width = 100.0!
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
        Me.spd1_Main.FrozenColumnCount = 3
        Me.spd1_Main.Protect = True
        Me.spd1_Main.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.Columns.Get(0).AllowAutoSort = True
        Me.spd1_Main.RowHeader.Columns.Get(0).Width = 36.0!
        Me.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.RowHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        '
        'pnlDenpyo_Header
        '
        Me.pnlDenpyo_Header.BackColor = System.Drawing.Color.Transparent
        Me.pnlDenpyo_Header.Controls.Add(Me.lblKakuteiSetumei_1)
        Me.pnlDenpyo_Header.Controls.Add(Me.txtHenTime)
        Me.pnlDenpyo_Header.Controls.Add(Me.txtHenEndYmd)
        Me.pnlDenpyo_Header.Controls.Add(Me.btnAllClear)
        Me.pnlDenpyo_Header.Controls.Add(Me.btnAllHenkyak)
        Me.pnlDenpyo_Header.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDenpyo_Header.Location = New System.Drawing.Point(3, 16)
        Me.pnlDenpyo_Header.Name = "pnlDenpyo_Header"
        Me.pnlDenpyo_Header.Size = New System.Drawing.Size(1206, 37)
        Me.pnlDenpyo_Header.TabIndex = 0
        '
        'lblKakuteiSetumei_1
        '
        Me.lblKakuteiSetumei_1.BackColor = System.Drawing.Color.Transparent
        Me.lblKakuteiSetumei_1.ForeColor = System.Drawing.Color.Blue
        Me.lblKakuteiSetumei_1.Location = New System.Drawing.Point(7, 5)
        Me.lblKakuteiSetumei_1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKakuteiSetumei_1.Name = "lblKakuteiSetumei_1"
        Me.lblKakuteiSetumei_1.Size = New System.Drawing.Size(473, 31)
        Me.lblKakuteiSetumei_1.TabIndex = 16
        Me.lblKakuteiSetumei_1.Text = "請求確定日の売上伝票の数量と同じ返却数のみ指定可能です。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（返却数が売上数量と異なる場合は請求金額が変わる可能性があるため）" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblKakuteiSetumei_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHenTime
        '
        Me.txtHenTime.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtHenTime.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHenTime.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHenTime.DisabledForeColor = System.Drawing.Color.Black
        DateMinuteDisplayField2.ShowLeadingZero = True
        DateLiteralDisplayField2.Text = ":"
        DateSecondDisplayField2.ShowLeadingZero = True
        Me.txtHenTime.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateMinuteDisplayField2, DateLiteralDisplayField2, DateSecondDisplayField2})
        Me.txtHenTime.DropDown.AllowDrop = False
        DateLiteralField2.Text = ":"
        Me.txtHenTime.Fields.AddRange(New GrapeCity.Win.Editors.Fields.DateField() {DateMinuteField2, DateLiteralField2, DateSecondField2})
        Me.txtHenTime.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHenTime.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtHenTime.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHenTime.Location = New System.Drawing.Point(608, 7)
        Me.txtHenTime.Name = "txtHenTime"
        Me.txtHenTime.orgDisableArrowKeys = False
        Me.txtHenTime.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Raise
        Me.txtHenTime.orgMaxValue = "9999/12/31"
        Me.txtHenTime.orgMinValue = "0001/01/01"
        Me.txtHenTime.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.GcShortcut1.SetShortcuts(Me.txtHenTime, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.F5, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtHenTime, Me.txtHenTime, Me.txtHenTime}, New String() {"ShortcutClear", "SetNow", "ApplyRecommendedValue"}))
        Me.txtHenTime.Size = New System.Drawing.Size(50, 23)
        Me.txtHenTime.Spin.AllowSpin = False
        Me.txtHenTime.Spin.SpinOnKeys = False
        Me.txtHenTime.Spin.SpinOnWheel = False
        Me.txtHenTime.Spin.Wrap = False
        Me.txtHenTime.TabIndex = 1
        Me.txtHenTime.Value = New Date(2011, 4, 18, 22, 46, 6, 0)
        '
        'txtHenEndYmd
        '
        Me.txtHenEndYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtHenEndYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHenEndYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHenEndYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHenEndYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHenEndYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtHenEndYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHenEndYmd.Location = New System.Drawing.Point(494, 7)
        Me.txtHenEndYmd.Name = "txtHenEndYmd"
        Me.txtHenEndYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Raise
        Me.txtHenEndYmd.orgMaxValue = "9999/12/31"
        Me.txtHenEndYmd.orgMinValue = "0001/01/01"
        Me.txtHenEndYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHenEndYmd.Size = New System.Drawing.Size(111, 23)
        Me.txtHenEndYmd.Spin.AllowSpin = False
        Me.txtHenEndYmd.Spin.SpinOnKeys = False
        Me.txtHenEndYmd.Spin.SpinOnWheel = False
        Me.txtHenEndYmd.Spin.Wrap = False
        Me.txtHenEndYmd.TabIndex = 0
        Me.txtHenEndYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'btnAllClear
        '
        Me.btnAllClear.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAllClear.ForeColor = System.Drawing.Color.White
        Me.btnAllClear.Location = New System.Drawing.Point(801, 5)
        Me.btnAllClear.Name = "btnAllClear"
        Me.btnAllClear.Size = New System.Drawing.Size(122, 28)
        Me.btnAllClear.TabIndex = 3
        Me.btnAllClear.Text = "返却クリア(&C)"
        Me.btnAllClear.UseVisualStyleBackColor = False
        '
        'btnAllHenkyak
        '
        Me.btnAllHenkyak.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAllHenkyak.ForeColor = System.Drawing.Color.White
        Me.btnAllHenkyak.Location = New System.Drawing.Point(661, 5)
        Me.btnAllHenkyak.Name = "btnAllHenkyak"
        Me.btnAllHenkyak.Size = New System.Drawing.Size(122, 28)
        Me.btnAllHenkyak.TabIndex = 2
        Me.btnAllHenkyak.Text = "全て返却(&A)"
        Me.btnAllHenkyak.UseVisualStyleBackColor = False
        '
        'pnlDenpyo_Footer
        '
        Me.pnlDenpyo_Footer.BackColor = System.Drawing.Color.Transparent
        Me.pnlDenpyo_Footer.Controls.Add(Me.chkSokudenHenk)
        Me.pnlDenpyo_Footer.Controls.Add(Me.spd2)
        Me.pnlDenpyo_Footer.Controls.Add(Me.Label4)
        Me.pnlDenpyo_Footer.Controls.Add(Me.lblKakuteiSetumei_2)
        Me.pnlDenpyo_Footer.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlDenpyo_Footer.Location = New System.Drawing.Point(3, 246)
        Me.pnlDenpyo_Footer.Name = "pnlDenpyo_Footer"
        Me.pnlDenpyo_Footer.Size = New System.Drawing.Size(1206, 99)
        Me.pnlDenpyo_Footer.TabIndex = 2
        '
        'chkSokudenHenk
        '
        Me.chkSokudenHenk.AutoSize = True
        Me.chkSokudenHenk.BackColor = System.Drawing.Color.Transparent
        Me.chkSokudenHenk.Checked = True
        Me.chkSokudenHenk.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSokudenHenk.Location = New System.Drawing.Point(3, 12)
        Me.chkSokudenHenk.Name = "chkSokudenHenk"
        Me.chkSokudenHenk.Size = New System.Drawing.Size(138, 17)
        Me.chkSokudenHenk.TabIndex = 0
        Me.chkSokudenHenk.Text = "返却書を発行する"
        Me.chkSokudenHenk.UseVisualStyleBackColor = False
        '
        'spd2
        '
        Me.spd2.AccessibleDescription = "spd2, spd2_Main, Row 0, Column 0, 貸出期間"
        Me.spd2.AllowUserZoom = False
        Me.spd2.AutoClipboard = False
        Me.spd2.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spd2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spd2.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spd2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spd2.Location = New System.Drawing.Point(494, 10)
        Me.spd2.Name = "spd2"
        Me.spd2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spd2.SelectionBlockOptions = CType(0, FarPoint.Win.Spread.SelectionBlockOptions)
        Me.spd2.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd2_Main})
        Me.spd2.Size = New System.Drawing.Size(798, 82)
        Me.spd2.TabIndex = 12
        Me.spd2.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spd2.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd2.SetViewportLeftColumn(0, 0, 2)
        Me.spd2.SetActiveViewport(0, 0, -1)
        '
        'spd2_Main
        '
        Me.spd2_Main.Reset()
        Me.spd2_Main.SheetName = "spd2_Main"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spd2_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd2_Main.ColumnCount = 6
        Me.spd2_Main.ColumnHeader.RowCount = 0
        Me.spd2_Main.RowCount = 4
        Me.spd2_Main.RowHeader.ColumnCount = 0
        Me.spd2_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKMultiLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd2_Main.Cells.Get(0, 0).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd2_Main.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd2_Main.Cells.Get(0, 0).Value = "貸出期間"
        Me.spd2_Main.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Cells.Get(0, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd2_Main.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd2_Main.Cells.Get(0, 1).Value = "YYYY/MM/DD～YYYY/MM/DD（99ヵ月999日）"
        Me.spd2_Main.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Cells.Get(0, 2).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd2_Main.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd2_Main.Cells.Get(0, 2).Value = "明細備考"
        Me.spd2_Main.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Cells.Get(0, 3).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd2_Main.Cells.Get(0, 3).ColumnSpan = 3
        Me.spd2_Main.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd2_Main.Cells.Get(0, 3).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd2_Main.Cells.Get(0, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Cells.Get(1, 0).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd2_Main.Cells.Get(1, 0).CellType = TextCellType7
        Me.spd2_Main.Cells.Get(1, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd2_Main.Cells.Get(1, 0).Locked = True
        Me.spd2_Main.Cells.Get(1, 0).ParseFormatString = "n"
        Me.spd2_Main.Cells.Get(1, 0).Value = "得意先名"
        Me.spd2_Main.Cells.Get(1, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Cells.Get(1, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd2_Main.Cells.Get(1, 1).CellType = TextCellType8
        Me.spd2_Main.Cells.Get(1, 1).ColumnSpan = 5
        Me.spd2_Main.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd2_Main.Cells.Get(1, 1).Locked = True
        Me.spd2_Main.Cells.Get(1, 1).ParseFormatString = "n"
        Me.spd2_Main.Cells.Get(1, 1).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd2_Main.Cells.Get(1, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Cells.Get(1, 2).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spd2_Main.Cells.Get(1, 2).CellType = TextCellType9
        Me.spd2_Main.Cells.Get(1, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd2_Main.Cells.Get(1, 2).Locked = True
        Me.spd2_Main.Cells.Get(1, 2).ParseFormatString = "n"
        Me.spd2_Main.Cells.Get(1, 2).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd2_Main.Cells.Get(1, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Cells.Get(1, 3).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spd2_Main.Cells.Get(1, 3).CellType = TextCellType10
        Me.spd2_Main.Cells.Get(1, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd2_Main.Cells.Get(1, 3).Locked = True
        Me.spd2_Main.Cells.Get(1, 3).ParseFormatString = "n"
        Me.spd2_Main.Cells.Get(1, 3).Value = "ＫＫＫＫＫ"
        Me.spd2_Main.Cells.Get(1, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Cells.Get(2, 0).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd2_Main.Cells.Get(2, 0).CellType = TextCellType11
        Me.spd2_Main.Cells.Get(2, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd2_Main.Cells.Get(2, 0).Locked = True
        Me.spd2_Main.Cells.Get(2, 0).Value = "現場名"
        Me.spd2_Main.Cells.Get(2, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Cells.Get(2, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd2_Main.Cells.Get(2, 1).CellType = TextCellType12
        Me.spd2_Main.Cells.Get(2, 1).ColumnSpan = 5
        Me.spd2_Main.Cells.Get(2, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd2_Main.Cells.Get(2, 1).Locked = True
        Me.spd2_Main.Cells.Get(2, 1).ParseFormatString = "n"
        Me.spd2_Main.Cells.Get(2, 1).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd2_Main.Cells.Get(2, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Cells.Get(2, 2).BackColor = System.Drawing.Color.White
        Me.spd2_Main.Cells.Get(2, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd2_Main.Cells.Get(2, 2).Locked = True
        Me.spd2_Main.Cells.Get(2, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Cells.Get(2, 3).BackColor = System.Drawing.Color.White
        Me.spd2_Main.Cells.Get(2, 3).CellType = TextCellType13
        Me.spd2_Main.Cells.Get(2, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd2_Main.Cells.Get(2, 3).Locked = True
        Me.spd2_Main.Cells.Get(2, 3).Value = "9,999,999.9999"
        Me.spd2_Main.Cells.Get(2, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Cells.Get(3, 0).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd2_Main.Cells.Get(3, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd2_Main.Cells.Get(3, 0).Locked = True
        Me.spd2_Main.Cells.Get(3, 0).Value = "配送情報"
        Me.spd2_Main.Cells.Get(3, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Cells.Get(3, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd2_Main.Cells.Get(3, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd2_Main.Cells.Get(3, 1).Locked = True
        Me.spd2_Main.Cells.Get(3, 1).Value = "YYYY/MM/DD 99:99【ＫＫ】"
        Me.spd2_Main.Cells.Get(3, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Cells.Get(3, 2).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd2_Main.Cells.Get(3, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd2_Main.Cells.Get(3, 2).Locked = True
        Me.spd2_Main.Cells.Get(3, 2).Value = "回収情報"
        Me.spd2_Main.Cells.Get(3, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Cells.Get(3, 3).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd2_Main.Cells.Get(3, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd2_Main.Cells.Get(3, 3).Locked = True
        Me.spd2_Main.Cells.Get(3, 3).Value = "YYYY/MM/DD【ＫＫ】ＫＫＫＫＱ"
        Me.spd2_Main.Cells.Get(3, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Cells.Get(3, 4).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd2_Main.Cells.Get(3, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd2_Main.Cells.Get(3, 4).Value = "保証日数"
        Me.spd2_Main.Cells.Get(3, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Cells.Get(3, 5).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd2_Main.Cells.Get(3, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd2_Main.Cells.Get(3, 5).ParseFormatString = "n"
        Me.spd2_Main.Cells.Get(3, 5).Value = 99
        Me.spd2_Main.Cells.Get(3, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd2_Main.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd2_Main.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd2_Main.ColumnFooter.DefaultStyle.Locked = False
        Me.spd2_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spd2_Main.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd2_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd2_Main.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spd2_Main.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd2_Main.ColumnFooterSheetCornerStyle.Locked = False
        Me.spd2_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd2_Main.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd2_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd2_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd2_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd2_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd2_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd2_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd2_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd2_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd2_Main.Columns.Get(0).Locked = False
        Me.spd2_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Columns.Get(0).Width = 90.0!
        Me.spd2_Main.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd2_Main.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Columns.Get(1).Width = 250.0!
        Me.spd2_Main.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd2_Main.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Columns.Get(2).Width = 90.0!
        Me.spd2_Main.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd2_Main.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Columns.Get(3).Width = 250.0!
        Me.spd2_Main.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spd2_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd2_Main.DefaultStyle.Locked = False
        Me.spd2_Main.DefaultStyle.Parent = "DataAreaDefault"
        Me.spd2_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd2_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd2_Main.FilterBar.DefaultStyle.Locked = False
        Me.spd2_Main.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spd2_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd2_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spd2_Main.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd2_Main.FilterBarHeaderStyle.Locked = False
        Me.spd2_Main.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spd2_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd2_Main.FrozenColumnCount = 2
        Me.spd2_Main.Protect = True
        Me.spd2_Main.RowHeader.Columns.Default.Resizable = False
        Me.spd2_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd2_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd2_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd2_Main.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd2_Main.RowHeader.DefaultStyle.Locked = False
        Me.spd2_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd2_Main.RowHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd2_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd2_Main.Rows.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.Rows.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd2_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd2_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd2_Main.SheetCornerStyle.Locked = False
        Me.spd2_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd2_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd2_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(426, 10)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 19)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "詳細情報"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblKakuteiSetumei_2
        '
        Me.lblKakuteiSetumei_2.BackColor = System.Drawing.Color.Transparent
        Me.lblKakuteiSetumei_2.ForeColor = System.Drawing.Color.Blue
        Me.lblKakuteiSetumei_2.Location = New System.Drawing.Point(5, 33)
        Me.lblKakuteiSetumei_2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKakuteiSetumei_2.Name = "lblKakuteiSetumei_2"
        Me.lblKakuteiSetumei_2.Size = New System.Drawing.Size(421, 59)
        Me.lblKakuteiSetumei_2.TabIndex = 15
        Me.lblKakuteiSetumei_2.Text = "※請求確定日より後に返却がある商品は請求確定済み返却ができないため検索結果に表示されません"
        Me.lblKakuteiSetumei_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHaitTime
        '
        Me.txtHaitTime.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtHaitTime.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHaitTime.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHaitTime.DisabledForeColor = System.Drawing.Color.Black
        DateHourDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField3.Text = ":"
        DateMinuteDisplayField3.ShowLeadingZero = True
        Me.txtHaitTime.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateHourDisplayField1, DateLiteralDisplayField3, DateMinuteDisplayField3})
        Me.txtHaitTime.DropDown.AllowDrop = False
        DateLiteralField3.Text = ":"
        Me.txtHaitTime.Fields.AddRange(New GrapeCity.Win.Editors.Fields.DateField() {DateHourField1, DateLiteralField3, DateMinuteField3})
        Me.txtHaitTime.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHaitTime.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtHaitTime.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHaitTime.Location = New System.Drawing.Point(717, 6)
        Me.txtHaitTime.Name = "txtHaitTime"
        Me.txtHaitTime.orgDisableArrowKeys = False
        Me.txtHaitTime.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Raise
        Me.txtHaitTime.orgMaxValue = "9999/12/31"
        Me.txtHaitTime.orgMinValue = "0001/01/01"
        Me.txtHaitTime.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.GcShortcut1.SetShortcuts(Me.txtHaitTime, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.F5, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtHaitTime, Me.txtHaitTime, Me.txtHaitTime}, New String() {"ShortcutClear", "SetNow", "ApplyRecommendedValue"}))
        Me.txtHaitTime.Size = New System.Drawing.Size(50, 19)
        Me.txtHaitTime.TabIndex = 2
        Me.txtHaitTime.Value = New Date(2011, 4, 18, 22, 46, 6, 0)
        '
        'FRM_D13_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1214, 563)
        Me.Controls.Add(Me.pnlSetumei)
        Me.MinimumSize = New System.Drawing.Size(800, 500)
        Me.Name = "FRM_D13_001"
        Me.Text = C_GAMEN_NAME
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.grpJoken.ResumeLayout(False)
        Me.pnlJoken.ResumeLayout(False)
        Me.pnlJoken.PerformLayout()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenbaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHenkTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStartYmd_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStartYmd_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSetumei.ResumeLayout(False)
        Me.grpDenpyo.ResumeLayout(False)
        Me.pnlDenpyo_Spd.ResumeLayout(False)
        CType(Me.cboEditor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEditor_KanriNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorStr_Cd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorStr_Nm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDenpyo_Header.ResumeLayout(False)
        CType(Me.txtHenTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHenEndYmd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDenpyo_Footer.ResumeLayout(False)
        Me.pnlDenpyo_Footer.PerformLayout()
        CType(Me.spd2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd2_Main, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHaitTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
