'------------------------------------------------------------------------------------------------------------
' LG05 貸出一覧表 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード G5 の行だけを使う。画面はテスト用の STA スレッドで動かす (TestUi)。
'------------------------------------------------------------------------------------------------------------
Imports System.IO
Imports ClosedXML.Excel
Imports FarPoint.Win.Spread
Imports MiteRio.Tests.TestUi

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests for the LG05 loan list program; xUnit builds a new instance for each test, so every test
''' starts from freshly seeded G5 rows and an empty work folder. The assembly attribute above turns
''' off parallel runs because the tests share the program's global variables and the same database
''' rows.
''' </summary>
Public Class LG05Tests
    Implements IDisposable

    ''' <summary>
    ''' Every seeded row uses the literal 'G5', which must match this constant because CleanKaisya
    ''' removes rows by this code before and after each test.
    ''' </summary>
    Private Const C_KAI As String = "G5"
    Private Shared ReadOnly m_asm As Assembly = GetType(FRM_LG05_001).Assembly
    ''' <summary>
    ''' Tables cleared for G5 around each test. C14_ACTIVE_PG and C16_OPELOG are never seeded but
    ''' are still cleared, so rows the form writes during one test cannot leak into the next.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"D06_JYU_HD", "D07_JYU_BD", "D08_JYU_SYUKKA", "D13_URI_HENKYAK",
                                                       "M32_TOKSK", "M50_SOUKO", "M62_HIN_SYU", "C14_ACTIVE_PG", "C16_OPELOG"}
    ''' <summary>
    ''' A unique folder per instance. It becomes gstrMyTmpDirNm, so the Excel files from F10/F11
    ''' land here, and Dispose removes it.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "LG05Tests_" & Guid.NewGuid.ToString("N"))

    ''' <summary>2025年11月 n 日 (yyyyMMdd)</summary>
    Private Shared Function D(ByVal n As Integer) As String
        ' For example, D(5) gives "20251105" and D(30) gives "20251130".
        Return "202511" & n.ToString("00")
    End Function

    ''' <summary>受注No (9桁右寄せ)</summary>
    Private Shared Function J(ByVal n As Integer) As String
        ' Right-aligns to width 9; J(1) is eight spaces followed by "1". The seeded JYU_NO values
        ' and the grid and Excel assertions all use this padded form.
        Return String.Format("{0,9}", n)
    End Function

