Partial Class ProductExchangeForm
    Inherits CommonBaseForm

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListHeader1 As GrapeCity.Win.Editors.ListHeader = New GrapeCity.Win.Editors.ListHeader()
        Dim ItemTemplate1 As GrapeCity.Win.Editors.ItemTemplate = New GrapeCity.Win.Editors.ItemTemplate()
        Dim ItemTemplate2 As GrapeCity.Win.Editors.ItemTemplate = New GrapeCity.Win.Editors.ItemTemplate()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.OrderNoBox = New Ctl_GcColorText(Me.components)
        Me.DropDownButton11 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblJyuLineNo = New System.Windows.Forms.Label()
        Me.chkPreview = New Ctl_ColorCheck()
        Me.chkPrintHaisoOnly = New Ctl_ColorCheck()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ItemSpread = New FarPoint.Win.Spread.FpSpread()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem_ShowTizu = New System.Windows.Forms.ToolStripMenuItem()
        Me.spd1_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.txtItiranCd = New Ctl_GcCdBox(Me.components)
        Me.txtHaitYmd = New Ctl_GcColorText(Me.components)
        Me.txtItiranYmd = New Ctl_GcColorDate(Me.components)
        Me.cboItiranKanriNo = New Ctl_GcColorCombo(Me.components)
        Me.txtItiranDummy = New Ctl_GcColorText(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.grpKokan = New System.Windows.Forms.GroupBox()
        Me.txtItiranMemo = New Ctl_GcColorText(Me.components)
        Me.grpJyuData = New System.Windows.Forms.GroupBox()
        Me.txtGenbaCd = New Ctl_GcColorText(Me.components)
        Me.txtHinSyuRm = New Ctl_GcColorText(Me.components)
        Me.txtGenbaNm2 = New Ctl_GcColorText(Me.components)
        Me.txtTokskNm2 = New Ctl_GcColorText(Me.components)
        Me.txtTokskNm1 = New Ctl_GcColorText(Me.components)
        Me.txtGenbaNm1 = New Ctl_GcColorText(Me.components)
        Me.txtHinNm = New Ctl_GcColorText(Me.components)
        Me.txtTokskCd = New Ctl_GcColorText(Me.components)
        Me.txtStartYmd = New Ctl_GcColorText(Me.components)
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.OrderNoBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemSpread, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.spd1_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHaitYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboItiranKanriNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranDummy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.grpKokan.SuspendLayout()
        CType(Me.txtItiranMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJyuData.SuspendLayout()
        CType(Me.txtGenbaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinSyuRm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenbaNm2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskNm2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskNm1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenbaNm1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStartYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Size = New System.Drawing.Size(888, 42)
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
        Me.btnF10.Text = ""
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Size = New System.Drawing.Size(888, 34)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "商品交換入力"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.Panel2)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(888, 490)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.OrderNoBox)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.lblJyuLineNo)
        Me.Panel1.Controls.Add(Me.chkPreview)
        Me.Panel1.Controls.Add(Me.chkPrintHaisoOnly)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(884, C_DSN_PAGEROW)
        Me.Panel1.TabIndex = 0
        '
        'OrderNoBox
        '
        Me.OrderNoBox.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.OrderNoBox.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.OrderNoBox.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Narrow
        Me.OrderNoBox.BackColor = System.Drawing.Color.White
        Me.OrderNoBox.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.OrderNoBox.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.OrderNoBox.DisabledForeColor = System.Drawing.Color.Black
        Me.OrderNoBox.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.OrderNoBox.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.OrderNoBox.ForeColor = System.Drawing.Color.Black
        Me.OrderNoBox.Format = "Aa9"
        Me.OrderNoBox.HighlightText = True
        Me.OrderNoBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.OrderNoBox.Location = New System.Drawing.Point(80, 31)
        Me.OrderNoBox.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.OrderNoBox.Name = "txtJyuNo"
        Me.OrderNoBox.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton11})
        Me.OrderNoBox.Size = New System.Drawing.Size(99, 19)
        Me.OrderNoBox.TabIndex = 16
        Me.OrderNoBox.Text = "123456789"
        '
        'DropDownButton11
        '
        Me.DropDownButton11.Name = "DropDownButton11"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "出力条件"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(182, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 19)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "行No"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(12, 31)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 19)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "受注No"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJyuLineNo
        '
        Me.lblJyuLineNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblJyuLineNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblJyuLineNo.Location = New System.Drawing.Point(234, 31)
        Me.lblJyuLineNo.Name = "lblJyuLineNo"
        Me.lblJyuLineNo.Size = New System.Drawing.Size(43, 19)
        Me.lblJyuLineNo.TabIndex = 18
        Me.lblJyuLineNo.Text = "999"
        Me.lblJyuLineNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = True
        Me.chkPreview.Location = New System.Drawing.Point(439, 9)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(152, 17)
        Me.chkPreview.TabIndex = 13
        Me.chkPreview.Text = "印刷プレビューあり"
        Me.chkPreview.UseVisualStyleBackColor = True
        Me.chkPreview.Visible = False
        '
        'chkPrintHaisoOnly
        '
        Me.chkPrintHaisoOnly.AutoSize = True
        Me.chkPrintHaisoOnly.Location = New System.Drawing.Point(635, 9)
        Me.chkPrintHaisoOnly.Name = "chkPrintHaisoOnly"
        Me.chkPrintHaisoOnly.Size = New System.Drawing.Size(236, 17)
        Me.chkPrintHaisoOnly.TabIndex = 14
        Me.chkPrintHaisoOnly.Text = "配送、引取のみ印刷（エクセル）"
        Me.chkPrintHaisoOnly.UseVisualStyleBackColor = True
        Me.chkPrintHaisoOnly.Visible = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(11, 60)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 19)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "配達日"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(11, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "現場"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(11, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 19)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "得意先"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ItemSpread
        '
        Me.ItemSpread.AccessibleDescription = "spd1, Sheet1, Row 0, Column 0"
        Me.ItemSpread.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ItemSpread.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ItemSpread.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ItemSpread.Location = New System.Drawing.Point(3, 16)
        Me.ItemSpread.Name = "spd1"
        Me.ItemSpread.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ItemSpread.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Sheet1})
        Me.ItemSpread.Size = New System.Drawing.Size(876, 292)
        Me.ItemSpread.TabIndex = 0
        Me.ItemSpread.SetViewportLeftColumn(0, 0, 4)
        Me.ItemSpread.SetActiveViewport(0, 0, -1)
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_ShowTizu})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(132, 26)
        '
        'ToolStripMenuItem_ShowTizu
        '
        Me.ToolStripMenuItem_ShowTizu.Name = "ToolStripMenuItem_ShowTizu"
        Me.ToolStripMenuItem_ShowTizu.Size = New System.Drawing.Size(131, 22)
        Me.ToolStripMenuItem_ShowTizu.Text = "地図を表示"
        '
        'spd1_Sheet1
        '
        Me.spd1_Sheet1.Reset()
        Me.spd1_Sheet1.SheetName = "Sheet1"
        Me.spd1_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        '列数
        Me.spd1_Sheet1.ColumnCount = 15
        '行数
        Me.spd1_Sheet1.RowCount = 1
        Me.spd1_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Sheet1.Cells.Get(0, 3).Value = "9999/99/99"
        Me.spd1_Sheet1.Cells.Get(0, 4).Value = "XXXXXXXXXQXXXX"
        Me.spd1_Sheet1.Cells.Get(0, 5).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Sheet1.Cells.Get(0, 6).Value = "ＫＫＫＫＫ"
        Me.spd1_Sheet1.Cells.Get(0, 7).Value = "9999/99/99▼"
        Me.spd1_Sheet1.Cells.Get(0, 8).Value = "XXXX▼"
        Me.spd1_Sheet1.Cells.Get(0, 9).Value = "ＫＫＫＫＫ"
        Me.spd1_Sheet1.Cells.Get(0, 10).Value = "XXXXXXXXXQXXXX"
        Me.spd1_Sheet1.Cells.Get(0, 11).Value = "ＫＫＫＫＫＫＫＫＫＱ▼"
        Me.spd1_Sheet1.Cells.Get(0, 12).Value = "XXXX▼"
        Me.spd1_Sheet1.Cells.Get(0, 13).Value = "ＫＫＫＫＫ"
        Me.spd1_Sheet1.Cells.Get(0, 14).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Sheet1.ColumnFooter.Columns.Default.Resizable = False
        Me.spd1_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spd1_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spd1_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "変更フラグ"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "交換前　出庫倉庫コード"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "削除"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "使用開始日"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "交換前" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "商品ｺｰﾄﾞ"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "交換前" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "単品管理No"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "出庫倉庫"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "交換日"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 8).ColumnSpan = 2
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "返却倉庫"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = " "
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "交換後" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "商品ｺｰﾄﾞ"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "交換後" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "単品管理No"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 12).ColumnSpan = 2
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "出庫倉庫"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "メモ"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 14).Value = "交換メモ"
        Me.spd1_Sheet1.ColumnHeader.Columns.Default.Resizable = False
        Me.spd1_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Sheet1.ColumnHeader.Rows.Get(0).Height = 37.0!
        Me.spd1_Sheet1.Columns.Default.Resizable = False
        Me.spd1_Sheet1.Columns.Get(0).Label = "変更フラグ"
        Me.spd1_Sheet1.Columns.Get(0).Width = 40.0!
        Me.spd1_Sheet1.Columns.Get(1).Label = "交換前　出庫倉庫コード"
        Me.spd1_Sheet1.Columns.Get(2).Label = "削除"
        Me.spd1_Sheet1.Columns.Get(2).Width = 30.0!
        Me.spd1_Sheet1.Columns.Get(3).Label = "使用開始日"
        Me.spd1_Sheet1.Columns.Get(3).Width = 90.0!
        Me.spd1_Sheet1.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(4).Label = "交換前" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "商品ｺｰﾄﾞ"
        Me.spd1_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(4).Width = 120.0!
        Me.spd1_Sheet1.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(5).Label = "交換前" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "単品管理No"
        Me.spd1_Sheet1.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(5).Width = 150.0!
        Me.spd1_Sheet1.Columns.Get(6).Label = "出庫倉庫"
        Me.spd1_Sheet1.Columns.Get(6).Width = 80.0!
        Me.spd1_Sheet1.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Columns.Get(7).Label = "交換日"
        Me.spd1_Sheet1.Columns.Get(7).Locked = False
        Me.spd1_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(7).Width = 100.0!
        Me.spd1_Sheet1.Columns.Get(8).Label = "返却倉庫"
        Me.spd1_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(9).Label = " "
        Me.spd1_Sheet1.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(9).Width = 80.0!
        Me.spd1_Sheet1.Columns.Get(10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(10).Label = "交換後" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "商品ｺｰﾄﾞ"
        Me.spd1_Sheet1.Columns.Get(10).Width = 120.0!
        Me.spd1_Sheet1.Columns.Get(11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(11).Label = "交換後" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "単品管理No"
        Me.spd1_Sheet1.Columns.Get(11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(11).Width = 170.0!
        Me.spd1_Sheet1.Columns.Get(12).Label = "出庫倉庫"
        Me.spd1_Sheet1.Columns.Get(12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(13).Label = "メモ"
        Me.spd1_Sheet1.Columns.Get(13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(13).Width = 80.0!
        Me.spd1_Sheet1.Columns.Get(14).Label = "交換メモ"
        Me.spd1_Sheet1.Columns.Get(14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(14).Width = 280.0!
        Me.spd1_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spd1_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Sheet1.DefaultStyle.Locked = False
        Me.spd1_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spd1_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spd1_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spd1_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spd1_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spd1_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Sheet1.FrozenColumnCount = 4
        Me.spd1_Sheet1.Protect = True
        Me.spd1_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Sheet1.RowHeader.Rows.Default.Resizable = False
        Me.spd1_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Sheet1.Rows.Default.Height = 19.0!
        Me.spd1_Sheet1.Rows.Default.Resizable = False
        Me.spd1_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Sheet1.SheetCornerStyle.Locked = False
        Me.spd1_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'txtItiranCd
        '
        Me.txtItiranCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranCd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtItiranCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtItiranCd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranCd.Format = "Aa9#"
        Me.txtItiranCd.HighlightText = True
        Me.txtItiranCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranCd.Location = New System.Drawing.Point(380, 143)
        Me.txtItiranCd.MaxLength = 14
        Me.txtItiranCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranCd.Name = "txtItiranCd"
        Me.txtItiranCd.orgGenbaCdText = Nothing
        Me.txtItiranCd.orgHinBnrCd1Text = Nothing
        Me.txtItiranCd.orgHinBnrCd2Text = Nothing
        Me.txtItiranCd.orgHinBnrCd3Text = Nothing
        Me.txtItiranCd.orgInvalidCdClear = True
        Me.txtItiranCd.orgLabelNm1 = Nothing
        Me.txtItiranCd.orgLabelNm2 = Nothing
        Me.txtItiranCd.orgLabelRm = Nothing
        Me.txtItiranCd.orgNeedHinKouseihinFl = CType(-1, Short)
        Me.txtItiranCd.orgNeedHinSyokeihiFl = CType(-1, Short)
        Me.txtItiranCd.orgNeedKeyDownSansyo = True
        Me.txtItiranCd.orgNeedTanpinFl = CType(-1, Short)
        Me.txtItiranCd.orgNeedValidCheck = True
        Me.txtItiranCd.orgNeedZaikoYou = False
        Me.txtItiranCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtItiranCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtItiranCd.orgTokskCdText = Nothing
        Me.GcShortcut1.SetShortcuts(Me.txtItiranCd, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtItiranCd}, New String() {"ShortcutClear"}))
        Me.txtItiranCd.Size = New System.Drawing.Size(120, 19)
        Me.txtItiranCd.TabIndex = 26
        '
        'txtHaitYmd
        '
        Me.txtHaitYmd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHaitYmd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtHaitYmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHaitYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHaitYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHaitYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHaitYmd.DropDown.AllowDrop = False
        Me.txtHaitYmd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHaitYmd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHaitYmd.ForeColor = System.Drawing.Color.Black
        Me.txtHaitYmd.HighlightText = True
        Me.txtHaitYmd.Location = New System.Drawing.Point(89, 60)
        Me.txtHaitYmd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHaitYmd.Name = "txtHaitYmd"
        Me.txtHaitYmd.ReadOnly = True
        Me.GcShortcut1.SetShortcuts(Me.txtHaitYmd, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtHaitYmd}, New String() {"ShortcutClear"}))
        Me.txtHaitYmd.Size = New System.Drawing.Size(89, 19)
        Me.txtHaitYmd.TabIndex = 6
        Me.txtHaitYmd.TabStop = False
        Me.txtHaitYmd.Text = "9999/99/99"
        '
        'txtItiranYmd
        '
        Me.txtItiranYmd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranYmd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranYmd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranYmd.Location = New System.Drawing.Point(585, 118)
        Me.txtItiranYmd.Name = "txtItiranYmd"
        Me.txtItiranYmd.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtItiranYmd.orgMaxValue = "9999/12/31"
        Me.txtItiranYmd.orgMinValue = "0001/01/01"
        Me.txtItiranYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.GcShortcut1.SetShortcuts(Me.txtItiranYmd, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F3, System.Windows.Forms.Keys.Space}, New Object() {Me.txtItiranYmd, Me.txtItiranYmd}, New String() {"SetNow", "SwitchDropDown"}))
        Me.txtItiranYmd.Size = New System.Drawing.Size(120, 19)
        Me.txtItiranYmd.TabIndex = 27
        Me.txtItiranYmd.Value = New Date(2017, 2, 17, 10, 52, 31, 0)
        '
        'cboItiranKanriNo
        '
        Me.cboItiranKanriNo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboItiranKanriNo.AutoSelect = True
        Me.cboItiranKanriNo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboItiranKanriNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboItiranKanriNo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboItiranKanriNo.HighlightText = True
        Me.cboItiranKanriNo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboItiranKanriNo.ListDefaultColumn.AutoWidth = True
        ListHeader1.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(115, Byte), Integer))
        ListHeader1.Text = "Column"
        Me.cboItiranKanriNo.ListDefaultColumn.Header = ListHeader1
        Me.cboItiranKanriNo.ListGridLines.HorizontalLines = New GrapeCity.Win.Editors.Line(CType(6, GrapeCity.Win.Editors.LineStyle), System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(102, Byte), Integer)))
        Me.cboItiranKanriNo.ListGridLines.VerticalLines = New GrapeCity.Win.Editors.Line(CType(6, GrapeCity.Win.Editors.LineStyle), System.Drawing.Color.FromArgb(CType(CType(162, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(102, Byte), Integer)))
        Me.cboItiranKanriNo.ListHeaderPane.BackColor = System.Drawing.Color.Gainsboro
        ItemTemplate1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(201, Byte), Integer))
        ItemTemplate2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cboItiranKanriNo.ListItemTemplates.Add(ItemTemplate1)
        Me.cboItiranKanriNo.ListItemTemplates.Add(ItemTemplate2)
        Me.cboItiranKanriNo.ListSelectedItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(159, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.cboItiranKanriNo.Location = New System.Drawing.Point(380, 98)
        Me.cboItiranKanriNo.Name = "cboItiranKanriNo"
        Me.cboItiranKanriNo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboItiranKanriNo.Size = New System.Drawing.Size(120, 19)
        Me.cboItiranKanriNo.Spin.AllowSpin = False
        Me.cboItiranKanriNo.Spin.SpinOnKeys = False
        Me.cboItiranKanriNo.Spin.SpinOnWheel = False
        Me.cboItiranKanriNo.Spin.Wrap = False
        Me.cboItiranKanriNo.TabIndex = 102
        Me.cboItiranKanriNo.Visible = False
        '
        'txtItiranDummy
        '
        Me.txtItiranDummy.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranDummy.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtItiranDummy.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtItiranDummy.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranDummy.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranDummy.DropDown.AllowDrop = False
        Me.txtItiranDummy.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranDummy.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranDummy.Format = "H"
        Me.txtItiranDummy.HighlightText = True
        Me.txtItiranDummy.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranDummy.Location = New System.Drawing.Point(77, 125)
        Me.txtItiranDummy.MaxLength = 5
        Me.txtItiranDummy.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranDummy.Name = "txtItiranDummy"
        Me.txtItiranDummy.Size = New System.Drawing.Size(53, 19)
        Me.txtItiranDummy.TabIndex = 22
        Me.txtItiranDummy.Text = "Dummy"
        Me.txtItiranDummy.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.grpKokan)
        Me.Panel2.Controls.Add(Me.grpJyuData)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, C_DSN_PAGEROW)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(884, 425)
        Me.Panel2.TabIndex = 20
        '
        'grpKokan
        '
        Me.grpKokan.Controls.Add(Me.cboItiranKanriNo)
        Me.grpKokan.Controls.Add(Me.txtItiranYmd)
        Me.grpKokan.Controls.Add(Me.txtItiranCd)
        Me.grpKokan.Controls.Add(Me.txtItiranMemo)
        Me.grpKokan.Controls.Add(Me.txtItiranDummy)
        Me.grpKokan.Controls.Add(Me.ItemSpread)
        Me.grpKokan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpKokan.Location = New System.Drawing.Point(0, 112)
        Me.grpKokan.Name = "grpKokan"
        Me.grpKokan.Size = New System.Drawing.Size(882, 311)
        Me.grpKokan.TabIndex = 27
        Me.grpKokan.TabStop = False
        Me.grpKokan.Text = "交換内容"
        '
        'txtItiranMemo
        '
        Me.txtItiranMemo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranMemo.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtItiranMemo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranMemo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranMemo.DropDown.AllowDrop = False
        Me.txtItiranMemo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranMemo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranMemo.HighlightText = True
        Me.txtItiranMemo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtItiranMemo.Location = New System.Drawing.Point(90, 53)
        Me.txtItiranMemo.MaxLength = 20
        Me.txtItiranMemo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranMemo.Name = "txtItiranMemo"
        Me.txtItiranMemo.Size = New System.Drawing.Size(75, 15)
        Me.txtItiranMemo.TabIndex = C_DSN_MEISAI_CNT
        Me.txtItiranMemo.Text = "メモ"
        Me.txtItiranMemo.Visible = False
        '
        'grpJyuData
        '
        Me.grpJyuData.Controls.Add(Me.txtGenbaCd)
        Me.grpJyuData.Controls.Add(Me.txtHinSyuRm)
        Me.grpJyuData.Controls.Add(Me.txtGenbaNm2)
        Me.grpJyuData.Controls.Add(Me.txtTokskNm2)
        Me.grpJyuData.Controls.Add(Me.txtTokskNm1)
        Me.grpJyuData.Controls.Add(Me.txtGenbaNm1)
        Me.grpJyuData.Controls.Add(Me.txtHinNm)
        Me.grpJyuData.Controls.Add(Me.txtTokskCd)
        Me.grpJyuData.Controls.Add(Me.txtStartYmd)
        Me.grpJyuData.Controls.Add(Me.txtHaitYmd)
        Me.grpJyuData.Controls.Add(Me.Label4)
        Me.grpJyuData.Controls.Add(Me.Label2)
        Me.grpJyuData.Controls.Add(Me.Label15)
        Me.grpJyuData.Controls.Add(Me.Label13)
        Me.grpJyuData.Controls.Add(Me.Label5)
        Me.grpJyuData.Controls.Add(Me.Label7)
        Me.grpJyuData.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpJyuData.Location = New System.Drawing.Point(0, 0)
        Me.grpJyuData.Name = "grpJyuData"
        Me.grpJyuData.Size = New System.Drawing.Size(882, 112)
        Me.grpJyuData.TabIndex = 0
        Me.grpJyuData.TabStop = False
        Me.grpJyuData.Text = "貸出情報"
        '
        'txtGenbaCd
        '
        Me.txtGenbaCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtGenbaCd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtGenbaCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGenbaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGenbaCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtGenbaCd.DropDown.AllowDrop = False
        Me.txtGenbaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGenbaCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtGenbaCd.ForeColor = System.Drawing.Color.Black
        Me.txtGenbaCd.HighlightText = True
        Me.txtGenbaCd.Location = New System.Drawing.Point(89, 38)
        Me.txtGenbaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGenbaCd.Name = "txtGenbaCd"
        Me.txtGenbaCd.ReadOnly = True
        Me.txtGenbaCd.Size = New System.Drawing.Size(117, 19)
        Me.txtGenbaCd.TabIndex = 3
        Me.txtGenbaCd.TabStop = False
        Me.txtGenbaCd.Text = "XXXXXX"
        '
        'txtHinSyuRm
        '
        Me.txtHinSyuRm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinSyuRm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtHinSyuRm.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinSyuRm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinSyuRm.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinSyuRm.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinSyuRm.DropDown.AllowDrop = False
        Me.txtHinSyuRm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinSyuRm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinSyuRm.ForeColor = System.Drawing.Color.Black
        Me.txtHinSyuRm.HighlightText = True
        Me.txtHinSyuRm.Location = New System.Drawing.Point(453, 82)
        Me.txtHinSyuRm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinSyuRm.Name = "txtHinSyuRm"
        Me.txtHinSyuRm.ReadOnly = True
        Me.txtHinSyuRm.Size = New System.Drawing.Size(77, 19)
        Me.txtHinSyuRm.TabIndex = 9
        Me.txtHinSyuRm.TabStop = False
        Me.txtHinSyuRm.Text = "ＫＫＫＫ"
        '
        'txtGenbaNm2
        '
        Me.txtGenbaNm2.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtGenbaNm2.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtGenbaNm2.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGenbaNm2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaNm2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGenbaNm2.DisabledForeColor = System.Drawing.Color.Black
        Me.txtGenbaNm2.DropDown.AllowDrop = False
        Me.txtGenbaNm2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGenbaNm2.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtGenbaNm2.ForeColor = System.Drawing.Color.Black
        Me.txtGenbaNm2.HighlightText = True
        Me.txtGenbaNm2.Location = New System.Drawing.Point(519, 38)
        Me.txtGenbaNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGenbaNm2.Name = "txtGenbaNm2"
        Me.txtGenbaNm2.ReadOnly = True
        Me.txtGenbaNm2.Size = New System.Drawing.Size(308, 19)
        Me.txtGenbaNm2.TabIndex = 5
        Me.txtGenbaNm2.TabStop = False
        Me.txtGenbaNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtTokskNm2
        '
        Me.txtTokskNm2.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTokskNm2.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtTokskNm2.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskNm2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskNm2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskNm2.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTokskNm2.DropDown.AllowDrop = False
        Me.txtTokskNm2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskNm2.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokskNm2.ForeColor = System.Drawing.Color.Black
        Me.txtTokskNm2.HighlightText = True
        Me.txtTokskNm2.Location = New System.Drawing.Point(519, 16)
        Me.txtTokskNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskNm2.Name = "txtTokskNm2"
        Me.txtTokskNm2.ReadOnly = True
        Me.txtTokskNm2.Size = New System.Drawing.Size(308, 19)
        Me.txtTokskNm2.TabIndex = 2
        Me.txtTokskNm2.TabStop = False
        Me.txtTokskNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtTokskNm1
        '
        Me.txtTokskNm1.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTokskNm1.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtTokskNm1.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskNm1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskNm1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskNm1.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTokskNm1.DropDown.AllowDrop = False
        Me.txtTokskNm1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskNm1.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokskNm1.ForeColor = System.Drawing.Color.Black
        Me.txtTokskNm1.HighlightText = True
        Me.txtTokskNm1.Location = New System.Drawing.Point(208, 16)
        Me.txtTokskNm1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskNm1.Name = "txtTokskNm1"
        Me.txtTokskNm1.ReadOnly = True
        Me.txtTokskNm1.Size = New System.Drawing.Size(308, 19)
        Me.txtTokskNm1.TabIndex = 1
        Me.txtTokskNm1.TabStop = False
        Me.txtTokskNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtGenbaNm1
        '
        Me.txtGenbaNm1.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtGenbaNm1.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtGenbaNm1.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGenbaNm1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaNm1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGenbaNm1.DisabledForeColor = System.Drawing.Color.Black
        Me.txtGenbaNm1.DropDown.AllowDrop = False
        Me.txtGenbaNm1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGenbaNm1.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtGenbaNm1.ForeColor = System.Drawing.Color.Black
        Me.txtGenbaNm1.HighlightText = True
        Me.txtGenbaNm1.Location = New System.Drawing.Point(208, 38)
        Me.txtGenbaNm1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGenbaNm1.Name = "txtGenbaNm1"
        Me.txtGenbaNm1.ReadOnly = True
        Me.txtGenbaNm1.Size = New System.Drawing.Size(308, 19)
        Me.txtGenbaNm1.TabIndex = 4
        Me.txtGenbaNm1.TabStop = False
        Me.txtGenbaNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtHinNm
        '
        Me.txtHinNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinNm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtHinNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinNm.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinNm.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinNm.DropDown.AllowDrop = False
        Me.txtHinNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinNm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinNm.ForeColor = System.Drawing.Color.Black
        Me.txtHinNm.HighlightText = True
        Me.txtHinNm.Location = New System.Drawing.Point(89, 82)
        Me.txtHinNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinNm.Name = "txtHinNm"
        Me.txtHinNm.ReadOnly = True
        Me.txtHinNm.Size = New System.Drawing.Size(308, 19)
        Me.txtHinNm.TabIndex = 8
        Me.txtHinNm.TabStop = False
        Me.txtHinNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtTokskCd
        '
        Me.txtTokskCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTokskCd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtTokskCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTokskCd.DropDown.AllowDrop = False
        Me.txtTokskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokskCd.ForeColor = System.Drawing.Color.Black
        Me.txtTokskCd.HighlightText = True
        Me.txtTokskCd.Location = New System.Drawing.Point(89, 16)
        Me.txtTokskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskCd.Name = "txtTokskCd"
        Me.txtTokskCd.ReadOnly = True
        Me.txtTokskCd.Size = New System.Drawing.Size(117, 19)
        Me.txtTokskCd.TabIndex = 0
        Me.txtTokskCd.TabStop = False
        Me.txtTokskCd.Text = "XXXXXXXXXQXXXX"
        '
        'txtStartYmd
        '
        Me.txtStartYmd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtStartYmd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtStartYmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtStartYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtStartYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtStartYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtStartYmd.DropDown.AllowDrop = False
        Me.txtStartYmd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtStartYmd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtStartYmd.ForeColor = System.Drawing.Color.Black
        Me.txtStartYmd.HighlightText = True
        Me.txtStartYmd.Location = New System.Drawing.Point(283, 60)
        Me.txtStartYmd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtStartYmd.Name = "txtStartYmd"
        Me.txtStartYmd.ReadOnly = True
        Me.txtStartYmd.Size = New System.Drawing.Size(89, 19)
        Me.txtStartYmd.TabIndex = 6
        Me.txtStartYmd.TabStop = False
        Me.txtStartYmd.Text = "9999/99/99"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(400, 82)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(53, 19)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "種別"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(11, 82)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 19)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "商品"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(208, 60)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 19)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "開始日"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProductExchangeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(888, 566)
        Me.Name = "FRM_D09_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.OrderNoBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemSpread, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.spd1_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHaitYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItiranKanriNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranDummy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.grpKokan.ResumeLayout(False)
        CType(Me.txtItiranMemo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJyuData.ResumeLayout(False)
        CType(Me.txtGenbaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinSyuRm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenbaNm2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskNm2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskNm1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenbaNm1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStartYmd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
