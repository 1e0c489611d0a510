'------------------------------------------------------------------------------------------------------------
' LG01 商品予定表 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード L1 の行だけを使う。画面はテスト用の STA スレッドで動かす (TestUi)。
'------------------------------------------------------------------------------------------------------------
Imports ClosedXML.Excel
Imports FarPoint.Win.Spread

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests for the product schedule form against the database. Company L1 is seeded with one
''' product's stock, orders, a sale, a repair, a transfer and a purchase order, all dated relative
''' to today. The form is driven through its private handlers, and Dispose restores the working
''' folder and removes the seeded data.
''' </summary>
Public Class LG01Tests
    Implements IDisposable

    Private Const C_KAI As String = "L1"
    ''' <summary>
    ''' Assembly used to read the period list of the StockScheduleData module.
    ''' </summary>
    Private Shared ReadOnly m_asm As Assembly = GetType(FRM_LG01_001).Assembly
    ''' <summary>
    ''' Tables wiped for L1 around each test, including the right and active-program rows that some
    ''' tests add.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"D06_JYU_HD", "D07_JYU_BD", "D08_JYU_SYUKKA", "D11_URI_HD", "D12_URI_BD", "D21_HTU_HD", "D22_HTU_BD",
                                                       "D41_NYUSYU_HD", "D42_NYUSYU_BD", "D61_SYURI", "R31_SOUKO_HIN", "M32_TOKSK", "M42_SIRSK", "M50_SOUKO",
                                                       "M52_HIN", "M62_HIN_SYU", "C13_KENGEN", "C14_ACTIVE_PG", "C16_OPELOG"}
    ''' <summary>
    ''' Work folder for temporary files, the Excel output and fake executables. It is deleted in
    ''' Dispose.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "LG01Tests_" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' FakeExe changes the current directory, so the original is kept here and restored in Dispose.
    ''' </summary>
    Private ReadOnly m_strCurDir As String = Environment.CurrentDirectory

    ''' <summary>今日から n 日後 (yyyyMMdd)</summary>
    Private Shared Function D(ByVal n As Integer) As String
        ' Seed dates are relative to today so the day columns line up on any run. For example,
        ' D(-3) is three days ago.
        Return Today.AddDays(n).ToString("yyyyMMdd")
    End Function

#Region "準備・後始末"
    Public Sub New()
        InitProgram("LG01", C_KAI)
        gstrPgNm = "商品予定表"
        ' A parameter list holding only the terminal name is a normal start. StartedBySalesEntry
        ' passes more parameters to make the form search on load.
        gstrAddParam = {gstrTanmatuName}
        Directory.CreateDirectory(m_strWork)
        gstrMyTmpDirNm = m_strWork
        ' The Excel template folder under the test's base directory. F10_WithoutTemplate points it
        ' at the work folder, which has no template.
        gstrXlsDirNm = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "templates")
        CleanKaisya(C_KAI, m_strTables)
        Seed()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = m_strCurDir
        CleanKaisya(C_KAI, m_strTables)
        Try
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 商品 HIN1 : 在庫 S1 10・S2 6 (レンタル)。受注 1001 (S1) 3個 2日後～5日後 未出荷、受注 1002 (S2) 5個 3日前～3日後 出荷済、
    ''' 売上 5001 (S1・販売) 2個 1日後、修理 (S1) 1個 1日後～3日後、入庫 (S1) 2個 5日後、発注 7001 (S1) 4個 10日後
    ''' 受注・売上の明細は通常行 (行種別 0)。
    ''' </summary>
    Private Shared Sub Seed()
        ' HIN1 belongs to type R1, whose class is 101 (rental). The sale line uses type U1, class
        ' 1.
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, HIN_SYU_CD, ZAIKO_YOUHI, SIYO_KBN) VALUES ('L1', 'HIN1', N'発電機 5kVA', N'発電機', 'R1', 1, 1)")
        Exec("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('L1', 'S1', N'本社倉庫'), ('L1', 'S2', N'第二倉庫')")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_RM) VALUES ('L1', 'R1', 101, N'レンタル'), ('L1', 'U1', 1, N'販売')")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM) VALUES ('L1', 'K1', N'A商事'), ('L1', 'K2', N'B建設')")
        Exec("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM) VALUES ('L1', 'V1', N'C機材')")
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, TOKSK_CD, HAIT_YMD, HAIT_TIME) VALUES ('L1', 101, '1001', 'K1', '" & D(2) & "', '09:00'), ('L1', 102, '1002', 'K2', '" & D(-3) & "', '10:00')")
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, DENKU_CD, HIN_CD, HIN_SYU_CD, SOUKO_CD, SUR, HENK_YMD, SYUKKA_FL) VALUES " &
             "('L1', 101, 1, 0, '410', 'HIN1', 'R1', 'S1', 3, '" & D(5) & "', 0), ('L1', 102, 1, 0, '410', 'HIN1', 'R1', 'S2', 5, '" & D(3) & "', 1)")
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, JYU_NO, TOKSK_CD, HIN_CD, HIN_SYU_CD, SOUKO_CD, URI_SUR) VALUES ('L1', 201, 102, 1, '1002', 'K2', 'HIN1', 'R1', 'S2', 5)")
        Exec("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, TOKSK_CD, HAIT_YMD, HAIT_TIME, JYU_NO) VALUES ('L1', 301, 5001, 'K1', '" & D(1) & "', '', '')")
        Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, DENKU_CD, HIN_CD, HIN_SYU_CD, SOUKO_CD, SUR) VALUES ('L1', 301, 1, 0, '510', 'HIN1', 'U1', 'S1', 2)")
        Exec("INSERT INTO D21_HTU_HD (KAISYA_CD, HDATA_NO, HTU_NO, SIRSK_CD, HTU_STATE) VALUES ('L1', 401, '7001', 'V1', 0)")
        Exec("INSERT INTO D22_HTU_BD (KAISYA_CD, HDATA_NO, LINE_NO, HMEI_SEQ, DENKU_CD, HIN_CD, HIN_SYU_CD, SOUKO_CD, NOUKI_YMD, SUR, NYUUKA_FL) VALUES ('L1', 401, 1, 1, '010', 'HIN1', 'U1', 'S1', '" & D(10) & "', 4, 0)")
        Exec("INSERT INTO D61_SYURI (KAISYA_CD, DATA_NO, SYURI_STATE, START_YMD, END_YMD, HIN_CD, SOUKO_CD, SUR) VALUES ('L1', 501, 1, '" & D(1) & "', '" & D(3) & "', 'HIN1', 'S1', 1)")
        Exec("INSERT INTO D41_NYUSYU_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, DENKU_CD, NYUSOUKO_CD, SYUSOUKO_CD) VALUES ('L1', 601, 8001, '" & D(5) & "', '711', 'S1', '')")
        Exec("INSERT INTO D42_NYUSYU_BD (KAISYA_CD, DATA_NO, LINE_NO, DENKU_CD, HIN_CD, SOUKO_CD, SUR) VALUES ('L1', 601, 1, '711', 'HIN1', 'S1', 2)")
        ' Stock rows of 10 in S1 and 6 in S2 give the prior-day stock of 16.
        Exec("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, HIN_CD, SOUKO_CD, HIN_SYU_BNR, DENKU_CD, DEN_YMD, INOUT_YMD, SUR) VALUES " &
             "('L1', 'HIN1', 'S1', 101, '811', '20200101', '20200101', 10), ('L1', 'HIN1', 'S2', 101, '811', '20200101', '20200101', 6)")
    End Sub

    Private Shared Function NewForm() As FRM_LG01_001
        Dim frm As New FRM_LG01_001
        frm.Show()
        ' Pumping events lets any work started on load, such as restoring bounds or the automatic
        ' search, finish before the test looks at the form.
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Sheet(ByVal frm As FRM_LG01_001) As SheetView
        Return DirectCast(Fld(frm, "spdMain"), FpSpread).ActiveSheet
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal frm As FRM_LG01_001, ByVal strNm As String) As T
        Return DirectCast(Fld(frm, strNm), T)
    End Function

    ''' <summary>商品・倉庫を入れて検索 (F1)</summary>
    Private Shared Sub Search(ByVal frm As FRM_LG01_001, Optional ByVal strSouko As String = "")
        Ctl(Of Ctl_GcCdBox)(frm, "txtHinCd").Text = "HIN1"
        ' CdCheck after setting the text fills the name labels, as the tests on lblSoukoRm and
        ' lblHinRm show.
        Ctl(Of Ctl_GcCdBox)(frm, "txtHinCd").CdCheck()
        Ctl(Of Ctl_GcCdBox)(frm, "txtSoukoCd").Text = strSouko
        Ctl(Of Ctl_GcCdBox)(frm, "txtSoukoCd").CdCheck()
        Invoke(frm, "FRM_LG01_001_KeyDown", frm, New KeyEventArgs(Keys.F1))
    End Sub

    ''' <summary>行の日ごとの数量 (先頭 n 日)</summary>
    Private Shared Function DayText(ByVal sh As SheetView, ByVal intRow As Integer, ByVal n As Integer) As String
        ' Day columns start at column 9. For example, DayText(sh, 0, 6) joins columns 9 to 14, and
        ' the column count is 9 plus the number of period days.
        Return String.Join(",", Enumerable.Range(9, n).Select(Function(c) sh.Cells(intRow, c).Text))
    End Function

    Private Shared Function KikanCount() As Integer
        ' Count of days in the search period, as held by the module.
        Return DirectCast(m_asm.GetType("MiteRio.StockScheduleData").GetField("m_kikanList").GetValue(Nothing), ICollection).Count
    End Function
