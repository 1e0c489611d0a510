'------------------------------------------------------------------------------------------------------------
' LZ12 商品台帳 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード LQ の行だけを使う。画面はテスト用の STA スレッドで動かす (TestUi)。
'------------------------------------------------------------------------------------------------------------
Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests the LZ12 item ledger screen against a test database, using company LQ rows that the
''' constructor inserts and Dispose removes. Search drives one run: it opens FRM_LZ12_001 on the UI
''' thread, fills warehouse S1, the period, the stock kind and the report kind, presses search and
''' hands the form to a check. The checks read sheets through Cols and SheetNames. The fixture gives
''' H1 an opening 10, a purchase of 3 on 1/10 and an issue of 2 on 1/20, and gives H2 an opening 5;
''' tests add units, transfers or sample slip kinds on top.
''' </summary>
Public Class LZ12Tests
    Implements IDisposable

    ''' <summary>
    ''' Company code passed to CleanKaisya; the SQL in this class writes 'LQ' literally.
    ''' </summary>
    Private Const C_KAI As String = "LQ"
    ''' <summary>
    ''' Every table the tests fill with LQ rows. C12_PROGRAM is not in the list, so Job5 deletes its
    ''' own row.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"R31_SOUKO_HIN", "M50_SOUKO", "M52_HIN", "C06_DENKU", "M42_SIRSK", "D31_SIR_HD", "D32_SIR_BD",
                                                       "D41_NYUSYU_HD", "D42_NYUSYU_BD", "M57_TANPIN", "C13_KENGEN", "C14_ACTIVE_PG", "C16_OPELOG",
                                                       "D06_JYU_HD", "D07_JYU_BD", "D08_JYU_SYUKKA", "D09_TANPIN_KOKAN", "M62_HIN_SYU", "M32_TOKSK"}
    ''' <summary>
    ''' A new folder per class instance, which becomes the program's temporary directory in the
    ''' constructor.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "LZ12Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    ''' <summary>
    ''' 倉庫 S1、商品 H1 (ｲ) 開始在庫 10・仕入 3・出庫 2、H2 (ｱ) 開始在庫 5 (期間 2026/01)
    ''' </summary>
    Public Sub New()
        InitProgram("LZ12", C_KAI)
        gstrPgNm = "商品台帳"
        Directory.CreateDirectory(m_strWork)
        gstrMyTmpDirNm = m_strWork
        ' Only one parameter is set here; Job8 replaces the whole array to start the screen from
        ' LZ11.
        gstrAddParam = {"テスト端末"}
        CleanKaisya(C_KAI, m_strTables)
        Exec("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM, SIYO_KBN) VALUES ('LQ', 'S1', N'本社倉庫', 1)")
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, HIN_KM, ZAIKO_YOUHI, SIYO_KBN) VALUES " &
             "('LQ', 'H1', N'ドリル', N'ドリル', N'ｲﾄﾞﾘﾙ', 1, 1), ('LQ', 'H2', N'発電機', N'発電機', N'ｱﾊﾂﾃﾞﾝｷ', 1, 1)")
        ' ZAIK_FUGO sets the sign of the stock movement: 31 and 711 add, 712 subtracts.
        Exec("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, DEN_BNR_CD, ZAIK_FUGO, SIYO_KBN) VALUES " &
             "('LQ', '31', N'仕入', '3', 1, 1), ('LQ', '711', N'入庫', '7', 1, 1), ('LQ', '712', N'出庫', '7', -1, 1)")
        Exec("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM, SIYO_KBN) VALUES ('LQ', 'K1', N'山田商事', 1)")
        '開始在庫 (期間前)
        AddR31(0, "", "", "20251201", "H1", 91, 10)
        ' Opening rows are dated 20251201, before the January period, so they appear only as 【繰越】;
        ' they carry DATA_NO 0 and empty slip codes.
        AddR31(0, "", "", "20251201", "H2", 91, 5)
        '仕入 3 (1/10)
        Exec("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD) VALUES ('LQ', 1, 101, '20260110', 'K1')")
        Exec("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD, SOUKO_CD, DENKU_CD, SUR, TANKA, JYU_NO, KIKAKU, BIKOU) VALUES " &
             "('LQ', 1, 1, 1, 'H1', 'S1', '31', 3, 100, '', '', '')")
        ' The R31 row matches the purchase slip above; the ledger balance later runs 10 + 3 = 13.
        AddR31(1, "1", "31", "20260110", "H1", 1, 3)
        '出庫 2 (1/20)
        Exec("INSERT INTO D41_NYUSYU_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, DENKU_CD, NYUSOUKO_CD, SYUSOUKO_CD) VALUES ('LQ', 2, 201, '20260120', '712', '', 'S1')")
        Exec("INSERT INTO D42_NYUSYU_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, SOUKO_CD, SUR, TANKA, KIKAKU, BIKOU) VALUES " &
             "('LQ', 2, 1, 1, '712', 'H1', 'S1', 2, 0, '', '')")
        ' The issue is stored with SUR −2, which gives 13 − 2 = 11.
        AddR31(2, "7", "712", "20260120", "H1", 1, -2)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
        Try
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub AddR31(ByVal intDataNo As Integer, ByVal strBnr As String, ByVal strDenku As String, ByVal strYmd As String, ByVal strHin As String,
                              ByVal intSyuBnr As Integer, ByVal intSur As Integer)
        ' MEI_SEQ is always 1, the warehouse always S1 and KANRI_NO empty, so these rows belong to
        ' no unit.
        Exec("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, DATA_NO, MEI_SEQ, DEN_BNR_CD, DENKU_CD, DEN_YMD, INOUT_YMD, SOUKO_CD, HIN_CD, KANRI_NO, HIN_SYU_BNR, SUR, ZEIOFF) VALUES " &
             "('LQ', " & intDataNo & ", 1, '" & strBnr & "', '" & strDenku & "', '" & strYmd & "', '" & strYmd & "', 'S1', '" & strHin & "', '', " & intSyuBnr & ", " & intSur & ", 0)")
    End Sub
