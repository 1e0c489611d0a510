Partial Class FRM_M57_001
    Inherits MiteRio.FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使用して変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim FlatScrollBarRenderer1 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer()
        Dim NamedStyle1 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("styDelBtn")
        Dim CheckBoxCellType1 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim NamedStyle2 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle(C_STYLENAME_TEXT)
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim FlatScrollBarRenderer2 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer()
        Dim CheckBoxCellType2 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim CheckBoxCellType3 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim DateTimeCellType1 As FarPoint.Win.Spread.CellType.DateTimeCellType = New FarPoint.Win.Spread.CellType.DateTimeCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_M57_001))
        Dim DateTimeCellType2 As FarPoint.Win.Spread.CellType.DateTimeCellType = New FarPoint.Win.Spread.CellType.DateTimeCellType()
        Me.spdMaster = New FarPoint.Win.Spread.FpSpread()
        Me.spdMaster_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.txtItiranStr = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtItiranCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker()
        Me.pnlSetumei = New System.Windows.Forms.Panel()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.cboItiranCombo = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker()
        Me.txtDummy = New MiteRio.Ctl_GcColorText(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.txtItiranNum = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtItiranMstCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtItiranDate = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.btnKakutei = New System.Windows.Forms.Button()
        Me.lblHinNm = New System.Windows.Forms.Label()
        Me.txtHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grpKey = New System.Windows.Forms.GroupBox()
        Me.grpMeisai = New System.Windows.Forms.GroupBox()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        CType(Me.spdMaster, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMaster_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranStr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSetumei.SuspendLayout()
        CType(Me.cboItiranCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranMstCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpKey.SuspendLayout()
        Me.grpMeisai.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.TabIndex = 2
        '
        'btnF12
        '
        Me.btnF12.Location = New System.Drawing.Point(685, 3)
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
        Me.btnF10.Text = "出力"
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        Me.lblFrmTitle.Text = "単品登録"
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.grpMeisai)
        Me.pnl1.Controls.Add(Me.grpKey)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(792, 463)
        Me.pnl1.TabIndex = 0
        '
        'spdMaster
        '
        Me.spdMaster.AccessibleDescription = "spdMaster, Bnr, Row 0, Column 0"
        Me.spdMaster.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spdMaster.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdMaster.HorizontalScrollBar.Buttons = New FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton")
        Me.spdMaster.HorizontalScrollBar.Name = ""
        FlatScrollBarRenderer1.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer))
        FlatScrollBarRenderer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        FlatScrollBarRenderer1.BorderActiveColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        FlatScrollBarRenderer1.TrackBarBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.spdMaster.HorizontalScrollBar.Renderer = FlatScrollBarRenderer1
        Me.spdMaster.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMaster.Location = New System.Drawing.Point(3, 16)
        Me.spdMaster.Name = "spdMaster"
        NamedStyle1.BackColor = System.Drawing.Color.Empty
        NamedStyle1.CellType = CheckBoxCellType1
        NamedStyle1.ForeColor = System.Drawing.Color.Empty
        NamedStyle1.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle1.Locked = False
        NamedStyle1.Renderer = CheckBoxCellType1
        NamedStyle2.BackColor = System.Drawing.Color.Empty
        NamedStyle2.CellType = TextCellType1
        NamedStyle2.ForeColor = System.Drawing.Color.Empty
        NamedStyle2.Locked = True
        NamedStyle2.Renderer = TextCellType1
        NamedStyle2.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMaster.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle1, NamedStyle2})
        Me.spdMaster.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMaster.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMaster_Sheet1})
        Me.spdMaster.Size = New System.Drawing.Size(784, 366)
        Me.spdMaster.TabIndex = 13
        Me.spdMaster.VerticalScrollBar.Buttons = New FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton")
        Me.spdMaster.VerticalScrollBar.Name = ""
        FlatScrollBarRenderer2.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer))
        FlatScrollBarRenderer2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        FlatScrollBarRenderer2.BorderActiveColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        FlatScrollBarRenderer2.TrackBarBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.spdMaster.VerticalScrollBar.Renderer = FlatScrollBarRenderer2
        Me.spdMaster.SetViewportLeftColumn(0, 0, 3)
        Me.spdMaster.SetActiveViewport(0, 0, -1)
        '
        'spdMaster_Sheet1
        '
        Me.spdMaster_Sheet1.Reset()
        Me.spdMaster_Sheet1.SheetName = "Bnr"
        'Formulas and custom names must be loaded with R1C1 reference style
        Me.spdMaster_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMaster_Sheet1.ColumnCount = 36
        Me.spdMaster_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMaster_Sheet1.Cells.Get(0, 1).CellType = CheckBoxCellType2
        Me.spdMaster_Sheet1.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdMaster_Sheet1.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.spdMaster_Sheet1.Cells.Get(0, 2).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMaster_Sheet1.Cells.Get(0, 3).Value = "9999/99/99▼"
        Me.spdMaster_Sheet1.Cells.Get(0, 4).Value = "XXXXX"
        Me.spdMaster_Sheet1.Cells.Get(0, 5).Value = "ＫＫＫＫＱ"
        Me.spdMaster_Sheet1.Cells.Get(0, 6).Value = "9999/99/99▼"
        Me.spdMaster_Sheet1.Cells.Get(0, 7).Value = "9999/99/99▼"
        Me.spdMaster_Sheet1.Cells.Get(0, 8).Value = 1234567890
        Me.spdMaster_Sheet1.Cells.Get(0, 9).Value = "9999/99/99▼"
        Me.spdMaster_Sheet1.Cells.Get(0, 10).Value = 1234567890
        Me.spdMaster_Sheet1.Cells.Get(0, 11).Value = C_NEW_ROW_COUNT
        Me.spdMaster_Sheet1.Cells.Get(0, 12).Value = "9999/99/99▼"
        Me.spdMaster_Sheet1.Cells.Get(0, 13).CellType = CheckBoxCellType3
        Me.spdMaster_Sheet1.Cells.Get(0, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdMaster_Sheet1.Cells.Get(0, 13).Locked = False
        Me.spdMaster_Sheet1.Cells.Get(0, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.spdMaster_Sheet1.Cells.Get(0, 14).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMaster_Sheet1.Cells.Get(0, 15).Value = "XXXXXXXXXQXXXXXXXXXQ"
        Me.spdMaster_Sheet1.Cells.Get(0, 16).Value = "XXXXXXXXXQXXXXXXXXXQ"
        Me.spdMaster_Sheet1.Cells.Get(0, 17).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMaster_Sheet1.Cells.Get(0, 25).Value = "KKKKKKKKKQKKKKKKKKKQ"
        Me.spdMaster_Sheet1.Cells.Get(0, 26).Value = "KKKKKKKKKQ"
        Me.spdMaster_Sheet1.Cells.Get(0, 27).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdMaster_Sheet1.Cells.Get(0, 28).Value = "XXXXX"
        Me.spdMaster_Sheet1.Cells.Get(0, 29).Value = "ＫＫＫＫＱ"
        Me.spdMaster_Sheet1.Cells.Get(0, 30).Value = "XXXXX"
        Me.spdMaster_Sheet1.Cells.Get(0, 31).Value = "ＫＫＫＫＱ"
        DateTimeCellType1.Calendar = New System.Globalization.GregorianCalendar(System.Globalization.GregorianCalendarTypes.Localized)
        DateTimeCellType1.CalendarSurroundingDaysColor = System.Drawing.SystemColors.GrayText
        DateTimeCellType1.DateDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        DateTimeCellType1.DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDateWithTime
        DateTimeCellType1.MaximumTime = System.TimeSpan.Parse("23:59:59.9999999")
        DateTimeCellType1.TimeDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        Me.spdMaster_Sheet1.Cells.Get(0, 32).CellType = DateTimeCellType1
        Me.spdMaster_Sheet1.Cells.Get(0, 32).Value = New Date(70, 7, 11, 0, 22, 0, 0)
        DateTimeCellType2.Calendar = New System.Globalization.GregorianCalendar(System.Globalization.GregorianCalendarTypes.Localized)
        DateTimeCellType2.CalendarSurroundingDaysColor = System.Drawing.SystemColors.GrayText
        DateTimeCellType2.DateDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        DateTimeCellType2.DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDateWithTime
        DateTimeCellType2.MaximumTime = System.TimeSpan.Parse("23:59:59.9999999")
        DateTimeCellType2.TimeDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        Me.spdMaster_Sheet1.Cells.Get(0, 33).CellType = DateTimeCellType2
        Me.spdMaster_Sheet1.Cells.Get(0, 33).Value = New Date(70, 7, 11, 0, 22, 0, 0)
        Me.spdMaster_Sheet1.Cells.Get(0, 34).Value = "ＫＫＫＫＱ"
        Me.spdMaster_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMaster_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMaster_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "変更ﾌﾗｸﾞ"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "削除"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "管理番号"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "在庫登録日"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 4).ColumnSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "初期倉庫"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "前回検査日"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "検査予定日"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "在庫金額"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "取得日"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "取得価格"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "耐用年数"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "除却日"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 13).Locked = False
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "売上済"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 14).Value = "メーカー"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 15).Value = "型式"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 16).Value = "シリアルNo"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 17).Value = "販売店"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 18).ColumnSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 18).Value = "所属事業所"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 20).Value = "車種"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 21).Value = "車種"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 22).Value = "軽自動車フラグ"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 23).Value = "軽自動車"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 24).Value = "ﾅﾝﾊﾞｰﾌﾟﾚｰﾄ"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 25).Value = "車名"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 26).Value = "車色"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 27).Value = "コメント"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 28).ColumnSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 28).Value = "現在倉庫"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 30).ColumnSpan = 2
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 30).Value = "在籍倉庫"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 32).Value = "登録日時"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 33).Value = "更新日時"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 34).Value = "入力担当者"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 35).Value = "更新回数"
        Me.spdMaster_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spdMaster_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.Columns.Get(0).Label = "変更ﾌﾗｸﾞ"
        Me.spdMaster_Sheet1.Columns.Get(0).Width = 37.0!
        Me.spdMaster_Sheet1.Columns.Get(1).Label = "削除"
        Me.spdMaster_Sheet1.Columns.Get(1).Width = 37.0!
        Me.spdMaster_Sheet1.Columns.Get(2).Label = "管理番号"
        Me.spdMaster_Sheet1.Columns.Get(2).Width = 143.0!
        Me.spdMaster_Sheet1.Columns.Get(3).Label = "在庫登録日"
        Me.spdMaster_Sheet1.Columns.Get(3).Width = 92.0!
        Me.spdMaster_Sheet1.Columns.Get(4).Label = "初期倉庫"
        Me.spdMaster_Sheet1.Columns.Get(4).Width = 50.0!
        Me.spdMaster_Sheet1.Columns.Get(5).Width = 73.0!
        Me.spdMaster_Sheet1.Columns.Get(6).Label = "前回検査日"
        Me.spdMaster_Sheet1.Columns.Get(6).Width = 92.0!
        Me.spdMaster_Sheet1.Columns.Get(7).Label = "検査予定日"
        Me.spdMaster_Sheet1.Columns.Get(7).Width = 92.0!
        Me.spdMaster_Sheet1.Columns.Get(8).Label = "在庫金額"
        Me.spdMaster_Sheet1.Columns.Get(8).Width = 100.0!
        Me.spdMaster_Sheet1.Columns.Get(9).Label = "取得日"
        Me.spdMaster_Sheet1.Columns.Get(9).Width = 92.0!
        Me.spdMaster_Sheet1.Columns.Get(10).Label = "取得価格"
        Me.spdMaster_Sheet1.Columns.Get(10).Width = 100.0!
        Me.spdMaster_Sheet1.Columns.Get(11).Label = "耐用年数"
        Me.spdMaster_Sheet1.Columns.Get(11).Width = 72.0!
        Me.spdMaster_Sheet1.Columns.Get(12).Label = "除却日"
        Me.spdMaster_Sheet1.Columns.Get(12).Width = 92.0!
        Me.spdMaster_Sheet1.Columns.Get(13).Label = "売上済"
        Me.spdMaster_Sheet1.Columns.Get(14).Label = "メーカー"
        Me.spdMaster_Sheet1.Columns.Get(14).Width = 143.0!
        Me.spdMaster_Sheet1.Columns.Get(15).Label = "型式"
        Me.spdMaster_Sheet1.Columns.Get(15).Width = 143.0!
        Me.spdMaster_Sheet1.Columns.Get(16).Label = "シリアルNo"
        Me.spdMaster_Sheet1.Columns.Get(16).Width = 143.0!
        Me.spdMaster_Sheet1.Columns.Get(17).Label = "販売店"
        Me.spdMaster_Sheet1.Columns.Get(17).Width = 143.0!
        Me.spdMaster_Sheet1.Columns.Get(18).Label = "所属事業所"
        Me.spdMaster_Sheet1.Columns.Get(18).Width = 52.0!
        Me.spdMaster_Sheet1.Columns.Get(19).Width = 78.0!
        Me.spdMaster_Sheet1.Columns.Get(20).Label = "車種"
        Me.spdMaster_Sheet1.Columns.Get(20).Width = 28.0!
        Me.spdMaster_Sheet1.Columns.Get(21).Label = "車種"
        Me.spdMaster_Sheet1.Columns.Get(21).Width = 122.0!
        Me.spdMaster_Sheet1.Columns.Get(22).Label = "軽自動車フラグ"
        Me.spdMaster_Sheet1.Columns.Get(22).Width = 32.0!
        Me.spdMaster_Sheet1.Columns.Get(23).Label = "軽自動車"
        Me.spdMaster_Sheet1.Columns.Get(23).Width = 77.0!
        Me.spdMaster_Sheet1.Columns.Get(24).Label = "ﾅﾝﾊﾞｰﾌﾟﾚｰﾄ"
        Me.spdMaster_Sheet1.Columns.Get(24).Width = 144.0!
        Me.spdMaster_Sheet1.Columns.Get(25).Label = "車名"
        Me.spdMaster_Sheet1.Columns.Get(25).Width = 144.0!
        Me.spdMaster_Sheet1.Columns.Get(26).Label = "車色"
        Me.spdMaster_Sheet1.Columns.Get(26).Width = 85.0!
        Me.spdMaster_Sheet1.Columns.Get(27).Label = "コメント"
        Me.spdMaster_Sheet1.Columns.Get(27).Width = 288.0!
        Me.spdMaster_Sheet1.Columns.Get(28).Label = "現在倉庫"
        Me.spdMaster_Sheet1.Columns.Get(28).Width = 50.0!
        Me.spdMaster_Sheet1.Columns.Get(29).Width = 84.0!
        Me.spdMaster_Sheet1.Columns.Get(30).Label = "在籍倉庫"
        Me.spdMaster_Sheet1.Columns.Get(30).Width = 50.0!
        Me.spdMaster_Sheet1.Columns.Get(31).Width = 84.0!
        Me.spdMaster_Sheet1.Columns.Get(32).Label = "登録日時"
        Me.spdMaster_Sheet1.Columns.Get(32).Width = 140.0!
        Me.spdMaster_Sheet1.Columns.Get(33).Label = "更新日時"
        Me.spdMaster_Sheet1.Columns.Get(33).Width = 140.0!
        Me.spdMaster_Sheet1.Columns.Get(34).Label = "入力担当者"
        Me.spdMaster_Sheet1.Columns.Get(34).Width = 95.0!
        Me.spdMaster_Sheet1.Columns.Get(35).Label = "更新回数"
        Me.spdMaster_Sheet1.Columns.Get(35).Width = 70.0!
        Me.spdMaster_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMaster_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.FrozenColumnCount = 3
        Me.spdMaster_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdMaster_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.Protect = True
        Me.spdMaster_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMaster_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdMaster_Sheet1.SelectionForeColor = System.Drawing.Color.White
        Me.spdMaster_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMaster_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMaster_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMaster_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'txtItiranStr
        '
        Me.txtItiranStr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranStr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtItiranStr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranStr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranStr.DropDown.AllowDrop = False
        Me.txtItiranStr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranStr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranStr.HighlightText = True
        Me.txtItiranStr.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtItiranStr.Location = New System.Drawing.Point(210, 132)
        Me.txtItiranStr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranStr.Name = "txtItiranStr"
        Me.txtItiranStr.Size = New System.Drawing.Size(75, 15)
        Me.txtItiranStr.TabIndex = 1
        Me.txtItiranStr.Text = "名称"
        Me.txtItiranStr.Visible = False
        '
        'txtItiranCd
        '
        Me.txtItiranCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtItiranCd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranCd.DropDown.AllowDrop = False
        Me.txtItiranCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranCd.Format = "9"
        Me.txtItiranCd.HighlightText = True
        Me.txtItiranCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranCd.Location = New System.Drawing.Point(129, 132)
        Me.txtItiranCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranCd.Name = "txtItiranCd"
        Me.txtItiranCd.Size = New System.Drawing.Size(75, 15)
        Me.txtItiranCd.TabIndex = 0
        Me.txtItiranCd.Text = "9999"
        Me.txtItiranCd.Visible = False
        '
        'bgWorkerKousin
        '
        '
        'pnlSetumei
        '
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 497)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(792, 27)
        Me.pnlSetumei.TabIndex = 1
        '
        'lblSetumei
        '
        Me.lblSetumei.AutoSize = True
        Me.lblSetumei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSetumei.Location = New System.Drawing.Point(0, 7)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(77, 13)
        Me.lblSetumei.TabIndex = 22
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboItiranCombo
        '
        Me.cboItiranCombo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboItiranCombo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboItiranCombo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboItiranCombo.DropDown.AllowResize = False
        Me.cboItiranCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItiranCombo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboItiranCombo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboItiranCombo.ListHeaderPane.Visible = False
        Me.cboItiranCombo.Location = New System.Drawing.Point(473, 153)
        Me.cboItiranCombo.Name = "cboItiranCombo"
        Me.cboItiranCombo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboItiranCombo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.cboItiranCombo}, New String() {"SwitchDropDown"}))
        Me.cboItiranCombo.Size = New System.Drawing.Size(120, 20)
        Me.cboItiranCombo.Spin.AllowSpin = False
        Me.cboItiranCombo.Spin.SpinOnKeys = False
        Me.cboItiranCombo.TabIndex = 11
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(680, 12)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(C_TAIYO_NENSU_MAX, 15)
        Me.Ani_ProgressRev1.StepInterval = C_TAIYO_NENSU_MAX
        Me.Ani_ProgressRev1.TabIndex = 9
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'bgWorkerHyoji
        '
        '
        'txtDummy
        '
        Me.txtDummy.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDummy.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtDummy.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDummy.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDummy.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDummy.HighlightText = True
        Me.txtDummy.Location = New System.Drawing.Point(442, 182)
        Me.txtDummy.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDummy.Name = "txtDummy"
        Me.txtDummy.Size = New System.Drawing.Size(120, 20)
        Me.txtDummy.TabIndex = 12
        Me.txtDummy.Text = "ダミー"
        Me.txtDummy.Visible = False
        '
        'txtItiranNum
        '
        Me.txtItiranNum.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranNum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranNum.DropDown.AllowDrop = False
        Me.txtItiranNum.Fields.IntegerPart.MinDigits = 1
        Me.txtItiranNum.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranNum.HighlightText = True
        Me.txtItiranNum.Location = New System.Drawing.Point(129, 153)
        Me.txtItiranNum.Name = "txtItiranNum"
        Me.txtItiranNum.orgDisableArrowKeys = False
        Me.txtItiranNum.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.NullValue
        Me.txtItiranNum.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtItiranNum.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtItiranNum, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtItiranNum, Me.txtItiranNum, Me.txtItiranNum, Me.txtItiranNum}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtItiranNum.Size = New System.Drawing.Size(120, 19)
        Me.txtItiranNum.Spin.AllowSpin = False
        Me.txtItiranNum.Spin.SpinOnKeys = False
        Me.txtItiranNum.Spin.SpinOnWheel = False
        Me.txtItiranNum.Spin.Wrap = False
        Me.txtItiranNum.TabIndex = 15
        Me.txtItiranNum.Value = New Decimal(New Integer() {999999, 0, 0, 0})
        '
        'txtItiranMstCd
        '
        Me.txtItiranMstCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranMstCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtItiranMstCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtItiranMstCd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranMstCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranMstCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranMstCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranMstCd.Format = "Aa9#"
        Me.txtItiranMstCd.HighlightText = True
        Me.txtItiranMstCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranMstCd.Location = New System.Drawing.Point(262, 153)
        Me.txtItiranMstCd.MaxLength = 4
        Me.txtItiranMstCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranMstCd.Name = "txtItiranMstCd"
        Me.txtItiranMstCd.orgGenbaCdText = Nothing
        Me.txtItiranMstCd.orgHinBnrCd1Text = Nothing
        Me.txtItiranMstCd.orgHinBnrCd2Text = Nothing
        Me.txtItiranMstCd.orgHinBnrCd3Text = Nothing
        Me.txtItiranMstCd.orgInvalidCdClear = True
        Me.txtItiranMstCd.orgLabelNm1 = Nothing
        Me.txtItiranMstCd.orgLabelNm2 = Nothing
        Me.txtItiranMstCd.orgLabelRm = Nothing
        Me.txtItiranMstCd.orgNeedHinKouseihinFl = -1
        Me.txtItiranMstCd.orgNeedHinSyokeihiFl = -1
        Me.txtItiranMstCd.orgNeedKeyDownSansyo = True
        Me.txtItiranMstCd.orgNeedTanpinFl = -1
        Me.txtItiranMstCd.orgNeedValidCheck = True
        Me.txtItiranMstCd.orgNeedZaikoYou = False
        Me.txtItiranMstCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtItiranMstCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtItiranMstCd.orgTokskCdText = Nothing
        Me.GcShortcut1.SetShortcuts(Me.txtItiranMstCd, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtItiranMstCd}, New String() {"ShortcutClear"}))
        Me.txtItiranMstCd.Size = New System.Drawing.Size(120, 19)
        Me.txtItiranMstCd.TabIndex = 16
        Me.txtItiranMstCd.Text = "1234"
        '
        'txtItiranDate
        '
        Me.txtItiranDate.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranDate.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranDate.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtItiranDate.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtItiranDate.Location = New System.Drawing.Point(336, 136)
        Me.txtItiranDate.Name = "txtItiranDate"
        Me.txtItiranDate.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.NullValue
        Me.txtItiranDate.orgMaxValue = "9999/12/31"
        Me.txtItiranDate.orgMinValue = "0001/01/01"
        Me.txtItiranDate.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.GcShortcut1.SetShortcuts(Me.txtItiranDate, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F3, System.Windows.Forms.Keys.Space}, New Object() {Me.txtItiranDate, Me.txtItiranDate}, New String() {"SetNow", "SwitchDropDown"}))
        Me.txtItiranDate.Size = New System.Drawing.Size(70, 21)
        Me.txtItiranDate.Spin.AllowSpin = False
        Me.txtItiranDate.Spin.SpinOnKeys = False
        Me.txtItiranDate.Spin.SpinOnWheel = False
        Me.txtItiranDate.Spin.Wrap = False
        Me.txtItiranDate.TabIndex = 17
        Me.txtItiranDate.Value = New Date(2010, 6, 29, 11, C_NEW_ROW_COUNT, 24, 0)
        Me.txtItiranDate.Visible = False
        '
        'btnKakutei
        '
        Me.btnKakutei.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnKakutei.ForeColor = System.Drawing.Color.White
        Me.btnKakutei.Location = New System.Drawing.Point(554, 24)
        Me.btnKakutei.Name = "btnKakutei"
        Me.btnKakutei.Size = New System.Drawing.Size(C_TAIYO_NENSU_MAX, 30)
        Me.btnKakutei.TabIndex = 78
        Me.btnKakutei.Text = "表示(F1)"
        Me.btnKakutei.UseVisualStyleBackColor = False
        '
        'lblHinNm
        '
        Me.lblHinNm.AutoSize = True
        Me.lblHinNm.Location = New System.Drawing.Point(230, 33)
        Me.lblHinNm.Name = "lblHinNm"
        Me.lblHinNm.Size = New System.Drawing.Size(287, 13)
        Me.lblHinNm.TabIndex = 77
        Me.lblHinNm.Text = "商品分類名６７８９０商品分類名６７８９０"
        '
        'txtHinCd
        '
        Me.txtHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinCd.Format = "Aa9#"
        Me.txtHinCd.HighlightText = True
        Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd.Location = New System.Drawing.Point(95, 30)
        Me.txtHinCd.MaxLength = 14
        Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.orgGenbaCdText = Nothing
        Me.txtHinCd.orgHinBnrCd1Text = Nothing
        Me.txtHinCd.orgHinBnrCd2Text = Nothing
        Me.txtHinCd.orgHinBnrCd3Text = Nothing
        Me.txtHinCd.orgInvalidCdClear = True
        Me.txtHinCd.orgLabelNm1 = Me.lblHinNm
        Me.txtHinCd.orgLabelNm2 = Nothing
        Me.txtHinCd.orgLabelRm = Nothing
        Me.txtHinCd.orgNeedHinKouseihinFl = -1
        Me.txtHinCd.orgNeedHinSyokeihiFl = -1
        Me.txtHinCd.orgNeedKeyDownSansyo = True
        Me.txtHinCd.orgNeedTanpinFl = 1
        Me.txtHinCd.orgNeedValidCheck = True
        Me.txtHinCd.orgNeedZaikoYou = True
        Me.txtHinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.orgTokskCdText = Nothing
        Me.txtHinCd.Size = New System.Drawing.Size(129, 19)
        Me.txtHinCd.TabIndex = 76
        Me.txtHinCd.Text = "1234"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(24, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 19)
        Me.Label3.TabIndex = 75
        Me.Label3.Text = "商品"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpKey
        '
        Me.grpKey.Controls.Add(Me.btnKakutei)
        Me.grpKey.Controls.Add(Me.Label3)
        Me.grpKey.Controls.Add(Me.lblHinNm)
        Me.grpKey.Controls.Add(Me.txtHinCd)
        Me.grpKey.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpKey.Location = New System.Drawing.Point(0, 0)
        Me.grpKey.Name = "grpKey"
        Me.grpKey.Size = New System.Drawing.Size(790, 76)
        Me.grpKey.TabIndex = 18
        Me.grpKey.TabStop = False
        Me.grpKey.Text = "商品指定"
        '
        'grpMeisai
        '
        Me.grpMeisai.Controls.Add(Me.txtItiranDate)
        Me.grpMeisai.Controls.Add(Me.txtItiranMstCd)
        Me.grpMeisai.Controls.Add(Me.txtItiranStr)
        Me.grpMeisai.Controls.Add(Me.txtItiranNum)
        Me.grpMeisai.Controls.Add(Me.txtItiranCd)
        Me.grpMeisai.Controls.Add(Me.txtDummy)
        Me.grpMeisai.Controls.Add(Me.cboItiranCombo)
        Me.grpMeisai.Controls.Add(Me.spdMaster)
        Me.grpMeisai.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMeisai.Location = New System.Drawing.Point(0, 76)
        Me.grpMeisai.Name = "grpMeisai"
        Me.grpMeisai.Size = New System.Drawing.Size(790, 385)
        Me.grpMeisai.TabIndex = 19
        Me.grpMeisai.TabStop = False
        Me.grpMeisai.Text = "単品指定"
        '
        'FRM_M57_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Name = "FRM_M57_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        CType(Me.spdMaster, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMaster_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranStr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSetumei.ResumeLayout(False)
        Me.pnlSetumei.PerformLayout()
        CType(Me.cboItiranCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranMstCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpKey.ResumeLayout(False)
        Me.grpKey.PerformLayout()
        Me.grpMeisai.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


End Class
