<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_M65_002
    Inherits System.Windows.Forms.Form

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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblToksk = New System.Windows.Forms.Label()
        Me.lblGenba = New System.Windows.Forms.Label()
        Me.lblHin = New System.Windows.Forms.Label()
        Me.lblKara = New System.Windows.Forms.Label()
        Me.lblTokskNm1 = New System.Windows.Forms.Label()
        Me.lblGenbaNm1 = New System.Windows.Forms.Label()
        Me.txtTokskCd = New FKCommon.Ctl_GcCdBox(Me.components)
        Me.txtGenbaCd = New FKCommon.Ctl_GcCdBox(Me.components)
        Me.txtCd1 = New FKCommon.Ctl_GcCdBox(Me.components)
        Me.txtCd2 = New FKCommon.Ctl_GcCdBox(Me.components)
        Me.rdoExcel = New System.Windows.Forms.RadioButton()
        Me.rdoText = New System.Windows.Forms.RadioButton()
        Me.btnOutput = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblToksk
        '
        Me.lblToksk.Location = New System.Drawing.Point(12, 15)
        Me.lblToksk.Size = New System.Drawing.Size(80, 19)
        Me.lblToksk.Text = "得意先"
        '
        'lblGenba
        '
        Me.lblGenba.Location = New System.Drawing.Point(12, 40)
        Me.lblGenba.Size = New System.Drawing.Size(80, 19)
        Me.lblGenba.Text = "現場"
        '
        'lblHin
        '
        Me.lblHin.Location = New System.Drawing.Point(12, 65)
        Me.lblHin.Size = New System.Drawing.Size(80, 19)
        Me.lblHin.Text = "商品コード"
        '
        'lblKara
        '
        Me.lblKara.Location = New System.Drawing.Point(230, 65)
        Me.lblKara.Size = New System.Drawing.Size(20, 19)
        Me.lblKara.Text = "～"
        '
        'lblTokskNm1
        '
        Me.lblTokskNm1.Location = New System.Drawing.Point(230, 15)
        Me.lblTokskNm1.Size = New System.Drawing.Size(220, 19)
        '
        'lblGenbaNm1
        '
        Me.lblGenbaNm1.Location = New System.Drawing.Point(180, 40)
        Me.lblGenbaNm1.Size = New System.Drawing.Size(270, 19)
        '
        'txtTokskCd
        '
        Me.txtTokskCd.Location = New System.Drawing.Point(96, 15)
        Me.txtTokskCd.MaxLength = 14
        Me.txtTokskCd.Name = "txtTokskCd"
        Me.txtTokskCd.orgGenbaCdText = Me.txtGenbaCd
        Me.txtTokskCd.orgLabelNm1 = Me.lblTokskNm1
        Me.txtTokskCd.orgTargetMaster = FKCommon.Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtTokskCd.Size = New System.Drawing.Size(128, 19)
        Me.txtTokskCd.TabIndex = 0
        '
        'txtGenbaCd
        '
        Me.txtGenbaCd.Location = New System.Drawing.Point(96, 40)
        Me.txtGenbaCd.MaxLength = 6
        Me.txtGenbaCd.Name = "txtGenbaCd"
        Me.txtGenbaCd.orgLabelNm1 = Me.lblGenbaNm1
        Me.txtGenbaCd.orgTargetMaster = FKCommon.Ctl_GcCdBox.CdBoxMstType.Genba
        Me.txtGenbaCd.orgTokskCdText = Me.txtTokskCd
        Me.txtGenbaCd.Size = New System.Drawing.Size(73, 19)
        Me.txtGenbaCd.TabIndex = 1
        '
        'txtCd1
        '
        Me.txtCd1.Location = New System.Drawing.Point(96, 65)
        Me.txtCd1.Name = "txtCd1"
        Me.txtCd1.orgTargetMaster = FKCommon.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtCd1.Size = New System.Drawing.Size(128, 19)
        Me.txtCd1.TabIndex = 2
        '
        'txtCd2
        '
        Me.txtCd2.Location = New System.Drawing.Point(256, 65)
        Me.txtCd2.Name = "txtCd2"
        Me.txtCd2.orgTargetMaster = FKCommon.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtCd2.Size = New System.Drawing.Size(128, 19)
        Me.txtCd2.TabIndex = 3
        '
        'rdoExcel
        '
        Me.rdoExcel.Checked = True
        Me.rdoExcel.Location = New System.Drawing.Point(96, 95)
        Me.rdoExcel.Size = New System.Drawing.Size(120, 20)
        Me.rdoExcel.TabIndex = 4
        Me.rdoExcel.Text = "エクセル出力"
        '
        'rdoText
        '
        Me.rdoText.Location = New System.Drawing.Point(230, 95)
        Me.rdoText.Size = New System.Drawing.Size(120, 20)
        Me.rdoText.TabIndex = 5
        Me.rdoText.Text = "テキスト出力"
        '
        'btnOutput
        '
        Me.btnOutput.Location = New System.Drawing.Point(250, 130)
        Me.btnOutput.Size = New System.Drawing.Size(95, 30)
        Me.btnOutput.TabIndex = 6
        Me.btnOutput.Text = "出力"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(355, 130)
        Me.btnClose.Size = New System.Drawing.Size(95, 30)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "閉じる"
        '
        'FRM_M65_002
        '
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(465, 175)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblToksk, Me.lblGenba, Me.lblHin, Me.lblKara, Me.lblTokskNm1, Me.lblGenbaNm1,
                             Me.txtTokskCd, Me.txtGenbaCd, Me.txtCd1, Me.txtCd2, Me.rdoExcel, Me.rdoText, Me.btnOutput, Me.btnClose})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_M65_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "現場別商品単価 出力"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblToksk As System.Windows.Forms.Label
    Friend WithEvents lblGenba As System.Windows.Forms.Label
    Friend WithEvents lblHin As System.Windows.Forms.Label
    Friend WithEvents lblKara As System.Windows.Forms.Label
    Friend WithEvents lblTokskNm1 As System.Windows.Forms.Label
    Friend WithEvents lblGenbaNm1 As System.Windows.Forms.Label
    Friend WithEvents txtTokskCd As FKCommon.Ctl_GcCdBox
    Friend WithEvents txtGenbaCd As FKCommon.Ctl_GcCdBox
    Friend WithEvents txtCd1 As FKCommon.Ctl_GcCdBox
    Friend WithEvents txtCd2 As FKCommon.Ctl_GcCdBox
    Friend WithEvents rdoExcel As System.Windows.Forms.RadioButton
    Friend WithEvents rdoText As System.Windows.Forms.RadioButton
    Friend WithEvents btnOutput As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