#End Region

#Region "画面"
    ''' <summary>画面を開いて条件を入れ、集計 (F1) した後の処理をする</summary>
    Private Shared Sub Search(ByVal strFr As String, ByVal strTo As String, ByVal blnEigyo As Boolean, ByVal intTyohyo As Integer, ByVal after As Action(Of FRM_LZ12_001))
        RunUi(Sub()
                  Using frm As New FRM_LZ12_001
                      frm.Show()
                      ' Pending window messages from Show are processed before the fields are
                      ' filled.
                      Application.DoEvents()
                      DirectCast(Fld(frm, "txtSoukoCd"), Control).Text = "S1"
                      DirectCast(Fld(frm, "txtKikanFr"), Control).Text = strFr
                      DirectCast(Fld(frm, "txtKikanTo"), Control).Text = strTo
                      DirectCast(Fld(frm, If(blnEigyo, "radEigyoZaiko", "radCyoboZaiko")), RadioButton).Checked = True
                      ' Typed as Object, so SelectedIndex is resolved late-bound at run time.
                      DirectCast(Fld(frm, "cboTyohyoSyu"), Object).SelectedIndex = intTyohyo
                      Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)
                      ' The check runs while the form is still open, so its sheets can be read.
                      after(frm)
                      frm.Close()
                  End Using
              End Sub)
    End Sub

    ''' <summary>シートの列の値</summary>
    Private Shared Function Cols(ByVal frm As FRM_LZ12_001, ByVal strSheet As String, ParamArray intCols() As Integer) As String
        Dim spd As FarPoint.Win.Spread.FpSpread = DirectCast(Fld(frm, "spdMain"), FarPoint.Win.Spread.FpSpread)
        For i As Integer = 0 To spd.Sheets.Count - 1
            Dim sh As FarPoint.Win.Spread.SheetView = spd.Sheets(i)
            ' Sheets are matched by name; with no match the function returns Nothing, and the
            ' string comparison fails.
            If sh.SheetName <> strSheet Then Continue For
            ' Columns 1 and 14 of the H1 sheet give, for example, "【繰越】,10|山田商事,13|…".
            Return String.Join("|", Enumerable.Range(0, sh.RowCount).Select(Function(r) String.Join(",", intCols.Select(Function(c) sh.Cells(r, c).Text.Trim))))
        Next
        Return Nothing
    End Function

    Private Shared Function SheetNames(ByVal frm As FRM_LZ12_001) As String
        Dim spd As FarPoint.Win.Spread.FpSpread = DirectCast(Fld(frm, "spdMain"), FarPoint.Win.Spread.FpSpread)
        ' Sheet 0 is left out; with only that sheet, Range(1, 0) is empty and the result is "", as
        ' in the period-error test.
        Return String.Join(",", Enumerable.Range(1, spd.Sheets.Count - 1).Select(Function(i) spd.Sheets(i).SheetName))
    End Function
