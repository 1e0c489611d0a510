'------------------------------------------------------------------------------------------------------------
' D13 返却入力 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード D3 の行だけを使う。画面はテスト用の STA スレッドで動かし、
'   出たメッセージボックスは文言を記録して閉じる (Yes/No は Yes で答える)。
'------------------------------------------------------------------------------------------------------------
Imports System.IO
Imports FarPoint.Win.Spread
Imports MiteRio.Tests.TestUi

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Exercises the return-entry screen FRM_D13_001 against a test database for company D3, driving it
''' through its non-public members by name instead of mouse and keyboard input. xUnit builds a new
''' instance for each test, so the constructor clears and reseeds every table the screen touches,
''' and Dispose clears them again. The seeded rows give one rented line of two units out on shipment
''' 5001. A typical test searches to fill the grid, types a return into row 0 and saves through the
''' F5 handler. It then waits for the background update worker and checks the screen mode, the
''' message boxes shown and the rows written. Parallel runs are switched off for the assembly
''' because the tests share these rows and the program's shared globals.
''' </summary>
Public Class D13Tests
    Implements IDisposable

    ''' <summary>
    ''' Every seed row, cleanup call and query uses this company code, but the SQL strings also
    ''' spell D3 literally, so the constant and those literals must change together.
    ''' </summary>
    Private Const C_KAI As String = "D3"
    ''' <summary>
    ''' Used to reach the form's nested fldId enum and the MDL_D13_001 module by type name through
    ''' reflection.
    ''' </summary>
    Private Shared ReadOnly m_asm As Assembly = GetType(FRM_D13_001).Assembly
    ''' <summary>
    ''' A fresh directory per test instance holds the ini file, the program's temporary files and
    ''' the fake slip program, and Dispose deletes it.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "D13Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    Public Sub New()
        Dim strErr As String = ""
        ' Runs first so the program id and company are set before any of the globals below are
        ' overwritten.
        InitProgram("D13", C_KAI)
        ' The launch parameters are reset to just the terminal name because globals outlive the
        ' test instance; without this, the quick-edit arguments set by one test would reach the
        ' next form opened.
        gstrAddParam = New String() {gstrTanmatuName}
        Directory.CreateDirectory(m_strWork)
        ' Points the program's ini path at a file in the work directory whose only setting is
        ' LetSokuden=False under the FRM_D13_001 section.
        gstrMyPgIniFullPath = Path.Combine(m_strWork, "FkHb_D13.ini")
        File.WriteAllText(gstrMyPgIniFullPath, "[FRM_D13_001]" & vbCrLf & "LetSokuden=False" & vbCrLf)
        gstrMyTmpDirNm = m_strWork
        ' Cleaning before seeding keeps rows left by an aborted earlier run from clashing with the
        ' inserts.
        Clean()
        Seed()
        ' Loads the operation settings only after Seed has inserted the C15_UNYO row. A nonzero
        ' result fails the test with strErr as the reason.
        Assert.True(FK01_GetUnyoInfoComm(strErr) = 0, strErr)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        Try
            ' A failure to delete the directory is ignored so it cannot turn a passing test into a
            ' failure.
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub Clean()
        ' Covers both the business tables and the program's own active-program, operation-setting
        ' and log tables; any new table the screen writes for D3 must be added here or its rows
        ' survive into the next test.
        CleanKaisya(C_KAI, "D06_JYU_HD", "D07_JYU_BD", "D08_JYU_SYUKKA", "D09_TANPIN_KOKAN", "D11_URI_HD", "D12_URI_BD", "D13_URI_HENKYAK", "R31_SOUKO_HIN",
                    "M20_JIGYOUSYO", "M32_TOKSK", "M33_GENBA", "M50_SOUKO", "M52_HIN", "M62_HIN_SYU", "C06_DENKU", "C14_ACTIVE_PG", "C15_UNYO", "C16_OPELOG")
    End Sub

    ''' <summary>
    ''' 受注 1001 (A建設・A現場、開始 2026/12/01) の日極レンタル明細 バックホウ 2台 を出荷 5001 として貸出中。
    ''' 返却倉庫 S1、燃料代 N001。
    ''' </summary>
    Private Shared Sub Seed()
        Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('D3', '', '', 'TAX_LAST_LINE_NO', '900')")
        ' Slip class 810 is the return class, with every sign column set to 1.
        Exec("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, DEN_BNR_CD, KNG_FUGO, SIYO_KBN, SUR_FUGO, TANKA_FUGO, ZAIK_FUGO, ZEIDEN_FL) VALUES ('D3', '810', N'返却', '8', 1, 1, 1, 1, 1, 0)")
        ' R1 is the kind used by the rental line, and R2 is the kind used by the fuel add-on item.
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_NM, HIN_SYU_RM, HIN_SYU_UTIWAKE_FL, SIYO_KBN) VALUES ('D3', 'R1', 111, N'日極', N'日極', 0, 1), ('D3', 'R2', 101, N'一括', N'一括', 0, 1)")
        ' H001 has ZAIKO_YOUHI 1, so its returns need a warehouse; this is the case the warehouse
        ' check relies on. N001 has ZAIKO_YOUHI 0 and a unit price of 200.
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_NM1, HIN_RM, HIN_SYU_CD, KAZEI_URICD, KAZEI_URICD_HOSYO, ZAIKO_YOUHI, SIYO_KBN, TANPIN_FL, KIZAI_FL, " &
             "HOSYO_TYPE_FL, HOSYO_RITU, HOSYO_NISSU, TANI_NM, SIRSK_CD, HGEN_TNK_NUKI, HGEN_TNK_NUKI_HI, HGEN_TNK_NUKI_TUKI, HURI_TNK_NUKI_KIHON, HURI_TNK_NUKI, GENKA_HOU) VALUES " &
             "('D3', 'H001', N'バックホウ', N'バックホウ', N'バックホウ', 'R1', '1', '1', 1, 1, 0, 0, 0, 0, 0, N'台', '', 0, 0, 0, 0, 0, 0), " &
             "('D3', 'N001', N'燃料代', N'燃料代', N'燃料代', 'R2', '1', '1', 0, 1, 0, 0, 0, 0, 0, N'L', '', 0, 0, 0, 0, 200, 0)")
        ' Both billing date columns are empty here, so no period is closed; the closing-date test
        ' fills them in itself.
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, TOKSK_RM, SEQSK_CD, EIG_TNT_CD, SIYO_KBN, SIME_TYPE, SIME_YMD1, KAISYU_CD1, KAISYU_CD_TUDO, " &
             "CHUKET_MD, CHUKET_KAISYU_CD, HONKET_MD, HONKET_KAISYU_CD, KNG_HSU_FL, TAX_HSU_FL, SEK_PRN_FL, SEIQ_SIM_YMD, SEIQ_KAKUTEI_YMD, SEIQ_FL, " &
             "TKA_SYURUI, TKA_KAKE_RATE, TKA_SYURUI_RENT, TKA_KAKE_RATE_RENT, HOSYO_SEIQ_FL, TAX_PROC_FL, GENKAKE_FL) VALUES " &
             "('D3', 'T001', N'A建設', N'', N'A建設', 'T001', '', 1, 0, '99', '', '', '', '', '', '', 0, 0, 0, '', '', 0, '0', 100, '0', 100, 0, 0, 0)")
        Exec("INSERT INTO M33_GENBA (KAISYA_CD, TOKSK_CD, GENBA_CD, GENBA_NM1, GENBA_NM2, GENBA_RM, SIYO_KBN) VALUES ('D3', 'T001', 'G01', N'A現場', N'', N'A現場', 1)")
        Exec("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('D3', 'S1', N'本社倉庫')")
        Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, JIGYOU_RM, SOUKO_CD) VALUES ('D3', 'J1', N'本社', N'本社', 'S1')")
        ' The order number is right-aligned in nine characters. CNTER starts at 1, and the first
        ' test expects 2 after one save.
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, DEN_YMD, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, GENBA_CD, GENBA_NM1, GENBA_NM2, TELNO, START_YMD, HAIT_YMD, HAIT_TIME, " &
             "HOSYO_FROM_FL, TOKSK_TNO, GOTANTOU, GENKAKE_FL, SIME_TYPE, TAX_PROC_FL, TAN_CD, BUKA_CD, JIGYOU_CD, KENMEI, TEKI_CD, TEKI_NM, MEMO, CNTER) VALUES " &
             "('D3', 1001, '     1001', '20261201', 'T001', N'A建設', N'', 'G01', N'A現場', N'', '03-0000-0000', '20261201', '20261201', '09:00', 0, '', N'', 0, 0, 0, '9999', '', 'J1', N'', '', N'', N'', 1)")
        ' Inserts two detail rows for JMEI_SEQ 1 that differ only in GYO_SYU_FL (0 and 1). Each
        ' row has quantity 2 at a unit price of 5000.
        For intGyo As Integer = 0 To 1
            Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, SYUKKA_FL, KAZEI_CD, ZEIRIT, SUR, TANI_NM, " &
                 "HOSYO_NISSU, KIRIKAE_NISSU, TANKA, TANKA_HIWARI, GENTANKA, GENTANKA_HIWARI, HAIT_KBN, HENK_KBN, HENK_YMD, TUKISU, NISSU, BIKOU, SIRSK_CD, SET_OYAKO_FL, CHECK_MK, " &
                 "UNSO_NYUUKA_TAN_CD, SOUKO_CD, CNTER) VALUES " &
                 "('D3', 1001, 1, " & intGyo & ", 1, '410', 'H001', N'バックホウ', N'0.1m3', 'R1', 1, '1', 10, 2, N'台', 0, 0, 5000, 5000, 0, 0, '', '', '', 0, 0, N'', '', 0, 0, '', 'S1', 1)")
        Next
        ' The shipment carries URI_SUR 2 and HEN_SUMI_FL 0, which is why a fresh search shows one
        ' row with quantity 2 and a remaining count of 2.
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JYU_NO, JMEI_SEQ, URI_SUR, TOKSK_CD, GENBA_CD, SOUKO_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, " &
             "OFF_YMD, ODOMETER_START, ODOMETER_END, HEN_SUMI_FL, START_YMD, TANKA, CNTER) VALUES " &
             "('D3', 5001, 1001, '     1001', 1, 2, 'T001', 'G01', 'S1', 'H001', N'バックホウ', N'0.1m3', 'R1', '', 0, 0, 0, '20261201', 5000, 1)")
    End Sub

#End Region

#Region "画面・モジュールの呼び出し"
    ''' <summary>画面を作って表示する</summary>
    Private Shared Function NewForm() As FRM_D13_001
        Dim frm As New FRM_D13_001
        ' DoEvents lets the load and show handlers run before the test starts setting controls.
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Sheet(ByVal frm As FRM_D13_001) As SheetView
        Return DirectCast(Fld(frm, "spd1_Main"), SheetView)
    End Function

    ''' <summary>fldId の項目の列</summary>
    Private Shared Function Col(ByVal strFld As String) As Integer
        ' Turns a field name into its grid column through the form's fldId enum, so tests never
        ' hard-code column numbers; a misspelled name makes Enum.Parse throw.
        Return CInt([Enum].Parse(m_asm.GetType("MiteRio.FRM_D13_001+fldId"), strFld))
    End Function

    Private Shared Function Cell(ByVal frm As FRM_D13_001, ByVal strFld As String, Optional ByVal intRow As Integer = 0) As String
        ' Reads the cell as text in the given row, which defaults to row 0.
        Return SpdComm.GetCellValue_String(Sheet(frm), intRow, Col(strFld))
    End Function

    Private Shared Function Dec(ByVal frm As FRM_D13_001, ByVal strFld As String, Optional ByVal intRow As Integer = 0) As Decimal
        Return SpdComm.GetCellValue_Decimal(Sheet(frm), intRow, Col(strFld))
    End Function

    ''' <summary>得意先・現場・商品などを指定して検索する</summary>
    Private Shared Sub Search(ByVal frm As FRM_D13_001, Optional ByVal strFr As String = "20261201", Optional ByVal strTo As String = "20261231")
        ' Fills every search condition so that only shipment 5001 of order 1001 matches.
        DirectCast(Fld(frm, "txtTokskCd"), Control).Text = "T001"
        DirectCast(Fld(frm, "txtGenbaCd"), Control).Text = "G01"
        DirectCast(Fld(frm, "txtHinCd"), Control).Text = "H001"
        DirectCast(Fld(frm, "txtJyuNo"), Control).Text = "1001"
        ' The default range covers the month that holds the order start date; Checks passes the
        ' two ends swapped to make the search fail.
        DirectCast(Fld(frm, "txtStartYmd_Fr"), Control).Text = strFr
        DirectCast(Fld(frm, "txtStartYmd_To"), Control).Text = strTo
        ' Calls the click handler directly, so the search runs on the calling UI thread before
        ' this method returns.
        Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>1行目に返却日・数量・倉庫を入れる</summary>
    Private Shared Sub EnterReturn(ByVal frm As FRM_D13_001, ByVal strYmd As String, ByVal decSur As Decimal, ByVal strSouko As String)
        Dim sh As SheetView = Sheet(frm)
        ' Writes the cells directly without going through the editors. The return date and the end
        ' date always get the same value here.
        SpdComm.SetCellValue_Date(sh, 0, Col("KON_HENK_YMD"), strYmd)
        SpdComm.SetCellValue_Date(sh, 0, Col("KON_END_YMD"), strYmd)
        SpdComm.SetCellValue_Decimal(sh, 0, Col("KON_HENK_SUR"), decSur)
        SpdComm.SetCellValue_String(sh, 0, Col("SOUKO_CD"), strSouko)
    End Sub

    ''' <summary>F5 で更新し、裏の更新処理が終わるのを待つ</summary>
    Private Shared Sub Save(ByVal frm As FRM_D13_001)
        ' SubF5Syori only starts the update, and the work runs on bgwKousin.
        Invoke(frm, "SubF5Syori")
        Dim bgw As ComponentModel.BackgroundWorker = DirectCast(Fld(frm, "bgwKousin"), ComponentModel.BackgroundWorker)
        Dim dtmEnd As DateTime = Now.AddSeconds(60)
        ' The loop also waits while the form is disabled. The worker's completion is delivered
        ' through the UI message loop that DoEvents pumps, and the mode assertions depend on it
        ' having run. After 60 seconds the loop gives up, so a hung save fails an assertion
        ' instead of blocking the run.
        Do While (bgw.IsBusy OrElse Not frm.Enabled) AndAlso Now < dtmEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Private Shared Function Mode(ByVal frm As FRM_D13_001) As String
        ' The tests expect Joken after a successful save or a refused search, and Kekka while
        ' results are on the grid or after a save is refused.
        Return Fld(frm, "m_Mode").ToString
    End Function
#End Region

#Region "検索・更新"
    <Fact>
    Public Sub SearchAndSave_WritesSlipReturnAndStock_AndReducesRemaining()
        RunUi(Sub()
                  Using frm As FRM_D13_001 = NewForm()
                      Search(frm)
                      Assert.Equal("Kekka", Mode(frm))
                      ' One row means the single shipment; SUR and the remaining count both come
                      ' from its quantity of 2.
                      Assert.Equal(1, Sheet(frm).RowCount)
                      Assert.Equal(2D, Dec(frm, "SUR"))
                      Assert.Equal(2D, Dec(frm, "HENK_ZAN_SUR"))

                      ' Returns one of the two units. On a successful save the screen goes back to
                      ' Joken.
                      EnterReturn(frm, "2026/12/10", 1, "S1")
                      Save(frm)
                      Assert.Equal("Joken", Mode(frm))

                      Search(frm)
                      ' A second search shows 2 − 1 = 1 still out.
                      Assert.Equal(1D, Dec(frm, "HENK_ZAN_SUR"))
                  End Using
              End Sub)
        ' An empty list means no message box appeared during the whole flow.
        Assert.Empty(Messages)
        ' The returned quantity comes back as the text 1.000 because the scalar is compared as a
        ' string.
        Assert.Equal("1.000", Scalar("SELECT HENK_SUR FROM D13_URI_HENKYAK WHERE KAISYA_CD = 'D3' AND SYUKKA_DATA_NO = 5001"))
        Assert.Equal("20261210", Scalar("SELECT HENK_YMD FROM D11_URI_HD WHERE KAISYA_CD = 'D3' AND SYUKKA_DATA_NO = 5001"))
        Assert.Equal("H001", Scalar("SELECT B.HIN_CD FROM D12_URI_BD AS B INNER JOIN D11_URI_HD AS H ON H.KAISYA_CD = B.KAISYA_CD AND H.DATA_NO = B.DATA_NO " &
                                    "WHERE H.KAISYA_CD = 'D3' AND H.SYUKKA_DATA_NO = 5001 AND B.GYO_SYU_FL = 0 AND B.LINE_NO = 1"))
        Assert.Equal("S1", Scalar("SELECT SOUKO_CD FROM R31_SOUKO_HIN WHERE KAISYA_CD = 'D3' AND SYUKKA_DATA_NO = 5001"))
        ' CNTER on the order header went from 1 to 2, so the save also touched the order.
        Assert.Equal("2", Scalar("SELECT CNTER FROM D06_JYU_HD WHERE KAISYA_CD = 'D3' AND JDATA_NO = 1001"))
    End Sub

    <Fact>
    Public Sub Search_SampleCustomer_ListsRental_OfRowsLeavingColumnsOut()
        ' Copies a sample customer into D3. The order, line and shipment below fill only the
        ' required columns and leave the rest to their defaults.
        CopySample("M32_TOKSK", "TOKSK_CD = 'M32A'", C_KAI)
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, DEN_YMD, TOKSK_CD, START_YMD, HAIT_YMD) VALUES ('D3', 1002, '     1002', '20261201', 'M32A', '20261201', '20261201')")
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_CD, HIN_SYU_CD, SYUKKA_FL, SUR) VALUES ('D3', 1002, 1, 0, 1, '410', 'H001', 'R1', 1, 1)")
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JYU_NO, JMEI_SEQ, URI_SUR, TOKSK_CD, SOUKO_CD, HIN_CD, HIN_SYU_CD, START_YMD) VALUES " &
             "('D3', 5002, 1002, '     1002', 1, 1, 'M32A', 'S1', 'H001', 'R1', '20261201')")
        RunUi(Sub()
                  Using frm As FRM_D13_001 = NewForm()
                      ' Only the customer code is entered, so the other conditions keep the values
                      ' the form gave them on load.
                      DirectCast(Fld(frm, "txtTokskCd"), Control).Text = "M32A"
                      Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)
                      Assert.Equal("Kekka", Mode(frm))
                      ' The remaining count is the shipment's URI_SUR of 1.
                      Assert.Equal(1D, Dec(frm, "HENK_ZAN_SUR"))
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Columns_FollowFldId_AndEditorsServeTheirColumns()
        RunUi(Sub()
                  Using frm As FRM_D13_001 = NewForm()
                      Search(frm)
                      ' The expected site name ends in a space. This matches GENBA_NM1 followed by
                      ' a space and the empty GENBA_NM2.
                      Assert.Equal({"H001", "バックホウ", "0.1m3", "1001", "A建設", "A現場 ", "日極", "5001", "T001", "G01"},
                                   {"HIN_CD", "HIN_NM1", "KIKAKU", "JYU_NO", "TOKSK_RM", "GENBA_NM", "HIN_SYU_RM", "SYUKKA_DATA_NO", "TOKSK_CD", "GENBA_CD"}.Select(Function(f) Cell(frm, f)).ToArray)
                      Assert.Equal(0, SpdComm.GetCellValue_Integer(Sheet(frm), 0, Col("VIEW_ROW")))
                      ' The list-index column is kept on the grid but hidden, while the remark
                      ' column of the third add-on line is shown.
                      Assert.False(Sheet(frm).Columns(Col("SyukkaLstIdx")).Visible)
                      Assert.True(Sheet(frm).Columns(Col("AddLine3_BIKOU")).Visible)
                      For Each kv In {Tuple.Create("KON_HENK_YMD", "txtEditorYmd"), Tuple.Create("KON_HENK_TIME", "txtEditorTime"), Tuple.Create("KON_HENK_SUR", "txtEditorNum")}
                          ' Opens the editor for row 0 in each column. The form must pick the
                          ' matching text box as m_curEditor and store the column index in its
                          ' Tag.
                          Invoke(frm, "ShowEditor", 0, Col(kv.Item1), False)
                          Assert.Same(Fld(frm, kv.Item2), Fld(frm, "m_curEditor"))
                          Assert.Equal(Col(kv.Item1), CInt(DirectCast(Fld(frm, "m_curEditor"), Control).Tag))
                      Next
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub AllReturn_FillsRemaining_Clear_EmptiesAgain()
        RunUi(Sub()
                  Using frm As FRM_D13_001 = NewForm()
                      Search(frm)
                      ' The all-return button takes its date from txtHenEndYmd.
                      DirectCast(Fld(frm, "txtHenEndYmd"), Control).Text = "20261210"
                      Invoke(frm, "btnAllHenkyak_Click", Nothing, EventArgs.Empty)
                      ' The date goes in as eight digits and is displayed with slashes in both
                      ' date columns, and the quantity becomes the full remaining 2.
                      Assert.Equal({"2026/12/10", "2026/12/10"}, {Cell(frm, "KON_HENK_YMD"), Cell(frm, "KON_END_YMD")})
                      Assert.Equal(2D, Dec(frm, "KON_HENK_SUR"))
                      ' Clearing puts back an empty text and zero, the same state a fresh search
                      ' shows.
                      Invoke(frm, "btnAllClear_Click", Nothing, EventArgs.Empty)
                      Assert.Equal({"", ""}, {Cell(frm, "KON_HENK_YMD"), Cell(frm, "KON_END_YMD")})
                      Assert.Equal(0D, Dec(frm, "KON_HENK_SUR"))
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Checks_RefuseBadRangeDatesWarehouseOverReturnAndExchange()
        ' Records an exchange on shipment 5001 on the fifth day of the rental, which the last case
        ' below collides with.
        Exec("INSERT INTO D09_TANPIN_KOKAN (KAISYA_CD, SYUKKA_DATA_NO, LINE_NO, KOKAN_YMD_MAE, KOKAN_YMD_ATO, HIN_CD) VALUES ('D3', 5001, 1, '20261205', '20261205', 'H001')")
        RunUi(Sub()
                  Using frm As FRM_D13_001 = NewForm()
                      ' A range whose start is after its end is refused, and the screen stays in
                      ' Joken.
                      Search(frm, "20261231", "20261201")
                      Assert.Equal("Joken", Mode(frm))
                      Search(frm)
                      ' Four inputs that must each be refused: a return a day before the order
                      ' start, an empty warehouse for the stock-managed item, 3 units against the
                      ' 2 remaining, and a return on the exchange day. Each refusal leaves the
                      ' screen in Kekka and shows exactly one message, so the messages line up in
                      ' this order.
                      For Each typ In {Tuple.Create("2026/11/30", 1D, "S1"), Tuple.Create("2026/12/10", 1D, ""), Tuple.Create("2026/12/10", 3D, "S1"), Tuple.Create("2026/12/05", 1D, "S1")}
                          EnterReturn(frm, typ.Item1, typ.Item2, typ.Item3)
                          Save(frm)
                          Assert.Equal("Kekka", Mode(frm))
                      Next
                  End Using
              End Sub)
        Assert.Equal({"開始日の範囲指定が不正です。", "終了日には開始日(2026/12/01)以降の日付を入力して下さい。", "在庫管理必要商品のため今回返却倉庫を入力して下さい。",
                      "返却残数を超える返却（過返却）はできません。",
                      "この商品は交換入力されています。交換日以前の日付を返却日に指定することはできません。" & vbCrLf & "入力された日付で返却する場合は先に交換データを削除してください"}, Messages.ToArray)
        ' Not one of the refused saves wrote a return row.
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D13_URI_HENKYAK WHERE KAISYA_CD = 'D3'"))
    End Sub

    <Fact>
    Public Sub Checks_RefuseReturnBeforeExchange_AlsoOnAShipmentListedBeforeAnother()
        '同じ受注の2行目の出荷 5003 が 5001 の後に並ぶ。交換は 5001 だけ
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, SYUKKA_FL, KAZEI_CD, ZEIRIT, SUR, TANI_NM, " &
             "HOSYO_NISSU, KIRIKAE_NISSU, TANKA, TANKA_HIWARI, GENTANKA, GENTANKA_HIWARI, HAIT_KBN, HENK_KBN, HENK_YMD, TUKISU, NISSU, BIKOU, SIRSK_CD, SET_OYAKO_FL, CHECK_MK, " &
             "UNSO_NYUUKA_TAN_CD, SOUKO_CD, CNTER) VALUES " &
             "('D3', 1001, 2, 0, 2, '410', 'H001', N'バックホウ', N'0.1m3', 'R1', 1, '1', 10, 1, N'台', 0, 0, 5000, 5000, 0, 0, '', '', '', 0, 0, N'', '', 0, 0, '', 'S1', 1)")
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JYU_NO, JMEI_SEQ, URI_SUR, TOKSK_CD, GENBA_CD, SOUKO_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, " &
             "OFF_YMD, ODOMETER_START, ODOMETER_END, HEN_SUMI_FL, START_YMD, TANKA, CNTER) VALUES " &
             "('D3', 5003, 1001, '     1001', 2, 1, 'T001', 'G01', 'S1', 'H001', N'バックホウ', N'0.1m3', 'R1', '', 0, 0, 0, '20261201', 5000, 1)")
        Exec("INSERT INTO D09_TANPIN_KOKAN (KAISYA_CD, SYUKKA_DATA_NO, LINE_NO, KOKAN_YMD_MAE, KOKAN_YMD_ATO, HIN_CD) VALUES ('D3', 5001, 1, '20261205', '20261205', 'H001')")
        RunUi(Sub()
                  Using frm As FRM_D13_001 = NewForm()
                      Search(frm)
                      ' Confirms that the grid's first row is 5001, so the return entered below
                      ' falls on the shipment that has the exchange.
                      Assert.Equal("5001", Cell(frm, "SYUKKA_DATA_NO"))
                      EnterReturn(frm, "2026/12/05", 1, "S1")
                      Save(frm)
                      Assert.Equal("Kekka", Mode(frm))
                  End Using
              End Sub)
        Assert.Equal({"この商品は交換入力されています。交換日以前の日付を返却日に指定することはできません。" & vbCrLf & "入力された日付で返却する場合は先に交換データを削除してください"}, Messages.ToArray)
        ' The second shipment on the grid must not let the save through.
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D13_URI_HENKYAK WHERE KAISYA_CD = 'D3'"))
    End Sub

    <Fact>
    Public Sub History_TickedReturnIsDeleted_AndRemainingComesBack()
        ' Runs when the history dialog opens and confirms the deletion at once.
        OnDialog = Sub(dlg)
                         SpdComm.SetCellValue_Boolean(DirectCast(Fld(dlg, "spd1_Main"), SheetView), 0, 5, True)   '1件目の返却の削除欄
                         Invoke(dlg, "btnOk_Click", Nothing, EventArgs.Empty)
                     End Sub
        RunUi(Sub()
                  Using frm As FRM_D13_001 = NewForm()
                      Search(frm)
                      ' Returns both units, so the remaining count drops to 0.
                      EnterReturn(frm, "2026/12/10", 2, "S1")
                      Save(frm)
                      ' With the remaining-only filter off, the fully returned row still shows
                      ' after the search.
                      DirectCast(Fld(frm, "chkHenkZanOnly"), CheckBox).Checked = False
                      Search(frm)
                      Assert.Equal(0D, Dec(frm, "HENK_ZAN_SUR"))
                      ' F8 opens the history dialog. Deleting there puts the remaining 2 back on
                      ' the grid before anything is saved.
                      Invoke(frm, "SubF8Syori")
                      Assert.Equal(2D, Dec(frm, "HENK_ZAN_SUR"))
                      ' The save commits the deletion, and with the filter back on the row is
                      ' listed again with 2 remaining.
                      Save(frm)
                      DirectCast(Fld(frm, "chkHenkZanOnly"), CheckBox).Checked = True
                      Search(frm)
                      Assert.Equal(2D, Dec(frm, "HENK_ZAN_SUR"))
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D13_URI_HENKYAK WHERE KAISYA_CD = 'D3'"))
        ' No sales header may still point to a return after the deletion.
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = 'D3' AND HENK_DATA_NO <> 0"))
    End Sub

    <Fact>
    Public Sub History_OpensAtItsFirstColumn()
        Dim strShown As String = ""
        ' Gives the static permission field the level that makes the deletion column editable in
        ' the history dialog.
        GetType(FK01).GetField("m_intMyKengen", C_FLAGS).SetValue(Nothing, 1)    '更新できる権限 (削除欄に入る)
        OnDialog = Sub(dlg)
                       Dim spd As FpSpread = DirectCast(Fld(dlg, "spd1"), FpSpread)
                       '終了日・返却日・返却数・返却先倉庫・補償・削除 の欄が見えているか
                       strShown = String.Join(",", Enumerable.Range(0, 6).Select(Function(c) Not spd.GetCellRectangle(0, 0, 0, c).IsEmpty))
                       ' Cancel closes the dialog without deleting the return just saved.
                       Invoke(dlg, "btnCancel_Click", Nothing, EventArgs.Empty)
                   End Sub
        RunUi(Sub()
                  Using frm As FRM_D13_001 = NewForm()
                      Search(frm)
                      EnterReturn(frm, "2026/12/10", 1, "S1")
                      Save(frm)
                      Search(frm)
                      Invoke(frm, "SubF8Syori")
                  End Using
              End Sub)
        ' The level is restored before the assertion so that a failing check cannot leave the
        ' raised permission behind for the next test.
        GetType(FK01).GetField("m_intMyKengen", C_FLAGS).SetValue(Nothing, 0)
        Assert.Equal("True,True,True,True,True,True", strShown)
    End Sub

    <Fact>
    Public Sub QuickEdit_OpensOnTheShipmentLine()
        ' With these four parameters the form opens straight on shipment 5001. The third parameter
        ' is the quick-edit marker and the fourth is the shipment number.
        gstrAddParam = New String() {gstrTanmatuName, "0", "即時修正", "5001"}
        RunUi(Sub()
                  Using frm As FRM_D13_001 = NewForm()
                      Assert.Equal("Kekka", Mode(frm))
                      Assert.Equal(1, Sheet(frm).RowCount)
                      Assert.Equal("5001", Cell(frm, "SYUKKA_DATA_NO"))
                      ' Quick edit turns the remaining-only filter off, so a fully returned
                      ' shipment could still be opened.
                      Assert.False(DirectCast(Fld(frm, "chkHenkZanOnly"), CheckBox).Checked)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Syosai_SavesAddOnItemCodes_ForTheNextStart()
        OnDialog = Sub(dlg)
                         DirectCast(Fld(dlg, "txtHinCd_AddLine1"), Control).Text = "N001"
                         Invoke(dlg, "btnOk_Click", Nothing, EventArgs.Empty)
                     End Sub
        RunUi(Sub()
                  Using frm As FRM_D13_001 = NewForm()
                      Invoke(frm, "btnSyosai_Click", Nothing, EventArgs.Empty)
                  End Using
                  DirectCast(m_asm.GetType("MiteRio.MDL_D13_001").GetField("g_sAddLineHinCdDef", C_FLAGS).GetValue(Nothing), String())(1) = ""
                  Using frm As FRM_D13_001 = NewForm()
                      Assert.Equal("N001", DirectCast(m_asm.GetType("MiteRio.MDL_D13_001").GetField("g_sAddLineHinCdDef", C_FLAGS).GetValue(Nothing), String())(1))
                  End Using
              End Sub)
        Assert.Empty(Messages)
        ' The code is stored per program under the key NENRYO_HIN_1, matching index 1.
        Assert.Equal("N001", Scalar("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = 'D3' AND PG_ID = 'D13' AND UNYO_KEY = 'NENRYO_HIN_1'"))
    End Sub

    <Fact>
    Public Sub Sokuden_StartsReturnSlipProgram_WithScreenHandleAndSaveTime()
        Dim strArgs As String = Path.Combine(m_strWork, "args.txt")
        ' Writes a shell script under the name of the slip program that prints each argument on
        ' its own line into args.txt, so the test can read exactly what the form passed.
        File.WriteAllText(Path.Combine(m_strWork, "FkHb_DL12.exe"), "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > """ & strArgs & """" & vbLf)
        ' The script has to be executable for Process.Start to run it, so this test needs a host
        ' that runs shell scripts.
        Process.Start("chmod", "+x """ & Path.Combine(m_strWork, "FkHb_DL12.exe") & """").WaitForExit()
        ' The program directory now points at the work directory, so the fake program is the one
        ' launched.
        gstrExeDirNm = m_strWork
        Dim strHwnd As String = ""
        RunUi(Sub()
                  Using frm As FRM_D13_001 = NewForm()
                      ' The form handle is expected as the fifth argument.
                      strHwnd = CInt(frm.Handle).ToString
                      Search(frm)
                      ' With immediate slip printing ticked, a successful save launches the slip
                      ' program.
                      DirectCast(Fld(frm, "chkSokudenHenk"), CheckBox).Checked = True
                      EnterReturn(frm, "2026/12/10", 1, "S1")
                      Save(frm)
                      '返却書の画面の起動を見届ける裏の処理を待つ
                      Dim bgw As ComponentModel.BackgroundWorker = DirectCast(Fld(frm, "bgwKick_NoWait"), ComponentModel.BackgroundWorker)
                      ' This wait has no time limit, unlike Save.
                      Do While bgw.IsBusy
                          Application.DoEvents()
                      Loop
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Dim strArg() As String = File.ReadAllLines(strArgs)
        ' The first six arguments are the company, the operator code, the program id, the terminal
        ' name, the form handle and the mode text.
        Assert.Equal({"D3", "9999", "TEST_D13", "テスト端末", strHwnd, "返却即伝"}, strArg.Take(6).ToArray)
        ' The seventh argument is the saved MNT_YMD with its space turned into an underscore, so
        ' it reaches the program as one argument.
        Assert.Equal(Scalar("SELECT MNT_YMD FROM D13_URI_HENKYAK WHERE KAISYA_CD = 'D3'").Replace(" ", "_"), strArg(6))
    End Sub

    ''' <summary>売上伝票（見出し１行・明細１行）を入れる</summary>
    Private Shared Sub SeedUri(ByVal intDataNo As Integer, ByVal strSimeYmd As String)
        ' Builds one monthly rental sale for shipment 5001 whose period ends on the given closing
        ' date. The total of 10000 is 2 units × 5000.
        Exec("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, TOKSK_CD, SEQSK_CD, GENBA_CD, JDATA_NO, JYU_NO, JMEI_SEQ, SYUKKA_DATA_NO, " &
             "SIME_TYPE, SIME_YMD, SIME_YMD_INIT, START_YMD, KEIZOKU_FL, HENK_DATA_NO, HENK_YMD, TAX_PROC_FL, TOTAL_KIN, CNTER) VALUES " &
             "('D3', " & intDataNo & ", '" & intDataNo & "', '" & strSimeYmd & "', 'T001', 'T001', 'G01', 1001, '     1001', 1, 5001, 0, '" & strSimeYmd & "', '" & strSimeYmd & "', " &
             "'20261101', 0, 0, '', 0, 10000, 1)")
        Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, HIN_SYU_CD, KAZEI_CD, ZEIRIT, SUR, TANKA, KIN, " &
             "JDATA_NO, JMEI_SEQ, SYUKKA_DATA_NO, HENK_DATA_NO, KIKAN_FROM, KIKAN_TO, KEIZOKU_FL, CNTER) VALUES " &
             "('D3', " & intDataNo & ", 1, 0, 1, '410', 'H001', N'バックホウ', 'R1', '1', 10, 2, 5000, 10000, 1001, 1, 5001, 0, '20261101', '" & strSimeYmd & "', 0, 1)")
    End Sub

    <Fact>
    Public Sub KakuteiHen_ReturnsOnClosingDate_UpdatesThatSlip_AndRemovesLaterOnes()
        ' Closes and confirms billing up to the end of the month before the seeded order start.
        Exec("UPDATE M32_TOKSK SET SEIQ_SIM_YMD = '20261130', SEIQ_KAKUTEI_YMD = '20261130' WHERE KAISYA_CD = 'D3'")
        ' Moves the order start back one month, so the rental runs across the closed period into
        ' the next one.
        Exec("UPDATE D06_JYU_HD SET START_YMD = '20261101', HAIT_YMD = '20261101' WHERE KAISYA_CD = 'D3'")
        ' Slip 9001 lies in the confirmed period and 9002 in the month after it.
        SeedUri(9001, "20261130")
        SeedUri(9002, "20261231")
        RunUi(Sub()
                  Using frm As FRM_D13_001 = NewForm()
                      ' With this option ticked, the search proposes the confirmed closing date as
                      ' the return date.
                      DirectCast(Fld(frm, "chkKakuteiHen"), CheckBox).Checked = True
                      Search(frm, "20261101")
                      Assert.Equal("2026/11/30", Cell(frm, "KON_HENK_YMD"))
                      ' Returns both units to S1 on that proposed date.
                      SpdComm.SetCellValue_Decimal(Sheet(frm), 0, Col("KON_HENK_SUR"), 2)
                      SpdComm.SetCellValue_String(Sheet(frm), 0, Col("SOUKO_CD"), "S1")
                      Save(frm)
                      Assert.Equal("Joken", Mode(frm))
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Dim strHenk As String = Scalar("SELECT HENK_DATA_NO FROM D13_URI_HENKYAK WHERE KAISYA_CD = 'D3' AND HENK_YMD = '20261130' AND HENK_SUR = 2")
        Assert.NotNull(strHenk)
        ' The slip in the confirmed period receives the new return's number and date.
        Assert.Equal(strHenk & "|20261130", Scalar("SELECT CAST(HENK_DATA_NO AS VARCHAR) + '|' + HENK_YMD FROM D11_URI_HD WHERE KAISYA_CD = 'D3' AND DATA_NO = 9001"))
        ' The slip for the month after the return is removed.
        Assert.Equal("0", Scalar("SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = 'D3' AND DATA_NO = 9002"))
    End Sub
#End Region

End Class
