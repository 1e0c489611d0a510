Partial Class FRM_LG02_001
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DateMinuteDisplayField1 As GrapeCity.Win.Editors.Fields.DateMinuteDisplayField = New GrapeCity.Win.Editors.Fields.DateMinuteDisplayField()
        Dim DateLiteralDisplayField4 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateSecondDisplayField1 As GrapeCity.Win.Editors.Fields.DateSecondDisplayField = New GrapeCity.Win.Editors.Fields.DateSecondDisplayField()
        Dim DateMinuteField1 As GrapeCity.Win.Editors.Fields.DateMinuteField = New GrapeCity.Win.Editors.Fields.DateMinuteField()
        Dim DateLiteralField2 As GrapeCity.Win.Editors.Fields.DateLiteralField = New GrapeCity.Win.Editors.Fields.DateLiteralField()
        Dim DateSecondField1 As GrapeCity.Win.Editors.Fields.DateSecondField = New GrapeCity.Win.Editors.Fields.DateSecondField()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblGotantouHukumu = New System.Windows.Forms.Label()
        Me.lblGotantouTitle = New System.Windows.Forms.Label()
        Me.txtGenbaNm = New Ctl_GcColorText(Me.components)
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtSoukoCd = New Ctl_GcCdBox(Me.components)
        Me.lblSoukoRm = New System.Windows.Forms.Label()
        Me.cboKey3 = New Ctl_GcColorCombo(Me.components)
        Me.cboKey2 = New Ctl_GcColorCombo(Me.components)
        Me.cboKey1 = New Ctl_GcColorCombo(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblUnsoTanRm = New System.Windows.Forms.Label()
        Me.txtUnsoTanCd = New Ctl_GcCdBox(Me.components)
        Me.txtKikanTo = New Ctl_GcColorDate(Me.components)
        Me.txtKikanFr = New Ctl_GcColorDate(Me.components)
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.btnTizu = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.chkGetUnsoOnly = New Ctl_ColorCheck()
        Me.chkGetIn = New Ctl_ColorCheck()
        Me.chkGetOut = New Ctl_ColorCheck()
        Me.chkPrintHaisoOnly = New Ctl_ColorCheck()
        Me.chkPreview = New Ctl_ColorCheck()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.spd1 = New FarPoint.Win.Spread.FpSpread()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem_ShowTizu = New System.Windows.Forms.ToolStripMenuItem()
        Me.spd1_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.XlsxReport1 = New AdvanceSoftware.VBReport.CellReport(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.cboItiranUnsoTanto = New Ctl_GcColorCombo(Me.components)
        Me.txtItiranTime = New Ctl_GcColorDate_NoFormat(Me.components)
        Me.txtItiranDummy = New Ctl_GcColorText(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txtItiranMemo = New Ctl_GcColorText(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtGenbaNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUnsoTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKikanTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKikanFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.spd1_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboItiranUnsoTanto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranDummy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.txtItiranMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnF5
        '
        Me.btnF5.Text = "更新"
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
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "入出荷予定表"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.Panel2)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(792, 490)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblGotantouHukumu)
        Me.Panel1.Controls.Add(Me.lblGotantouTitle)
        Me.Panel1.Controls.Add(Me.txtGenbaNm)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.txtSoukoCd)
        Me.Panel1.Controls.Add(Me.lblSoukoRm)
        Me.Panel1.Controls.Add(Me.cboKey3)
        Me.Panel1.Controls.Add(Me.cboKey2)
        Me.Panel1.Controls.Add(Me.cboKey1)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.lblUnsoTanRm)
        Me.Panel1.Controls.Add(Me.txtUnsoTanCd)
        Me.Panel1.Controls.Add(Me.txtKikanTo)
        Me.Panel1.Controls.Add(Me.txtKikanFr)
        Me.Panel1.Controls.Add(Me.btnSyosai)
        Me.Panel1.Controls.Add(Me.btnTizu)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.chkGetUnsoOnly)
        Me.Panel1.Controls.Add(Me.chkGetIn)
        Me.Panel1.Controls.Add(Me.chkGetOut)
        Me.Panel1.Controls.Add(Me.chkPrintHaisoOnly)
        Me.Panel1.Controls.Add(Me.chkPreview)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(788, 134)
        Me.Panel1.TabIndex = 0
        '
        'lblGotantouHukumu
        '
        Me.lblGotantouHukumu.AutoSize = True
        Me.lblGotantouHukumu.Location = New System.Drawing.Point(585, 50)
        Me.lblGotantouHukumu.Name = "lblGotantouHukumu"
        Me.lblGotantouHukumu.Size = New System.Drawing.Size(49, 13)
        Me.lblGotantouHukumu.TabIndex = 79
        Me.lblGotantouHukumu.Text = "を含む"
        '
        'lblGotantouTitle
        '
        Me.lblGotantouTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblGotantouTitle.Location = New System.Drawing.Point(353, 47)
        Me.lblGotantouTitle.Name = "lblGotantouTitle"
        Me.lblGotantouTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblGotantouTitle.TabIndex = 78
        Me.lblGotantouTitle.Text = "現場名"
        Me.lblGotantouTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtGenbaNm
        '
        Me.txtGenbaNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtGenbaNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtGenbaNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGenbaNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtGenbaNm.HighlightText = True
        Me.txtGenbaNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGenbaNm.Location = New System.Drawing.Point(430, 47)
        Me.txtGenbaNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGenbaNm.Name = "txtGenbaNm"
        Me.txtGenbaNm.Size = New System.Drawing.Size(150, 19)
        Me.txtGenbaNm.TabIndex = 5
        Me.txtGenbaNm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(353, 25)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 19)
        Me.Label9.TabIndex = 76
        Me.Label9.Text = "倉庫"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSoukoCd
        '
        Me.txtSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSoukoCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSoukoCd.Format = "Aa9#"
        Me.txtSoukoCd.HighlightText = True
        Me.txtSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd.Location = New System.Drawing.Point(430, 25)
        Me.txtSoukoCd.MaxLength = 4
        Me.txtSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSoukoCd.Name = "txtSoukoCd"
        Me.txtSoukoCd.orgGenbaCdText = Nothing
        Me.txtSoukoCd.orgHinBnrCd1Text = Nothing
        Me.txtSoukoCd.orgHinBnrCd2Text = Nothing
        Me.txtSoukoCd.orgHinBnrCd3Text = Nothing
        Me.txtSoukoCd.orgInvalidCdClear = True
        Me.txtSoukoCd.orgLabelNm1 = Nothing
        Me.txtSoukoCd.orgLabelNm2 = Nothing
        Me.txtSoukoCd.orgLabelRm = Me.lblSoukoRm
        Me.txtSoukoCd.orgNeedHinKouseihinFl = CType(-1, Short)
        Me.txtSoukoCd.orgNeedHinSyokeihiFl = CType(-1, Short)
        Me.txtSoukoCd.orgNeedKeyDownSansyo = True
        Me.txtSoukoCd.orgNeedTanpinFl = CType(-1, Short)
        Me.txtSoukoCd.orgNeedValidCheck = True
        Me.txtSoukoCd.orgNeedZaikoYou = False
        Me.txtSoukoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSoukoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd.orgTokskCdText = Nothing
        Me.txtSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSoukoCd.TabIndex = 3
        Me.txtSoukoCd.Text = "1234"
        '
        'lblSoukoRm
        '
        Me.lblSoukoRm.AutoSize = True
        Me.lblSoukoRm.Location = New System.Drawing.Point(488, 28)
        Me.lblSoukoRm.Name = "lblSoukoRm"
        Me.lblSoukoRm.Size = New System.Drawing.Size(49, 13)
        Me.lblSoukoRm.TabIndex = 77
        Me.lblSoukoRm.Text = "倉庫名"
        '
        'cboKey3
        '
        Me.cboKey3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey3.DropDown.AllowResize = False
        Me.cboKey3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboKey3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey3.ListHeaderPane.Visible = False
        Me.cboKey3.Location = New System.Drawing.Point(356, 91)
        Me.cboKey3.Name = "cboKey3"
        Me.cboKey3.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey3.Size = New System.Drawing.Size(120, 19)
        Me.cboKey3.TabIndex = 12
        '
        'cboKey2
        '
        Me.cboKey2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey2.DropDown.AllowResize = False
        Me.cboKey2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboKey2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey2.ListHeaderPane.Visible = False
        Me.cboKey2.Location = New System.Drawing.Point(229, 91)
        Me.cboKey2.Name = "cboKey2"
        Me.cboKey2.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey2.Size = New System.Drawing.Size(120, 19)
        Me.cboKey2.TabIndex = C_DSN_START_ROW
        '
        'cboKey1
        '
        Me.cboKey1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey1.DropDown.AllowResize = False
        Me.cboKey1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboKey1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey1.ListHeaderPane.Visible = False
        Me.cboKey1.Location = New System.Drawing.Point(98, 91)
        Me.cboKey1.Name = "cboKey1"
        Me.cboKey1.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey1.Size = New System.Drawing.Size(126, 19)
        Me.cboKey1.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(21, 91)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 19)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "並べ替え"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(204, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "～"
        '
        'lblUnsoTanRm
        '
        Me.lblUnsoTanRm.AutoSize = True
        Me.lblUnsoTanRm.Location = New System.Drawing.Point(162, 50)
        Me.lblUnsoTanRm.Name = "lblUnsoTanRm"
        Me.lblUnsoTanRm.Size = New System.Drawing.Size(77, 13)
        Me.lblUnsoTanRm.TabIndex = 18
        Me.lblUnsoTanRm.Text = "担当者略名"
        '
        'txtUnsoTanCd
        '
        Me.txtUnsoTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtUnsoTanCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtUnsoTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtUnsoTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtUnsoTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtUnsoTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtUnsoTanCd.Format = "Aa9#"
        Me.txtUnsoTanCd.HighlightText = True
        Me.txtUnsoTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtUnsoTanCd.Location = New System.Drawing.Point(99, 47)
        Me.txtUnsoTanCd.MaxLength = 4
        Me.txtUnsoTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtUnsoTanCd.Name = "txtUnsoTanCd"
        Me.txtUnsoTanCd.orgGenbaCdText = Nothing
        Me.txtUnsoTanCd.orgHinBnrCd1Text = Nothing
        Me.txtUnsoTanCd.orgHinBnrCd2Text = Nothing
        Me.txtUnsoTanCd.orgHinBnrCd3Text = Nothing
        Me.txtUnsoTanCd.orgInvalidCdClear = True
        Me.txtUnsoTanCd.orgLabelNm1 = Nothing
        Me.txtUnsoTanCd.orgLabelNm2 = Nothing
        Me.txtUnsoTanCd.orgLabelRm = Me.lblUnsoTanRm
        Me.txtUnsoTanCd.orgNeedHinKouseihinFl = CType(-1, Short)
        Me.txtUnsoTanCd.orgNeedHinSyokeihiFl = CType(-1, Short)
        Me.txtUnsoTanCd.orgNeedKeyDownSansyo = True
        Me.txtUnsoTanCd.orgNeedTanpinFl = CType(-1, Short)
        Me.txtUnsoTanCd.orgNeedValidCheck = True
        Me.txtUnsoTanCd.orgNeedZaikoYou = False
        Me.txtUnsoTanCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtUnsoTanCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtUnsoTanCd.orgTokskCdText = Nothing
        Me.txtUnsoTanCd.Size = New System.Drawing.Size(58, 19)
        Me.txtUnsoTanCd.TabIndex = 4
        Me.txtUnsoTanCd.Text = "1234"
        '
        'txtKikanTo
        '
        Me.txtKikanTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKikanTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKikanTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKikanTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtKikanTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKikanTo.Location = New System.Drawing.Point(231, 25)
        Me.txtKikanTo.Name = "txtKikanTo"
        Me.txtKikanTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.DefaultValue
        Me.txtKikanTo.orgMaxValue = "9999/12/31"
        Me.txtKikanTo.orgMinValue = "0001/01/01"
        Me.txtKikanTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtKikanTo.Size = New System.Drawing.Size(99, 19)
        Me.txtKikanTo.TabIndex = 1
        Me.txtKikanTo.Value = New Date(2010, 7, 1, 12, 3, 25, 0)
        '
        'txtKikanFr
        '
        Me.txtKikanFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKikanFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKikanFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKikanFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtKikanFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKikanFr.Location = New System.Drawing.Point(99, 25)
        Me.txtKikanFr.Name = "txtKikanFr"
        Me.txtKikanFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.DefaultValue
        Me.txtKikanFr.orgMaxValue = "9999/12/31"
        Me.txtKikanFr.orgMinValue = "0001/01/01"
        Me.txtKikanFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtKikanFr.Size = New System.Drawing.Size(99, 19)
        Me.txtKikanFr.TabIndex = 0
        Me.txtKikanFr.Value = New Date(2010, 7, 1, 12, 3, 25, 0)
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(677, 105)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(100, 27)
        Me.btnSyosai.TabIndex = 16
        Me.btnSyosai.Text = "詳細設定(&S)"
        Me.btnSyosai.UseVisualStyleBackColor = False
        '
        'btnTizu
        '
        Me.btnTizu.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnTizu.ForeColor = System.Drawing.Color.White
        Me.btnTizu.Location = New System.Drawing.Point(677, 72)
        Me.btnTizu.Name = "btnTizu"
        Me.btnTizu.Size = New System.Drawing.Size(100, 27)
        Me.btnTizu.TabIndex = 17
        Me.btnTizu.Text = "地図表示"
        Me.btnTizu.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(571, 105)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 15
        Me.btnSearch.Text = "表示(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'chkGetUnsoOnly
        '
        Me.chkGetUnsoOnly.AutoSize = True
        Me.chkGetUnsoOnly.Location = New System.Drawing.Point(236, 71)
        Me.chkGetUnsoOnly.Name = "chkGetUnsoOnly"
        Me.chkGetUnsoOnly.Size = New System.Drawing.Size(124, 17)
        Me.chkGetUnsoOnly.TabIndex = 8
        Me.chkGetUnsoOnly.Text = "配送、引取のみ"
        Me.chkGetUnsoOnly.UseVisualStyleBackColor = True
        '
        'chkGetIn
        '
        Me.chkGetIn.AutoSize = True
        Me.chkGetIn.Location = New System.Drawing.Point(164, 71)
        Me.chkGetIn.Name = "chkGetIn"
        Me.chkGetIn.Size = New System.Drawing.Size(54, 17)
        Me.chkGetIn.TabIndex = 7
        Me.chkGetIn.Text = "入庫"
        Me.chkGetIn.UseVisualStyleBackColor = True
        '
        'chkGetOut
        '
        Me.chkGetOut.AutoSize = True
        Me.chkGetOut.Location = New System.Drawing.Point(104, 71)
        Me.chkGetOut.Name = "chkGetOut"
        Me.chkGetOut.Size = New System.Drawing.Size(54, 17)
        Me.chkGetOut.TabIndex = 6
        Me.chkGetOut.Text = "出庫"
        Me.chkGetOut.UseVisualStyleBackColor = True
        '
        'chkPrintHaisoOnly
        '
        Me.chkPrintHaisoOnly.AutoSize = True
        Me.chkPrintHaisoOnly.Location = New System.Drawing.Point(236, 114)
        Me.chkPrintHaisoOnly.Name = "chkPrintHaisoOnly"
        Me.chkPrintHaisoOnly.Size = New System.Drawing.Size(236, 17)
        Me.chkPrintHaisoOnly.TabIndex = 14
        Me.chkPrintHaisoOnly.Text = "配送、引取のみ印刷（エクセル）"
        Me.chkPrintHaisoOnly.UseVisualStyleBackColor = True
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = True
        Me.chkPreview.Location = New System.Drawing.Point(40, 114)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(152, 17)
        Me.chkPreview.TabIndex = 13
        Me.chkPreview.Text = "印刷プレビューあり"
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(21, 69)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 19)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "取得"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(21, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "運送担当者"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(21, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 19)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "期間"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        'spd1
        '
        Me.spd1.AccessibleDescription = "spd1, Sheet1, Row 0, Column 0, "
        Me.spd1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.spd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spd1.Location = New System.Drawing.Point(39, 19)
        Me.spd1.Name = "spd1"
        Me.spd1.RightToLeft = System.Windows.Forms.RightToLeft.[No]
        Me.spd1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Sheet1})
        Me.spd1.Size = New System.Drawing.Size(597, 240)
        Me.spd1.TabIndex = 0
        Me.spd1.SetViewportLeftColumn(0, 0, C_DSN_START_ROW)
        Me.spd1.SetActiveViewport(0, 0, -1)
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_ShowTizu})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(132, 26)
        '
        'ToolStripMenuItem_ShowTizu
        '
        Me.ToolStripMenuItem_ShowTizu.Name = "ToolStripMenuItem_ShowTizu"
        Me.ToolStripMenuItem_ShowTizu.Size = New System.Drawing.Size(131, 22)
        Me.ToolStripMenuItem_ShowTizu.Text = "地図を表示"
        '
        'spd1_Sheet1
        '
        Me.spd1_Sheet1.Reset()
        Me.spd1_Sheet1.SheetName = "Sheet1"
        '  列数・行数の定義
        Me.spd1_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Sheet1.ColumnCount = 23
        Me.spd1_Sheet1.RowCount = 1
        '  スキン設定
        Me.spd1_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Sheet1.Cells.Get(0, 7).Value = "99:99"
        Me.spd1_Sheet1.Cells.Get(0, 8).Value = "非表示列"
        Me.spd1_Sheet1.Cells.Get(0, 9).Value = "ＫＫＫＫＫ▼"
        Me.spd1_Sheet1.Cells.Get(0, 10).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＫQ"
        Me.spd1_Sheet1.Cells.Get(0, C_DSN_START_ROW).Value = "XXXXQXXXX"
        Me.spd1_Sheet1.Cells.Get(0, 12).Value = "受注残"
        Me.spd1_Sheet1.Cells.Get(0, 13).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Sheet1.Cells.Get(0, 14).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Sheet1.Cells.Get(0, 15).Value = "ＫＫＫＫＫＫＫＫＫQＫＫＫＫＫＫＫＫＫＫQ"
        Me.spd1_Sheet1.Cells.Get(0, 16).Value = "ＫＫＫＫＫＫＫＫＫＫ"
        Me.spd1_Sheet1.Cells.Get(0, 17).Value = "ＫＫＫＫＫＫＫＫＫＫ"
        Me.spd1_Sheet1.Cells.Get(0, 18).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Sheet1.Cells.Get(0, 19).Value = "ＫＫＫＫＫ"
        Me.spd1_Sheet1.Cells.Get(0, 20).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Sheet1.Cells.Get(0, 21).Value = "99/99/99"
        Me.spd1_Sheet1.Cells.Get(0, 22).Value = "ＫＫＫＫＫＫＫＫＫＫＫＫ"
        Me.spd1_Sheet1.ColumnFooter.Columns.Default.Resizable = False
        Me.spd1_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[false]
        Me.spd1_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spd1_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[false]
        Me.spd1_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[false]
        Me.spd1_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spd1_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[false]
        '  列ヘッダの設定
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "変更フラグ"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "JDATA_NO"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "MEI_SEQ"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "OUT_IN"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "日付"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "出入"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "配送"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "時刻"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "運送担当者コード"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.[General]
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "運送担当者"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.[General]
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "メモ"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, C_DSN_START_ROW).Value = "受注No"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "状況"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "得意先名"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 14).Value = "現場名"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.[General]
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 15).Value = "品名"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.[General]
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 16).Value = "規格・型番"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 17).Value = "数量"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 18).Value = "現場住所"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 19).Value = "倉庫"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 20).Value = "仕入先略名"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 21).Value = "返却予定日"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 22).Value = "備考"
        Me.spd1_Sheet1.ColumnHeader.Columns.Default.Resizable = False
        Me.spd1_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[true]
        Me.spd1_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[true]
        Me.spd1_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[true]
        Me.spd1_Sheet1.ColumnHeader.Rows.Get(0).Height = 21.0!
        '  列の設定
        Me.spd1_Sheet1.Columns.Default.Resizable = False
        Me.spd1_Sheet1.Columns.Get(0).Label = "変更フラグ"
        Me.spd1_Sheet1.Columns.Get(0).Width = 40.0!
        Me.spd1_Sheet1.Columns.Get(1).Label = "JDATA_NO"
        Me.spd1_Sheet1.Columns.Get(1).Width = 40.0!
        Me.spd1_Sheet1.Columns.Get(2).Label = "MEI_SEQ"
        Me.spd1_Sheet1.Columns.Get(2).Width = 40.0!
        Me.spd1_Sheet1.Columns.Get(3).Label = "OUT_IN"
        Me.spd1_Sheet1.Columns.Get(3).Width = 40.0!
        Me.spd1_Sheet1.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.[General]
        Me.spd1_Sheet1.Columns.Get(4).Label = "日付"
        Me.spd1_Sheet1.Columns.Get(4).Locked = True
        Me.spd1_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(5).Label = "出入"
        Me.spd1_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(5).Width = 35.0!
        Me.spd1_Sheet1.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(6).Label = "配送"
        Me.spd1_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(6).Width = 40.0!
        Me.spd1_Sheet1.Columns.Get(7).Label = "時刻"
        Me.spd1_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(7).Width = 44.0!
        Me.spd1_Sheet1.Columns.Get(8).Label = "運送担当者コード"
        Me.spd1_Sheet1.Columns.Get(8).Locked = False
        Me.spd1_Sheet1.Columns.Get(8).Width = 80.0!
        Me.spd1_Sheet1.Columns.Get(9).Label = "運送担当者"
        Me.spd1_Sheet1.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(9).Width = 98.0!
        Me.spd1_Sheet1.Columns.Get(10).Label = "メモ"
        Me.spd1_Sheet1.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(10).Width = 180.0!
        Me.spd1_Sheet1.Columns.Get(C_DSN_START_ROW).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Columns.Get(C_DSN_START_ROW).Label = "受注No"
        Me.spd1_Sheet1.Columns.Get(C_DSN_START_ROW).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(C_DSN_START_ROW).Width = 70.0!
        Me.spd1_Sheet1.Columns.Get(12).Label = "状況"
        Me.spd1_Sheet1.Columns.Get(12).Width = 55.0!
        Me.spd1_Sheet1.Columns.Get(13).Label = "得意先名"
        Me.spd1_Sheet1.Columns.Get(13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(13).Width = 200.0!
        Me.spd1_Sheet1.Columns.Get(14).Label = "現場名"
        Me.spd1_Sheet1.Columns.Get(14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(14).Width = 300.0!
        Me.spd1_Sheet1.Columns.Get(15).Label = "品名"
        Me.spd1_Sheet1.Columns.Get(15).Locked = True
        Me.spd1_Sheet1.Columns.Get(15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(15).Width = 270.0!
        Me.spd1_Sheet1.Columns.Get(16).Label = "規格・型番"
        Me.spd1_Sheet1.Columns.Get(16).Locked = True
        Me.spd1_Sheet1.Columns.Get(16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(16).Width = 140.0!
        Me.spd1_Sheet1.Columns.Get(17).Label = "数量"
        Me.spd1_Sheet1.Columns.Get(17).Locked = True
        Me.spd1_Sheet1.Columns.Get(17).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(17).Width = 50.0!
        Me.spd1_Sheet1.Columns.Get(18).Label = "現場住所"
        Me.spd1_Sheet1.Columns.Get(18).Locked = True
        Me.spd1_Sheet1.Columns.Get(18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(18).Width = 280.0!
        Me.spd1_Sheet1.Columns.Get(19).Label = "倉庫"
        Me.spd1_Sheet1.Columns.Get(19).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(19).Width = 80.0!
        Me.spd1_Sheet1.Columns.Get(20).Label = "仕入先略名"
        Me.spd1_Sheet1.Columns.Get(20).Locked = True
        Me.spd1_Sheet1.Columns.Get(20).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(20).Width = 140.0!
        Me.spd1_Sheet1.Columns.Get(21).Label = "返却予定日"
        Me.spd1_Sheet1.Columns.Get(21).Locked = True
        Me.spd1_Sheet1.Columns.Get(21).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(21).Width = 75.0!
        Me.spd1_Sheet1.Columns.Get(22).Label = "備考"
        Me.spd1_Sheet1.Columns.Get(22).Locked = True
        Me.spd1_Sheet1.Columns.Get(22).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(22).Width = 180.0!
        '  データ範囲（セル結合なし）のスタイル設定
        Me.spd1_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spd1_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Sheet1.DefaultStyle.Locked = False
        Me.spd1_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        '  フィルタバー列の設定
        Me.spd1_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spd1_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spd1_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[false]
        Me.spd1_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spd1_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spd1_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.[false]
        '  フリーズ行・列数の設定
        Me.spd1_Sheet1.FrozenColumnCount = C_DSN_START_ROW
        '  その他の設定
        Me.spd1_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.[ReadOnly]
        Me.spd1_Sheet1.Protect = True
        Me.spd1_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[true]
        Me.spd1_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[true]
        Me.spd1_Sheet1.RowHeader.Rows.Default.Resizable = False
        Me.spd1_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[true]
        Me.spd1_Sheet1.Rows.Default.Height = 19.0!
        Me.spd1_Sheet1.Rows.Default.Resizable = False
        Me.spd1_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Sheet1.SheetCornerStyle.Locked = False
        Me.spd1_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[true]
        Me.spd1_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.[true]
        Me.spd1_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'XlsxReport1
        '
        Me.XlsxReport1.TemporaryPath = Nothing
        '
        'cboItiranUnsoTanto
        '
        Me.cboItiranUnsoTanto.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboItiranUnsoTanto.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboItiranUnsoTanto.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboItiranUnsoTanto.DropDown.AllowResize = False
        Me.cboItiranUnsoTanto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItiranUnsoTanto.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboItiranUnsoTanto.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboItiranUnsoTanto.ListHeaderPane.Visible = False
        Me.cboItiranUnsoTanto.Location = New System.Drawing.Point(328, 142)
        Me.cboItiranUnsoTanto.Name = "cboItiranUnsoTanto"
        Me.cboItiranUnsoTanto.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboItiranUnsoTanto, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.cboItiranUnsoTanto}, New String() {"SwitchDropDown"}))
        Me.cboItiranUnsoTanto.Size = New System.Drawing.Size(130, 19)
        Me.cboItiranUnsoTanto.Spin.AllowSpin = False
        Me.cboItiranUnsoTanto.Spin.SpinOnKeys = False
        Me.cboItiranUnsoTanto.Spin.Wrap = False
        Me.cboItiranUnsoTanto.TabIndex = 20
        Me.cboItiranUnsoTanto.Visible = False
        '
        'txtItiranTime
        '
        Me.txtItiranTime.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranTime.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranTime.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        DateMinuteDisplayField1.ShowLeadingZero = True
        DateLiteralDisplayField4.Text = ":"
        DateSecondDisplayField1.ShowLeadingZero = True
        Me.txtItiranTime.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateMinuteDisplayField1, DateLiteralDisplayField4, DateSecondDisplayField1})
        Me.txtItiranTime.DropDown.AllowDrop = False
        DateLiteralField2.Text = ":"
        Me.txtItiranTime.Fields.AddRange(New GrapeCity.Win.Editors.Fields.DateField() {DateMinuteField1, DateLiteralField2, DateSecondField1})
        Me.txtItiranTime.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtItiranTime.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtItiranTime.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranTime.Location = New System.Drawing.Point(293, 210)
        Me.txtItiranTime.Name = "txtItiranTime"
        Me.txtItiranTime.orgDisableArrowKeys = True
        Me.txtItiranTime.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.DefaultValue
        Me.txtItiranTime.orgMaxValue = "9999/12/31"
        Me.txtItiranTime.orgMinValue = "0001/01/01"
        Me.txtItiranTime.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtItiranTime.Size = New System.Drawing.Size(120, 19)
        Me.txtItiranTime.Spin.AllowSpin = False
        Me.txtItiranTime.Spin.SpinOnKeys = False
        Me.txtItiranTime.Spin.Wrap = False
        Me.txtItiranTime.TabIndex = C_DSN_MEISAI_CNT
        Me.txtItiranTime.Value = New Date(2011, 4, 20, 2, 28, 4, 0)
        '
        'txtItiranDummy
        '
        Me.txtItiranDummy.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranDummy.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtItiranDummy.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtItiranDummy.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranDummy.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranDummy.DropDown.AllowDrop = False
        Me.txtItiranDummy.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranDummy.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtItiranDummy.Format = "H"
        Me.txtItiranDummy.HighlightText = True
        Me.txtItiranDummy.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranDummy.Location = New System.Drawing.Point(365, 182)
        Me.txtItiranDummy.MaxLength = 5
        Me.txtItiranDummy.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranDummy.Name = "txtItiranDummy"
        Me.txtItiranDummy.Size = New System.Drawing.Size(53, 19)
        Me.txtItiranDummy.TabIndex = 22
        Me.txtItiranDummy.Text = "Dummy"
        Me.txtItiranDummy.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.txtItiranMemo)
        Me.Panel2.Controls.Add(Me.txtItiranTime)
        Me.Panel2.Controls.Add(Me.txtItiranDummy)
        Me.Panel2.Controls.Add(Me.cboItiranUnsoTanto)
        Me.Panel2.Controls.Add(Me.spd1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 134)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(788, 352)
        Me.Panel2.TabIndex = 20
        '
        'txtItiranMemo
        '
        Me.txtItiranMemo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranMemo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtItiranMemo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranMemo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranMemo.DropDown.AllowDrop = False
        Me.txtItiranMemo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranMemo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtItiranMemo.HighlightText = True
        Me.txtItiranMemo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtItiranMemo.Location = New System.Drawing.Point(378, 110)
        Me.txtItiranMemo.MaxLength = 20
        Me.txtItiranMemo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranMemo.Name = "txtItiranMemo"
        Me.txtItiranMemo.Size = New System.Drawing.Size(75, 15)
        Me.txtItiranMemo.TabIndex = 25
        Me.txtItiranMemo.Text = "メモ"
        Me.txtItiranMemo.Visible = False
        '
        'FRM_LG02_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Name = "FRM_LG02_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtGenbaNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUnsoTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKikanTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKikanFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.spd1_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItiranUnsoTanto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranDummy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.txtItiranMemo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