#Region "準備・後始末"
    Public Sub New()
        ' The globals below are assigned after InitProgram. gstrXlsDirNm points at the templates
        ' copied beside the test binaries, which F10 and F11 need.
        InitProgram("LG05", C_KAI)
        gstrPgNm = "貸出一覧表"
        Directory.CreateDirectory(m_strWork)
        gstrMyTmpDirNm = m_strWork
        gstrXlsDirNm = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "templates")
        ' Clearing before seeding keeps rows left by an aborted run from clashing with the inserts
        ' or changing the expected lists.
        CleanKaisya(C_KAI, m_strTables)
        Seed()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
        Try
            ' Errors are swallowed, so a file still held open cannot fail a test at teardown.
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' K1 A現場 : 発電機 P1 の出荷 11 (3台、返却 1+1) と 13 (1台)、投光器 P2 の出荷 12 (2台、全数返却)
    ''' K1 C現場 : 発電機 P1 の出荷 14 (4台)　　K2 B工事 : 足場板 P3 の出荷 15 (10枚、全数返却)
    ''' </summary>
    Private Shared Sub Seed()
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM) VALUES ('G5', 'K1', N'A商事'), ('G5', 'K2', N'B建設')")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_RM) VALUES ('G5', 'H1', N'台')")
        Exec("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('G5', 'S1', N'本社倉庫'), ('G5', 'S2', N'第二倉庫')")
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, TOKSK_CD, GENBA_NM1, GENBA_NM2, JIGYOU_CD) VALUES " &
             "('G5', 1, '" & J(1) & "', 'K1', N'A現場', N'', '01'), ('G5', 2, '" & J(2) & "', 'K1', N'C現場', N'', '02'), " &
             "('G5', 3, '" & J(3) & "', 'K2', N'B工事', N'', '01')")
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, HENK_YMD) VALUES " &
             "('G5', 1, 1, 0, '" & D(20) & "'), ('G5', 1, 2, 0, '" & D(21) & "'), ('G5', 2, 1, 0, '" & D(22) & "'), ('G5', 3, 1, 0, '" & D(25) & "')")
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, JYU_NO, TOKSK_CD, HIN_CD, HIN_NM1, HIN_SYU_CD, " &
             "URI_SUR, TANKA, URI_KIN, SOUKO_CD, START_YMD) VALUES " &
             "('G5', 11, 1, 1, '" & J(1) & "', 'K1', 'P1', N'発電機', 'H1', 3, 1000, 3000, 'S1', '" & D(1) & "'), " &
             "('G5', 12, 1, 2, '" & J(1) & "', 'K1', 'P2', N'投光器', 'H1', 2, 500, 1000, 'S2', '" & D(2) & "'), " &
             "('G5', 13, 1, 1, '" & J(1) & "', 'K1', 'P1', N'発電機', 'H1', 1, 1000, 1000, 'S1', '" & D(3) & "'), " &
             "('G5', 14, 2, 1, '" & J(2) & "', 'K1', 'P1', N'発電機', 'H1', 4, 1000, 4000, 'S1', '" & D(4) & "'), " &
             "('G5', 15, 3, 1, '" & J(3) & "', 'K2', 'P3', N'足場板', 'H1', 10, 100, 1000, 'S2', '" & D(5) & "')")
        ' Returns 21 and 22 each take 1 of shipment 11's 3 units, leaving 1. Return 23 clears all
        ' 2 units of shipment 12, and return 24 clears all 10 units of shipment 15. Shipments 13
        ' and 14 have no returns.
        Exec("INSERT INTO D13_URI_HENKYAK (KAISYA_CD, HENK_DATA_NO, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, HENK_SUR, END_YMD, HENK_YMD) VALUES " &
             "('G5', 21, 11, 1, 1, 1, '" & D(10) & "', '" & D(11) & "'), ('G5', 22, 11, 1, 1, 1, '" & D(12) & "', '" & D(13) & "'), " &
             "('G5', 23, 12, 1, 2, 2, '" & D(14) & "', '" & D(15) & "'), ('G5', 24, 15, 3, 1, 10, '" & D(16) & "', '" & D(16) & "')")
    End Sub
#End Region

