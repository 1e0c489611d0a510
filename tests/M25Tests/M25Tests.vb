'------------------------------------------------------------------------------------------------------------
' M25 休止日カレンダー のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード M5 (他社の行は M6) の行だけを使う。画面はテスト用の STA スレッドで動かす (TestUi)。
'   表示は 2024/04 から 12カ月 (20240401～20250331)。
'------------------------------------------------------------------------------------------------------------
Imports System.ComponentModel
Imports FarPoint.Win.Spread

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests the holiday calendar screen and its repository module against a real database, using rows
''' of company M5 and a second company M6 so that reads and writes can be checked against another
''' company's rows. The constructor sets up the program for M5, clears the same four tables for both
''' companies and then reloads the program's rights; Dispose clears them again, so each test starts
''' and ends without rows of its own. Screen tests build a form, reach its private handlers and
''' fields by name through reflection, and read the calendar back through the form's CellDef grid.
''' Repository tests call the read and write functions directly. The tests share tables and global
''' state, so the assembly turns off parallel runs.
''' </summary>
Public Class M25Tests
    Implements IDisposable

    Private Const C_KAI As String = "M5"
    Private Const C_KAI_OTHER As String = "M6"
    ''' <summary>
    ''' Emptied for both companies before and after every test, so rows seeded or registered by one
    ''' test never reach the next.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"M25_HOLIDAY", "C13_KENGEN", "C14_ACTIVE_PG", "C16_OPELOG"}
    ''' <summary>
    ''' The repository module is looked up by name in this assembly, because it is called through
    ''' InvokeModule rather than directly.
    ''' </summary>
    Private Shared ReadOnly m_asm As Assembly = GetType(HolidayCalendarForm).Assembly

#Region "準備・後始末"
    Public Sub New()
        InitProgram("M25", C_KAI)
        CleanKaisya(C_KAI, m_strTables)
        CleanKaisya(C_KAI_OTHER, m_strTables)
        ' Runs after the clean-up, so the rights are read while no M5 right rows from an earlier
        ' test remain.
        SetKengen()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clearing again here keeps seeded and registered rows out of any other test class that
        ' uses the same database.
        CleanKaisya(C_KAI, m_strTables)
        CleanKaisya(C_KAI_OTHER, m_strTables)
    End Sub

    ''' <summary>休止日の行を入れる</summary>
    Private Shared Sub Seed(ByVal strKaiCd As String, ParamArray strYmd() As String)
        For Each strDay As String In strYmd
            ' Seeded rows get a fixed old timestamp and inputter 'OLD', so later asserts can tell
            ' rows that were left alone from rows the screen or repository wrote (inputter 9999
            ' and the current server time). Values are joined straight into the SQL, so callers
            ' pass plain digit dates.
            Exec("INSERT INTO M25_HOLIDAY (KAISYA_CD, OFF_YMD, TRK_YMD, MNT_YMD, INPMAN) VALUES ('" & strKaiCd & "', '" & strDay & "', '2000/01/01 00:00:00', '2000/01/01 00:00:00', 'OLD')")
        Next
    End Sub

    ''' <summary>会社の休止日 (日付順、カンマ区切り)</summary>
    Private Shared Function Days(ByVal strKaiCd As String) As String
        Dim ds As New DataSet
        ' A negative return from ExecuteAdapter fails the test and shows the connection's error
        ' text.
        Assert.True(gcnnMain.ExecuteAdapter("SELECT OFF_YMD FROM M25_HOLIDAY WHERE KAISYA_CD = '" & strKaiCd & "' ORDER BY OFF_YMD", ds, "W") >= 0, gcnnMain.ErrMsg)
        ' Returns Nothing rather than an empty string, so a test can Assert.Null a company that
        ' has no rows left.
        If ds.Tables("W").Rows.Count = 0 Then Return Nothing
        ' Rows 20240331 and 20240405 give "20240331,20240405"; the ORDER BY makes the string
        ' independent of insert order.
        Return String.Join(",", ds.Tables("W").Rows.Cast(Of DataRow).Select(Function(dr) CStr(dr(0))))
    End Function

    ''' <summary>自プログラムの権限を担当者の C13_KENGEN から読み直す</summary>
    Private Shared Sub SetKengen()
        ' FK01.ReadProgram is reached by reflection with a single empty string argument.
        InvokeModule(GetType(FK01).Assembly, "FK01", "ReadProgram", {""})
    End Sub
