Partial Class ReturnListForm
    Inherits CommonBaseForm

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListItem1 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem1 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem2 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem2 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem3 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem3 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim NumberFormatInfo5 As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP", False)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblGotantouHukumu = New System.Windows.Forms.Label()
        Me.txtGenbaNm = New Ctl_GcColorText(Me.components)
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblSoukoRm_Henk = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtSoukoCd_Henk = New Ctl_GcCdBox(Me.components)
        Me.lblSoukoRm_Syukka = New System.Windows.Forms.Label()
        Me.txtSoukoCd_Syukka = New Ctl_GcCdBox(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.radHenkMi = New Ctl_ColorRadio()
        Me.radHenkSumi = New Ctl_ColorRadio()
        Me.txtJyuNo = New Ctl_GcColorText(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblHinRm = New System.Windows.Forms.Label()
        Me.lblTokskRm = New System.Windows.Forms.Label()
        Me.txtHinCd = New Ctl_GcCdBox(Me.components)
        Me.txtTokskCd = New Ctl_GcCdBox(Me.components)
        Me.txtHenkYmdTo = New Ctl_GcColorDate(Me.components)
        Me.txtHenkYmdFr = New Ctl_GcColorDate(Me.components)
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.chkPreview = New Ctl_ColorCheck()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboTyohyo = New Ctl_GcColorCombo(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblHenkYmdTitle = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.spdMain = New FarPoint.Win.Spread.FpSpread()
        Me.spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.spdMain_Sheet2 = New FarPoint.Win.Spread.SheetView()
        Me.spdMain_Sheet3 = New FarPoint.Win.Spread.SheetView()
        Me.XlsxReport1 = New AdvanceSoftware.VBReport.CellReport(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtGenbaNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoukoCd_Henk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoukoCd_Syukka, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.txtJyuNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHenkYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHenkYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTyohyo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Size = New System.Drawing.Size(856, 42)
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
        Me.pnlTitle.Size = New System.Drawing.Size(856, 34)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "返却一覧表"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.spdMain)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(856, 490)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblGotantouHukumu)
        Me.Panel1.Controls.Add(Me.txtGenbaNm)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.lblSoukoRm_Henk)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.txtSoukoCd_Henk)
        Me.Panel1.Controls.Add(Me.lblSoukoRm_Syukka)
        Me.Panel1.Controls.Add(Me.txtSoukoCd_Syukka)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.txtJyuNo)
        Me.Panel1.Controls.Add(Me.lblHinRm)
        Me.Panel1.Controls.Add(Me.lblTokskRm)
        Me.Panel1.Controls.Add(Me.txtHinCd)
        Me.Panel1.Controls.Add(Me.txtTokskCd)
        Me.Panel1.Controls.Add(Me.txtHenkYmdTo)
        Me.Panel1.Controls.Add(Me.txtHenkYmdFr)
        Me.Panel1.Controls.Add(Me.btnSyosai)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.chkPreview)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.cboTyohyo)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.lblHenkYmdTitle)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(852, 141)
        Me.Panel1.TabIndex = 0
        '
        'lblGotantouHukumu
        '
        Me.lblGotantouHukumu.AutoSize = True
        Me.lblGotantouHukumu.Location = New System.Drawing.Point(664, 96)
        Me.lblGotantouHukumu.Name = "lblGotantouHukumu"
        Me.lblGotantouHukumu.Size = New System.Drawing.Size(49, 13)
        Me.lblGotantouHukumu.TabIndex = 89
        Me.lblGotantouHukumu.Text = "を含む"
        '
        'txtGenbaNm
        '
        Me.txtGenbaNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtGenbaNm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtGenbaNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaNm.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtGenbaNm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtGenbaNm.HighlightText = True
        Me.txtGenbaNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGenbaNm.Location = New System.Drawing.Point(509, 93)
        Me.txtGenbaNm.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtGenbaNm.Name = "txtGenbaNm"
        Me.txtGenbaNm.Size = New System.Drawing.Size(150, 19)
        Me.txtGenbaNm.TabIndex = 9
        Me.txtGenbaNm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(664, 25)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(77, 19)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "返却倉庫"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoukoRm_Henk
        '
        Me.lblSoukoRm_Henk.AutoSize = True
        Me.lblSoukoRm_Henk.Location = New System.Drawing.Point(799, 28)
        Me.lblSoukoRm_Henk.Name = "lblSoukoRm_Henk"
        Me.lblSoukoRm_Henk.Size = New System.Drawing.Size(63, 13)
        Me.lblSoukoRm_Henk.TabIndex = 26
        Me.lblSoukoRm_Henk.Text = "倉庫略名"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(432, 25)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(77, 19)
        Me.Label15.TabIndex = 25
        Me.Label15.Text = "出庫倉庫"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSoukoCd_Henk
        '
        Me.txtSoukoCd_Henk.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSoukoCd_Henk.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtSoukoCd_Henk.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtSoukoCd_Henk.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd_Henk.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtSoukoCd_Henk.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSoukoCd_Henk.Format = "Aa9#"
        Me.txtSoukoCd_Henk.HighlightText = True
        Me.txtSoukoCd_Henk.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd_Henk.Location = New System.Drawing.Point(741, 25)
        Me.txtSoukoCd_Henk.MaxLength = 4
        Me.txtSoukoCd_Henk.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSoukoCd_Henk.Name = "txtSoukoCd_Henk"
        Me.txtSoukoCd_Henk.orgGenbaCdText = Nothing
        Me.txtSoukoCd_Henk.orgHinBnrCd1Text = Nothing
        Me.txtSoukoCd_Henk.orgHinBnrCd2Text = Nothing
        Me.txtSoukoCd_Henk.orgHinBnrCd3Text = Nothing
        Me.txtSoukoCd_Henk.orgInvalidCdClear = True
        Me.txtSoukoCd_Henk.orgLabelNm1 = Nothing
        Me.txtSoukoCd_Henk.orgLabelNm2 = Nothing
        Me.txtSoukoCd_Henk.orgLabelRm = Me.lblSoukoRm_Henk
        Me.txtSoukoCd_Henk.orgNeedHinKouseihinFl = -1
        Me.txtSoukoCd_Henk.orgNeedHinSyokeihiFl = -1
        Me.txtSoukoCd_Henk.orgNeedKeyDownSansyo = True
        Me.txtSoukoCd_Henk.orgNeedTanpinFl = -1
        Me.txtSoukoCd_Henk.orgNeedValidCheck = True
        Me.txtSoukoCd_Henk.orgNeedZaikoYou = False
        Me.txtSoukoCd_Henk.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSoukoCd_Henk.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd_Henk.orgTokskCdText = Nothing
        Me.txtSoukoCd_Henk.Size = New System.Drawing.Size(55, 19)
        Me.txtSoukoCd_Henk.TabIndex = 2
        Me.txtSoukoCd_Henk.Text = "1234"
        '
        'lblSoukoRm_Syukka
        '
        Me.lblSoukoRm_Syukka.AutoSize = True
        Me.lblSoukoRm_Syukka.Location = New System.Drawing.Point(567, 28)
        Me.lblSoukoRm_Syukka.Name = "lblSoukoRm_Syukka"
        Me.lblSoukoRm_Syukka.Size = New System.Drawing.Size(63, 13)
        Me.lblSoukoRm_Syukka.TabIndex = 26
        Me.lblSoukoRm_Syukka.Text = "倉庫略名"
        '
        'txtSoukoCd_Syukka
        '
        Me.txtSoukoCd_Syukka.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSoukoCd_Syukka.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtSoukoCd_Syukka.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtSoukoCd_Syukka.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd_Syukka.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtSoukoCd_Syukka.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSoukoCd_Syukka.Format = "Aa9#"
        Me.txtSoukoCd_Syukka.HighlightText = True
        Me.txtSoukoCd_Syukka.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd_Syukka.Location = New System.Drawing.Point(509, 25)
        Me.txtSoukoCd_Syukka.MaxLength = 4
        Me.txtSoukoCd_Syukka.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSoukoCd_Syukka.Name = "txtSoukoCd_Syukka"
        Me.txtSoukoCd_Syukka.orgGenbaCdText = Nothing
        Me.txtSoukoCd_Syukka.orgHinBnrCd1Text = Nothing
        Me.txtSoukoCd_Syukka.orgHinBnrCd2Text = Nothing
        Me.txtSoukoCd_Syukka.orgHinBnrCd3Text = Nothing
        Me.txtSoukoCd_Syukka.orgInvalidCdClear = True
        Me.txtSoukoCd_Syukka.orgLabelNm1 = Nothing
        Me.txtSoukoCd_Syukka.orgLabelNm2 = Nothing
        Me.txtSoukoCd_Syukka.orgLabelRm = Me.lblSoukoRm_Syukka
        Me.txtSoukoCd_Syukka.orgNeedHinKouseihinFl = -1
        Me.txtSoukoCd_Syukka.orgNeedHinSyokeihiFl = -1
        Me.txtSoukoCd_Syukka.orgNeedKeyDownSansyo = True
        Me.txtSoukoCd_Syukka.orgNeedTanpinFl = -1
        Me.txtSoukoCd_Syukka.orgNeedValidCheck = True
        Me.txtSoukoCd_Syukka.orgNeedZaikoYou = False
        Me.txtSoukoCd_Syukka.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSoukoCd_Syukka.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd_Syukka.orgTokskCdText = Nothing
        Me.txtSoukoCd_Syukka.Size = New System.Drawing.Size(55, 19)
        Me.txtSoukoCd_Syukka.TabIndex = 1
        Me.txtSoukoCd_Syukka.Text = "1234"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(432, 93)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 19)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "現場"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.radHenkMi)
        Me.Panel2.Controls.Add(Me.radHenkSumi)
        Me.Panel2.Location = New System.Drawing.Point(114, 26)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(188, 19)
        Me.Panel2.TabIndex = 0
        '
        'radHenkMi
        '
        Me.radHenkMi.AutoSize = True
        Me.radHenkMi.Location = New System.Drawing.Point(86, 1)
        Me.radHenkMi.Name = "radHenkMi"
        Me.radHenkMi.Size = New System.Drawing.Size(67, 17)
        Me.radHenkMi.TabIndex = 1
        Me.radHenkMi.TabStop = True
        Me.radHenkMi.Text = "未返却"
        Me.radHenkMi.UseVisualStyleBackColor = True
        '
        'radHenkSumi
        '
        Me.radHenkSumi.AutoSize = True
        Me.radHenkSumi.Location = New System.Drawing.Point(5, 1)
        Me.radHenkSumi.Name = "radHenkSumi"
        Me.radHenkSumi.Size = New System.Drawing.Size(67, 17)
        Me.radHenkSumi.TabIndex = 0
        Me.radHenkSumi.TabStop = True
        Me.radHenkSumi.Text = "返却済"
        Me.radHenkSumi.UseVisualStyleBackColor = True
        '
        'txtJyuNo
        '
        Me.txtJyuNo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJyuNo.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtJyuNo.AllowSpace = CType(1, GrapeCity.Win.Editors.AllowSpace)
        Me.txtJyuNo.BackColor = System.Drawing.Color.White
        Me.txtJyuNo.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.txtJyuNo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtJyuNo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJyuNo.ForeColor = System.Drawing.Color.Black
        Me.txtJyuNo.Format = "9"
        Me.txtJyuNo.HighlightText = True
        Me.txtJyuNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJyuNo.Location = New System.Drawing.Point(509, 47)
        Me.txtJyuNo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtJyuNo.Name = "txtJyuNo"
        Me.txtJyuNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtJyuNo.Size = New System.Drawing.Size(99, 19)
        Me.txtJyuNo.TabIndex = 4
        Me.txtJyuNo.Text = "123456789"
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'lblHinRm
        '
        Me.lblHinRm.AutoSize = True
        Me.lblHinRm.Location = New System.Drawing.Point(641, 72)
        Me.lblHinRm.Name = "lblHinRm"
        Me.lblHinRm.Size = New System.Drawing.Size(147, 13)
        Me.lblHinRm.TabIndex = 18
        Me.lblHinRm.Text = "商品略名ＱＫＫＫＫＱ"
        '
        'lblTokskRm
        '
        Me.lblTokskRm.AutoSize = True
        Me.lblTokskRm.Location = New System.Drawing.Point(245, 96)
        Me.lblTokskRm.Name = "lblTokskRm"
        Me.lblTokskRm.Size = New System.Drawing.Size(147, 13)
        Me.lblTokskRm.TabIndex = 18
        Me.lblTokskRm.Text = "得意先略名ＫＫＫＫＱ"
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
        Me.txtHinCd.Location = New System.Drawing.Point(509, 69)
        Me.txtHinCd.MaxLength = C_DSN_COLS_MI
        Me.txtHinCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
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
        Me.txtHinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.orgTokskCdText = Nothing
        Me.txtHinCd.Size = New System.Drawing.Size(126, 19)
        Me.txtHinCd.TabIndex = 7
        Me.txtHinCd.Text = "12345678901234"
        '
        'txtTokskCd
        '
        Me.txtTokskCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTokskCd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtTokskCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTokskCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokskCd.Format = "Aa9#"
        Me.txtTokskCd.HighlightText = True
        Me.txtTokskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCd.Location = New System.Drawing.Point(114, 93)
        Me.txtTokskCd.MaxLength = C_DSN_COLS_MI
        Me.txtTokskCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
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
        Me.txtTokskCd.TabIndex = 8
        Me.txtTokskCd.Text = "123456"
        '
        'txtHenkYmdTo
        '
        Me.txtHenkYmdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHenkYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHenkYmdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHenkYmdTo.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtHenkYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHenkYmdTo.Location = New System.Drawing.Point(244, 70)
        Me.txtHenkYmdTo.Name = "txtHenkYmdTo"
        Me.txtHenkYmdTo.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtHenkYmdTo.orgMaxValue = "9999/12/31"
        Me.txtHenkYmdTo.orgMinValue = "0001/01/01"
        Me.txtHenkYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHenkYmdTo.Size = New System.Drawing.Size(99, 19)
        Me.txtHenkYmdTo.TabIndex = 6
        Me.txtHenkYmdTo.Value = New Date(2010, 6, 29, 18, 18, 43, 0)
        '
        'txtHenkYmdFr
        '
        Me.txtHenkYmdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHenkYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHenkYmdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHenkYmdFr.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtHenkYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHenkYmdFr.Location = New System.Drawing.Point(114, 70)
        Me.txtHenkYmdFr.Name = "txtHenkYmdFr"
        Me.txtHenkYmdFr.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtHenkYmdFr.orgMaxValue = "9999/12/31"
        Me.txtHenkYmdFr.orgMinValue = "0001/01/01"
        Me.txtHenkYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHenkYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtHenkYmdFr.TabIndex = 5
        Me.txtHenkYmdFr.Value = New Date(2010, 6, 29, 18, 18, 43, 0)
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(677, 112)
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
        Me.btnSearch.Location = New System.Drawing.Point(571, 112)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 11
        Me.btnSearch.Text = "集計(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = True
        Me.chkPreview.Location = New System.Drawing.Point(40, 118)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(152, 17)
        Me.chkPreview.TabIndex = 10
        Me.chkPreview.Text = "印刷プレビューあり"
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(219, 73)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "～"
        '
        'cboTyohyo
        '
        Me.cboTyohyo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboTyohyo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTyohyo.DropDown.AllowResize = False
        Me.cboTyohyo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTyohyo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboTyohyo.ImeMode = System.Windows.Forms.ImeMode.Off
        SubItem1.Value = "返却日・得意先・商品順"
        ListItem1.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem1})
        SubItem2.Value = "得意先・商品・返却日順"
        ListItem2.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem2})
        SubItem3.Value = "商品・返却日・得意先順"
        ListItem3.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem3})
        Me.cboTyohyo.Items.AddRange(New GrapeCity.Win.Editors.ListItem() {ListItem1, ListItem2, ListItem3})
        Me.cboTyohyo.ListHeaderPane.Visible = False
        Me.cboTyohyo.Location = New System.Drawing.Point(114, 48)
        Me.cboTyohyo.Name = "cboTyohyo"
        Me.cboTyohyo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTyohyo.Size = New System.Drawing.Size(229, 19)
        Me.cboTyohyo.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(37, 93)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 19)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "得意先"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(432, 69)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 19)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "商品"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(432, 47)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 19)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "受注No"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHenkYmdTitle
        '
        Me.lblHenkYmdTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHenkYmdTitle.Location = New System.Drawing.Point(37, 70)
        Me.lblHenkYmdTitle.Name = "lblHenkYmdTitle"
        Me.lblHenkYmdTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblHenkYmdTitle.TabIndex = 0
        Me.lblHenkYmdTitle.Text = "返却日"
        Me.lblHenkYmdTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(37, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 19)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "帳票種別"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(37, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 19)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "帳票種別"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "出力条件"
        '
        'spdMain
        '
        Me.spdMain.AccessibleDescription = "spdMain, Hin, Row 0, Column 0"
        Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMain.Location = New System.Drawing.Point(0, 141)
        Me.spdMain.Name = "spdMain"
        Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet1, Me.spdMain_Sheet2, Me.spdMain_Sheet3})
        Me.spdMain.Size = New System.Drawing.Size(852, 345)
        Me.spdMain.TabIndex = 0
        Me.spdMain.ActiveSheetIndex = 2
        Me.spdMain.SetViewportLeftColumn(0, 0, 11)
        Me.spdMain.SetViewportLeftColumn(1, 0, 9)
        Me.spdMain.SetViewportLeftColumn(2, 0, 7)
        Me.spdMain.SetActiveViewport(2, 0, -1)
        '
        'spdMain_Sheet1
        '
        Me.spdMain_Sheet1.Reset()
        Me.spdMain_Sheet1.SheetName = "HenkYmd"
        '注意！！この行より上のコード形状を変更しないでください。
        '注意！！テンプレートを使い編集してください。
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet1.ColumnCount = 23
        Me.spdMain_Sheet1.RowCount = 2
        Me.spdMain_Sheet1.ActiveColumnIndex = C_DSN_COLS_MI
        Me.spdMain_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet1.Cells.Get(0, 5).Value = "9999/99/99"
        Me.spdMain_Sheet1.Cells.Get(0, 6).Value = "99:99"
        Me.spdMain_Sheet1.Cells.Get(0, 7).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 8).Value = "ＫＫ"
        Me.spdMain_Sheet1.Cells.Get(0, 9).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 10).Value = "9999/99/99"
        Me.spdMain_Sheet1.Cells.Get(0, 11).Value = "9999/99/99"
        Me.spdMain_Sheet1.Cells.Get(0, 12).Value = "ＫＫＫＫ"
        Me.spdMain_Sheet1.Cells.Get(0, 13).ParseFormatInfo = CType(NumberFormatInfo5.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 13).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 13).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 13).Value = 999999
        Me.spdMain_Sheet1.Cells.Get(0, C_DSN_COLS_MI).ParseFormatInfo = CType(NumberFormatInfo5.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, C_DSN_COLS_MI).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, C_DSN_COLS_MI).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, C_DSN_COLS_MI).Value = 999999
        Me.spdMain_Sheet1.Cells.Get(0, C_DSN_COLS_SUMI).Value = "XXXXQXXXXQXXXX"
        Me.spdMain_Sheet1.Cells.Get(0, 16).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet1.Cells.Get(0, 17).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet1.Cells.Get(0, 18).Value = "XXXXQXXXXQXXX"
        Me.spdMain_Sheet1.Cells.Get(0, 19).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet1.Cells.Get(0, 20).Value = "XXXXQXXXXQXXX"
        Me.spdMain_Sheet1.Cells.Get(0, 21).Value = "99999999X"
        Me.spdMain_Sheet1.Cells.Get(0, 22).Value = "99999999X"
        Me.spdMain_Sheet1.ColumnFooter.Columns.Default.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.ColumnFooter.Rows.Default.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "JDATA_NO"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "JMEI_SEQ"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "URI_DATA_NO"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "SYUKKA_NO"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "HENK_YMD"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "返却日"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "時刻"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "返却数"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "返区"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "返却残"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "開始日"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "終了日"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "種別"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "出庫時距離"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, C_DSN_COLS_MI).Value = "入庫時距離"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, C_DSN_COLS_SUMI).Value = "得意先ｺｰﾄﾞ"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 16).Value = "得意先略名"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 17).Value = "現場名"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 18).Value = "商品コード"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 19).Value = "品名"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 20).Value = "単品管理番号"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 21).Value = "受注No"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 22).Value = "売上伝票No"
        Me.spdMain_Sheet1.ColumnHeader.Columns.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.ColumnHeader.Rows.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spdMain_Sheet1.Columns.Get(5).Label = "返却日"
        Me.spdMain_Sheet1.Columns.Get(5).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(6).Label = "時刻"
        Me.spdMain_Sheet1.Columns.Get(6).Width = 47.0!
        Me.spdMain_Sheet1.Columns.Get(7).Label = "返却数"
        Me.spdMain_Sheet1.Columns.Get(7).Width = 50.0!
        Me.spdMain_Sheet1.Columns.Get(8).Label = "返区"
        Me.spdMain_Sheet1.Columns.Get(8).Width = 46.0!
        Me.spdMain_Sheet1.Columns.Get(9).Label = "返却残"
        Me.spdMain_Sheet1.Columns.Get(9).Width = 50.0!
        Me.spdMain_Sheet1.Columns.Get(10).Label = "開始日"
        Me.spdMain_Sheet1.Columns.Get(10).Width = 87.0!
        Me.spdMain_Sheet1.Columns.Get(11).Label = "終了日"
        Me.spdMain_Sheet1.Columns.Get(11).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(12).Label = "種別"
        Me.spdMain_Sheet1.Columns.Get(12).Width = 67.0!
        Me.spdMain_Sheet1.Columns.Get(13).Label = "出庫時距離"
        Me.spdMain_Sheet1.Columns.Get(13).Width = 74.0!
        Me.spdMain_Sheet1.Columns.Get(C_DSN_COLS_MI).Label = "入庫時距離"
        Me.spdMain_Sheet1.Columns.Get(C_DSN_COLS_MI).Width = 74.0!
        Me.spdMain_Sheet1.Columns.Get(C_DSN_COLS_SUMI).Label = "得意先ｺｰﾄﾞ"
        Me.spdMain_Sheet1.Columns.Get(C_DSN_COLS_SUMI).Width = 102.0!
        Me.spdMain_Sheet1.Columns.Get(16).Label = "得意先略名"
        Me.spdMain_Sheet1.Columns.Get(16).Width = 152.0!
        Me.spdMain_Sheet1.Columns.Get(17).Label = "現場名"
        Me.spdMain_Sheet1.Columns.Get(17).Width = 280.0!
        Me.spdMain_Sheet1.Columns.Get(18).Label = "商品コード"
        Me.spdMain_Sheet1.Columns.Get(18).Width = 92.0!
        Me.spdMain_Sheet1.Columns.Get(19).Label = "品名"
        Me.spdMain_Sheet1.Columns.Get(19).Width = 195.0!
        Me.spdMain_Sheet1.Columns.Get(20).Label = "単品管理番号"
        Me.spdMain_Sheet1.Columns.Get(20).Width = 119.0!
        Me.spdMain_Sheet1.Columns.Get(21).Label = "受注No"
        Me.spdMain_Sheet1.Columns.Get(21).Width = 75.0!
        Me.spdMain_Sheet1.Columns.Get(22).Label = "売上伝票No"
        Me.spdMain_Sheet1.Columns.Get(22).Width = 75.0!
        Me.spdMain_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Sheet1.FilterBarHeaderStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.FrozenColumnCount = 8
        Me.spdMain_Sheet1.FrozenTrailingRowCount = 1
        Me.spdMain_Sheet1.Protect = True
        Me.spdMain_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet1.RowHeader.Columns.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.RowHeader.Rows.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.Rows.Default.Height = 19.0!
        Me.spdMain_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.SheetCornerStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'spdMain_Sheet2
        '
        Me.spdMain_Sheet2.Reset()
        Me.spdMain_Sheet2.SheetName = "Toksk"
        '注意！！この行より上のコード形状を変更しないでください。
        '注意！！テンプレートを使い編集してください。
        Me.spdMain_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet2.ColumnCount = 23
        Me.spdMain_Sheet2.RowCount = 2
        Me.spdMain_Sheet2.ActiveColumnIndex = 18
        Me.spdMain_Sheet2.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet2.Cells.Get(0, 5).Value = "XXXXQXXXXQXXX"
        Me.spdMain_Sheet2.Cells.Get(0, 6).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet2.Cells.Get(0, 7).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet2.Cells.Get(0, 8).Value = "9999/99/99"
        Me.spdMain_Sheet2.Cells.Get(0, 9).Value = "99:99"
        Me.spdMain_Sheet2.Cells.Get(0, 10).Value = "XXXXQXXXXQXXX"
        Me.spdMain_Sheet2.Cells.Get(0, 11).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet2.Cells.Get(0, 12).Value = "XXXXQXXXXQXXX"
        Me.spdMain_Sheet2.Cells.Get(0, 13).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, C_DSN_COLS_MI).Value = "ＫＫ"
        Me.spdMain_Sheet2.Cells.Get(0, C_DSN_COLS_SUMI).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 16).Value = "9999/99/99"
        Me.spdMain_Sheet2.Cells.Get(0, 17).Value = "9999/99/99"
        Me.spdMain_Sheet2.Cells.Get(0, 18).Value = "ＫＫＫＫ"
        Me.spdMain_Sheet2.Cells.Get(0, 19).ParseFormatInfo = CType(NumberFormatInfo5.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 19).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 19).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 19).Value = 999999
        Me.spdMain_Sheet2.Cells.Get(0, 20).ParseFormatInfo = CType(NumberFormatInfo5.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 20).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 20).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 20).Value = 99999
        Me.spdMain_Sheet2.Cells.Get(0, 21).Value = "99999999X"
        Me.spdMain_Sheet2.Cells.Get(0, 22).Value = "99999999X"
        Me.spdMain_Sheet2.ColumnFooter.Columns.Default.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet2.ColumnFooter.Rows.Default.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 0).Value = "JDATA_NO"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 1).Value = "JMEI_SEQ"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 2).Value = "URI_DATA_NO"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 3).Value = "SYUKKA_NO"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 4).Value = "HENK_YMD"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 5).Value = "得意先ｺｰﾄﾞ"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 6).Value = "得意先略名"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 7).Value = "現場名"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 8).Value = "返却日"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 9).Value = "時刻"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 10).Value = "商品コード"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 11).Value = "品名"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 12).Value = "単品管理番号"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 13).Value = "返却数"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, C_DSN_COLS_MI).Value = "返区"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, C_DSN_COLS_SUMI).Value = "返却残"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 16).Value = "開始日"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 17).Value = "終了日"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 18).Value = "種別"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 19).Value = "出庫時距離"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 20).Value = "入庫時距離"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 21).Value = "受注No"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 22).Value = "売上伝票No"
        Me.spdMain_Sheet2.ColumnHeader.Columns.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet2.ColumnHeader.Rows.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet2.ColumnHeader.Rows.Get(0).Height = 19.0!
        Me.spdMain_Sheet2.Columns.Get(5).Label = "得意先ｺｰﾄﾞ"
        Me.spdMain_Sheet2.Columns.Get(5).Width = 102.0!
        Me.spdMain_Sheet2.Columns.Get(6).Label = "得意先略名"
        Me.spdMain_Sheet2.Columns.Get(6).Width = 152.0!
        Me.spdMain_Sheet2.Columns.Get(7).Label = "現場名"
        Me.spdMain_Sheet2.Columns.Get(7).Width = 280.0!
        Me.spdMain_Sheet2.Columns.Get(8).Label = "返却日"
        Me.spdMain_Sheet2.Columns.Get(8).Width = 80.0!
        Me.spdMain_Sheet2.Columns.Get(9).Label = "時刻"
        Me.spdMain_Sheet2.Columns.Get(9).Width = 47.0!
        Me.spdMain_Sheet2.Columns.Get(10).Label = "商品コード"
        Me.spdMain_Sheet2.Columns.Get(10).Width = 92.0!
        Me.spdMain_Sheet2.Columns.Get(11).Label = "品名"
        Me.spdMain_Sheet2.Columns.Get(11).Width = 195.0!
        Me.spdMain_Sheet2.Columns.Get(12).Label = "単品管理番号"
        Me.spdMain_Sheet2.Columns.Get(12).Width = 119.0!
        Me.spdMain_Sheet2.Columns.Get(13).Label = "返却数"
        Me.spdMain_Sheet2.Columns.Get(13).Width = 50.0!
        Me.spdMain_Sheet2.Columns.Get(C_DSN_COLS_MI).Label = "返区"
        Me.spdMain_Sheet2.Columns.Get(C_DSN_COLS_MI).Width = 46.0!
        Me.spdMain_Sheet2.Columns.Get(C_DSN_COLS_SUMI).Label = "返却残"
        Me.spdMain_Sheet2.Columns.Get(C_DSN_COLS_SUMI).Width = 50.0!
        Me.spdMain_Sheet2.Columns.Get(16).Label = "開始日"
        Me.spdMain_Sheet2.Columns.Get(16).Width = 80.0!
        Me.spdMain_Sheet2.Columns.Get(17).Label = "終了日"
        Me.spdMain_Sheet2.Columns.Get(17).Width = 80.0!
        Me.spdMain_Sheet2.Columns.Get(18).Label = "種別"
        Me.spdMain_Sheet2.Columns.Get(18).Width = 67.0!
        Me.spdMain_Sheet2.Columns.Get(19).Label = "出庫時距離"
        Me.spdMain_Sheet2.Columns.Get(19).Width = 74.0!
        Me.spdMain_Sheet2.Columns.Get(20).Label = "入庫時距離"
        Me.spdMain_Sheet2.Columns.Get(20).Width = 74.0!
        Me.spdMain_Sheet2.Columns.Get(21).Label = "受注No"
        Me.spdMain_Sheet2.Columns.Get(21).Width = 75.0!
        Me.spdMain_Sheet2.Columns.Get(22).Label = "売上伝票No"
        Me.spdMain_Sheet2.Columns.Get(22).Width = 75.0!
        Me.spdMain_Sheet2.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet2.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet2.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet2.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Sheet2.FilterBarHeaderStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet2.FrozenColumnCount = 7
        Me.spdMain_Sheet2.FrozenTrailingRowCount = 1
        Me.spdMain_Sheet2.Protect = True
        Me.spdMain_Sheet2.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet2.RowHeader.Columns.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet2.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet2.RowHeader.Rows.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet2.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet2.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet2.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.SheetCornerStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet2.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'spdMain_Sheet3
        '
        Me.spdMain_Sheet3.Reset()
        Me.spdMain_Sheet3.SheetName = "Hin"
        '注意！！この行より上のコード形状を変更しないでください。
        '注意！！テンプレートを使い編集してください。
        Me.spdMain_Sheet3.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet3.ColumnCount = 23
        Me.spdMain_Sheet3.RowCount = 2
        Me.spdMain_Sheet3.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet3.Cells.Get(0, 5).Value = "XXXXQXXXXQXXX"
        Me.spdMain_Sheet3.Cells.Get(0, 6).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet3.Cells.Get(0, 7).Value = "XXXXQXXXXQXXX"
        Me.spdMain_Sheet3.Cells.Get(0, 8).Value = "9999/99/99"
        Me.spdMain_Sheet3.Cells.Get(0, 9).Value = "99:99"
        Me.spdMain_Sheet3.Cells.Get(0, 10).Value = CType(99999999999, Long)
        Me.spdMain_Sheet3.Cells.Get(0, 11).Value = "ＫＫ"
        Me.spdMain_Sheet3.Cells.Get(0, 12).Value = CType(99999999999, Long)
        Me.spdMain_Sheet3.Cells.Get(0, 13).Value = "9999/99/99"
        Me.spdMain_Sheet3.Cells.Get(0, C_DSN_COLS_MI).Value = "9999/99/99"
        Me.spdMain_Sheet3.Cells.Get(0, C_DSN_COLS_SUMI).Value = "ＫＫＫＫ"
        Me.spdMain_Sheet3.Cells.Get(0, 16).ParseFormatInfo = CType(NumberFormatInfo5.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet3.Cells.Get(0, 16).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet3.Cells.Get(0, 16).ParseFormatString = "n"
        Me.spdMain_Sheet3.Cells.Get(0, 16).Value = 999999
        Me.spdMain_Sheet3.Cells.Get(0, 17).ParseFormatInfo = CType(NumberFormatInfo5.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet3.Cells.Get(0, 17).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet3.Cells.Get(0, 17).ParseFormatString = "n"
        Me.spdMain_Sheet3.Cells.Get(0, 17).Value = 999999
        Me.spdMain_Sheet3.Cells.Get(0, 18).Value = "XXXXQXXXXQXXX"
        Me.spdMain_Sheet3.Cells.Get(0, 19).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet3.Cells.Get(0, 20).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet3.Cells.Get(0, 21).Value = "99999999X"
        Me.spdMain_Sheet3.Cells.Get(0, 22).Value = "99999999X"
        Me.spdMain_Sheet3.ColumnFooter.Columns.Default.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet3.ColumnFooter.Rows.Default.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 0).Value = "JDATA_NO"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 1).Value = "JMEI_SEQ"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 2).Value = "URI_DATA_NO"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 3).Value = "SYUKKA_NO"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 4).Value = "HENK_YMD"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 5).Value = "商品コード"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 6).Value = "品名"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 7).Value = "単品管理番号"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 8).Value = "返却日"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 9).Value = "時刻"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 10).Value = "返却数"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 11).Value = "返区"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 12).Value = "返却残"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 13).Value = "開始日"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, C_DSN_COLS_MI).Value = "終了日"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, C_DSN_COLS_SUMI).Value = "種別"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 16).Value = "出庫時距離"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 17).Value = "入庫時距離"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 18).Value = "得意先ｺｰﾄﾞ"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 19).Value = "得意先略名"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 20).Value = "現場名"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 21).Value = "受注No"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 22).Value = "売上伝票No"
        Me.spdMain_Sheet3.ColumnHeader.Columns.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet3.ColumnHeader.Rows.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet3.ColumnHeader.Rows.Get(0).Height = 19.0!
        Me.spdMain_Sheet3.Columns.Get(5).Label = "商品コード"
        Me.spdMain_Sheet3.Columns.Get(5).Width = 92.0!
        Me.spdMain_Sheet3.Columns.Get(6).Label = "品名"
        Me.spdMain_Sheet3.Columns.Get(6).Width = 195.0!
        Me.spdMain_Sheet3.Columns.Get(7).Label = "単品管理番号"
        Me.spdMain_Sheet3.Columns.Get(7).Width = 119.0!
        Me.spdMain_Sheet3.Columns.Get(8).Label = "返却日"
        Me.spdMain_Sheet3.Columns.Get(8).Width = 80.0!
        Me.spdMain_Sheet3.Columns.Get(9).Label = "時刻"
        Me.spdMain_Sheet3.Columns.Get(9).Width = 47.0!
        Me.spdMain_Sheet3.Columns.Get(10).Label = "返却数"
        Me.spdMain_Sheet3.Columns.Get(10).Width = 50.0!
        Me.spdMain_Sheet3.Columns.Get(11).Label = "返区"
        Me.spdMain_Sheet3.Columns.Get(11).Width = 46.0!
        Me.spdMain_Sheet3.Columns.Get(12).Label = "返却残"
        Me.spdMain_Sheet3.Columns.Get(12).Width = 50.0!
        Me.spdMain_Sheet3.Columns.Get(13).Label = "開始日"
        Me.spdMain_Sheet3.Columns.Get(13).Width = 80.0!
        Me.spdMain_Sheet3.Columns.Get(C_DSN_COLS_MI).Label = "終了日"
        Me.spdMain_Sheet3.Columns.Get(C_DSN_COLS_MI).Width = 80.0!
        Me.spdMain_Sheet3.Columns.Get(C_DSN_COLS_SUMI).Label = "種別"
        Me.spdMain_Sheet3.Columns.Get(C_DSN_COLS_SUMI).Width = 67.0!
        Me.spdMain_Sheet3.Columns.Get(16).Label = "出庫時距離"
        Me.spdMain_Sheet3.Columns.Get(16).Width = 74.0!
        Me.spdMain_Sheet3.Columns.Get(17).Label = "入庫時距離"
        Me.spdMain_Sheet3.Columns.Get(17).Width = 74.0!
        Me.spdMain_Sheet3.Columns.Get(18).Label = "得意先ｺｰﾄﾞ"
        Me.spdMain_Sheet3.Columns.Get(18).Width = 102.0!
        Me.spdMain_Sheet3.Columns.Get(19).Label = "得意先略名"
        Me.spdMain_Sheet3.Columns.Get(19).Width = 137.0!
        Me.spdMain_Sheet3.Columns.Get(20).Label = "現場名"
        Me.spdMain_Sheet3.Columns.Get(20).Width = 280.0!
        Me.spdMain_Sheet3.Columns.Get(21).Label = "受注No"
        Me.spdMain_Sheet3.Columns.Get(21).Width = 75.0!
        Me.spdMain_Sheet3.Columns.Get(22).Label = "売上伝票No"
        Me.spdMain_Sheet3.Columns.Get(22).Width = 75.0!
        Me.spdMain_Sheet3.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet3.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet3.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet3.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet3.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Sheet3.FilterBarHeaderStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet3.FrozenColumnCount = 7
        Me.spdMain_Sheet3.FrozenTrailingRowCount = 1
        Me.spdMain_Sheet3.Protect = True
        Me.spdMain_Sheet3.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet3.RowHeader.Columns.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.Parent = "RowHeaderDefault"
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet3.RowHeader.Rows.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet3.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet3.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet3.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet3.SheetCornerStyle.Parent = "CornerDefault"
        Me.spdMain_Sheet3.SheetCornerStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMain_Sheet3.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'XlsxReport1
        '
        Me.XlsxReport1.TemporaryPath = Nothing
        '
        'ReturnListForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(856, 566)
        Me.Name = "FRM_LU05_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtGenbaNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoukoCd_Henk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoukoCd_Syukka, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.txtJyuNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHenkYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHenkYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTyohyo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
