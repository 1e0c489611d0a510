<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShippingDetailSettingsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ShippingDetailSettingsForm))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.grpJoken2 = New System.Windows.Forms.GroupBox()
        Me.txtTekiyo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblNoUsed05 = New System.Windows.Forms.Label()
        Me.lblTekiyo = New System.Windows.Forms.Label()
        Me.txtTantoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTantoNm = New System.Windows.Forms.Label()
        Me.lblInputNm = New System.Windows.Forms.Label()
        Me.txtTokskTno = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTyuNo = New System.Windows.Forms.Label()
        Me.txtBukaCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblBukaNm = New System.Windows.Forms.Label()
        Me.lblKenMei = New System.Windows.Forms.Label()
        Me.lblTanto = New System.Windows.Forms.Label()
        Me.lblBuka = New System.Windows.Forms.Label()
        Me.txtKenmei = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHinNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblNoUsed06 = New System.Windows.Forms.Label()
        Me.lblNoUsed07 = New System.Windows.Forms.Label()
        Me.txtInpman = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtBikou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinNm = New System.Windows.Forms.Label()
        Me.lblNoUsed08 = New System.Windows.Forms.Label()
        Me.lblBiko = New System.Windows.Forms.Label()
        Me.lblInput = New System.Windows.Forms.Label()
        Me.grpJoken4 = New System.Windows.Forms.GroupBox()
        Me.lblPrinterFormal = New System.Windows.Forms.Label()
        Me.cboPrinter_Kasi = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.grpJoken3 = New System.Windows.Forms.GroupBox()
        Me.chkSokudenPreviewOn = New MiteRio.Ctl_ColorCheck()
        Me.grpJoken1 = New System.Windows.Forms.GroupBox()
        Me.PanelKyoyu = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.radSurDecInjiNasi = New MiteRio.Ctl_ColorRadio()
        Me.radSurDecInjiSpace = New MiteRio.Ctl_ColorRadio()
        Me.radSurDecInjiZero = New MiteRio.Ctl_ColorRadio()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnKyouyu = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grpJoken2.SuspendLayout()
        CType(Me.txtTekiyo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskTno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken4.SuspendLayout()
        CType(Me.cboPrinter_Kasi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken3.SuspendLayout()
        Me.grpJoken1.SuspendLayout()
        Me.PanelKyoyu.SuspendLayout()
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
        Me.grpJoken2.Controls.Add(Me.txtTekiyo)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed05)
        Me.grpJoken2.Controls.Add(Me.lblTekiyo)
        Me.grpJoken2.Controls.Add(Me.txtTantoCd)
        Me.grpJoken2.Controls.Add(Me.lblInputNm)
        Me.grpJoken2.Controls.Add(Me.txtTokskTno)
        Me.grpJoken2.Controls.Add(Me.lblTyuNo)
        Me.grpJoken2.Controls.Add(Me.txtBukaCd)
        Me.grpJoken2.Controls.Add(Me.lblKenMei)
        Me.grpJoken2.Controls.Add(Me.lblTanto)
        Me.grpJoken2.Controls.Add(Me.lblBuka)
        Me.grpJoken2.Controls.Add(Me.lblTantoNm)
        Me.grpJoken2.Controls.Add(Me.txtKenmei)
        Me.grpJoken2.Controls.Add(Me.txtHinNm)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed06)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed07)
        Me.grpJoken2.Controls.Add(Me.txtInpman)
        Me.grpJoken2.Controls.Add(Me.lblBukaNm)
        Me.grpJoken2.Controls.Add(Me.txtBikou)
        Me.grpJoken2.Controls.Add(Me.lblHinNm)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed08)
        Me.grpJoken2.Controls.Add(Me.lblBiko)
        Me.grpJoken2.Controls.Add(Me.lblInput)
        Me.grpJoken2.Location = New System.Drawing.Point(7, 80)
        Me.grpJoken2.Name = "grpJoken2"
        Me.grpJoken2.Size = New System.Drawing.Size(725, 125)
        Me.grpJoken2.TabIndex = 2
        Me.grpJoken2.TabStop = False
        Me.grpJoken2.Text = "都度指定"
        '
        'txtTekiyo
        '
        Me.txtTekiyo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTekiyo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTekiyo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTekiyo.DropDown.AllowDrop = False
        Me.txtTekiyo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTekiyo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTekiyo.HighlightText = True
        Me.txtTekiyo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTekiyo.Location = New System.Drawing.Point(75, 37)
        Me.txtTekiyo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTekiyo.Name = "txtTekiyo"
        Me.txtTekiyo.Size = New System.Drawing.Size(151, 19)
        Me.txtTekiyo.TabIndex = 2
        Me.txtTekiyo.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblNoUsed05
        '
        Me.lblNoUsed05.AutoSize = True
        Me.lblNoUsed05.Location = New System.Drawing.Point(228, 41)
        Me.lblNoUsed05.Name = "lblNoUsed05"
        Me.lblNoUsed05.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed05.TabIndex = 16
        Me.lblNoUsed05.Text = "を含む"
        '
        'lblTekiyo
        '
        Me.lblTekiyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTekiyo.ForeColor = System.Drawing.Color.Black
        Me.lblTekiyo.Location = New System.Drawing.Point(12, 37)
        Me.lblTekiyo.Name = "lblTekiyo"
        Me.lblTekiyo.Size = New System.Drawing.Size(63, 19)
        Me.lblTekiyo.TabIndex = 15
        Me.lblTekiyo.Text = "摘要文"
        Me.lblTekiyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTantoCd
        '
        Me.txtTantoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTantoCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTantoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtTantoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTantoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTantoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTantoCd.Format = "Aa9#"
        Me.txtTantoCd.HighlightText = True
        Me.txtTantoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTantoCd.Location = New System.Drawing.Point(437, 16)
        Me.txtTantoCd.MaxLength = 4
        Me.txtTantoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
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
        Me.txtTantoCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoOn
        Me.txtTantoCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTantoCd.orgTokskCdText = Nothing
        Me.txtTantoCd.Size = New System.Drawing.Size(56, 19)
        Me.txtTantoCd.TabIndex = 1
        Me.txtTantoCd.Text = "XXXQ"
        '
        'lblTantoNm
        '
        Me.lblTantoNm.Location = New System.Drawing.Point(493, 16)
        Me.lblTantoNm.Name = "lblTantoNm"
        Me.lblTantoNm.Size = New System.Drawing.Size(77, 19)
        Me.lblTantoNm.TabIndex = 0
        Me.lblTantoNm.Text = "ＫＫＫＫＱ"
        Me.lblTantoNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInputNm
        '
        Me.lblInputNm.Location = New System.Drawing.Point(134, 101)
        Me.lblInputNm.Name = "lblInputNm"
        Me.lblInputNm.Size = New System.Drawing.Size(77, 19)
        Me.lblInputNm.TabIndex = 0
        Me.lblInputNm.Text = "ＫＫＫＫＱ"
        Me.lblInputNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTokskTno
        '
        Me.txtTokskTno.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskTno.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskTno.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtTokskTno.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskTno.DropDown.AllowDrop = False
        Me.txtTokskTno.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskTno.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskTno.HighlightText = True
        Me.txtTokskTno.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskTno.Location = New System.Drawing.Point(420, 37)
        Me.txtTokskTno.MaxLength = 20
        Me.txtTokskTno.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskTno.Name = "txtTokskTno"
        Me.txtTokskTno.Size = New System.Drawing.Size(150, 19)
        Me.txtTokskTno.TabIndex = 3
        Me.txtTokskTno.Text = "XXXXXXXXXQXXXXXXXXXQ"
        '
        'lblTyuNo
        '
        Me.lblTyuNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTyuNo.ForeColor = System.Drawing.Color.Black
        Me.lblTyuNo.Location = New System.Drawing.Point(357, 37)
        Me.lblTyuNo.Name = "lblTyuNo"
        Me.lblTyuNo.Size = New System.Drawing.Size(63, 19)
        Me.lblTyuNo.TabIndex = 0
        Me.lblTyuNo.Text = "注文No"
        Me.lblTyuNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBukaCd
        '
        Me.txtBukaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBukaCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtBukaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtBukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBukaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBukaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBukaCd.Format = "Aa9#"
        Me.txtBukaCd.HighlightText = True
        Me.txtBukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBukaCd.Location = New System.Drawing.Point(75, 16)
        Me.txtBukaCd.MaxLength = 4
        Me.txtBukaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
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
        Me.txtBukaCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoOn
        Me.txtBukaCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Buka
        Me.txtBukaCd.orgTokskCdText = Nothing
        Me.txtBukaCd.Size = New System.Drawing.Size(56, 19)
        Me.txtBukaCd.TabIndex = 0
        Me.txtBukaCd.Text = "XXXQ"
        '
        'lblBukaNm
        '
        Me.lblBukaNm.Location = New System.Drawing.Point(134, 16)
        Me.lblBukaNm.Name = "lblBukaNm"
        Me.lblBukaNm.Size = New System.Drawing.Size(77, 19)
        Me.lblBukaNm.TabIndex = 0
        Me.lblBukaNm.Text = "ＫＫＫＫＱ"
        Me.lblBukaNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblKenMei
        '
        Me.lblKenMei.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKenMei.ForeColor = System.Drawing.Color.Black
        Me.lblKenMei.Location = New System.Drawing.Point(357, 58)
        Me.lblKenMei.Name = "lblKenMei"
        Me.lblKenMei.Size = New System.Drawing.Size(63, 19)
        Me.lblKenMei.TabIndex = 0
        Me.lblKenMei.Text = "件名"
        Me.lblKenMei.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanto
        '
        Me.lblTanto.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanto.ForeColor = System.Drawing.Color.Black
        Me.lblTanto.Location = New System.Drawing.Point(357, 16)
        Me.lblTanto.Name = "lblTanto"
        Me.lblTanto.Size = New System.Drawing.Size(79, 19)
        Me.lblTanto.TabIndex = 0
        Me.lblTanto.Text = "受注担当者"
        Me.lblTanto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBuka
        '
        Me.lblBuka.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBuka.ForeColor = System.Drawing.Color.Black
        Me.lblBuka.Location = New System.Drawing.Point(12, 16)
        Me.lblBuka.Name = "lblBuka"
        Me.lblBuka.Size = New System.Drawing.Size(63, 19)
        Me.lblBuka.TabIndex = 0
        Me.lblBuka.Text = "部課"
        Me.lblBuka.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKenmei
        '
        Me.txtKenmei.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKenmei.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtKenmei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKenmei.DropDown.AllowDrop = False
        Me.txtKenmei.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKenmei.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKenmei.HighlightText = True
        Me.txtKenmei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKenmei.Location = New System.Drawing.Point(420, 58)
        Me.txtKenmei.MaxLength = 30
        Me.txtKenmei.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKenmei.Name = "txtKenmei"
        Me.txtKenmei.Size = New System.Drawing.Size(151, 19)
        Me.txtKenmei.TabIndex = 5
        Me.txtKenmei.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtHinNm
        '
        Me.txtHinNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinNm.DropDown.AllowDrop = False
        Me.txtHinNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinNm.HighlightText = True
        Me.txtHinNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHinNm.Location = New System.Drawing.Point(75, 58)
        Me.txtHinNm.MaxLength = 30
        Me.txtHinNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinNm.Name = "txtHinNm"
        Me.txtHinNm.Size = New System.Drawing.Size(151, 19)
        Me.txtHinNm.TabIndex = 4
        Me.txtHinNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblNoUsed06
        '
        Me.lblNoUsed06.AutoSize = True
        Me.lblNoUsed06.Location = New System.Drawing.Point(228, 61)
        Me.lblNoUsed06.Name = "lblNoUsed06"
        Me.lblNoUsed06.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed06.TabIndex = 0
        Me.lblNoUsed06.Text = "を含む"
        '
        'lblNoUsed07
        '
        Me.lblNoUsed07.AutoSize = True
        Me.lblNoUsed07.Location = New System.Drawing.Point(577, 61)
        Me.lblNoUsed07.Name = "lblNoUsed07"
        Me.lblNoUsed07.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed07.TabIndex = 0
        Me.lblNoUsed07.Text = "を含む"
        '
        'txtInpman
        '
        Me.txtInpman.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtInpman.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtInpman.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtInpman.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInpman.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtInpman.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtInpman.Format = "Aa9#"
        Me.txtInpman.HighlightText = True
        Me.txtInpman.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInpman.Location = New System.Drawing.Point(75, 100)
        Me.txtInpman.MaxLength = 4
        Me.txtInpman.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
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
        Me.txtInpman.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoOn
        Me.txtInpman.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtInpman.orgTokskCdText = Nothing
        Me.txtInpman.Size = New System.Drawing.Size(56, 19)
        Me.txtInpman.TabIndex = 7
        Me.txtInpman.Text = "XXXQ"
        '
        'txtBikou
        '
        Me.txtBikou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBikou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou.HighlightText = True
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou.Location = New System.Drawing.Point(75, 79)
        Me.txtBikou.MaxLength = 20
        Me.txtBikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.Size = New System.Drawing.Size(151, 19)
        Me.txtBikou.TabIndex = 6
        Me.txtBikou.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblHinNm
        '
        Me.lblHinNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinNm.ForeColor = System.Drawing.Color.Black
        Me.lblHinNm.Location = New System.Drawing.Point(12, 58)
        Me.lblHinNm.Name = "lblHinNm"
        Me.lblHinNm.Size = New System.Drawing.Size(63, 19)
        Me.lblHinNm.TabIndex = 0
        Me.lblHinNm.Text = "商品名"
        Me.lblHinNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoUsed08
        '
        Me.lblNoUsed08.AutoSize = True
        Me.lblNoUsed08.Location = New System.Drawing.Point(228, 83)
        Me.lblNoUsed08.Name = "lblNoUsed08"
        Me.lblNoUsed08.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed08.TabIndex = 0
        Me.lblNoUsed08.Text = "を含む"
        '
        'lblBiko
        '
        Me.lblBiko.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBiko.ForeColor = System.Drawing.Color.Black
        Me.lblBiko.Location = New System.Drawing.Point(12, 79)
        Me.lblBiko.Name = "lblBiko"
        Me.lblBiko.Size = New System.Drawing.Size(63, 19)
        Me.lblBiko.TabIndex = 0
        Me.lblBiko.Text = "備考"
        Me.lblBiko.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInput
        '
        Me.lblInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblInput.ForeColor = System.Drawing.Color.Black
        Me.lblInput.Location = New System.Drawing.Point(12, 100)
        Me.lblInput.Name = "lblInput"
        Me.lblInput.Size = New System.Drawing.Size(63, 19)
        Me.lblInput.TabIndex = 0
        Me.lblInput.Text = "入力者"
        Me.lblInput.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpJoken4
        '
        Me.grpJoken4.Controls.Add(Me.lblPrinterFormal)
        Me.grpJoken4.Controls.Add(Me.cboPrinter_Kasi)
        Me.grpJoken4.Location = New System.Drawing.Point(7, 256)
        Me.grpJoken4.Name = "grpJoken4"
        Me.grpJoken4.Size = New System.Drawing.Size(725, 71)
        Me.grpJoken4.TabIndex = 4
        Me.grpJoken4.TabStop = False
        Me.grpJoken4.Text = "印刷設定"
        '
        'lblPrinterFormal
        '
        Me.lblPrinterFormal.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblPrinterFormal.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrinterFormal.ForeColor = System.Drawing.Color.Black
        Me.lblPrinterFormal.Location = New System.Drawing.Point(13, 25)
        Me.lblPrinterFormal.Name = "lblPrinterFormal"
        Me.lblPrinterFormal.Size = New System.Drawing.Size(124, 19)
        Me.lblPrinterFormal.TabIndex = 6
        Me.lblPrinterFormal.Text = "出荷指示書"
        Me.lblPrinterFormal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPrinter_Kasi
        '
        Me.cboPrinter_Kasi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboPrinter_Kasi.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinter_Kasi.DropDown.AllowResize = False
        Me.cboPrinter_Kasi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter_Kasi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboPrinter_Kasi.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinter_Kasi.ListHeaderPane.Visible = False
        Me.cboPrinter_Kasi.Location = New System.Drawing.Point(137, 25)
        Me.cboPrinter_Kasi.Name = "cboPrinter_Kasi"
        Me.cboPrinter_Kasi.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinter_Kasi.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinter_Kasi.TabIndex = 0
        '
        'grpJoken3
        '
        Me.grpJoken3.Controls.Add(Me.chkSokudenPreviewOn)
        Me.grpJoken3.Location = New System.Drawing.Point(7, 209)
        Me.grpJoken3.Name = "grpJoken3"
        Me.grpJoken3.Size = New System.Drawing.Size(725, 43)
        Me.grpJoken3.TabIndex = 3
        Me.grpJoken3.TabStop = False
        Me.grpJoken3.Text = "固定条件"
        '
        'chkSokudenPreviewOn
        '
        Me.chkSokudenPreviewOn.AutoSize = True
        Me.chkSokudenPreviewOn.Location = New System.Drawing.Point(15, 19)
        Me.chkSokudenPreviewOn.Name = "chkSokudenPreviewOn"
        Me.chkSokudenPreviewOn.Size = New System.Drawing.Size(222, 17)
        Me.chkSokudenPreviewOn.TabIndex = 1
        Me.chkSokudenPreviewOn.Text = "即伝時にプレビューを表示する"
        Me.chkSokudenPreviewOn.UseVisualStyleBackColor = True
        '
        'grpJoken1
        '
        Me.grpJoken1.Controls.Add(Me.PanelKyoyu)
        Me.grpJoken1.Location = New System.Drawing.Point(7, 6)
        Me.grpJoken1.Name = "grpJoken1"
        Me.grpJoken1.Size = New System.Drawing.Size(725, 68)
        Me.grpJoken1.TabIndex = 0
        Me.grpJoken1.TabStop = False
        Me.grpJoken1.Text = "共有設定"
        '
        'PanelKyoyu
        '
        Me.PanelKyoyu.Controls.Add(Me.Panel2)
        Me.PanelKyoyu.Controls.Add(Me.Label13)
        Me.PanelKyoyu.Controls.Add(Me.Label14)
        Me.PanelKyoyu.Location = New System.Drawing.Point(6, 22)
        Me.PanelKyoyu.Name = "PanelKyoyu"
        Me.PanelKyoyu.Size = New System.Drawing.Size(710, 37)
        Me.PanelKyoyu.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.radSurDecInjiNasi)
        Me.Panel2.Controls.Add(Me.radSurDecInjiSpace)
        Me.Panel2.Controls.Add(Me.radSurDecInjiZero)
        Me.Panel2.Location = New System.Drawing.Point(332, 6)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(278, 19)
        Me.Panel2.TabIndex = 5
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
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(275, 6)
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
        Me.Label14.Location = New System.Drawing.Point(12, 6)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(259, 19)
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
        Me.Panel1.Location = New System.Drawing.Point(7, 332)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(725, 30)
        Me.Panel1.TabIndex = 5
        '
        'ShippingDetailSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(738, 366)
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
        Me.Name = "FRM_DL06_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "出荷指示書　詳細設定"
        Me.grpJoken2.ResumeLayout(False)
        Me.grpJoken2.PerformLayout()
        CType(Me.txtTekiyo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskTno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken4.ResumeLayout(False)
        CType(Me.cboPrinter_Kasi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken3.ResumeLayout(False)
        Me.grpJoken3.PerformLayout()
        Me.grpJoken1.ResumeLayout(False)
        Me.PanelKyoyu.ResumeLayout(False)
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
    Friend WithEvents lblInputNm As System.Windows.Forms.Label
    Friend WithEvents txtTokskTno As Ctl_GcColorText
    Friend WithEvents lblTyuNo As System.Windows.Forms.Label
    Friend WithEvents txtBukaCd As Ctl_GcCdBox
    Friend WithEvents lblBukaNm As System.Windows.Forms.Label
    Friend WithEvents lblKenMei As System.Windows.Forms.Label
    Friend WithEvents lblTanto As System.Windows.Forms.Label
    Friend WithEvents lblBuka As System.Windows.Forms.Label
    Friend WithEvents txtHinNm As Ctl_GcColorText
    Friend WithEvents lblNoUsed06 As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed07 As System.Windows.Forms.Label
    Friend WithEvents txtInpman As Ctl_GcCdBox
    Friend WithEvents txtBikou As Ctl_GcColorText
    Friend WithEvents lblHinNm As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed08 As System.Windows.Forms.Label
    Friend WithEvents lblBiko As System.Windows.Forms.Label
    Friend WithEvents lblInput As System.Windows.Forms.Label
    Friend WithEvents grpJoken3 As System.Windows.Forms.GroupBox
    Friend WithEvents grpJoken1 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelKyoyu As System.Windows.Forms.Panel
    Friend WithEvents btnKyouyu As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtKenmei As Ctl_GcColorText
    Friend WithEvents grpJoken4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblPrinterFormal As System.Windows.Forms.Label
    Friend WithEvents cboPrinter_Kasi As Ctl_GcColorCombo
    Friend WithEvents chkSokudenPreviewOn As Ctl_ColorCheck
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents radSurDecInjiNasi As Ctl_ColorRadio
    Friend WithEvents radSurDecInjiSpace As Ctl_ColorRadio
    Friend WithEvents radSurDecInjiZero As Ctl_ColorRadio
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtTekiyo As Ctl_GcColorText
    Friend WithEvents lblNoUsed05 As System.Windows.Forms.Label
    Friend WithEvents lblTekiyo As System.Windows.Forms.Label
End Class