#End Region

#Region "画面の操作"
    Private Shared Function NewForm() As HolidayCalendarForm
        Dim frm As New HolidayCalendarForm
        frm.Show()
        ' Pumping messages once after Show lets the form's load handling finish before a test
        ' touches its fields.
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Sheet(ByVal frm As HolidayCalendarForm) As SheetView
        ' Reads the form's private field by name, so renaming that field in the form breaks every
        ' test that uses it.
        Return DirectCast(Fld(frm, "spd1_Sheet1"), SheetView)
    End Function

    Private Shared Function CellDefs(ByVal frm As HolidayCalendarForm) As HolidayCalendarForm.CellDef(,)
        Return DirectCast(Fld(frm, "m_CellDefArr"), HolidayCalendarForm.CellDef(,))
    End Function

    ''' <summary>その日のセル (X:列 Y:行、無ければ -1)</summary>
    Private Shared Function DayCell(ByVal frm As HolidayCalendarForm, ByVal strYmd As String) As Point
        ' Scans the grid row by row and returns the first cell whose date matches. The array is
        ' indexed (row, column) but the Point holds X = column and Y = row.
        Dim arr As HolidayCalendarForm.CellDef(,) = CellDefs(frm)
        For intRow As Integer = 0 To arr.GetLength(0) - 1
            For intCol As Integer = 0 To arr.GetLength(1) - 1
                If arr(intRow, intCol).Ymd = strYmd Then Return New Point(intCol, intRow)
            Next
        Next
        ' A date outside the twelve shown months has no cell; for example, 20240331 gives (-1, -1)
        ' when the display starts at 2024/04.
        Return New Point(-1, -1)
    End Function

    Private Shared Function IsClosed(ByVal frm As HolidayCalendarForm, ByVal strYmd As String) As Boolean
        Dim pt As Point = DayCell(frm, strYmd)
        ' The date must be on screen: (-1, -1) from DayCell would index outside the array.
        Return CellDefs(frm)(pt.Y, pt.X).Sellected
    End Function

    ''' <summary>年月を入れて表示 (F1)</summary>
    Private Shared Sub Search(ByVal frm As HolidayCalendarForm, Optional ByVal dtmYm As Date = #4/1/2024#)
        ' With the default month of April 2024, the search shows 20240401 to 20250331.
        DirectCast(Fld(frm, "txtYm"), Ctl_GcColorDate_NoFormat).Value = dtmYm
        Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)
    End Sub

    Private Shared Sub ClickDay(ByVal frm As HolidayCalendarForm, ByVal strYmd As String)
        Dim pt As Point = DayCell(frm, strYmd)
        ' CellClickEventArgs takes the row before the column, hence pt.Y then pt.X; the click is a
        ' plain left click with no modifier keys.
        Invoke(frm, "spd1_CellClick", Fld(frm, "spd1"), New CellClickEventArgs(Nothing, pt.Y, pt.X, 0, 0, MouseButtons.Left, False, False))
    End Sub

    ''' <summary>登録 (F5) を押して裏処理の終わりを待つ</summary>
    Private Shared Sub Register(ByVal frm As HolidayCalendarForm)
        Dim bgw As BackgroundWorker = DirectCast(Fld(frm, "bgWorkerKousin"), BackgroundWorker)
        Dim sw As Stopwatch = Stopwatch.StartNew
        ' F5 hands the update to the background worker. The loop pumps messages so the worker's
        ' completion can run on this UI thread, and it waits until the worker is idle and the form
        ' is enabled again. After 30 seconds it gives up and lets the following asserts fail
        ' instead of hanging.
        Invoke(frm, "SubF5Syori")
        Do While (bgw.IsBusy OrElse Not frm.Enabled) AndAlso sw.ElapsedMilliseconds < 30000
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Private Shared Function F5(ByVal frm As HolidayCalendarForm) As Button
        Return DirectCast(Fld(frm, "btnF5"), Button)
    End Function

    Private Shared Function Spd(ByVal frm As HolidayCalendarForm) As FpSpread
        Return DirectCast(Fld(frm, "spd1"), FpSpread)
    End Function
#End Region

#Region "画面のジョブ"
    <Fact>
    Public Sub Job_ShowClickTwoDaysRegister_LeavesClosedDaysOfTheYear()
        ' 20240331 and 20250401 lie just outside the shown range, and M6 already has 20240410, the
        ' same date this test clicks for M5.
        Seed(C_KAI, "20240331", "20240405", "20250401")
        Seed(C_KAI_OTHER, "20240410")
        RunUi(Sub()
                  Using frm As HolidayCalendarForm = NewForm()
                      Search(frm)
                      ClickDay(frm, "20240410")
                      ClickDay(frm, "20240412")
                      Assert.True(F5(frm).Enabled)
                      Register(frm)
                      Assert.Empty(Messages)
                      ' After registration the grid is hidden and F5 is disabled; the second
                      ' search reloads the marks from the database.
                      Assert.False(Spd(frm).Visible)
                      Assert.False(F5(frm).Enabled)
                      Search(frm)
                      Assert.True(IsClosed(frm, "20240405") AndAlso IsClosed(frm, "20240410") AndAlso IsClosed(frm, "20240412"))
                  End Using
              End Sub)
        ' Days outside the range and the other company's day keep their rows; only M5's days
        ' inside the range are replaced.
        Assert.Equal("20240331,20240405,20240410,20240412,20250401", Days(C_KAI))
        Assert.Equal("20240410", Days(C_KAI_OTHER))
        ' 9999 is the inputter the tests run under, which F5_NeedsUpdateRight restores when it
        ' finishes.
        Assert.Equal("9999", Scalar("SELECT INPMAN FROM M25_HOLIDAY WHERE KAISYA_CD = 'M5' AND OFF_YMD = '20240412'"))
        Dim dtmTrk As Date = CDate(Scalar("SELECT TRK_YMD FROM M25_HOLIDAY WHERE KAISYA_CD = 'M5' AND OFF_YMD = '20240410'"))
        ' A newly written row is stamped with the server's time; a five-minute window allows for
        ' clock and run-time drift.
        Assert.True(Math.Abs((dtmTrk - CDate(gcnnMain.GetSvrTime())).TotalMinutes) < 5)
        Assert.Equal(Scalar("SELECT TRK_YMD FROM M25_HOLIDAY WHERE KAISYA_CD = 'M5' AND OFF_YMD = '20240410'"),
                     Scalar("SELECT MNT_YMD FROM M25_HOLIDAY WHERE KAISYA_CD = 'M5' AND OFF_YMD = '20240410'"))
    End Sub

    <Fact>
    Public Sub Show_TwelveMonthsFromChosenMonth_MarksOwnStoredDaysInRange()
        ' 20250331 is the last shown day, so it checks that the upper bound is included.
        Seed(C_KAI, "20240331", "20240405", "20250331", "20250401")
        Seed(C_KAI_OTHER, "20240410")
        RunUi(Sub()
                  Using frm As HolidayCalendarForm = NewForm()
                      Search(frm)
                      Assert.Equal(#4/1/2024#, CDate(Fld(frm, "m_firstDay")))
                      Assert.Equal(#3/31/2025#, CDate(Fld(frm, "m_lastDay")))
                      Dim sh As SheetView = Sheet(frm)
                      ' The first month's title is at row 0, column 0 and the twelfth month's at
                      ' row 24, column 16.
                      Assert.Equal("2024年4月", sh.Cells(0, 0).Text)
                      Assert.Equal("2025年3月", sh.Cells(24, 16).Text)
                      '2024/04/01 は月曜日、2025/03/31 も月曜日
                      Dim pt As Point = DayCell(frm, "20240401")
                      ' Row 1 is the weekday header for the first month, read in the column of the
                      ' given date.
                      Assert.Equal("月", sh.Cells(1, pt.X).Text)
                      pt = DayCell(frm, "20250331")
                      Assert.Equal("月", sh.Cells(25, pt.X).Text)
                      Assert.Equal("31", sh.Cells(pt.Y, pt.X).Text)
                      ' Both neighbours of the range have no cell, so the grid holds exactly the
                      ' twelve months.
                      Assert.Equal(-1, DayCell(frm, "20240331").X)
                      Assert.Equal(-1, DayCell(frm, "20250401").X)
                      Assert.True(IsClosed(frm, "20240405") AndAlso IsClosed(frm, "20250331"))
                      ' 20240410 is stored only for M6, so it stays open on M5's calendar.
                      Assert.False(IsClosed(frm, "20240410"))
                      pt = DayCell(frm, "20240405")
                      Assert.Equal("styTextSelected", sh.Cells(pt.Y, pt.X).StyleName)
                      Assert.True(Spd(frm).Visible)
                      ' F5 stays disabled after a search until a click changes something.
                      Assert.False(F5(frm).Enabled)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub Click_TogglesDayBetweenOpenAndClosed()
        RunUi(Sub()
                  Using frm As HolidayCalendarForm = NewForm()
                      Search(frm)
                      Dim pt As Point = DayCell(frm, "20240510")
                      ClickDay(frm, "20240510")
                      Assert.True(IsClosed(frm, "20240510"))
                      ' Each click flips the day's mark and its style, between styTextSelected and
                      ' styDay.
                      Assert.Equal("styTextSelected", Sheet(frm).Cells(pt.Y, pt.X).StyleName)
                      ClickDay(frm, "20240510")
                      Assert.False(IsClosed(frm, "20240510"))
                      Assert.Equal("styDay", Sheet(frm).Cells(pt.Y, pt.X).StyleName)
                      '曜日の行は切り替わらない
                      Invoke(frm, "spd1_CellClick", Spd(frm), New CellClickEventArgs(Nothing, 1, 1, 0, 0, MouseButtons.Left, False, False))
                      Assert.False(CellDefs(frm)(1, 1).Sellected)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub F5_NeedsUpdateRight()
        ' A right row with KYOKA_KBN 2 for user M5R. With it, F5 stays disabled even after a day
        ' is clicked.
        Exec("INSERT INTO C13_KENGEN (KAISYA_CD, TAN_CD, PG_ID, KYOKA_KBN) VALUES ('M5', 'M5R', 'M25', 2)")
        gstrInpMan = "M5R"
        SetKengen()
        ' The Finally block puts back the global user and rights even if an assert fails, because
        ' later tests depend on them.
        Try
            RunUi(Sub()
                      Using frm As HolidayCalendarForm = NewForm()
                          Search(frm)
                          ClickDay(frm, "20240410")
                          Assert.True(IsClosed(frm, "20240410"))
                          Assert.False(F5(frm).Enabled)
                      End Using
                  End Sub)
        Finally
            gstrInpMan = "9999"
            SetKengen()
        End Try
    End Sub

    <Fact>
    Public Sub F6_AsksOnlyWhenClicksAreNotRegistered()
        RunUi(Sub()
                  Using frm As HolidayCalendarForm = NewForm()
                      Search(frm)
                      ' When nothing has been clicked, F6 clears the screen without asking.
                      Invoke(frm, "SubF6Syori")
                      Assert.Empty(Messages)
                      Assert.False(Spd(frm).Visible)
                      Search(frm)
                      ClickDay(frm, "20240410")
                      ' Answering No keeps the grid and the pending click; answering Yes then
                      ' resets the screen.
                      AnswerYesNo = DialogResult.No
                      Invoke(frm, "SubF6Syori")
                      Assert.Equal({"入力内容を破棄し、初期状態に戻ります。よろしいですか？"}, Messages)
                      Assert.True(Spd(frm).Visible AndAlso IsClosed(frm, "20240410"))
                      AnswerYesNo = DialogResult.Yes
                      Invoke(frm, "SubF6Syori")
                      Assert.False(Spd(frm).Visible)
                      Assert.False(F5(frm).Enabled)
                  End Using
              End Sub)
        ' Neither F6 path writes anything, so M5 has no rows.
        Assert.Null(Days(C_KAI))
    End Sub

    <Fact>
    Public Sub Close_WithClicksNotRegistered_NoKeepsScreenAndWritesNothing()
        Seed(C_KAI, "20240405")
        RunUi(Sub()
                  Using frm As HolidayCalendarForm = NewForm()
                      Search(frm)
                      ClickDay(frm, "20240405")
                      AnswerYesNo = DialogResult.No
                      ' Clicking a stored day unmarks it. The close then asks, and answering No
                      ' cancels the close, so the form stays open with its change and F5 still
                      ' enabled.
                      frm.Close()
                      Application.DoEvents()
                      Assert.Equal({"終了してよろしいですか？"}, Messages)
                      Assert.False(frm.IsDisposed)
                      Assert.True(frm.Visible AndAlso Not IsClosed(frm, "20240405") AndAlso F5(frm).Enabled)
                  End Using
              End Sub)
        ' The stored day is untouched because nothing was registered.
        Assert.Equal("20240405", Days(C_KAI))
    End Sub

    <Fact>
    Public Sub WindowSize_ComesBackFromIniAtNextStart()
        RunUi(Sub()
                  ' The first form is closed without Using, so its size is saved when it closes;
                  ' the second form must open at that size in the normal window state.
                  Dim frm As HolidayCalendarForm = NewForm()
                  frm.Size = New Size(900, 650)
                  frm.Close()
                  Using frm2 As HolidayCalendarForm = NewForm()
                      Assert.Equal(New Size(900, 650), frm2.Size)
                      Assert.Equal(FormWindowState.Normal, frm2.WindowState)
                  End Using
              End Sub)
        ' Closing without changes raises no question.
        Assert.Empty(Messages)
    End Sub
#End Region

#Region "休止日の読込・更新 (HolidayRepository)"
    Private Shared Function Read(ByVal strFrom As String, ByVal strTo As String, ByVal lst As List(Of String)) As Integer
        ' Arguments go in an array so that ByRef parameters written by the module can be read back
        ' from it; the fourth element carries the error text.
        Dim args() As Object = {strFrom, strTo, lst, ""}
        Return CInt(InvokeModule(m_asm, "HolidayRepository", "FncRead_M25_HOLIDAY", args))
    End Function

    Private Shared Function Write(ByVal strFrom As String, ByVal strTo As String, ByVal lst As List(Of String), ByRef strErr As String) As Integer
        Dim args() As Object = {strFrom, strTo, lst, ""}
        Dim intRet As Integer = CInt(InvokeModule(m_asm, "HolidayRepository", "FncWrite_M25_HOLIDAY", args))
        ' args(3) holds the error text written by the call, not the empty string passed in.
        strErr = CStr(args(3))
        Return intRet
    End Function

    <Fact>
    Public Sub Read_TakesBothBoundsAndOwnCompanyOnly()
        Seed(C_KAI, "20240331", "20240401", "20250331", "20250401")
        Seed(C_KAI_OTHER, "20240402")
        ' The list starts with "OLD" to show that Read clears it before filling it.
        Dim lst As New List(Of String) From {"OLD"}
        Assert.Equal(0, Read("20240401", "20250331", lst))
        ' Sorted because the test checks content, not the order returned.
        lst.Sort()
        Assert.Equal({"20240401", "20250331"}, lst)
    End Sub

    <Fact>
    Public Sub Write_ReplacesOwnDaysOfRangeOnly()
        Seed(C_KAI, "20240331", "20240401", "20250331", "20250401")
        Seed(C_KAI_OTHER, "20240501")
        Dim strErr As String = ""
        ' Inside the range, 20240401 and 20250331 are deleted and 20240501 and 20250330 are
        ' inserted; 20240331 and 20250401 lie outside it and keep their OLD rows.
        Assert.Equal(0, Write("20240401", "20250331", New List(Of String) From {"20240501", "20250330"}, strErr))
        Assert.Equal("20240331,20240501,20250330,20250401", Days(C_KAI))
        Assert.Equal("20240501", Days(C_KAI_OTHER))
        Assert.Equal("OLD", Scalar("SELECT INPMAN FROM M25_HOLIDAY WHERE KAISYA_CD = 'M5' AND OFF_YMD = '20240331'"))
        Assert.Equal("9999", Scalar("SELECT INPMAN FROM M25_HOLIDAY WHERE KAISYA_CD = 'M5' AND OFF_YMD = '20240501'"))
        'Nothing は何もしない
        Assert.Equal(0, Write("20240401", "20250331", Nothing, strErr))
        Assert.Equal("20240331,20240501,20250330,20250401", Days(C_KAI))
    End Sub

    <Fact>
    Public Sub Write_RollsBackWhenAnInsertFails()
        Seed(C_KAI, "20240405")
        Dim strErr As String = ""
        ' The same date twice makes the second insert fail. The call returns a negative value, and
        ' the delete of 20240405 is undone too, so the whole write acts as one transaction.
        Assert.True(Write("20240401", "20250331", New List(Of String) From {"20240410", "20240410"}, strErr) < 0)
        Assert.Equal("休止日データの追加に失敗しました", strErr)
        Assert.Equal("20240405", Days(C_KAI))
        Assert.Equal("OLD", Scalar("SELECT INPMAN FROM M25_HOLIDAY WHERE KAISYA_CD = 'M5'"))
    End Sub
#End Region

End Class
