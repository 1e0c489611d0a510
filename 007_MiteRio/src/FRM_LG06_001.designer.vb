<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LG06_001
    Inherits MiteRio.FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DateYearDisplayField1 As GrapeCity.Win.Editors.Fields.DateYearDisplayField = New GrapeCity.Win.Editors.Fields.DateYearDisplayField()
        Dim DateLiteralDisplayField1 As GrapeCity.Win.Editors.Fields.DateLiteralDisplayField = New GrapeCity.Win.Editors.Fields.DateLiteralDisplayField()
        Dim DateYearField1 As GrapeCity.Win.Editors.Fields.DateYearField = New GrapeCity.Win.Editors.Fields.DateYearField()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtNendo = New MiteRio.Ctl_GcColorDate_NoFormat(Me.components)
        Me.chkHaitiItiran = New MiteRio.Ctl_ColorCheck()
        Me.chkJissekiHoukoku = New MiteRio.Ctl_ColorCheck()
        Me.lblKikanYmdTo = New System.Windows.Forms.Label()
        Me.lblNoUsed02 = New System.Windows.Forms.Label()
        Me.lblKikanYmdFr = New System.Windows.Forms.Label()
        Me.lblNoUsed01 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.XlsxReport1 = New AdvanceSoftware.VBReport.CellReport(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout
        Me.pnlTitle.SuspendLayout
        Me.pnl1.SuspendLayout
        Me.Panel1.SuspendLayout
        CType(Me.txtNendo,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'pnlFoot
        '
        Me.pnlFoot.Location = New System.Drawing.Point(0, 218)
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
        Me.btnF10.Text = "　"
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "貸渡実績報告書"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(792, 184)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtNendo)
        Me.Panel1.Controls.Add(Me.chkHaitiItiran)
        Me.Panel1.Controls.Add(Me.chkJissekiHoukoku)
        Me.Panel1.Controls.Add(Me.lblKikanYmdTo)
        Me.Panel1.Controls.Add(Me.lblNoUsed02)
        Me.Panel1.Controls.Add(Me.lblKikanYmdFr)
        Me.Panel1.Controls.Add(Me.lblNoUsed01)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(788, 180)
        Me.Panel1.TabIndex = 0
        '
        'txtNendo
        '
        Me.txtNendo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtNendo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        DateYearDisplayField1.ShowLeadingZero = true
        DateLiteralDisplayField1.Text = "年度"
        Me.txtNendo.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.DateDisplayField() {DateYearDisplayField1, DateLiteralDisplayField1})
        Me.txtNendo.DropDown.AllowDrop = false
        Me.txtNendo.DropDownCalendar.CalendarType = GrapeCity.Win.Editors.CalendarType.YearMonth
        Me.txtNendo.Fields.AddRange(New GrapeCity.Win.Editors.Fields.DateField() {DateYearField1})
        Me.txtNendo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtNendo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtNendo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNendo.Location = New System.Drawing.Point(114, 25)
        Me.txtNendo.Name = "txtNendo"
        Me.txtNendo.orgDisableArrowKeys = false
        Me.txtNendo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Restore
        Me.txtNendo.orgMaxValue = "9999/12/31"
        Me.txtNendo.orgMinValue = "0001/01/01"
        Me.txtNendo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtNendo.Size = New System.Drawing.Size(70, 21)
        Me.txtNendo.TabIndex = 36
        Me.txtNendo.Value = New Date(2014, 1, 9, 14, 8, 42, 0)
        '
        'chkHaitiItiran
        '
        Me.chkHaitiItiran.AutoSize = true
        Me.chkHaitiItiran.Location = New System.Drawing.Point(120, 71)
        Me.chkHaitiItiran.Name = "chkHaitiItiran"
        Me.chkHaitiItiran.Size = New System.Drawing.Size(222, 17)
        Me.chkHaitiItiran.TabIndex = 33
        Me.chkHaitiItiran.Text = "事務所別車種別配置車両一覧表"
        Me.chkHaitiItiran.UseVisualStyleBackColor = true
        '
        'chkJissekiHoukoku
        '
        Me.chkJissekiHoukoku.AutoSize = true
        Me.chkJissekiHoukoku.Location = New System.Drawing.Point(120, 49)
        Me.chkJissekiHoukoku.Name = "chkJissekiHoukoku"
        Me.chkJissekiHoukoku.Size = New System.Drawing.Size(124, 17)
        Me.chkJissekiHoukoku.TabIndex = 32
        Me.chkJissekiHoukoku.Text = "貸渡実績報告書"
        Me.chkJissekiHoukoku.UseVisualStyleBackColor = true
        '
        'lblKikanYmdTo
        '
        Me.lblKikanYmdTo.AutoSize = true
        Me.lblKikanYmdTo.Location = New System.Drawing.Point(364, 29)
        Me.lblKikanYmdTo.Name = "lblKikanYmdTo"
        Me.lblKikanYmdTo.Size = New System.Drawing.Size(77, 13)
        Me.lblKikanYmdTo.TabIndex = 28
        Me.lblKikanYmdTo.Text = "9999/99/99"
        '
        'lblNoUsed02
        '
        Me.lblNoUsed02.AutoSize = true
        Me.lblNoUsed02.Location = New System.Drawing.Point(338, 29)
        Me.lblNoUsed02.Name = "lblNoUsed02"
        Me.lblNoUsed02.Size = New System.Drawing.Size(21, 13)
        Me.lblNoUsed02.TabIndex = 27
        Me.lblNoUsed02.Text = "～"
        '
        'lblKikanYmdFr
        '
        Me.lblKikanYmdFr.AutoSize = true
        Me.lblKikanYmdFr.Location = New System.Drawing.Point(256, 29)
        Me.lblKikanYmdFr.Name = "lblKikanYmdFr"
        Me.lblKikanYmdFr.Size = New System.Drawing.Size(77, 13)
        Me.lblKikanYmdFr.TabIndex = 26
        Me.lblKikanYmdFr.Text = "9999/99/99"
        '
        'lblNoUsed01
        '
        Me.lblNoUsed01.AutoSize = true
        Me.lblNoUsed01.Location = New System.Drawing.Point(215, 29)
        Me.lblNoUsed01.Name = "lblNoUsed01"
        Me.lblNoUsed01.Size = New System.Drawing.Size(35, 13)
        Me.lblNoUsed01.TabIndex = 25
        Me.lblNoUsed01.Text = "期間"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label2.Location = New System.Drawing.Point(37, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "出力"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label4.Location = New System.Drawing.Point(37, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 19)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "期間"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "出力条件"
        '
        'XlsxReport1
        '
        Me.XlsxReport1.TemporaryPath = Nothing
        '
        'FRM_LG06_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7!, 13!)
        Me.ClientSize = New System.Drawing.Size(792, 260)
        Me.Name = "FRM_LG06_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.pnlFoot.ResumeLayout(false)
        Me.pnlTitle.ResumeLayout(false)
        Me.pnlTitle.PerformLayout
        Me.pnl1.ResumeLayout(false)
        Me.Panel1.ResumeLayout(false)
        Me.Panel1.PerformLayout
        CType(Me.txtNendo,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblKikanYmdTo As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed02 As System.Windows.Forms.Label
    Friend WithEvents lblKikanYmdFr As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed01 As System.Windows.Forms.Label
    Friend WithEvents chkHaitiItiran As Ctl_ColorCheck
    Friend WithEvents chkJissekiHoukoku As Ctl_ColorCheck
    Friend WithEvents txtNendo As Ctl_GcColorDate_NoFormat
End Class
