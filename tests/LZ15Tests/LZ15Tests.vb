'------------------------------------------------------------------------------------------------------------
' LZ15 商品履歴 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード RK の行だけを使う。画面はテスト用の STA スレッドで動かす (TestUi)。
'------------------------------------------------------------------------------------------------------------
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the LZ15 item history screen end to end against database rows for company code RK only.
''' The constructor empties the listed tables for that code and inserts a fixed history for item H1.
''' Dispose empties them again, so each test starts from the same data. Most tests go through
''' Search, which fills the search fields, raises F1 through the form's OnKeyDown and passes the
''' form to a callback for assertions. Cols flattens chosen grid columns into one string, and Choose
''' fires the main grid's cell-enter handler, so tests can compare the main list and the sales
''' detail list as plain text.
''' </summary>
Public Class LZ15Tests
    Implements IDisposable

    Private Const C_KAI As String = "RK"
    ''' <summary>
    ''' CleanKaisya empties these tables for the test company in both the constructor and Dispose.
    ''' Any table the seed data fills must be listed here, or its rows stay between tests.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"D06_JYU_HD", "D08_JYU_SYUKKA", "D09_TANPIN_KOKAN", "D13_URI_HENKYAK", "D11_URI_HD", "D12_URI_BD",
                                                       "D61_SYURI", "M32_TOKSK", "M52_HIN", "M57_TANPIN", "M62_HIN_SYU", "C16_OPELOG"}

