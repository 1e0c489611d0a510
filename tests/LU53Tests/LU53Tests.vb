'------------------------------------------------------------------------------------------------------------
' LU53 売上内訳表 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード U3 の行だけを使う。画面はテスト用の STA スレッドで動かす (TestUi)。
'------------------------------------------------------------------------------------------------------------
Imports MiteRio.Tests.TestUi

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Checks the sales breakdown report for one month against a database, using only rows under
''' company U3 seeded in the constructor and cleared in Dispose. Screen tests run FRM_LU53_001 on
''' the UI thread and call SubF5Syori, then read spdList. GetData tests set the module's m_Joken and
''' call SalesBreakdownData.GetData, then read the AllData table. That table holds customer rows,
''' closing-date subtotal rows, blank separators (SIME_YMD ending "_Empty"), optional office or rep
''' totals and a company total. Names and Kin turn that table into short strings to compare.
''' </summary>
Public Class LU53Tests
    Implements IDisposable

    ''' <summary>
    ''' Must match the 'U3' literals written inside Seed.
    ''' </summary>
    Private Const C_KAI As String = "U3"
    Private Shared ReadOnly m_asm As Assembly = GetType(FRM_LU53_001).Assembly
    Private Shared ReadOnly m_strTables() As String = {"D11_URI_HD", "D12_URI_BD", "M20_JIGYOUSYO", "M29_TANTO", "M32_TOKSK", "M62_HIN_SYU", "C14_ACTIVE_PG", "C16_OPELOG"}

    ''' <summary>
    ''' Expected subtotal labels; the 11/30 row follows the per-transaction (都度) slips.
    ''' </summary>
    Private Const C_SIME20 As String = "＊　11/20 締 計　＊"
    Private Const C_SIME25 As String = "＊　11/25 締 計　＊"
    Private Const C_SIME30 As String = "＊　11/30 締 計　＊"
    ''' <summary>
    ''' Built from gstrKaiRyk, set in the constructor, so the two must stay in step.
    ''' </summary>
    Private Const C_KAISYA As String = "＊　テスト会社計　＊"

#Region "準備・後始末"
    Public Sub New()
        InitProgram("LU53", C_KAI)
        gstrKaiRyk = "テスト会社"
        ' Turns off office presetting; one test changes it, and the next test's constructor sets
        ' it back.
        gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.Nashi
        CleanKaisya(C_KAI, m_strTables)
        Seed()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
    End Sub

    ''' <summary>
    ''' 得意先 K1 A商事 (本社 J1・山田 T1)、K2 B建設 (大阪 J2・鈴木 T2)、K3 C工業 (本社 J1・鈴木 T2)。品種 H0～H6 は内訳 0～6、H9 は 9。
    ''' 2025年11月の計上済み売上：1 (K1 20日締)、2・8 (K2 20日締、8 は仕入先付き)、3 (K3 25日締)、4・5 (K1 都度 = 売上入力の書く締集計区分 2)。
    ''' 6 は未計上、7 は12月締。
    ''' </summary>
    Private Shared Sub Seed()
        Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_RM) VALUES ('U3', 'J1', N'本社'), ('U3', 'J2', N'大阪')")
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_RM) VALUES ('U3', 'T1', N'山田'), ('U3', 'T2', N'鈴木')")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM, JIGYOU_CD, EIG_TNT_CD) VALUES " &
             "('U3', 'K1', N'A商事', 'J1', 'T1'), ('U3', 'K2', N'B建設', 'J2', 'T2'), ('U3', 'K3', N'C工業', 'J1', 'T2')")
        ' Flags map to amount columns as follows: 0 Rental, 1 Kihon, 2 Hosyo, 3 Untin, 4 Syuri, 5
        ' Nenryo, 6 Hanbai, 9 Sonota.
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_UTIWAKE_FL) VALUES ('U3', 'H0', 0), ('U3', 'H1', 1), ('U3', 'H2', 2), " &
             "('U3', 'H3', 3), ('U3', 'H4', 4), ('U3', 'H5', 5), ('U3', 'H6', 6), ('U3', 'H9', 9)")
        Exec("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, TOKSK_CD, SIME_TYPE, SIME_YMD, KEIJO_FL) VALUES " &
             "('U3', 1, 'K1', 0, '20251120', 1), ('U3', 2, 'K2', 0, '20251120', 1), ('U3', 3, 'K3', 0, '20251125', 1), " &
             "('U3', 4, 'K1', 2, '20251105', 1), ('U3', 5, 'K1', 2, '20251112', 1), ('U3', 6, 'K2', 0, '20251120', 0), " &
             "('U3', 7, 'K1', 0, '20251220', 1), ('U3', 8, 'K2', 0, '20251120', 1)")
        ' Sale 8 has supplier S1: its flag 0 and flag 2 lines (700 + 70) become W_Rental 770,
        ' while its flag 3 line of 30 stays Untin, giving Untin 300 + 30 = 330 at the 11/20 close.
        Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, HIN_SYU_CD, SIRSK_CD, ZEIOFF, IKKATUZEI) VALUES " &
             "('U3', 1, 1, 0, 'H0', '', 1000, 150), ('U3', 1, 2, 0, 'H1', '', 200, 0), ('U3', 1, 3, 0, 'H3', '', 300, 0), " &
             "('U3', 2, 1, 0, 'H4', '', 400, 0), ('U3', 2, 2, 0, 'H9', '', 900, 0), " &
             "('U3', 3, 1, 0, 'H5', '', 500, 0), ('U3', 3, 2, 0, 'H6', '', 600, 0), ('U3', 3, 3, 0, 'H2', '', 250, 0), " &
             "('U3', 4, 1, 0, 'H0', '', 100, 0), ('U3', 5, 1, 0, 'H0', '', 50, 0), ('U3', 6, 1, 0, 'H0', '', 9999, 0), ('U3', 7, 1, 0, 'H0', '', 8888, 0), " &
             "('U3', 8, 1, 0, 'H0', 'S1', 700, 0), ('U3', 8, 2, 0, 'H2', 'S1', 70, 0), ('U3', 8, 3, 0, 'H3', 'S1', 30, 0)")
    End Sub
