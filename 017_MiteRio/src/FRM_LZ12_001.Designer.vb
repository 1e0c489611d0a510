Partial Class FRM_LZ12_001
	Inherits MiteRio.FRM_COM01_001

	'注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
	'Windows フォーム デザイナーを使用して変更できます。  
	'コード エディターを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim ListHeader1 As GrapeCity.Win.Editors.ListHeader = New GrapeCity.Win.Editors.ListHeader()
		Dim ItemTemplate1 As GrapeCity.Win.Editors.ItemTemplate = New GrapeCity.Win.Editors.ItemTemplate()
		Dim ItemTemplate2 As GrapeCity.Win.Editors.ItemTemplate = New GrapeCity.Win.Editors.ItemTemplate()
		Dim ListItem1 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
		Dim SubItem1 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
		Dim ListItem2 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
		Dim SubItem2 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
		Dim ListItem3 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
		Dim SubItem3 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.cboKanriNo = New MiteRio.Ctl_GcColorCombo(Me.components)
		Me.lblKanriNoTitle = New System.Windows.Forms.Label()
		Me.pnlMark = New System.Windows.Forms.Panel()
		Me.radEigyoZaiko = New MiteRio.Ctl_ColorRadio()
		Me.radCyoboZaiko = New MiteRio.Ctl_ColorRadio()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.cboTyohyoSyu = New MiteRio.Ctl_GcColorCombo(Me.components)
		Me.lblTikuTitle = New System.Windows.Forms.Label()
		Me.lblSoukoNm = New System.Windows.Forms.Label()
		Me.txtSoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
		Me.lblHinRm = New System.Windows.Forms.Label()
		Me.txtHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
		Me.txtKikanTo = New MiteRio.Ctl_GcColorDate(Me.components)
		Me.txtKikanFr = New MiteRio.Ctl_GcColorDate(Me.components)
		Me.btnSyosai = New System.Windows.Forms.Button()
		Me.btnSearch = New System.Windows.Forms.Button()
		Me.chkPreview = New MiteRio.Ctl_ColorCheck()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.spdMain = New FarPoint.Win.Spread.FpSpread()
		Me.spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView()
		Me.lblCase = New System.Windows.Forms.Label()
		Me.XlsxReport1 = New AdvanceSoftware.VBReport.CellReport(Me.components)
		Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
		Me.pnlFoot.SuspendLayout()
		Me.pnlTitle.SuspendLayout()
		Me.pnl1.SuspendLayout()
		Me.Panel1.SuspendLayout()
		CType(Me.cboKanriNo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlMark.SuspendLayout()
		CType(Me.cboTyohyoSyu, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtKikanTo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtKikanFr, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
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
		Me.lblFrmTitle.Text = "商品台帳"
		'
		'pnl1
		'
		Me.pnl1.Controls.Add(Me.spdMain)
		Me.pnl1.Controls.Add(Me.lblCase)
		Me.pnl1.Controls.Add(Me.Panel1)
		Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnl1.Location = New System.Drawing.Point(0, 34)
		Me.pnl1.Size = New System.Drawing.Size(792, 490)
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.Label6)
		Me.Panel1.Controls.Add(Me.cboKanriNo)
		Me.Panel1.Controls.Add(Me.lblKanriNoTitle)
		Me.Panel1.Controls.Add(Me.pnlMark)
		Me.Panel1.Controls.Add(Me.Label8)
		Me.Panel1.Controls.Add(Me.cboTyohyoSyu)
		Me.Panel1.Controls.Add(Me.lblTikuTitle)
		Me.Panel1.Controls.Add(Me.lblSoukoNm)
		Me.Panel1.Controls.Add(Me.txtSoukoCd)
		Me.Panel1.Controls.Add(Me.lblHinRm)
		Me.Panel1.Controls.Add(Me.txtHinCd)
		Me.Panel1.Controls.Add(Me.txtKikanTo)
		Me.Panel1.Controls.Add(Me.txtKikanFr)
		Me.Panel1.Controls.Add(Me.btnSyosai)
		Me.Panel1.Controls.Add(Me.btnSearch)
		Me.Panel1.Controls.Add(Me.chkPreview)
		Me.Panel1.Controls.Add(Me.Label5)
		Me.Panel1.Controls.Add(Me.Label3)
		Me.Panel1.Controls.Add(Me.Label2)
		Me.Panel1.Controls.Add(Me.Label1)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel1.Location = New System.Drawing.Point(0, 0)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(788, 143)
		Me.Panel1.TabIndex = 0
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
		Me.Label6.Location = New System.Drawing.Point(28, 23)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(77, 19)
		Me.Label6.TabIndex = 103
		Me.Label6.Text = "帳票種別"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'cboKanriNo
		'
		Me.cboKanriNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.cboKanriNo.AutoSelect = True
		Me.cboKanriNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.cboKanriNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
		Me.cboKanriNo.DisabledForeColor = System.Drawing.Color.Black
		Me.cboKanriNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.cboKanriNo.HighlightText = True
		Me.cboKanriNo.ImeMode = System.Windows.Forms.ImeMode.Off
		Me.cboKanriNo.ListDefaultColumn.AutoWidth = True
		ListHeader1.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(115, Byte), Integer))
		ListHeader1.Text = "Column"
		Me.cboKanriNo.ListDefaultColumn.Header = ListHeader1
		Me.cboKanriNo.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
		Me.cboKanriNo.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
		Me.cboKanriNo.ListGridLines.HorizontalLines = New GrapeCity.Win.Editors.Line(GrapeCity.Win.Editors.LineStyle.Single, System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(102, Byte), Integer)))
		Me.cboKanriNo.ListGridLines.VerticalLines = New GrapeCity.Win.Editors.Line(GrapeCity.Win.Editors.LineStyle.Single, System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(102, Byte), Integer)))
		Me.cboKanriNo.ListHeaderPane.BackColor = System.Drawing.Color.Gainsboro
		ItemTemplate1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(201, Byte), Integer))
		ItemTemplate2.BackColor = System.Drawing.Color.WhiteSmoke
		Me.cboKanriNo.ListItemTemplates.Add(ItemTemplate1)
		Me.cboKanriNo.ListItemTemplates.Add(ItemTemplate2)
		Me.cboKanriNo.ListSelectedItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(159, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(207, Byte), Integer))
		Me.cboKanriNo.Location = New System.Drawing.Point(506, 89)
		Me.cboKanriNo.Name = "cboKanriNo"
		Me.cboKanriNo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
		Me.GcShortcut1.SetShortcuts(Me.cboKanriNo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter)}, New Object() {Me.cboKanriNo, Me.cboKanriNo}, New String() {"ShortcutClear", "ApplyRecommendedValue"}))
		Me.cboKanriNo.Size = New System.Drawing.Size(169, 19)
		Me.cboKanriNo.Spin.AllowSpin = False
		Me.cboKanriNo.Spin.SpinOnKeys = False
		Me.cboKanriNo.Spin.SpinOnWheel = False
		Me.cboKanriNo.Spin.Wrap = False
		Me.cboKanriNo.TabIndex = 6
		Me.cboKanriNo.Text = "XXXXXXXXXQXXXXXXXXXQ"
		'
		'lblKanriNoTitle
		'
		Me.lblKanriNoTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
		Me.lblKanriNoTitle.Location = New System.Drawing.Point(415, 89)
		Me.lblKanriNoTitle.Name = "lblKanriNoTitle"
		Me.lblKanriNoTitle.Size = New System.Drawing.Size(94, 19)
		Me.lblKanriNoTitle.TabIndex = 35
		Me.lblKanriNoTitle.Text = "単品管理番号"
		Me.lblKanriNoTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'pnlMark
		'
		Me.pnlMark.Controls.Add(Me.radEigyoZaiko)
		Me.pnlMark.Controls.Add(Me.radCyoboZaiko)
		Me.pnlMark.Location = New System.Drawing.Point(492, 45)
		Me.pnlMark.Name = "pnlMark"
		Me.pnlMark.Size = New System.Drawing.Size(192, 19)
		Me.pnlMark.TabIndex = 3
		'
		'radEigyoZaiko
		'
		Me.radEigyoZaiko.AutoSize = True
		Me.radEigyoZaiko.Location = New System.Drawing.Point(7, 1)
		Me.radEigyoZaiko.Name = "radEigyoZaiko"
		Me.radEigyoZaiko.Size = New System.Drawing.Size(81, 17)
		Me.radEigyoZaiko.TabIndex = 0
		Me.radEigyoZaiko.TabStop = True
		Me.radEigyoZaiko.Text = "営業在庫"
		Me.radEigyoZaiko.UseVisualStyleBackColor = True
		'
		'radCyoboZaiko
		'
		Me.radCyoboZaiko.AutoSize = True
		Me.radCyoboZaiko.Location = New System.Drawing.Point(102, 1)
		Me.radCyoboZaiko.Name = "radCyoboZaiko"
		Me.radCyoboZaiko.Size = New System.Drawing.Size(81, 17)
		Me.radCyoboZaiko.TabIndex = 1
		Me.radCyoboZaiko.TabStop = True
		Me.radCyoboZaiko.Text = "帳簿在庫"
		Me.radCyoboZaiko.UseVisualStyleBackColor = True
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
		Me.Label8.Location = New System.Drawing.Point(415, 45)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(77, 19)
		Me.Label8.TabIndex = 34
		Me.Label8.Text = "在庫表示"
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'cboTyohyoSyu
		'
		Me.cboTyohyoSyu.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.cboTyohyoSyu.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
		Me.cboTyohyoSyu.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.cboTyohyoSyu.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
		Me.cboTyohyoSyu.DisabledForeColor = System.Drawing.Color.Black
		Me.cboTyohyoSyu.DropDown.AllowResize = False
		Me.cboTyohyoSyu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTyohyoSyu.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.cboTyohyoSyu.ImeMode = System.Windows.Forms.ImeMode.Disable
		SubItem1.Value = "倉庫、商品コード順"
		ListItem1.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem1})
		SubItem2.Value = "倉庫、商品カナ順"
		ListItem2.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem2})
		SubItem3.Value = "倉庫、商品コード、単品管理番号順"
		ListItem3.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem3})
		Me.cboTyohyoSyu.Items.AddRange(New GrapeCity.Win.Editors.ListItem() {ListItem1, ListItem2, ListItem3})
		Me.cboTyohyoSyu.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
		Me.cboTyohyoSyu.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
		Me.cboTyohyoSyu.ListHeaderPane.Visible = False
		Me.cboTyohyoSyu.Location = New System.Drawing.Point(105, 23)
		Me.cboTyohyoSyu.Name = "cboTyohyoSyu"
		Me.cboTyohyoSyu.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
		Me.cboTyohyoSyu.Size = New System.Drawing.Size(256, 19)
		Me.cboTyohyoSyu.TabIndex = 0
		'
		'lblTikuTitle
		'
		Me.lblTikuTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
		Me.lblTikuTitle.Location = New System.Drawing.Point(28, 67)
		Me.lblTikuTitle.Name = "lblTikuTitle"
		Me.lblTikuTitle.Size = New System.Drawing.Size(77, 19)
		Me.lblTikuTitle.TabIndex = 32
		Me.lblTikuTitle.Text = "倉庫"
		Me.lblTikuTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'lblSoukoNm
		'
		Me.lblSoukoNm.AutoSize = True
		Me.lblSoukoNm.Location = New System.Drawing.Point(163, 70)
		Me.lblSoukoNm.Name = "lblSoukoNm"
		Me.lblSoukoNm.Size = New System.Drawing.Size(63, 13)
		Me.lblSoukoNm.TabIndex = 33
		Me.lblSoukoNm.Text = "倉庫略名"
		'
		'txtSoukoCd
		'
		Me.txtSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.txtSoukoCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
		Me.txtSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
		Me.txtSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.txtSoukoCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
		Me.txtSoukoCd.DisabledForeColor = System.Drawing.Color.Black
		Me.txtSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
		Me.txtSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.txtSoukoCd.Format = "Aa9#"
		Me.txtSoukoCd.HighlightText = True
		Me.txtSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtSoukoCd.Location = New System.Drawing.Point(105, 67)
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
		Me.txtSoukoCd.orgLabelRm = Me.lblSoukoNm
		Me.txtSoukoCd.orgNeedHinKouseihinFl = -1
		Me.txtSoukoCd.orgNeedHinSyokeihiFl = -1
		Me.txtSoukoCd.orgNeedKeyDownSansyo = True
		Me.txtSoukoCd.orgNeedTanpinFl = -1
		Me.txtSoukoCd.orgNeedValidCheck = True
		Me.txtSoukoCd.orgNeedZaikoYou = False
		Me.txtSoukoCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
		Me.txtSoukoCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Souko
		Me.txtSoukoCd.orgTokskCdText = Nothing
		Me.txtSoukoCd.Size = New System.Drawing.Size(55, 19)
		Me.txtSoukoCd.TabIndex = 4
		Me.txtSoukoCd.Text = "1234"
		'
		'lblHinRm
		'
		Me.lblHinRm.AutoSize = True
		Me.lblHinRm.Location = New System.Drawing.Point(238, 92)
		Me.lblHinRm.Name = "lblHinRm"
		Me.lblHinRm.Size = New System.Drawing.Size(133, 13)
		Me.lblHinRm.TabIndex = 18
		Me.lblHinRm.Text = "商品略名ＫＫＫＫＱ"
		'
		'txtHinCd
		'
		Me.txtHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.txtHinCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
		Me.txtHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
		Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.txtHinCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
		Me.txtHinCd.DisabledForeColor = System.Drawing.Color.Black
		Me.txtHinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
		Me.txtHinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.txtHinCd.Format = "Aa9#"
		Me.txtHinCd.HighlightText = True
		Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtHinCd.Location = New System.Drawing.Point(105, 89)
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
		Me.txtHinCd.orgLabelRm = Me.lblHinRm
		Me.txtHinCd.orgNeedHinKouseihinFl = -1
		Me.txtHinCd.orgNeedHinSyokeihiFl = -1
		Me.txtHinCd.orgNeedKeyDownSansyo = True
		Me.txtHinCd.orgNeedTanpinFl = -1
		Me.txtHinCd.orgNeedValidCheck = True
		Me.txtHinCd.orgNeedZaikoYou = True
		Me.txtHinCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
		Me.txtHinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
		Me.txtHinCd.orgTokskCdText = Nothing
		Me.txtHinCd.Size = New System.Drawing.Size(126, 19)
		Me.txtHinCd.TabIndex = 5
		Me.txtHinCd.Text = "12345678901234"
		'
		'txtKikanTo
		'
		Me.txtKikanTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.txtKikanTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.txtKikanTo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
		Me.txtKikanTo.DisabledForeColor = System.Drawing.Color.Black
		Me.txtKikanTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.txtKikanTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
		Me.txtKikanTo.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtKikanTo.Location = New System.Drawing.Point(235, 45)
		Me.txtKikanTo.Name = "txtKikanTo"
		Me.txtKikanTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseEvent
		Me.txtKikanTo.orgMaxValue = "9999/12/31"
		Me.txtKikanTo.orgMinValue = "0001/01/01"
		Me.txtKikanTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
		Me.txtKikanTo.Size = New System.Drawing.Size(99, 19)
		Me.txtKikanTo.TabIndex = 2
		Me.txtKikanTo.Value = New Date(2010, 7, 1, 19, 25, 48, 0)
		'
		'txtKikanFr
		'
		Me.txtKikanFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.txtKikanFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.txtKikanFr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
		Me.txtKikanFr.DisabledForeColor = System.Drawing.Color.Black
		Me.txtKikanFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.txtKikanFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
		Me.txtKikanFr.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtKikanFr.Location = New System.Drawing.Point(105, 45)
		Me.txtKikanFr.Name = "txtKikanFr"
		Me.txtKikanFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RaiseEvent
		Me.txtKikanFr.orgMaxValue = "9999/12/31"
		Me.txtKikanFr.orgMinValue = "0001/01/01"
		Me.txtKikanFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
		Me.txtKikanFr.Size = New System.Drawing.Size(99, 19)
		Me.txtKikanFr.TabIndex = 1
		Me.txtKikanFr.Value = New Date(2010, 7, 1, 19, 25, 49, 0)
		'
		'btnSyosai
		'
		Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
		Me.btnSyosai.ForeColor = System.Drawing.Color.White
		Me.btnSyosai.Location = New System.Drawing.Point(677, 108)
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
		Me.btnSearch.Location = New System.Drawing.Point(571, 108)
		Me.btnSearch.Name = "btnSearch"
		Me.btnSearch.Size = New System.Drawing.Size(100, 27)
		Me.btnSearch.TabIndex = 10
		Me.btnSearch.Text = "集計(F1)"
		Me.btnSearch.UseVisualStyleBackColor = False
		'
		'chkPreview
		'
		Me.chkPreview.AutoSize = True
		Me.chkPreview.Location = New System.Drawing.Point(31, 114)
		Me.chkPreview.Name = "chkPreview"
		Me.chkPreview.Size = New System.Drawing.Size(152, 17)
		Me.chkPreview.TabIndex = 7
		Me.chkPreview.Text = "印刷プレビューあり"
		Me.chkPreview.UseVisualStyleBackColor = True
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.Location = New System.Drawing.Point(210, 48)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(21, 13)
		Me.Label5.TabIndex = 8
		Me.Label5.Text = "～"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
		Me.Label3.Location = New System.Drawing.Point(28, 89)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(77, 19)
		Me.Label3.TabIndex = 0
		Me.Label3.Text = "商品"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
		Me.Label2.Location = New System.Drawing.Point(28, 45)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(77, 19)
		Me.Label2.TabIndex = 0
		Me.Label2.Text = "期間"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
		'spdMain
		'
		Me.spdMain.AccessibleDescription = "spdMain, Sheet1, Row 0, Column 0, 9999/99/99"
		Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill
		Me.spdMain.Location = New System.Drawing.Point(0, 160)
		Me.spdMain.Name = "spdMain"
		Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet1})
		Me.spdMain.Size = New System.Drawing.Size(788, 326)
		Me.spdMain.TabIndex = 0
		Me.spdMain.SetViewportLeftColumn(0, 0, 5)
		Me.spdMain.SetActiveViewport(0, 0, -1)
		'
		'spdMain_Sheet1
		'
		Me.spdMain_Sheet1.Reset()
		Me.spdMain_Sheet1.SheetName = "Sheet1"
		'Formulas and custom names must be loaded with R1C1 reference style
		Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
		Me.spdMain_Sheet1.ColumnCount = 21
		Me.spdMain_Sheet1.RowCount = 1
		Me.spdMain_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKHyoSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.White, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
		Me.spdMain_Sheet1.Cells.Get(0, 0).Value = "9999/99/99"
		Me.spdMain_Sheet1.Cells.Get(0, 1).Value = "ＫＫＫＫＱＫＫＫＫＱ"
		Me.spdMain_Sheet1.Cells.Get(0, 2).Value = "99999999X"
		Me.spdMain_Sheet1.Cells.Get(0, 3).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 3).Value = 999
		Me.spdMain_Sheet1.Cells.Get(0, 4).Value = "ＫＫＫ"
		Me.spdMain_Sheet1.Cells.Get(0, 5).Value = "ＫＫＫＫ"
		Me.spdMain_Sheet1.Cells.Get(0, 6).Value = "XXXXXXXXXQXXXXXXXXXQ"
		Me.spdMain_Sheet1.Cells.Get(0, 7).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 7).Value = 99999999999
		Me.spdMain_Sheet1.Cells.Get(0, 8).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 8).Value = 99999
		Me.spdMain_Sheet1.Cells.Get(0, 9).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 9).Value = 99999
		Me.spdMain_Sheet1.Cells.Get(0, 10).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 10).Value = 99999
		Me.spdMain_Sheet1.Cells.Get(0, 11).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 11).Value = 99999
		Me.spdMain_Sheet1.Cells.Get(0, 12).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 12).Value = 99999
		Me.spdMain_Sheet1.Cells.Get(0, 13).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 13).Value = 99999
		Me.spdMain_Sheet1.Cells.Get(0, 14).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 14).Value = 99999
		Me.spdMain_Sheet1.Cells.Get(0, 15).Value = "99999999X-XXX"
		Me.spdMain_Sheet1.Cells.Get(0, 16).Value = "9999/99/99"
		Me.spdMain_Sheet1.Cells.Get(0, 17).Value = "ＫＫＫＫＱＫＫＫＫＱ"
		Me.spdMain_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
		Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
		Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
		Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Locked = False
		Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
		Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
		Me.spdMain_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.White)
		Me.spdMain_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
		Me.spdMain_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.White)
		Me.spdMain_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.White)
		Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
		Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
		Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
		Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
		Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
		Me.spdMain_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.White)
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "日付"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "入出庫先"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "伝票No"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "行No"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "伝区"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "種別"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "単品管理番号"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "単 価"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "貸出数"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "返却数"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "売上数"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "仕入数"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "入庫数"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "出庫数"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 14).Value = "残高数"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 15).Value = "受注No"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 16).Value = "開始日"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 17).Value = "備考"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 18).Value = "DATA_TYPE"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 19).Value = "DATA_NO"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 20).Value = "MEI_SEQ"
		Me.spdMain_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.On
		Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
		Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
		Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Locked = False
		Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
		Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.On
		Me.spdMain_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.White)
		Me.spdMain_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.On
		Me.spdMain_Sheet1.ColumnHeader.Rows.Get(0).Height = 21.0!
		Me.spdMain_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.White)
		Me.spdMain_Sheet1.Columns.Get(0).Label = "日付"
		Me.spdMain_Sheet1.Columns.Get(0).Width = 77.0!
		Me.spdMain_Sheet1.Columns.Get(1).Label = "入出庫先"
		Me.spdMain_Sheet1.Columns.Get(1).Width = 323.0!
		Me.spdMain_Sheet1.Columns.Get(2).Label = "伝票No"
		Me.spdMain_Sheet1.Columns.Get(2).Width = 66.0!
		Me.spdMain_Sheet1.Columns.Get(3).Label = "行No"
		Me.spdMain_Sheet1.Columns.Get(3).Width = 39.0!
		Me.spdMain_Sheet1.Columns.Get(4).Label = "伝区"
		Me.spdMain_Sheet1.Columns.Get(4).Width = 48.0!
		Me.spdMain_Sheet1.Columns.Get(6).Label = "単品管理番号"
		Me.spdMain_Sheet1.Columns.Get(6).Width = 115.0!
		Me.spdMain_Sheet1.Columns.Get(7).Label = "単 価"
		Me.spdMain_Sheet1.Columns.Get(7).Width = 100.0!
		Me.spdMain_Sheet1.Columns.Get(8).Label = "貸出数"
		Me.spdMain_Sheet1.Columns.Get(8).Width = 50.0!
		Me.spdMain_Sheet1.Columns.Get(9).Label = "返却数"
		Me.spdMain_Sheet1.Columns.Get(9).Width = 50.0!
		Me.spdMain_Sheet1.Columns.Get(10).Label = "売上数"
		Me.spdMain_Sheet1.Columns.Get(10).Width = 50.0!
		Me.spdMain_Sheet1.Columns.Get(11).Label = "仕入数"
		Me.spdMain_Sheet1.Columns.Get(11).Width = 50.0!
		Me.spdMain_Sheet1.Columns.Get(12).Label = "入庫数"
		Me.spdMain_Sheet1.Columns.Get(12).Width = 50.0!
		Me.spdMain_Sheet1.Columns.Get(13).Label = "出庫数"
		Me.spdMain_Sheet1.Columns.Get(13).Width = 50.0!
		Me.spdMain_Sheet1.Columns.Get(14).Label = "残高数"
		Me.spdMain_Sheet1.Columns.Get(14).Width = 50.0!
		Me.spdMain_Sheet1.Columns.Get(15).Label = "受注No"
		Me.spdMain_Sheet1.Columns.Get(15).Width = 102.0!
		Me.spdMain_Sheet1.Columns.Get(16).Label = "開始日"
		Me.spdMain_Sheet1.Columns.Get(16).Width = 80.0!
		Me.spdMain_Sheet1.Columns.Get(17).Label = "備考"
		Me.spdMain_Sheet1.Columns.Get(17).Width = 155.0!
		Me.spdMain_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
		Me.spdMain_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
		Me.spdMain_Sheet1.DefaultStyle.Locked = False
		Me.spdMain_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
		Me.spdMain_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
		Me.spdMain_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
		Me.spdMain_Sheet1.FilterBar.DefaultStyle.Locked = False
		Me.spdMain_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
		Me.spdMain_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
		Me.spdMain_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.White)
		Me.spdMain_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.White)
		Me.spdMain_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.White)
		Me.spdMain_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
		Me.spdMain_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
		Me.spdMain_Sheet1.FilterBarHeaderStyle.Locked = False
		Me.spdMain_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
		Me.spdMain_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
		Me.spdMain_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.White)
		Me.spdMain_Sheet1.FrozenColumnCount = 5
		Me.spdMain_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
		Me.spdMain_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.White)
		Me.spdMain_Sheet1.Protect = True
		Me.spdMain_Sheet1.RowHeader.Columns.Default.Resizable = False
		Me.spdMain_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.On
		Me.spdMain_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
		Me.spdMain_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
		Me.spdMain_Sheet1.RowHeader.DefaultStyle.Locked = False
		Me.spdMain_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
		Me.spdMain_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.On
		Me.spdMain_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.White)
		Me.spdMain_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.On
		Me.spdMain_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.White)
		Me.spdMain_Sheet1.Rows.Default.Height = 19.0!
		Me.spdMain_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
		Me.spdMain_Sheet1.SelectionForeColor = System.Drawing.Color.White
		Me.spdMain_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.White)
		Me.spdMain_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
		Me.spdMain_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
		Me.spdMain_Sheet1.SheetCornerStyle.Locked = False
		Me.spdMain_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
		Me.spdMain_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
		Me.spdMain_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.On
		Me.spdMain_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.White)
		Me.spdMain_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.White)
		Me.spdMain_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.On
		Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
		'
		'lblCase
		'
		Me.lblCase.Dock = System.Windows.Forms.DockStyle.Top
		Me.lblCase.Location = New System.Drawing.Point(0, 143)
		Me.lblCase.Name = "lblCase"
		Me.lblCase.Size = New System.Drawing.Size(788, 17)
		Me.lblCase.TabIndex = 1
		Me.lblCase.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.lblCase.Visible = False
		'
		'XlsxReport1
		'
		Me.XlsxReport1.TemporaryPath = Nothing
		'
		'FRM_LZ12_001
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
		Me.ClientSize = New System.Drawing.Size(792, 566)
		Me.Name = "FRM_LZ12_001"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.pnlFoot.ResumeLayout(False)
		Me.pnlTitle.ResumeLayout(False)
		Me.pnlTitle.PerformLayout()
		Me.pnl1.ResumeLayout(False)
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		CType(Me.cboKanriNo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlMark.ResumeLayout(False)
		Me.pnlMark.PerformLayout()
		CType(Me.cboTyohyoSyu, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtKikanTo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtKikanFr, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
