<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LZ12_002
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.chkNskData = New System.Windows.Forms.CheckBox()
        Me.chkJogaiHassei0 = New System.Windows.Forms.CheckBox()
        Me.chkJogaiEndZan0 = New System.Windows.Forms.CheckBox()
        Me.chkJogaiAll0 = New System.Windows.Forms.CheckBox()
        Me.lblHinKbn1 = New System.Windows.Forms.Label()
        Me.txtHinKbn1 = New System.Windows.Forms.TextBox()
        Me.lblHinKbn2 = New System.Windows.Forms.Label()
        Me.txtHinKbn2 = New System.Windows.Forms.TextBox()
        Me.lblHinKbn3 = New System.Windows.Forms.Label()
        Me.txtHinKbn3 = New System.Windows.Forms.TextBox()
        Me.lblHinKbn4 = New System.Windows.Forms.Label()
        Me.txtHinKbn4 = New System.Windows.Forms.TextBox()
        Me.lblHinKbn5 = New System.Windows.Forms.Label()
        Me.txtHinKbn5 = New System.Windows.Forms.TextBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'chkNskData
        '
        Me.chkNskData.Location = New System.Drawing.Point(20, 15)
        Me.chkNskData.Name = "chkNskData"
        Me.chkNskData.Size = New System.Drawing.Size(300, 20)
        Me.chkNskData.TabIndex = 0
        Me.chkNskData.Text = "入出庫データを表示する"
        '
        'chkJogaiHassei0
        '
        Me.chkJogaiHassei0.Location = New System.Drawing.Point(20, 41)
        Me.chkJogaiHassei0.Name = "chkJogaiHassei0"
        Me.chkJogaiHassei0.Size = New System.Drawing.Size(300, 20)
        Me.chkJogaiHassei0.TabIndex = 1
        Me.chkJogaiHassei0.Text = "発生0は出力しない"
        '
        'chkJogaiEndZan0
        '
        Me.chkJogaiEndZan0.Location = New System.Drawing.Point(20, 67)
        Me.chkJogaiEndZan0.Name = "chkJogaiEndZan0"
        Me.chkJogaiEndZan0.Size = New System.Drawing.Size(300, 20)
        Me.chkJogaiEndZan0.TabIndex = 2
        Me.chkJogaiEndZan0.Text = "期末残0は出力しない"
        '
        'chkJogaiAll0
        '
        Me.chkJogaiAll0.Location = New System.Drawing.Point(20, 93)
        Me.chkJogaiAll0.Name = "chkJogaiAll0"
        Me.chkJogaiAll0.Size = New System.Drawing.Size(300, 20)
        Me.chkJogaiAll0.TabIndex = 3
        Me.chkJogaiAll0.Text = "在庫関連0は出力しない"
        '
        'lblHinKbn1
        '
        Me.lblHinKbn1.Location = New System.Drawing.Point(20, 128)
        Me.lblHinKbn1.Name = "lblHinKbn1"
        Me.lblHinKbn1.Size = New System.Drawing.Size(90, 19)
        Me.lblHinKbn1.Text = "品区分1"
        '
        'txtHinKbn1
        '
        Me.txtHinKbn1.Location = New System.Drawing.Point(115, 125)
        Me.txtHinKbn1.Name = "txtHinKbn1"
        Me.txtHinKbn1.Size = New System.Drawing.Size(120, 19)
        Me.txtHinKbn1.TabIndex = 4
        '
        'lblHinKbn2
        '
        Me.lblHinKbn2.Location = New System.Drawing.Point(20, 154)
        Me.lblHinKbn2.Name = "lblHinKbn2"
        Me.lblHinKbn2.Size = New System.Drawing.Size(90, 19)
        Me.lblHinKbn2.Text = "品区分2"
        '
        'txtHinKbn2
        '
        Me.txtHinKbn2.Location = New System.Drawing.Point(115, 151)
        Me.txtHinKbn2.Name = "txtHinKbn2"
        Me.txtHinKbn2.Size = New System.Drawing.Size(120, 19)
        Me.txtHinKbn2.TabIndex = 5
        '
        'lblHinKbn3
        '
        Me.lblHinKbn3.Location = New System.Drawing.Point(20, 180)
        Me.lblHinKbn3.Name = "lblHinKbn3"
        Me.lblHinKbn3.Size = New System.Drawing.Size(90, 19)
        Me.lblHinKbn3.Text = "品区分3"
        '
        'txtHinKbn3
        '
        Me.txtHinKbn3.Location = New System.Drawing.Point(115, 177)
        Me.txtHinKbn3.Name = "txtHinKbn3"
        Me.txtHinKbn3.Size = New System.Drawing.Size(120, 19)
        Me.txtHinKbn3.TabIndex = 6
        '
        'lblHinKbn4
        '
        Me.lblHinKbn4.Location = New System.Drawing.Point(20, 206)
        Me.lblHinKbn4.Name = "lblHinKbn4"
        Me.lblHinKbn4.Size = New System.Drawing.Size(90, 19)
        Me.lblHinKbn4.Text = "品区分4"
        '
        'txtHinKbn4
        '
        Me.txtHinKbn4.Location = New System.Drawing.Point(115, 203)
        Me.txtHinKbn4.Name = "txtHinKbn4"
        Me.txtHinKbn4.Size = New System.Drawing.Size(120, 19)
        Me.txtHinKbn4.TabIndex = 7
        '
        'lblHinKbn5
        '
        Me.lblHinKbn5.Location = New System.Drawing.Point(20, 232)
        Me.lblHinKbn5.Name = "lblHinKbn5"
        Me.lblHinKbn5.Size = New System.Drawing.Size(90, 19)
        Me.lblHinKbn5.Text = "品区分5"
        '
        'txtHinKbn5
        '
        Me.txtHinKbn5.Location = New System.Drawing.Point(115, 229)
        Me.txtHinKbn5.Name = "txtHinKbn5"
        Me.txtHinKbn5.Size = New System.Drawing.Size(120, 19)
        Me.txtHinKbn5.TabIndex = 8
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(150, 260)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.TabIndex = 9
        Me.btnOk.Text = "OK(F5)"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(255, 260)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        '
        'FRM_LZ12_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(370, 300)
        Me.Controls.Add(Me.chkNskData)
        Me.Controls.Add(Me.chkJogaiHassei0)
        Me.Controls.Add(Me.chkJogaiEndZan0)
        Me.Controls.Add(Me.chkJogaiAll0)
        Me.Controls.Add(Me.lblHinKbn1)
        Me.Controls.Add(Me.txtHinKbn1)
        Me.Controls.Add(Me.lblHinKbn2)
        Me.Controls.Add(Me.txtHinKbn2)
        Me.Controls.Add(Me.lblHinKbn3)
        Me.Controls.Add(Me.txtHinKbn3)
        Me.Controls.Add(Me.lblHinKbn4)
        Me.Controls.Add(Me.txtHinKbn4)
        Me.Controls.Add(Me.lblHinKbn5)
        Me.Controls.Add(Me.txtHinKbn5)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LZ12_002"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "商品台帳　詳細設定"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents chkNskData As System.Windows.Forms.CheckBox
    Friend WithEvents chkJogaiHassei0 As System.Windows.Forms.CheckBox
    Friend WithEvents chkJogaiEndZan0 As System.Windows.Forms.CheckBox
    Friend WithEvents chkJogaiAll0 As System.Windows.Forms.CheckBox
    Friend WithEvents lblHinKbn1 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn1 As System.Windows.Forms.TextBox
    Friend WithEvents lblHinKbn2 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn2 As System.Windows.Forms.TextBox
    Friend WithEvents lblHinKbn3 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn3 As System.Windows.Forms.TextBox
    Friend WithEvents lblHinKbn4 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn4 As System.Windows.Forms.TextBox
    Friend WithEvents lblHinKbn5 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn5 As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
