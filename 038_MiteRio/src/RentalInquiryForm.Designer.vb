Partial Class RentalInquiryForm
    Inherits BaseForm

    'メモ: 以下のプロシージャは、Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListHeader1 As GrapeCity.Win.Editors.ListHeader = New GrapeCity.Win.Editors.ListHeader()
        Dim ItemTemplate1 As GrapeCity.Win.Editors.ItemTemplate = New GrapeCity.Win.Editors.ItemTemplate()
        Dim ItemTemplate2 As GrapeCity.Win.Editors.ItemTemplate = New GrapeCity.Win.Editors.ItemTemplate()
        Dim CultureInfo1 As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP", False)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtHinCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton8 = New GrapeCity.Win.Editors.DropDownButton()
        Me.ItemRemarkLabel = New System.Windows.Forms.Label()
        Me.cboKanriNo = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.lblKikaku_Title = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.rdoTanpinNasi = New MiteRio.Ctl_ColorRadio()
        Me.rdoTanpinAri = New MiteRio.Ctl_ColorRadio()
        Me.lblTanpin = New System.Windows.Forms.Label()
        Me.txtEndYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtHaitYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblColorHenSumi = New System.Windows.Forms.Label()
        Me.lblColorJyuSumi = New System.Windows.Forms.Label()
        Me.lblColorJyuZan = New System.Windows.Forms.Label()
        Me.lblColorJyuYoyaku = New System.Windows.Forms.Label()
        Me.lblColorMitumori = New System.Windows.Forms.Label()
        Me.txtHinBnrCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm = New System.Windows.Forms.Label()
        Me.lblHinBnr_Title = New System.Windows.Forms.Label()
        Me.chkSyuSumi = New MiteRio.Ctl_ColorCheck()
        Me.chkSyuKasi = New MiteRio.Ctl_ColorCheck()
        Me.BalanceCheck = New MiteRio.Ctl_ColorCheck()
        Me.chkSyuYoyaku = New MiteRio.Ctl_ColorCheck()
        Me.UnsettledCheck = New MiteRio.Ctl_ColorCheck()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtTokskCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTokskRm = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.rdoMeiNasi = New MiteRio.Ctl_ColorRadio()
        Me.DetailYesRadio = New MiteRio.Ctl_ColorRadio()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.rdoKasiJisk = New MiteRio.Ctl_ColorRadio()
        Me.rdoKasiYotei = New MiteRio.Ctl_ColorRadio()
        Me.rdoKasiAll = New MiteRio.Ctl_ColorRadio()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.rdoTokskBetsu = New MiteRio.Ctl_ColorRadio()
        Me.rdoHinBetsu = New MiteRio.Ctl_ColorRadio()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtKikanFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.radKikan1Week = New MiteRio.Ctl_ColorRadio()
        Me.radKikanSitei = New MiteRio.Ctl_ColorRadio()
        Me.radKikan1Year = New MiteRio.Ctl_ColorRadio()
        Me.radKikanHalfYear = New MiteRio.Ctl_ColorRadio()
        Me.radKikan3Month = New MiteRio.Ctl_ColorRadio()
        Me.radKikan1Month = New MiteRio.Ctl_ColorRadio()
        Me.txtKikanTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblSoukoRm = New System.Windows.Forms.Label()
        Me.txtSoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.spdMain = New FarPoint.Win.Spread.FpSpread()
        Me.spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.XlsxReport1 = New AdvanceSoftware.VBReport.CellReport(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.lblKaisiZaiko = New System.Windows.Forms.Label()
        Me.ResultPanel = New System.Windows.Forms.Panel()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKanriNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        CType(Me.txtEndYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHaitYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.txtKikanFr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.txtKikanTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ResultPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Size = New System.Drawing.Size(1142, 42)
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
        Me.btnF10.Text = "エクセル"
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Size = New System.Drawing.Size(1142, 34)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "倉庫別貸出管理"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.ResultPanel)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(1142, 490)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtHinCd)
        Me.Panel1.Controls.Add(Me.ItemRemarkLabel)
        Me.Panel1.Controls.Add(Me.cboKanriNo)
        Me.Panel1.Controls.Add(Me.lblKikaku_Title)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.lblTanpin)
        Me.Panel1.Controls.Add(Me.txtEndYmd)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.txtHaitYmd)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.lblColorHenSumi)
        Me.Panel1.Controls.Add(Me.lblColorJyuSumi)
        Me.Panel1.Controls.Add(Me.lblColorJyuZan)
        Me.Panel1.Controls.Add(Me.lblColorJyuYoyaku)
        Me.Panel1.Controls.Add(Me.lblColorMitumori)
        Me.Panel1.Controls.Add(Me.txtHinBnrCd)
        Me.Panel1.Controls.Add(Me.lblHinBnrNm)
        Me.Panel1.Controls.Add(Me.lblHinBnr_Title)
        Me.Panel1.Controls.Add(Me.chkSyuSumi)
        Me.Panel1.Controls.Add(Me.chkSyuKasi)
        Me.Panel1.Controls.Add(Me.BalanceCheck)
        Me.Panel1.Controls.Add(Me.chkSyuYoyaku)
        Me.Panel1.Controls.Add(Me.UnsettledCheck)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.txtTokskCd)
        Me.Panel1.Controls.Add(Me.lblTokskRm)
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txtKikanFr)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.lblSoukoRm)
        Me.Panel1.Controls.Add(Me.txtSoukoCd)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1138, 179)
        Me.Panel1.TabIndex = 0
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
        Me.txtHinCd.Location = New System.Drawing.Point(113, 103)
        Me.txtHinCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtHinCd.MaxLength = 14
        Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton8})
        Me.txtHinCd.Size = New System.Drawing.Size(125, 19)
        Me.txtHinCd.TabIndex = 11
        Me.txtHinCd.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton8
        '
        Me.DropDownButton8.Name = "DropDownButton8"
        '
        'ItemRemarkLabel
        '
        Me.ItemRemarkLabel.AutoSize = True
        Me.ItemRemarkLabel.Location = New System.Drawing.Point(238, 106)
        Me.ItemRemarkLabel.Name = "ItemRemarkLabel"
        Me.ItemRemarkLabel.Size = New System.Drawing.Size(147, 13)
        Me.ItemRemarkLabel.TabIndex = 55
        Me.ItemRemarkLabel.Text = "ＫＫＫＫＱＫＫＫＫＱ"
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
        Me.cboKanriNo.Location = New System.Drawing.Point(506, 103)
        Me.cboKanriNo.Name = "cboKanriNo"
        Me.cboKanriNo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboKanriNo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Return)}, New Object() {Me.cboKanriNo, Me.cboKanriNo}, New String() {"ShortcutClear", "ApplyRecommendedValue"}))
        Me.cboKanriNo.Size = New System.Drawing.Size(175, 19)
        Me.cboKanriNo.Spin.AllowSpin = False
        Me.cboKanriNo.Spin.SpinOnKeys = False
        Me.cboKanriNo.Spin.SpinOnWheel = False
        Me.cboKanriNo.Spin.Wrap = False
        Me.cboKanriNo.TabIndex = 12
        Me.cboKanriNo.Text = "KanriNo"
        '
        'lblKikaku_Title
        '
        Me.lblKikaku_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKikaku_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKikaku_Title.ForeColor = System.Drawing.Color.Black
        Me.lblKikaku_Title.Location = New System.Drawing.Point(421, 103)
        Me.lblKikaku_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKikaku_Title.Name = "lblKikaku_Title"
        Me.lblKikaku_Title.Size = New System.Drawing.Size(86, 19)
        Me.lblKikaku_Title.TabIndex = 53
        Me.lblKikaku_Title.Text = "商品"
        Me.lblKikaku_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.rdoTanpinNasi)
        Me.Panel6.Controls.Add(Me.rdoTanpinAri)
        Me.Panel6.Location = New System.Drawing.Point(506, 50)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(134, 22)
        Me.Panel6.TabIndex = 3
        '
        'rdoTanpinNasi
        '
        Me.rdoTanpinNasi.AutoSize = True
        Me.rdoTanpinNasi.Location = New System.Drawing.Point(71, 1)
        Me.rdoTanpinNasi.Name = "rdoTanpinNasi"
        Me.rdoTanpinNasi.Size = New System.Drawing.Size(53, 17)
        Me.rdoTanpinNasi.TabIndex = 1
        Me.rdoTanpinNasi.Text = "なし"
        Me.rdoTanpinNasi.UseVisualStyleBackColor = True
        '
        'rdoTanpinAri
        '
        Me.rdoTanpinAri.AutoSize = True
        Me.rdoTanpinAri.Checked = True
        Me.rdoTanpinAri.Location = New System.Drawing.Point(3, 1)
        Me.rdoTanpinAri.Name = "rdoTanpinAri"
        Me.rdoTanpinAri.Size = New System.Drawing.Size(53, 17)
        Me.rdoTanpinAri.TabIndex = 0
        Me.rdoTanpinAri.TabStop = True
        Me.rdoTanpinAri.Text = "あり"
        Me.rdoTanpinAri.UseVisualStyleBackColor = True
        '
        'lblTanpin
        '
        Me.lblTanpin.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanpin.Location = New System.Drawing.Point(421, 50)
        Me.lblTanpin.Name = "lblTanpin"
        Me.lblTanpin.Size = New System.Drawing.Size(86, 19)
        Me.lblTanpin.TabIndex = 48
        Me.lblTanpin.Text = "単品別"
        Me.lblTanpin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtEndYmd
        '
        Me.txtEndYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEndYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEndYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtEndYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtEndYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEndYmd.Location = New System.Drawing.Point(507, 152)
        Me.txtEndYmd.Name = "txtEndYmd"
        Me.txtEndYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear
        Me.txtEndYmd.orgMaxValue = "9999/12/31"
        Me.txtEndYmd.orgMinValue = "0001/01/01"
        Me.txtEndYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtEndYmd.Size = New System.Drawing.Size(99, 19)
        Me.txtEndYmd.TabIndex = 17
        Me.txtEndYmd.Value = New Date(2010, 7, 1, 12, 3, 25, 0)
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label17.Location = New System.Drawing.Point(421, 152)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(86, 19)
        Me.Label17.TabIndex = 46
        Me.Label17.Text = "返却予定日"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHaitYmd
        '
        Me.txtHaitYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHaitYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHaitYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHaitYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtHaitYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHaitYmd.Location = New System.Drawing.Point(114, 152)
        Me.txtHaitYmd.Name = "txtHaitYmd"
        Me.txtHaitYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear
        Me.txtHaitYmd.orgMaxValue = "9999/12/31"
        Me.txtHaitYmd.orgMinValue = "0001/01/01"
        Me.txtHaitYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHaitYmd.Size = New System.Drawing.Size(99, 19)
        Me.txtHaitYmd.TabIndex = 16
        Me.txtHaitYmd.Value = New Date(2010, 7, 1, 12, 3, 25, 0)
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(37, 152)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(77, 19)
        Me.Label16.TabIndex = 44
        Me.Label16.Text = "納品日"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(1061, 105)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(49, 13)
        Me.Label11.TabIndex = 33
        Me.Label11.Text = "返却済"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(1061, 86)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(49, 13)
        Me.Label12.TabIndex = 34
        Me.Label12.Text = "貸出中"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(1061, 67)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(49, 13)
        Me.Label13.TabIndex = 35
        Me.Label13.Text = "受注残"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(1061, 48)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(35, 13)
        Me.Label14.TabIndex = 36
        Me.Label14.Text = "予約"
        Me.Label14.Visible = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(1061, 29)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(35, 13)
        Me.Label15.TabIndex = 37
        Me.Label15.Text = "見積"
        Me.Label15.Visible = False
        '
        'lblColorHenSumi
        '
        Me.lblColorHenSumi.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblColorHenSumi.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblColorHenSumi.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblColorHenSumi.ForeColor = System.Drawing.Color.Black
        Me.lblColorHenSumi.Location = New System.Drawing.Point(1013, 102)
        Me.lblColorHenSumi.Name = "lblColorHenSumi"
        Me.lblColorHenSumi.Size = New System.Drawing.Size(42, 19)
        Me.lblColorHenSumi.TabIndex = 38
        Me.lblColorHenSumi.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblColorJyuSumi
        '
        Me.lblColorJyuSumi.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblColorJyuSumi.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblColorJyuSumi.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblColorJyuSumi.ForeColor = System.Drawing.Color.Black
        Me.lblColorJyuSumi.Location = New System.Drawing.Point(1013, 83)
        Me.lblColorJyuSumi.Name = "lblColorJyuSumi"
        Me.lblColorJyuSumi.Size = New System.Drawing.Size(42, 19)
        Me.lblColorJyuSumi.TabIndex = 39
        Me.lblColorJyuSumi.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblColorJyuZan
        '
        Me.lblColorJyuZan.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblColorJyuZan.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblColorJyuZan.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblColorJyuZan.ForeColor = System.Drawing.Color.Black
        Me.lblColorJyuZan.Location = New System.Drawing.Point(1013, 64)
        Me.lblColorJyuZan.Name = "lblColorJyuZan"
        Me.lblColorJyuZan.Size = New System.Drawing.Size(42, 19)
        Me.lblColorJyuZan.TabIndex = 40
        Me.lblColorJyuZan.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblColorJyuYoyaku
        '
        Me.lblColorJyuYoyaku.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblColorJyuYoyaku.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblColorJyuYoyaku.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblColorJyuYoyaku.ForeColor = System.Drawing.Color.Black
        Me.lblColorJyuYoyaku.Location = New System.Drawing.Point(1013, 45)
        Me.lblColorJyuYoyaku.Name = "lblColorJyuYoyaku"
        Me.lblColorJyuYoyaku.Size = New System.Drawing.Size(42, 19)
        Me.lblColorJyuYoyaku.TabIndex = 41
        Me.lblColorJyuYoyaku.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblColorJyuYoyaku.Visible = False
        '
        'lblColorMitumori
        '
        Me.lblColorMitumori.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblColorMitumori.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblColorMitumori.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblColorMitumori.ForeColor = System.Drawing.Color.Black
        Me.lblColorMitumori.Location = New System.Drawing.Point(1013, 26)
        Me.lblColorMitumori.Name = "lblColorMitumori"
        Me.lblColorMitumori.Size = New System.Drawing.Size(42, 19)
        Me.lblColorMitumori.TabIndex = 42
        Me.lblColorMitumori.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblColorMitumori.Visible = False
        '
        'txtHinBnrCd
        '
        Me.txtHinBnrCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinBnrCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinBnrCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinBnrCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinBnrCd.Format = "Aa9#"
        Me.txtHinBnrCd.HighlightText = True
        Me.txtHinBnrCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd.Location = New System.Drawing.Point(781, 103)
        Me.txtHinBnrCd.MaxLength = 4
        Me.txtHinBnrCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd.Name = "txtHinBnrCd"
        Me.txtHinBnrCd.orgGenbaCdText = Nothing
        Me.txtHinBnrCd.orgHinBnrCd1Text = Nothing
        Me.txtHinBnrCd.orgHinBnrCd2Text = Nothing
        Me.txtHinBnrCd.orgHinBnrCd3Text = Nothing
        Me.txtHinBnrCd.orgInvalidCdClear = True
        Me.txtHinBnrCd.orgLabelNm1 = Nothing
        Me.txtHinBnrCd.orgLabelNm2 = Nothing
        Me.txtHinBnrCd.orgLabelRm = Me.lblHinBnrNm
        Me.txtHinBnrCd.orgNeedHinKouseihinFl = MiteRio.ModCommon.NeedKbn.NeedOnly
        Me.txtHinBnrCd.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd.orgNeedTanpinFl = MiteRio.ModCommon.NeedKbn.NeedOnly
        Me.txtHinBnrCd.orgNeedValidCheck = True
        Me.txtHinBnrCd.orgNeedZaikoYou = False
        Me.txtHinBnrCd.orgSiyoFlg = ItemData.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr1
        Me.txtHinBnrCd.orgTokskCdText = Nothing
        Me.txtHinBnrCd.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd.TabIndex = 13
        Me.txtHinBnrCd.Text = "XXXX"
        '
        'lblHinBnrNm
        '
        Me.lblHinBnrNm.AutoSize = True
        Me.lblHinBnrNm.BackColor = System.Drawing.Color.Transparent
        Me.lblHinBnrNm.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnrNm.Location = New System.Drawing.Point(838, 106)
        Me.lblHinBnrNm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinBnrNm.Name = "lblHinBnrNm"
        Me.lblHinBnrNm.Size = New System.Drawing.Size(147, 13)
        Me.lblHinBnrNm.TabIndex = 32
        Me.lblHinBnrNm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblHinBnrNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinBnr_Title
        '
        Me.lblHinBnr_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHinBnr_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr_Title.Location = New System.Drawing.Point(695, 103)
        Me.lblHinBnr_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinBnr_Title.Name = "lblHinBnr_Title"
        Me.lblHinBnr_Title.Size = New System.Drawing.Size(86, 19)
        Me.lblHinBnr_Title.TabIndex = 30
        Me.lblHinBnr_Title.Text = "商品分類Ｋ"
        Me.lblHinBnr_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkSyuSumi
        '
        Me.chkSyuSumi.Checked = True
        Me.chkSyuSumi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSyuSumi.Location = New System.Drawing.Point(642, 75)
        Me.chkSyuSumi.Name = "chkSyuSumi"
        Me.chkSyuSumi.Size = New System.Drawing.Size(76, 19)
        Me.chkSyuSumi.TabIndex = 10
        Me.chkSyuSumi.Text = "返却済"
        Me.chkSyuSumi.UseVisualStyleBackColor = True
        '
        'chkSyuKasi
        '
        Me.chkSyuKasi.Checked = True
        Me.chkSyuKasi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSyuKasi.Location = New System.Drawing.Point(575, 75)
        Me.chkSyuKasi.Name = "chkSyuKasi"
        Me.chkSyuKasi.Size = New System.Drawing.Size(76, 19)
        Me.chkSyuKasi.TabIndex = 9
        Me.chkSyuKasi.Text = "貸出中"
        Me.chkSyuKasi.UseVisualStyleBackColor = True
        '
        'BalanceCheck
        '
        Me.BalanceCheck.Checked = True
        Me.BalanceCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.BalanceCheck.Location = New System.Drawing.Point(509, 75)
        Me.BalanceCheck.Name = "BalanceCheck"
        Me.BalanceCheck.Size = New System.Drawing.Size(69, 19)
        Me.BalanceCheck.TabIndex = 8
        Me.BalanceCheck.Text = "受注残"
        Me.BalanceCheck.UseVisualStyleBackColor = True
        '
        'chkSyuYoyaku
        '
        Me.chkSyuYoyaku.Checked = True
        Me.chkSyuYoyaku.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSyuYoyaku.Location = New System.Drawing.Point(920, 8)
        Me.chkSyuYoyaku.Name = "chkSyuYoyaku"
        Me.chkSyuYoyaku.Size = New System.Drawing.Size(76, 19)
        Me.chkSyuYoyaku.TabIndex = 7
        Me.chkSyuYoyaku.Text = "予約"
        Me.chkSyuYoyaku.UseVisualStyleBackColor = True
        Me.chkSyuYoyaku.Visible = False
        '
        'UnsettledCheck
        '
        Me.UnsettledCheck.Checked = True
        Me.UnsettledCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.UnsettledCheck.Location = New System.Drawing.Point(861, 8)
        Me.UnsettledCheck.Name = "UnsettledCheck"
        Me.UnsettledCheck.Size = New System.Drawing.Size(69, 19)
        Me.UnsettledCheck.TabIndex = 6
        Me.UnsettledCheck.Text = "見積"
        Me.UnsettledCheck.UseVisualStyleBackColor = True
        Me.UnsettledCheck.Visible = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(421, 75)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(86, 19)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "状況"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(37, 128)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 19)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "得意先"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTokskCd
        '
        Me.txtTokskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTokskCd.Format = "Aa9#"
        Me.txtTokskCd.HighlightText = True
        Me.txtTokskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCd.Location = New System.Drawing.Point(114, 128)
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
        Me.txtTokskCd.orgNeedHinKouseihinFl = MiteRio.ModCommon.NeedKbn.NeedOnly
        Me.txtTokskCd.orgNeedKeyDownSansyo = True
        Me.txtTokskCd.orgNeedTanpinFl = MiteRio.ModCommon.NeedKbn.NeedOnly
        Me.txtTokskCd.orgNeedValidCheck = True
        Me.txtTokskCd.orgNeedZaikoYou = False
        Me.txtTokskCd.orgSiyoFlg = ItemData.FK02Siyokbn.SiyoAll
        Me.txtTokskCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtTokskCd.orgTokskCdText = Nothing
        Me.txtTokskCd.Size = New System.Drawing.Size(126, 19)
        Me.txtTokskCd.TabIndex = 14
        Me.txtTokskCd.Text = "12345678901234"
        '
        'lblTokskRm
        '
        Me.lblTokskRm.AutoSize = True
        Me.lblTokskRm.Location = New System.Drawing.Point(244, 131)
        Me.lblTokskRm.Name = "lblTokskRm"
        Me.lblTokskRm.Size = New System.Drawing.Size(147, 13)
        Me.lblTokskRm.TabIndex = 27
        Me.lblTokskRm.Text = "得意先略名ＫＫＫＫＱ"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.rdoMeiNasi)
        Me.Panel5.Controls.Add(Me.DetailYesRadio)
        Me.Panel5.Location = New System.Drawing.Point(780, 50)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(136, 22)
        Me.Panel5.TabIndex = 4
        '
        'rdoMeiNasi
        '
        Me.rdoMeiNasi.AutoSize = True
        Me.rdoMeiNasi.Location = New System.Drawing.Point(67, 1)
        Me.rdoMeiNasi.Name = "rdoMeiNasi"
        Me.rdoMeiNasi.Size = New System.Drawing.Size(53, 17)
        Me.rdoMeiNasi.TabIndex = 1
        Me.rdoMeiNasi.Text = "なし"
        Me.rdoMeiNasi.UseVisualStyleBackColor = True
        '
        'DetailYesRadio
        '
        Me.DetailYesRadio.AutoSize = True
        Me.DetailYesRadio.Checked = True
        Me.DetailYesRadio.Location = New System.Drawing.Point(3, 1)
        Me.DetailYesRadio.Name = "DetailYesRadio"
        Me.DetailYesRadio.Size = New System.Drawing.Size(53, 17)
        Me.DetailYesRadio.TabIndex = 0
        Me.DetailYesRadio.TabStop = True
        Me.DetailYesRadio.Text = "あり"
        Me.DetailYesRadio.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(695, 50)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(86, 19)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "明細"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.rdoKasiJisk)
        Me.Panel4.Controls.Add(Me.rdoKasiYotei)
        Me.Panel4.Controls.Add(Me.rdoKasiAll)
        Me.Panel4.Location = New System.Drawing.Point(113, 75)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(251, 22)
        Me.Panel4.TabIndex = 5
        '
        'rdoKasiJisk
        '
        Me.rdoKasiJisk.AutoSize = True
        Me.rdoKasiJisk.Location = New System.Drawing.Point(153, 1)
        Me.rdoKasiJisk.Name = "rdoKasiJisk"
        Me.rdoKasiJisk.Size = New System.Drawing.Size(81, 17)
        Me.rdoKasiJisk.TabIndex = 2
        Me.rdoKasiJisk.Text = "貸出実績"
        Me.rdoKasiJisk.UseVisualStyleBackColor = True
        '
        'rdoKasiYotei
        '
        Me.rdoKasiYotei.AutoSize = True
        Me.rdoKasiYotei.Location = New System.Drawing.Point(66, 1)
        Me.rdoKasiYotei.Name = "rdoKasiYotei"
        Me.rdoKasiYotei.Size = New System.Drawing.Size(81, 17)
        Me.rdoKasiYotei.TabIndex = 1
        Me.rdoKasiYotei.Text = "貸出予定"
        Me.rdoKasiYotei.UseVisualStyleBackColor = True
        '
        'rdoKasiAll
        '
        Me.rdoKasiAll.AutoSize = True
        Me.rdoKasiAll.Checked = True
        Me.rdoKasiAll.Location = New System.Drawing.Point(3, 1)
        Me.rdoKasiAll.Name = "rdoKasiAll"
        Me.rdoKasiAll.Size = New System.Drawing.Size(53, 17)
        Me.rdoKasiAll.TabIndex = 0
        Me.rdoKasiAll.TabStop = True
        Me.rdoKasiAll.Text = "全て"
        Me.rdoKasiAll.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(37, 75)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 19)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "照会内容"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.rdoTokskBetsu)
        Me.Panel3.Controls.Add(Me.rdoHinBetsu)
        Me.Panel3.Location = New System.Drawing.Point(113, 50)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(178, 22)
        Me.Panel3.TabIndex = 2
        '
        'rdoTokskBetsu
        '
        Me.rdoTokskBetsu.AutoSize = True
        Me.rdoTokskBetsu.Location = New System.Drawing.Point(85, 1)
        Me.rdoTokskBetsu.Name = "rdoTokskBetsu"
        Me.rdoTokskBetsu.Size = New System.Drawing.Size(81, 17)
        Me.rdoTokskBetsu.TabIndex = 1
        Me.rdoTokskBetsu.Text = "得意先別"
        Me.rdoTokskBetsu.UseVisualStyleBackColor = True
        '
        'rdoHinBetsu
        '
        Me.rdoHinBetsu.AutoSize = True
        Me.rdoHinBetsu.Checked = True
        Me.rdoHinBetsu.Location = New System.Drawing.Point(3, 1)
        Me.rdoHinBetsu.Name = "rdoHinBetsu"
        Me.rdoHinBetsu.Size = New System.Drawing.Size(67, 17)
        Me.rdoHinBetsu.TabIndex = 0
        Me.rdoHinBetsu.TabStop = True
        Me.rdoHinBetsu.Text = "商品別"
        Me.rdoHinBetsu.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(37, 50)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 19)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "集約"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKikanFr
        '
        Me.txtKikanFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKikanFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKikanFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKikanFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtKikanFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKikanFr.Location = New System.Drawing.Point(114, 25)
        Me.txtKikanFr.Name = "txtKikanFr"
        Me.txtKikanFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear
        Me.txtKikanFr.orgMaxValue = "9999/12/31"
        Me.txtKikanFr.orgMinValue = "0001/01/01"
        Me.txtKikanFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtKikanFr.Size = New System.Drawing.Size(99, 19)
        Me.txtKikanFr.TabIndex = 0
        Me.txtKikanFr.Value = New Date(2010, 7, 1, 12, 3, 25, 0)
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.radKikan1Week)
        Me.Panel2.Controls.Add(Me.radKikanSitei)
        Me.Panel2.Controls.Add(Me.radKikan1Year)
        Me.Panel2.Controls.Add(Me.radKikanHalfYear)
        Me.Panel2.Controls.Add(Me.radKikan3Month)
        Me.Panel2.Controls.Add(Me.radKikan1Month)
        Me.Panel2.Controls.Add(Me.txtKikanTo)
        Me.Panel2.Location = New System.Drawing.Point(255, 25)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(512, 22)
        Me.Panel2.TabIndex = 1
        '
        'radKikan1Week
        '
        Me.radKikan1Week.AutoSize = True
        Me.radKikan1Week.Location = New System.Drawing.Point(3, 2)
        Me.radKikan1Week.Name = "radKikan1Week"
        Me.radKikan1Week.Size = New System.Drawing.Size(60, 17)
        Me.radKikan1Week.TabIndex = 0
        Me.radKikan1Week.Text = "1週間"
        Me.radKikan1Week.UseVisualStyleBackColor = True
        '
        'radKikanSitei
        '
        Me.radKikanSitei.AutoSize = True
        Me.radKikanSitei.Checked = True
        Me.radKikanSitei.Location = New System.Drawing.Point(339, 2)
        Me.radKikanSitei.Name = "radKikanSitei"
        Me.radKikanSitei.Size = New System.Drawing.Size(53, 17)
        Me.radKikanSitei.TabIndex = 5
        Me.radKikanSitei.TabStop = True
        Me.radKikanSitei.Text = "指定"
        Me.radKikanSitei.UseVisualStyleBackColor = True
        '
        'radKikan1Year
        '
        Me.radKikan1Year.AutoSize = True
        Me.radKikan1Year.Location = New System.Drawing.Point(280, 2)
        Me.radKikan1Year.Name = "radKikan1Year"
        Me.radKikan1Year.Size = New System.Drawing.Size(46, 17)
        Me.radKikan1Year.TabIndex = 4
        Me.radKikan1Year.Text = "1年"
        Me.radKikan1Year.UseVisualStyleBackColor = True
        '
        'radKikanHalfYear
        '
        Me.radKikanHalfYear.AutoSize = True
        Me.radKikanHalfYear.Location = New System.Drawing.Point(214, 2)
        Me.radKikanHalfYear.Name = "radKikanHalfYear"
        Me.radKikanHalfYear.Size = New System.Drawing.Size(53, 17)
        Me.radKikanHalfYear.TabIndex = 3
        Me.radKikanHalfYear.Text = "半年"
        Me.radKikanHalfYear.UseVisualStyleBackColor = True
        '
        'radKikan3Month
        '
        Me.radKikan3Month.AutoSize = True
        Me.radKikan3Month.Location = New System.Drawing.Point(141, 2)
        Me.radKikan3Month.Name = "radKikan3Month"
        Me.radKikan3Month.Size = New System.Drawing.Size(60, 17)
        Me.radKikan3Month.TabIndex = 2
        Me.radKikan3Month.Text = "3ヵ月"
        Me.radKikan3Month.UseVisualStyleBackColor = True
        '
        'radKikan1Month
        '
        Me.radKikan1Month.AutoSize = True
        Me.radKikan1Month.Location = New System.Drawing.Point(68, 2)
        Me.radKikan1Month.Name = "radKikan1Month"
        Me.radKikan1Month.Size = New System.Drawing.Size(60, 17)
        Me.radKikan1Month.TabIndex = 1
        Me.radKikan1Month.Text = "1ヵ月"
        Me.radKikan1Month.UseVisualStyleBackColor = True
        '
        'txtKikanTo
        '
        Me.txtKikanTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKikanTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKikanTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKikanTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtKikanTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKikanTo.Location = New System.Drawing.Point(392, 1)
        Me.txtKikanTo.Name = "txtKikanTo"
        Me.txtKikanTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear
        Me.txtKikanTo.orgMaxValue = "9999/12/31"
        Me.txtKikanTo.orgMinValue = "0001/01/01"
        Me.txtKikanTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtKikanTo.Size = New System.Drawing.Size(99, 19)
        Me.txtKikanTo.TabIndex = 6
        Me.txtKikanTo.Value = New Date(2010, 7, 1, 12, 3, 25, 0)
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(214, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "から"
        '
        'lblSoukoRm
        '
        Me.lblSoukoRm.AutoSize = True
        Me.lblSoukoRm.Location = New System.Drawing.Point(564, 131)
        Me.lblSoukoRm.Name = "lblSoukoRm"
        Me.lblSoukoRm.Size = New System.Drawing.Size(77, 13)
        Me.lblSoukoRm.TabIndex = 18
        Me.lblSoukoRm.Text = "ＫＫＫＫＱ"
        '
        'txtSoukoCd
        '
        Me.txtSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSoukoCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSoukoCd.Format = "Aa9#"
        Me.txtSoukoCd.HighlightText = True
        Me.txtSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd.Location = New System.Drawing.Point(506, 128)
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
        Me.txtSoukoCd.orgNeedHinKouseihinFl = MiteRio.ModCommon.NeedKbn.NeedOnly
        Me.txtSoukoCd.orgNeedKeyDownSansyo = True
        Me.txtSoukoCd.orgNeedTanpinFl = MiteRio.ModCommon.NeedKbn.NeedOnly
        Me.txtSoukoCd.orgNeedValidCheck = True
        Me.txtSoukoCd.orgNeedZaikoYou = False
        Me.txtSoukoCd.orgSiyoFlg = ItemData.FK02Siyokbn.SiyoAll
        Me.txtSoukoCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd.orgTokskCdText = Nothing
        Me.txtSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSoukoCd.TabIndex = 15
        Me.txtSoukoCd.Text = "1234"
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(830, 144)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 15
        Me.btnSearch.Text = "検索(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(421, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 19)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "倉庫"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(37, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "商品"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(37, 25)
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
        'spdMain
        '
        Me.spdMain.AccessibleDescription = "spdMain, Sheet1, Row 0, Column 0, "
        Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMain.Location = New System.Drawing.Point(0, 22)
        Me.spdMain.Name = "spdMain"
        Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet1})
        Me.spdMain.Size = New System.Drawing.Size(1138, 285)
        Me.spdMain.TabIndex = 0
        Me.spdMain.SetViewportLeftColumn(0, 0, 8)
        Me.spdMain.SetActiveViewport(0, 0, -1)
        '
        'spdMain_Sheet1
        '
        Me.spdMain_Sheet1.Reset()
        Me.spdMain_Sheet1.SheetName = "Sheet1"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet1.ColumnCount = 16
        Me.spdMain_Sheet1.ColumnHeader.RowCount = 3
        Me.spdMain_Sheet1.RowCount = 1
        Me.spdMain_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.Silver, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet1.Cells.Get(0, 1).Value = "ＫＫＫ"
        Me.spdMain_Sheet1.Cells.Get(0, 2).Value = "XXX999999"
        Me.spdMain_Sheet1.Cells.Get(0, 3).Value = "XXXXQXXXXQXXXX"
        Me.spdMain_Sheet1.Cells.Get(0, 4).Value = "ＫＫＫＫＫＫＫＫＫＫ"
        Me.spdMain_Sheet1.Cells.Get(0, 5).Value = "ＫＫＫＫＫ"
        Me.spdMain_Sheet1.Cells.Get(0, 6).Value = "9999/99/99"
        Me.spdMain_Sheet1.Cells.Get(0, 7).Value = "9999/99/99"
        Me.spdMain_Sheet1.Cells.Get(0, 8).Value = "9999/99/99"
        Me.spdMain_Sheet1.Cells.Get(0, 9).Value = "ＫＫＫＫＫ"
        Me.spdMain_Sheet1.Cells.Get(0, 10).Value = "ＫＫＫＫ"
        Me.spdMain_Sheet1.Cells.Get(0, 11).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 11).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 11).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 11).Value = 99999
        Me.spdMain_Sheet1.Cells.Get(0, 12).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 12).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 12).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 12).Value = 99999
        Me.spdMain_Sheet1.Cells.Get(0, 13).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 13).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 13).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 13).Value = 99999
        Me.spdMain_Sheet1.Cells.Get(0, 14).BackColor = System.Drawing.Color.Pink
        Me.spdMain_Sheet1.Cells.Get(0, 14).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 14).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 14).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 14).Value = 999
        Me.spdMain_Sheet1.Cells.Get(0, 15).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 15).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 15).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 15).Value = 99999999999L
        Me.spdMain_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 1).RowSpan = 3
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "状況"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 2).RowSpan = 3
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "受注No"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).ColumnSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).RowSpan = 3
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "得意先/商品"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).RowSpan = 3
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "管理番号"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 6).RowSpan = 3
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "納品日"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).RowSpan = 3
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "返却予定日"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 8).RowSpan = 3
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "全数返却日"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 9).RowSpan = 3
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "倉庫略名"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 10).RowSpan = 3
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "種別"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 11).RowSpan = 3
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "貸出数"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 12).RowSpan = 3
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "出荷済返却済"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 13).RowSpan = 3
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "受注残返却残"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 14).Value = "9999年99月"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 5).Value = "回収予定額"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 9).Value = "回収予定額"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 10).Value = "回収予定額"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 14).Value = "99"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 15).Value = "99"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(2, 0).Value = "DataNo"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(2, 12).Value = "返却済"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(2, 13).Value = "返却残"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(2, 14).Value = "月"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(2, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(2, 15).Value = "火"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(2, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.spdMain_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.Rows.Get(0).Height = 18.0!
        Me.spdMain_Sheet1.ColumnHeader.Rows.Get(1).Height = 18.0!
        Me.spdMain_Sheet1.ColumnHeader.Rows.Get(2).Height = 19.0!
        Me.spdMain_Sheet1.Columns.Get(1).Width = 41.0!
        Me.spdMain_Sheet1.Columns.Get(2).Width = 68.0!
        Me.spdMain_Sheet1.Columns.Get(3).Width = 73.0!
        Me.spdMain_Sheet1.Columns.Get(4).Width = 216.0!
        Me.spdMain_Sheet1.Columns.Get(5).Width = 136.0!
        Me.spdMain_Sheet1.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdMain_Sheet1.Columns.Get(6).Width = 84.0!
        Me.spdMain_Sheet1.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdMain_Sheet1.Columns.Get(7).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdMain_Sheet1.Columns.Get(8).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(9).Width = 84.0!
        Me.spdMain_Sheet1.Columns.Get(10).Width = 66.0!
        Me.spdMain_Sheet1.Columns.Get(12).Label = "返却済"
        Me.spdMain_Sheet1.Columns.Get(12).Width = 55.0!
        Me.spdMain_Sheet1.Columns.Get(13).Label = "返却残"
        Me.spdMain_Sheet1.Columns.Get(13).Width = 55.0!
        Me.spdMain_Sheet1.Columns.Get(14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdMain_Sheet1.Columns.Get(14).Label = "月"
        Me.spdMain_Sheet1.Columns.Get(14).Width = 35.0!
        Me.spdMain_Sheet1.Columns.Get(15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdMain_Sheet1.Columns.Get(15).Label = "火"
        Me.spdMain_Sheet1.Columns.Get(15).Width = 35.0!
        Me.spdMain_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.FilterBarHeaderStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdMain_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.FrozenColumnCount = 8
        Me.spdMain_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.MultiSelect
        Me.spdMain_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.Columns.Get(0).Width = 33.0!
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Parent = "RowHeaderDefault"
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.Rows.Default.Height = 17.0!
        Me.spdMain_Sheet1.Rows.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.MultiRange
        Me.spdMain_Sheet1.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Row
        Me.spdMain_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.SheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'XlsxReport1
        '
        '
        'GcShortcut1
        '
        '
        'lblKaisiZaiko
        '
        Me.lblKaisiZaiko.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblKaisiZaiko.Location = New System.Drawing.Point(0, 0)
        Me.lblKaisiZaiko.Name = "lblKaisiZaiko"
        Me.lblKaisiZaiko.Size = New System.Drawing.Size(1138, 22)
        Me.lblKaisiZaiko.TabIndex = 1
        Me.lblKaisiZaiko.Text = "開始在庫数"
        Me.lblKaisiZaiko.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblKaisiZaiko.Visible = False
        '
        'ResultPanel
        '
        Me.ResultPanel.Controls.Add(Me.spdMain)
        Me.ResultPanel.Controls.Add(Me.lblKaisiZaiko)
        Me.ResultPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResultPanel.Location = New System.Drawing.Point(0, 179)
        Me.ResultPanel.Name = "ResultPanel"
        Me.ResultPanel.Size = New System.Drawing.Size(1138, 307)
        Me.ResultPanel.TabIndex = 2
        '
        'RentalInquiryForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1142, 566)
        Me.Name = "RentalInquiryForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKanriNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        CType(Me.txtEndYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHaitYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.txtKikanFr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.txtKikanTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.Protect = True
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResultPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