#Region "画面・モジュールの呼び出し"
    Private Shared Function NewForm() As FRM_LG05_001
        Dim frm As New FRM_LG05_001
        frm.Show()
        ' DoEvents lets Load and any queued messages run before the test touches the controls.
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Spd(ByVal frm As FRM_LG05_001) As FpSpread
        ' Fld reads the private field by name, so renaming spdMain on the form breaks this helper.
        Return DirectCast(Fld(frm, "spdMain"), FpSpread)
    End Function

    Private Shared Sub Search(ByVal frm As FRM_LG05_001, ByVal strFr As String, ByVal strTo As String)
        DirectCast(Fld(frm, "txtKikanYmdFr"), Control).Text = strFr
        DirectCast(Fld(frm, "txtKikanYmdTo"), Control).Text = strTo
        ' The click handler is invoked directly. Only the two date boxes are set; every other
        ' condition keeps whatever the form holds.
        Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)
    End Sub

    Private Shared Function Col(ByVal frm As FRM_LG05_001, ByVal intCol As Integer) As String
        Dim sht As SheetView = Spd(frm).ActiveSheet
        ' Joins the text of every row in one column, blanks included, so one assertion checks a
        ' whole column of the grid.
        Return String.Join(",", Enumerable.Range(0, sht.RowCount).Select(Function(r) sht.Cells(r, intCol).Text))
    End Function

    ''' <summary>m_Joken を決めて4つのデータ関数を画面と同じ順に呼び、m_dtHyoji を返す</summary>
    Private Shared Function GetHyoji(ParamArray kv() As Object) As DataTable
        ' m_Joken is a shared field of the module. Its value persists between tests in the same
        ' process.
        Dim fiJoken As FieldInfo = m_asm.GetType("MiteRio.MDL_LG05_Main").GetField("m_Joken", C_FLAGS)
        Dim objJoken As ValueType = DirectCast(fiJoken.GetValue(Nothing), ValueType)   'Object だと VB が値をコピーする
        ' Initialize runs on the boxed copy and resets every condition before the name/value pairs
        ' are applied. Without it, conditions from an earlier call would carry over.
        objJoken.GetType.GetMethod("Initialize").Invoke(objJoken, Nothing)
        ' kv alternates a field name and its value. An odd count makes kv(i + 1) throw.
        For i As Integer = 0 To kv.Length - 1 Step 2
            objJoken.GetType.GetField(CStr(kv(i))).SetValue(objJoken, kv(i + 1))
        Next
        ' The edited box is written back to the shared field. Until then the module still sees the
        ' old conditions.
        fiJoken.SetValue(Nothing, objJoken)
        ' The same array goes to each of the four calls. Slot 1 becomes the assertion message when
        ' a call returns nonzero.
        Dim args() As Object = {New DataSet, ""}
        ' The functions run in the order the screen uses. The result is then read from m_dtHyoji,
        ' not from args.
        For Each strFnc As String In {"GetSumData_Syukka", "GetData_Syukka", "GetData_Henk", "MakeSumData"}
            Assert.True(CInt(InvokeModule(m_asm, "MDL_LG05_001", strFnc, args)) = 0, CStr(args(1)))
        Next
        Return DirectCast(m_asm.GetType("MiteRio.MDL_LG05_Main").GetField("m_dtHyoji", C_FLAGS).GetValue(Nothing), DataTable)
    End Function

    Private Shared Function Join(ByVal dt As DataTable, ByVal strCol As String) As String
        ' DBNull.ToString returns "", so blank columns show as empty places between the commas.
        Return String.Join(",", dt.Rows.Cast(Of DataRow).Select(Function(dr) dr(strCol).ToString))
    End Function

    ''' <summary>表示される出荷 (重複なし)</summary>
    Private Shared Function Syukka(ParamArray kv() As Object) As String
        ' Heading rows carry SYUKKA_DATA_NO 0 and are dropped. Distinct removes repeats, because
        ' shipment 11 takes one row per return. The order is the first appearance in the display
        ' table.
        Return String.Join(",", GetHyoji(kv).Rows.Cast(Of DataRow).Select(Function(dr) CInt(dr("SYUKKA_DATA_NO"))).Where(Function(n) n <> 0).Distinct)
    End Function
#End Region

