'------------------------------------------------------------------------------------------------------------
' LG10 検査予定・実施表 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード LA の行だけを使う。画面はテスト用の STA スレッドで動かし、
'   出たメッセージボックスは文言を記録して閉じる。
'------------------------------------------------------------------------------------------------------------
Imports System.IO
Imports ClosedXML.Excel
Imports FarPoint.Win.Spread
Imports MiteRio.Tests.TestUi

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a new instance: the constructor cleans and reseeds company LA and creates a
''' unique work folder, and Dispose reverses both. Parallel runs are off because the tests share the
''' database and global settings.
''' </summary>
Public Class LG10Tests
    Implements IDisposable

    Private Const C_KAI As String = "LA"
    ''' <summary>
    ''' Used by SetJoken and Rows to reach MDL_LG10_Main and MDL_LG10_001 by reflection.
    ''' </summary>
    Private Shared ReadOnly m_asm As Assembly = GetType(InspectionScheduleForm).Assembly
    ''' <summary>
    ''' A per-instance folder, so one test's book cannot be read by another.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "LG10Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    Public Sub New()
        InitProgram("LG10", C_KAI)
        gstrPgNm = "検査予定・実施表"
        Directory.CreateDirectory(m_strWork)
        gstrMyTmpDirNm = m_strWork
        ' Cleaning before seeding keeps rows left by an interrupted run from mixing with the seed.
        Clean()
        Seed()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        ' An error while deleting the work folder is swallowed so it cannot fail the test.
        Try
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub Clean()
        ' Covers every table that Seed and the F10 page-break test insert into for company LA.
        CleanKaisya(C_KAI, "D06_JYU_HD", "D07_JYU_BD", "D08_JYU_SYUKKA", "D13_URI_HENKYAK", "M20_JIGYOUSYO", "M32_TOKSK", "M50_SOUKO",
                    "M52_HIN", "M57_TANPIN", "C14_ACTIVE_PG", "C16_OPELOG")
    End Sub

    ''' <summary>
    ''' 単品 (予定/前回/在籍倉庫) : G-01 (5/10, 4/20, S1)、G-02 (5/20, -, S1)、L-01 (5/05, 4/15, S2)、L-02 (6/01)、L-03 (5/31)、L-04 (4/30)、
    ''' X-01 (使用不可の商品)。受注 : J0001 K2/J1 G-01 5/01～(返却 5/20・5/25)、J0002 K1/J2 L-01 5/01～5/28、
    ''' J0003 K2/J1 G-01 4/01～4/28、J0004 K1/J1 G-02 5/01～ (返却日なし)
    ''' </summary>
    Private Shared Sub Seed()
        Exec("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('LA', 'S1', N'本社倉庫'), ('LA', 'S2', N'第二倉庫')")
        Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, JIGYOU_RM) VALUES ('LA', 'J1', N'本社', N'本社'), ('LA', 'J2', N'大阪支店', N'大阪')")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SIYO_KBN) VALUES ('LA', 'K1', N'A商事株式会社', N'A商事', 1), ('LA', 'K2', N'B建設株式会社', N'B建設', 1)")
        ' H009 has SIYO_KBN 0, so its unit X-01, though due 5/10, is expected to stay out of every
        ' list.
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, SIYO_KBN, TANPIN_FL) VALUES " &
             "('LA', 'H001', N'発電機', N'発電機', 1, 1), ('LA', 'H002', N'投光器', N'投光器', 1, 1), ('LA', 'H009', N'旧型', N'旧型', 0, 1)")
        ' An empty KENSA_YMD_ZENKAI means no last inspection. Such units never appear in the
        ' last-inspection layouts. L-03 (5/31) and L-04 (4/30) test the edges of the month.
        Exec("INSERT INTO M57_TANPIN (KAISYA_CD, HIN_CD, KANRI_NO, KENSA_YMD_YOTEI, KENSA_YMD_ZENKAI, SOUKO_CD_SEKI) VALUES " &
             "('LA', 'H001', 'G-01', '20300510', '20300420', 'S1'), ('LA', 'H001', 'G-02', '20300520', '', 'S1'), " &
             "('LA', 'H002', 'L-01', '20300505', '20300415', 'S2'), ('LA', 'H002', 'L-02', '20300601', '', 'S1'), " &
             "('LA', 'H002', 'L-03', '20300531', '', 'S1'), ('LA', 'H002', 'L-04', '20300430', '', 'S1'), ('LA', 'H009', 'X-01', '20300510', '', 'S1')")
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, TOKSK_CD, JIGYOU_CD, HAIT_YMD, GENBA_NM1) VALUES " &
             "('LA', 1, 'J0001', 'K2', 'J1', '20300501', N'B工事'), ('LA', 2, 'J0002', 'K1', 'J2', '20300501', N'A現場'), " &
             "('LA', 3, 'J0003', 'K2', 'J1', '20300401', N'C工事'), ('LA', 4, 'J0004', 'K1', 'J1', '20300501', N'D現場')")
        ' Return dates on the order lines: J0002 returns 5/28 and J0003 returns 4/28. J0001 and
        ' J0004 have none here.
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, HIN_CD, KIKAKU, HENK_YMD) VALUES " &
             "('LA', 1, 1, 0, 'H001', 'G-01', ''), ('LA', 2, 1, 0, 'H002', 'L-01', '20300528'), ('LA', 3, 1, 0, 'H001', 'G-01', '20300428'), ('LA', 4, 1, 0, 'H001', 'G-02', '')")
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ) VALUES ('LA', 101, 1, 1), ('LA', 103, 3, 1)")
        ' Shipment 101 (J0001) has two return rows. The grid expects 2030/05/25, the later one, as
        ' J0001's return date.
        Exec("INSERT INTO D13_URI_HENKYAK (KAISYA_CD, SYUKKA_DATA_NO, HENK_YMD) VALUES ('LA', 101, '20300520'), ('LA', 101, '20300525')")
    End Sub
#End Region

#Region "呼び出し"
    ''' <summary>検索条件 m_Joken を初期化し (受注ありのみ)、帳票種別と指定の値にする</summary>
    Private Shared Sub SetJoken(ByVal intTyohyo As Integer, ParamArray kv() As Object)
        ' The same boxed-copy pattern as LG09: the structure is changed through the box and
        ' written back.
        Dim fiJoken As FieldInfo = m_asm.GetType("MiteRio.MDL_LG10_Main").GetField("m_Joken", C_FLAGS)
        Dim objJoken As ValueType = DirectCast(fiJoken.GetValue(Nothing), ValueType)
        Dim t As Type = objJoken.GetType
        t.GetMethod("Initialize").Invoke(objJoken, Nothing)
        ' Tyohyo is an enum field, so the integer is first turned into that enum type.
        t.GetField("Tyohyo").SetValue(objJoken, [Enum].ToObject(t.GetField("Tyohyo").FieldType, intTyohyo))
        ' Values are Object so Boolean ChkJyuAri passes through unconverted. Tests pass ChkJyuAri
        ' False to include units that have no order.
        For i As Integer = 0 To kv.Length - 1 Step 2
            t.GetField(CStr(kv(i))).SetValue(objJoken, kv(i + 1))
        Next
        fiJoken.SetValue(Nothing, objJoken)
    End Sub

    ''' <summary>GetData の行を "管理番号/受注No" で並べて返す</summary>
    Private Shared Function Rows(ByVal intTyohyo As Integer, ParamArray kv() As Object) As String
        SetJoken(intTyohyo, kv)
        Dim args() As Object = {Nothing, ""}
        Assert.Equal(0, CInt(InvokeModule(m_asm, "MDL_LG10_001", "GetData", args)))
        Dim ds As DataSet = DirectCast(args(0), DataSet)
        Assert.True(ds.Tables.Contains("syukkaDataCount"))
        ' A unit without an order renders with an empty order part, e.g. "L-03/".
        Return String.Join(",", ds.Tables("kokan").Rows.Cast(Of DataRow).Select(Function(dr) dr("KANRI_NO").ToString & "/" & dr("JYU_NO").ToString))
    End Function

    Private Shared Function NewForm() As InspectionScheduleForm
        ' The caller owns the form and disposes it with Using.
        Dim frm As New InspectionScheduleForm
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal frm As Form, ByVal strNm As String) As T
        Return DirectCast(Fld(frm, strNm), T)
    End Function

    ''' <summary>画面で帳票種別と月を選んで集計 (F1) する</summary>
    Private Shared Sub Search(ByVal frm As InspectionScheduleForm, ByVal intTyohyo As Integer, ByVal strFr As String, ByVal strTo As String)
        Ctl(Of Ctl_GcColorCombo)(frm, "FormTypeCombo").SelectedIndex = intTyohyo
        ' Layouts 0 to 3 are filtered by due month, and 4 and above by last-inspection month.
        ' Months are written as yyyyMM.
        Dim strBox As String = If(intTyohyo < 4, "txtKensaYmYotei", "txtKensaYmZenkai")
        Ctl(Of Control)(frm, strBox & "Fr").Text = strFr
        Ctl(Of Control)(frm, strBox & "To").Text = strTo
        Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)
    End Sub

    Private Shared Function Spd(ByVal frm As InspectionScheduleForm) As FpSpread
        Return Ctl(Of FpSpread)(frm, "spdBody")
    End Function

    Private Shared Function RowText(ByVal sht As SheetView, ByVal intRow As Integer) As String
        ' Joins the first 11 grid columns with "|". A blank cell leaves an empty segment, as in
        ' "||" for G-02's missing last inspection.
        Return String.Join("|", Enumerable.Range(0, 11).Select(Function(c) sht.Cells(intRow, c).Text))
    End Function

    Private Shared Iterator Function AllControls(ByVal ctl As Control) As IEnumerable(Of Control)
        For Each c As Control In ctl.Controls
            Yield c
            For Each c2 As Control In AllControls(c)
                Yield c2
            Next
        Next
    End Function

    Private Function IniVal(ByVal strKey As String) As String
        Dim strVal As String = ""
        ' Reads from the program's ini file under the FRM_LG10_001 section.
        Com05_IniGet(gstrMyPgIniFullPath, "FRM_LG10_001", strKey, strVal)
        Return strVal
    End Function