#End Region

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub Job1_Ledger_OpeningPlusMovementsIsClosing(ByVal blnEigyo As Boolean)
        Search("20260101", "20260131", blnEigyo, 0,
               Sub(frm)
                   ' Sheets are named warehouse_item, and both stock kinds give the same ledger
                   ' for this data. For H1 the balance runs 10 → 13 → 11, and the total row sums
                   ' the purchase 3 and the issue 2.
                   Assert.Equal("本社倉庫_ドリル,本社倉庫_発電機", SheetNames(frm))
                   '入出庫先, 仕入数量, 出庫数量, 残高, 伝票種類
                   Assert.Equal("【繰越】,,,10,|山田商事,3,,13,1|（出庫）,,2,11,712|＊　ドリル計　＊,3,2,11,", Cols(frm, "本社倉庫_ドリル", 1, 11, 13, 14, 18))
                   ' H2 has no movement: its total row shows 0 and 0, and the balance stays 5.
                   Assert.Equal("【繰越】,,,5,|＊　発電機計　＊,0,0,5,", Cols(frm, "本社倉庫_発電機", 1, 11, 13, 14, 18))
               End Sub)
        Assert.Empty(Messages)
    End Sub

    ''' <summary>サンプルの伝区 (出荷 B10・交換入 B11) で、H1 の単品 K01 を 1/5 に出荷し 1/15 に K02 と交換</summary>
    <Fact>
    Public Sub Job1_SampleDenku_ShowsShipmentAndExchangeIn()
        ' Slip kinds B10 and B11 are copied from the sample rows, not written here.
        CopySample("C06_DENKU", "DENKU_CD IN ('B10', 'B11')", C_KAI)
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_RM) VALUES ('LQ', 'R1', 111, N'日極')")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM) VALUES ('LQ', 'T1', N'東京建設')")
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, TOKSK_CD) VALUES ('LQ', 1, 'T1')")
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, LINE_NO, HIN_CD) VALUES ('LQ', 1, 1, 0, 1, 'H1')")
        ' Ships unit K01 of H1 to T1 from S1 on 1/5.
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, DENKU_CD, HAIT_YMD, TOKSK_CD, SOUKO_CD, HIN_CD, KIKAKU, HIN_SYU_CD, URI_SUR) VALUES " &
             "('LQ', 1, 1, 1, 'B10', '20260105', 'T1', 'S1', 'H1', 'K01', 'R1', 1)")
        ' The exchange on 1/15 takes K01 back into S1 and names K02 as the unit sent out. The
        ' expected rows show the exchange-in with K01 and K02 in the destination text, and a total
        ' of 1 out and 1 back.
        Exec("INSERT INTO D09_TANPIN_KOKAN (KAISYA_CD, SYUKKA_DATA_NO, LINE_NO, HIN_CD_MAE, KIKAKU_MAE, SOUKO_CD_MAE_SYUKKO, SOUKO_CD_MAE_NYUKO, KOKAN_YMD_ATO, HIN_CD_ATO, KIKAKU_ATO, SAISIN_FL) VALUES " &
             "('LQ', 1, 1, 'H1', 'K01', 'S1', 'S1', '20260115', 'H1', 'K02', 1)")
        '日付, 入出庫先, 伝区, 規格, 貸出数, 返却数
        Search("20260101", "20260131", True, 0,
               Sub(frm) Assert.Equal(",【繰越】,,,,|2026/01/05,東京建設,出荷,K01,1,|2026/01/10,山田商事,仕入,,,|2026/01/15,東京建設(H1 (K02) と交換入庫),交換入,K01,,1|" &
                                     "2026/01/20,（出庫）,出庫,,,|,＊　ドリル計　＊,,,1,1", Cols(frm, "本社倉庫_ドリル", 0, 1, 4, 6, 8, 9)))
    End Sub

    ''' <summary>帳簿在庫 : 出荷 1 の交換振替 (1/15) と返却 1 の返却振替 (1/16) が同じデータNo 1 の別の明細で S2 から S1 へ 1 ずつ</summary>
    <Fact>
    Public Sub Job1_LedgerTransferIn_SameDataNoOtherLine_CountedOnce()
        ' The second warehouse S2 is the source of both transfers.
        Exec("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM, SIYO_KBN) VALUES ('LQ', 'S2', N'第二倉庫', 1)")
        Exec("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, DEN_BNR_CD, ZAIK_FUGO, SIYO_KBN) VALUES ('LQ', 'B13', N'振替入', 'B', 1, 1), ('LQ', 'B14', N'振替出', 'B', -1, 1)")
        ' The first pair reuses DATA_NO 1, MEI_SEQ 1 of the fixture's purchase row; the second
        ' pair uses MEI_SEQ 2 and 3. Each S1 +1 must show once: 13 → 14 → 15, the issue brings it
        ' back to 13, and the incoming total is 2.
        Exec("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, DATA_NO, MEI_SEQ, DEN_BNR_CD, DENKU_CD, DEN_YMD, INOUT_YMD, SOUKO_CD, HIN_CD, KANRI_NO, HIN_SYU_BNR, SUR, ZEIOFF) VALUES " &
             "('LQ', 1, 1, 'B', 'B14', '20260115', '20260115', 'S2', 'H1', '', 0, -1, 0), ('LQ', 1, 1, 'B', 'B13', '20260115', '20260115', 'S1', 'H1', '', 0, 1, 0), " &
             "('LQ', 1, 2, '8', 'B13', '20260116', '20260116', 'S1', 'H1', '', 0, 1, 0), ('LQ', 1, 3, '8', 'B14', '20260116', '20260116', 'S2', 'H1', '', 0, -1, 0)")
        '日付, 伝区, 入庫数量, 残高
        Search("20260101", "20260131", False, 0,
               Sub(frm) Assert.Equal(",,,10|2026/01/10,仕入,,13|2026/01/15,振替入,1,14|2026/01/16,振替入,1,15|2026/01/20,出庫,,13|,,2,13", Cols(frm, "本社倉庫_ドリル", 0, 4, 12, 14)))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Job2_KanaOrder_SheetsByKana()
        ' Kana order follows HIN_KM: ｱﾊﾂﾃﾞﾝｷ comes before ｲﾄﾞﾘﾙ, so 発電機 comes first although its
        ' code is H2.
        Search("20260101", "20260131", False, 1, Sub(frm) Assert.Equal("本社倉庫_発電機,本社倉庫_ドリル", SheetNames(frm)))
    End Sub

    ''' <summary>H1 の単品 K01 を 1 台仕入 (1/15)</summary>
    Private Shared Sub AddTanpin()
        ' Both K01 and K02 exist in the unit master, though only K01 is bought; Job3 counts both
        ' in the combo.
        Exec("INSERT INTO M57_TANPIN (KAISYA_CD, HIN_CD, KANRI_NO) VALUES ('LQ', 'H1', 'K01'), ('LQ', 'H1', 'K02')")
        Exec("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD) VALUES ('LQ', 3, 103, '20260115', 'K1')")
        Exec("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD, SOUKO_CD, DENKU_CD, SUR, TANKA, JYU_NO, KIKAKU, BIKOU) VALUES " &
             "('LQ', 3, 1, 1, 'H1', 'S1', '31', 1, 500, '', 'K01', '')")
        ' The unit's stock row carries KANRI_NO K01 and SUR 1.
        Exec("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, DATA_NO, MEI_SEQ, DEN_BNR_CD, DENKU_CD, DEN_YMD, INOUT_YMD, SOUKO_CD, HIN_CD, KANRI_NO, HIN_SYU_BNR, SUR, ZEIOFF) VALUES " &
             "('LQ', 3, 1, '1', '31', '20260115', '20260115', 'S1', 'H1', 'K01', 1, 1, 0)")
    End Sub

    <Fact>
    Public Sub Job2_CdTanpin_AddsUnitRowsAndSums()
        AddTanpin()
        ' Two blocks appear: rows without a unit go 10 → 13 → 11, and K01 goes from 0 to 1; the
        ' item total is 12 = 11 + 1.
        Search("20260101", "20260131", False, 2,
               Sub(frm)
                   '管理No 無しの行と K01 の行それぞれの繰越・明細・計、最後に商品の計
                   Assert.Equal("【繰越】,10|,|【繰越 】,10|山田商事,13|（出庫）,11|＊　計　＊,11|,|【繰越 K01】,0|山田商事,1|＊　K01計　＊,1|＊　計　＊,12",
                                Cols(frm, "本社倉庫_ドリル", 1, 14))
               End Sub)
    End Sub

    ''' <summary>営業在庫 : 伝票区分も伝票No も無い販売系の行 (12/15 に 4) は商品の繰越と同じく単品の繰越にも入らない</summary>
    <Fact>
    Public Sub Job2_EigyoTanpin_RowWithoutSlip_LeftOutOfUnitOpening()
        AddTanpin()
        ' An extra H1 row of 4 on 12/15 with DATA_NO 0 and no slip codes.
        AddR31(0, "", "", "20251215", "H1", 1, 4)
        ' The output is the same as in the book-stock test: the openings stay 10 and 0 rather than
        ' 14.
        Search("20260101", "20260131", True, 2,
               Sub(frm) Assert.Equal("【繰越】,10|,|【繰越 】,10|山田商事,13|（出庫）,11|＊　計　＊,11|,|【繰越 K01】,0|山田商事,1|＊　K01計　＊,1|＊　計　＊,12", Cols(frm, "本社倉庫_ドリル", 1, 14)))
    End Sub

    <Fact>
    Public Sub Job3_KanriNoCombo_NarrowsToUnit()
        AddTanpin()
        RunUi(Sub()
                  Using frm As New FRM_LZ12_001
                      frm.Show()
                      Application.DoEvents()
                      DirectCast(Fld(frm, "txtHinCd"), Control).Text = "H1"
                      ' The Validated handler is called directly; after it, cboKanriNo holds the
                      ' two units of H1.
                      Invoke(frm, "txtHinCd_Validated", Nothing, EventArgs.Empty)
                      ' Object-typed, so Items.Count and Text are late-bound.
                      Dim cbo As Object = Fld(frm, "cboKanriNo")
                      Assert.Equal(2, CInt(cbo.Items.Count))
                      cbo.Text = "K01"
                      DirectCast(Fld(frm, "txtSoukoCd"), Control).Text = "S1"
                      DirectCast(Fld(frm, "txtKikanFr"), Control).Text = "20260101"
                      DirectCast(Fld(frm, "txtKikanTo"), Control).Text = "20260131"
                      Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)
                      Assert.Equal("本社倉庫_ドリル", SheetNames(frm))
                      ' Only the K01 block is listed: opening 0, purchase 1, total 1.
                      Assert.Equal("【繰越】,0|,|【繰越 K01】,0|山田商事,1|＊　K01計　＊,1|＊　計　＊,1", Cols(frm, "本社倉庫_ドリル", 1, 14))
                  End Using
              End Sub)
    End Sub

    <Theory>
    <InlineData("", "20260131", "期間を指定してください")>
    <InlineData("20260201", "20260131", "期間の範囲指定が不正です")>
    Public Sub Job9_PeriodErrors(ByVal strFr As String, ByVal strTo As String, ByVal strMsg As String)
        ' No sheet beyond the first is made, and exactly the one message is recorded.
        Search(strFr, strTo, False, 0, Sub(frm) Assert.Equal("", SheetNames(frm)))
        Assert.Equal({strMsg}, Messages.ToArray)
    End Sub

    <Theory>
    <InlineData("chkJogaiHassei0", "本社倉庫_ドリル")>
    <InlineData("chkJogaiEndZan0", "本社倉庫_ドリル,本社倉庫_発電機")>
    <InlineData("chkJogaiAll0", "本社倉庫_ドリル,本社倉庫_発電機")>
    Public Sub Job4_Syosai_ExcludesZeroRowsAndKeepsIni(ByVal strChk As String, ByVal strSheets As String)
        '残も発生も 0 の H3
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, HIN_KM, ZAIKO_YOUHI, SIYO_KBN) VALUES ('LQ', 'H3', N'投光器', N'投光器', N'ｳﾄｳｺｳｷ', 1, 1)")
        ' H3 gets an opening of 0 and no movements.
        AddR31(0, "", "", "20251201", "H3", 91, 0)
        ' The detail dialog ticks one exclusion box and confirms.
        OnDialog = Sub(dlg)
                       DirectCast(FindCtl(dlg, strChk), CheckBox).Checked = True
                       DirectCast(FindCtl(dlg, "btnOk"), Button).PerformClick()
                   End Sub
        Search("20260101", "20260131", False, 0,
               Sub(frm)
                   ' Before exclusion, all three items have sheets.
                   Assert.Equal("本社倉庫_ドリル,本社倉庫_発電機,本社倉庫_投光器", SheetNames(frm))
                   Invoke(frm, "btnSyosai_Click", Nothing, EventArgs.Empty)
                   ' Per the expected lists, Hassei0 drops H2 and H3, which had no movement in
                   ' January, while EndZan0 and All0 drop only H3 and keep H2 with its balance 5.
                   Assert.Equal(strSheets, SheetNames(frm))
               End Sub)
        Dim strVal As String = ""
        ' Substring(8) cuts off "chkJogai", so "chkJogaiHassei0" is read back from the key
        ' Jogai_Hassei0, and the ticked box must be saved as "1".
        Com05_IniGet(gstrMyPgIniFullPath, "FRM_LZ12_001", "Jogai_" & strChk.Substring(8), strVal)
        Assert.Equal("1", strVal)
    End Sub

    <Fact>
    Public Sub Job8_TenValueStart_FromLZ11_SearchesBookStock()
        ' With these ten parameters ending in LZ11, the form opens in book-stock mode and has
        ' produced the H2 sheet without a search click.
        gstrAddParam = {"テスト端末", "0", "S1", "H2", "", "20260101", "20260131", "0", "0", "LZ11"}
        RunUi(Sub()
                  Using frm As New FRM_LZ12_001
                      frm.Show()
                      Application.DoEvents()
                      Assert.True(DirectCast(Fld(frm, "radCyoboZaiko"), RadioButton).Checked)
                      Assert.Equal("本社倉庫_発電機", SheetNames(frm))
                      frm.Close()
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub Job5_DoubleClick_RightAndProgramChoice()
        '入出庫入力 (D41) はどの部にも無いプログラム : 権限だけ与える
        Exec("INSERT INTO C12_PROGRAM (PG_ID, PG_NM, KYOKA_KBN) VALUES ('D41', N'入出庫入力', 0)")
        ' User T1 gets KYOKA_KBN 2 on D41 only; no row is given for D31.
        Exec("INSERT INTO C13_KENGEN (KAISYA_CD, TAN_CD, PG_ID, KYOKA_KBN) VALUES ('LQ', 'T1', 'D41', 2)")
        ' The input user becomes T1 for this test.
        gstrInpMan = "T1"
        Try
            Search("20260101", "20260131", False, 0,
                   Sub(frm)
                       Dim spd As FarPoint.Win.Spread.FpSpread = DirectCast(Fld(frm, "spdMain"), FarPoint.Win.Spread.FpSpread)
                       ' Sheet 1 is the H1 sheet; row 1 there is the purchase and row 2 the issue.
                       spd.ActiveSheetIndex = 1
                       '仕入 (D31) は権限なし : 何も起動しない
                       Invoke(frm, "spdMain_CellDoubleClick", spd, New FarPoint.Win.Spread.CellClickEventArgs(Nothing, 1, 0, 0, 0, MouseButtons.Left, False, False))
                       Assert.Empty(Messages)
                       '出庫 (D41) は照会可 : FkHb_D41.exe を起動しようとする (プログラムが無いのでエラー)
                       Invoke(frm, "spdMain_CellDoubleClick", spd, New FarPoint.Win.Spread.CellClickEventArgs(Nothing, 2, 0, 0, 0, MouseButtons.Left, False, False))
                   End Sub)
        Finally
            ' Restored even when the check fails. The C12_PROGRAM row has no company code and its
            ' table is not in m_strTables, so it is deleted here.
            gstrInpMan = "9999"
            Exec("DELETE FROM C12_PROGRAM WHERE PG_ID = 'D41'")
        End Try
        ' Only the issue row's double-click produced a message.
        Assert.Single(Messages)
    End Sub

    ''' <summary>ブックの値 (シート名: 空でないセルを "," 区切り、行は "|" 区切り)</summary>
    Private Shared Function Book(ByVal strPath As String) As String
        Using wb As New ClosedXML.Excel.XLWorkbook(strPath)
            ' Sheets are joined by line feeds, each written as "name: rows", with rows joined by
            ' "|".
            Return String.Join(vbLf, wb.Worksheets.Select(Function(ws) ws.Name & ": " & String.Join("|", ws.RowsUsed.Select(
                Function(r) String.Join(",", r.CellsUsed.Select(Function(c) c.GetFormattedString.Trim).Where(Function(v) v <> ""))))))
        End Using
    End Function

    <Fact>
    Public Sub Job6_F10Preview_WritesLedgerBook()
        ' The print dialog is answered by clicking the button captioned 印刷.
        OnDialog = Sub(dlg) DirectCast(dlg.Controls.OfType(Of Button).First(Function(b) b.Text = "印刷"), Button).PerformClick()
        Search("20260101", "20260131", True, 0,
               Sub(frm)
                   ' With preview on, F10 writes 商品台帳.xlsx into the work folder.
                   DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = True
                   Invoke(frm, "SubF10Syori")
               End Sub)
        Assert.Single(Messages)
        Dim strBook As String = Book(Path.Combine(m_strWork, "商品台帳.xlsx"))
        ' The sheet name carries the stock kind 営業在庫.
        Assert.StartsWith("商品台帳_営業在庫: ", strBook)
        '倉庫・商品ごとのページ
        Assert.Contains("|S1,本社倉庫|H1,ドリル,ｲﾄﾞﾘﾙ|", strBook)
        ' The H1 page repeats the ledger with slip Nos 101 and 201, unit prices 100 and 0, and
        ' balances 13 and 11.
        Assert.Contains("|【繰越】,10|2026/01/10,山田商事,101,1,仕入,100,3,13|2026/01/20,（出庫）,201,1,出庫,0,2,11|＊　ドリル計　＊,0,0,0,3,0,2,11|", strBook)
        Assert.Contains("|S1,本社倉庫|H2,発電機,ｱﾊﾂﾃﾞﾝｷ|", strBook)
        ' The H2 page is last and ends with its total row and balance 5.
        Assert.EndsWith("|【繰越】,5|＊　発電機計　＊,0,0,0,0,0,0,5", strBook)
    End Sub

    <Fact>
    Public Sub Job7_F11_WritesGrid()
        ' The save button may sit inside a container, so all nested controls are searched for a
        ' caption containing "Save".
        OnDialog = Sub(dlg) AllControls(dlg).OfType(Of Button).First(Function(b) b.Text.Contains("Save")).PerformClick()
        Search("20260101", "20260131", False, 0, Sub(frm) Invoke(frm, "SubF11Syori"))
        Dim strBook As String = Book(Path.Combine(m_strWork, "商品台帳.xlsx"))
        ' The grid output starts with the title, the period 2026/01/01～2026/01/31 and the stock
        ' kind 帳簿在庫.
        Assert.StartsWith("商品台帳: 商品台帳|期間: 2026/01/01～2026/01/31|在庫表示: 帳簿在庫|", strBook)
        Assert.Contains("|【繰越】,10|", strBook)
        Assert.Contains(",山田商事,101,1,仕入,100,3,13|", strBook)
        Assert.EndsWith(",（出庫）,201,1,出庫,0,2,11|＊　ドリル計　＊,0,3,0,2,11", strBook)
    End Sub

    ''' <summary>
    ''' Depth-first: each control is yielded before its own children, at any depth.
    ''' </summary>
    Private Shared Iterator Function AllControls(ByVal ctl As Control) As IEnumerable(Of Control)
        For Each c As Control In ctl.Controls
            Yield c
            For Each c2 As Control In AllControls(c)
                Yield c2
            Next
        Next
    End Function
End Class
