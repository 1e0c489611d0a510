<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_M57_002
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
        Me.lblHin = New System.Windows.Forms.Label()
        Me.lblHinNm = New System.Windows.Forms.Label()
        Me.txtHinCd = New Ctl_GcCdBox(Me.components)
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnExcel = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblHin
        '
        Me.lblHin.Location = New System.Drawing.Point(12, 15)
        Me.lblHin.Size = New System.Drawing.Size(80, 19)
        Me.lblHin.Text = "商品コード"
        '
        'lblHinNm
        '
        Me.lblHinNm.Location = New System.Drawing.Point(230, 15)
        Me.lblHinNm.Size = New System.Drawing.Size(220, 19)
        '
        'txtHinCd
        '
        Me.txtHinCd.Location = New System.Drawing.Point(96, 15)
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.orgLabelNm1 = Me.lblHinNm
        Me.txtHinCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.Size = New System.Drawing.Size(128, 19)
        Me.txtHinCd.TabIndex = 0
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(12, 50)
        Me.btnPreview.Size = New System.Drawing.Size(100, 28)
        Me.btnPreview.TabIndex = 1
        Me.btnPreview.Text = "プレビュー"
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(118, 50)
        Me.btnPrint.Size = New System.Drawing.Size(100, 28)
        Me.btnPrint.TabIndex = 2
        Me.btnPrint.Text = "印刷"
        '
        'btnExcel
        '
        Me.btnExcel.Location = New System.Drawing.Point(224, 50)
        Me.btnExcel.Size = New System.Drawing.Size(100, 28)
        Me.btnExcel.TabIndex = 3
        Me.btnExcel.Text = "エクセル保存"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(350, 50)
        Me.btnClose.Size = New System.Drawing.Size(100, 28)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "閉じる"
        '
        'FRM_M57_002
        '
        Me.ClientSize = New System.Drawing.Size(464, 92)
        Me.Controls.Add(Me.lblHin)
        Me.Controls.Add(Me.lblHinNm)
        Me.Controls.Add(Me.txtHinCd)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnExcel)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_M57_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "単品登録　出力"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblHin As System.Windows.Forms.Label
    Friend WithEvents lblHinNm As System.Windows.Forms.Label
    Friend WithEvents txtHinCd As Ctl_GcCdBox
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnExcel As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
