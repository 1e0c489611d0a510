<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeliverySlipSettingsForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DeliverySlipSettingsForm))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.grpJoken2 = New System.Windows.Forms.GroupBox()
        Me.txtTantoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTantoNm = New System.Windows.Forms.Label()
        Me.txtJyuNoTo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtTekiyo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblShohinNm = New System.Windows.Forms.Label()
        Me.lblInputNm = New System.Windows.Forms.Label()
        Me.txtTokskTno = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtJyuNoFr = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTyuNo = New System.Windows.Forms.Label()
        Me.txtBukaCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblBukaNm = New System.Windows.Forms.Label()
        Me.lblNoUsed05 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblKenMei = New System.Windows.Forms.Label()
        Me.lblTanto = New System.Windows.Forms.Label()
        Me.lblBuka = New System.Windows.Forms.Label()
        Me.txtKenmei = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHinNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTekiyo = New System.Windows.Forms.Label()
        Me.lblNoUsed06 = New System.Windows.Forms.Label()
        Me.lblNoUsed07 = New System.Windows.Forms.Label()
        Me.txtInpman = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblShohin = New System.Windows.Forms.Label()
        Me.txtBikou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinNm = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblNoUsed08 = New System.Windows.Forms.Label()
        Me.lblBiko = New System.Windows.Forms.Label()
        Me.lblInput = New System.Windows.Forms.Label()
        Me.grpJoken4 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboPrinter_2ren = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboPrinter_Seikyu = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboPrinter_NouhinHikae = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cboPrinter_Nouhin = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.grpJoken3 = New System.Windows.Forms.GroupBox()
        Me.chkSokudenPreviewOn = New MiteRio.Ctl_ColorCheck()
        Me.chkSortTokskCd = New MiteRio.Ctl_ColorCheck()
        Me.grpJoken1 = New System.Windows.Forms.GroupBox()
        Me.PanelKyoyu = New System.Windows.Forms.Panel()
        Me.chkWrOn_Seikyu_Sd = New MiteRio.Ctl_ColorCheck()
        Me.chkWrOn_NouhinHikae_Sd = New MiteRio.Ctl_ColorCheck()
        Me.chkWrOn_Nouhin_Sd = New MiteRio.Ctl_ColorCheck()
        Me.chkWrOn_2ren_Sd = New MiteRio.Ctl_ColorCheck()
        Me.lblWebReport_Sd = New System.Windows.Forms.Label()
        Me.chkWrOn_Seikyu = New MiteRio.Ctl_ColorCheck()
        Me.chkWrOn_NouhinHikae = New MiteRio.Ctl_ColorCheck()
        Me.chkWrOn_Nouhin = New MiteRio.Ctl_ColorCheck()
        Me.chkWrOn_2ren = New MiteRio.Ctl_ColorCheck()
        Me.lblWebReport = New System.Windows.Forms.Label()
        Me.chkInjiTaxInvoiceNo = New MiteRio.Ctl_ColorCheck()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.chkInjiKubunKisai = New MiteRio.Ctl_ColorCheck()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.radTankaDecInjiNasi = New MiteRio.Ctl_ColorRadio()
        Me.radTankaDecInjiSpace = New MiteRio.Ctl_ColorRadio()
        Me.radTankaDecInjiZero = New MiteRio.Ctl_ColorRadio()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.radSurDecInjiNasi = New MiteRio.Ctl_ColorRadio()
        Me.radSurDecInjiSpace = New MiteRio.Ctl_ColorRadio()
        Me.radSurDecInjiZero = New MiteRio.Ctl_ColorRadio()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnKyouyu = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grpJoken2.SuspendLayout()
        CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTekiyo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskTno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken4.SuspendLayout()
        CType(Me.cboPrinter_2ren, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrinter_Seikyu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrinter_NouhinHikae, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrinter_Nouhin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken3.SuspendLayout()
        Me.grpJoken1.SuspendLayout()
        Me.PanelKyoyu.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(621, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(516, 2)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK(F5)"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'grpJoken2
        '
        Me.grpJoken2.Controls.Add(Me.txtTantoCd)
        Me.grpJoken2.Controls.Add(Me.txtJyuNoTo)
        Me.grpJoken2.Controls.Add(Me.txtTekiyo)
        Me.grpJoken2.Controls.Add(Me.txtHinCd)
        Me.grpJoken2.Controls.Add(Me.lblInputNm)
        Me.grpJoken2.Controls.Add(Me.txtTokskTno)
        Me.grpJoken2.Controls.Add(Me.txtJyuNoFr)
        Me.grpJoken2.Controls.Add(Me.lblTyuNo)
        Me.grpJoken2.Controls.Add(Me.txtBukaCd)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed05)
        Me.grpJoken2.Controls.Add(Me.lblShohinNm)
        Me.grpJoken2.Controls.Add(Me.Label4)
        Me.grpJoken2.Controls.Add(Me.lblKenMei)
        Me.grpJoken2.Controls.Add(Me.lblTanto)
        Me.grpJoken2.Controls.Add(Me.lblBuka)
        Me.grpJoken2.Controls.Add(Me.lblTantoNm)
        Me.grpJoken2.Controls.Add(Me.txtKenmei)
        Me.grpJoken2.Controls.Add(Me.txtHinNm)
        Me.grpJoken2.Controls.Add(Me.lblTekiyo)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed06)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed07)
        Me.grpJoken2.Controls.Add(Me.txtInpman)
        Me.grpJoken2.Controls.Add(Me.lblShohin)
        Me.grpJoken2.Controls.Add(Me.lblBukaNm)
        Me.grpJoken2.Controls.Add(Me.txtBikou)
        Me.grpJoken2.Controls.Add(Me.lblHinNm)
        Me.grpJoken2.Controls.Add(Me.Label1)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed08)
        Me.grpJoken2.Controls.Add(Me.lblBiko)
        Me.grpJoken2.Controls.Add(Me.lblInput)
        Me.grpJoken2.Location = New System.Drawing.Point(7, 160)
        Me.grpJoken2.Name = "grpJoken2"
        Me.grpJoken2.Size = New System.Drawing.Size(725, 131)
        Me.grpJoken2.TabIndex = 2
        Me.grpJoken2.TabStop = False
        Me.grpJoken2.Text = "都度指定"
        '
        'txtTantoCd
        '
        Me.txtTantoCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTantoCd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtTantoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTantoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTantoCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTantoCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTantoCd.Format = "Aa9#"
        Me.txtTantoCd.HighlightText = True
        Me.txtTantoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTantoCd.Location = New System.Drawing.Point(498, 38)
        Me.txtTantoCd.MaxLength = 4
        Me.txtTantoCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTantoCd.Name = "txtTantoCd"
        Me.txtTantoCd.orgGenbaCdText = Nothing
        Me.txtTantoCd.orgHinBnrCd1Text = Nothing
        Me.txtTantoCd.orgHinBnrCd2Text = Nothing
        Me.txtTantoCd.orgHinBnrCd3Text = Nothing
        Me.txtTantoCd.orgInvalidCdClear = False
        Me.txtTantoCd.orgLabelNm1 = Nothing
        Me.txtTantoCd.orgLabelNm2 = Nothing
        Me.txtTantoCd.orgLabelRm = Me.lblTantoNm
        Me.txtTantoCd.orgNeedHinKouseihinFl = -1
        Me.txtTantoCd.orgNeedHinSyokeihiFl = -1
        Me.txtTantoCd.orgNeedKeyDownSansyo = True
        Me.txtTantoCd.orgNeedTanpinFl = -1
        Me.txtTantoCd.orgNeedValidCheck = True
        Me.txtTantoCd.orgNeedZaikoYou = False
        Me.txtTantoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtTantoCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTantoCd.orgTokskCdText = Nothing
        Me.txtTantoCd.Size = New System.Drawing.Size(56, 19)
        Me.txtTantoCd.TabIndex = 5
        Me.txtTantoCd.Text = "XXXQ"
        '
        'lblTantoNm
        '
        Me.lblTantoNm.Location = New System.Drawing.Point(554, 38)
        Me.lblTantoNm.Name = "lblTantoNm"
        Me.lblTantoNm.Size = New System.Drawing.Size(77, 19)
        Me.lblTantoNm.TabIndex = 0
        Me.lblTantoNm.Text = "ＫＫＫＫＱ"
        Me.lblTantoNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.txtJyuNoTo.Location = New System.Drawing.Point(223, 16)
        Me.txtJyuNoTo.MaxLength = 9
        Me.txtJyuNoTo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtJyuNoTo.Name = "txtJyuNoTo"
        Me.txtJyuNoTo.Size = New System.Drawing.Size(95, 19)
        Me.txtJyuNoTo.TabIndex = 1
        Me.txtJyuNoTo.Text = "XXXXXXXXQ"
        '
        'txtTekiyo
        '
        Me.txtTekiyo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTekiyo.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtTekiyo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTekiyo.DropDown.AllowDrop = False
        Me.txtTekiyo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTekiyo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTekiyo.HighlightText = True
        Me.txtTekiyo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTekiyo.Location = New System.Drawing.Point(100, 60)
        Me.txtTekiyo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTekiyo.Name = "txtTekiyo"
        Me.txtTekiyo.Size = New System.Drawing.Size(127, 19)
        Me.txtTekiyo.TabIndex = 6
        Me.txtTekiyo.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtHinCd
        '
        Me.txtHinCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinCd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinCd.Format = "Aa9#"
        Me.txtHinCd.HighlightText = True
        Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd.Location = New System.Drawing.Point(100, 82)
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
        Me.txtHinCd.orgLabelRm = Me.lblShohinNm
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
        Me.txtHinCd.TabIndex = 8
        Me.txtHinCd.Text = "XXXXXXXXXXXXXQ"
        '
        'lblShohinNm
        '
        Me.lblShohinNm.Location = New System.Drawing.Point(227, 82)
        Me.lblShohinNm.Name = "lblShohinNm"
        Me.lblShohinNm.Size = New System.Drawing.Size(147, 19)
        Me.lblShohinNm.TabIndex = 0
        Me.lblShohinNm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblShohinNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInputNm
        '
        Me.lblInputNm.Location = New System.Drawing.Point(555, 104)
        Me.lblInputNm.Name = "lblInputNm"
        Me.lblInputNm.Size = New System.Drawing.Size(77, 19)
        Me.lblInputNm.TabIndex = 0
        Me.lblInputNm.Text = "ＫＫＫＫＱ"
        Me.lblInputNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTokskTno
        '
        Me.txtTokskTno.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTokskTno.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtTokskTno.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskTno.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskTno.DropDown.AllowDrop = False
        Me.txtTokskTno.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTokskTno.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokskTno.HighlightText = True
        Me.txtTokskTno.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskTno.Location = New System.Drawing.Point(498, 16)
        Me.txtTokskTno.MaxLength = 20
        Me.txtTokskTno.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTokskTno.Name = "txtTokskTno"
        Me.txtTokskTno.Size = New System.Drawing.Size(150, 19)
        Me.txtTokskTno.TabIndex = 2
        Me.txtTokskTno.Text = "XXXXXXXXXQXXXXXXXXXQ"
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
        Me.txtJyuNoFr.Location = New System.Drawing.Point(101, 16)
        Me.txtJyuNoFr.MaxLength = 9
        Me.txtJyuNoFr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtJyuNoFr.Name = "txtJyuNoFr"
        Me.txtJyuNoFr.Size = New System.Drawing.Size(95, 19)
        Me.txtJyuNoFr.TabIndex = 0
        Me.txtJyuNoFr.Text = "XXXXXXXXQ"
        '
        'lblTyuNo
        '
        Me.lblTyuNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTyuNo.ForeColor = System.Drawing.Color.Black
        Me.lblTyuNo.Location = New System.Drawing.Point(410, 16)
        Me.lblTyuNo.Name = "lblTyuNo"
        Me.lblTyuNo.Size = New System.Drawing.Size(88, 19)
        Me.lblTyuNo.TabIndex = 0
        Me.lblTyuNo.Text = "注文No"
        Me.lblTyuNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBukaCd
        '
        Me.txtBukaCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtBukaCd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtBukaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtBukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBukaCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtBukaCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtBukaCd.Format = "Aa9#"
        Me.txtBukaCd.HighlightText = True
        Me.txtBukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBukaCd.Location = New System.Drawing.Point(101, 38)
        Me.txtBukaCd.MaxLength = 4
        Me.txtBukaCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtBukaCd.Name = "txtBukaCd"
        Me.txtBukaCd.orgGenbaCdText = Nothing
        Me.txtBukaCd.orgHinBnrCd1Text = Nothing
        Me.txtBukaCd.orgHinBnrCd2Text = Nothing
        Me.txtBukaCd.orgHinBnrCd3Text = Nothing
        Me.txtBukaCd.orgInvalidCdClear = False
        Me.txtBukaCd.orgLabelNm1 = Nothing
        Me.txtBukaCd.orgLabelNm2 = Nothing
        Me.txtBukaCd.orgLabelRm = Me.lblBukaNm
        Me.txtBukaCd.orgNeedHinKouseihinFl = -1
        Me.txtBukaCd.orgNeedHinSyokeihiFl = -1
        Me.txtBukaCd.orgNeedKeyDownSansyo = True
        Me.txtBukaCd.orgNeedTanpinFl = -1
        Me.txtBukaCd.orgNeedValidCheck = True
        Me.txtBukaCd.orgNeedZaikoYou = False
        Me.txtBukaCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtBukaCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Buka
        Me.txtBukaCd.orgTokskCdText = Nothing
        Me.txtBukaCd.Size = New System.Drawing.Size(56, 19)
        Me.txtBukaCd.TabIndex = 4
        Me.txtBukaCd.Text = "XXXQ"
        '
        'lblBukaNm
        '
        Me.lblBukaNm.Location = New System.Drawing.Point(163, 38)
        Me.lblBukaNm.Name = "lblBukaNm"
        Me.lblBukaNm.Size = New System.Drawing.Size(77, 19)
        Me.lblBukaNm.TabIndex = 0
        Me.lblBukaNm.Text = "ＫＫＫＫＱ"
        Me.lblBukaNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNoUsed05
        '
        Me.lblNoUsed05.AutoSize = True
        Me.lblNoUsed05.Location = New System.Drawing.Point(227, 64)
        Me.lblNoUsed05.Name = "lblNoUsed05"
        Me.lblNoUsed05.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed05.TabIndex = 0
        Me.lblNoUsed05.Text = "を含む"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(199, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "～"
        '
        'lblKenMei
        '
        Me.lblKenMei.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKenMei.ForeColor = System.Drawing.Color.Black
        Me.lblKenMei.Location = New System.Drawing.Point(410, 60)
        Me.lblKenMei.Name = "lblKenMei"
        Me.lblKenMei.Size = New System.Drawing.Size(88, 19)
        Me.lblKenMei.TabIndex = 0
        Me.lblKenMei.Text = "件名"
        Me.lblKenMei.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanto
        '
        Me.lblTanto.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanto.ForeColor = System.Drawing.Color.Black
        Me.lblTanto.Location = New System.Drawing.Point(410, 38)
        Me.lblTanto.Name = "lblTanto"
        Me.lblTanto.Size = New System.Drawing.Size(88, 19)
        Me.lblTanto.TabIndex = 0
        Me.lblTanto.Text = "担当者"
        Me.lblTanto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBuka
        '
        Me.lblBuka.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBuka.ForeColor = System.Drawing.Color.Black
        Me.lblBuka.Location = New System.Drawing.Point(13, 38)
        Me.lblBuka.Name = "lblBuka"
        Me.lblBuka.Size = New System.Drawing.Size(88, 19)
        Me.lblBuka.TabIndex = 0
        Me.lblBuka.Text = "部課"
        Me.lblBuka.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKenmei
        '
        Me.txtKenmei.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKenmei.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtKenmei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKenmei.DropDown.AllowDrop = False
        Me.txtKenmei.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKenmei.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKenmei.HighlightText = True
        Me.txtKenmei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKenmei.Location = New System.Drawing.Point(498, 60)
        Me.txtKenmei.MaxLength = 30
        Me.txtKenmei.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtKenmei.Name = "txtKenmei"
        Me.txtKenmei.Size = New System.Drawing.Size(127, 19)
        Me.txtKenmei.TabIndex = 7
        Me.txtKenmei.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtHinNm
        '
        Me.txtHinNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinNm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtHinNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinNm.DropDown.AllowDrop = False
        Me.txtHinNm.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinNm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinNm.HighlightText = True
        Me.txtHinNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHinNm.Location = New System.Drawing.Point(498, 82)
        Me.txtHinNm.MaxLength = 30
        Me.txtHinNm.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinNm.Name = "txtHinNm"
        Me.txtHinNm.Size = New System.Drawing.Size(127, 19)
        Me.txtHinNm.TabIndex = 9
        Me.txtHinNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblTekiyo
        '
        Me.lblTekiyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTekiyo.ForeColor = System.Drawing.Color.Black
        Me.lblTekiyo.Location = New System.Drawing.Point(12, 60)
        Me.lblTekiyo.Name = "lblTekiyo"
        Me.lblTekiyo.Size = New System.Drawing.Size(88, 19)
        Me.lblTekiyo.TabIndex = 0
        Me.lblTekiyo.Text = "摘要文"
        Me.lblTekiyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoUsed06
        '
        Me.lblNoUsed06.AutoSize = True
        Me.lblNoUsed06.Location = New System.Drawing.Point(631, 84)
        Me.lblNoUsed06.Name = "lblNoUsed06"
        Me.lblNoUsed06.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed06.TabIndex = 0
        Me.lblNoUsed06.Text = "を含む"
        '
        'lblNoUsed07
        '
        Me.lblNoUsed07.AutoSize = True
        Me.lblNoUsed07.Location = New System.Drawing.Point(631, 62)
        Me.lblNoUsed07.Name = "lblNoUsed07"
        Me.lblNoUsed07.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed07.TabIndex = 0
        Me.lblNoUsed07.Text = "を含む"
        '
        'txtInpman
        '
        Me.txtInpman.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtInpman.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtInpman.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtInpman.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInpman.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtInpman.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtInpman.Format = "Aa9#"
        Me.txtInpman.HighlightText = True
        Me.txtInpman.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInpman.Location = New System.Drawing.Point(498, 104)
        Me.txtInpman.MaxLength = 4
        Me.txtInpman.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtInpman.Name = "txtInpman"
        Me.txtInpman.orgGenbaCdText = Nothing
        Me.txtInpman.orgHinBnrCd1Text = Nothing
        Me.txtInpman.orgHinBnrCd2Text = Nothing
        Me.txtInpman.orgHinBnrCd3Text = Nothing
        Me.txtInpman.orgInvalidCdClear = False
        Me.txtInpman.orgLabelNm1 = Nothing
        Me.txtInpman.orgLabelNm2 = Nothing
        Me.txtInpman.orgLabelRm = Me.lblInputNm
        Me.txtInpman.orgNeedHinKouseihinFl = -1
        Me.txtInpman.orgNeedHinSyokeihiFl = -1
        Me.txtInpman.orgNeedKeyDownSansyo = True
        Me.txtInpman.orgNeedTanpinFl = -1
        Me.txtInpman.orgNeedValidCheck = True
        Me.txtInpman.orgNeedZaikoYou = False
        Me.txtInpman.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtInpman.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtInpman.orgTokskCdText = Nothing
        Me.txtInpman.Size = New System.Drawing.Size(56, 19)
        Me.txtInpman.TabIndex = 11
        Me.txtInpman.Text = "XXXQ"
        '
        'lblShohin
        '
        Me.lblShohin.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblShohin.ForeColor = System.Drawing.Color.Black
        Me.lblShohin.Location = New System.Drawing.Point(12, 82)
        Me.lblShohin.Name = "lblShohin"
        Me.lblShohin.Size = New System.Drawing.Size(88, 19)
        Me.lblShohin.TabIndex = 0
        Me.lblShohin.Text = "商品"
        Me.lblShohin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBikou
        '
        Me.txtBikou.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtBikou.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtBikou.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtBikou.HighlightText = True
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou.Location = New System.Drawing.Point(100, 104)
        Me.txtBikou.MaxLength = 20
        Me.txtBikou.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.Size = New System.Drawing.Size(127, 19)
        Me.txtBikou.TabIndex = 10
        Me.txtBikou.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblHinNm
        '
        Me.lblHinNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinNm.ForeColor = System.Drawing.Color.Black
        Me.lblHinNm.Location = New System.Drawing.Point(410, 82)
        Me.lblHinNm.Name = "lblHinNm"
        Me.lblHinNm.Size = New System.Drawing.Size(88, 19)
        Me.lblHinNm.TabIndex = 0
        Me.lblHinNm.Text = "商品名"
        Me.lblHinNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(13, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "受注No"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoUsed08
        '
        Me.lblNoUsed08.AutoSize = True
        Me.lblNoUsed08.Location = New System.Drawing.Point(227, 108)
        Me.lblNoUsed08.Name = "lblNoUsed08"
        Me.lblNoUsed08.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed08.TabIndex = 0
        Me.lblNoUsed08.Text = "を含む"
        '
        'lblBiko
        '
        Me.lblBiko.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBiko.ForeColor = System.Drawing.Color.Black
        Me.lblBiko.Location = New System.Drawing.Point(12, 104)
        Me.lblBiko.Name = "lblBiko"
        Me.lblBiko.Size = New System.Drawing.Size(88, 19)
        Me.lblBiko.TabIndex = 0
        Me.lblBiko.Text = "備考"
        Me.lblBiko.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInput
        '
        Me.lblInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblInput.ForeColor = System.Drawing.Color.Black
        Me.lblInput.Location = New System.Drawing.Point(410, 104)
        Me.lblInput.Name = "lblInput"
        Me.lblInput.Size = New System.Drawing.Size(88, 19)
        Me.lblInput.TabIndex = 0
        Me.lblInput.Text = "入力者"
        Me.lblInput.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpJoken4
        '
        Me.grpJoken4.Controls.Add(Me.Label3)
        Me.grpJoken4.Controls.Add(Me.cboPrinter_2ren)
        Me.grpJoken4.Controls.Add(Me.Label5)
        Me.grpJoken4.Controls.Add(Me.cboPrinter_Seikyu)
        Me.grpJoken4.Controls.Add(Me.Label2)
        Me.grpJoken4.Controls.Add(Me.cboPrinter_NouhinHikae)
        Me.grpJoken4.Controls.Add(Me.Label19)
        Me.grpJoken4.Controls.Add(Me.cboPrinter_Nouhin)
        Me.grpJoken4.Location = New System.Drawing.Point(7, 344)
        Me.grpJoken4.Name = "grpJoken4"
        Me.grpJoken4.Size = New System.Drawing.Size(725, 113)
        Me.grpJoken4.TabIndex = 4
        Me.grpJoken4.TabStop = False
        Me.grpJoken4.Text = "印刷設定"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(12, 85)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 19)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "納品書（正/控）"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPrinter_2ren
        '
        Me.cboPrinter_2ren.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboPrinter_2ren.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinter_2ren.DropDown.AllowResize = False
        Me.cboPrinter_2ren.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter_2ren.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboPrinter_2ren.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinter_2ren.ListHeaderPane.Visible = False
        Me.cboPrinter_2ren.Location = New System.Drawing.Point(136, 85)
        Me.cboPrinter_2ren.Name = "cboPrinter_2ren"
        Me.cboPrinter_2ren.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinter_2ren.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinter_2ren.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(12, 63)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(124, 19)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "請求書"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPrinter_Seikyu
        '
        Me.cboPrinter_Seikyu.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboPrinter_Seikyu.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinter_Seikyu.DropDown.AllowResize = False
        Me.cboPrinter_Seikyu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter_Seikyu.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboPrinter_Seikyu.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinter_Seikyu.ListHeaderPane.Visible = False
        Me.cboPrinter_Seikyu.Location = New System.Drawing.Point(136, 63)
        Me.cboPrinter_Seikyu.Name = "cboPrinter_Seikyu"
        Me.cboPrinter_Seikyu.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinter_Seikyu.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinter_Seikyu.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(124, 19)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "納品書（控）"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPrinter_NouhinHikae
        '
        Me.cboPrinter_NouhinHikae.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboPrinter_NouhinHikae.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinter_NouhinHikae.DropDown.AllowResize = False
        Me.cboPrinter_NouhinHikae.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter_NouhinHikae.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboPrinter_NouhinHikae.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinter_NouhinHikae.ListHeaderPane.Visible = False
        Me.cboPrinter_NouhinHikae.Location = New System.Drawing.Point(136, 41)
        Me.cboPrinter_NouhinHikae.Name = "cboPrinter_NouhinHikae"
        Me.cboPrinter_NouhinHikae.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinter_NouhinHikae.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinter_NouhinHikae.TabIndex = 1
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label19.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(12, 19)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(124, 19)
        Me.Label19.TabIndex = 6
        Me.Label19.Text = "納品書"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPrinter_Nouhin
        '
        Me.cboPrinter_Nouhin.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboPrinter_Nouhin.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinter_Nouhin.DropDown.AllowResize = False
        Me.cboPrinter_Nouhin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter_Nouhin.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboPrinter_Nouhin.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinter_Nouhin.ListHeaderPane.Visible = False
        Me.cboPrinter_Nouhin.Location = New System.Drawing.Point(136, 19)
        Me.cboPrinter_Nouhin.Name = "cboPrinter_Nouhin"
        Me.cboPrinter_Nouhin.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinter_Nouhin.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinter_Nouhin.TabIndex = 0
        '
        'grpJoken3
        '
        Me.grpJoken3.Controls.Add(Me.chkSokudenPreviewOn)
        Me.grpJoken3.Controls.Add(Me.chkSortTokskCd)
        Me.grpJoken3.Location = New System.Drawing.Point(7, 297)
        Me.grpJoken3.Name = "grpJoken3"
        Me.grpJoken3.Size = New System.Drawing.Size(725, 41)
        Me.grpJoken3.TabIndex = 3
        Me.grpJoken3.TabStop = False
        Me.grpJoken3.Text = "固定条件"
        '
        'chkSokudenPreviewOn
        '
        Me.chkSokudenPreviewOn.AutoSize = True
        Me.chkSokudenPreviewOn.Location = New System.Drawing.Point(230, 17)
        Me.chkSokudenPreviewOn.Name = "chkSokudenPreviewOn"
        Me.chkSokudenPreviewOn.Size = New System.Drawing.Size(222, 17)
        Me.chkSokudenPreviewOn.TabIndex = 1
        Me.chkSokudenPreviewOn.Text = "即伝時にプレビューを表示する"
        Me.chkSokudenPreviewOn.UseVisualStyleBackColor = True
        '
        'chkSortTokskCd
        '
        Me.chkSortTokskCd.Location = New System.Drawing.Point(30, 16)
        Me.chkSortTokskCd.Name = "chkSortTokskCd"
        Me.chkSortTokskCd.Size = New System.Drawing.Size(152, 19)
        Me.chkSortTokskCd.TabIndex = 0
        Me.chkSortTokskCd.Text = "得意先コード順"
        Me.chkSortTokskCd.UseVisualStyleBackColor = True
        '
        'grpJoken1
        '
        Me.grpJoken1.Controls.Add(Me.PanelKyoyu)
        Me.grpJoken1.Location = New System.Drawing.Point(7, 6)
        Me.grpJoken1.Name = "grpJoken1"
        Me.grpJoken1.Size = New System.Drawing.Size(725, 148)
        Me.grpJoken1.TabIndex = 0
        Me.grpJoken1.TabStop = False
        Me.grpJoken1.Text = "共有設定"
        '
        'PanelKyoyu
        '
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_Seikyu_Sd)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_NouhinHikae_Sd)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_Nouhin_Sd)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_2ren_Sd)
        Me.PanelKyoyu.Controls.Add(Me.lblWebReport_Sd)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_Seikyu)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_NouhinHikae)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_Nouhin)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_2ren)
        Me.PanelKyoyu.Controls.Add(Me.lblWebReport)
        Me.PanelKyoyu.Controls.Add(Me.chkInjiTaxInvoiceNo)
        Me.PanelKyoyu.Controls.Add(Me.Label23)
        Me.PanelKyoyu.Controls.Add(Me.chkInjiKubunKisai)
        Me.PanelKyoyu.Controls.Add(Me.Panel3)
        Me.PanelKyoyu.Controls.Add(Me.Panel2)
        Me.PanelKyoyu.Controls.Add(Me.Label8)
        Me.PanelKyoyu.Controls.Add(Me.Label13)
        Me.PanelKyoyu.Controls.Add(Me.Label14)
        Me.PanelKyoyu.Location = New System.Drawing.Point(6, 22)
        Me.PanelKyoyu.Name = "PanelKyoyu"
        Me.PanelKyoyu.Size = New System.Drawing.Size(710, 115)
        Me.PanelKyoyu.TabIndex = 1
        '
        'chkWrOn_Seikyu_Sd
        '
        Me.chkWrOn_Seikyu_Sd.AutoSize = True
        Me.chkWrOn_Seikyu_Sd.Location = New System.Drawing.Point(492, 68)
        Me.chkWrOn_Seikyu_Sd.Name = "chkWrOn_Seikyu_Sd"
        Me.chkWrOn_Seikyu_Sd.Size = New System.Drawing.Size(68, 17)
        Me.chkWrOn_Seikyu_Sd.TabIndex = 8
        Me.chkWrOn_Seikyu_Sd.Text = "請求書"
        Me.chkWrOn_Seikyu_Sd.UseVisualStyleBackColor = True
        '
        'chkWrOn_NouhinHikae_Sd
        '
        Me.chkWrOn_NouhinHikae_Sd.AutoSize = True
        Me.chkWrOn_NouhinHikae_Sd.Location = New System.Drawing.Point(396, 68)
        Me.chkWrOn_NouhinHikae_Sd.Name = "chkWrOn_NouhinHikae_Sd"
        Me.chkWrOn_NouhinHikae_Sd.Size = New System.Drawing.Size(96, 17)
        Me.chkWrOn_NouhinHikae_Sd.TabIndex = 7
        Me.chkWrOn_NouhinHikae_Sd.Text = "納品書(控)"
        Me.chkWrOn_NouhinHikae_Sd.UseVisualStyleBackColor = True
        '
        'chkWrOn_Nouhin_Sd
        '
        Me.chkWrOn_Nouhin_Sd.AutoSize = True
        Me.chkWrOn_Nouhin_Sd.Location = New System.Drawing.Point(328, 68)
        Me.chkWrOn_Nouhin_Sd.Name = "chkWrOn_Nouhin_Sd"
        Me.chkWrOn_Nouhin_Sd.Size = New System.Drawing.Size(68, 17)
        Me.chkWrOn_Nouhin_Sd.TabIndex = 6
        Me.chkWrOn_Nouhin_Sd.Text = "納品書"
        Me.chkWrOn_Nouhin_Sd.UseVisualStyleBackColor = True
        '
        'chkWrOn_2ren_Sd
        '
        Me.chkWrOn_2ren_Sd.AutoSize = True
        Me.chkWrOn_2ren_Sd.Location = New System.Drawing.Point(566, 68)
        Me.chkWrOn_2ren_Sd.Name = "chkWrOn_2ren_Sd"
        Me.chkWrOn_2ren_Sd.Size = New System.Drawing.Size(131, 17)
        Me.chkWrOn_2ren_Sd.TabIndex = 9
        Me.chkWrOn_2ren_Sd.Text = "納品書（正/控）"
        Me.chkWrOn_2ren_Sd.UseVisualStyleBackColor = True
        '
        'lblWebReport_Sd
        '
        Me.lblWebReport_Sd.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblWebReport_Sd.ForeColor = System.Drawing.Color.Black
        Me.lblWebReport_Sd.Location = New System.Drawing.Point(323, 45)
        Me.lblWebReport_Sd.Name = "lblWebReport_Sd"
        Me.lblWebReport_Sd.Size = New System.Drawing.Size(123, 19)
        Me.lblWebReport_Sd.TabIndex = 84
        Me.lblWebReport_Sd.Text = "WebReport即伝"
        Me.lblWebReport_Sd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkWrOn_Seikyu
        '
        Me.chkWrOn_Seikyu.AutoSize = True
        Me.chkWrOn_Seikyu.Location = New System.Drawing.Point(492, 26)
        Me.chkWrOn_Seikyu.Name = "chkWrOn_Seikyu"
        Me.chkWrOn_Seikyu.Size = New System.Drawing.Size(68, 17)
        Me.chkWrOn_Seikyu.TabIndex = 4
        Me.chkWrOn_Seikyu.Text = "請求書"
        Me.chkWrOn_Seikyu.UseVisualStyleBackColor = True
        '
        'chkWrOn_NouhinHikae
        '
        Me.chkWrOn_NouhinHikae.AutoSize = True
        Me.chkWrOn_NouhinHikae.Location = New System.Drawing.Point(396, 26)
        Me.chkWrOn_NouhinHikae.Name = "chkWrOn_NouhinHikae"
        Me.chkWrOn_NouhinHikae.Size = New System.Drawing.Size(96, 17)
        Me.chkWrOn_NouhinHikae.TabIndex = 3
        Me.chkWrOn_NouhinHikae.Text = "納品書(控)"
        Me.chkWrOn_NouhinHikae.UseVisualStyleBackColor = True
        '
        'chkWrOn_Nouhin
        '
        Me.chkWrOn_Nouhin.AutoSize = True
        Me.chkWrOn_Nouhin.Location = New System.Drawing.Point(328, 26)
        Me.chkWrOn_Nouhin.Name = "chkWrOn_Nouhin"
        Me.chkWrOn_Nouhin.Size = New System.Drawing.Size(68, 17)
        Me.chkWrOn_Nouhin.TabIndex = 2
        Me.chkWrOn_Nouhin.Text = "納品書"
        Me.chkWrOn_Nouhin.UseVisualStyleBackColor = True
        '
        'chkWrOn_2ren
        '
        Me.chkWrOn_2ren.AutoSize = True
        Me.chkWrOn_2ren.Location = New System.Drawing.Point(566, 26)
        Me.chkWrOn_2ren.Name = "chkWrOn_2ren"
        Me.chkWrOn_2ren.Size = New System.Drawing.Size(131, 17)
        Me.chkWrOn_2ren.TabIndex = 5
        Me.chkWrOn_2ren.Text = "納品書（正/控）"
        Me.chkWrOn_2ren.UseVisualStyleBackColor = True
        '
        'lblWebReport
        '
        Me.lblWebReport.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblWebReport.ForeColor = System.Drawing.Color.Black
        Me.lblWebReport.Location = New System.Drawing.Point(323, 3)
        Me.lblWebReport.Name = "lblWebReport"
        Me.lblWebReport.Size = New System.Drawing.Size(123, 19)
        Me.lblWebReport.TabIndex = 79
        Me.lblWebReport.Text = "WebReport対象"
        Me.lblWebReport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkInjiTaxInvoiceNo
        '
        Me.chkInjiTaxInvoiceNo.AutoSize = True
        Me.chkInjiTaxInvoiceNo.Location = New System.Drawing.Point(385, 89)
        Me.chkInjiTaxInvoiceNo.Name = "chkInjiTaxInvoiceNo"
        Me.chkInjiTaxInvoiceNo.Size = New System.Drawing.Size(152, 17)
        Me.chkInjiTaxInvoiceNo.TabIndex = 11
        Me.chkInjiTaxInvoiceNo.Text = "登録番号を印刷する"
        Me.chkInjiTaxInvoiceNo.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(7, 87)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(93, 19)
        Me.Label23.TabIndex = 63
        Me.Label23.Text = "出力形式"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkInjiKubunKisai
        '
        Me.chkInjiKubunKisai.AutoSize = True
        Me.chkInjiKubunKisai.Location = New System.Drawing.Point(106, 89)
        Me.chkInjiKubunKisai.Name = "chkInjiKubunKisai"
        Me.chkInjiKubunKisai.Size = New System.Drawing.Size(264, 17)
        Me.chkInjiKubunKisai.TabIndex = 10
        Me.chkInjiKubunKisai.Text = "区分記載請求書等保存方式で印刷する"
        Me.chkInjiKubunKisai.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.radTankaDecInjiNasi)
        Me.Panel3.Controls.Add(Me.radTankaDecInjiSpace)
        Me.Panel3.Controls.Add(Me.radTankaDecInjiZero)
        Me.Panel3.Location = New System.Drawing.Point(64, 45)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(253, 19)
        Me.Panel3.TabIndex = 1
        '
        'radTankaDecInjiNasi
        '
        Me.radTankaDecInjiNasi.AutoSize = True
        Me.radTankaDecInjiNasi.Location = New System.Drawing.Point(185, 1)
        Me.radTankaDecInjiNasi.Name = "radTankaDecInjiNasi"
        Me.radTankaDecInjiNasi.Size = New System.Drawing.Size(53, 17)
        Me.radTankaDecInjiNasi.TabIndex = 2
        Me.radTankaDecInjiNasi.TabStop = True
        Me.radTankaDecInjiNasi.Text = "右詰"
        Me.radTankaDecInjiNasi.UseVisualStyleBackColor = True
        '
        'radTankaDecInjiSpace
        '
        Me.radTankaDecInjiSpace.AutoSize = True
        Me.radTankaDecInjiSpace.Location = New System.Drawing.Point(86, 1)
        Me.radTankaDecInjiSpace.Name = "radTankaDecInjiSpace"
        Me.radTankaDecInjiSpace.Size = New System.Drawing.Size(88, 17)
        Me.radTankaDecInjiSpace.TabIndex = 1
        Me.radTankaDecInjiSpace.TabStop = True
        Me.radTankaDecInjiSpace.Text = "ｽﾍﾟｰｽ埋め"
        Me.radTankaDecInjiSpace.UseVisualStyleBackColor = True
        '
        'radTankaDecInjiZero
        '
        Me.radTankaDecInjiZero.AutoSize = True
        Me.radTankaDecInjiZero.Location = New System.Drawing.Point(6, 1)
        Me.radTankaDecInjiZero.Name = "radTankaDecInjiZero"
        Me.radTankaDecInjiZero.Size = New System.Drawing.Size(74, 17)
        Me.radTankaDecInjiZero.TabIndex = 0
        Me.radTankaDecInjiZero.TabStop = True
        Me.radTankaDecInjiZero.Text = "0を印字"
        Me.radTankaDecInjiZero.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.radSurDecInjiNasi)
        Me.Panel2.Controls.Add(Me.radSurDecInjiSpace)
        Me.Panel2.Controls.Add(Me.radSurDecInjiZero)
        Me.Panel2.Location = New System.Drawing.Point(64, 24)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(253, 19)
        Me.Panel2.TabIndex = 0
        '
        'radSurDecInjiNasi
        '
        Me.radSurDecInjiNasi.AutoSize = True
        Me.radSurDecInjiNasi.Location = New System.Drawing.Point(185, 1)
        Me.radSurDecInjiNasi.Name = "radSurDecInjiNasi"
        Me.radSurDecInjiNasi.Size = New System.Drawing.Size(53, 17)
        Me.radSurDecInjiNasi.TabIndex = 2
        Me.radSurDecInjiNasi.TabStop = True
        Me.radSurDecInjiNasi.Text = "右詰"
        Me.radSurDecInjiNasi.UseVisualStyleBackColor = True
        '
        'radSurDecInjiSpace
        '
        Me.radSurDecInjiSpace.AutoSize = True
        Me.radSurDecInjiSpace.Location = New System.Drawing.Point(86, 1)
        Me.radSurDecInjiSpace.Name = "radSurDecInjiSpace"
        Me.radSurDecInjiSpace.Size = New System.Drawing.Size(88, 17)
        Me.radSurDecInjiSpace.TabIndex = 1
        Me.radSurDecInjiSpace.TabStop = True
        Me.radSurDecInjiSpace.Text = "ｽﾍﾟｰｽ埋め"
        Me.radSurDecInjiSpace.UseVisualStyleBackColor = True
        '
        'radSurDecInjiZero
        '
        Me.radSurDecInjiZero.AutoSize = True
        Me.radSurDecInjiZero.Location = New System.Drawing.Point(6, 1)
        Me.radSurDecInjiZero.Name = "radSurDecInjiZero"
        Me.radSurDecInjiZero.Size = New System.Drawing.Size(74, 17)
        Me.radSurDecInjiZero.TabIndex = 0
        Me.radSurDecInjiZero.TabStop = True
        Me.radSurDecInjiZero.Text = "0を印字"
        Me.radSurDecInjiZero.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(7, 45)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 19)
        Me.Label8.TabIndex = 52
        Me.Label8.Text = "単価"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(7, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 19)
        Me.Label13.TabIndex = 51
        Me.Label13.Text = "数量"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(6, 3)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(311, 19)
        Me.Label14.TabIndex = 50
        Me.Label14.Text = "小数点以下が全て0の場合の印字方法"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnKyouyu
        '
        Me.btnKyouyu.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnKyouyu.ForeColor = System.Drawing.Color.White
        Me.btnKyouyu.Location = New System.Drawing.Point(83, 2)
        Me.btnKyouyu.Name = "btnKyouyu"
        Me.btnKyouyu.Size = New System.Drawing.Size(61, 22)
        Me.btnKyouyu.TabIndex = 1
        Me.btnKyouyu.Text = "表示"
        Me.btnKyouyu.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Location = New System.Drawing.Point(7, 463)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(725, 30)
        Me.Panel1.TabIndex = 5
        '
        'DeliverySlipSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(738, 500)
        Me.Controls.Add(Me.grpJoken4)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnKyouyu)
        Me.Controls.Add(Me.grpJoken1)
        Me.Controls.Add(Me.grpJoken3)
        Me.Controls.Add(Me.grpJoken2)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_DL11_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "納品書　詳細設定"
        Me.grpJoken2.ResumeLayout(False)
        Me.grpJoken2.PerformLayout()
        CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTekiyo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskTno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken4.ResumeLayout(False)
        CType(Me.cboPrinter_2ren, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPrinter_Seikyu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPrinter_NouhinHikae, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPrinter_Nouhin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken3.ResumeLayout(False)
        Me.grpJoken3.PerformLayout()
        Me.grpJoken1.ResumeLayout(False)
        Me.PanelKyoyu.ResumeLayout(False)
        Me.PanelKyoyu.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents grpJoken2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTantoCd As Ctl_GcCdBox
    Friend WithEvents lblTantoNm As System.Windows.Forms.Label
    Friend WithEvents txtTekiyo As Ctl_GcColorText
    Friend WithEvents txtHinCd As Ctl_GcCdBox
    Friend WithEvents lblShohinNm As System.Windows.Forms.Label
    Friend WithEvents lblInputNm As System.Windows.Forms.Label
    Friend WithEvents txtTokskTno As Ctl_GcColorText
    Friend WithEvents lblTyuNo As System.Windows.Forms.Label
    Friend WithEvents txtBukaCd As Ctl_GcCdBox
    Friend WithEvents lblBukaNm As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed05 As System.Windows.Forms.Label
    Friend WithEvents lblKenMei As System.Windows.Forms.Label
    Friend WithEvents lblTanto As System.Windows.Forms.Label
    Friend WithEvents lblBuka As System.Windows.Forms.Label
    Friend WithEvents txtHinNm As Ctl_GcColorText
    Friend WithEvents lblTekiyo As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed06 As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed07 As System.Windows.Forms.Label
    Friend WithEvents txtInpman As Ctl_GcCdBox
    Friend WithEvents lblShohin As System.Windows.Forms.Label
    Friend WithEvents txtBikou As Ctl_GcColorText
    Friend WithEvents lblHinNm As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed08 As System.Windows.Forms.Label
    Friend WithEvents lblBiko As System.Windows.Forms.Label
    Friend WithEvents lblInput As System.Windows.Forms.Label
    Friend WithEvents grpJoken3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSortTokskCd As Ctl_ColorCheck
    Friend WithEvents grpJoken1 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelKyoyu As System.Windows.Forms.Panel
    Friend WithEvents btnKyouyu As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtKenmei As Ctl_GcColorText
    Friend WithEvents txtJyuNoTo As Ctl_GcColorText
    Friend WithEvents txtJyuNoFr As Ctl_GcColorText
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grpJoken4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSokudenPreviewOn As Ctl_ColorCheck
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents radTankaDecInjiNasi As Ctl_ColorRadio
    Friend WithEvents radTankaDecInjiSpace As Ctl_ColorRadio
    Friend WithEvents radTankaDecInjiZero As Ctl_ColorRadio
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents radSurDecInjiNasi As Ctl_ColorRadio
    Friend WithEvents radSurDecInjiSpace As Ctl_ColorRadio
    Friend WithEvents radSurDecInjiZero As Ctl_ColorRadio
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cboPrinter_Nouhin As Ctl_GcColorCombo
    Friend WithEvents chkInjiTaxInvoiceNo As Ctl_ColorCheck
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents chkInjiKubunKisai As Ctl_ColorCheck
    Friend WithEvents chkWrOn_NouhinHikae As Ctl_ColorCheck
    Friend WithEvents chkWrOn_Nouhin As Ctl_ColorCheck
    Friend WithEvents chkWrOn_2ren As Ctl_ColorCheck
    Friend WithEvents lblWebReport As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboPrinter_2ren As Ctl_GcColorCombo
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboPrinter_NouhinHikae As Ctl_GcColorCombo
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboPrinter_Seikyu As Ctl_GcColorCombo
    Friend WithEvents chkWrOn_Seikyu As Ctl_ColorCheck
    Friend WithEvents chkWrOn_Seikyu_Sd As Ctl_ColorCheck
    Friend WithEvents chkWrOn_NouhinHikae_Sd As Ctl_ColorCheck
    Friend WithEvents chkWrOn_Nouhin_Sd As Ctl_ColorCheck
    Friend WithEvents chkWrOn_2ren_Sd As Ctl_ColorCheck
    Friend WithEvents lblWebReport_Sd As System.Windows.Forms.Label
End Class