#End Region

#Region "検索"
    <Fact>
    Public Sub Search_ListsSlipsByDay_AndProjectedStockFromStartCount()
        RunUi(Sub()
                  Using frm As FRM_LG01_001 = NewForm()
                      Search(frm)
                      Assert.Empty(Messages)
                      Dim sh As SheetView = Sheet(frm)
                      ' Two slip rows (1002 shipped, then 1001 remaining) followed by six summary
                      ' rows.
                      Assert.Equal(2 + 6, sh.RowCount)
                      Assert.Equal("出,1002,K2,B建設," & Com06_DayFmt(D(-3)) & ",10:00," & Com06_DayFmt(D(3)) & ",第二倉庫",
                                   String.Join(",", Enumerable.Range(1, 8).Select(Function(c) sh.Cells(0, c).Text)))
                      Assert.Equal("残,1001,A商事,本社倉庫", String.Join(",", {1, 2, 4, 8}.Select(Function(c) sh.Cells(1, c).Text)))
                      ' 1002's 5 units run from day 0 through its return on day 3. 1001's 3 units
                      ' run from day 2 to day 5.
                      Assert.Equal("5,5,5,5,,", DayText(sh, 0, 6))
                      Assert.Equal(",,3,3,3,3,", DayText(sh, 1, 7))
                      '貸出・販売・合計・修理・その他・予定在庫
                      Assert.Equal({"貸出", "販売", "合計", "修理", "△発注・仕入・入出庫", "予定在庫"}, Enumerable.Range(2, 6).Select(Function(r) sh.Cells(r, 4).Text).ToArray)
                      ' Rental sums both orders: 5, 5, 5 + 3 = 8, 8, then 3 once 1002 is back.
                      Assert.Equal("5,5,8,8,3,3,", DayText(sh, 2, 7))
                      Assert.Equal(",2,2,2,2,2,2", DayText(sh, 3, 7))
                      ' Total = rental + sales. For example, day 1 is 5 + 2 = 7 and day 2 is 8 + 2
                      ' = 10.
                      Assert.Equal("5,7,10,10,5,5,2", DayText(sh, 4, 7))
                      Assert.Equal(",1,1,1,,,", DayText(sh, 5, 7))
                      ' The transfer-in of 2 counts from day 5, and the purchase of 4 adds from
                      ' day 10, giving 6.
                      Assert.Equal(",,,,,2,2,2,2,2,6", DayText(sh, 6, 11))
                      '予定在庫 = 開始数 21 - 合計 - 修理 + 発注・仕入・入出庫
                      Assert.Equal("16,13,10,10,16,18,21,21,21,21,25", DayText(sh, 7, 11))
                      '開始数 = 前日在庫 16 + 期間前からの貸出 5
                      Assert.Equal("(開始数 21)", sh.Cells(7, 3).Text)
                      Assert.Contains("前日営業在庫(16)", sh.Cells(7, 3).Note)
                      Assert.Contains("期間前からの売上レンタル (5)", sh.Cells(7, 3).Note)
                      ' The day-1 note on the sales row names the sale by its data number 301.
                      Assert.Contains("(売 No301)A商事 2個", sh.Cells(3, 10).Note)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub Warehouse_NarrowsRows_AndPeriodsGiveTheirDays()
        RunUi(Sub()
                  Using frm As FRM_LG01_001 = NewForm()
                      Search(frm, "S1")
                      Dim sh As SheetView = Sheet(frm)
                      Assert.Equal("残", sh.Cells(0, 1).Text)
                      ' Limited to S1, shipped order 1002 (S2) disappears. The start count falls
                      ' to S1's 10, with no rental from before the period.
                      Assert.Equal(1 + 6, sh.RowCount)
                      Assert.Equal("本社倉庫", Ctl(Of Label)(frm, "lblSoukoRm").Text)
                      Assert.Equal("(開始数 10)", sh.Cells(6, 3).Text)
                      ' For example, day 2 is 10 − 3 − 2 − 1 = 4, day 4 is 10 − 5 = 5, and day 6
                      ' is 10 − 2 + 2 = 10.
                      Assert.Equal("10,7,4,4,5,7,10", DayText(sh, 6, 7))
                      '期間は今日から、終了日の前日まで (1ヵ月の既定の終了日は 1ヵ月後の前日)
                      Assert.Equal(Today.AddMonths(1).AddDays(-1).ToString("yyyyMMdd"), Ctl(Of Control)(frm, "txtKikanTo").Text)
                      Assert.Equal((Today.AddMonths(1) - Today).Days, KikanCount())
                      Assert.True(Ctl(Of Ctl_GcColorDate)(frm, "txtKikanTo").ReadOnly)
                      For Each kv In {New KeyValuePair(Of String, Date)("radKikan3Month", Today.AddMonths(3)),
                                      New KeyValuePair(Of String, Date)("radKikanHalfYear", Today.AddMonths(6)),
                                      New KeyValuePair(Of String, Date)("radKikan1Year", Today.AddYears(1))}
                          Ctl(Of RadioButton)(frm, kv.Key).Checked = True
                          Search(frm, "S1")
                          ' Each preset period has as many days as lie between today and the same
                          ' date 3 months, 6 months or 1 year later.
                          Assert.Equal((kv.Value - Today).Days, KikanCount())
                          Assert.Equal(9 + KikanCount(), sh.ColumnCount)
                      Next
                      Ctl(Of RadioButton)(frm, "radKikanSitei").Checked = True
                      Assert.False(Ctl(Of Ctl_GcColorDate)(frm, "txtKikanTo").ReadOnly)
                      ' With an explicit end of D(4), the period has four day columns.
                      Ctl(Of Control)(frm, "txtKikanTo").Text = D(4)
                      Search(frm, "S1")
                      Assert.Equal(4, KikanCount())
                      Assert.Equal(9 + 4, sh.ColumnCount)
                      Assert.Empty(Messages)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub Search_WithoutProductOrEndDate_Warns()
        RunUi(Sub()
                  Using frm As FRM_LG01_001 = NewForm()
                      ' Searching without a product warns first. Then a blank end date on a
                      ' specified period warns, and the result panel stays hidden.
                      Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)
                      Ctl(Of RadioButton)(frm, "radKikanSitei").Checked = True
                      Ctl(Of GrapeCity.Win.Editors.GcDateTime)(frm, "txtKikanTo").Value = Nothing
                      Search(frm)
                      Assert.False(Ctl(Of Panel)(frm, "pnl2").Visible)
                  End Using
              End Sub)
        Assert.Equal({"商品を指定してください", "期間の終了日を入力してください"}, Messages.ToArray)
    End Sub

    <Fact>
    Public Sub StartedBySalesEntry_FillsCodesAndSearchesAtOnce()
        ' The extra parameters give "0", the product, warehouse S2 and a delivery date two days
        ' ahead. The form fills the codes and searches on load.
        gstrAddParam = {gstrTanmatuName, "0", "HIN1", "S2", D(2)}
        RunUi(Sub()
                  Using frm As FRM_LG01_001 = NewForm()
                      Assert.Equal("発電機", Ctl(Of Label)(frm, "lblHinRm").Text)
                      Assert.Equal("第二倉庫", Ctl(Of Label)(frm, "lblSoukoRm").Text)
                      Dim sh As SheetView = Sheet(frm)
                      Assert.Equal("出", sh.Cells(0, 1).Text)
                      Assert.Equal(1 + 6, sh.RowCount)
                      '配達日の列見出しを強調する
                      Assert.Equal(Color.Navy.ToArgb, sh.ColumnHeader.Cells(1, 9 + 2).BackColor.ToArgb)
                      ' The form registers its window handle in the active-program table.
                      Assert.Equal(Scalar("SELECT HWND FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'L1' AND PG_ID = 'LG01'"), frm.Handle.ToInt64.ToString)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub
#End Region

#Region "伝票を開く"
    ''' <summary>起動された時の引数を書く代わりのプログラム (作業フォルダに置き、そこから起動させる)</summary>
    Private Function FakeExe(ByVal strExe As String) As String
        ' Writes a shell script that prints each argument on its own line into a .args file, then
        ' marks it executable.
        Dim strArgs As String = Path.Combine(m_strWork, strExe & ".args")
        File.WriteAllText(Path.Combine(m_strWork, strExe), "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > """ & strArgs & """" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(m_strWork, strExe) & """").WaitForExit()
        ' The form starts the program from the current directory, so the work folder becomes
        ' current.
        Environment.CurrentDirectory = m_strWork
        Return strArgs
    End Function

    ''' <summary>検索では売の行は明細に出ない (販売は合計欄) ので、先頭行を売上 301 の行にする</summary>
    Private Shared Sub DoubleClickSales(ByVal frm As FRM_LG01_001)
        ' Row 0 is relabeled as the sales row of data number 301, in column 0, before the
        ' double-click on column 2.
        Sheet(frm).Cells(0, 1).Text = "売"
        Sheet(frm).Cells(0, 0).Value = 301
        Invoke(frm, "spdMain_CellDoubleClick", frm, New CellClickEventArgs(Nothing, 0, 2, 0, 0, MouseButtons.Left, False, False))
    End Sub

    <Fact>
    Public Sub DoubleClickSalesLine_StartsSalesEntry_AndWaitsForItsWindow()
        Dim strArgs As String = FakeExe("FkHb_D11.exe")
        Dim sw As New Stopwatch
        RunUi(Sub()
                  Using frm As FRM_LG01_001 = NewForm()
                      Search(frm)
                      '起動された売上入力が 1 秒後に画面を登録する
                      Dim th As New Threading.Thread(
                          Sub()
                              Threading.Thread.Sleep(1000)
                              Dim cnn As New Com01
                              Dim strErr As String = ""
                              cnn.Open(If(Environment.GetEnvironmentVariable("MITERIO_SQL_SERVER"), "127.0.0.1"), "MiteRio", "sa", "MiteRio", strErr)
                              cnn.RunSql("UPDATE C14_ACTIVE_PG SET HWND = 12345 WHERE KAISYA_CD = 'L1' AND PG_ID = 'D11'")
                          End Sub)
                      th.Start()
                      sw.Start()
                      ' The double-click waits until D11's window is registered, so the elapsed
                      ' time must lie between 0.9 and 4 seconds. The form must be enabled again
                      ' afterwards.
                      DoubleClickSales(frm)
                      sw.Stop()
                      th.Join()
                      Assert.True(frm.Enabled)
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Assert.InRange(sw.ElapsedMilliseconds, 900, 4000)
        ' The program receives the company, the operator code, the terminal, the terminal name,
        ' "0", the edit mode and the data number 301.
        Assert.Equal({"L1", "9999", gstrTanmatu, gstrTanmatuName, "0", "即時修正", "301"}, File.ReadAllLines(strArgs))
    End Sub

    <Fact>
    Public Sub DoubleClick_NeedsRight_RefusesShownProgram_AndOrderEntryIsMissing()
        Dim strArgs As String = FakeExe("FkHb_D11.exe")
        ' A right row with KYOKA_KBN 0 for operator T01 on D11 stops the double-click without
        ' starting anything or showing a message.
        Exec("INSERT INTO C13_KENGEN (KAISYA_CD, TAN_CD, PG_ID, KYOKA_KBN) VALUES ('L1', 'T01', 'D11', 0)")
        gstrInpMan = "T01"
        RunUi(Sub()
                  Using frm As FRM_LG01_001 = NewForm()
                      Search(frm)
                      DoubleClickSales(frm)
                  End Using
              End Sub)
        Assert.False(File.Exists(strArgs))
        Assert.Empty(Messages)
        ' Back to the operator code the other tests run with.
        gstrInpMan = "9999"
        RunUi(Sub()
                  Using frm As FRM_LG01_001 = NewForm()
                      Search(frm)
                      '売上入力がこの端末で表示中
                      Exec("INSERT INTO C14_ACTIVE_PG (KAISYA_CD, TANID, PG_ID, HWND) VALUES ('L1', '" & gstrTanmatu & "', 'D11', " & frm.Handle.ToInt64 & ")")
                      DoubleClickSales(frm)
                      '受注の行は見積・受注入力 (どのパートにもない) を起動しようとする
                      Invoke(frm, "spdMain_CellDoubleClick", frm, New CellClickEventArgs(Nothing, 1, 2, 0, 0, MouseButtons.Left, False, False))
                  End Using
              End Sub)
        Assert.False(File.Exists(strArgs))
        Assert.Equal(2, Messages.Count)
        Assert.Equal("売上入力は表示中です。先に閉じてください", Messages(0))
        Assert.Contains("spdMain_CellDoubleClick", Messages(1))
        ' The D06 active-program row is left with HWND 0.
        Assert.Equal("0", Scalar("SELECT HWND FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'L1' AND PG_ID = 'D06'"))
    End Sub
#End Region

#Region "Excel・画面設定"
    <Fact>
    Public Sub F10_WritesBookFromTemplate_AndKeepsPath()
        ' Presses the save dialog's Save button, so the file goes to the default name in the work
        ' folder.
        OnDialog = Sub(frm) AllCtl(frm).OfType(Of Button).First(Function(b) b.Text.Contains("Save")).PerformClick()
        RunUi(Sub()
                  Using frm As FRM_LG01_001 = NewForm()
                      Search(frm)
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        Dim strFile As String = Path.Combine(m_strWork, "商品予定表.xlsx")
        Using wb As New XLWorkbook(strFile)
            Dim ws As IXLWorksheet = wb.Worksheet("商品予定表")
            ' B3 holds the product code after "商品：". Row 10 is the first slip row, and J8 holds
            ' today's day of the month.
            Assert.Equal("HIN1", ws.Cell("B3").GetString.Split({"商品："}, StringSplitOptions.None)(1).Split(" "c)(0))
            Assert.Equal("出,1002,K2,B建設,第二倉庫", String.Join(",", {"B", "C", "D", "E", "I"}.Select(Function(c) ws.Cell(c & "10").GetFormattedString)))
            Assert.Equal("残", ws.Cell("B11").GetString)
            Assert.Equal(Today.ToString("dd"), ws.Cell("J8").GetString)
            '予定在庫 (最終行) と開始数
            Assert.Equal("予定在庫", ws.Cell("E17").GetString)
            Assert.Equal("(開始数 21)", ws.Cell("D17").GetString)
            ' Row 17 carries the projected stock with the same numbers as the screen: 16, 13, 10,
            ' 10.
            Assert.Equal("16,13,10,10", String.Join(",", {"J", "K", "L", "M"}.Select(Function(c) ws.Cell(c & "17").GetFormattedString)))
        End Using
        Dim strVal As String = ""
        Com05_IniGet(gstrMyPgIniFullPath, "FRM_LG01_001", "XlsPath", strVal)
        ' The chosen path is kept in the program's ini file. Backslashes are turned into slashes
        ' before the comparison.
        Assert.Equal(strFile, strVal.Replace("\", "/"))
    End Sub

    <Fact>
    Public Sub F10_WithoutTemplate_SaysSo()
        OnDialog = Sub(frm) AllCtl(frm).OfType(Of Button).First(Function(b) b.Text.Contains("Save")).PerformClick()
        gstrXlsDirNm = m_strWork
        RunUi(Sub()
                  Using frm As FRM_LG01_001 = NewForm()
                      Search(frm)
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        ' The message names the expected template path under the current template folder. No
        ' output file is written.
        Assert.Equal("デザインファイルがありません" & vbCrLf & "(" & m_strWork & "\FkHb_ListFmtLG01_商品予定表.xlsx)", Messages.Single)
        Assert.False(File.Exists(Path.Combine(m_strWork, "商品予定表.xlsx")))
    End Sub

    <Fact>
    Public Sub Closing_SavesWindowAndPreview_NextStartRestoresThem()
        RunUi(Sub()
                  Using frm As FRM_LG01_001 = NewForm()
                      ' Bounds and the preview check are saved on close and restored by the next
                      ' form.
                      frm.Bounds = New Rectangle(30, 40, 900, 600)
                      Ctl(Of CheckBox)(frm, "chkPreview").Checked = False
                      frm.Close()
                  End Using
                  Using frm As FRM_LG01_001 = NewForm()
                      Assert.Equal(New Rectangle(30, 40, 900, 600), frm.Bounds)
                      Assert.False(Ctl(Of CheckBox)(frm, "chkPreview").Checked)
                  End Using
              End Sub)
    End Sub

    Private Shared Function AllCtl(ByVal parent As Control) As IEnumerable(Of Control)
        ' Walks the control tree depth-first, each parent before its children.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllCtl(c)))
    End Function
#End Region

End Class
