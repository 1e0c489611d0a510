<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderImportForm
    Inherits BaseFunctionForm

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
        Dim namedStyle1 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("styDelBtn")
        Dim checkBoxCellType1 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim namedStyle2 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("styText")
        Dim textCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrderImportForm))
        Me.pnlItiran = New System.Windows.Forms.Panel()
        Me.cboItiranCombo = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.txtDummy = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtItiranDate = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtItiranNum = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.spdMain = New FarPoint.Win.Spread.FpSpread()
        Me.spdMain_Bnr = New FarPoint.Win.Spread.SheetView()
        Me.ImeComp = New GrapeCity.Win.Editors.GcIme()
        Me.pnlItiranHead = New System.Windows.Forms.Panel()
        Me.txtStartYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtStartYmdFrom = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtHtuNoAimai = New MiteRio.Ctl_GcColorText(Me.components)
        Me.OrderDateToBox = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtHtuYmdFrom = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblTokskRmTo = New System.Windows.Forms.Label()
        Me.lblTokskRmFrom = New System.Windows.Forms.Label()
        Me.txtTokskCdTo = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtTokskCdFrom = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker()
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.pnlSetumei = New System.Windows.Forms.Panel()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.pnlItiran.SuspendLayout()
        CType(Me.cboItiranCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Bnr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlItiranHead.SuspendLayout()
        CType(Me.txtStartYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStartYmdFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHtuNoAimai, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OrderDateToBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHtuYmdFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCdFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSetumei.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Size = New System.Drawing.Size(1055, 42)
        Me.pnlFoot.TabIndex = 2
        '
        'btnF5
        '
        Me.btnF5.Text = "取込"
        '
        'btnF6
        '
        Me.btnF6.Text = ""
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
        Me.btnF10.Text = ""
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(1055, 34)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "BtoB受注インポート"
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.pnlItiran)
        Me.pnl1.Controls.Add(Me.pnlItiranHead)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(1055, 490)
        Me.pnl1.TabIndex = 0
        '
        'pnlItiran
        '
        Me.pnlItiran.Controls.Add(Me.cboItiranCombo)
        Me.pnlItiran.Controls.Add(Me.txtDummy)
        Me.pnlItiran.Controls.Add(Me.txtItiranDate)
        Me.pnlItiran.Controls.Add(Me.txtItiranNum)
        Me.pnlItiran.Controls.Add(Me.spdMain)
        Me.pnlItiran.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlItiran.Location = New System.Drawing.Point(0, 74)
        Me.pnlItiran.Name = "pnlItiran"
        Me.pnlItiran.Size = New System.Drawing.Size(1053, 414)
        Me.pnlItiran.TabIndex = 1
        '
        'cboItiranCombo
        '
        Me.cboItiranCombo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.cboItiranCombo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboItiranCombo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboItiranCombo.DropDown.AllowResize = False
        Me.cboItiranCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItiranCombo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Report
        Me.cboItiranCombo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboItiranCombo.ListHeaderPane.Visible = False
        Me.cboItiranCombo.Location = New System.Drawing.Point(456, 24)
        Me.cboItiranCombo.Name = "cboItiranCombo"
        Me.cboItiranCombo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboItiranCombo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.cboItiranCombo}, New String() {"SwitchDropDown"}))
        Me.cboItiranCombo.Size = New System.Drawing.Size(120, 19)
        Me.cboItiranCombo.Spin.AllowSpin = False
        Me.cboItiranCombo.Spin.SpinOnKeys = False
        Me.cboItiranCombo.Spin.SpinOnWheel = False
        Me.cboItiranCombo.Spin.Wrap = False
        Me.cboItiranCombo.TabIndex = 10
        Me.cboItiranCombo.Visible = False
        '
        'txtDummy
        '
        Me.txtDummy.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtDummy.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtDummy.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDummy.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Normal
        Me.txtDummy.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Report
        Me.txtDummy.HighlightText = True
        Me.txtDummy.Location = New System.Drawing.Point(275, 12)
        Me.txtDummy.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDummy.Name = "txtDummy"
        Me.txtDummy.Size = New System.Drawing.Size(120, 20)
        Me.txtDummy.TabIndex = 9
        Me.txtDummy.Text = "ダミ－"
        '
        'txtItiranDate
        '
        Me.txtItiranDate.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtItiranDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranDate.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Report
        Me.txtItiranDate.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtItiranDate.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtItiranDate.Location = New System.Drawing.Point(173, 11)
        Me.txtItiranDate.Name = "txtItiranDate"
        Me.txtItiranDate.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear
        Me.txtItiranDate.orgMaxValue = "9999/12/31"
        Me.txtItiranDate.orgMinValue = "0001/01/01"
        Me.txtItiranDate.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.GcShortcut1.SetShortcuts(Me.txtItiranDate, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space, System.Windows.Forms.Keys.F3}, New Object() {Me.txtItiranDate, Me.txtItiranDate}, New String() {"SwitchDropDown", "SetNow"}))
        Me.txtItiranDate.Size = New System.Drawing.Size(70, 21)
        Me.txtItiranDate.Spin.AllowSpin = False
        Me.txtItiranDate.Spin.SpinOnKeys = False
        Me.txtItiranDate.TabIndex = 3
        Me.txtItiranDate.Value = New Date(2010, 6, 30, 15, 44, 31, 0)
        Me.txtItiranDate.Visible = False
        '
        'txtItiranNum
        '
        Me.txtItiranNum.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtItiranNum.BackColor = System.Drawing.Color.White
        Me.txtItiranNum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranNum.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Report
        Me.txtItiranNum.HighlightText = True
        Me.txtItiranNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranNum.Location = New System.Drawing.Point(89, 14)
        Me.txtItiranNum.Name = "txtItiranNum"
        Me.txtItiranNum.orgDisableArrowKeys = True
        Me.txtItiranNum.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear
        Me.txtItiranNum.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtItiranNum.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtItiranNum.Size = New System.Drawing.Size(56, 15)
        Me.txtItiranNum.Spin.AllowSpin = False
        Me.txtItiranNum.Spin.SpinOnKeys = False
        Me.txtItiranNum.TabIndex = 2
        Me.txtItiranNum.Visible = False
        '
        'spdMain
        '
        Me.spdMain.AccessibleDescription = "spdMain, Bnr, Row 0, Column 0"
        Me.spdMain.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spdMain.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spdMain.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.spdMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMain.Location = New System.Drawing.Point(12, 68)
        Me.spdMain.Name = "spdMain"
        namedStyle1.BackColor = System.Drawing.Color.Empty
        namedStyle1.CellType = checkBoxCellType1
        namedStyle1.ForeColor = System.Drawing.Color.Empty
        namedStyle1.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        namedStyle1.Locked = False
        namedStyle1.Renderer = checkBoxCellType1
        namedStyle2.BackColor = System.Drawing.Color.Empty
        namedStyle2.CellType = textCellType1
        namedStyle2.ForeColor = System.Drawing.Color.Empty
        namedStyle2.Locked = True
        namedStyle2.Renderer = textCellType1
        namedStyle2.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {namedStyle1, namedStyle2})
        Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMain.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Cells
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Bnr})
        Me.spdMain.Size = New System.Drawing.Size(891, 356)
        Me.spdMain.TabIndex = 10
        Me.spdMain.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.spdMain.SetViewportLeftColumn(0, 0, 13)
        Me.spdMain.SetActiveViewport(0, 0, -1)
        '
        'spdMain_Bnr
        '
        Me.spdMain_Bnr.Reset()
        Me.spdMain_Bnr.SheetName = "Bnr"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spdMain_Bnr.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Bnr.ColumnCount = 486
        Me.spdMain_Bnr.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.DarkGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(155, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Bnr.Cells.Get(0, 3).Value = "XXXXXXXXXQXXXX"
        Me.spdMain_Bnr.Cells.Get(0, 4).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spdMain_Bnr.Cells.Get(0, 5).Value = "XXXX/XX/XX"
        Me.spdMain_Bnr.Cells.Get(0, 6).Value = "MYYYYMMDD999"
        Me.spdMain_Bnr.Cells.Get(0, 7).Value = "XXXXXXXXXQXXXXXXXXXQXXXXXXXXXQ"
        Me.spdMain_Bnr.Cells.Get(0, 8).Value = "XXXXXXXXXQ"
        Me.spdMain_Bnr.Cells.Get(0, 9).Value = "XXXXXXXXXQ"
        Me.spdMain_Bnr.Cells.Get(0, 10).Value = "XXXX/XX/XX"
        Me.spdMain_Bnr.Cells.Get(0, 11).Value = "XXXX/XX/XX"
        Me.spdMain_Bnr.Cells.Get(0, 12).Value = "ＫＫ"
        Me.spdMain_Bnr.Cells.Get(0, 13).Value = "YYYYMMDD99999999"
        Me.spdMain_Bnr.Cells.Get(0, 14).Value = "XXXXXXXXXQXXXX"
        Me.spdMain_Bnr.Cells.Get(0, 15).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdMain_Bnr.Cells.Get(0, 16).Value = "ＫＫ"
        Me.spdMain_Bnr.Cells.Get(0, 17).Value = "ＫＫ"
        Me.spdMain_Bnr.Cells.Get(0, 18).Value = "XXXX/XX/XX"
        Me.spdMain_Bnr.Cells.Get(0, 19).Value = 9999999.9999R
        Me.spdMain_Bnr.Cells.Get(0, 20).Value = "ＫＫ"
        Me.spdMain_Bnr.Cells.Get(0, 21).Value = 9999999.9999R
        Me.spdMain_Bnr.Cells.Get(0, 22).Value = "/Ｋ"
        Me.spdMain_Bnr.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Bnr.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Bnr.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Bnr.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Bnr.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Bnr.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Bnr.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Bnr.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Bnr.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Bnr.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Bnr.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Bnr.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 0).Value = "行Idx"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 1).Value = "非表示処理区分"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 2).Value = "処理"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 3).Value = "得意先コード"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 4).Value = "得意先略名"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 5).Value = "発注日"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 6).Value = "発注No"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 7).Value = "発注Noフル（非表示）"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 8).Value = "アカウント名"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 9).Value = "メールアドレス（非表示）"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 10).Value = "開始日"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 11).Value = "回答納期(配達日)"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 12).Value = "配達区分"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 13).Value = "レコードNo"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 14).Value = "商品ｺｰﾄﾞ"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 15).Value = "商品名１"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 16).Value = "単品区分"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 17).Value = "種別"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 18).Value = "終了日"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 19).Value = "数量"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 20).Value = "単位"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 21).Value = "単価"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 22).Value = "　"
        Me.spdMain_Bnr.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Bnr.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(155, Byte), Integer))
        Me.spdMain_Bnr.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Bnr.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Bnr.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Bnr.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Bnr.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Bnr.ColumnHeader.Rows.Get(0).Height = 19.0!
        Me.spdMain_Bnr.Columns.Get(0).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(0).Label = "行Idx"
        Me.spdMain_Bnr.Columns.Get(0).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(0).Locked = True
        Me.spdMain_Bnr.Columns.Get(1).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(1).Label = "非表示処理区分"
        Me.spdMain_Bnr.Columns.Get(1).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(1).Locked = True
        Me.spdMain_Bnr.Columns.Get(2).BackColor = System.Drawing.Color.White
        Me.spdMain_Bnr.Columns.Get(2).Label = "処理"
        Me.spdMain_Bnr.Columns.Get(2).LockBackColor = System.Drawing.Color.White
        Me.spdMain_Bnr.Columns.Get(2).Locked = True
        Me.spdMain_Bnr.Columns.Get(3).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(3).Label = "得意先コード"
        Me.spdMain_Bnr.Columns.Get(3).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(3).Locked = True
        Me.spdMain_Bnr.Columns.Get(3).Width = 107.0!
        Me.spdMain_Bnr.Columns.Get(4).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(4).Label = "得意先略名"
        Me.spdMain_Bnr.Columns.Get(4).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(4).Locked = True
        Me.spdMain_Bnr.Columns.Get(4).Width = 149.0!
        Me.spdMain_Bnr.Columns.Get(5).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(5).Label = "発注日"
        Me.spdMain_Bnr.Columns.Get(5).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(5).Locked = True
        Me.spdMain_Bnr.Columns.Get(5).Width = 87.0!
        Me.spdMain_Bnr.Columns.Get(6).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(6).Label = "発注No"
        Me.spdMain_Bnr.Columns.Get(6).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(6).Locked = True
        Me.spdMain_Bnr.Columns.Get(6).Width = 100.0!
        Me.spdMain_Bnr.Columns.Get(7).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(7).Label = "発注Noフル（非表示）"
        Me.spdMain_Bnr.Columns.Get(7).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(7).Locked = True
        Me.spdMain_Bnr.Columns.Get(7).Width = 228.0!
        Me.spdMain_Bnr.Columns.Get(8).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(8).Label = "アカウント名"
        Me.spdMain_Bnr.Columns.Get(8).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(8).Width = 100.0!
        Me.spdMain_Bnr.Columns.Get(9).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(9).Label = "メールアドレス（非表示）"
        Me.spdMain_Bnr.Columns.Get(9).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(9).Width = 194.0!
        Me.spdMain_Bnr.Columns.Get(10).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(10).Label = "開始日"
        Me.spdMain_Bnr.Columns.Get(10).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(10).Locked = True
        Me.spdMain_Bnr.Columns.Get(10).Width = 87.0!
        Me.spdMain_Bnr.Columns.Get(11).Label = "回答納期(配達日)"
        Me.spdMain_Bnr.Columns.Get(11).Locked = True
        Me.spdMain_Bnr.Columns.Get(11).Width = 121.0!
        Me.spdMain_Bnr.Columns.Get(12).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(12).Label = "配達区分"
        Me.spdMain_Bnr.Columns.Get(12).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(12).Locked = True
        Me.spdMain_Bnr.Columns.Get(12).Width = 66.0!
        Me.spdMain_Bnr.Columns.Get(13).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(13).Label = "レコードNo"
        Me.spdMain_Bnr.Columns.Get(13).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(13).NoteIndicatorPosition = FarPoint.Win.Spread.NoteIndicatorPosition.TopRight
        Me.spdMain_Bnr.Columns.Get(13).Width = 125.0!
        Me.spdMain_Bnr.Columns.Get(14).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(14).Label = "商品ｺｰﾄﾞ"
        Me.spdMain_Bnr.Columns.Get(14).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(14).Width = 116.0!
        Me.spdMain_Bnr.Columns.Get(15).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(15).Label = "商品名１"
        Me.spdMain_Bnr.Columns.Get(15).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(15).Width = 200.0!
        Me.spdMain_Bnr.Columns.Get(16).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(16).Label = "単品区分"
        Me.spdMain_Bnr.Columns.Get(16).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(16).Locked = True
        Me.spdMain_Bnr.Columns.Get(16).Width = 66.0!
        Me.spdMain_Bnr.Columns.Get(17).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(17).Label = "種別"
        Me.spdMain_Bnr.Columns.Get(17).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(17).Locked = True
        Me.spdMain_Bnr.Columns.Get(17).Width = 66.0!
        Me.spdMain_Bnr.Columns.Get(18).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(18).Label = "終了日"
        Me.spdMain_Bnr.Columns.Get(18).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(18).Locked = True
        Me.spdMain_Bnr.Columns.Get(18).Width = 87.0!
        Me.spdMain_Bnr.Columns.Get(19).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(19).Label = "数量"
        Me.spdMain_Bnr.Columns.Get(19).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(19).Width = 74.0!
        Me.spdMain_Bnr.Columns.Get(20).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(20).Label = "単位"
        Me.spdMain_Bnr.Columns.Get(20).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(21).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(21).Label = "単価"
        Me.spdMain_Bnr.Columns.Get(21).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(21).Width = 110.0!
        Me.spdMain_Bnr.Columns.Get(22).BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(22).Label = "　"
        Me.spdMain_Bnr.Columns.Get(22).LockBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.spdMain_Bnr.Columns.Get(22).Locked = True
        Me.spdMain_Bnr.Columns.Get(22).Width = 31.0!
        Me.spdMain_Bnr.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Bnr.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Bnr.DefaultStyle.Locked = False
        Me.spdMain_Bnr.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Bnr.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Bnr.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Bnr.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Bnr.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMain_Bnr.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Bnr.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Bnr.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Bnr.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Bnr.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Bnr.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Bnr.FrozenColumnCount = 13
        Me.spdMain_Bnr.Protect = True
        Me.spdMain_Bnr.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Bnr.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Bnr.RowHeader.Columns.Get(0).Width = 37.0!
        Me.spdMain_Bnr.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(155, Byte), Integer))
        Me.spdMain_Bnr.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Bnr.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Bnr.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Bnr.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Bnr.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Bnr.Rows.Default.Height = 19.0!
        Me.spdMain_Bnr.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(155, Byte), Integer))
        Me.spdMain_Bnr.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Bnr.SheetCornerStyle.Locked = False
        Me.spdMain_Bnr.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Bnr.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Bnr.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Bnr.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'pnlItiranHead
        '
        Me.pnlItiranHead.Controls.Add(Me.txtStartYmdTo)
        Me.pnlItiranHead.Controls.Add(Me.txtStartYmdFrom)
        Me.pnlItiranHead.Controls.Add(Me.Label7)
        Me.pnlItiranHead.Controls.Add(Me.Label8)
        Me.pnlItiranHead.Controls.Add(Me.Label6)
        Me.pnlItiranHead.Controls.Add(Me.Label4)
        Me.pnlItiranHead.Controls.Add(Me.txtHtuNoAimai)
        Me.pnlItiranHead.Controls.Add(Me.OrderDateToBox)
        Me.pnlItiranHead.Controls.Add(Me.txtHtuYmdFrom)
        Me.pnlItiranHead.Controls.Add(Me.Label5)
        Me.pnlItiranHead.Controls.Add(Me.Label1)
        Me.pnlItiranHead.Controls.Add(Me.Label2)
        Me.pnlItiranHead.Controls.Add(Me.lblTokskRmTo)
        Me.pnlItiranHead.Controls.Add(Me.lblTokskRmFrom)
        Me.pnlItiranHead.Controls.Add(Me.txtTokskCdTo)
        Me.pnlItiranHead.Controls.Add(Me.txtTokskCdFrom)
        Me.pnlItiranHead.Controls.Add(Me.Label3)
        Me.pnlItiranHead.Controls.Add(Me.btnSearch)
        Me.pnlItiranHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlItiranHead.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlItiranHead.Location = New System.Drawing.Point(0, 0)
        Me.pnlItiranHead.Name = "pnlItiranHead"
        Me.pnlItiranHead.Size = New System.Drawing.Size(1053, 74)
        Me.pnlItiranHead.TabIndex = 0
        '
        'txtStartYmdTo
        '
        Me.txtStartYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtStartYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtStartYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Report
        Me.txtStartYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtStartYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartYmdTo.Location = New System.Drawing.Point(525, 35)
        Me.txtStartYmdTo.Name = "txtStartYmdTo"
        Me.txtStartYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear
        Me.txtStartYmdTo.orgMaxValue = "9999/12/31"
        Me.txtStartYmdTo.orgMinValue = "0001/01/01"
        Me.txtStartYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtStartYmdTo.Size = New System.Drawing.Size(99, 19)
        Me.txtStartYmdTo.Spin.AllowSpin = False
        Me.txtStartYmdTo.TabIndex = 5
        Me.txtStartYmdTo.Value = New Date(2010, 6, 30, 10, 20, 21, 0)
        '
        'txtStartYmdFrom
        '
        Me.txtStartYmdFrom.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtStartYmdFrom.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtStartYmdFrom.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Report
        Me.txtStartYmdFrom.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtStartYmdFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartYmdFrom.Location = New System.Drawing.Point(395, 35)
        Me.txtStartYmdFrom.Name = "txtStartYmdFrom"
        Me.txtStartYmdFrom.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear
        Me.txtStartYmdFrom.orgMaxValue = "9999/12/31"
        Me.txtStartYmdFrom.orgMinValue = "0001/01/01"
        Me.txtStartYmdFrom.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtStartYmdFrom.Size = New System.Drawing.Size(99, 19)
        Me.txtStartYmdFrom.Spin.AllowSpin = False
        Me.txtStartYmdFrom.TabIndex = 4
        Me.txtStartYmdFrom.Value = New Date(2010, 6, 30, 10, 20, 22, 0)
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(500, 38)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(21, 13)
        Me.Label7.TabIndex = 87
        Me.Label7.Text = "～"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(324, 35)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 19)
        Me.Label8.TabIndex = 86
        Me.Label8.Text = "開始日"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(877, 38)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 13)
        Me.Label6.TabIndex = 83
        Me.Label6.Text = "を含む"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(636, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 19)
        Me.Label4.TabIndex = 82
        Me.Label4.Text = "発注No"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHtuNoAimai
        '
        Me.txtHtuNoAimai.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtHtuNoAimai.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtHtuNoAimai.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHtuNoAimai.DropDown.AllowDrop = False
        Me.txtHtuNoAimai.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Normal
        Me.txtHtuNoAimai.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Report
        Me.txtHtuNoAimai.HighlightText = True
        Me.txtHtuNoAimai.Location = New System.Drawing.Point(706, 35)
        Me.txtHtuNoAimai.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHtuNoAimai.Name = "txtHtuNoAimai"
        Me.GcShortcut1.SetShortcuts(Me.txtHtuNoAimai, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtHtuNoAimai}, New String() {"ShortcutClear"}))
        Me.txtHtuNoAimai.Size = New System.Drawing.Size(165, 19)
        Me.txtHtuNoAimai.TabIndex = 6
        '
        'OrderDateToBox
        '
        Me.OrderDateToBox.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.OrderDateToBox.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.OrderDateToBox.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Report
        Me.OrderDateToBox.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.OrderDateToBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.OrderDateToBox.Location = New System.Drawing.Point(211, 35)
        Me.OrderDateToBox.Name = "txtHtuYmdTo"
        Me.OrderDateToBox.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear
        Me.OrderDateToBox.orgMaxValue = "9999/12/31"
        Me.OrderDateToBox.orgMinValue = "0001/01/01"
        Me.OrderDateToBox.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.OrderDateToBox.Size = New System.Drawing.Size(99, 19)
        Me.OrderDateToBox.Spin.AllowSpin = False
        Me.OrderDateToBox.TabIndex = 3
        Me.OrderDateToBox.Value = New Date(2010, 6, 30, 10, 20, 21, 0)
        '
        'txtHtuYmdFrom
        '
        Me.txtHtuYmdFrom.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtHtuYmdFrom.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHtuYmdFrom.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Report
        Me.txtHtuYmdFrom.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtHtuYmdFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHtuYmdFrom.Location = New System.Drawing.Point(81, 35)
        Me.txtHtuYmdFrom.Name = "txtHtuYmdFrom"
        Me.txtHtuYmdFrom.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear
        Me.txtHtuYmdFrom.orgMaxValue = "9999/12/31"
        Me.txtHtuYmdFrom.orgMinValue = "0001/01/01"
        Me.txtHtuYmdFrom.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHtuYmdFrom.Size = New System.Drawing.Size(99, 19)
        Me.txtHtuYmdFrom.Spin.AllowSpin = False
        Me.txtHtuYmdFrom.TabIndex = 2
        Me.txtHtuYmdFrom.Value = New Date(2010, 6, 30, 10, 20, 22, 0)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(186, 38)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 13)
        Me.Label5.TabIndex = 80
        Me.Label5.Text = "～"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(10, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 19)
        Me.Label1.TabIndex = 77
        Me.Label1.Text = "発注日"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(398, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 13)
        Me.Label2.TabIndex = 76
        Me.Label2.Text = "～"
        '
        'lblTokskRmTo
        '
        Me.lblTokskRmTo.AutoSize = True
        Me.lblTokskRmTo.Location = New System.Drawing.Point(560, 13)
        Me.lblTokskRmTo.Name = "lblTokskRmTo"
        Me.lblTokskRmTo.Size = New System.Drawing.Size(175, 13)
        Me.lblTokskRmTo.TabIndex = 76
        Me.lblTokskRmTo.Text = "ＫＫＫＫＫＱＫＫＫＫＫＱ"
        '
        'lblTokskRmFrom
        '
        Me.lblTokskRmFrom.AutoSize = True
        Me.lblTokskRmFrom.Location = New System.Drawing.Point(217, 13)
        Me.lblTokskRmFrom.Name = "lblTokskRmFrom"
        Me.lblTokskRmFrom.Size = New System.Drawing.Size(175, 13)
        Me.lblTokskRmFrom.TabIndex = 76
        Me.lblTokskRmFrom.Text = "ＫＫＫＫＫＱＫＫＫＫＫＱ"
        '
        'txtTokskCdTo
        '
        Me.txtTokskCdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtTokskCdTo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtTokskCdTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.All
        Me.txtTokskCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCdTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Normal
        Me.txtTokskCdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Report
        Me.txtTokskCdTo.Format = "Aa9#"
        Me.txtTokskCdTo.HighlightText = True
        Me.txtTokskCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCdTo.Location = New System.Drawing.Point(425, 10)
        Me.txtTokskCdTo.MaxLength = 14
        Me.txtTokskCdTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskCdTo.Name = "txtTokskCdTo"
        Me.txtTokskCdTo.orgGenbaCdText = Nothing
        Me.txtTokskCdTo.orgHinBnrCd1Text = Nothing
        Me.txtTokskCdTo.orgHinBnrCd2Text = Nothing
        Me.txtTokskCdTo.orgHinBnrCd3Text = Nothing
        Me.txtTokskCdTo.orgInvalidCdClear = False
        Me.txtTokskCdTo.orgLabelNm1 = Nothing
        Me.txtTokskCdTo.orgLabelNm2 = Nothing
        Me.txtTokskCdTo.orgLabelRm = Me.lblTokskRmTo
        Me.txtTokskCdTo.orgNeedHinKouseihinFl = -1
        Me.txtTokskCdTo.orgNeedHinSyokeihiFl = -1
        Me.txtTokskCdTo.orgNeedKeyDownSansyo = True
        Me.txtTokskCdTo.orgNeedTanpinFl = -1
        Me.txtTokskCdTo.orgNeedValidCheck = True
        Me.txtTokskCdTo.orgNeedZaikoYou = False
        Me.txtTokskCdTo.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskCdTo.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtTokskCdTo.orgTokskCdText = Nothing
        Me.GcShortcut1.SetShortcuts(Me.txtTokskCdTo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Enter Or System.Windows.Forms.Keys.Shift}, New Object() {Me.GcShortcut1, Me.GcShortcut1}, New String() {"NextControl", "PreviousControl"}))
        Me.txtTokskCdTo.Size = New System.Drawing.Size(129, 19)
        Me.txtTokskCdTo.TabIndex = 1
        '
        'txtTokskCdFrom
        '
        Me.txtTokskCdFrom.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtTokskCdFrom.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtTokskCdFrom.AllowSpace = GrapeCity.Win.Editors.AllowSpace.All
        Me.txtTokskCdFrom.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCdFrom.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Normal
        Me.txtTokskCdFrom.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Report
        Me.txtTokskCdFrom.Format = "Aa9#"
        Me.txtTokskCdFrom.HighlightText = True
        Me.txtTokskCdFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCdFrom.Location = New System.Drawing.Point(81, 10)
        Me.txtTokskCdFrom.MaxLength = 14
        Me.txtTokskCdFrom.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskCdFrom.Name = "txtTokskCdFrom"
        Me.txtTokskCdFrom.orgGenbaCdText = Nothing
        Me.txtTokskCdFrom.orgHinBnrCd1Text = Nothing
        Me.txtTokskCdFrom.orgHinBnrCd2Text = Nothing
        Me.txtTokskCdFrom.orgHinBnrCd3Text = Nothing
        Me.txtTokskCdFrom.orgInvalidCdClear = False
        Me.txtTokskCdFrom.orgLabelNm1 = Nothing
        Me.txtTokskCdFrom.orgLabelNm2 = Nothing
        Me.txtTokskCdFrom.orgLabelRm = Me.lblTokskRmFrom
        Me.txtTokskCdFrom.orgNeedHinKouseihinFl = -1
        Me.txtTokskCdFrom.orgNeedHinSyokeihiFl = -1
        Me.txtTokskCdFrom.orgNeedKeyDownSansyo = True
        Me.txtTokskCdFrom.orgNeedTanpinFl = -1
        Me.txtTokskCdFrom.orgNeedValidCheck = True
        Me.txtTokskCdFrom.orgNeedZaikoYou = False
        Me.txtTokskCdFrom.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskCdFrom.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtTokskCdFrom.orgTokskCdText = Nothing
        Me.GcShortcut1.SetShortcuts(Me.txtTokskCdFrom, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Enter Or System.Windows.Forms.Keys.Shift}, New Object() {Me.GcShortcut1, Me.GcShortcut1}, New String() {"NextControl", "PreviousControl"}))
        Me.txtTokskCdFrom.Size = New System.Drawing.Size(129, 19)
        Me.txtTokskCdFrom.TabIndex = 0
        Me.txtTokskCdFrom.Text = "12345678901234"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(11, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 19)
        Me.Label3.TabIndex = 74
        Me.Label3.Text = "得意先"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(936, 35)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 30)
        Me.btnSearch.TabIndex = 7
        Me.btnSearch.Text = "検索(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(943, 12)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 9
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'lblSetumei
        '
        Me.lblSetumei.AutoSize = True
        Me.lblSetumei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSetumei.Location = New System.Drawing.Point(0, 7)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(77, 13)
        Me.lblSetumei.TabIndex = 46
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSetumei
        '
        Me.pnlSetumei.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 496)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(1055, 28)
        Me.pnlSetumei.TabIndex = 49
        '
        'OrderImportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1055, 566)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_F90_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.pnlItiran.ResumeLayout(False)
        CType(Me.cboItiranCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Bnr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlItiranHead.ResumeLayout(False)
        Me.pnlItiranHead.PerformLayout()
        CType(Me.txtStartYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStartYmdFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHtuNoAimai, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OrderDateToBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHtuYmdFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCdFrom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSetumei.ResumeLayout(False)
        Me.pnlSetumei.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlItiran As System.Windows.Forms.Panel
    Friend WithEvents ImeComp As GrapeCity.Win.Editors.GcIme
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Bnr As FarPoint.Win.Spread.SheetView
    Friend WithEvents pnlItiranHead As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents bgWorkerKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtItiranNum As MiteRio.Ctl_GcColorNum
    Friend WithEvents txtItiranDate As MiteRio.Ctl_GcColorDate
    Friend WithEvents Ani_ProgressRev1 As MiteRio.Ani_ProgressRev
    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtTokskCdTo As MiteRio.Ctl_GcCdBox
    Friend WithEvents txtTokskCdFrom As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblTokskRmFrom As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblTokskRmTo As System.Windows.Forms.Label
    Friend WithEvents txtDummy As MiteRio.Ctl_GcColorText
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents pnlSetumei As System.Windows.Forms.Panel
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Label6 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents txtHtuNoAimai As Ctl_GcColorText
    Friend WithEvents OrderDateToBox As Ctl_GcColorDate
    Friend WithEvents txtHtuYmdFrom As Ctl_GcColorDate
    Friend WithEvents Label5 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents cboItiranCombo As Ctl_GcColorCombo
    Friend WithEvents txtStartYmdTo As Ctl_GcColorDate
    Friend WithEvents txtStartYmdFrom As Ctl_GcColorDate
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
End Class
