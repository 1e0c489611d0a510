<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_D13_003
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_D13_003))
        Me.tlpFoot = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grp1 = New System.Windows.Forms.GroupBox()
        Me.txtHinCd_AddLine3 = New Ctl_GcCdBox(Me.components)
        Me.lblHinNm_AddLine3 = New System.Windows.Forms.Label()
        Me.lblAddLine3_Title = New System.Windows.Forms.Label()
        Me.txtHinCd_AddLine2 = New Ctl_GcCdBox(Me.components)
        Me.lblHinNm_AddLine2 = New System.Windows.Forms.Label()
        Me.lblAddLine2_Title = New System.Windows.Forms.Label()
        Me.txtHinCd_AddLine1 = New Ctl_GcCdBox(Me.components)
        Me.lblHinNm_AddLine1 = New System.Windows.Forms.Label()
        Me.lblAddLine1_Title = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.tlpFoot.SuspendLayout()
        Me.grp1.SuspendLayout()
        CType(Me.txtHinCd_AddLine3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd_AddLine2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd_AddLine1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpFoot
        '
        Me.tlpFoot.BackColor = System.Drawing.Color.Transparent
        Me.tlpFoot.ColumnCount = 3
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.Controls.Add(Me.btnOk, 1, 0)
        Me.tlpFoot.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFoot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tlpFoot.Location = New System.Drawing.Point(0, 129)
        Me.tlpFoot.Name = "tlpFoot"
        Me.tlpFoot.RowCount = 1
        Me.tlpFoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFoot.Size = New System.Drawing.Size(554, 34)
        Me.tlpFoot.TabIndex = 3
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(309, 3)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(117, 27)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK(F5)"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(433, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(117, 27)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'grp1
        '
        Me.grp1.Controls.Add(Me.txtHinCd_AddLine3)
        Me.grp1.Controls.Add(Me.lblHinNm_AddLine3)
        Me.grp1.Controls.Add(Me.lblAddLine3_Title)
        Me.grp1.Controls.Add(Me.txtHinCd_AddLine2)
        Me.grp1.Controls.Add(Me.lblHinNm_AddLine2)
        Me.grp1.Controls.Add(Me.lblAddLine2_Title)
        Me.grp1.Controls.Add(Me.txtHinCd_AddLine1)
        Me.grp1.Controls.Add(Me.lblHinNm_AddLine1)
        Me.grp1.Controls.Add(Me.lblAddLine1_Title)
        Me.grp1.Controls.Add(Me.Label1)
        Me.grp1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grp1.Location = New System.Drawing.Point(0, 0)
        Me.grp1.Name = "grp1"
        Me.grp1.Size = New System.Drawing.Size(554, 129)
        Me.grp1.TabIndex = 0
        Me.grp1.TabStop = False
        Me.grp1.Text = "共有設定"
        '
        'txtHinCd_AddLine3
        '
        Me.txtHinCd_AddLine3.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinCd_AddLine3.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtHinCd_AddLine3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd_AddLine3.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinCd_AddLine3.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinCd_AddLine3.Format = "Aa9#"
        Me.txtHinCd_AddLine3.HighlightText = True
        Me.txtHinCd_AddLine3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd_AddLine3.Location = New System.Drawing.Point(118, 93)
        Me.txtHinCd_AddLine3.MaxLength = 14
        Me.txtHinCd_AddLine3.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinCd_AddLine3.Name = "txtHinCd_AddLine3"
        Me.txtHinCd_AddLine3.orgGenbaCdText = Nothing
        Me.txtHinCd_AddLine3.orgHinBnrCd1Text = Nothing
        Me.txtHinCd_AddLine3.orgHinBnrCd2Text = Nothing
        Me.txtHinCd_AddLine3.orgHinBnrCd3Text = Nothing
        Me.txtHinCd_AddLine3.orgInvalidCdClear = True
        Me.txtHinCd_AddLine3.orgLabelNm1 = Me.lblHinNm_AddLine3
        Me.txtHinCd_AddLine3.orgLabelNm2 = Nothing
        Me.txtHinCd_AddLine3.orgLabelRm = Nothing
        Me.txtHinCd_AddLine3.orgNeedHinKouseihinFl = CType(-1, Short)
        Me.txtHinCd_AddLine3.orgNeedKeyDownSansyo = True
        Me.txtHinCd_AddLine3.orgNeedTanpinFl = CType(-1, Short)
        Me.txtHinCd_AddLine3.orgNeedValidCheck = True
        Me.txtHinCd_AddLine3.orgNeedZaikoYou = False
        Me.txtHinCd_AddLine3.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtHinCd_AddLine3.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd_AddLine3.orgTokskCdText = Nothing
        Me.txtHinCd_AddLine3.Size = New System.Drawing.Size(125, 19)
        Me.txtHinCd_AddLine3.TabIndex = 8
        Me.txtHinCd_AddLine3.Text = "XXXXQXXXXQXXXX"
        '
        'lblHinNm_AddLine3
        '
        Me.lblHinNm_AddLine3.Location = New System.Drawing.Point(243, 93)
        Me.lblHinNm_AddLine3.Name = "lblHinNm_AddLine3"
        Me.lblHinNm_AddLine3.Size = New System.Drawing.Size(290, 19)
        Me.lblHinNm_AddLine3.TabIndex = 9
        Me.lblHinNm_AddLine3.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblHinNm_AddLine3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAddLine3_Title
        '
        Me.lblAddLine3_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblAddLine3_Title.ForeColor = System.Drawing.Color.Black
        Me.lblAddLine3_Title.Location = New System.Drawing.Point(28, 93)
        Me.lblAddLine3_Title.Name = "lblAddLine3_Title"
        Me.lblAddLine3_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblAddLine3_Title.TabIndex = 7
        Me.lblAddLine3_Title.Text = "燃料代等-③"
        Me.lblAddLine3_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinCd_AddLine2
        '
        Me.txtHinCd_AddLine2.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinCd_AddLine2.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtHinCd_AddLine2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd_AddLine2.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinCd_AddLine2.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinCd_AddLine2.Format = "Aa9#"
        Me.txtHinCd_AddLine2.HighlightText = True
        Me.txtHinCd_AddLine2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd_AddLine2.Location = New System.Drawing.Point(118, 71)
        Me.txtHinCd_AddLine2.MaxLength = 14
        Me.txtHinCd_AddLine2.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinCd_AddLine2.Name = "txtHinCd_AddLine2"
        Me.txtHinCd_AddLine2.orgGenbaCdText = Nothing
        Me.txtHinCd_AddLine2.orgHinBnrCd1Text = Nothing
        Me.txtHinCd_AddLine2.orgHinBnrCd2Text = Nothing
        Me.txtHinCd_AddLine2.orgHinBnrCd3Text = Nothing
        Me.txtHinCd_AddLine2.orgInvalidCdClear = True
        Me.txtHinCd_AddLine2.orgLabelNm1 = Me.lblHinNm_AddLine2
        Me.txtHinCd_AddLine2.orgLabelNm2 = Nothing
        Me.txtHinCd_AddLine2.orgLabelRm = Nothing
        Me.txtHinCd_AddLine2.orgNeedHinKouseihinFl = CType(-1, Short)
        Me.txtHinCd_AddLine2.orgNeedKeyDownSansyo = True
        Me.txtHinCd_AddLine2.orgNeedTanpinFl = CType(-1, Short)
        Me.txtHinCd_AddLine2.orgNeedValidCheck = True
        Me.txtHinCd_AddLine2.orgNeedZaikoYou = False
        Me.txtHinCd_AddLine2.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtHinCd_AddLine2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd_AddLine2.orgTokskCdText = Nothing
        Me.txtHinCd_AddLine2.Size = New System.Drawing.Size(125, 19)
        Me.txtHinCd_AddLine2.TabIndex = 5
        Me.txtHinCd_AddLine2.Text = "XXXXQXXXXQXXXX"
        '
        'lblHinNm_AddLine2
        '
        Me.lblHinNm_AddLine2.Location = New System.Drawing.Point(243, 71)
        Me.lblHinNm_AddLine2.Name = "lblHinNm_AddLine2"
        Me.lblHinNm_AddLine2.Size = New System.Drawing.Size(290, 19)
        Me.lblHinNm_AddLine2.TabIndex = 6
        Me.lblHinNm_AddLine2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblHinNm_AddLine2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAddLine2_Title
        '
        Me.lblAddLine2_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblAddLine2_Title.ForeColor = System.Drawing.Color.Black
        Me.lblAddLine2_Title.Location = New System.Drawing.Point(28, 71)
        Me.lblAddLine2_Title.Name = "lblAddLine2_Title"
        Me.lblAddLine2_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblAddLine2_Title.TabIndex = 4
        Me.lblAddLine2_Title.Text = "燃料代等-②"
        Me.lblAddLine2_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinCd_AddLine1
        '
        Me.txtHinCd_AddLine1.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinCd_AddLine1.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtHinCd_AddLine1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd_AddLine1.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinCd_AddLine1.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinCd_AddLine1.Format = "Aa9#"
        Me.txtHinCd_AddLine1.HighlightText = True
        Me.txtHinCd_AddLine1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd_AddLine1.Location = New System.Drawing.Point(118, 49)
        Me.txtHinCd_AddLine1.MaxLength = 14
        Me.txtHinCd_AddLine1.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinCd_AddLine1.Name = "txtHinCd_AddLine1"
        Me.txtHinCd_AddLine1.orgGenbaCdText = Nothing
        Me.txtHinCd_AddLine1.orgHinBnrCd1Text = Nothing
        Me.txtHinCd_AddLine1.orgHinBnrCd2Text = Nothing
        Me.txtHinCd_AddLine1.orgHinBnrCd3Text = Nothing
        Me.txtHinCd_AddLine1.orgInvalidCdClear = True
        Me.txtHinCd_AddLine1.orgLabelNm1 = Me.lblHinNm_AddLine1
        Me.txtHinCd_AddLine1.orgLabelNm2 = Nothing
        Me.txtHinCd_AddLine1.orgLabelRm = Nothing
        Me.txtHinCd_AddLine1.orgNeedHinKouseihinFl = CType(-1, Short)
        Me.txtHinCd_AddLine1.orgNeedKeyDownSansyo = True
        Me.txtHinCd_AddLine1.orgNeedTanpinFl = CType(-1, Short)
        Me.txtHinCd_AddLine1.orgNeedValidCheck = True
        Me.txtHinCd_AddLine1.orgNeedZaikoYou = False
        Me.txtHinCd_AddLine1.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtHinCd_AddLine1.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd_AddLine1.orgTokskCdText = Nothing
        Me.txtHinCd_AddLine1.Size = New System.Drawing.Size(125, 19)
        Me.txtHinCd_AddLine1.TabIndex = 2
        Me.txtHinCd_AddLine1.Text = "XXXXQXXXXQXXXX"
        '
        'lblHinNm_AddLine1
        '
        Me.lblHinNm_AddLine1.Location = New System.Drawing.Point(243, 49)
        Me.lblHinNm_AddLine1.Name = "lblHinNm_AddLine1"
        Me.lblHinNm_AddLine1.Size = New System.Drawing.Size(290, 19)
        Me.lblHinNm_AddLine1.TabIndex = 3
        Me.lblHinNm_AddLine1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblHinNm_AddLine1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAddLine1_Title
        '
        Me.lblAddLine1_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblAddLine1_Title.ForeColor = System.Drawing.Color.Black
        Me.lblAddLine1_Title.Location = New System.Drawing.Point(28, 49)
        Me.lblAddLine1_Title.Name = "lblAddLine1_Title"
        Me.lblAddLine1_Title.Size = New System.Drawing.Size(90, 19)
        Me.lblAddLine1_Title.TabIndex = 1
        Me.lblAddLine1_Title.Text = "燃料代等-①"
        Me.lblAddLine1_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(18, 26)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(180, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "燃料代等の初期表示コード"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FRM_D13_003
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(554, 163)
        Me.Controls.Add(Me.grp1)
        Me.Controls.Add(Me.tlpFoot)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_D13_003"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = C_GAMEN_NAME
        Me.tlpFoot.ResumeLayout(False)
        Me.grp1.ResumeLayout(False)
        CType(Me.txtHinCd_AddLine3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd_AddLine2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd_AddLine1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpFoot As TableLayoutPanel
    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents grp1 As GroupBox
    Friend WithEvents txtHinCd_AddLine1 As Ctl_GcCdBox
    Friend WithEvents lblHinNm_AddLine1 As Label
    Friend WithEvents lblAddLine1_Title As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtHinCd_AddLine3 As Ctl_GcCdBox
    Friend WithEvents lblHinNm_AddLine3 As Label
    Friend WithEvents lblAddLine3_Title As Label
    Friend WithEvents txtHinCd_AddLine2 As Ctl_GcCdBox
    Friend WithEvents lblHinNm_AddLine2 As Label
    Friend WithEvents lblAddLine2_Title As Label
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut

End Class