#Region "集計"
    <Fact>
    Public Sub MakeSumData_GroupsCustomerSiteItem_WithShipmentsAndReturns()
        Dim dt As DataTable = GetHyoji("KikanYmdFr", "2025/11/01", "KikanYmdTo", "2025/11/30")
        ' One heading row starts each customer/site group. The customer code appears only on that
        ' customer's first heading, so the C現場 heading, which is still K1, shows it blank.
        Assert.Equal("K1,,,,,,,K2,", Join(dt, "TOKSK_CD"))
        Assert.Equal("A現場,,,,,C現場,,B工事,", Join(dt, "GENBA_NM1_2"))
        Assert.Equal(",P1,,,P2,,P1,,P3", Join(dt, "HIN_CD"))
        ' The item remainder appears on the first row of each item group. For P1 at A現場 it is 2: 1
        ' left on shipment 11 (3 − 1 − 1) plus 1 on shipment 13.
        Assert.Equal(",2.000,,,0.000,,4.000,,0.000", Join(dt, "SUM_HENK_ZAN"))
        ' Shipment 11 fills two rows, one per return. Shipment 13 (D(3)) comes before 12 (D(2))
        ' because rows group by item before start date.
        Assert.Equal("0,11,11,13,12,0,14,0,15", Join(dt, "SYUKKA_DATA_NO"))
        Assert.Equal("," & D(1) & ",," & D(3) & "," & D(2) & ",," & D(4) & ",," & D(5), Join(dt, "START_YMD"))
        ' The per-shipment remainder sits on the shipment's first row: 11 has 3 − 2 = 1, 13 has 1,
        ' 14 has 4, and 12 and 15 have 0.
        Assert.Equal(",1.000,,1.000,0.000,,4.000,,0.000", Join(dt, "SYUKKA_HENKZAN"))
        Assert.Equal("," & D(20) & ",," & D(20) & "," & D(21) & ",," & D(22) & ",," & D(25), Join(dt, "HENK_YOTEI_YMD"))
        Assert.Equal("," & D(11) & "," & D(13) & ",," & D(15) & ",,,," & D(16), Join(dt, "HENK_YMD"))
        Assert.Equal(",1.000,1.000,,2.000,,,,10.000", Join(dt, "HENK_SUR"))
        Assert.Equal("0,1,1,1,1,0,2,0,3", Join(dt, "JDATA_NO"))
    End Sub

    <Fact>
    Public Sub Conditions_NarrowTheShipments()
        Assert.Equal("11,13,12,14,15", Syukka())
        ' Start dates D(2) to D(4) keep shipments 12, 13 and 14. The output order 13, 12, 14 again
        ' follows the item grouping.
        Assert.Equal("13,12,14", Syukka("KikanYmdFr", D(2), "KikanYmdTo", D(4)))
        Assert.Equal("14", Syukka("JyuNo", J(2)))
        Assert.Equal("15", Syukka("TokskCd", "K2"))
        Assert.Equal("12", Syukka("HinCd", "P2"))
        Assert.Equal("15", Syukka("GenbaNm_Like", "工事"))
        Assert.Equal("12,14", Syukka("HenkYoteiYmdFr", D(21), "HenkYoteiYmdTo", D(22)))
        Assert.Equal("14", Syukka("JigyouCd", "02"))
        Assert.Equal("12,15", Syukka("SoukoCd", "S2"))
        ' The unreturned check keeps shipments with units still out: 11 with 1, 13 with 1 and 14
        ' with 4. Shipments 12 and 15 are fully returned.
        Assert.Equal("11,13,14", Syukka("chkMiHenk", True))
        Assert.Equal("15", Syukka("HenkYmdFr", D(16), "HenkYmdTo", D(16)))
        ' End dates D(12) to D(14) match only returns 22 and 23. Shipment 11 then appears once,
        ' and shipments without a return in range drop out.
        Dim dt As DataTable = GetHyoji("EndYmdFr", D(12), "EndYmdTo", D(14))
        Assert.Equal("0,11,12", Join(dt, "SYUKKA_DATA_NO"))          '範囲内の返却だけ
        Assert.Equal("," & D(12) & "," & D(14), Join(dt, "END_YMD"))
    End Sub

    <Fact>
    Public Sub Search_FillsGrid_HeadingAndShipmentRows()
        RunUi(Sub()
                  Using frm As FRM_LG05_001 = NewForm()
                      Search(frm, D(1), D(30))
                      ' Grid column 2 holds SYUKKA_DATA_NO and shows the same row order as the
                      ' display table.
                      Assert.Equal("0,11,11,13,12,0,14,0,15", Col(frm, 2))
                      Assert.Equal("K1,,,,,,,K2,", Col(frm, 3))
                      ' Column 5 shows the site name on heading rows and the item code on shipment
                      ' rows.
                      Assert.Equal("A現場,P1,,,P2,C現場,P1,B工事,P3", Col(frm, 5))
                      Assert.Equal("2025/11/01", Spd(frm).ActiveSheet.Cells(1, 8).Text)
                      Assert.Equal("本社倉庫", Spd(frm).ActiveSheet.Cells(1, 12).Text)
                      Assert.Equal(J(1), Spd(frm).ActiveSheet.Cells(1, 16).Text)
                      ' Row 2 is shipment 11's second return, so column 18 holds return 22's date,
                      ' D(13).
                      Assert.Equal("2025/11/13", Spd(frm).ActiveSheet.Cells(2, 18).Text)
                      ' Heading rows are painted Lavender.
                      Assert.Equal(Color.Lavender, Spd(frm).ActiveSheet.Rows(0).BackColor)
                  End Using
              End Sub)
        ' Messages collects any message the form raises on the UI thread, so an empty list means
        ' the search ran without warnings.
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub StartDateRangeReversed_IsRefused_NothingListed()
        RunUi(Sub()
                  Using frm As FRM_LG05_001 = NewForm()
                      Search(frm, D(30), D(1))
                      ' m_ds staying Nothing shows the search stopped before any data was loaded.
                      Assert.Null(Fld(frm, "m_ds"))
                  End Using
              End Sub)
        Assert.Equal({"開始日の範囲指定が不正です"}, Messages.ToArray)
    End Sub

    <Fact>
    Public Sub NoRows_SaysZero()
        RunUi(Sub()
                  Using frm As FRM_LG05_001 = NewForm()
                      ' No shipment starts between D(28) and D(30), so the search reports zero
                      ' results.
                      Search(frm, D(28), D(30))
                  End Using
              End Sub)
        Assert.Equal({"集計結果は０件でした。"}, Messages.ToArray)
    End Sub
