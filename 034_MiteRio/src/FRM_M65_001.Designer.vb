<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_M65_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txtTokskCd = New FKCommon.Ctl_GcCdBox(Me.components)
        Me.txtGenbaCd = New FKCommon.Ctl_GcCdBox(Me.components)
        Me.lblGenbaNm1 = New System.Windows.Forms.Label()
        Me.lblGenbaNm2 = New System.Windows.Forms.Label()
        Me.lblTokskNm1 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker()
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.grpKey = New System.Windows.Forms.GroupBox()
        Me.btnKakutei = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.grpMeisai = New System.Windows.Forms.GroupBox()
        Me.txtDummy = New FKCommon.Ctl_GcColorText(Me.components)
        Me.txtItiranStr = New FKCommon.Ctl_GcColorText(Me.components)
        Me.txtItiranNum = New FKCommon.Ctl_GcColorNum(Me.components)
        Me.txtItiranMstCd = New FKCommon.Ctl_GcCdBox(Me.components)
        Me.spdMeisai = New FarPoint.Win.Spread.FpSpread()
        Me.spdMeisai_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenbaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpKey.SuspendLayout()
        Me.grpMeisai.SuspendLayout()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranStr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranMstCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMeisai, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMeisai_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Size = New System.Drawing.Size(825, 42)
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
        Me.btnF8.Text = ""
        '
        'btnF10
        '
        Me.btnF10.Text = "出力"
        '
        'btnF9
        '
        Me.btnF9.Text = "コピー"
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(825, 34)
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "現場別商品単価登録"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.grpMeisai)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Controls.Add(Me.grpKey)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(825, 490)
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
        Me.txtTokskCd.Location = New System.Drawing.Point(108, 16)
        Me.txtTokskCd.MaxLength = 14
        Me.txtTokskCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTokskCd.Name = "txtTokskCd"
        Me.txtTokskCd.orgGenbaCdText = Me.txtGenbaCd
        Me.txtTokskCd.orgHinBnrCd1Text = Nothing
        Me.txtTokskCd.orgHinBnrCd2Text = Nothing
        Me.txtTokskCd.orgHinBnrCd3Text = Nothing
        Me.txtTokskCd.orgInvalidCdClear = True
        Me.txtTokskCd.orgLabelNm1 = Me.lblTokskNm1
        Me.txtTokskCd.orgLabelNm2 = Nothing
        Me.txtTokskCd.orgLabelRm = Nothing
        Me.txtTokskCd.orgNeedHinKouseihinFl = -1
        Me.txtTokskCd.orgNeedHinSyokeihiFl = -1
        Me.txtTokskCd.orgNeedKeyDownSansyo = True
        Me.txtTokskCd.orgNeedTanpinFl = -1
        Me.txtTokskCd.orgNeedValidCheck = True
        Me.txtTokskCd.orgNeedZaikoYou = False
        Me.txtTokskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskCd.orgTargetMaster = FKCommon.Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtTokskCd.orgTokskCdText = Nothing
        Me.txtTokskCd.Size = New System.Drawing.Size(128, 19)
        Me.txtTokskCd.TabIndex = 3
        Me.txtTokskCd.Text = "123456"
        '
        'txtGenbaCd
        '
        Me.txtGenbaCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtGenbaCd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtGenbaCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtGenbaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtGenbaCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtGenbaCd.Format = "Aa9#"
        Me.txtGenbaCd.HighlightText = True
        Me.txtGenbaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtGenbaCd.Location = New System.Drawing.Point(108, 38)
        Me.txtGenbaCd.MaxLength = 6
        Me.txtGenbaCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtGenbaCd.Name = "txtGenbaCd"
        Me.txtGenbaCd.orgGenbaCdText = Nothing
        Me.txtGenbaCd.orgHinBnrCd1Text = Nothing
        Me.txtGenbaCd.orgHinBnrCd2Text = Nothing
        Me.txtGenbaCd.orgHinBnrCd3Text = Nothing
        Me.txtGenbaCd.orgInvalidCdClear = True
        Me.txtGenbaCd.orgLabelNm1 = Me.lblGenbaNm1
        Me.txtGenbaCd.orgLabelNm2 = Me.lblGenbaNm2
        Me.txtGenbaCd.orgLabelRm = Nothing
        Me.txtGenbaCd.orgNeedHinKouseihinFl = -1
        Me.txtGenbaCd.orgNeedHinSyokeihiFl = -1
        Me.txtGenbaCd.orgNeedKeyDownSansyo = True
        Me.txtGenbaCd.orgNeedTanpinFl = -1
        Me.txtGenbaCd.orgNeedValidCheck = True
        Me.txtGenbaCd.orgNeedZaikoYou = False
        Me.txtGenbaCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtGenbaCd.orgTargetMaster = FKCommon.Ctl_GcCdBox.CdBoxMstType.Genba
        Me.txtGenbaCd.orgTokskCdText = Me.txtTokskCd
        Me.txtGenbaCd.Size = New System.Drawing.Size(73, 19)
        Me.txtGenbaCd.TabIndex = 4
        Me.txtGenbaCd.Text = "123456"
        '
        'lblGenbaNm1
        '
        Me.lblGenbaNm1.AutoSize = True
        Me.lblGenbaNm1.ForeColor = System.Drawing.Color.Black
        Me.lblGenbaNm1.Location = New System.Drawing.Point(187, 41)
        Me.lblGenbaNm1.Name = "lblGenbaNm1"
        Me.lblGenbaNm1.Size = New System.Drawing.Size(287, 13)
        Me.lblGenbaNm1.TabIndex = 14
        Me.lblGenbaNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblGenbaNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGenbaNm2
        '
        Me.lblGenbaNm2.AutoSize = True
        Me.lblGenbaNm2.ForeColor = System.Drawing.Color.Black
        Me.lblGenbaNm2.Location = New System.Drawing.Point(187, 60)
        Me.lblGenbaNm2.Name = "lblGenbaNm2"
        Me.lblGenbaNm2.Size = New System.Drawing.Size(287, 13)
        Me.lblGenbaNm2.TabIndex = 14
        Me.lblGenbaNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblGenbaNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTokskNm1
        '
        Me.lblTokskNm1.AutoSize = True
        Me.lblTokskNm1.ForeColor = System.Drawing.Color.Black
        Me.lblTokskNm1.Location = New System.Drawing.Point(242, 19)
        Me.lblTokskNm1.Name = "lblTokskNm1"
        Me.lblTokskNm1.Size = New System.Drawing.Size(287, 13)
        Me.lblTokskNm1.TabIndex = 14
        Me.lblTokskNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblTokskNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(13, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 19)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "得意先"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(713, 12)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 9
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'grpKey
        '
        Me.grpKey.Controls.Add(Me.btnKakutei)
        Me.grpKey.Controls.Add(Me.Label5)
        Me.grpKey.Controls.Add(Me.lblGenbaNm2)
        Me.grpKey.Controls.Add(Me.lblGenbaNm1)
        Me.grpKey.Controls.Add(Me.Label1)
        Me.grpKey.Controls.Add(Me.txtGenbaCd)
        Me.grpKey.Controls.Add(Me.lblTokskNm1)
        Me.grpKey.Controls.Add(Me.txtTokskCd)
        Me.grpKey.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpKey.Location = New System.Drawing.Point(0, 0)
        Me.grpKey.Name = "grpKey"
        Me.grpKey.Size = New System.Drawing.Size(821, 105)
        Me.grpKey.TabIndex = 2
        Me.grpKey.TabStop = False
        Me.grpKey.Text = "現場指定"
        '
        'btnKakutei
        '
        Me.btnKakutei.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnKakutei.ForeColor = System.Drawing.Color.White
        Me.btnKakutei.Location = New System.Drawing.Point(638, 75)
        Me.btnKakutei.Name = "btnKakutei"
        Me.btnKakutei.Size = New System.Drawing.Size(139, 24)
        Me.btnKakutei.TabIndex = 6
        Me.btnKakutei.Text = "単価入力へ進む"
        Me.btnKakutei.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(13, 38)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(95, 19)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "現場"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpMeisai
        '
        Me.grpMeisai.Controls.Add(Me.txtDummy)
        Me.grpMeisai.Controls.Add(Me.txtItiranStr)
        Me.grpMeisai.Controls.Add(Me.txtItiranNum)
        Me.grpMeisai.Controls.Add(Me.txtItiranMstCd)
        Me.grpMeisai.Controls.Add(Me.spdMeisai)
        Me.grpMeisai.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMeisai.Location = New System.Drawing.Point(0, 105)
        Me.grpMeisai.Name = "grpMeisai"
        Me.grpMeisai.Size = New System.Drawing.Size(821, 353)
        Me.grpMeisai.TabIndex = 3
        Me.grpMeisai.TabStop = False
        Me.grpMeisai.Text = "商品単価情報"
        '
        'txtDummy
        '
        Me.txtDummy.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtDummy.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtDummy.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDummy.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDummy.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtDummy.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtDummy.HighlightText = True
        Me.txtDummy.Location = New System.Drawing.Point(471, 87)
        Me.txtDummy.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtDummy.Name = "txtDummy"
        Me.txtDummy.Size = New System.Drawing.Size(120, 20)
        Me.txtDummy.TabIndex = 3
        Me.txtDummy.Text = "ダミー"
        Me.txtDummy.Visible = False
        '
        'txtItiranStr
        '
        Me.txtItiranStr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranStr.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtItiranStr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranStr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranStr.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtItiranStr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranStr.HighlightText = True
        Me.txtItiranStr.Location = New System.Drawing.Point(336, 87)
        Me.txtItiranStr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtItiranStr.Name = "txtItiranStr"
        Me.txtItiranStr.Size = New System.Drawing.Size(120, 20)
        Me.txtItiranStr.TabIndex = 2
        '
        'txtItiranNum
        '
        Me.txtItiranNum.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranNum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranNum.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranNum.HighlightText = True
        Me.txtItiranNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranNum.Location = New System.Drawing.Point(202, 87)
        Me.txtItiranNum.Name = "txtItiranNum"
        Me.txtItiranNum.orgDisableArrowKeys = True
        Me.txtItiranNum.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtItiranNum.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtItiranNum.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtItiranNum, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Delete}, New Object() {Me.txtItiranNum}, New String() {"SetZero"}))
        Me.txtItiranNum.Size = New System.Drawing.Size(120, 20)
        Me.txtItiranNum.Spin.AllowSpin = False
        Me.txtItiranNum.Spin.SpinOnKeys = False
        Me.txtItiranNum.TabIndex = 1
        '
        'txtItiranMstCd
        '
        Me.txtItiranMstCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranMstCd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtItiranMstCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtItiranMstCd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranMstCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranMstCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtItiranMstCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranMstCd.Format = "Aa9#"
        Me.txtItiranMstCd.HighlightText = True
        Me.txtItiranMstCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranMstCd.Location = New System.Drawing.Point(61, 87)
        Me.txtItiranMstCd.MaxLength = 14
        Me.txtItiranMstCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtItiranMstCd.Name = "txtItiranMstCd"
        Me.txtItiranMstCd.orgGenbaCdText = Nothing
        Me.txtItiranMstCd.orgHinBnrCd1Text = Nothing
        Me.txtItiranMstCd.orgHinBnrCd2Text = Nothing
        Me.txtItiranMstCd.orgHinBnrCd3Text = Nothing
        Me.txtItiranMstCd.orgInvalidCdClear = True
        Me.txtItiranMstCd.orgLabelNm1 = Nothing
        Me.txtItiranMstCd.orgLabelNm2 = Nothing
        Me.txtItiranMstCd.orgLabelRm = Nothing
        Me.txtItiranMstCd.orgNeedHinKouseihinFl = -1
        Me.txtItiranMstCd.orgNeedHinSyokeihiFl = -1
        Me.txtItiranMstCd.orgNeedKeyDownSansyo = True
        Me.txtItiranMstCd.orgNeedTanpinFl = -1
        Me.txtItiranMstCd.orgNeedValidCheck = True
        Me.txtItiranMstCd.orgNeedZaikoYou = False
        Me.txtItiranMstCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtItiranMstCd.orgTargetMaster = FKCommon.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtItiranMstCd.orgTokskCdText = Nothing
        Me.txtItiranMstCd.Size = New System.Drawing.Size(120, 20)
        Me.txtItiranMstCd.TabIndex = 0
        '
        'spdMeisai
        '
        Me.spdMeisai.AccessibleDescription = "spdMeisai, Sheet1, Row 0, Column 0"
        Me.spdMeisai.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.spdMeisai.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdMeisai.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMeisai.Location = New System.Drawing.Point(3, 16)
        Me.spdMeisai.Name = "spdMeisai"
        Me.spdMeisai.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMeisai.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMeisai_Sheet1})
        Me.spdMeisai.Size = New System.Drawing.Size(815, 334)
        Me.spdMeisai.TabIndex = 4
        Me.spdMeisai.SetViewportLeftColumn(0, 0, 4)
        Me.spdMeisai.SetActiveViewport(0, 0, -1)
        '
        'spdMeisai_Sheet1
        '
        Me.spdMeisai_Sheet1.Reset()
        Me.spdMeisai_Sheet1.SheetName = "Sheet1"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spdMeisai_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        '  Column header must be loaded before data is loaded
        Me.spdMeisai_Sheet1.ColumnCount = 490
        Me.spdMeisai_Sheet1.RowCount = 10
        Me.spdMeisai_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMeisai_Sheet1.Cells.Get(0, 2).Value = "123456789a1234"
        Me.spdMeisai_Sheet1.Cells.Get(0, 3).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMeisai_Sheet1.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spdMeisai_Sheet1.Cells.Get(0, 4).Value = "-,---,--9.---9"
        Me.spdMeisai_Sheet1.Cells.Get(0, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMeisai_Sheet1.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spdMeisai_Sheet1.Cells.Get(0, 5).Value = "-,---,--9.---9"
        Me.spdMeisai_Sheet1.Cells.Get(0, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMeisai_Sheet1.Cells.Get(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spdMeisai_Sheet1.Cells.Get(0, 6).Value = "-,---,--9.---9"
        Me.spdMeisai_Sheet1.Cells.Get(0, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMeisai_Sheet1.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spdMeisai_Sheet1.Cells.Get(0, 7).Value = "-,---,--9.---9"
        Me.spdMeisai_Sheet1.Cells.Get(0, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMeisai_Sheet1.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spdMeisai_Sheet1.Cells.Get(0, 8).Value = "-,---,--9.---9"
        Me.spdMeisai_Sheet1.Cells.Get(0, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMeisai_Sheet1.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spdMeisai_Sheet1.Cells.Get(0, 9).Value = "-,---,--9.---9"
        Me.spdMeisai_Sheet1.Cells.Get(0, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMeisai_Sheet1.ColumnFooter.Columns.Default.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMeisai_Sheet1.ColumnFooter.Rows.Default.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "削除"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "商品コード"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "品   名"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "販売単価"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "一括単価"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "日単価"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "月単価"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "基本料"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "補償料"
        Me.spdMeisai_Sheet1.ColumnHeader.Columns.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMeisai_Sheet1.ColumnHeader.Rows.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMeisai_Sheet1.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spdMeisai_Sheet1.Columns.Get(0).Locked = False
        Me.spdMeisai_Sheet1.Columns.Get(0).Width = 27.0!
        Me.spdMeisai_Sheet1.Columns.Get(1).Label = "削除"
        Me.spdMeisai_Sheet1.Columns.Get(1).Width = 49.0!
        Me.spdMeisai_Sheet1.Columns.Get(2).Label = "商品コード"
        Me.spdMeisai_Sheet1.Columns.Get(2).Width = 127.0!
        Me.spdMeisai_Sheet1.Columns.Get(3).Label = "品   名"
        Me.spdMeisai_Sheet1.Columns.Get(3).Width = 292.0!
        Me.spdMeisai_Sheet1.Columns.Get(4).Label = "販売単価"
        Me.spdMeisai_Sheet1.Columns.Get(4).Width = 100.0!
        Me.spdMeisai_Sheet1.Columns.Get(5).Label = "一括単価"
        Me.spdMeisai_Sheet1.Columns.Get(5).Width = 100.0!
        Me.spdMeisai_Sheet1.Columns.Get(6).Label = "日単価"
        Me.spdMeisai_Sheet1.Columns.Get(6).Width = 100.0!
        Me.spdMeisai_Sheet1.Columns.Get(7).Label = "月単価"
        Me.spdMeisai_Sheet1.Columns.Get(7).Width = 100.0!
        Me.spdMeisai_Sheet1.Columns.Get(8).Label = "基本料"
        Me.spdMeisai_Sheet1.Columns.Get(8).Width = 100.0!
        Me.spdMeisai_Sheet1.Columns.Get(9).Label = "補償料"
        Me.spdMeisai_Sheet1.Columns.Get(9).Width = 100.0!
        Me.spdMeisai_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMeisai_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.VisualStyles = CType(0, FarPoint.Win.VisualStyles)
        Me.spdMeisai_Sheet1.FrozenColumnCount = 4
        Me.spdMeisai_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMeisai_Sheet1.RowHeader.Columns.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMeisai_Sheet1.RowHeader.Rows.Default.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMeisai_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.SheetCornerStyle.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMeisai_Sheet1.VisualStyles = CType(2, FarPoint.Win.VisualStyles)
        Me.spdMeisai_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblSetumei)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 458)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(821, 28)
        Me.Panel1.TabIndex = 4
        '
        'lblSetumei
        '
        Me.lblSetumei.AutoSize = True
        Me.lblSetumei.Location = New System.Drawing.Point(0, 7)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(77, 13)
        Me.lblSetumei.TabIndex = 0
        Me.lblSetumei.Text = "項目説明文"
        '
        'FRM_M65_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(825, 566)
        Me.Name = "FRM_M65_001"
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenbaCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpKey.ResumeLayout(False)
        Me.grpKey.PerformLayout()
        Me.grpMeisai.ResumeLayout(False)
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranStr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranMstCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMeisai, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMeisai_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtTokskCd As Ctl_GcCdBox
    Friend WithEvents Label1 As Label
    Friend WithEvents lblTokskNm1 As Label
    Friend WithEvents bgWorkerKousin As ComponentModel.BackgroundWorker
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents grpKey As GroupBox
    Friend WithEvents grpMeisai As GroupBox
    Friend WithEvents txtItiranMstCd As Ctl_GcCdBox
    Friend WithEvents spdMeisai As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMeisai_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents txtItiranNum As Ctl_GcColorNum
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblSetumei As Label
    Friend WithEvents txtItiranStr As Ctl_GcColorText
    Friend WithEvents txtDummy As Ctl_GcColorText
    Friend WithEvents bgWorkerHyoji As ComponentModel.BackgroundWorker
    Friend WithEvents btnKakutei As Button
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Label5 As Label
    Friend WithEvents lblGenbaNm1 As Label
    Friend WithEvents txtGenbaCd As Ctl_GcCdBox
    Friend WithEvents lblGenbaNm2 As Label
End Class
