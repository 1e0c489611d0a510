'------------------------------------------------------------------------------------------------------------
' LG06 貸渡実績報告書 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード J6 の行だけを使う。画面はテスト用の STA スレッドで動かす (TestUi)。
'   対象年度は 2024 (20240401～20250331)。
'------------------------------------------------------------------------------------------------------------
Imports System.IO
Imports ClosedXML.Excel
Imports MiteRio.Tests.TestUi

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests for the LG06 rental report program. Each test seeds J6 rows through the constructor, runs
''' the form or the module's data functions for fiscal year 2024, and checks the data tables and the
''' Excel workbooks.
''' </summary>
Public Class LG06Tests
    Implements IDisposable

    Private Const C_KAI As String = "J6"
    Private Shared ReadOnly m_asm As Assembly = GetType(FRM_LG06_001).Assembly
    ''' <summary>
    ''' C14_ACTIVE_PG and C16_OPELOG are cleared even though they are not seeded, so rows the form
    ''' writes do not carry over.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"M20_JIGYOUSYO", "M52_HIN", "M57_TANPIN", "D08_JYU_SYUKKA", "D12_URI_BD",
                                                       "M62_HIN_SYU", "C14_ACTIVE_PG", "C16_OPELOG"}
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "LG06Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    Public Sub New()
        InitProgram("LG06", C_KAI)
        gstrPgNm = "貸渡実績報告書"
        Directory.CreateDirectory(m_strWork)
        gstrMyTmpDirNm = m_strWork
        gstrXlsDirNm = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "templates")
        CleanKaisya(C_KAI, m_strTables)
        Seed()
        ' Every dialog is answered by clicking the first button, at any depth, whose text contains
        ' "Save".
        OnDialog = Sub(frm) AllCtl(frm).OfType(Of Button).First(Function(b) b.Text.Contains("Save")).PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
        Try
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 車両 (CAR) : N1 乗用車、N2 乗用車(区分0)・軽、T1 トラック・軽 (2024/08 取得)、B1 マイクロバス (2024/11/15 除却)
    ''' 車両以外 (OTH) : X1。出荷 1,2 (年度内)、3 (年度末に出て翌年度返却)、4 (前年度に出て年度内返却)、5 (車両以外)
    ''' </summary>
    Private Shared Sub Seed()
        Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, PRINT_MOJI1, PRINT_MOJI2, PRINT_MOJI3) VALUES " &
             "('J6', 'A01', N'本社', N'東京都', N'港区', N'1-1'), ('J6', 'A02', N'支店', N'大阪府', N'', N'')")
        ' KIZAI_FL is 1 for CAR and 0 for OTH, so unit X1 is left out of every vehicle count.
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, KIZAI_FL, TANPIN_FL) VALUES ('J6', 'CAR', 1, 1), ('J6', 'OTH', 0, 1)")
        ' N2 has CAR_SYU_FL 0 yet is expected under type 1 alongside N1. CAR_KEI_FL 2 marks the
        ' kei units N2 and T1.
        Exec("INSERT INTO M57_TANPIN (KAISYA_CD, HIN_CD, KANRI_NO, CAR_SYU_FL, CAR_KEI_FL, SYUTOKU_YMD, JOKYAKU_YMD, SYOZOKU_JIGYOU_CD) VALUES " &
             "('J6', 'CAR', 'N1', 1, 1, '20200101', '', 'A01'), ('J6', 'CAR', 'N2', 0, 2, '20200101', '', 'A01'), " &
             "('J6', 'CAR', 'T1', 3, 2, '20240801', '', 'A02'), ('J6', 'CAR', 'B1', 2, 1, '20200101', '20241115', 'A02'), " &
             "('J6', 'OTH', 'X1', 1, 1, '20200101', '', 'A01')")
        ' Inclusive day counts: shipment 1 runs 3 days, 2 runs 10, 4 runs 12 (2024/03/25–04/05)
        ' and 3 runs 14. Distances are 150, 200, 30 and 90.
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, HIN_CD, KIKAKU, HAIT_YMD, HEN_SUMI_YMD, ODOMETER_START, ODOMETER_END) VALUES " &
             "('J6', 1, 'CAR', 'N1', '20240501', '20240503', 1000, 1150), ('J6', 2, 'CAR', 'N2', '20240601', '20240610', 0, 200), " &
             "('J6', 3, 'CAR', 'T1', '20250320', '20250402', 0, 90), ('J6', 4, 'CAR', 'N1', '20240325', '20240405', 50, 80), " &
             "('J6', 5, 'OTH', 'X1', '20240501', '20240502', 0, 10)")
        ' Only the R1 category, 101, meets the "101 or above" rule; S1 at 50 does not.
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR) VALUES ('J6', 'R1', 101), ('J6', 'S1', 50)")
        ' Counted amounts are 5000, 8000, 3000 and 4000. The S1 line (999) and the GYO_SYU_FL 1
        ' line (777) are excluded.
        Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, SYUKKA_DATA_NO, HIN_SYU_CD, ZEIOFF) VALUES " &
             "('J6', 1, 1, 0, 1, 'R1', 5000), ('J6', 1, 2, 0, 2, 'R1', 8000), ('J6', 1, 3, 0, 4, 'R1', 3000), " &
             "('J6', 1, 4, 0, 1, 'S1', 999), ('J6', 1, 5, 1, 1, 'R1', 777), ('J6', 1, 6, 0, 3, 'R1', 4000)")
    End Sub
