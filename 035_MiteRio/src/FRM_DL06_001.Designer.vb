<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_DL06_001
    Inherits MiteRio.FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinRm = New System.Windows.Forms.Label()
        Me.lblShohin = New System.Windows.Forms.Label()
        Me.lblGenbaNmTitle = New System.Windows.Forms.Label()
        Me.txtGenbaNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblNoUsed04 = New System.Windows.Forms.Label()
        Me.lblTokskRm = New System.Windows.Forms.Label()
        Me.txtTokskCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblToksk = New System.Windows.Forms.Label()
        Me.lblEstDate = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtHaitYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtHaitYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.chkPreview = New MiteRio.Ctl_ColorCheck()
        Me.pnlHakkoKbn = New System.Windows.Forms.Panel()
        Me.rdoHakkoAll = New MiteRio.Ctl_ColorRadio()
        Me.rdoHakkoYet = New MiteRio.Ctl_ColorRadio()
        Me.rdoHakkoAlready = New MiteRio.Ctl_ColorRadio()
        Me.lblHakkoKbn = New System.Windows.Forms.Label()
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.XlsxReport1 = New AdvanceSoftware.VBReport.CellReport(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.lblNoUsed02 = New System.Windows.Forms.Label()
        Me.lblDataCnt = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnAllChoose = New System.Windows.Forms.Button()
        Me.btnAllCancel = New System.Windows.Forms.Button()
        Me.spdBody = New FarPoint.Win.Spread.FpSpread()
        Me.spdBody_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.cboJigyou = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.lblJigyo = New System.Windows.Forms.Label()
        Me.txtJyuNoTo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtJyuNoFr = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenbaNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHaitYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHaitYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHakkoKbn.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.spdBody, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdBody_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.btnF11.Text = ""
        '
        'btnF8
        '
        Me.btnF8.Text = ""
        '
        'btnF10
        '
        Me.btnF10.Text = "発行"
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "出荷指示書"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.spdBody)
        Me.pnl1.Controls.Add(Me.Panel2)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(792, 490)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtJyuNoTo)
        Me.Panel1.Controls.Add(Me.txtJyuNoFr)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.cboJigyou)
        Me.Panel1.Controls.Add(Me.lblJigyo)
        Me.Panel1.Controls.Add(Me.txtHinCd)
        Me.Panel1.Controls.Add(Me.lblHinRm)
        Me.Panel1.Controls.Add(Me.lblShohin)
        Me.Panel1.Controls.Add(Me.lblGenbaNmTitle)
        Me.Panel1.Controls.Add(Me.txtGenbaNm)
        Me.Panel1.Controls.Add(Me.lblNoUsed04)
        Me.Panel1.Controls.Add(Me.lblTokskRm)
        Me.Panel1.Controls.Add(Me.txtTokskCd)
        Me.Panel1.Controls.Add(Me.lblToksk)
        Me.Panel1.Controls.Add(Me.lblEstDate)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.txtHaitYmdTo)
        Me.Panel1.Controls.Add(Me.txtHaitYmdFr)
        Me.Panel1.Controls.Add(Me.chkPreview)
        Me.Panel1.Controls.Add(Me.pnlHakkoKbn)
        Me.Panel1.Controls.Add(Me.lblHakkoKbn)
        Me.Panel1.Controls.Add(Me.btnSyosai)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(788, 143)
        Me.Panel1.TabIndex = 0
        '
        'txtHinCd
        '
        Me.txtHinCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinCd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtHinCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinCd.Format = "Aa9#"
        Me.txtHinCd.HighlightText = True
        Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd.Location = New System.Drawing.Point(478, 70)
        Me.txtHinCd.MaxLength = 14
        Me.txtHinCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.orgGenbaCdText = Nothing
        Me.txtHinCd.orgHinBnrCd1Text = Nothing
        Me.txtHinCd.orgHinBnrCd2Text = Nothing
        Me.txtHinCd.orgHinBnrCd3Text = Nothing
        Me.txtHinCd.orgInvalidCdClear = False
        Me.txtHinCd.orgLabelNm1 = Nothing
        Me.txtHinCd.orgLabelNm2 = Nothing
        Me.txtHinCd.orgLabelRm = Me.lblHinRm
        Me.txtHinCd.orgNeedHinKouseihinFl = -1
        Me.txtHinCd.orgNeedHinSyokeihiFl = -1
        Me.txtHinCd.orgNeedKeyDownSansyo = True
        Me.txtHinCd.orgNeedTanpinFl = -1
        Me.txtHinCd.orgNeedValidCheck = True
        Me.txtHinCd.orgNeedZaikoYou = False
        Me.txtHinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtHinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.orgTokskCdText = Nothing
        Me.txtHinCd.Size = New System.Drawing.Size(127, 19)
        Me.txtHinCd.TabIndex = 7
        Me.txtHinCd.Text = "XXXXXXXXXXXXXQ"
        '
        'lblHinRm
        '
        Me.lblHinRm.Location = New System.Drawing.Point(606, 70)
        Me.lblHinRm.Name = "lblHinRm"
        Me.lblHinRm.Size = New System.Drawing.Size(147, 19)
        Me.lblHinRm.TabIndex = 60
        Me.lblHinRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblHinRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblShohin
        '
        Me.lblShohin.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblShohin.ForeColor = System.Drawing.Color.Black
        Me.lblShohin.Location = New System.Drawing.Point(407, 70)
        Me.lblShohin.Name = "lblShohin"
        Me.lblShohin.Size = New System.Drawing.Size(70, 19)
        Me.lblShohin.TabIndex = 59
        Me.lblShohin.Text = "商品"
        Me.lblShohin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGenbaNmTitle
        '
        Me.lblGenbaNmTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblGenbaNmTitle.ForeColor = System.Drawing.Color.Black
        Me.lblGenbaNmTitle.Location = New System.Drawing.Point(406, 48)
        Me.lblGenbaNmTitle.Name = "lblGenbaNmTitle"
        Me.lblGenbaNmTitle.Size = New System.Drawing.Size(70, 19)
        Me.lblGenbaNmTitle.TabIndex = 57
        Me.lblGenbaNmTitle.Text = "現場"
        Me.lblGenbaNmTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtGenbaNm
        '
        Me.txtGenbaNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtGenbaNm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtGenbaNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaNm.DropDown.AllowDrop = False
        Me.txtGenbaNm.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtGenbaNm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtGenbaNm.HighlightText = True
        Me.txtGenbaNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGenbaNm.Location = New System.Drawing.Point(477, 48)
        Me.txtGenbaNm.MaxLength = 30
        Me.txtGenbaNm.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtGenbaNm.Name = "txtGenbaNm"
        Me.txtGenbaNm.Size = New System.Drawing.Size(151, 19)
        Me.txtGenbaNm.TabIndex = 4
        Me.txtGenbaNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblNoUsed04
        '
        Me.lblNoUsed04.AutoSize = True
        Me.lblNoUsed04.Location = New System.Drawing.Point(634, 51)
        Me.lblNoUsed04.Name = "lblNoUsed04"
        Me.lblNoUsed04.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed04.TabIndex = 56
        Me.lblNoUsed04.Text = "を含む"
        '
        'lblTokskRm
        '
        Me.lblTokskRm.Location = New System.Drawing.Point(226, 48)
        Me.lblTokskRm.Name = "lblTokskRm"
        Me.lblTokskRm.Size = New System.Drawing.Size(147, 19)
        Me.lblTokskRm.TabIndex = 54
        Me.lblTokskRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblTokskRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTokskCd
        '
        Me.txtTokskCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTokskCd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtTokskCd.AllowSpace = CType(1, GrapeCity.Win.Editors.AllowSpace)
        Me.txtTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTokskCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokskCd.Format = "Aa9#"
        Me.txtTokskCd.HighlightText = True
        Me.txtTokskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCd.Location = New System.Drawing.Point(98, 48)
        Me.txtTokskCd.MaxLength = 14
        Me.txtTokskCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTokskCd.Name = "txtTokskCd"
        Me.txtTokskCd.orgGenbaCdText = Nothing
        Me.txtTokskCd.orgHinBnrCd1Text = Nothing
        Me.txtTokskCd.orgHinBnrCd2Text = Nothing
        Me.txtTokskCd.orgHinBnrCd3Text = Nothing
        Me.txtTokskCd.orgInvalidCdClear = False
        Me.txtTokskCd.orgLabelNm1 = Nothing
        Me.txtTokskCd.orgLabelNm2 = Nothing
        Me.txtTokskCd.orgLabelRm = Me.lblTokskRm
        Me.txtTokskCd.orgNeedHinKouseihinFl = -1
        Me.txtTokskCd.orgNeedHinSyokeihiFl = -1
        Me.txtTokskCd.orgNeedKeyDownSansyo = True
        Me.txtTokskCd.orgNeedTanpinFl = -1
        Me.txtTokskCd.orgNeedValidCheck = True
        Me.txtTokskCd.orgNeedZaikoYou = False
        Me.txtTokskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtTokskCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtTokskCd.orgTokskCdText = Nothing
        Me.txtTokskCd.Size = New System.Drawing.Size(127, 19)
        Me.txtTokskCd.TabIndex = 3
        Me.txtTokskCd.Text = "XXXXXX"
        '
        'lblToksk
        '
        Me.lblToksk.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblToksk.ForeColor = System.Drawing.Color.Black
        Me.lblToksk.Location = New System.Drawing.Point(27, 48)
        Me.lblToksk.Name = "lblToksk"
        Me.lblToksk.Size = New System.Drawing.Size(70, 19)
        Me.lblToksk.TabIndex = 53
        Me.lblToksk.Text = "得意先"
        Me.lblToksk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEstDate
        '
        Me.lblEstDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblEstDate.ForeColor = System.Drawing.Color.Black
        Me.lblEstDate.Location = New System.Drawing.Point(406, 26)
        Me.lblEstDate.Name = "lblEstDate"
        Me.lblEstDate.Size = New System.Drawing.Size(70, 19)
        Me.lblEstDate.TabIndex = 52
        Me.lblEstDate.Text = "配達日"
        Me.lblEstDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(574, 29)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 13)
        Me.Label6.TabIndex = 51
        Me.Label6.Text = "～"
        '
        'txtHaitYmdTo
        '
        Me.txtHaitYmdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHaitYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHaitYmdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHaitYmdTo.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtHaitYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHaitYmdTo.Location = New System.Drawing.Point(598, 26)
        Me.txtHaitYmdTo.Name = "txtHaitYmdTo"
        Me.txtHaitYmdTo.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtHaitYmdTo.orgMaxValue = "9999/12/31"
        Me.txtHaitYmdTo.orgMinValue = "0001/01/01"
        Me.txtHaitYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHaitYmdTo.Size = New System.Drawing.Size(95, 19)
        Me.txtHaitYmdTo.TabIndex = 2
        Me.txtHaitYmdTo.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'txtHaitYmdFr
        '
        Me.txtHaitYmdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHaitYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHaitYmdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHaitYmdFr.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtHaitYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHaitYmdFr.Location = New System.Drawing.Point(477, 26)
        Me.txtHaitYmdFr.Name = "txtHaitYmdFr"
        Me.txtHaitYmdFr.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtHaitYmdFr.orgMaxValue = "9999/12/31"
        Me.txtHaitYmdFr.orgMinValue = "0001/01/01"
        Me.txtHaitYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHaitYmdFr.Size = New System.Drawing.Size(95, 19)
        Me.txtHaitYmdFr.TabIndex = 1
        Me.txtHaitYmdFr.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = True
        Me.chkPreview.Location = New System.Drawing.Point(39, 121)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(152, 17)
        Me.chkPreview.TabIndex = 9
        Me.chkPreview.Text = "印刷プレビューあり"
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'pnlHakkoKbn
        '
        Me.pnlHakkoKbn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlHakkoKbn.Controls.Add(Me.rdoHakkoAll)
        Me.pnlHakkoKbn.Controls.Add(Me.rdoHakkoYet)
        Me.pnlHakkoKbn.Controls.Add(Me.rdoHakkoAlready)
        Me.pnlHakkoKbn.Location = New System.Drawing.Point(98, 26)
        Me.pnlHakkoKbn.Name = "pnlHakkoKbn"
        Me.pnlHakkoKbn.Size = New System.Drawing.Size(233, 19)
        Me.pnlHakkoKbn.TabIndex = 0
        '
        'rdoHakkoAll
        '
        Me.rdoHakkoAll.Location = New System.Drawing.Point(3, 0)
        Me.rdoHakkoAll.Name = "rdoHakkoAll"
        Me.rdoHakkoAll.Size = New System.Drawing.Size(53, 17)
        Me.rdoHakkoAll.TabIndex = 0
        Me.rdoHakkoAll.Text = "全て"
        Me.rdoHakkoAll.UseVisualStyleBackColor = True
        '
        'rdoHakkoYet
        '
        Me.rdoHakkoYet.Checked = True
        Me.rdoHakkoYet.Location = New System.Drawing.Point(62, 0)
        Me.rdoHakkoYet.Name = "rdoHakkoYet"
        Me.rdoHakkoYet.Size = New System.Drawing.Size(67, 17)
        Me.rdoHakkoYet.TabIndex = 1
        Me.rdoHakkoYet.TabStop = True
        Me.rdoHakkoYet.Text = "未発行"
        Me.rdoHakkoYet.UseVisualStyleBackColor = True
        '
        'rdoHakkoAlready
        '
        Me.rdoHakkoAlready.Location = New System.Drawing.Point(135, 0)
        Me.rdoHakkoAlready.Name = "rdoHakkoAlready"
        Me.rdoHakkoAlready.Size = New System.Drawing.Size(67, 17)
        Me.rdoHakkoAlready.TabIndex = 2
        Me.rdoHakkoAlready.Text = "発行済"
        Me.rdoHakkoAlready.UseVisualStyleBackColor = True
        '
        'lblHakkoKbn
        '
        Me.lblHakkoKbn.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHakkoKbn.ForeColor = System.Drawing.Color.Black
        Me.lblHakkoKbn.Location = New System.Drawing.Point(27, 26)
        Me.lblHakkoKbn.Name = "lblHakkoKbn"
        Me.lblHakkoKbn.Size = New System.Drawing.Size(70, 19)
        Me.lblHakkoKbn.TabIndex = 33
        Me.lblHakkoKbn.Text = "発行区分"
        Me.lblHakkoKbn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(676, 114)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(100, 27)
        Me.btnSyosai.TabIndex = 11
        Me.btnSyosai.Text = "詳細設定(&S)"
        Me.btnSyosai.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(570, 114)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 10
        Me.btnSearch.Text = "検索(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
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
        'lblNoUsed02
        '
        Me.lblNoUsed02.AutoSize = True
        Me.lblNoUsed02.Location = New System.Drawing.Point(25, 5)
        Me.lblNoUsed02.Name = "lblNoUsed02"
        Me.lblNoUsed02.Size = New System.Drawing.Size(63, 13)
        Me.lblNoUsed02.TabIndex = 36
        Me.lblNoUsed02.Text = "明細一覧"
        '
        'lblDataCnt
        '
        Me.lblDataCnt.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDataCnt.Location = New System.Drawing.Point(84, 18)
        Me.lblDataCnt.Name = "lblDataCnt"
        Me.lblDataCnt.Size = New System.Drawing.Size(108, 19)
        Me.lblDataCnt.TabIndex = 35
        Me.lblDataCnt.Text = "999,999,999 件"
        Me.lblDataCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblNoUsed02)
        Me.Panel2.Controls.Add(Me.lblDataCnt)
        Me.Panel2.Controls.Add(Me.btnAllChoose)
        Me.Panel2.Controls.Add(Me.btnAllCancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 143)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(788, 40)
        Me.Panel2.TabIndex = 1
        '
        'btnAllChoose
        '
        Me.btnAllChoose.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAllChoose.ForeColor = System.Drawing.Color.White
        Me.btnAllChoose.Location = New System.Drawing.Point(570, 8)
        Me.btnAllChoose.Name = "btnAllChoose"
        Me.btnAllChoose.Size = New System.Drawing.Size(100, 27)
        Me.btnAllChoose.TabIndex = 1
        Me.btnAllChoose.Text = "全て選択(&A)"
        Me.btnAllChoose.UseVisualStyleBackColor = False
        '
        'btnAllCancel
        '
        Me.btnAllCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAllCancel.ForeColor = System.Drawing.Color.White
        Me.btnAllCancel.Location = New System.Drawing.Point(676, 8)
        Me.btnAllCancel.Name = "btnAllCancel"
        Me.btnAllCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnAllCancel.TabIndex = 2
        Me.btnAllCancel.Text = "全て解除(&C)"
        Me.btnAllCancel.UseVisualStyleBackColor = False
        '
        'spdBody
        '
        Me.spdBody.AccessibleDescription = "spdBody, Bnr, Row 0, Column 0, YYYY/MM/DD HH:Mi"
        Me.spdBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdBody.Location = New System.Drawing.Point(0, 183)
        Me.spdBody.Name = "spdBody"
        Me.spdBody.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdBody.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdBody_Sheet1})
        Me.spdBody.Size = New System.Drawing.Size(788, 303)
        Me.spdBody.TabIndex = 2
        '
        'spdBody_Sheet1
        '
        Me.spdBody_Sheet1.Reset()
        Me.spdBody_Sheet1.SheetName = "Bnr"
        Me.spdBody_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        '列数を設定 
        Me.spdBody_Sheet1.ColumnCount = 10
        Me.spdBody_Sheet1.RowCount = 10
        Me.spdBody_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdBody_Sheet1.Cells.Get(0, 0).Value = "YYYY/MM/DD HH:Mi"
        Me.spdBody_Sheet1.Cells.Get(0, 1).Value = "YYYY/MM/DD"
        Me.spdBody_Sheet1.Cells.Get(0, 2).Value = "XXXXXXXXX"
        Me.spdBody_Sheet1.Cells.Get(0, 3).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet1.Cells.Get(0, 4).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet1.Cells.Get(0, 5).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet1.Cells.Get(0, 6).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spdBody_Sheet1.Cells.Get(0, 7).Value = "ＫＫＫＫＱ"
        Me.spdBody_Sheet1.Cells.Get(0, 8).Value = "ＫＫＫＫＱ"
        Me.spdBody_Sheet1.Cells.Get(0, 9).ParseFormatString = "n"
        Me.spdBody_Sheet1.Cells.Get(0, 9).Value = 999999999
        Me.spdBody_Sheet1.ColumnFooter.Columns.Default.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.ColumnFooter.Rows.Default.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 0).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "配達日時"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 1).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "開始日"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 2).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "受注No"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 3).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "得意先名"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 4).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "現場名"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 5).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "商品１"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 6).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "商品２"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 7).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "営業担当者"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 8).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "入力担当者"
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 9).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "受注データNo(非表示)"
        Me.spdBody_Sheet1.ColumnHeader.Columns.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.ColumnHeader.Rows.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spdBody_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spdBody_Sheet1.Columns.Get(0).Label = "配達日時"
        Me.spdBody_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(0).Width = 119.0!
        Me.spdBody_Sheet1.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spdBody_Sheet1.Columns.Get(1).Label = "開始日"
        Me.spdBody_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(1).Width = 76.0!
        Me.spdBody_Sheet1.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spdBody_Sheet1.Columns.Get(2).Label = "受注No"
        Me.spdBody_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(2).Width = 76.0!
        Me.spdBody_Sheet1.Columns.Get(3).Label = "得意先名"
        Me.spdBody_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(3).Width = 285.0!
        Me.spdBody_Sheet1.Columns.Get(4).Label = "現場名"
        Me.spdBody_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(4).Width = 285.0!
        Me.spdBody_Sheet1.Columns.Get(5).Label = "商品１"
        Me.spdBody_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(5).Width = 149.0!
        Me.spdBody_Sheet1.Columns.Get(6).Label = "商品２"
        Me.spdBody_Sheet1.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(6).Width = 149.0!
        Me.spdBody_Sheet1.Columns.Get(7).Label = "営業担当者"
        Me.spdBody_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(7).Width = 87.0!
        Me.spdBody_Sheet1.Columns.Get(8).Label = "入力担当者"
        Me.spdBody_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(8).Width = 87.0!
        Me.spdBody_Sheet1.Columns.Get(9).Label = "受注データNo(非表示)"
        Me.spdBody_Sheet1.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.Columns.Get(9).Width = 87.0!
        Me.spdBody_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdBody_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet1.DefaultStyle.Locked = False
        Me.spdBody_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdBody_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdBody_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdBody_Sheet1.FilterBar.DefaultStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdBody_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdBody_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdBody_Sheet1.FilterBarHeaderStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdBody_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(1, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spdBody_Sheet1.Protect = True
        Me.spdBody_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdBody_Sheet1.RowHeader.Columns.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdBody_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdBody_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet1.RowHeader.DefaultStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.RowHeader.Rows.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdBody_Sheet1.SelectionForeColor = System.Drawing.Color.White
        Me.spdBody_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdBody_Sheet1.SheetCornerStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spdBody_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdBody_Sheet1.SheetCornerStyle.Locked = False
        Me.spdBody_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdBody_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdBody_Sheet1.SheetCornerStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(3, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(CType(1, FarPoint.Win.Spread.GridLineType), System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdBody_Sheet1.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdBody_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(98, 92)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(117, 19)
        Me.cboJigyou.TabIndex = 8
        '
        'lblJigyo
        '
        Me.lblJigyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJigyo.ForeColor = System.Drawing.Color.Black
        Me.lblJigyo.Location = New System.Drawing.Point(27, 92)
        Me.lblJigyo.Name = "lblJigyo"
        Me.lblJigyo.Size = New System.Drawing.Size(70, 19)
        Me.lblJigyo.TabIndex = 61
        Me.lblJigyo.Text = "事業所"
        Me.lblJigyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtJyuNoTo
        '
        Me.txtJyuNoTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJyuNoTo.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtJyuNoTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJyuNoTo.DropDown.AllowDrop = False
        Me.txtJyuNoTo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtJyuNoTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJyuNoTo.HighlightText = True
        Me.txtJyuNoTo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtJyuNoTo.Location = New System.Drawing.Point(220, 70)
        Me.txtJyuNoTo.MaxLength = 9
        Me.txtJyuNoTo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtJyuNoTo.Name = "txtJyuNoTo"
        Me.txtJyuNoTo.Size = New System.Drawing.Size(95, 19)
        Me.txtJyuNoTo.TabIndex = 6
        Me.txtJyuNoTo.Text = "XXXXXXXXQ"
        '
        'txtJyuNoFr
        '
        Me.txtJyuNoFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJyuNoFr.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtJyuNoFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJyuNoFr.DropDown.AllowDrop = False
        Me.txtJyuNoFr.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtJyuNoFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJyuNoFr.HighlightText = True
        Me.txtJyuNoFr.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtJyuNoFr.Location = New System.Drawing.Point(98, 70)
        Me.txtJyuNoFr.MaxLength = 9
        Me.txtJyuNoFr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtJyuNoFr.Name = "txtJyuNoFr"
        Me.txtJyuNoFr.Size = New System.Drawing.Size(95, 19)
        Me.txtJyuNoFr.TabIndex = 5
        Me.txtJyuNoFr.Text = "XXXXXXXXQ"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(194, 73)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 13)
        Me.Label4.TabIndex = 63
        Me.Label4.Text = "～"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(27, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 19)
        Me.Label2.TabIndex = 64
        Me.Label2.Text = "受注No"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FRM_DL06_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Name = "FRM_DL06_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenbaNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHaitYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHaitYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHakkoKbn.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.spdBody, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdBody_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents btnSyosai As Button
    Friend WithEvents btnSearch As Button
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents pnlHakkoKbn As Panel
    Friend WithEvents rdoHakkoAll As Ctl_ColorRadio
    Friend WithEvents rdoHakkoYet As Ctl_ColorRadio
    Friend WithEvents rdoHakkoAlready As Ctl_ColorRadio
    Friend WithEvents lblHakkoKbn As Label
    Friend WithEvents lblNoUsed02 As Label
    Friend WithEvents lblDataCnt As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents btnAllChoose As Button
    Friend WithEvents btnAllCancel As Button
    Friend WithEvents spdBody As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdBody_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents lblEstDate As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents txtHaitYmdTo As Ctl_GcColorDate
    Friend WithEvents txtHaitYmdFr As Ctl_GcColorDate
    Friend WithEvents lblTokskRm As Label
    Friend WithEvents txtTokskCd As Ctl_GcCdBox
    Friend WithEvents lblToksk As Label
    Friend WithEvents lblGenbaNmTitle As Label
    Friend WithEvents txtGenbaNm As Ctl_GcColorText
    Friend WithEvents lblNoUsed04 As Label
    Friend WithEvents txtHinCd As Ctl_GcCdBox
    Friend WithEvents lblHinRm As Label
    Friend WithEvents lblShohin As Label
    Friend WithEvents cboJigyou As Ctl_GcColorCombo
    Friend WithEvents lblJigyo As Label
    Friend WithEvents txtJyuNoTo As Ctl_GcColorText
    Friend WithEvents txtJyuNoFr As Ctl_GcColorText
    Friend WithEvents Label4 As Label
    Friend WithEvents Label2 As Label
End Class