#Region "準備・後始末"
    ''' <summary>
    ''' 商品 H1 (品種 R1 はレンタル 101、U1 は販売 1)。出荷 1 K01 1/10～、2 K02 12/01～未返却、3 K03 11/01～1/05 返却、
    ''' 4 K04 10/01～11/20 返却、5 K07 2/10～、6 K05 1/05～ 1/15 に K06 へ交換、7 は販売品種。
    ''' 販売 11 (本体 1000・基本 200・保証 50)、出荷 1 の売上 12 (本体 3000・保証 300)、修理 21 (5000) と 22 (未)。
    ''' </summary>
    Public Sub New()
        InitProgram("LZ15", C_KAI)
        ' Cleaning before the inserts clears rows left by an interrupted earlier run, which would
        ' otherwise collide with the fixed keys below.
        CleanKaisya(C_KAI, m_strTables)
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_RM) VALUES ('RK', 'R1', 101, N'レンタル'), ('RK', 'U1', 1, N'販売')")
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_RM, SIYO_KBN) VALUES ('RK', 'H1', N'ドリル', 1)")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM) VALUES ('RK', 'T1', N'山田建設')")
        Exec("INSERT INTO M57_TANPIN (KAISYA_CD, HIN_CD, KANRI_NO, SYUTOKU_YMD, SYUTOKU_KIN, TAIYO_NENSU) VALUES ('RK', 'H1', 'K01', '20250401', 100000, 5)")
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, GENBA_NM1) VALUES ('RK', 1, N'駅前'), ('RK', 2, N'駅前'), ('RK', 3, N'駅前'), ('RK', 4, N'駅前'), ('RK', 5, N'駅前'), ('RK', 6, N'駅前'), ('RK', 7, N'駅前')")
        ' Each shipment number matches its order number JDATA_NO. Shipment 7 uses item type U1
        ' while all others use R1. HEN_SUMI_FL is 1 only on shipments 3 and 4, the two that get
        ' return rows next.
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, TOKSK_CD, HIN_SYU_CD, HIN_CD, KIKAKU, START_YMD, HEN_SUMI_FL, TANKA, URI_SUR, JYU_NO) VALUES " &
             "('RK', 1, 1, 1, 'T1', 'R1', 'H1', 'K01', '20260110', 0, 500, 1, 'J1'), ('RK', 2, 2, 1, 'T1', 'R1', 'H1', 'K02', '20251201', 0, 500, 1, 'J2'), " &
             "('RK', 3, 3, 1, 'T1', 'R1', 'H1', 'K03', '20251101', 1, 500, 1, 'J3'), ('RK', 4, 4, 1, 'T1', 'R1', 'H1', 'K04', '20251001', 1, 500, 1, 'J4'), " &
             "('RK', 5, 5, 1, 'T1', 'R1', 'H1', 'K07', '20260210', 0, 500, 1, 'J5'), ('RK', 6, 6, 1, 'T1', 'R1', 'H1', 'K06', '20260105', 0, 500, 1, 'J6'), " &
             "('RK', 7, 7, 1, 'T1', 'U1', 'H1', 'K08', '20260110', 0, 500, 1, 'J7')")
        Exec("INSERT INTO D13_URI_HENKYAK (KAISYA_CD, SYUKKA_DATA_NO, HENK_YMD, HENK_SUR) VALUES ('RK', 3, '20260105', 1), ('RK', 4, '20251120', 1)")
        ' Exchange on shipment 6: the shipment row names K06, and the K05 to K06 swap on
        ' 2026/01/15 splits it into the K05 and K06 list rows that Job1 and Job2 expect.
        Exec("INSERT INTO D09_TANPIN_KOKAN (KAISYA_CD, SYUKKA_DATA_NO, LINE_NO, HIN_CD_MAE, KIKAKU_MAE, HIN_CD_ATO, KIKAKU_ATO, KOKAN_YMD_ATO) VALUES " &
             "('RK', 6, 1, 'H1', 'K05', 'H1', 'K06', '20260115')")
        Exec("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, TOKSK_CD, HAIT_YMD, DEN_YMD, JYU_NO, GENBA_NM1) VALUES " &
             "('RK', 11, 'T1', '20250301', '20250301', 'U11', N'倉庫'), ('RK', 12, 'T1', '20260131', '20260131', 'J1', N'駅前')")
        Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_CD, KIKAKU, HIN_SYU_CD, SUR, TANKA, KIN, ZEIOFF, JDATA_NO, JMEI_SEQ) VALUES " &
             "('RK', 11, 1, 0, 1, '510', 'H1', '', 'U1', 2, 500, 1000, 1000, NULL, NULL), ('RK', 11, 1, 1, 2, '510', 'H1', '', 'U1', 1, 200, 200, 200, NULL, NULL), " &
             "('RK', 11, 1, 2, 3, '510', 'H1', '', 'U1', 1, 50, 50, 50, NULL, NULL), " &
             "('RK', 12, 1, 0, 1, '510', 'H1', 'K01', 'R1', 1, 3000, 3000, 3000, 1, 1), ('RK', 12, 1, 2, 2, '510', 'H1', 'K01', 'R1', 1, 300, 300, 300, 1, 1)")
        ' Repair 21 is finished, with an end date and amount 5000. Repair 22 has state 0 and an
        ' empty END_YMD, and Job1 expects only repair 21 in the list.
        Exec("INSERT INTO D61_SYURI (KAISYA_CD, DATA_NO, SYURI_STATE, HIN_CD, KIKAKU, SYRSK_NM1, START_YMD, END_YMD, KIN, NAIYOU, SUR) VALUES " &
             "('RK', 21, 1, 'H1', 'K01', N'修理工房', '20260120', '20260125', 5000, N'モーター交換', 1), ('RK', 22, 0, 'H1', 'K01', N'修理工房', '20260126', '', 0, N'', 1)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
    End Sub
#End Region

#Region "画面"
    ''' <summary>画面を開いて条件を入れ、検索 (F1) した後の処理をする</summary>
    Private Shared Sub Search(ByVal strKanriNo As String, ByVal strFr As String, ByVal strTo As String, ByVal blnHosyo As Boolean, ByVal after As Action(Of FRM_LZ15_001))
        ' The form is created, shown and closed inside RunUi. DoEvents after Show lets the form
        ' finish its startup before fields are set. The item code is always H1, and controls are
        ' reached by field name through Fld. OnKeyDown is called by reflection with F1 to run the
        ' search as a key press would. The callback runs before Close, so its assertions see the
        ' filled grids; if it throws, Using still disposes the form.
        RunUi(Sub()
                  Using frm As New FRM_LZ15_001
                      frm.Show()
                      Application.DoEvents()
                      DirectCast(Fld(frm, "txtHinCd"), Control).Text = "H1"
                      DirectCast(Fld(frm, "txtKanriNo"), Control).Text = strKanriNo
                      DirectCast(Fld(frm, "txtKikanFr"), Control).Text = strFr
                      DirectCast(Fld(frm, "txtKikanTo"), Control).Text = strTo
                      DirectCast(Fld(frm, "chkHosyo"), CheckBox).Checked = blnHosyo
                      frm.GetType.GetMethod("OnKeyDown", C_FLAGS).Invoke(frm, {New KeyEventArgs(Keys.F1)})
                      after(frm)
                      frm.Close()
                  End Using
              End Sub)
    End Sub

    ''' <summary>一覧の列の値 (列は ";"、行は "|" で区切る)</summary>
    Private Shared Function Cols(ByVal frm As FRM_LZ15_001, ByVal strSpd As String, ParamArray intCols() As Integer) As String
        ' Example: columns 1 and 3 over two rows give "1;3,000|2;300". An empty sheet gives "",
        ' which Job7 uses to show nothing was searched. Cell text is trimmed, so padding in
        ' formatted cells does not affect comparisons.
        Dim sh As SheetView = DirectCast(Fld(frm, strSpd), FpSpread).ActiveSheet
        Return String.Join("|", Enumerable.Range(0, sh.RowCount).Select(Function(r) String.Join(";", intCols.Select(Function(c) sh.Cells(r, c).Text.Trim))))
    End Function

    ''' <summary>一覧の行を選ぶ</summary>
    Private Shared Sub Choose(ByVal frm As FRM_LZ15_001, ByVal intRow As Integer)
        ' The handler is called directly with a new EnterCellEventArgs for the row and column 0.
        ' The grid cursor is not moved, so the detail grid is refreshed only by what the handler
        ' does.
        Invoke(frm, "spdMain_EnterCell", Fld(frm, "spdMain"), New EnterCellEventArgs(Nothing, intRow, 0))
    End Sub