#End Region

#Region "画面・モジュールの呼び出し"
    Private Shared Function NewForm() As FRM_LG06_001
        Dim frm As New FRM_LG06_001
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function AllCtl(ByVal parent As Control) As IEnumerable(Of Control)
        ' Recurses through every child container, so buttons inside panels are found as well.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllCtl(c)))
    End Function

    Private Shared Function Chk(ByVal frm As FRM_LG06_001, ByVal strNm As String) As CheckBox
        Return DirectCast(Fld(frm, strNm), CheckBox)
    End Function

    ''' <summary>年度とチェックを決めて F11</summary>
    Private Shared Sub F11(ByVal frm As FRM_LG06_001, ByVal strNendo As String, ByVal blnJisseki As Boolean, ByVal blnHaiti As Boolean)
        ' Sets the year and both report checks, then runs F11 directly. The tests read the
        ' resulting files from the work folder.
        DirectCast(Fld(frm, "txtNendo"), Control).Text = strNendo
        Chk(frm, "chkJissekiHoukoku").Checked = blnJisseki
        Chk(frm, "chkHaitiItiran").Checked = blnHaiti
        Invoke(frm, "SubF11Syori")
    End Sub

    ''' <summary>年度を決めてデータ関数を呼ぶ</summary>
    Private Shared Function GetData(ByVal strFnc As String, ByVal strNendo As String) As DataSet
        Dim fiJoken As FieldInfo = m_asm.GetType("MiteRio.MDL_LG06_Main").GetField("m_Joken", C_FLAGS)
        ' Unlike the LG05 helper, m_Joken is not reset here; only the year and period are
        ' overwritten.
        Dim objJoken As ValueType = DirectCast(fiJoken.GetValue(Nothing), ValueType)
        objJoken.GetType.GetField("Nendo").SetValue(objJoken, strNendo)
        objJoken.GetType.GetField("KikanFr").SetValue(objJoken, strNendo & "0401")
        ' "2024" gives the period 20240401 to 20250331.
        objJoken.GetType.GetField("KikanTo").SetValue(objJoken, CStr(CInt(strNendo) + 1) & "0331")
        fiJoken.SetValue(Nothing, objJoken)
        Dim args() As Object = {Nothing, ""}
        ' The resulting DataSet is read back from args(0).
        Assert.True(CInt(InvokeModule(m_asm, "MDL_LG06_001", strFnc, args)) = 0, CStr(args(1)))
        Return DirectCast(args(0), DataSet)
    End Function

    ''' <summary>表の「車種=値」(車種順)</summary>
    Private Shared Function Vals(ByVal ds As DataSet, ByVal strTbl As String, ByVal strCol As String) As String
        ' Rows are sorted by car type and the values printed as whole numbers, so "1=2,3=1" means
        ' 2 cars of type 1 and 1 car of type 3.
        Return String.Join(",", ds.Tables(strTbl).Rows.Cast(Of DataRow).OrderBy(Function(dr) CInt(dr("CAR_SYU_FL"))).
                           Select(Function(dr) CInt(dr("CAR_SYU_FL")) & "=" & CDec(dr(strCol)).ToString("0")))
    End Function

    Private Shared Function Cells(ByVal ws As IXLWorksheet, ByVal intRow As Integer, ByVal intCol1 As Integer, ByVal intCol2 As Integer) As String
        ' Both column bounds are inclusive; columns 2 to 6 give five cells.
        Return String.Join(",", Enumerable.Range(intCol1, intCol2 - intCol1 + 1).Select(Function(c) ws.Cell(intRow, c).GetString))
    End Function
#End Region

#Region "画面"
    <Fact>
    Public Sub Open_DefaultsToLastFinishedYear_AndYearChangeMovesPeriod()
        ' The last finished fiscal year: in May 2025 this gives 2024, in February 2025 it gives
        ' 2023.
        Dim intNendo As Integer = If(Now.Month >= 4, Now.Year - 1, Now.Year - 2)
        RunUi(Sub()
                  Using frm As FRM_LG06_001 = NewForm()
                      Dim txt As Control = DirectCast(Fld(frm, "txtNendo"), Control)
                      Assert.Equal(CStr(intNendo), txt.Text)
                      Assert.Equal(intNendo & "/04/01", DirectCast(Fld(frm, "lblKikanYmdFr"), Control).Text)
                      Assert.Equal(intNendo + 1 & "/03/31", DirectCast(Fld(frm, "lblKikanYmdTo"), Control).Text)
                      txt.Text = "2018"
                      ' Modified is set to True by reflection before the Validating handler is
                      ' invoked directly.
                      txt.GetType.GetProperty("Modified").SetValue(txt, True)
                      Invoke(frm, "txtNendo_Validating", txt, New System.ComponentModel.CancelEventArgs)
                      Assert.Equal("2018/04/01", DirectCast(Fld(frm, "lblKikanYmdFr"), Control).Text)
                      Assert.Equal("2019/03/31", DirectCast(Fld(frm, "lblKikanYmdTo"), Control).Text)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub F11_Jisseki_WritesReportCells()
        RunUi(Sub()
                  Using frm As FRM_LG06_001 = NewForm()
                      F11(frm, "2024", True, True)
                  End Using
              End Sub)
        Assert.Empty(Messages)
        ' With both reports ticked, both workbooks are written.
        Assert.True(File.Exists(Path.Combine(m_strWork, "事務所別車種別配置車両一覧表.xlsx")))
        Using wb As New XLWorkbook(Path.Combine(m_strWork, "貸渡実績報告書.xlsx"))
            Dim ws As IXLWorksheet = wb.Worksheet("貸渡実績報告書")
            Assert.Equal("令和6年度", ws.Cell("E1").GetString)
            Assert.Equal("令和6年04月01日 ～ 令和7年03月31日", ws.Cell("B2").GetString)
            ' B3 holds the office count, 2.
            Assert.Equal("2", ws.Cell("B3").GetFormattedString)
            ' The type-1 row shows 2 cars, 2 dispatches, 25 days (3+10+12), 380 km (150+200+30)
            ' and 16000 yen (5000+8000+3000).
            Assert.Equal("2,2,25,380,16000", Cells(ws, 6, 2, 6))      '乗用車
            Assert.Equal("1,1,10,200,8000", Cells(ws, 7, 2, 6))       '乗用車のうち軽
            Assert.Equal(",,,,", Cells(ws, 8, 2, 6))                   'マイクロバス (年度末に除却済・出荷なし)
            ' T1 was dispatched within the year but returned in 2025, so it counts as a car and a
            ' dispatch with no days, distance or amount.
            Assert.Equal("1,1,0,0,0", Cells(ws, 9, 2, 6))              'トラック (返却は翌年度)
            Assert.Equal("1,1,0,0,0", Cells(ws, 10, 2, 6))
            ' The totals add T1's car and dispatch to the type-1 figures.
            Assert.Equal("3,3,25,380,16000", Cells(ws, 15, 2, 6))     '合計
            Assert.Equal("#,##0", ws.Cell("F15").Style.NumberFormat.Format)
        End Using
    End Sub

    <Fact>
    Public Sub F11_Placement_PerOfficeAndQuarter_AndSettingsComeBack()
        RunUi(Sub()
                  Using frm As FRM_LG06_001 = NewForm()
                      frm.Bounds = New Rectangle(30, 40, 900, 600)
                      F11(frm, "2024", False, True)
                      ' Closing saves the window bounds and both check states for the next form.
                      frm.Close()
                  End Using
                  Using frm As FRM_LG06_001 = NewForm()
                      Assert.Equal(New Rectangle(30, 40, 900, 600), frm.Bounds)
                      Assert.False(Chk(frm, "chkJissekiHoukoku").Checked)
                      Assert.True(Chk(frm, "chkHaitiItiran").Checked)
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Assert.False(File.Exists(Path.Combine(m_strWork, "貸渡実績報告書.xlsx")))
        Dim strFile As String = Path.Combine(m_strWork, "事務所別車種別配置車両一覧表.xlsx")
        Using wb As New XLWorkbook(strFile)
            Dim ws As IXLWorksheet = wb.Worksheet("事務所別車種別配置車両一覧表")
            Assert.Equal("令和6年度", ws.Cell("C1").GetString)
            Assert.Equal("1", ws.Cell("Z1").GetFormattedString)
            '本社: 乗用車 2台 (全期)　支店: マイクロバス 1・2期、トラック 3・4期
            Assert.Equal("本社,東京都港区1-1,2,2,2,2", Cells(ws, 4, 1, 6))
            Assert.Equal("2,2,2,2", Cells(ws, 4, 23, 26))
            ' In the expected rows, B1 (disposed 2024/11/15) counts only in quarters 1 and 2, and
            ' T1 (acquired 2024/08/01) only in quarters 3 and 4.
            Assert.Equal("支店,大阪府,,,,,1,1,0,0,0,0,1,1", Cells(ws, 5, 1, 14))
            Assert.Equal("1,1,1,1", Cells(ws, 5, 23, 26))
            Assert.Equal("2,2,2,2,1,1,,,,,1,1", Cells(ws, 20, 3, 14))
            Assert.Equal("3,3,3,3", Cells(ws, 20, 23, 26))
            Assert.Equal("2", ws.Cell("B21").GetFormattedString)
        End Using
        Dim strVal As String = ""
        Com05_IniGet(gstrMyPgIniFullPath, "FRM_LG06_001", "XlsPath", strVal)
        ' The saved XlsPath must equal the written file path once backslashes are turned into
        ' slashes.
        Assert.Equal(strFile, strVal.Replace("\", "/"))
    End Sub

    <Fact>
    Public Sub F11_Placement_SeventeenOffices_MakesSecondPage()
        ' Adds offices A03 to A17, 17 offices in all.
        For i As Integer = 3 To 17
            Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, PRINT_MOJI1, PRINT_MOJI2, PRINT_MOJI3) VALUES ('J6', 'A" & i.ToString("00") & "', N'営業所" & i & "', '', '', '')")
        Next
        RunUi(Sub()
                  Using frm As FRM_LG06_001 = NewForm()
                      F11(frm, "2024", False, True)
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Using wb As New XLWorkbook(Path.Combine(m_strWork, "事務所別車種別配置車両一覧表.xlsx"))
            Dim ws As IXLWorksheet = wb.Worksheet("事務所別車種別配置車両一覧表")
            ' Office 16 sits on row 19, the last office row of page 1.
            Assert.Equal("営業所16", ws.Cell("A19").GetString)
            ' Page 2 starts 23 rows below page 1. Z24 mirrors Z1 and shows page number 2.
            Assert.Equal("2", ws.Cell("Z24").GetFormattedString)
            Assert.Equal("営業所17", ws.Cell("A27").GetString)
            ' B44, the office-count cell on page 2, holds 17.
            Assert.Equal("17", ws.Cell("B44").GetFormattedString)
        End Using
    End Sub

    <Fact>
    Public Sub F11_CancelOnProgress_Stops()
        RunUi(Sub()
                  Using frm As FRM_LG06_001 = NewForm()
                      ' A 1 ms timer fires while F11 runs and cancels every open progress window.
                      Dim tmr As New Timer With {.Interval = 1}
                      AddHandler tmr.Tick, Sub()
                                               ' ToList copies the open-form list before the
                                               ' handlers run, in case a cancel changes the
                                               ' collection during the loop.
                                               For Each frmSyori As Form In Application.OpenForms.OfType(Of FRM_COM09_001).ToList
                                                   Invoke(frmSyori, "btnCancel_Click", Nothing, EventArgs.Empty)
                                               Next
                                           End Sub
                      tmr.Start()
                      F11(frm, "2024", False, True)
                      tmr.Dispose()
                  End Using
              End Sub)
        Assert.Equal("処理を中止しました。", Messages.Single)
        Assert.False(File.Exists(Path.Combine(m_strWork, "事務所別車種別配置車両一覧表.xlsx")))
    End Sub

    <Fact>
    Public Sub F11_NoReportTicked_OrNoTemplate_SaysSo()
        RunUi(Sub()
                  Using frm As FRM_LG06_001 = NewForm()
                      F11(frm, "2024", False, False)
                      ' Pointing the template folder at the empty work folder makes the second run
                      ' fail on the missing template.
                      gstrXlsDirNm = m_strWork
                      F11(frm, "2024", True, True)
                  End Using
              End Sub)
        Assert.Equal(2, Messages.Count)
        Assert.Equal("出力する帳票が１つも指定されていません。出力する帳票のチェックをONにしてください", Messages(0))
        Assert.Equal("デザインファイルがありません" & vbCrLf & "(" & m_strWork & "\FkHb_ListFmtLG06_貸渡実績報告書.xlsx)", Messages(1))
        ' Neither failure leaves a workbook behind.
        Assert.Empty(Directory.GetFiles(m_strWork, "*.xlsx"))
    End Sub
#End Region

#Region "データ"
    <Fact>
    Public Sub GetData_Jisseki_PerCarType_AllAndKei()
        Dim ds As DataSet = GetData("GetData_JissekiHoukoku", "2024")
        Assert.Equal("2", ds.Tables("Tbl_JIGYOUSUU").Rows(0)("JIGYOUSYO_SUU").ToString)
        ' B1 is already disposed and X1 is not a vehicle, so only N1, N2 and T1 are counted.
        Assert.Equal("1=2,3=1", Vals(ds, "Tbl_SYAROUSUU_All", "SUR"))       'B1 は除却済、X1 は車両以外
        Assert.Equal("1=1,3=1", Vals(ds, "Tbl_SYAROUSUU_Kei", "SUR"))
        ' Shipment 4 was dispatched in the previous year, so it is not counted here.
        Assert.Equal("1=2,3=1", Vals(ds, "Tbl_KAISUU_All", "KAISUU"))       '配車日が年度内 (出荷 4 は前年度)
        ' Days count only when the return falls within the year, so T1's return on 2025/04/02 adds
        ' nothing.
        Assert.Equal("1=25", Vals(ds, "Tbl_NISUU_All", "NISUU"))            '返却日が年度内 : 3+10+12 日
        Assert.Equal("1=10", Vals(ds, "Tbl_NISUU_Kei", "NISUU"))
        Assert.Equal("1=380", Vals(ds, "Tbl_KYORI_All", "KYORI"))
        Assert.Equal("1=16000", Vals(ds, "Tbl_KIN_All", "KIN"))             '品種分類 101 以上・通常行のみ
        Assert.Equal("1=8000", Vals(ds, "Tbl_KIN_Kei", "KIN"))
        '翌年度 : T1 の返却 (2025/04/02) が入る
        ds = GetData("GetData_JissekiHoukoku", "2025")
        ' T1's 14 days (2025/03/20–04/02) and its 4000 yen move into fiscal 2025.
        Assert.Equal("3=14", Vals(ds, "Tbl_NISUU_All", "NISUU"))
        Assert.Equal("3=4000", Vals(ds, "Tbl_KIN_Kei", "KIN"))
    End Sub

    <Fact>
    Public Sub GetData_Haiti_PerQuarter_AcquiredBeforeDisposedAfter()
        Dim ds As DataSet = GetData("GetData_HaitiItiran", "2024")
        ' Each office has a row with CAR_SYU_FL −1 holding zeros and a 99 row holding the office's
        ' total per quarter.
        Assert.Equal("A01,-1,0,0,0,0|A01,1,2,2,2,2|A01,99,2,2,2,2|A02,-1,0,0,0,0|A02,2,1,1,0,0|A02,3,0,0,1,1|A02,99,1,1,1,1",
                     String.Join("|", ds.Tables("Tbl_HaitiItiran").Rows.Cast(Of DataRow).Select(
                         Function(dr) String.Join(",", {"JIGYOU_CD", "CAR_SYU_FL", "SUR_1", "SUR_2", "SUR_3", "SUR_4"}.Select(Function(c) dr(c).ToString)))))
    End Sub
#End Region

End Class