#End Region

#Region "呼び出し"
    ''' <summary>条件 m_Joken を初期化して帳票種類と値を入れ、GetData の AllData を返す (無ければ Nothing)</summary>
    Private Shared Function AllData(ByVal intKind As Integer, ParamArray kv() As Object) As DataTable
        Dim fiJoken As FieldInfo = m_asm.GetType("MiteRio.MDL_LU53_Main").GetField("m_Joken", C_FLAGS)
        Dim objJoken As ValueType = DirectCast(fiJoken.GetValue(Nothing), ValueType)
        Dim t As Type = objJoken.GetType
        t.GetMethod("Initialize").Invoke(objJoken, Nothing)
        t.GetField("SheetKind").SetValue(objJoken, [Enum].ToObject(t.GetField("SheetKind").FieldType, intKind))
        ' Defaults to November 2025; a KikanYm pair in kv overrides it.
        t.GetField("KikanYm").SetValue(objJoken, "202511")
        For i As Integer = 0 To kv.Length - 1 Step 2
            t.GetField(CStr(kv(i))).SetValue(objJoken, kv(i + 1))
        Next
        fiJoken.SetValue(Nothing, objJoken)

        ' The DataSet slot starts as Nothing and is filled by GetData.
        Dim args() As Object = {Nothing, ""}
        Assert.Equal(0, CInt(InvokeModule(m_asm, "SalesBreakdownData", "GetData", args)))
        Dim ds As DataSet = DirectCast(args(0), DataSet)
        ' A month with no data yields no AllData table, and that is returned as Nothing.
        Return If(ds.Tables.Contains("AllData"), ds.Tables("AllData"), Nothing)
    End Function

    ''' <summary>行ごとの得意先名 (合計行は見出し、区切りの空行は "-")</summary>
    Private Shared Function Names(ByVal dt As DataTable) As String
        ' Separator rows have no customer name to show, so they are marked "-".
        Return String.Join("|", dt.Rows.Cast(Of DataRow).Select(Function(dr) If(CStr(dr("SIME_YMD")).EndsWith("_Empty"), "-", CStr(dr("TOKSK_RM")))))
    End Function

    ''' <summary>0 でない内訳金額 (列名=金額)</summary>
    Private Shared Function Kin(ByVal dr As DataRow) As String
        Dim dt As DataTable = dr.Table
        ' Amount columns are those after TOKSK_RM; DBNull and zero values are skipped, and "0.##"
        ' prints 1000 as "1000".
        Return String.Join(",", dt.Columns.Cast(Of DataColumn).Skip(dt.Columns("TOKSK_RM").Ordinal + 1).
                           Where(Function(c) Not IsDBNull(dr(c)) AndAlso CDec(dr(c)) <> 0).Select(Function(c) c.ColumnName & "=" & CDec(dr(c)).ToString("0.##")))
    End Function

    Private Shared Function RowOf(ByVal dt As DataTable, ByVal strRm As String) As DataRow
        ' Takes the last row with that name; it throws if none matches.
        Return dt.Rows.Cast(Of DataRow).Last(Function(dr) CStr(dr("TOKSK_RM")) = strRm)
    End Function
#End Region

#Region "画面"
    <Fact>
    Public Sub Screen_CodeOrder_ListsMonthWithClosingAndCompanyTotals()
        RunUi(Sub()
                  Using frm As New FRM_LU53_001
                      frm.Show()
                      DirectCast(Fld(frm, "txtKikanYm"), Control).Text = "202511"
                      Invoke(frm, "SubF5Syori")
                      With DirectCast(Fld(frm, "spdList"), FpSpread).ActiveSheet
                          Assert.Equal(10, .RowCount)
                          ' Rows 3 and 6 are blank separators between closing groups.
                          Assert.Equal({"A商事", "B建設", C_SIME20, "", "C工業", C_SIME25, "", "A商事(都度)", C_SIME30, C_KAISYA},
                                       Enumerable.Range(0, 10).Select(Function(r) .Cells(r, 4).Text).ToArray)
                          Assert.Equal("2025/11/20", .Cells(0, 2).Text)
                          Assert.Equal("2025/11/30", .Cells(7, 2).Text)
                          Assert.Equal("1,000", .Cells(0, 5).Text)
                          ' 300 from sale 1 plus 30 from sale 8.
                          Assert.Equal(330D, CDec(.Cells(2, 8).Value))           '運賃の締日計
                          ' 1000 + 100 + 50; sale 6 (9999, not posted) and sale 7 (8888, December)
                          ' are left out.
                          Assert.Equal(1150D, CDec(.Cells(9, 5).Value))          'レンタルの会社計 (未計上・他の月は除く)
                          Assert.Equal(770D, CDec(.Cells(9, 13).Value))          'Wレンタル
                          Assert.Equal(150D, CDec(.Cells(9, 14).Value))          '一括税
                      End With
                      Assert.Empty(Messages)

                      DirectCast(Fld(frm, "txtKikanYm"), Control).Text = "202501"
                      Invoke(frm, "SubF5Syori")
                      ' A month without data clears the sheet and raises the single message
                      ' checked below.
                      Assert.Equal(0, DirectCast(Fld(frm, "spdList"), FpSpread).ActiveSheet.RowCount)
                  End Using
              End Sub)
        Assert.Equal({"出力するデータがありません"}, Messages.ToArray)
    End Sub

    <Fact>
    Public Sub Screen_PresetsLoginOffice_AndNarrowsByIt()
        gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou
        gstrInpJigyou = "J2"
        RunUi(Sub()
                  Using frm As New FRM_LU53_001
                      frm.Show()
                      ' The login office J2 is copied into the office box when the form opens, and
                      ' it then narrows the list to B建設.
                      Assert.Equal("J2", DirectCast(Fld(frm, "txtJigyouCd"), Control).Text)
                      DirectCast(Fld(frm, "txtKikanYm"), Control).Text = "202511"
                      Invoke(frm, "SubF5Syori")
                      With DirectCast(Fld(frm, "spdList"), FpSpread).ActiveSheet
                          Assert.Equal({"B建設", C_SIME20, C_KAISYA}, Enumerable.Range(0, .RowCount).Select(Function(r) .Cells(r, 4).Text).ToArray)
                      End With
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub
#End Region

#Region "GetData"
    <Fact>
    Public Sub GetData_CodeOrder_SplitsByBreakdownFlag()
        Dim dt As DataTable = AllData(0)
        Assert.Equal("A商事|B建設|" & C_SIME20 & "|-|C工業|" & C_SIME25 & "|-|A商事(都度)|" & C_SIME30 & "|" & C_KAISYA, Names(dt))
        ' Row 0 is A商事 (sale 1); row 2 is the 11/20 subtotal and adds B建設 to it; row 4 is C工業.
        Assert.Equal("Rental=1000,Kihon=200,Untin=300,Ikkatuzei=150", Kin(dt.Rows(0)))
        Assert.Equal("Hosyo=250,Nenryo=500,Hanbai=600", Kin(dt.Rows(4)))
        Assert.Equal("Rental=1000,Kihon=200,Untin=330,Syuri=400,Sonota=900,W_Rental=770,Ikkatuzei=150", Kin(dt.Rows(2)))
        Assert.Equal("Rental=1150,Kihon=200,Hosyo=250,Untin=330,Syuri=400,Nenryo=500,Hanbai=600,Sonota=900,W_Rental=770,Ikkatuzei=150", Kin(RowOf(dt, C_KAISYA)))
    End Sub

    <Fact>
    Public Sub GetData_ByOffice_AddsOfficeTotals()
        Dim dt As DataTable = AllData(1)
        Assert.Equal("A商事|" & C_SIME20 & "|-|C工業|" & C_SIME25 & "|-|A商事(都度)|" & C_SIME30 & "|＊　本社計　＊|" &
                     "B建設|" & C_SIME20 & "|＊　大阪計　＊|" & C_KAISYA, Names(dt))
        ' The head office total has Untin 300 only, because the 30 belongs to B建設 in Osaka.
        Assert.Equal("Rental=1150,Kihon=200,Hosyo=250,Untin=300,Nenryo=500,Hanbai=600,Ikkatuzei=150", Kin(RowOf(dt, "＊　本社計　＊")))
        ' Office totals carry flag 2 and the office code as the group code.
        Assert.Equal(2, CInt(RowOf(dt, "＊　大阪計　＊")("GOKEI_ROW_FL")))
        Assert.Equal("J2", RowOf(dt, "＊　大阪計　＊")("GROUP_CD"))
    End Sub

    <Fact>
    Public Sub GetData_BySalesRep_AddsRepTotals()
        Dim dt As DataTable = AllData(2)
        Assert.Equal("A商事|" & C_SIME20 & "|-|A商事(都度)|" & C_SIME30 & "|＊　山田計　＊|" &
                     "B建設|" & C_SIME20 & "|-|C工業|" & C_SIME25 & "|＊　鈴木計　＊|" & C_KAISYA, Names(dt))
        ' Yamada has only A商事 and its per-transaction row: Rental 1000 + 150.
        Assert.Equal("Rental=1150,Kihon=200,Untin=300,Ikkatuzei=150", Kin(RowOf(dt, "＊　山田計　＊")))
    End Sub

    <Fact>
    Public Sub GetData_NarrowsByOfficeRepAndCustomerRange()
        Assert.Equal("B建設|" & C_SIME20 & "|" & C_KAISYA, Names(AllData(0, "BusinessCode", "J2")))
        Assert.Equal("B建設|" & C_SIME20 & "|-|C工業|" & C_SIME25 & "|" & C_KAISYA, Names(AllData(0, "TokTanCd", "T2")))
        Assert.Equal("C工業|" & C_SIME25 & "|" & C_KAISYA, Names(AllData(0, "TokskCdFr", "K3")))
        Assert.Equal("A商事|" & C_SIME20 & "|-|A商事(都度)|" & C_SIME30 & "|" & C_KAISYA, Names(AllData(0, "TokskCdTo", "K1")))
        ' An empty office code and a blank rep code both act as no condition.
        Assert.Equal("B建設|" & C_SIME20 & "|" & C_KAISYA, Names(AllData(0, "TokskCdFr", "K2", "TokskCdTo", "K2", "BusinessCode", "", "TokTanCd", " ")))
    End Sub

    <Fact>
    Public Sub GetData_NarrowsByCustomerClassAndCategory()
        ' Only K3 gets the class and category values, so each condition leaves just C工業.
        Exec("UPDATE M32_TOKSK SET TOKSK_BNR_CD = 'B1', TOKSK_KBN3 = 'X' WHERE KAISYA_CD = 'U3' AND TOKSK_CD = 'K3'")
        Assert.Equal("C工業|" & C_SIME25 & "|" & C_KAISYA, Names(AllData(0, "CustomerBannerCode", "B1")))
        Assert.Equal("C工業|" & C_SIME25 & "|" & C_KAISYA, Names(AllData(0, "TokskKbn3", "X")))
    End Sub

    <Fact>
    Public Sub GetData_SupplierLinesOfFlags0To2_CountAsWRental()
        Dim dr As DataRow = RowOf(AllData(0), "B建設")
        ' Sale 8's H0 and H2 lines go to W_Rental, and its H3 line stays in Untin.
        Assert.Equal("Untin=30,Syuri=400,Sonota=900,W_Rental=770", Kin(dr))
    End Sub

    <Fact>
    Public Sub GetData_PerTransactionSlips_SumIntoOneRowAfterClosingDates()
        Dim dr As DataRow = RowOf(AllData(0), "A商事(都度)")
        ' Sales 4 (5th) and 5 (12th) merge into one row with this month-end key, sorted after the
        ' real closing dates; 100 + 50 gives Rental 150.
        Assert.Equal("20251199", dr("SIME_YMD"))
        Assert.Equal(CInt(FKDef.genmSimeType.Tudo), CInt(dr("SIME_TYPE")))
        Assert.Equal("Rental=150", Kin(dr))
    End Sub

    <Fact>
    Public Sub GetData_EmptyMonth_GivesNoAllData()
        ' No posted sales fall in January 2025.
        Assert.Null(AllData(0, "KikanYm", "202501"))
    End Sub
#End Region

End Class
