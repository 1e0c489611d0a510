<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_COM01_001
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.lblFrmTitle = New System.Windows.Forms.Label()
        Me.titleMenu = New System.Windows.Forms.MenuStrip()
        Me.pnlFoot = New System.Windows.Forms.Panel()
        Me.pnl1 = New System.Windows.Forms.Panel()
        Me.btnF5 = NewFuncButton(5) : Me.lblF5 = NewFuncLabel(5)
        Me.btnF6 = NewFuncButton(6) : Me.lblF6 = NewFuncLabel(6)
        Me.btnF7 = NewFuncButton(7) : Me.lblF7 = NewFuncLabel(7)
        Me.btnF8 = NewFuncButton(8) : Me.lblF8 = NewFuncLabel(8)
        Me.btnF9 = NewFuncButton(9) : Me.lblF9 = NewFuncLabel(9)
        Me.btnF10 = NewFuncButton(10) : Me.lblF10 = NewFuncLabel(10)
        Me.btnF11 = NewFuncButton(11) : Me.lblF11 = NewFuncLabel(11)
        Me.btnF12 = NewFuncButton(12) : Me.lblF12 = NewFuncLabel(12)
        Me.btnF5.Text = "登録"
        Me.btnF6.Text = "取消"
        Me.btnF12.Text = "終了"
        Me.pnlTitle.SuspendLayout()
        Me.pnlFoot.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.SteelBlue
        Me.pnlTitle.Controls.Add(Me.lblFrmTitle)
        Me.pnlTitle.Controls.Add(Me.titleMenu)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(792, 34)
        Me.pnlTitle.TabIndex = 0
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFrmTitle.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold)
        Me.lblFrmTitle.ForeColor = System.Drawing.Color.White
        Me.lblFrmTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblFrmTitle.Name = "lblFrmTitle"
        Me.lblFrmTitle.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.lblFrmTitle.Size = New System.Drawing.Size(792, 34)
        Me.lblFrmTitle.TabIndex = 0
        Me.lblFrmTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'titleMenu
        '
        Me.titleMenu.BackColor = System.Drawing.Color.SteelBlue
        Me.titleMenu.Dock = System.Windows.Forms.DockStyle.Right
        Me.titleMenu.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.titleMenu.Location = New System.Drawing.Point(592, 0)
        Me.titleMenu.Name = "titleMenu"
        Me.titleMenu.Size = New System.Drawing.Size(200, 34)
        Me.titleMenu.TabIndex = 1
        Me.titleMenu.Visible = False
        '
        'pnlFoot
        '
        Me.pnlFoot.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlFoot.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblF5, Me.lblF6, Me.lblF7, Me.lblF8, Me.lblF9, Me.lblF10, Me.lblF11, Me.lblF12,
                                                                        Me.btnF5, Me.btnF6, Me.btnF7, Me.btnF8, Me.btnF9, Me.btnF10, Me.btnF11, Me.btnF12})
        Me.pnlFoot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFoot.Location = New System.Drawing.Point(0, 524)
        Me.pnlFoot.Name = "pnlFoot"
        Me.pnlFoot.Size = New System.Drawing.Size(792, 42)
        Me.pnlFoot.TabIndex = 2
        '
        'pnl1
        '
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.Size = New System.Drawing.Size(792, 490)
        Me.pnl1.TabIndex = 1
        '
        'FRM_COM01_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.Controls.Add(Me.pnl1)
        Me.Controls.Add(Me.pnlFoot)
        Me.Controls.Add(Me.pnlTitle)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.titleMenu
        Me.Name = "FRM_COM01_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnlFoot.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Protected Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Protected Friend WithEvents lblFrmTitle As System.Windows.Forms.Label
    Protected Friend WithEvents titleMenu As System.Windows.Forms.MenuStrip
    Protected Friend WithEvents pnlFoot As System.Windows.Forms.Panel
    Protected Friend WithEvents pnl1 As System.Windows.Forms.Panel
    Protected Friend WithEvents btnF5 As System.Windows.Forms.Button
    Protected Friend WithEvents btnF6 As System.Windows.Forms.Button
    Protected Friend WithEvents btnF7 As System.Windows.Forms.Button
    Protected Friend WithEvents btnF8 As System.Windows.Forms.Button
    Protected Friend WithEvents btnF9 As System.Windows.Forms.Button
    Protected Friend WithEvents btnF10 As System.Windows.Forms.Button
    Protected Friend WithEvents btnF11 As System.Windows.Forms.Button
    Protected Friend WithEvents btnF12 As System.Windows.Forms.Button
    Protected Friend WithEvents lblF5 As System.Windows.Forms.Label
    Protected Friend WithEvents lblF6 As System.Windows.Forms.Label
    Protected Friend WithEvents lblF7 As System.Windows.Forms.Label
    Protected Friend WithEvents lblF8 As System.Windows.Forms.Label
    Protected Friend WithEvents lblF9 As System.Windows.Forms.Label
    Protected Friend WithEvents lblF10 As System.Windows.Forms.Label
    Protected Friend WithEvents lblF11 As System.Windows.Forms.Label
    Protected Friend WithEvents lblF12 As System.Windows.Forms.Label

End Class