#End Region

#Region "集計"
    <Fact>
    Public Sub F1_ListsUnitsDueInTheMonth_WithTheOrderOut_OnTheLayoutSheet()
        RunUi(Sub()
                  Using frm As InspectionScheduleForm = NewForm()
                      ' Layout 0 for May 2030 with the default order-required condition. L-03 (due
                      ' 5/31) has no order and is left out. G-01 shows J0001, not the earlier
                      ' J0003. Rows run customer K1 then K2.
                      Search(frm, 0, "203005", "203005")
                      Assert.True(Spd(frm).Visible)
                      Assert.Equal(0, Spd(frm).ActiveSheetIndex)
                      Dim sht As SheetView = Spd(frm).Sheets(0)
                      Assert.Equal(3, sht.RowCount)
                      ' G-02's order J0004 has no return date, so the last column is empty.
                      Assert.Equal("K1|A商事|H001|発電機|G-02|2030/05/20||J0004|D現場|2030/05/01|", RowText(sht, 0))
                      Assert.Equal("K1|A商事|H002|投光器|L-01|2030/05/05|2030/04/15|J0002|A現場|2030/05/01|2030/05/28", RowText(sht, 1))
                      Assert.Equal("K2|B建設|H001|発電機|G-01|2030/05/10|2030/04/20|J0001|B工事|2030/05/01|2030/05/25", RowText(sht, 2))
                      Assert.True(Ctl(Of Button)(frm, "btnF10").Enabled)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Theory>
    <InlineData(0, "G-02/J0004,L-01/J0002,G-01/J0001")>
    <InlineData(1, "L-01/J0002,G-02/J0004,G-01/J0001")>
    <InlineData(2, "G-01/J0001,G-02/J0004,L-01/J0002")>
    <InlineData(3, "L-01/J0002,G-01/J0001,G-02/J0004")>
    Public Sub GetData_YoteiLayouts_SortTheSameRows(ByVal intTyohyo As Integer, ByVal strExpected As String)
        ' The same three rows in four orders. Layout 1 sorts by customer then due date (L-01 5/05
        ' before G-02 5/20), layout 2 by item then unit, and layout 3 by due date (5/05, 5/10,
        ' 5/20).
        Assert.Equal(strExpected, Rows(intTyohyo, "KensaYmYoteiFr", "203005", "KensaYmYoteiTo", "203005"))
    End Sub

    <Fact>
    Public Sub GetData_MonthBounds_FromDay01ToDay99_AndUnusableItemsLeftOut()
        ' 203005 covers 5/01 to 5/31 and includes L-03. From 203006 alone gives only L-02 (6/01),
        ' and To 203004 alone gives only L-04 (4/30).
        Assert.Equal("G-01/J0001,G-02/J0004,L-01/J0002,L-03/", Rows(2, "KensaYmYoteiFr", "203005", "KensaYmYoteiTo", "203005", "ChkJyuAri", False))
        Assert.Equal("L-02/", Rows(2, "KensaYmYoteiFr", "203006", "ChkJyuAri", False))
        Assert.Equal("L-04/", Rows(2, "KensaYmYoteiTo", "203004", "ChkJyuAri", False))
    End Sub

    <Fact>
    Public Sub GetData_ZenkaiLayouts_UseTheLastInspection_AndTheOrderOutThatDay()
        ' April last-inspection: G-01 (4/20) pairs with J0003 (4/01 to 4/28). L-01 (4/15) has no
        ' order that day since J0002 starts 5/01, so it needs ChkJyuAri False.
        Assert.Equal("G-01/J0003", Rows(4, "KensaYmZenkaiFr", "203004", "KensaYmZenkaiTo", "203004"))
        Assert.Equal("G-01/J0003,L-01/", Rows(6, "KensaYmZenkaiFr", "203004", "KensaYmZenkaiTo", "203004", "ChkJyuAri", False))
        ' Layout 7 puts L-01 (4/15) before G-01 (4/20), while layout 6 has G-01 first.
        Assert.Equal("L-01/,G-01/J0003", Rows(7, "KensaYmZenkaiFr", "203004", "KensaYmZenkaiTo", "203004", "ChkJyuAri", False))
        '開始月なしでも前回検査日の無い単品は出ない
        Assert.Equal("L-01/,G-01/J0003", Rows(4, "KensaYmZenkaiTo", "203004", "ChkJyuAri", False))
    End Sub

    <Fact>
    Public Sub GetData_WarehouseOfficeCustomerAndItem_NarrowTheRows()
        ' Each condition narrows the May list: warehouse S2 keeps only L-01, office J2 keeps only
        ' J0002, customer K2 keeps only J0001, and item H001 keeps G-01 and G-02.
        Assert.Equal("L-01/J0002", Rows(2, "KensaYmYoteiFr", "203005", "SoukoCd_Seki", "S2"))
        Assert.Equal("L-01/J0002", Rows(2, "KensaYmYoteiFr", "203005", "JigyouCd", "J2"))
        Assert.Equal("G-01/J0001", Rows(2, "KensaYmYoteiFr", "203005", "TokskCd", "K2"))
        Assert.Equal("G-01/J0001,G-02/J0004", Rows(2, "KensaYmYoteiFr", "203005", "HinCd", "H001"))
    End Sub

    <Fact>
    Public Sub Layout_OpensItsMonthRange_AndEmptiesAndLocksTheOther()
        RunUi(Sub()
                  Using frm As InspectionScheduleForm = NewForm()
                      ' Selecting a last-inspection layout empties and locks the due-month boxes
                      ' and unlocks the last-inspection boxes; going back to layout 0 reverses
                      ' this.
                      Ctl(Of Ctl_GcColorCombo)(frm, "FormTypeCombo").SelectedIndex = 4
                      Assert.Equal("", Ctl(Of Control)(frm, "txtKensaYmYoteiFr").Text.Trim)
                      Assert.True(Ctl(Of Ctl_GcColorDate_NoFormat)(frm, "txtKensaYmYoteiTo").ReadOnly)
                      Assert.False(Ctl(Of Ctl_GcColorDate_NoFormat)(frm, "txtKensaYmZenkaiFr").ReadOnly)
                      Search(frm, 4, "203004", "203004")
                      Assert.Equal(4, Spd(frm).ActiveSheetIndex)
                      ' The active sheet follows the layout index. Layout 4 shows the last date
                      ' (4/20) before the due date (5/10).
                      Assert.Equal("K2|B建設|H001|発電機|G-01|2030/04/20|2030/05/10|J0003|C工事|2030/04/01|2030/04/28", RowText(Spd(frm).Sheets(4), 0))
                      Ctl(Of Ctl_GcColorCombo)(frm, "FormTypeCombo").SelectedIndex = 0
                      Assert.Equal("", Ctl(Of Control)(frm, "txtKensaYmZenkaiFr").Text.Trim)
                      Assert.True(Ctl(Of Ctl_GcColorDate_NoFormat)(frm, "txtKensaYmZenkaiFr").ReadOnly)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub F1_NoYoteiMonth_OrReversedRange_IsRefused()
        RunUi(Sub()
                  Using frm As InspectionScheduleForm = NewForm()
                      ' Both boxes empty is refused first, then a reversed range. The DataSet
                      ' stays without tables and the grid hidden.
                      Search(frm, 0, "", "")
                      Search(frm, 0, "203006", "203005")
                      Assert.False(Spd(frm).Visible)
                      Assert.Equal(0, DirectCast(Fld(frm, "_dataSet"), DataSet).Tables.Count)
                  End Using
              End Sub)
        ' Messages are compared after trimming surrounding whitespace.
        Assert.Equal({"検査予定リストの場合、検査予定月のどちらかは必ず指定してください", "検査予定日の範囲指定が不正です"}, Messages.Select(Function(s) s.Trim).ToArray)
    End Sub
#End Region

#Region "印刷・Excel・設定"
    <Fact>
    Public Sub F10_Preview_FillsTheLayoutSheet_Ruled()
        OnDialog = Sub(frm) Invoke(frm, "btnPrint_Click", Nothing, EventArgs.Empty)
        RunUi(Sub()
                  Using frm As InspectionScheduleForm = NewForm()
                      Search(frm, 1, "203005", "203005")
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        Using wb As New XLWorkbook(Path.Combine(m_strWork, "検査予定・実施表.xlsx"))
            Dim ws As IXLWorksheet = wb.Worksheet("得意先予定日順検査予定表")
            Assert.Equal("得意先予定日順検査予定表", ws.Cell("B1").GetString)
            ' Layout 1's book sheet carries its own title. Data starts at row 7 in columns B to L,
            ' three rows end at row 9 with a thin bottom border, and row 10 is empty.
            Assert.Equal("K1|A商事|2030/05/05|H002|投光器|L-01|2030/04/15|J0002|A現場|2030/05/01|2030/05/28",
                         String.Join("|", Enumerable.Range(2, 11).Select(Function(c) ws.Cell(7, c).GetString)))
            Assert.Equal("G-01", ws.Cell("G9").GetString)
            Assert.Equal(XLBorderStyleValues.Thin, ws.Cell("L9").Style.Border.BottomBorder)
            Assert.Equal("", ws.Cell("B10").GetString)
        End Using
    End Sub

    <Fact>
    Public Sub F10_OneRowMoreThanAPageHolds_GoesOnANewPage()
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SIYO_KBN) VALUES ('LA', 'H005', N'高所作業車', 1)")
        Exec("INSERT INTO M57_TANPIN (KAISYA_CD, HIN_CD, KANRI_NO, KENSA_YMD_YOTEI, KENSA_YMD_ZENKAI) VALUES " &
             String.Join(", ", Enumerable.Range(1, 53).Select(Function(i) "('LA', 'H005', 'P" & i.ToString("000") & "', '20300710', '')")))
        RunUi(Sub()
                  Using frm As InspectionScheduleForm = NewForm()
                      Ctl(Of CheckBox)(frm, "HasItemCheck").Checked = False
                      Ctl(Of CheckBox)(frm, "chkPreview").Checked = False
                      Search(frm, 2, "203007", "203007")
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        Using wb As New XLWorkbook(Path.Combine(m_strWork, "検査予定・実施表.xlsx"))
            Dim ws As IXLWorksheet = wb.Worksheet("商品順検査予定表")
            Assert.Equal("P001", ws.Cell("D7").GetString)
            ' A page holds 52 data rows (7 to 58). Row 59 stays empty and carries the break. Page
            ' 2 repeats the title at row 60, and P053 lands at row 66, offset 7 like page 1.
            Assert.Equal("P052", ws.Cell("D58").GetString)
            Assert.Equal("", ws.Cell("D59").GetString)
            Assert.Equal("商品順検査予定表", ws.Cell("B60").GetString)
            Assert.Equal("P053", ws.Cell("D66").GetString)
            Assert.Contains(59, ws.PageSetup.RowBreaks)
        End Using
    End Sub

    <Fact>
    Public Sub F11_WritesTheGridWithItsConditions()
        OnDialog = Sub(frm) AllControls(frm).OfType(Of Button).First(Function(b) b.Text.Contains("Save")).PerformClick()
        RunUi(Sub()
                  Using frm As InspectionScheduleForm = NewForm()
                      Search(frm, 2, "203005", "203005")
                      Invoke(frm, "SubF11Syori")
                  End Using
              End Sub)
        Using wb As New XLWorkbook(Path.Combine(m_strWork, "検査予定・実施表.xlsx"))
            Dim lstVal As List(Of String) = wb.Worksheets.First.CellsUsed.Select(Function(c) c.GetString.Trim).ToList
            Assert.Contains("商品順検査予定表", lstVal)
            ' The book also carries the condition text with the raw yyyyMM months.
            Assert.Contains("検査予定日: 203005～203005", lstVal)
            Assert.Contains("L-01", lstVal)
            Assert.Contains("J0004", lstVal)
        End Using
    End Sub

    <Fact>
    Public Sub Syosai_EscChangesNothing_F5SavesThePrinter_AndSearchesAgain()
        Dim strChosen As String = Nothing
        RunUi(Sub()
                  Using frm As InspectionScheduleForm = NewForm()
                      Ctl(Of Control)(frm, "txtKensaYmYoteiFr").Text = "203005"
                      Ctl(Of Control)(frm, "txtKensaYmYoteiTo").Text = "203005"
                      ' Esc must close the dialog without saving a printer or searching.
                      OnDialog = Sub(dlg) Invoke(dlg, "FRM_LG10_002_KeyDown", dlg, New KeyEventArgs(Keys.Escape))
                      Invoke(frm, "btnSyosai_Click", Nothing, EventArgs.Empty)
                      Assert.Equal("", IniVal("ZenkaiPrinterName"))
                      Assert.False(Spd(frm).Visible)

                      OnDialog = Sub(dlg)
                                     Dim cbo As Ctl_GcColorCombo = Ctl(Of Ctl_GcColorCombo)(dlg, "cboPrinter")
                                     ' Picks the last printer; F5 saves it and searches again with
                                     ' the May boxes, giving 3 rows.
                                     cbo.SelectedIndex = cbo.Items.Count - 1
                                     strChosen = cbo.SelectedItem.Text
                                     Invoke(dlg, "FRM_LG10_002_KeyDown", dlg, New KeyEventArgs(Keys.F5))
                                 End Sub
                      Invoke(frm, "btnSyosai_Click", Nothing, EventArgs.Empty)
                      Assert.Equal(strChosen, IniVal("ZenkaiPrinterName"))
                      Assert.True(Spd(frm).Visible)
                      Assert.Equal(3, Spd(frm).ActiveSheet.RowCount)

                      Using dlg As New FRM_LG10_002
                          ' A new dialog must preselect the saved printer, and CheckZenkaiPritner
                          ' must return it.
                          Assert.Equal(strChosen, Ctl(Of Ctl_GcColorCombo)(dlg, "cboPrinter").SelectedItem.Text)
                      End Using
                      Dim args() As Object = {"", ""}
                      Assert.Equal(0, CInt(Invoke(frm, "CheckZenkaiPritner", args)))
                      Assert.Equal(strChosen, CStr(args(0)))
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub WindowAndChecks_ComeBackAtTheNextStart()
        RunUi(Sub()
                  Using frm As InspectionScheduleForm = NewForm()
                      ' Both checks and the bounds must come back in the next form's constructor,
                      ' before it is shown. Preview is saved as "0".
                      Ctl(Of CheckBox)(frm, "chkPreview").Checked = False
                      Ctl(Of CheckBox)(frm, "HasItemCheck").Checked = False
                      frm.Bounds = New Rectangle(30, 40, 1000, 700)
                      frm.Close()
                  End Using
                  Using frm As New InspectionScheduleForm
                      Assert.False(Ctl(Of CheckBox)(frm, "chkPreview").Checked)
                      Assert.False(Ctl(Of CheckBox)(frm, "HasItemCheck").Checked)
                      Assert.Equal(New Rectangle(30, 40, 1000, 700), frm.Bounds)
                  End Using
              End Sub)
        Assert.Equal("0", IniVal("Preview"))
    End Sub
#End Region

End Class