#End Region

#Region "印刷・他プログラム起動"
    <Fact>
    Public Sub F10_WritesTemplateSheet_WithHeaderAndLines()
        RunUi(Sub()
                  Using frm As FRM_LG05_001 = NewForm()
                      ' Preview is turned off before the F10 run. The test then expects the
                      ' workbook in the work folder, opened only after the form is disposed.
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                      Search(frm, D(1), D(30))
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        Using wb As New XLWorkbook(Path.Combine(m_strWork, "貸出一覧表.xlsx"))
            Dim ws As IXLWorksheet = wb.Worksheet("貸出一覧表")
            Assert.Equal(C_KAI & "　" & gstrKaiRyk, ws.Cell("B2").GetString)
            Assert.StartsWith("得意先:", ws.Cell("B3").GetString)
            Assert.Contains("開始日:2025/11/01～2025/11/30", ws.Cell("B3").GetString)
            Assert.EndsWith("作成", ws.Cell("P2").GetString)
            ' Reads nine rows starting at row 9, one per display row. B18 being empty shows
            ' nothing is written past the last row.
            Dim fnCol As Func(Of String, String) = Function(c) String.Join(",", Enumerable.Range(9, 9).Select(Function(r) ws.Cell(c & r).GetString))
            Assert.Equal("K1,,,,,,,K2,", fnCol("B"))
            Assert.Equal("A現場,P1,,,P2,C現場,P1,B工事,P3", fnCol("D"))
            Assert.Equal(",2025/11/01,,2025/11/03,2025/11/02,,2025/11/04,,2025/11/05", fnCol("G"))
            Assert.Equal(",2025/11/11,2025/11/13,,2025/11/15,,,,2025/11/16", fnCol("Q"))
            ' The thin border runs from the top of B9 to the bottom of R17, which covers exactly
            ' the nine written rows.
            Assert.Equal(XLBorderStyleValues.Thin, ws.Cell("B9").Style.Border.TopBorder)
            Assert.Equal(XLBorderStyleValues.Thin, ws.Cell("R17").Style.Border.BottomBorder)
            Assert.Equal("", ws.Cell("B18").GetString)
        End Using
    End Sub

    <Fact>
    Public Sub F11_WritesOrderNoAsText_AndAmountsAsNumbers()
        ' Any dialog shown during F11 is confirmed through its AcceptButton.
        OnDialog = Sub(dlg) DirectCast(dlg.AcceptButton, Button).PerformClick()
        RunUi(Sub()
                  Using frm As FRM_LG05_001 = NewForm()
                      Search(frm, D(1), D(30))
                      Invoke(frm, "SubF11Syori")
                  End Using
              End Sub)
        Using wb As New XLWorkbook(Path.Combine(m_strWork, "貸出一覧表.xlsx"))
            Dim ws As IXLWorksheet = wb.Worksheets.First
            '見出しの2行下が出荷 11 の行
            Dim fnCell As Func(Of String, IXLCell) = Function(strHd) ws.CellsUsed.First(Function(c) c.GetString = strHd).CellBelow(2)
            ' The order number stays text, so the leading spaces of J(1) survive. As a number they
            ' would be lost.
            Assert.Equal(XLDataType.Text, fnCell("受注No").DataType)
            Assert.Equal(J(1), fnCell("受注No").GetString)
            Assert.Equal(XLDataType.Number, fnCell("リース料").DataType)
            ' 3000 is URI_KIN of shipment 11 (3 × 1000), stored as a number with a thousands
            ' format.
            Assert.Equal(3000.0, fnCell("リース料").GetDouble)
            Assert.Equal("#,##0", fnCell("リース料").Style.NumberFormat.Format)
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClick_StartsOrderEntry_OrFailsTheSameWayTwice()
        ' Writes a shell script named FkHb_D06.exe that prints each argument on its own line into
        ' FkHb_D06.txt. chmod then makes it executable.
        File.WriteAllText(Path.Combine(m_strWork, "FkHb_D06.exe"), "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > """ & Path.Combine(m_strWork, "FkHb_D06.txt") & """" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(m_strWork, "FkHb_D06.exe") & """").WaitForExit()
        ' Row 3, column 8 is shipment 13's row. The last two flags are False, which makes this a
        ' click on a data cell; the header test passes True in their place.
        Dim e As New CellClickEventArgs(Nothing, 3, 8, 0, 0, MouseButtons.Left, False, False)
        gstrExeDirNm = m_strWork
        RunUi(Sub()
                  Using frm As FRM_LG05_001 = NewForm()
                      Search(frm, D(1), D(30))
                      Invoke(frm, "spdMain_CellDoubleClick", frm, e)
                  End Using
              End Sub)
        ' The assertion checks the exact arguments the form passed when it launched the program.
        Assert.Equal("G5,9999," & gstrTanmatu & "," & gstrTanmatuName & ",0,即時修正,1", String.Join(",", File.ReadAllLines(Path.Combine(m_strWork, "FkHb_D06.txt"))))
        Assert.Empty(Messages)

        '起動できない時は登録を消し、2回目も同じメッセージ
        Exec("DELETE FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'G5'")
        ' The folder does not exist, so both launch attempts fail.
        gstrExeDirNm = Path.Combine(m_strWork, "none")
        RunUi(Sub()
                  Using frm As FRM_LG05_001 = NewForm()
                      Search(frm, D(1), D(30))
                      Invoke(frm, "spdMain_CellDoubleClick", frm, e)
                      Invoke(frm, "spdMain_CellDoubleClick", frm, e)
                  End Using
              End Sub)
        ' Each failing double-click raises one message, the two messages are identical, and no D06
        ' registration is left behind.
        Assert.Equal(2, Messages.Count)
        Assert.Equal(Messages(0), Messages(1))
        Assert.Null(Scalar("SELECT PG_ID FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'G5' AND PG_ID = 'D06'"))
    End Sub

    <Fact>
    Public Sub DoubleClickOnColumnHeader_StartsNothing()
        File.WriteAllText(Path.Combine(m_strWork, "FkHb_D06.exe"), "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > """ & Path.Combine(m_strWork, "FkHb_D06.txt") & """" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(m_strWork, "FkHb_D06.exe") & """").WaitForExit()
        gstrExeDirNm = m_strWork
        RunUi(Sub()
                  Using frm As FRM_LG05_001 = NewForm()
                      Search(frm, D(1), D(30))
                      ' The True flag marks a column-header click, which must launch nothing.
                      Invoke(frm, "spdMain_CellDoubleClick", frm, New CellClickEventArgs(Nothing, 1, 8, 0, 0, MouseButtons.Left, True, False))
                  End Using
              End Sub)
        ' The wait gives a wrongly started process time to write its file before the test checks
        ' that the file is absent.
        Threading.Thread.Sleep(500)
        Assert.False(File.Exists(Path.Combine(m_strWork, "FkHb_D06.txt")))
        Assert.Null(Scalar("SELECT PG_ID FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'G5' AND PG_ID = 'D06'"))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub F4_OnOrderNo_PutsChosenOrderNoInBox()
        ' The selection dialog is filtered to "C現場", and its first row is chosen. That row is
        ' order 2, so the box receives J(2), and Trim gives "2".
        OnDialog = Sub(frm)
                       DirectCast(Fld(frm, "txtFilter"), TextBox).Text = "C現場"
                       Dim grd As DataGridView = DirectCast(Fld(frm, "grdList"), DataGridView)
                       grd.CurrentCell = grd.Rows(0).Cells(0)
                       Invoke(frm, "Choose")
                   End Sub
        RunUi(Sub()
                  Using frm As FRM_LG05_001 = NewForm()
                      Dim txt As Control = DirectCast(Fld(frm, "txtJyuNo"), Control)
                      Invoke(frm, "txtJyuNo_KeyDown", txt, New KeyEventArgs(Keys.F4))
                      Assert.Equal("2", txt.Text.Trim)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Syosai_OkSavesPrinterAndSearches()
        Dim strPrinter As String = ""
        OnDialog = Sub(frm)
                       ' The first printer in the list is picked and its name remembered, then OK
                       ' is clicked.
                       Dim cbo As Ctl_GcColorCombo = DirectCast(Fld(frm, "cboPrinter"), Ctl_GcColorCombo)
                       cbo.SelectedIndex = 0
                       strPrinter = cbo.SelectedItem.Text
                       Invoke(frm, "btnOk_Click", Nothing, EventArgs.Empty)
                   End Sub
        RunUi(Sub()
                  Using frm As FRM_LG05_001 = NewForm()
                      Invoke(frm, "btnSyosai_Click", Nothing, EventArgs.Empty)
                      ' Nine rows, the full seeded list, show that OK also ran a search.
                      Assert.Equal(9, Spd(frm).ActiveSheet.RowCount)
                  End Using
              End Sub)
        Dim strVal As String = ""
        ' The chosen printer must be saved under ZenkaiPrinterName in the program's INI file.
        Com05_IniGet(gstrMyPgIniFullPath, "FRM_LG05_001", "ZenkaiPrinterName", strVal)
        Assert.NotEqual("", strPrinter)
        Assert.Equal(strPrinter, strVal)
    End Sub

    <Fact>
    Public Sub WindowSizeAndPreview_ComeBackAtNextStart()
        RunUi(Sub()
                  Using frm As FRM_LG05_001 = NewForm()
                      frm.Bounds = New Rectangle(40, 30, 1000, 640)
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                      ' The first form is closed explicitly, so its size and preview state are
                      ' saved before the second form opens.
                      frm.Close()
                  End Using
                  Using frm As FRM_LG05_001 = NewForm()
                      Assert.Equal(New Rectangle(40, 30, 1000, 640), frm.Bounds)
                      Assert.False(DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked)
                  End Using
              End Sub)
    End Sub
#End Region

End Class
