'------------------------------------------------------------------------------------------------------------
' LG07 貸出照会 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード L7 の行だけを使う。画面はテスト用の STA スレッドで動かす (TestUi)。
'   期間は 2026/01/01 から 1ヵ月 (日の列は 14 + 日 - 1)。
'------------------------------------------------------------------------------------------------------------
Imports ClosedXML.Excel
Imports FarPoint.Win.Spread

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a fresh instance, so the constructor rebuilds the L7 data and a private work
''' folder, and Dispose removes both. The screen is driven through private members reached by
''' reflection, and the day grid is read back as text. Day d of the period sits in column C_COL + d
''' - 1. For example, January 5 is column 18.
''' </summary>
Public Class LG07Tests
    Implements IDisposable

    Private Const C_KAI As String = "L7"
    ''' <summary>
    ''' Sheet column of day 1 of the period. Lines subtracts it again to turn a ■ column back into a
    ''' day number.
    ''' </summary>
    Private Const C_COL As Integer = 14
    ''' <summary>
    ''' Every table the tests write L7 rows into. CleanKaisya clears exactly these before seeding
    ''' and after each test.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"M52_HIN", "M57_TANPIN", "M50_SOUKO", "M62_HIN_SYU", "M32_TOKSK", "M33_GENBA", "D06_JYU_HD", "D07_JYU_BD",
                                                       "D08_JYU_SYUKKA", "D13_URI_HENKYAK", "C13_KENGEN", "C14_ACTIVE_PG", "C15_UNYO", "C16_OPELOG"}
    ''' <summary>
    ''' Stored in C15_UNYO by Seed, so the rent-out colour the screen shows must come from the
    ''' settings row.
    ''' </summary>
    Private Shared ReadOnly m_clrKasi As Color = Color.FromArgb(-16744448)     '運用設定の貸中の色 (既定の青と違う)
    ''' <summary>
    ''' A new GUID per instance keeps each test's files apart. Dispose deletes the folder.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "LG07Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    Public Sub New()
        ' The form reads the globals set up here, so they must be in place before NewForm.
        InitProgram("LG07", C_KAI)
        ' Only the terminal name is passed, so the form opens without start arguments.
        ' ArgumentStart_FillsBoxes_AndSearchesAtOnce replaces this array before opening its form.
        gstrAddParam = {gstrTanmatuName}
        Directory.CreateDirectory(m_strWork)
        ' The temporary and program folders both point at the work folder. Files the form writes
        ' land there, and FakeExe's script is found there when order entry is started.
        gstrMyTmpDirNm = m_strWork
        gstrExeDirNm = m_strWork
        gstrXlsDirNm = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "templates")
        ' Clearing before seeding removes rows left behind by a run that stopped before Dispose.
        CleanKaisya(C_KAI, m_strTables)
        Seed()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
        ' A failure to delete the folder is swallowed, so it cannot fail a test that already
        ' passed.
        Try
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 受注残 101 (GEN01 A001、K1 現場 G1、5～8日)、貸中 102 (NOT01 5 台、K2、出荷 10日・返却予定 20日)、
    ''' 返済 103 (GEN01 A002、K1 現場 G1、倉庫 S2、出荷 2025/12/28・返却 12日)
    ''' </summary>
    Private Shared Sub Seed()
        ' The colour is saved as its signed ARGB integer in text.
        ' ColourLabel_ColourUsedForRows_SavedOnCloseAndRestored compares against the same form.
        Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('L7', 'LG07', '', 'ColorKasi', '" & m_clrKasi.ToArgb & "')")
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, TANPIN_FL, HIN_BNR_CD1, SIYO_KBN) VALUES " &
             "('L7', 'GEN01', N'発電機5kVA', N'発電機', 1, 'B1', 1), ('L7', 'NOT01', N'足場板', N'足場板', 0, 'B2', 1)")
        Exec("INSERT INTO M57_TANPIN (KAISYA_CD, HIN_CD, KANRI_NO) VALUES ('L7', 'GEN01', 'A001'), ('L7', 'GEN01', 'A002')")
        Exec("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('L7', 'S1', N'本社倉庫'), ('L7', 'S2', N'第二倉庫')")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_RM) VALUES ('L7', 'H1', 101, N'レンタル')")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, TOKSK_RM) VALUES ('L7', 'K1', N'A商事', N'', N'A商事'), ('L7', 'K2', N'B建設', N'', N'B建設')")
        Exec("INSERT INTO M33_GENBA (KAISYA_CD, TOKSK_CD, GENBA_CD, GENBA_NM1, GENBA_NM2) VALUES ('L7', 'K1', 'G1', N'A現場', N'')")
        ' Order 103 is delivered on 2025/12/28, before the period, so its bar starts at day 1
        ' instead of at its shipment date.
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, GENBA_CD, GENBA_NM1, GENBA_NM2, HAIT_YMD) VALUES " &
             "('L7', 101, '101', 'K1', N'A商事', N'', 'G1', N'A現場', N'', '20260105'), ('L7', 102, '102', 'K2', N'B建設', N'', '', N'', N'', '20260110'), " &
             "('L7', 103, '103', 'K1', N'A商事', N'', 'G1', N'A現場', N'', '20251228')")
        ' SYUKKA_FL 0 leaves 101 unshipped (受残). 103's return date here is 01/10, but the screen
        ' marks days 1 to 12, so the actual return in D13 decides where the bar ends.
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, SOUKO_CD, HENK_YMD, SYUKKA_FL, SUR) VALUES " &
             "('L7', 101, 1, 0, 1, '410', 'GEN01', N'発電機5kVA', 'A001', 'H1', 'S1', '20260108', 0, 1), " &
             "('L7', 102, 1, 0, 1, '410', 'NOT01', N'足場板', '', 'H1', 'S1', '20260120', 1, 5), " &
             "('L7', 103, 1, 0, 1, '420', 'GEN01', N'発電機5kVA', 'A002', 'H1', 'S2', '20260110', 1, 1)")
        ' Shipment 501 has no return row, so 102 stays rented out (貸中) through its planned return
        ' date of the 20th.
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, JYU_NO, TOKSK_CD, GENBA_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, SOUKO_CD, HAIT_YMD, URI_SUR) VALUES " &
             "('L7', 501, 102, 1, '102', 'K2', '', 'NOT01', N'足場板', '', 'H1', 'S1', '20260110', 5), " &
             "('L7', 502, 103, 1, '103', 'K1', 'G1', 'GEN01', N'発電機5kVA', 'A002', 'H1', 'S2', '20251228', 1)")
        ' Returning all of shipment 502 on the 12th is what makes 103 count as returned (返済).
        Exec("INSERT INTO D13_URI_HENKYAK (KAISYA_CD, SYUKKA_DATA_NO, HENK_YMD, HENK_SUR) VALUES ('L7', 502, '20260112', 1)")
    End Sub
#End Region

#Region "画面の操作"
    Private Shared Function NewForm() As RentalInquiryForm
        Dim frm As New RentalInquiryForm
        ' Show followed by DoEvents lets the form's load work finish before the test reads or
        ' changes controls.
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal frm As Form, ByVal strNm As String) As T
        ' DirectCast throws if the control is not of type T, so a wrong type fails the test at
        ' once.
        Return DirectCast(Fld(frm, strNm), T)
    End Function

    Private Shared Sub Check(ByVal frm As Form, ByVal strNm As String, Optional ByVal blnVal As Boolean = True)
        Dim ctlBtn As Control = Ctl(Of Control)(frm, strNm)
        ' Anything that is not a RadioButton is cast to CheckBox, so other control types throw
        ' here.
        If TypeOf ctlBtn Is RadioButton Then DirectCast(ctlBtn, RadioButton).Checked = blnVal Else DirectCast(ctlBtn, CheckBox).Checked = blnVal
    End Sub

    Private Shared Function Sheet(ByVal frm As RentalInquiryForm) As SheetView
        Return DirectCast(Fld(frm, "CurrentSheet"), SheetView)
    End Function

    ''' <summary>条件を入れて検索 (F1)。期間は 2026/01/01 から 1ヵ月 (radKikan を変えれば他の期間)</summary>
    Private Shared Sub Search(ByVal frm As RentalInquiryForm, Optional ByVal strRadKikan As String = "radKikan1Month", Optional ByVal strKikanTo As String = "")
        ' Every search starts on 2026/01/01. The period length comes from the chosen radio button.
        Ctl(Of Control)(frm, "txtKikanFr").Text = "20260101"
        Check(frm, strRadKikan)
        ' The end date is written only when given, and after the radio button, so that it is in
        ' the box when F1 runs.
        If strKikanTo <> "" Then Ctl(Of Control)(frm, "txtKikanTo").Text = strKikanTo
        ' Calls the form's KeyDown handler with F1 instead of pressing a key, so the search runs
        ' synchronously on this thread.
        frm.GetType.GetMethod("FRM_LG07_001_KeyDown", C_FLAGS).Invoke(frm, {frm, New KeyEventArgs(Keys.F1)})
    End Sub

    ''' <summary>各行の「状況 受注No 明細の■の日」(見出し行は「受注Noの欄の文言」)</summary>
    Private Shared Function Lines(ByVal frm As RentalInquiryForm) As String()
        Dim sh As SheetView = Sheet(frm)
        ' Column 1 holds the status or item code and column 2 the order number or item text. Each
        ' day column holding ■ becomes its day number. For example, ■ in columns 18 to 21 gives
        ' "5,6,7,8". Trim drops the trailing space of a row with no marks.
        Return Enumerable.Range(0, sh.RowCount).Select(
            Function(r) (sh.Cells(r, 1).Text & " " & sh.Cells(r, 2).Text & " " &
                         String.Join(",", Enumerable.Range(C_COL, sh.ColumnCount - C_COL).Where(Function(c) sh.Cells(r, c).Text = "■").Select(Function(c) c - C_COL + 1))).Trim).ToArray
    End Function

    Private Shared Function KikanList() As IList
        ' The field is Shared, so GetValue takes Nothing. Each entry has a Ymd field, which the
        ' period test reads from the last entry.
        Return DirectCast(GetType(RentalInquiryForm).Assembly.GetType("MiteRio.RentalDataModule").GetField("m_kikanList").GetValue(Nothing), IList)
    End Function

    ''' <summary>起動された時の引数を書く代わりのプログラム (作業フォルダに置く)</summary>
    Private Function FakeExe(ByVal strExe As String) As String
        Dim strArgs As String = Path.Combine(m_strWork, strExe & ".args")
        ' The script writes each argument it gets on its own line into the .args file. That file
        ' therefore exists only once the program has really been started.
        File.WriteAllText(Path.Combine(m_strWork, strExe), "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > """ & strArgs & """" & vbLf)
        ' The script must be made executable before the form can start it. WaitForExit ensures
        ' that is done before the test goes on.
        Process.Start("chmod", "+x """ & Path.Combine(m_strWork, strExe) & """").WaitForExit()
        Return strArgs
    End Function

    Private Shared Function AllCtl(ByVal parent As Control) As IEnumerable(Of Control)
        ' Recurses depth first, each parent before its children, so buttons nested in panels of a
        ' dialog are found too.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllCtl(c)))
    End Function
#End Region

#Region "検索・表示"
    <Fact>
    Public Sub Search_OneMonth_MarksDaysOutInStateColours()
        RunUi(Sub()
                  Using frm As RentalInquiryForm = NewForm()
                      Search(frm)
                      Dim sh As SheetView = Sheet(frm)
                      ' Each item row is followed by its orders. GEN01 is split by management
                      ' number, A001 and A002. Days follow Seed: 101 runs 5 to 8, 103 runs from
                      ' before the period to the 12th return, and 102 runs 10 to 20.
                      Assert.Equal({"GEN01 [A001] 発電機5kVA 5,6,7,8", "受残 101 5,6,7,8", "GEN01 [A002] 発電機5kVA 1,2,3,4,5,6,7,8,9,10,11,12",
                                    "返済 103 1,2,3,4,5,6,7,8,9,10,11,12", "NOT01 足場板 10,11,12,13,14,15,16,17,18,19,20", "貸中 102 10,11,12,13,14,15,16,17,18,19,20"}, Lines(frm))
                      ' January has 31 days, so the sheet has 14 + 31 = 45 columns.
                      Assert.Equal(C_COL + 31, sh.ColumnCount)
                      ' Header row 0 holds the month merged over its 31 days, row 1 the day and
                      ' row 2 the weekday. 2026/01/01 is a Thursday.
                      Assert.Equal("2026年01月,31,01,木", sh.ColumnHeader.Cells(0, C_COL).Text & "," & sh.ColumnHeader.Cells(0, C_COL).ColumnSpan & "," &
                                   sh.ColumnHeader.Cells(1, C_COL).Text & "," & sh.ColumnHeader.Cells(2, C_COL).Text)
                      ' Samples 受残 101 on day 5 (black), 返済 103 on day 1 (red) and 貸中 102 on day
                      ' 10 (the configured colour).
                      Assert.Equal({Color.Black.ToArgb, Color.Red.ToArgb, m_clrKasi.ToArgb}, {(1, 5), (3, 1), (5, 10)}.Select(Function(p) sh.Cells(p.Item1, C_COL + p.Item2 - 1).ForeColor.ToArgb).ToArray)
                      ' On 返済 103's row, column 7 shows 01/10, the planned return date from D07,
                      ' not the actual return on the 12th. Quantity 1, returned 1 and remaining 0
                      ' follow in columns 11 to 13.
                      Assert.Equal("A商事,A現場,2026/01/10,第二倉庫,1,1,0", String.Join(",", {4, 5, 7, 9, 11, 12, 13}.Select(Function(c) sh.Cells(3, c).Text.Trim)))
                  End Using
              End Sub)
        ' Checked after RunUi so that a message raised anywhere during the search still fails the
        ' test.
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Search_PartialShipments_ShowTheQuantityLeftOfEachShipment()
        '受注 104 (NOT01 5 台) を 3 台 (15日、貸中) と 2 台 (16日、20日に返却) に分けて出荷
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, GENBA_CD, GENBA_NM1, GENBA_NM2, HAIT_YMD) VALUES " &
             "('L7', 104, '104', 'K2', N'B建設', N'', '', N'', N'', '20260115')")
        ' The detail line orders 5 units, and the two shipments below split them into 3 and 2.
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, SOUKO_CD, HENK_YMD, SYUKKA_FL, SUR) VALUES " &
             "('L7', 104, 1, 0, 1, '410', 'NOT01', N'足場板', '', 'H1', 'S1', '20260125', 1, 5)")
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, JYU_NO, TOKSK_CD, GENBA_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, SOUKO_CD, HAIT_YMD, URI_SUR) VALUES " &
             "('L7', 503, 104, 1, '104', 'K2', '', 'NOT01', N'足場板', '', 'H1', 'S1', '20260115', 3), " &
             "('L7', 504, 104, 1, '104', 'K2', '', 'NOT01', N'足場板', '', 'H1', 'S1', '20260116', 2)")
        ' Only shipment 504 is returned, and in full, so 503 stays 貸中 with 3 left.
        Exec("INSERT INTO D13_URI_HENKYAK (KAISYA_CD, SYUKKA_DATA_NO, HENK_YMD, HENK_SUR) VALUES ('L7', 504, '20260120', 2)")
        Dim lstRows As New List(Of String)
        RunUi(Sub()
                  Using frm As RentalInquiryForm = NewForm()
                      Search(frm)
                      Dim sh As SheetView = Sheet(frm)
                      For r As Integer = 0 To sh.RowCount - 1
                          ' Order 104 gives one row per shipment. Columns 1, 11, 12 and 13 are
                          ' status, quantity, returned and remaining.
                          If sh.Cells(r, 2).Text = "104" Then lstRows.Add(String.Join(",", {1, 11, 12, 13}.Select(Function(c) sh.Cells(r, c).Text.Trim)))
                      Next
                  End Using
              End Sub)
        '数量・済数・残数は出荷ごと
        Assert.Equal({"貸中,3,0,3", "返済,2,2,0"}, lstRows.ToArray)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Search_ShipmentReturnedInThePeriod_IsListedThoughTheOrderDateIsLater()
        '受注 105 の配達日は期間の後 (2/5) だが、先に 15日に出荷して 20日に返却された
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, GENBA_CD, GENBA_NM1, GENBA_NM2, HAIT_YMD) VALUES " &
             "('L7', 105, '105', 'K2', N'B建設', N'', '', N'', N'', '20260205')")
        ' The planned return on 02/20 is also after the period, so only the shipment and return
        ' dates fall inside it.
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, SOUKO_CD, HENK_YMD, SYUKKA_FL, SUR) VALUES " &
             "('L7', 105, 1, 0, 1, '410', 'NOT01', N'足場板', '', 'H1', 'S1', '20260220', 1, 2)")
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, JYU_NO, TOKSK_CD, GENBA_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, SOUKO_CD, HAIT_YMD, URI_SUR) VALUES " &
             "('L7', 505, 105, 1, '105', 'K2', '', 'NOT01', N'足場板', '', 'H1', 'S1', '20260115', 2)")
        Exec("INSERT INTO D13_URI_HENKYAK (KAISYA_CD, SYUKKA_DATA_NO, HENK_YMD, HENK_SUR) VALUES ('L7', 505, '20260120', 2)")
        RunUi(Sub()
                  Using frm As RentalInquiryForm = NewForm()
                      Search(frm)
                      ' Shipment 505 runs from the 15th to the 20th, so the order is listed even
                      ' though both order dates are after January.
                      Assert.Contains("返済 105 15,16,17,18,19,20", Lines(frm))
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub PeriodChoices_DayColumnsRunToDayBeforeStartPlusPeriod_OrThroughEndDate()
        RunUi(Sub()
                  Using frm As RentalInquiryForm = NewForm()
                      Dim lst As New List(Of String)
                      ' 20260203 is passed in every round, but only radKikanSitei ends on it. The
                      ' other choices count from 01/01.
                      For Each strRad In {"radKikan1Week", "radKikan1Month", "radKikan3Month", "radKikanHalfYear", "radKikan1Year", "radKikanSitei"}
                          Search(frm, strRad, "20260203")
                          Dim lstKikan As IList = KikanList()
                          lst.Add(lstKikan.Count & ":" & CStr(Fld(lstKikan(lstKikan.Count - 1), "Ymd")))
                      Next
                      ' Counts run from 01/01. A month gives 31 days (to 01/31). Three months give
                      ' 31 + 28 + 31 = 90 days (to 03/31). Half a year gives 181 days (to 06/30).
                      ' 指定 to 02/03 gives 31 + 3 = 34.
                      Assert.Equal({"7:20260107", "31:20260131", "90:20260331", "181:20260630", "365:20261231", "34:20260203"}, lst.ToArray)
                      '指定 : 1月は 31 日分、2月は 3 日分の見出し
                      Dim sh As SheetView = Sheet(frm)
                      ' Column 14 + 31 = 45 is February 1, whose month header spans the 3 days to
                      ' 02/03.
                      Assert.Equal("2026年02月,3", sh.ColumnHeader.Cells(0, C_COL + 31).Text & "," & sh.ColumnHeader.Cells(0, C_COL + 31).ColumnSpan)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Filters_NarrowRows()
        RunUi(Sub()
                  Using frm As RentalInquiryForm = NewForm()
                      Dim fnSearch = Function(strCtl As String, strVal As String) As String
                                         Ctl(Of Control)(frm, strCtl).Text = strVal
                                         Search(frm)
                                         ' The box is cleared after each search so that the next
                                         ' filter is tested alone.
                                         Ctl(Of Control)(frm, strCtl).Text = ""
                                         ' Item rows start with GEN or NOT. The remaining rows are
                                         ' orders, and their second word is the order number.
                                         Return String.Join(",", Lines(frm).Where(Function(s) Not s.StartsWith("GEN") AndAlso Not s.StartsWith("NOT")).Select(Function(s) s.Split(" "c)(1)))
                                     End Function
                      Assert.Equal("101,103", fnSearch("txtHinCd", "GEN01"))
                      Assert.Equal("103", fnSearch("cboKanriNo", "A002"))
                      Assert.Equal("102", fnSearch("txtHinBnrCd", "B2"))
                      Assert.Equal("103", fnSearch("txtSoukoCd", "S2"))
                      Assert.Equal("102", fnSearch("txtTokskCd", "K2"))
                      ' Only 102 has the delivery date 01/10. Filtering on end date 01/08 keeps
                      ' 101, whose planned return is 01/08.
                      Assert.Equal("102", fnSearch("txtHaitYmd", "20260110"))
                      Assert.Equal("101", fnSearch("txtEndYmd", "20260108"))
                      '単品管理の商品は名称と管理番号の一覧が出る
                      Dim txtHin As GrapeCity.Win.Editors.GcTextBox = Ctl(Of GrapeCity.Win.Editors.GcTextBox)(frm, "txtHinCd")
                      txtHin.Text = "GEN01"
                      ' Modified is set by hand because text set in code does not count as typed,
                      ' and Validating is then called directly.
                      txtHin.Modified = True
                      Invoke(frm, "txtHinCd_Validating", txtHin, New ComponentModel.CancelEventArgs)
                      Dim cbo As GrapeCity.Win.Editors.GcComboBox = Ctl(Of GrapeCity.Win.Editors.GcComboBox)(frm, "cboKanriNo")
                      ' GEN01 is a single-unit item (TANPIN_FL 1), so its remark is shown and the
                      ' combo lists its two numbers, A001 and A002.
                      Assert.Equal("発電機,True,2", Ctl(Of Label)(frm, "ItemRemarkLabel").Text & "," & cbo.Enabled & "," & cbo.Items.Count)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub InquiryContentAndTargets_ChooseKinds()
        RunUi(Sub()
                  Using frm As RentalInquiryForm = NewForm()
                      ' Status words (受残, 返済, 貸中) are two characters long, so this keeps only
                      ' order rows and drops item codes such as GEN01.
                      Dim fnKinds = Function() String.Join(",", Lines(frm).Select(Function(s) s.Split(" "c)(0)).Where(Function(s) s.Length = 2))
                      Check(frm, "rdoKasiYotei")
                      ' Choosing planned rentals disables the rented-out box, and only 受残 101
                      ' remains.
                      Assert.False(Ctl(Of CheckBox)(frm, "chkSyuKasi").Enabled)
                      Search(frm)
                      Assert.Equal("受残", fnKinds())
                      Check(frm, "rdoKasiJisk")
                      ' Choosing actual rentals clears BalanceCheck by itself, so 受残 101 drops out
                      ' and 返済 and 貸中 remain.
                      Assert.False(Ctl(Of CheckBox)(frm, "BalanceCheck").Checked)
                      Search(frm)
                      Assert.Equal("返済,貸中", fnKinds())
                      ' With chkSyuSumi off, the returned 103 is no longer listed.
                      Check(frm, "chkSyuSumi", False)
                      Search(frm)
                      Assert.Equal("貸中", fnKinds())
                      Check(frm, "rdoKasiAll")
                      Check(frm, "BalanceCheck", False)
                      ' With rdoKasiAll and BalanceCheck off, 受残 101 stays out of the list.
                      Search(frm)
                      Assert.Equal("返済,貸中", fnKinds())
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Grouping_ByItemOrCustomer_WithAndWithoutDetails()
        RunUi(Sub()
                  Using frm As RentalInquiryForm = NewForm()
                      Check(frm, "rdoTanpinNasi")
                      Check(frm, "rdoMeiNasi")
                      Search(frm)
                      ' Without details or units, GEN01 is one row, with the days of A001 (5 to 8)
                      ' merged into A002's (1 to 12).
                      Assert.Equal({"GEN01 発電機5kVA 1,2,3,4,5,6,7,8,9,10,11,12", "NOT01 足場板 10,11,12,13,14,15,16,17,18,19,20"}, Lines(frm))
                      Check(frm, "rdoTokskBetsu")
                      Assert.Equal("現場別", Ctl(Of Label)(frm, "lblTanpin").Text)
                      Check(frm, "rdoTanpinAri")
                      Check(frm, "DetailYesRadio")
                      Search(frm)
                      ' Customer grouping puts K1's site G1 on its row and lists 返済 103 before 受残
                      ' 101. K2 has no site, so it has no bracketed part.
                      Assert.Equal({"K1 [G1] A商事  [A現場 ] 1,2,3,4,5,6,7,8,9,10,11,12", "返済 103 1,2,3,4,5,6,7,8,9,10,11,12", "受残 101 5,6,7,8",
                                    "K2 B建設 10,11,12,13,14,15,16,17,18,19,20", "貸中 102 10,11,12,13,14,15,16,17,18,19,20"}, Lines(frm))
                      ' In this grouping, the order row itself carries the item code, name and
                      ' management number in columns 3 to 5.
                      Assert.Equal("GEN01,発電機5kVA,A002", String.Join(",", {3, 4, 5}.Select(Function(c) Sheet(frm).Cells(1, c).Text)))
                      Assert.Equal("得意先[現場別]/商品", Sheet(frm).ColumnHeader.Cells(0, 3).Text)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Checks_EmptyStart_ReversedPeriod_SearchNothing()
        RunUi(Sub()
                  Using frm As RentalInquiryForm = NewForm()
                      ' Emptied first, so a count of 0 afterwards shows that neither refused
                      ' search built a new period.
                      KikanList.Clear()
                      ' End 2025/12/31 is before start 2026/01/01, which gives the first message.
                      Search(frm, "radKikanSitei", "20251231")
                      Ctl(Of Control)(frm, "txtKikanFr").Text = ""
                      ' The click handler is called with Nothing sender and args. The empty start
                      ' date gives the second message.
                      frm.GetType.GetMethod("btnSearch_Click", C_FLAGS).Invoke(frm, {Nothing, Nothing})
                      Assert.Equal(0, KikanList.Count)
                      Assert.False(Ctl(Of Panel)(frm, "ResultPanel").Visible)
                      ' After both refusals, the results stay hidden and the form is usable again.
                      Assert.True(frm.Enabled)
                  End Using
              End Sub)
        Assert.Equal({"期間の終了日は開始日以降を指定してください", "期間の開始日を入力してください"}, Messages.ToArray)
    End Sub

    <Fact>
    Public Sub ArgumentStart_FillsBoxes_AndSearchesAtOnce()
        '今日を含む返却予定の無い受注残 (どの期間にも出る)
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, SOUKO_CD, HENK_YMD, SYUKKA_FL, SUR) VALUES " &
             "('L7', 101, 2, 0, 2, '410', 'GEN01', N'発電機5kVA', 'A002', 'H1', 'S2', '', 0, 1)")
        Dim strToday As String = Now.ToString("yyyyMMdd")
        ' After the terminal name come "0", item, warehouse, start date (today) and customer. The
        ' boxes are filled from these and the search runs without a key press.
        gstrAddParam = {gstrTanmatuName, "0", "GEN01", "S2", strToday, "K1"}
        RunUi(Sub()
                  Using frm As RentalInquiryForm = NewForm()
                      Assert.Equal("第二倉庫,A商事", Ctl(Of Label)(frm, "lblSoukoRm").Text & "," & Ctl(Of Label)(frm, "lblTokskRm").Text)
                      Assert.Equal({"GEN01 [A002] 発電機5kVA 1,2,3,4,5,6,7", "受残 101 1,2,3,4,5,6,7"}, Lines(frm))
                      ' The first day column, which here is today, gets a navy header background.
                      Assert.Equal(Color.Navy.ToArgb, Sheet(frm).ColumnHeader.Cells(1, C_COL).BackColor.ToArgb)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub
#End Region

#Region "受注入力を開く"
    <Fact>
    Public Sub DoubleClickDetail_StartsOrderEntryFromProgramFolder_AndWaitsForIt()
        ' The script is placed in the work folder, which the constructor made the program folder,
        ' so the form starts it from there.
        Dim strArgs As String = FakeExe("FkHb_D06.exe")
        Dim sw As New Stopwatch
        RunUi(Sub()
                  Using frm As RentalInquiryForm = NewForm()
                      Search(frm)
                      '見出し行では何も起動しない
                      Invoke(frm, "spdMain_CellDoubleClick", frm, New CellClickEventArgs(Nothing, 4, 2, 0, 0, MouseButtons.Left, False, False))
                      Assert.False(File.Exists(strArgs))
                      '起動された受注入力が 1 秒後に画面を登録する
                      Dim th As New Threading.Thread(
                          Sub()
                              Threading.Thread.Sleep(1000)
                              ' Runs on its own thread with its own connection. After one second
                              ' it sets HWND on the D06 row in C14_ACTIVE_PG, as the started
                              ' program would.
                              Dim cnn As New Com01
                              Dim strErr As String = ""
                              cnn.Open(If(Environment.GetEnvironmentVariable("MITERIO_SQL_SERVER"), "127.0.0.1"), "MiteRio", "sa", "MiteRio", strErr)
                              cnn.RunSql("UPDATE C14_ACTIVE_PG SET HWND = 12345 WHERE KAISYA_CD = 'L7' AND PG_ID = 'D06'")
                          End Sub)
                      th.Start()
                      sw.Start()
                      ' Row 5 is 貸中 102. The call returns only once the HWND is set, which the
                      ' time range below checks.
                      Invoke(frm, "spdMain_CellDoubleClick", frm, New CellClickEventArgs(Nothing, 5, 2, 0, 0, MouseButtons.Left, False, False))
                      sw.Stop()
                      th.Join()
                      Assert.True(frm.Enabled)
                  End Using
              End Sub)
        Assert.Empty(Messages)
        ' About 1000 ms of waiting is expected. The upper bound fails a handler that never stops
        ' waiting or does not wait at all.
        Assert.InRange(sw.ElapsedMilliseconds, 900, 4000)
        ' The script saw company, user, terminal, terminal name, "0", the mode text and order
        ' number 102, each as its own argument.
        Assert.Equal({"L7", "9999", gstrTanmatu, gstrTanmatuName, "0", "即時修正", "102"}, File.ReadAllLines(strArgs))
    End Sub

    <Fact>
    Public Sub DoubleClick_NoRight_StartsNothing_MissingProgram_ShowsMessage()
        ' KYOKA_KBN 0 for T01 on D06. Once T01 is the operator, the double-click must not start
        ' order entry.
        Exec("INSERT INTO C13_KENGEN (KAISYA_CD, TAN_CD, PG_ID, KYOKA_KBN) VALUES ('L7', 'T01', 'D06', 0)")
        gstrInpMan = "T01"
        RunUi(Sub()
                  Using frm As RentalInquiryForm = NewForm()
                      Search(frm)
                      Invoke(frm, "spdMain_CellDoubleClick", frm, New CellClickEventArgs(Nothing, 5, 2, 0, 0, MouseButtons.Left, False, False))
                  End Using
              End Sub)
        ' No C14_ACTIVE_PG row for D06 means the program was never registered as started.
        Assert.Null(Scalar("SELECT PG_ID FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'L7' AND PG_ID = 'D06'"))
        ' No fake program is written in this test's folder, so the second double-click fails to
        ' find the program and reports it.
        gstrInpMan = "9999"
        RunUi(Sub()
                  Using frm As RentalInquiryForm = NewForm()
                      Search(frm)
                      Invoke(frm, "spdMain_CellDoubleClick", frm, New CellClickEventArgs(Nothing, 5, 2, 0, 0, MouseButtons.Left, False, False))
                      Assert.True(frm.Enabled)
                  End Using
              End Sub)
        ' Only the missing program produces a message, and it names the handler it came from.
        Assert.Single(Messages)
        Assert.Contains("spdMain_CellDoubleClick", Messages(0))
    End Sub

    <Fact>
    Public Sub Start_SalesProgramPath_NamesSalesEntry()
        RunUi(Sub()
                  Using frm As RentalInquiryForm = NewForm()
                      Assert.EndsWith("FkHb_D11.exe", CStr(Fld(frm, "m_exePath_Uri")))
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub
#End Region

#Region "Excel・色・画面設定"
    <Fact>
    Public Sub F10_WritesWorkbookFromTemplate_AndKeepsPath()
        Dim strFile As String = Path.Combine(m_strWork, "照会.xlsx")
        ' A saved path in the program's ini becomes the save dialog's starting file.
        Com05_IniSet(gstrMyPgIniFullPath, "RentalInquiryForm", "XlsPath", strFile)
        ' Presses the dialog's Save button wherever it is nested. AllCtl is needed for that.
        OnDialog = Sub(dlg) AllCtl(dlg).OfType(Of Button).First(Function(b) b.Text.Contains("Save")).PerformClick()
        RunUi(Sub()
                  Using frm As RentalInquiryForm = NewForm()
                      Search(frm)
                      ' The Excel output is called directly, with the save dialog answered by
                      ' OnDialog.
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Using wb As New XLWorkbook(strFile)
            Dim ws As IXLWorksheet = wb.Worksheet("貸出照会")
            Assert.Equal("L7", ws.Cell("K1").GetString)
            ' The range written runs to 02/01, one day past the last day column.
            Assert.Equal("期間：2026/01/01～2026/02/01", ws.Cell("B2").GetString)
            Assert.StartsWith("集約：商品別  明細：あり  単品別：あり  照会内容：全て", ws.Cell("B3").GetString)
            Assert.Equal("■貸出中", ws.Cell("D5").GetString.Trim)
            Assert.Equal(m_clrKasi.ToArgb, ws.Cell("D5").Style.Font.FontColor.Color.ToArgb)
            Assert.Equal("2026年01月,01,木", ws.Cell("O7").GetString & "," & ws.Cell("O8").GetString & "," & ws.Cell("O9").GetString)
            '1 行目は見出し行、2 行目は受注残 101 (5～8日)
            Assert.Equal("GEN01 [A001] 発電機5kVA", ws.Cell("C10").GetString)
            Assert.Equal("受残,101,K1,A商事", String.Join(",", {"B", "C", "D", "E"}.Select(Function(c) ws.Cell(c & "11").GetString.Trim)))
            ' Sheet day k is column 14 + k, so 15 + d is day d + 1. For 3, 4, 7 and 8 that gives
            ' days 4 to 9: blank, ■, ■, blank. This shows the bar covers exactly days 5 to 8.
            Assert.Equal(",■,■,", String.Join(",", {3, 4, 7, 8}.Select(Function(d) ws.Cell(11, 15 + d).GetString)))
            ' Row 13 is 返済 103, and column 15 is day 1, red as on the screen.
            Assert.Equal(Color.Red.ToArgb, ws.Cell(13, 15).Style.Font.FontColor.Color.ToArgb)
        End Using
        Dim strVal As String = ""
        Com05_IniGet(gstrMyPgIniFullPath, "RentalInquiryForm", "XlsPath", strVal)
        ' Backslashes are turned into slashes so the comparison does not depend on the path
        ' separator.
        Assert.Equal(strFile, strVal.Replace("\", "/"))
    End Sub

    <Fact>
    Public Sub ColourLabel_ColourUsedForRows_SavedOnCloseAndRestored()
        ' Cancelling the colour dialog leaves the label with the colour set just before, so the
        ' handler keeps Orange.
        OnDialog = Sub(dlg) dlg.DialogResult = DialogResult.Cancel
        RunUi(Sub()
                  Using frm As RentalInquiryForm = NewForm()
                      Dim lbl As Label = Ctl(Of Label)(frm, "lblColorJyuSumi")
                      ' The label opens with the colour stored in C15_UNYO by Seed.
                      Assert.Equal(m_clrKasi.ToArgb, lbl.BackColor.ToArgb)
                      lbl.BackColor = Color.Orange
                      ' The label is the sender, so the handler works on this label.
                      Invoke(frm, "lblColorMitumori_Click", lbl, EventArgs.Empty)
                      Search(frm)
                      ' Row 5, day 10 (C_COL + 9) is 貸中 102, now drawn in the changed colour.
                      Assert.Equal(Color.Orange.ToArgb, Sheet(frm).Cells(5, C_COL + 9).ForeColor.ToArgb)
                      frm.Close()
                  End Using
                  Using frm As RentalInquiryForm = NewForm()
                      Assert.Equal(Color.Orange.ToArgb, Ctl(Of Label)(frm, "lblColorJyuSumi").BackColor.ToArgb)
                  End Using
              End Sub)
        ' Closing stores the new colour in the same C15_UNYO row that Seed created.
        Assert.Equal(Color.Orange.ToArgb.ToString, Scalar("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = 'L7' AND PG_ID = 'LG07' AND UNYO_KEY = 'ColorKasi'"))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Closing_SavesOptionsAndWindow_NextStartRestoresThem()
        RunUi(Sub()
                  Using frm As RentalInquiryForm = NewForm()
                      ' Bounds are set before closing so the next form must restore both position
                      ' and size.
                      frm.Bounds = New Rectangle(30, 40, 1000, 700)
                      For Each strNm In {"rdoTokskBetsu", "rdoKasiJisk", "rdoMeiNasi", "rdoTanpinNasi"}
                          Check(frm, strNm)
                      Next
                      Check(frm, "chkSyuSumi", False)
                      frm.Close()
                  End Using
                  Using frm As RentalInquiryForm = NewForm()
                      Assert.Equal(New Rectangle(30, 40, 1000, 700), frm.Bounds)
                      ' chkSyuKasi keeps its default and chkSyuSumi was cleared. BalanceCheck is
                      ' off because choosing rdoKasiJisk clears it.
                      Assert.Equal({True, True, True, True, True, False, False},
                                   {"rdoTokskBetsu", "rdoKasiJisk", "rdoMeiNasi", "rdoTanpinNasi", "chkSyuKasi", "chkSyuSumi", "BalanceCheck"}.Select(
                                       Function(s) If(TypeOf Fld(frm, s) Is RadioButton, Ctl(Of RadioButton)(frm, s).Checked, Ctl(Of CheckBox)(frm, s).Checked)).ToArray)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub
#End Region

End Class