#End Region

    <Fact>
    Public Sub Job1_Search_ListsRentalsSalesRepairs()
        ' January 2026 without the guarantee option. The expected list keeps the March 2025 sale
        ' and K03, whose rental overlaps the period. It leaves out K04 (returned 2025/11/20), K07
        ' (starting in February), the sale-type shipment 7 and the open repair 22. The sale amount
        ' 1,200 is 1000 + 200, without the 50 guarantee line.
        Search("", "20260101", "20260131", False,
               Sub(frm)
                   '区分, 開始日, 返却日, 先, 管理番号, 金額, 修理金額 (開始日順)
                   Assert.Equal("販売;2025/03/01;;山田建設;;1,200;0|レンタル;2025/11/01;2026/01/05;山田建設;K03;0;0|レンタル;2025/12/01;;山田建設;K02;0;0|" &
                                "レンタル;2026/01/05;2026/01/15;山田建設;K05;0;0|レンタル;2026/01/10;;山田建設;K01;0;0|レンタル;2026/01/15;;山田建設;K06;0;0|" &
                                "修理;2026/01/20;2026/01/25;修理工房;K01;0;5,000", Cols(frm, "spdMain", 0, 2, 3, 4, 7, 10, 11))
                   '出荷 1 (K01) の売上明細：売上日, 行, 数量, 税抜金額
                   Choose(frm, 4)
                   ' Row 4 of the list is the K01 rental. Only the 3,000 main line of sales 12 is
                   ' shown, because the 300 guarantee line is left out while the option is off.
                   Assert.Equal("2026/01/31;1;1;3,000", Cols(frm, "spdUri", 0, 1, 2, 3))
                   ' Row 0 is the sale row, and the detail grid is expected to be empty for it.
                   Choose(frm, 0)
                   Assert.Equal("", Cols(frm, "spdUri", 0))
               End Sub)
        ' No message may have been recorded during the whole search.
        Assert.Empty(Messages)
    End Sub

    <Theory>
    <InlineData("K05", "レンタル;2026/01/05;2026/01/15;K05")>
    <InlineData("K06", "レンタル;2026/01/15;;K06")>
    Public Sub Job2_KanriNo_FindsHalfOfExchange(ByVal strKanriNo As String, ByVal strRows As String)
        ' Searching by management number finds each side of the exchange on shipment 6: K05 runs
        ' up to the exchange date, and K06 runs from it with no end.
        Search(strKanriNo, "20260101", "20260131", False, Sub(frm) Assert.Equal(strRows, Cols(frm, "spdMain", 0, 2, 3, 7)))
    End Sub

    <Fact>
    Public Sub Job4_Hosyo_AddsGuaranteeToSalesAndLines()
        Search("", "20260101", "20260131", True,
               Sub(frm)
                   ' With the guarantee option on, the sale row becomes 1000 + 200 + 50 = 1,250.
                   ' Only the first row is compared.
                   Assert.Equal("販売;1,250", Cols(frm, "spdMain", 0, 10).Split("|"c)(0))
                   Choose(frm, 4)
                   Assert.Equal("1;3,000|2;300", Cols(frm, "spdUri", 1, 3))
               End Sub)
    End Sub

    <Theory>
    <InlineData("", "20260131", "期間の開始日を入力してください")>
    <InlineData("20260101", "", "期間の終了日を入力してください")>
    <InlineData("20260201", "20260131", "期間の範囲指定が不正です")>
    Public Sub Job7_PeriodErrors_NothingSearched(ByVal strFr As String, ByVal strTo As String, ByVal strMsg As String)
        ' Each bad period leaves the main grid empty and records exactly one message, the one
        ' given. The third case has its start date after its end date.
        Search("", strFr, strTo, False, Sub(frm) Assert.Equal("", Cols(frm, "spdMain", 0)))
        Assert.Equal({strMsg}, Messages.ToArray)
    End Sub

    <Fact>
    Public Sub Job6_WindowBounds_ComeBack()
        ' Bounds set on one instance must come back on a new instance opened afterwards. The first
        ' form is closed before the second opens, so anything done at close has already happened.
        Dim rect As New Rectangle(40, 30, 900, 600)
        RunUi(Sub()
                  Using frm As New FRM_LZ15_001
                      frm.Show()
                      frm.Bounds = rect
                      frm.Close()
                  End Using
                  Using frm As New FRM_LZ15_001
                      frm.Show()
                      Assert.Equal(rect, frm.Bounds)
                  End Using
              End Sub)
    End Sub

End Class
