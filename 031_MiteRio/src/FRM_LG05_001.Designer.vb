Partial Class FRM_LG05_001
    Inherits MiteRio.FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.spdMain = New FarPoint.Win.Spread.FpSpread()
        Me.spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.spdMain_Sheet2 = New FarPoint.Win.Spread.SheetView()
        Me.spdMain_Sheet3 = New FarPoint.Win.Spread.SheetView()
        Me.XlsxReport1 = New AdvanceSoftware.VBReport.CellReport(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblHenkYmdTitle = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkPreview = New MiteRio.Ctl_ColorCheck()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.txtKikanYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtKikanYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtTokskCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTokskRm = New System.Windows.Forms.Label()
        Me.txtHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinRm = New System.Windows.Forms.Label()
        Me.txtJyuNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtGenbaNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblGotantouHukumu = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtSoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblSoukoNm = New System.Windows.Forms.Label()
        Me.lblSoukoTitle = New System.Windows.Forms.Label()
        Me.cboJigyou = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.lblJigyo = New System.Windows.Forms.Label()
        Me.txtHenkYoteiYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtHenkYoteiYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtHenkYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtEndYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtHenkYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtEndYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.chkMiHenk = New MiteRio.Ctl_ColorCheck()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKikanYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKikanYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenbaNm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHenkYoteiYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHenkYoteiYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHenkYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEndYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHenkYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEndYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Size = New System.Drawing.Size(1088, 42)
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
        Me.btnF10.Text = "印刷"
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Size = New System.Drawing.Size(1088, 34)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = Me.C_XLS_SHEET_NM
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.spdMain)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(1088, 490)
        '
        'spdMain
        '
        Me.spdMain.AccessibleDescription = "spdMain, New, Row 0, Column 0, "
        Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMain.Location = New System.Drawing.Point(0, 156)
        Me.spdMain.Name = "spdMain"
        Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet1, Me.spdMain_Sheet2, Me.spdMain_Sheet3})
        Me.spdMain.Size = New System.Drawing.Size(1084, 330)
        Me.spdMain.TabIndex = 0
        Me.spdMain.SetViewportLeftColumn(0, 0, 9)
        Me.spdMain.SetActiveViewport(0, 0, -1)
        Me.spdMain.SetViewportLeftColumn(1, 0, 5)
        Me.spdMain.SetActiveViewport(1, 0, -1)
        Me.spdMain.SetViewportLeftColumn(2, 0, 6)
        '
        'spdMain_Sheet1
        '
        Me.spdMain_Sheet1.Reset()
        Me.spdMain_Sheet1.SheetName = "New"
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet1.ColumnCount = 20
        Me.spdMain_Sheet1.ColumnHeader.RowCount = 2
        Me.spdMain_Sheet1.RowCount = 2
        Me.spdMain_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet1.Cells.Get(0, 3).Value = "XXXXQXXXXQXXX"
        Me.spdMain_Sheet1.Cells.Get(0, 4).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet1.Cells.Get(0, 5).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet1.Cells.Get(0, 6).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet1.Cells.Get(0, 7).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 7).Value = 99999999999L
        Me.spdMain_Sheet1.Cells.Get(0, 8).Value = "9999/99/99"
        Me.spdMain_Sheet1.Cells.Get(0, 9).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 9).Value = 99999999999L
        Me.spdMain_Sheet1.Cells.Get(0, 10).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 10).Value = 99999999999L
        Me.spdMain_Sheet1.Cells.Get(0, 11).Value = "ＫＫＫＫ"
        Me.spdMain_Sheet1.Cells.Get(0, 12).Value = "ＫＫＫＫＫ"
        Me.spdMain_Sheet1.Cells.Get(0, 13).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 13).Value = 99999999999.0R
        Me.spdMain_Sheet1.Cells.Get(0, 14).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 14).Value = 99999999999.0R
        Me.spdMain_Sheet1.Cells.Get(0, 15).Value = "9999/99/99"
        Me.spdMain_Sheet1.Cells.Get(0, 16).Value = "99999999X"
        Me.spdMain_Sheet1.Cells.Get(0, 17).Value = "9999/99/99"
        Me.spdMain_Sheet1.Cells.Get(0, 18).Value = "9999/99/99"
        Me.spdMain_Sheet1.Cells.Get(0, 19).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 19).Value = 99999999999L
        Me.spdMain_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "JDATA_NO"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "JMEI_SEQ"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "SYUKKA_NO"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "得意先ｺｰﾄﾞ"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 4).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "得意先略名"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "現場名/商品ｺｰﾄﾞ"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 6).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "商品名"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "現在の返却残"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 8).ColumnSpan = 12
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "明細"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 8).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 8).Value = "開始日"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 9).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 9).Value = "出荷数"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 10).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 10).Value = "返却残"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 11).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 11).Value = "種別"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 12).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 12).Value = "出荷倉庫"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 13).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 13).Value = "単価"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 14).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 14).Value = "リース料"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 15).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 15).Value = "返却予定日"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 16).BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 16).Value = "受注No"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 17).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 17).Value = "終了日"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 18).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 18).Value = "返却日"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 19).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 19).Value = "返却数"
        Me.spdMain_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spdMain_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.Columns.Get(0).Width = 45.0!
        Me.spdMain_Sheet1.Columns.Get(1).Width = 45.0!
        Me.spdMain_Sheet1.Columns.Get(2).Width = 45.0!
        Me.spdMain_Sheet1.Columns.Get(3).Width = 78.0!
        Me.spdMain_Sheet1.Columns.Get(4).Width = 152.0!
        Me.spdMain_Sheet1.Columns.Get(5).Width = 152.0!
        Me.spdMain_Sheet1.Columns.Get(6).Width = 152.0!
        Me.spdMain_Sheet1.Columns.Get(7).Width = 50.0!
        Me.spdMain_Sheet1.Columns.Get(8).Label = "開始日"
        Me.spdMain_Sheet1.Columns.Get(8).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(9).Label = "出荷数"
        Me.spdMain_Sheet1.Columns.Get(9).Width = 50.0!
        Me.spdMain_Sheet1.Columns.Get(10).Label = "返却残"
        Me.spdMain_Sheet1.Columns.Get(10).Width = 50.0!
        Me.spdMain_Sheet1.Columns.Get(11).Label = "種別"
        Me.spdMain_Sheet1.Columns.Get(11).Width = 67.0!
        Me.spdMain_Sheet1.Columns.Get(12).Label = "出荷倉庫"
        Me.spdMain_Sheet1.Columns.Get(12).Width = 76.0!
        Me.spdMain_Sheet1.Columns.Get(13).Label = "単価"
        Me.spdMain_Sheet1.Columns.Get(13).Width = 73.0!
        Me.spdMain_Sheet1.Columns.Get(14).Label = "リース料"
        Me.spdMain_Sheet1.Columns.Get(14).Width = 87.0!
        Me.spdMain_Sheet1.Columns.Get(15).Label = "返却予定日"
        Me.spdMain_Sheet1.Columns.Get(15).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(16).Label = "受注No"
        Me.spdMain_Sheet1.Columns.Get(16).Width = 75.0!
        Me.spdMain_Sheet1.Columns.Get(17).Label = "終了日"
        Me.spdMain_Sheet1.Columns.Get(17).Width = 87.0!
        Me.spdMain_Sheet1.Columns.Get(18).Label = "返却日"
        Me.spdMain_Sheet1.Columns.Get(18).Width = 87.0!
        Me.spdMain_Sheet1.Columns.Get(19).Label = "返却数"
        Me.spdMain_Sheet1.Columns.Get(19).Width = 50.0!
        Me.spdMain_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FrozenColumnCount = 9
        Me.spdMain_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdMain_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.Protect = True
        Me.spdMain_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.Rows.Default.Height = 19.0!
        Me.spdMain_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdMain_Sheet1.SelectionForeColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'spdMain_Sheet2
        '
        Me.spdMain_Sheet2.Reset()
        Me.spdMain_Sheet2.SheetName = "Mihen"
        Me.spdMain_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet2.ColumnCount = 16
        Me.spdMain_Sheet2.RowCount = 2
        Me.spdMain_Sheet2.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet2.Cells.Get(0, 3).Value = "XXXXQXXXXQXXX"
        Me.spdMain_Sheet2.Cells.Get(0, 4).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet2.Cells.Get(0, 5).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet2.Cells.Get(0, 6).Value = "9999/99/99"
        Me.spdMain_Sheet2.Cells.Get(0, 7).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 7).Value = 99999999999L
        Me.spdMain_Sheet2.Cells.Get(0, 8).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 8).Value = 99999999999L
        Me.spdMain_Sheet2.Cells.Get(0, 9).Value = "ＫＫ"
        Me.spdMain_Sheet2.Cells.Get(0, 10).Value = "XXXXQXXXXQXXX"
        Me.spdMain_Sheet2.Cells.Get(0, 11).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet2.Cells.Get(0, 12).Value = "XXXXQXXXXQXXX"
        Me.spdMain_Sheet2.Cells.Get(0, 13).Value = "9999/99/99"
        Me.spdMain_Sheet2.Cells.Get(0, 14).Value = "ＫＫＫＫ"
        Me.spdMain_Sheet2.Cells.Get(0, 15).Value = "99999999X"
        Me.spdMain_Sheet2.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet2.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet2.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet2.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet2.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet2.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 0).Value = "JDATA_NO"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 1).Value = "JMEI_SEQ"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 2).Value = "SYUKKA_NO"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 3).Value = "得意先ｺｰﾄﾞ"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 4).Value = "得意先略名"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 5).Value = "現場名"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 6).Value = "返却予定日"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 7).Value = "出荷数"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 8).Value = "返却残"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 9).Value = "返区"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 10).Value = "商品コード"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 11).Value = "品名"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 12).Value = "単品管理番号"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 13).Value = "開始日"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 14).Value = "種別"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 15).Value = "受注No"
        Me.spdMain_Sheet2.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet2.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spdMain_Sheet2.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet2.Columns.Get(0).Label = "JDATA_NO"
        Me.spdMain_Sheet2.Columns.Get(0).Width = 45.0!
        Me.spdMain_Sheet2.Columns.Get(1).Label = "JMEI_SEQ"
        Me.spdMain_Sheet2.Columns.Get(1).Width = 45.0!
        Me.spdMain_Sheet2.Columns.Get(2).Label = "SYUKKA_NO"
        Me.spdMain_Sheet2.Columns.Get(2).Width = 45.0!
        Me.spdMain_Sheet2.Columns.Get(3).Label = "得意先ｺｰﾄﾞ"
        Me.spdMain_Sheet2.Columns.Get(3).Width = 78.0!
        Me.spdMain_Sheet2.Columns.Get(4).Label = "得意先略名"
        Me.spdMain_Sheet2.Columns.Get(4).Width = 152.0!
        Me.spdMain_Sheet2.Columns.Get(5).Label = "現場名"
        Me.spdMain_Sheet2.Columns.Get(5).Width = 152.0!
        Me.spdMain_Sheet2.Columns.Get(6).Label = "返却予定日"
        Me.spdMain_Sheet2.Columns.Get(6).Width = 80.0!
        Me.spdMain_Sheet2.Columns.Get(7).Label = "出荷数"
        Me.spdMain_Sheet2.Columns.Get(7).Width = 50.0!
        Me.spdMain_Sheet2.Columns.Get(8).Label = "返却残"
        Me.spdMain_Sheet2.Columns.Get(8).Width = 50.0!
        Me.spdMain_Sheet2.Columns.Get(9).Label = "返区"
        Me.spdMain_Sheet2.Columns.Get(9).Width = 46.0!
        Me.spdMain_Sheet2.Columns.Get(10).Label = "商品コード"
        Me.spdMain_Sheet2.Columns.Get(10).Width = 92.0!
        Me.spdMain_Sheet2.Columns.Get(11).Label = "品名"
        Me.spdMain_Sheet2.Columns.Get(11).Width = 273.0!
        Me.spdMain_Sheet2.Columns.Get(12).Label = "単品管理番号"
        Me.spdMain_Sheet2.Columns.Get(12).Width = 119.0!
        Me.spdMain_Sheet2.Columns.Get(13).Label = "開始日"
        Me.spdMain_Sheet2.Columns.Get(13).Width = 87.0!
        Me.spdMain_Sheet2.Columns.Get(14).Label = "種別"
        Me.spdMain_Sheet2.Columns.Get(14).Width = 67.0!
        Me.spdMain_Sheet2.Columns.Get(15).Label = "受注No"
        Me.spdMain_Sheet2.Columns.Get(15).Width = 75.0!
        Me.spdMain_Sheet2.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet2.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet2.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet2.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet2.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet2.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet2.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet2.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Sheet2.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet2.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet2.FrozenColumnCount = 5
        Me.spdMain_Sheet2.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdMain_Sheet2.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet2.Protect = True
        Me.spdMain_Sheet2.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet2.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet2.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet2.Rows.Default.Height = 19.0!
        Me.spdMain_Sheet2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdMain_Sheet2.SelectionForeColor = System.Drawing.Color.White
        Me.spdMain_Sheet2.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet2.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet2.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet2.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet2.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet2.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet2.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'spdMain_Sheet3
        '
        Me.spdMain_Sheet3.Reset()
        Me.spdMain_Sheet3.SheetName = "HenSumi"
        Me.spdMain_Sheet3.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet3.ColumnCount = 18
        Me.spdMain_Sheet3.RowCount = 2
        Me.spdMain_Sheet3.ActiveColumnIndex = 6
        Me.spdMain_Sheet3.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet3.Cells.Get(0, 4).Value = "XXXXQXXXXQXXX"
        Me.spdMain_Sheet3.Cells.Get(0, 5).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet3.Cells.Get(0, 6).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet3.Cells.Get(0, 7).Value = "9999/99/99"
        Me.spdMain_Sheet3.Cells.Get(0, 8).Value = "9999/99/99"
        Me.spdMain_Sheet3.Cells.Get(0, 9).ParseFormatString = "n"
        Me.spdMain_Sheet3.Cells.Get(0, 9).Value = 99999999999L
        Me.spdMain_Sheet3.Cells.Get(0, 10).ParseFormatString = "n"
        Me.spdMain_Sheet3.Cells.Get(0, 10).Value = 99999999999L
        Me.spdMain_Sheet3.Cells.Get(0, 11).Value = "XXXXQXXXXQXXX"
        Me.spdMain_Sheet3.Cells.Get(0, 12).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet3.Cells.Get(0, 13).Value = "XXXXQXXXXQXXX"
        Me.spdMain_Sheet3.Cells.Get(0, 14).Value = "9999/99/99"
        Me.spdMain_Sheet3.Cells.Get(0, 15).Value = "ＫＫＫＫ"
        Me.spdMain_Sheet3.Cells.Get(0, 16).Value = "99999999X"
        Me.spdMain_Sheet3.Cells.Get(0, 17).Value = "99999999X"
        Me.spdMain_Sheet3.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet3.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet3.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet3.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 0).Value = "JDATA_NO"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 1).Value = "JMEI_SEQ"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 2).Value = "KENSYU_DATA_NO"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 3).Value = "SYUKKA_NO"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 4).Value = "得意先ｺｰﾄﾞ"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 5).Value = "得意先略名"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 6).Value = "現場名"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 7).Value = "検収日"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 8).Value = "リース止日"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 9).Value = "返却数"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 10).Value = "返却残"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 11).Value = "商品コード"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 12).Value = "品名"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 13).Value = "単品管理番号"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 14).Value = "開始日"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 15).Value = "種別"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 16).Value = "検収No"
        Me.spdMain_Sheet3.ColumnHeader.Cells.Get(0, 17).Value = "受注No"
        Me.spdMain_Sheet3.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.ColumnHeader.Rows.Get(0).Height = 19.0!
        Me.spdMain_Sheet3.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.Columns.Get(4).Label = "得意先ｺｰﾄﾞ"
        Me.spdMain_Sheet3.Columns.Get(4).Width = 78.0!
        Me.spdMain_Sheet3.Columns.Get(5).Label = "得意先略名"
        Me.spdMain_Sheet3.Columns.Get(5).Width = 152.0!
        Me.spdMain_Sheet3.Columns.Get(6).Label = "現場名"
        Me.spdMain_Sheet3.Columns.Get(6).Width = 152.0!
        Me.spdMain_Sheet3.Columns.Get(7).Label = "検収日"
        Me.spdMain_Sheet3.Columns.Get(7).Width = 80.0!
        Me.spdMain_Sheet3.Columns.Get(8).Label = "リース止日"
        Me.spdMain_Sheet3.Columns.Get(8).Width = 80.0!
        Me.spdMain_Sheet3.Columns.Get(9).Label = "返却数"
        Me.spdMain_Sheet3.Columns.Get(9).Width = 50.0!
        Me.spdMain_Sheet3.Columns.Get(10).Label = "返却残"
        Me.spdMain_Sheet3.Columns.Get(10).Width = 50.0!
        Me.spdMain_Sheet3.Columns.Get(11).Label = "商品コード"
        Me.spdMain_Sheet3.Columns.Get(11).Width = 92.0!
        Me.spdMain_Sheet3.Columns.Get(12).Label = "品名"
        Me.spdMain_Sheet3.Columns.Get(12).Width = 273.0!
        Me.spdMain_Sheet3.Columns.Get(13).Label = "単品管理番号"
        Me.spdMain_Sheet3.Columns.Get(13).Width = 119.0!
        Me.spdMain_Sheet3.Columns.Get(14).Label = "開始日"
        Me.spdMain_Sheet3.Columns.Get(14).Width = 80.0!
        Me.spdMain_Sheet3.Columns.Get(15).Label = "種別"
        Me.spdMain_Sheet3.Columns.Get(15).Width = 67.0!
        Me.spdMain_Sheet3.Columns.Get(16).Label = "検収No"
        Me.spdMain_Sheet3.Columns.Get(16).Width = 75.0!
        Me.spdMain_Sheet3.Columns.Get(17).Label = "受注No"
        Me.spdMain_Sheet3.Columns.Get(17).Width = 75.0!
        Me.spdMain_Sheet3.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet3.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet3.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet3.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet3.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet3.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Sheet3.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet3.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.FrozenColumnCount = 6
        Me.spdMain_Sheet3.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdMain_Sheet3.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.Protect = True
        Me.spdMain_Sheet3.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet3.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdMain_Sheet3.SelectionForeColor = System.Drawing.Color.White
        Me.spdMain_Sheet3.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet3.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet3.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet3.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet3.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet3.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'XlsxReport1
        '
        Me.XlsxReport1.TemporaryPath = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "出力条件"
        '
        'lblHenkYmdTitle
        '
        Me.lblHenkYmdTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHenkYmdTitle.Location = New System.Drawing.Point(462, 65)
        Me.lblHenkYmdTitle.Name = "lblHenkYmdTitle"
        Me.lblHenkYmdTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblHenkYmdTitle.TabIndex = 0
        Me.lblHenkYmdTitle.Text = "開始日"
        Me.lblHenkYmdTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(462, 43)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 19)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "受注No"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(28, 66)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 19)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "商品"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(28, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 19)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "得意先"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(643, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "～"
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = True
        Me.chkPreview.Location = New System.Drawing.Point(31, 133)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(152, 17)
        Me.chkPreview.TabIndex = 15
        Me.chkPreview.Text = "印刷プレビューあり"
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(562, 127)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 16
        Me.btnSearch.Text = "集計(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(668, 127)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(100, 27)
        Me.btnSyosai.TabIndex = 17
        Me.btnSyosai.Text = "詳細設定(&S)"
        Me.btnSyosai.UseVisualStyleBackColor = False
        '
        'txtKikanYmdFr
        '
        Me.txtKikanYmdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKikanYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKikanYmdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKikanYmdFr.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtKikanYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKikanYmdFr.Location = New System.Drawing.Point(540, 65)
        Me.txtKikanYmdFr.Name = "txtKikanYmdFr"
        Me.txtKikanYmdFr.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtKikanYmdFr.orgMaxValue = "9999/12/31"
        Me.txtKikanYmdFr.orgMinValue = "0001/01/01"
        Me.txtKikanYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtKikanYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtKikanYmdFr.TabIndex = 9
        Me.txtKikanYmdFr.Value = New Date(2010, 6, 29, 18, 18, 43, 0)
        '
        'txtKikanYmdTo
        '
        Me.txtKikanYmdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKikanYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKikanYmdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKikanYmdTo.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtKikanYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKikanYmdTo.Location = New System.Drawing.Point(668, 65)
        Me.txtKikanYmdTo.Name = "txtKikanYmdTo"
        Me.txtKikanYmdTo.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtKikanYmdTo.orgMaxValue = "9999/12/31"
        Me.txtKikanYmdTo.orgMinValue = "0001/01/01"
        Me.txtKikanYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtKikanYmdTo.Size = New System.Drawing.Size(99, 19)
        Me.txtKikanYmdTo.TabIndex = 10
        Me.txtKikanYmdTo.Value = New Date(2010, 6, 29, 18, 18, 43, 0)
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
        Me.txtTokskCd.Location = New System.Drawing.Point(106, 22)
        Me.txtTokskCd.MaxLength = 14
        Me.txtTokskCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTokskCd.Name = "txtTokskCd"
        Me.txtTokskCd.orgGenbaCdText = Nothing
        Me.txtTokskCd.orgHinBnrCd1Text = Nothing
        Me.txtTokskCd.orgHinBnrCd2Text = Nothing
        Me.txtTokskCd.orgHinBnrCd3Text = Nothing
        Me.txtTokskCd.orgInvalidCdClear = True
        Me.txtTokskCd.orgLabelNm1 = Nothing
        Me.txtTokskCd.orgLabelNm2 = Nothing
        Me.txtTokskCd.orgLabelRm = Me.lblTokskRm
        Me.txtTokskCd.orgNeedHinKouseihinFl = -1
        Me.txtTokskCd.orgNeedHinSyokeihiFl = -1
        Me.txtTokskCd.orgNeedKeyDownSansyo = True
        Me.txtTokskCd.orgNeedTanpinFl = -1
        Me.txtTokskCd.orgNeedValidCheck = True
        Me.txtTokskCd.orgNeedZaikoYou = False
        Me.txtTokskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtTokskCd.orgTokskCdText = Me.txtTokskCd
        Me.txtTokskCd.Size = New System.Drawing.Size(125, 19)
        Me.txtTokskCd.TabIndex = 0
        Me.txtTokskCd.Text = "123456"
        '
        'lblTokskRm
        '
        Me.lblTokskRm.AutoSize = True
        Me.lblTokskRm.Location = New System.Drawing.Point(236, 25)
        Me.lblTokskRm.Name = "lblTokskRm"
        Me.lblTokskRm.Size = New System.Drawing.Size(147, 13)
        Me.lblTokskRm.TabIndex = 18
        Me.lblTokskRm.Text = "得意先略名ＫＫＫＫＱ"
        '
        'txtHinCd
        '
        Me.txtHinCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinCd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtHinCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinCd.Format = "Aa9#"
        Me.txtHinCd.HighlightText = True
        Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd.Location = New System.Drawing.Point(106, 66)
        Me.txtHinCd.MaxLength = 14
        Me.txtHinCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.orgGenbaCdText = Nothing
        Me.txtHinCd.orgHinBnrCd1Text = Nothing
        Me.txtHinCd.orgHinBnrCd2Text = Nothing
        Me.txtHinCd.orgHinBnrCd3Text = Nothing
        Me.txtHinCd.orgInvalidCdClear = True
        Me.txtHinCd.orgLabelNm1 = Nothing
        Me.txtHinCd.orgLabelNm2 = Nothing
        Me.txtHinCd.orgLabelRm = Me.lblHinRm
        Me.txtHinCd.orgNeedHinKouseihinFl = -1
        Me.txtHinCd.orgNeedHinSyokeihiFl = -1
        Me.txtHinCd.orgNeedKeyDownSansyo = True
        Me.txtHinCd.orgNeedTanpinFl = -1
        Me.txtHinCd.orgNeedValidCheck = True
        Me.txtHinCd.orgNeedZaikoYou = False
        Me.txtHinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.orgTokskCdText = Nothing
        Me.txtHinCd.Size = New System.Drawing.Size(126, 19)
        Me.txtHinCd.TabIndex = 2
        Me.txtHinCd.Text = "12345678901234"
        '
        'lblHinRm
        '
        Me.lblHinRm.AutoSize = True
        Me.lblHinRm.Location = New System.Drawing.Point(237, 69)
        Me.lblHinRm.Name = "lblHinRm"
        Me.lblHinRm.Size = New System.Drawing.Size(147, 13)
        Me.lblHinRm.TabIndex = 18
        Me.lblHinRm.Text = "商品略名ＱＫＫＫＫＱ"
        '
        'txtJyuNo
        '
        Me.txtJyuNo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJyuNo.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtJyuNo.AllowSpace = CType(1, GrapeCity.Win.Editors.AllowSpace)
        Me.txtJyuNo.BackColor = System.Drawing.Color.White
        Me.txtJyuNo.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.txtJyuNo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtJyuNo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJyuNo.ForeColor = System.Drawing.Color.Black
        Me.txtJyuNo.Format = "9"
        Me.txtJyuNo.HighlightText = True
        Me.txtJyuNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJyuNo.Location = New System.Drawing.Point(540, 43)
        Me.txtJyuNo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtJyuNo.Name = "txtJyuNo"
        Me.txtJyuNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtJyuNo.Size = New System.Drawing.Size(99, 19)
        Me.txtJyuNo.TabIndex = 7
        Me.txtJyuNo.Text = "123456789"
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(28, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 19)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "現場名"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtGenbaNm
        '
        Me.txtGenbaNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtGenbaNm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtGenbaNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGenbaNm.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtGenbaNm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtGenbaNm.HighlightText = True
        Me.txtGenbaNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGenbaNm.Location = New System.Drawing.Point(105, 44)
        Me.txtGenbaNm.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtGenbaNm.Name = "txtGenbaNm"
        Me.txtGenbaNm.Size = New System.Drawing.Size(150, 19)
        Me.txtGenbaNm.TabIndex = 1
        Me.txtGenbaNm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblGotantouHukumu
        '
        Me.lblGotantouHukumu.AutoSize = True
        Me.lblGotantouHukumu.Location = New System.Drawing.Point(260, 47)
        Me.lblGotantouHukumu.Name = "lblGotantouHukumu"
        Me.lblGotantouHukumu.Size = New System.Drawing.Size(49, 13)
        Me.lblGotantouHukumu.TabIndex = 89
        Me.lblGotantouHukumu.Text = "を含む"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtSoukoCd)
        Me.Panel1.Controls.Add(Me.lblSoukoNm)
        Me.Panel1.Controls.Add(Me.lblSoukoTitle)
        Me.Panel1.Controls.Add(Me.cboJigyou)
        Me.Panel1.Controls.Add(Me.lblJigyo)
        Me.Panel1.Controls.Add(Me.txtHenkYoteiYmdTo)
        Me.Panel1.Controls.Add(Me.txtHenkYoteiYmdFr)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.lblGotantouHukumu)
        Me.Panel1.Controls.Add(Me.txtGenbaNm)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.txtJyuNo)
        Me.Panel1.Controls.Add(Me.lblHinRm)
        Me.Panel1.Controls.Add(Me.lblTokskRm)
        Me.Panel1.Controls.Add(Me.txtHinCd)
        Me.Panel1.Controls.Add(Me.txtTokskCd)
        Me.Panel1.Controls.Add(Me.txtHenkYmdTo)
        Me.Panel1.Controls.Add(Me.txtEndYmdTo)
        Me.Panel1.Controls.Add(Me.txtKikanYmdTo)
        Me.Panel1.Controls.Add(Me.txtHenkYmdFr)
        Me.Panel1.Controls.Add(Me.txtEndYmdFr)
        Me.Panel1.Controls.Add(Me.txtKikanYmdFr)
        Me.Panel1.Controls.Add(Me.btnSyosai)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.chkMiHenk)
        Me.Panel1.Controls.Add(Me.chkPreview)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.lblHenkYmdTitle)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1084, 156)
        Me.Panel1.TabIndex = 0
        '
        'txtSoukoCd
        '
        Me.txtSoukoCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSoukoCd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtSoukoCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtSoukoCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSoukoCd.Format = "Aa9#"
        Me.txtSoukoCd.HighlightText = True
        Me.txtSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd.Location = New System.Drawing.Point(742, 43)
        Me.txtSoukoCd.MaxLength = 4
        Me.txtSoukoCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSoukoCd.Name = "txtSoukoCd"
        Me.txtSoukoCd.orgGenbaCdText = Nothing
        Me.txtSoukoCd.orgHinBnrCd1Text = Nothing
        Me.txtSoukoCd.orgHinBnrCd2Text = Nothing
        Me.txtSoukoCd.orgHinBnrCd3Text = Nothing
        Me.txtSoukoCd.orgInvalidCdClear = True
        Me.txtSoukoCd.orgLabelNm1 = Nothing
        Me.txtSoukoCd.orgLabelNm2 = Nothing
        Me.txtSoukoCd.orgLabelRm = Me.lblSoukoNm
        Me.txtSoukoCd.orgNeedHinKouseihinFl = -1
        Me.txtSoukoCd.orgNeedHinSyokeihiFl = -1
        Me.txtSoukoCd.orgNeedKeyDownSansyo = True
        Me.txtSoukoCd.orgNeedTanpinFl = -1
        Me.txtSoukoCd.orgNeedValidCheck = True
        Me.txtSoukoCd.orgNeedZaikoYou = False
        Me.txtSoukoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSoukoCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd.orgTokskCdText = Nothing
        Me.txtSoukoCd.Size = New System.Drawing.Size(52, 19)
        Me.txtSoukoCd.TabIndex = 8
        Me.txtSoukoCd.Text = "1234"
        '
        'lblSoukoNm
        '
        Me.lblSoukoNm.AutoSize = True
        Me.lblSoukoNm.Location = New System.Drawing.Point(800, 46)
        Me.lblSoukoNm.Name = "lblSoukoNm"
        Me.lblSoukoNm.Size = New System.Drawing.Size(49, 13)
        Me.lblSoukoNm.TabIndex = 100
        Me.lblSoukoNm.Text = "倉庫名"
        '
        'lblSoukoTitle
        '
        Me.lblSoukoTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSoukoTitle.Location = New System.Drawing.Point(665, 43)
        Me.lblSoukoTitle.Name = "lblSoukoTitle"
        Me.lblSoukoTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblSoukoTitle.TabIndex = 99
        Me.lblSoukoTitle.Text = "出荷倉庫"
        Me.lblSoukoTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(106, 89)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(98, 19)
        Me.cboJigyou.TabIndex = 5
        '
        'lblJigyo
        '
        Me.lblJigyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJigyo.ForeColor = System.Drawing.Color.Black
        Me.lblJigyo.Location = New System.Drawing.Point(28, 89)
        Me.lblJigyo.Name = "lblJigyo"
        Me.lblJigyo.Size = New System.Drawing.Size(77, 19)
        Me.lblJigyo.TabIndex = 94
        Me.lblJigyo.Text = "事業所"
        Me.lblJigyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHenkYoteiYmdTo
        '
        Me.txtHenkYoteiYmdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHenkYoteiYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHenkYoteiYmdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHenkYoteiYmdTo.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtHenkYoteiYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHenkYoteiYmdTo.Location = New System.Drawing.Point(1063, 105)
        Me.txtHenkYoteiYmdTo.Name = "txtHenkYoteiYmdTo"
        Me.txtHenkYoteiYmdTo.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtHenkYoteiYmdTo.orgMaxValue = "9999/12/31"
        Me.txtHenkYoteiYmdTo.orgMinValue = "0001/01/01"
        Me.txtHenkYoteiYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHenkYoteiYmdTo.Size = New System.Drawing.Size(99, 19)
        Me.txtHenkYoteiYmdTo.TabIndex = 4
        Me.txtHenkYoteiYmdTo.Value = New Date(2010, 6, 29, 18, 18, 43, 0)
        Me.txtHenkYoteiYmdTo.Visible = False
        '
        'txtHenkYoteiYmdFr
        '
        Me.txtHenkYoteiYmdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHenkYoteiYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHenkYoteiYmdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHenkYoteiYmdFr.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtHenkYoteiYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHenkYoteiYmdFr.Location = New System.Drawing.Point(935, 105)
        Me.txtHenkYoteiYmdFr.Name = "txtHenkYoteiYmdFr"
        Me.txtHenkYoteiYmdFr.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtHenkYoteiYmdFr.orgMaxValue = "9999/12/31"
        Me.txtHenkYoteiYmdFr.orgMinValue = "0001/01/01"
        Me.txtHenkYoteiYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHenkYoteiYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtHenkYoteiYmdFr.TabIndex = 3
        Me.txtHenkYoteiYmdFr.Value = New Date(2010, 6, 29, 18, 18, 43, 0)
        Me.txtHenkYoteiYmdFr.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(1038, 108)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(21, 13)
        Me.Label8.TabIndex = 93
        Me.Label8.Text = "～"
        Me.Label8.Visible = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(857, 105)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(77, 19)
        Me.Label10.TabIndex = 90
        Me.Label10.Text = "返却予定日"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label10.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(448, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(329, 13)
        Me.Label6.TabIndex = 89
        Me.Label6.Text = "明細出力条件(画面右側の明細出力を絞り込みます)"
        '
        'txtHenkYmdTo
        '
        Me.txtHenkYmdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHenkYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHenkYmdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHenkYmdTo.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtHenkYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHenkYmdTo.Location = New System.Drawing.Point(668, 108)
        Me.txtHenkYmdTo.Name = "txtHenkYmdTo"
        Me.txtHenkYmdTo.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtHenkYmdTo.orgMaxValue = "9999/12/31"
        Me.txtHenkYmdTo.orgMinValue = "0001/01/01"
        Me.txtHenkYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHenkYmdTo.Size = New System.Drawing.Size(99, 19)
        Me.txtHenkYmdTo.TabIndex = 14
        Me.txtHenkYmdTo.Value = New Date(2010, 6, 29, 18, 18, 43, 0)
        '
        'txtEndYmdTo
        '
        Me.txtEndYmdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtEndYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEndYmdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtEndYmdTo.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtEndYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEndYmdTo.Location = New System.Drawing.Point(668, 86)
        Me.txtEndYmdTo.Name = "txtEndYmdTo"
        Me.txtEndYmdTo.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtEndYmdTo.orgMaxValue = "9999/12/31"
        Me.txtEndYmdTo.orgMinValue = "0001/01/01"
        Me.txtEndYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtEndYmdTo.Size = New System.Drawing.Size(99, 19)
        Me.txtEndYmdTo.TabIndex = 12
        Me.txtEndYmdTo.Value = New Date(2010, 6, 29, 18, 18, 43, 0)
        '
        'txtHenkYmdFr
        '
        Me.txtHenkYmdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHenkYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHenkYmdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHenkYmdFr.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtHenkYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHenkYmdFr.Location = New System.Drawing.Point(540, 108)
        Me.txtHenkYmdFr.Name = "txtHenkYmdFr"
        Me.txtHenkYmdFr.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtHenkYmdFr.orgMaxValue = "9999/12/31"
        Me.txtHenkYmdFr.orgMinValue = "0001/01/01"
        Me.txtHenkYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHenkYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtHenkYmdFr.TabIndex = 13
        Me.txtHenkYmdFr.Value = New Date(2010, 6, 29, 18, 18, 43, 0)
        '
        'txtEndYmdFr
        '
        Me.txtEndYmdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtEndYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEndYmdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtEndYmdFr.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtEndYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEndYmdFr.Location = New System.Drawing.Point(540, 86)
        Me.txtEndYmdFr.Name = "txtEndYmdFr"
        Me.txtEndYmdFr.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtEndYmdFr.orgMaxValue = "9999/12/31"
        Me.txtEndYmdFr.orgMinValue = "0001/01/01"
        Me.txtEndYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtEndYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtEndYmdFr.TabIndex = 11
        Me.txtEndYmdFr.Value = New Date(2010, 6, 29, 18, 18, 43, 0)
        '
        'chkMiHenk
        '
        Me.chkMiHenk.AutoSize = True
        Me.chkMiHenk.Location = New System.Drawing.Point(314, 91)
        Me.chkMiHenk.Name = "chkMiHenk"
        Me.chkMiHenk.Size = New System.Drawing.Size(124, 17)
        Me.chkMiHenk.TabIndex = 6
        Me.chkMiHenk.Text = "返却残ありのみ"
        Me.chkMiHenk.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(643, 111)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(21, 13)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "～"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(643, 89)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(21, 13)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "～"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(231, 89)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 19)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "集計"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(462, 108)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 19)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "返却日"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(462, 86)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(77, 19)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "終了日"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FRM_LG05_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1088, 566)
        Me.Name = "FRM_LG05_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKikanYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKikanYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenbaNm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHenkYoteiYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHenkYoteiYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHenkYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEndYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHenkYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEndYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
