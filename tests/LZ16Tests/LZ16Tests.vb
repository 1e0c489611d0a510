'------------------------------------------------------------------------------------------------------------
' LZ16 稼働率回収率表 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード KR の行だけを使う。画面はテスト用の STA スレッドで動かす (TestUi)。
'------------------------------------------------------------------------------------------------------------
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests the LZ16 utilization and collection-rate report in two ways. Screen tests seed company KR
''' with items, stock movements, a purchase, shipments, returns and sales. They open the form
''' through Search, set the period and options, run SubF5Syori by reflection and read the main sheet
''' through Cols. Calculation tests skip the database: SetJoken writes conditions straight into the
''' module's shared m_Joken structure. RunOnHinMst then places a hand-made HIN_MST table in the
''' shared m_dsTmp and calls one module function, so exclusion, sort and rate rules are checked on
''' chosen numbers. These shared fields persist between tests, so each such test sets them before
''' calling.
''' </summary>
Public Class LZ16Tests
    Implements IDisposable

    Private Const C_KAI As String = "KR"
    ''' <summary>
    ''' Tables emptied for KR before and after each test. Every table the seed data or AddSyukka
    ''' fills appears here.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"M52_HIN", "M51_HIN_BNR", "M57_TANPIN", "M62_HIN_SYU", "R31_SOUKO_HIN", "D08_JYU_SYUKKA", "D09_TANPIN_KOKAN",
                                                       "D13_URI_HENKYAK", "D11_URI_HD", "D12_URI_BD", "D31_SIR_HD", "D32_SIR_BD", "C16_OPELOG"}
    ''' <summary>
    ''' The assembly holding the form, used to reach the module types MDL_LZ16_Main and MDL_LZ16_001
    ''' by name for reflection.
    ''' </summary>
    Private Shared ReadOnly m_asm As Assembly = GetType(FRM_LZ16_001).Assembly

#Region "準備・後始末"
    ''' <summary>
    ''' H1 ドリル (分類 B1・区分 K1・単価 1000) : 在庫 3/1 に 2・4/11 に仕入 1 (5000)、
    '''   出荷 4/1 に 2 (4/10 に 1 返却)、3/1 に 2 (3/15 に 1 返却、残りは貸出中)、
    '''   売上 4/20 10000 + 基本料 2000、前年 2025/4/15 8000、2025/5/1 500、未計上 99999
    ''' H2 発電機 (分類 B2・区分 K2・単品 U1 50000 / U2 30000) : 出荷 U1 4/16 から貸出中、売上 U1 4/20 6000
    ''' </summary>
    Public Sub New()
        InitProgram("LZ16", C_KAI)
        ' Shared globals the report reads. The company name shows up in the grand total row, and
        ' the other global is emptied before every test so no earlier value carries over.
        gstrKaiRyk = "テスト会社"
        gunyZAIKO_KAISI_YMD = ""
        CleanKaisya(C_KAI, m_strTables)
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, TANPIN_FL, HSIR_TNK_NUKI, HIN_BNR_CD1, HIN_KBN1, ZAIKO_YOUHI, SIYO_KBN) VALUES " &
             "('KR', 'H1', N'ドリル', N'ドリル', 0, 1000, 'B1', 'K1', 1, 1), ('KR', 'H2', N'発電機', N'発電機', 1, 0, 'B2', 'K2', 1, 1)")
        Exec("INSERT INTO M51_HIN_BNR (KAISYA_CD, HIN_BNR_KBN, HIN_BNR_CD, HIN_BNR_NM) VALUES ('KR', '1', 'B1', N'工具'), ('KR', '1', 'B2', N'発電機類')")
        Exec("INSERT INTO M57_TANPIN (KAISYA_CD, HIN_CD, KANRI_NO, SYUTOKU_KIN, SYUTOKU_YMD) VALUES ('KR', 'H2', 'U1', 50000, '20250101'), ('KR', 'H2', 'U2', 30000, '20250101')")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR) VALUES ('KR', 'R', 101)")
        Exec("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, HIN_CD, KANRI_NO, INOUT_YMD, SUR, HIN_SYU_BNR, DEN_BNR_CD) VALUES " &
             "('KR', 'H1', '', '20260301', 2, 62, '0'), ('KR', 'H1', '', '20260411', 1, 62, '3'), ('KR', 'H2', 'U1', '20250101', 1, 62, '0'), ('KR', 'H2', 'U2', '20250101', 1, 62, '0')")
        ' The purchase of 4/11 is posted (KEIJO_FL 1), and its 5000 before tax joins the stock
        ' value in H1's acquisition amount of 8,000 in Job1.
        Exec("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_YMD, KEIJO_FL) VALUES ('KR', 1, '20260411', 1)")
        Exec("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, HIN_CD, ZEIOFF) VALUES ('KR', 1, 'H1', 5000)")
        AddSyukka(1, "H1", "", "20260401", 2)
        AddSyukka(2, "H1", "", "20260301", 2)
        AddSyukka(4, "H2", "U1", "20260416", 1)
        Exec("INSERT INTO D13_URI_HENKYAK (KAISYA_CD, SYUKKA_DATA_NO, END_YMD, HENK_SUR) VALUES ('KR', 1, '20260410', 1), ('KR', 2, '20260315', 1)")
        ' Sales 4 is not posted (KEIJO_FL 0), so its 99999 never reaches Job1's figures. Sales 2
        ' and 3 fall a year earlier, and only sales 2 lies inside April of the previous year,
        ' giving H1's 8,000 previous-year amount.
        Exec("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_YMD, KEIJO_FL) VALUES " &
             "('KR', 1, '20260420', 1), ('KR', 2, '20250415', 1), ('KR', 3, '20250501', 1), ('KR', 4, '20260425', 0), ('KR', 5, '20260420', 1)")
        Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, HIN_CD, KIKAKU, ZEIOFF) VALUES " &
             "('KR', 1, 1, 0, 'H1', '', 10000), ('KR', 1, 1, 1, 'H1', '', 2000), ('KR', 2, 1, 0, 'H1', '', 8000), ('KR', 3, 1, 0, 'H1', '', 500), " &
             "('KR', 4, 1, 0, 'H1', '', 99999), ('KR', 5, 1, 0, 'H2', 'U1', 6000)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
    End Sub

    Private Shared Sub AddSyukka(ByVal intNo As Integer, ByVal strHin As String, ByVal strKanri As String, ByVal strStart As String, ByVal intSur As Integer)
        ' The SQL is built by concatenation from the arguments. HAIT_YMD equals the start date,
        ' HEN_SUMI_YMD is empty and the item type is always R, the only type seeded in M62 for
        ' this company.
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, HIN_CD, KIKAKU, HIN_SYU_CD, START_YMD, HAIT_YMD, HEN_SUMI_YMD, URI_SUR) VALUES " &
             "('KR', " & intNo & ", '" & strHin & "', '" & strKanri & "', 'R', '" & strStart & "', '" & strStart & "', '', " & intSur & ")")
    End Sub
#End Region

#Region "画面"
    ''' <summary>画面を開いて期間と条件を入れ、検索 (F5) した後の処理をする</summary>
    Private Shared Sub Search(ByVal strFr As String, ByVal strTo As String, ByVal setJoken As Action(Of FRM_LZ16_001), ByVal after As Action(Of FRM_LZ16_001))
        ' setJoken may be Nothing. It runs after the period is filled and before SubF5Syori, so
        ' any option controls it changes are in place when the search reads them. The search is
        ' started by calling SubF5Syori directly rather than through a key.
        RunUi(Sub()
                  Using frm As New FRM_LZ16_001
                      frm.Show()
                      Application.DoEvents()
                      DirectCast(Fld(frm, "txtKikanFr"), Control).Text = strFr
                      DirectCast(Fld(frm, "txtKikanTo"), Control).Text = strTo
                      If setJoken IsNot Nothing Then setJoken(frm)
                      Invoke(frm, "SubF5Syori")
                      after(frm)
                      frm.Close()
                  End Using
              End Sub)
    End Sub

    ''' <summary>一覧の列の文字 (列は ";"、行は "|" で区切る)</summary>
    Private Shared Function Cols(ByVal frm As FRM_LZ16_001, ParamArray intCols() As Integer) As String
        ' Reads the sheet field spdMain_Sheet1 directly. Unlike the LZ15 helper, the text is not
        ' trimmed, so expected strings must match the cell formatting exactly.
        Dim sh As FarPoint.Win.Spread.SheetView = DirectCast(Fld(frm, "spdMain_Sheet1"), FarPoint.Win.Spread.SheetView)
        Return String.Join("|", Enumerable.Range(0, sh.RowCount).Select(Function(r) String.Join(";", intCols.Select(Function(c) sh.Cells(r, c).Text))))
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal frm As FRM_LZ16_001, ByVal strNm As String) As T
        ' FindCtl finds the control by name. DirectCast throws if the control found is of another
        ' type than T.
        Return DirectCast(FindCtl(frm, strNm), T)
    End Function
#End Region

#Region "集計部品 (条件と商品表を直接与える)"
    ''' <summary>
    ''' Order of the decimal columns in HIN_MST. The numbers after the item code in each row given
    ''' to RunOnHinMst follow this order. For example, in HinCds row H1, 10 is TYOBO_NISSU, 100 is
    ''' SYUTOKU_KIN and 30 is KADO_RITU.
    ''' </summary>
    Private Shared ReadOnly m_strNumCols() As String = {"KADO_NISSU", "TYOBO_NISSU", "KAISYU_KIN", "KAISYU_KIN_ZEN", "KAISYU_KIN_ALL", "SYUTOKU_KIN", "KADO_RITU", "ZENNEN_HI", "KAISYU_RITU"}

    ''' <summary>条件を既定に戻し、項目に値を入れる (項目名, 値, 項目名, 値 ...)</summary>
    Private Shared Sub SetJoken(ParamArray objNmVal() As Object)
        Dim fi As FieldInfo = m_asm.GetType("MiteRio.MDL_LZ16_Main").GetField("m_Joken", C_FLAGS)
        Dim objJoken As ValueType = DirectCast(fi.GetValue(Nothing), ValueType)      'Object にすると VB が値をコピーする
        ' Initialize and the SetValue calls below act on the boxed copy held in objJoken. Only the
        ' final fi.SetValue writes the result back into the module's field. Calling Initialize
        ' first means only the pairs given here differ from what Initialize leaves.
        objJoken.GetType.GetMethod("Initialize").Invoke(objJoken, Nothing)
        ' Arguments come as name and value pairs, so an odd count fails when reading objNmVal(i +
        ' 1). Values for enum fields are converted with Enum.ToObject, which lets SortType be
        ' passed as a plain integer 0 to 3.
        For i As Integer = 0 To objNmVal.Length - 1 Step 2
            Dim fiItem As FieldInfo = objJoken.GetType.GetField(CStr(objNmVal(i)))
            fiItem.SetValue(objJoken, If(fiItem.FieldType.IsEnum, [Enum].ToObject(fiItem.FieldType, objNmVal(i + 1)), objNmVal(i + 1)))
        Next
        fi.SetValue(Nothing, objJoken)
    End Sub

    ''' <summary>商品表 HIN_MST (商品コードと m_strNumCols の値) を作業用に置き、モジュールの関数を呼ぶ</summary>
    Private Shared Function RunOnHinMst(ByVal strFunc As String, ParamArray objRows()() As Object) As DataTable
        Dim dt As New DataTable("HIN_MST")
        For Each strCol As String In {"GROUP_CD", "GROUP_NM", "HIN_CD", "HIN_NM", "KANRI_NO"}
            dt.Columns.Add(strCol, GetType(String))
        Next
        For Each strCol As String In m_strNumCols
            dt.Columns.Add(strCol, GetType(Decimal))
        Next
        For Each objRow() As Object In objRows
            ' Each input row supplies only the item code, used for both HIN_CD and HIN_NM,
            ' followed by its numbers. GROUP_CD, GROUP_NM and KANRI_NO stay empty.
            dt.Rows.Add(New Object() {"", "", objRow(0), objRow(0), ""}.Concat(objRow.Skip(1)).ToArray)
        Next
        Dim ds As New DataSet
        ds.Tables.Add(dt)
        Dim t As Type = m_asm.GetType("MiteRio.MDL_LZ16_001")
        ' m_dsTmp receives the table as input. m_ds is replaced by a new empty DataSet, so a
        ' function that writes output there starts from a fresh set rather than an earlier test's
        ' result.
        t.GetField("m_dsTmp", C_FLAGS).SetValue(Nothing, ds)
        t.GetField("m_ds", C_FLAGS).SetValue(Nothing, New DataSet)
        ' MakeDt_HyojiGroup is called with three string arguments and any other function with one,
        ' all of them empty.
        Dim args() As Object = If(strFunc = "MakeDt_HyojiGroup", New Object() {"", "", ""}, New Object() {""})
        ' A nonzero return from the module function fails the test.
        Assert.Equal(0, CInt(InvokeModule(m_asm, "MDL_LZ16_001", strFunc, args)))
        ' MakeDt_HyojiGroup's output is read as the first table in m_ds. For any other function
        ' the input table itself is returned, as in the rate test, which reads results from that
        ' table's rows.
        Return If(strFunc = "MakeDt_HyojiGroup", DirectCast(t.GetField("m_ds", C_FLAGS).GetValue(Nothing), DataSet).Tables(0), dt)
    End Function

    ''' <summary>H1～H5 : 帳簿日数・取得金額・売上・累計売上のどれかが 0、稼働率・前年比・回収率の順がそれぞれ違う</summary>
    Private Shared Function HinCds(ByVal strFunc As String) As String
        ' Worked orders: sorting by KADO_RITU descending gives H4 50, H5 40, H1 30, H3 20, H2 10.
        ' ZENNEN_HI gives H2, H4, H5, H1, H3. KAISYU_RITU gives H5, H1, H3, H4, H2. These are the
        ' orders sort types 1 to 3 expect.
        Dim dt As DataTable = RunOnHinMst(strFunc,
                                          New Object() {"H1", 0, 10, 50, 0, 80, 100, 30, 20, 40},
                                          New Object() {"H2", 0, 0, 50, 0, 80, 100, 10, 50, 10},
                                          New Object() {"H3", 0, 10, 50, 0, 80, 0, 20, 10, 30},
                                          New Object() {"H4", 0, 10, 0, 0, 80, 100, 50, 40, 20},
                                          New Object() {"H5", 0, 10, 0, 0, 0, 100, 40, 30, 50})
        Return String.Join(",", dt.Rows.Cast(Of DataRow).Select(Function(dr) CStr(dr("HIN_CD"))))
    End Function
#End Region

    <Fact>
    Public Sub Job1_Search_ListsDaysAmountsRatesAndCompanyTotal()
        Search("20260401", "20260430", Nothing,
               Sub(frm)
                   '稼働日数 H1 : 1×10 + 1×30 (4/1 出荷分) + 1×30 (期間前の返却の残り)、帳簿日数 2×10 + 3×20
                   '取得金額 H1 : 在庫 3 × 1000 + 仕入 5000、H2 : 単品の取得金額 50000 + 30000
                   Assert.Equal("H1;ドリル;8,000;70;80;87.50;12,000;8,000;150.00;20,500;256.25|" &
                                "H2;発電機;80,000;15;60;25.00;6,000;0;0.00;6,000;7.50|" &
                                ";＊　テスト会社計　＊;88,000;85;140;60.70;18,000;8,000;225.00;26,500;30.10", Cols(frm, 1, 2, 4, 5, 6, 7, 8, 9, 10, 11, 12))
               End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Job2_PerUnit_ExchangeCountsOldAndNewUnit()
        '貸出中に U1 から U2 へ交換 (5/15)：U1 は 4/10～4/30、U2 は 5/1～5/31
        AddSyukka(6, "H2", "U1", "20260410", 1)
        Exec("INSERT INTO D09_TANPIN_KOKAN (KAISYA_CD, SYUKKA_DATA_NO, LINE_NO, HIN_CD, HIN_CD_MAE, KIKAKU_MAE, HIN_CD_ATO, KIKAKU_ATO, KOKAN_YMD_MAE, KOKAN_YMD_ATO) VALUES " &
             "('KR', 6, 1, 'H2', 'H2', 'U1', 'H2', 'U2', '20260410', '20260515')")
        Search("20260401", "20260531",
               Sub(frm)
                   ' chkTanpin switches the list to one row per unit, and txtHinCdFr starts the
                   ' item range at H2. The expected last row totals both units: 50,000 + 30,000,
                   ' 67 + 31 active days and 61 + 61 book days (April plus May).
                   Ctl(Of CheckBox)(frm, "chkTanpin").Checked = True
                   Ctl(Of TextBox)(frm, "txtHinCdFr").Text = "H2"
               End Sub,
               Sub(frm) Assert.Equal("H2;U1;50,000;67;61;6,000|H2;U2;30,000;31;61;0|;;80,000;98;122;6,000", Cols(frm, 1, 3, 4, 5, 6, 8)))
    End Sub

    <Fact>
    Public Sub Job3_Category1_GroupsWithTotals()
        ' Grouping by category 1 puts a subtotal row after each group and the company total last.
        ' Each group holds one item, so the rate column repeats Job1's 87.50 and 25.00.
        Search("20260401", "20260430", Sub(frm) Ctl(Of RadioButton)(frm, "radBnr1Hin").Checked = True,
               Sub(frm) Assert.Equal("工具;H1;ドリル;87.50|工具;;＊　工具計　＊;87.50|発電機類;H2;発電機;25.00|発電機類;;＊　発電機類計　＊;25.00|" &
                                     "テスト会社;;＊　テスト会社計　＊;60.70", Cols(frm, 0, 1, 2, 7)))
    End Sub

    <Theory>
    <InlineData("txtBnrCd", "B1", "H1")>
    <InlineData("txtHinKbn1", "K2", "H2")>
    <InlineData("txtHinCdTo", "H1", "H1")>
    Public Sub Job3_ItemRangeCategoryAndClassNarrowItems(ByVal strCtl As String, ByVal strVal As String, ByVal strHin As String)
        ' Each filter alone leaves one item. The trailing "|" comes from the company total row,
        ' whose column 1 is empty.
        Search("20260401", "20260430", Sub(frm) Ctl(Of TextBox)(frm, strCtl).Text = strVal,
               Sub(frm) Assert.Equal(strHin & "|", Cols(frm, 1)))
    End Sub

    <Theory>
    <InlineData("Jogai_Zaiko0", "H1,H3,H4,H5")>
    <InlineData("Jogai_Syutoku0", "H1,H2,H4,H5")>
    <InlineData("Jogai_Kaisyu0", "H1,H2,H3")>
    <InlineData("Jogai_Kaisyu0_All", "H1,H2,H3,H4")>
    Public Sub Job4_EachExclusionDropsItsZeroRows(ByVal strJogai As String, ByVal strExpected As String)
        ' From the HinCds data: zero TYOBO_NISSU drops H2, zero SYUTOKU_KIN drops H3, zero
        ' KAISYU_KIN drops H4 and H5, and zero KAISYU_KIN_ALL drops only H5.
        SetJoken(strJogai, True, "SortType", 0)
        Assert.Equal(strExpected, HinCds("MakeDt_HyojiGroup"))
    End Sub

    <Theory>
    <InlineData(0, "H1,H2,H3,H4,H5")>
    <InlineData(1, "H4,H5,H1,H3,H2")>
    <InlineData(2, "H2,H4,H5,H1,H3")>
    <InlineData(3, "H5,H1,H3,H4,H2")>
    Public Sub Job4_EachSortOrdersRows(ByVal intSort As Integer, ByVal strExpected As String)
        ' Sort 0 keeps item code order. Sorts 1 to 3 follow the worked orders given for HinCds.
        SetJoken("SortType", intSort)
        Assert.Equal(strExpected, HinCds("MakeDt_HyojiGroup"))
    End Sub

    <Fact>
    Public Sub Rates_ZeroDenominatorsGiveZero()
        SetJoken("TanpinOn", True)
        ' TYOBO_NISSU, KAISYU_KIN_ZEN and SYUTOKU_KIN are 0 in this row. The 9s placed in the
        ' three rate columns must come back as 0, with no division by zero and no old value left
        ' behind.
        Dim dr As DataRow = RunOnHinMst("SetData_Ritu", New Object() {"H1", 5, 0, 100, 0, 100, 0, 9, 9, 9}).Rows(0)
        Assert.Equal({0D, 0D, 0D}, {CDec(dr("KADO_RITU")), CDec(dr("ZENNEN_HI")), CDec(dr("KAISYU_RITU"))})
    End Sub

    <Fact>
    Public Sub Job5_WithoutBaseFee_MainLinesOnly()
        ' Without the base fee, only main lines count: H1's sales become 10,000, and against last
        ' year's 8,000 the ratio is 125.00.
        Search("20260401", "20260430", Sub(frm) Ctl(Of CheckBox)(frm, "chkKihon").Checked = False,
               Sub(frm) Assert.StartsWith("H1;10,000;8,000;125.00", Cols(frm, 1, 8, 9, 10)))
    End Sub

    <Fact>
    Public Sub Job6_WindowSizeAndPositionComeBack()
        RunUi(Sub()
                  Using frm As New FRM_LZ16_001
                      frm.Show()
                      ' Bounds set on the first instance must be restored by a second instance
                      ' opened after the first one is closed.
                      frm.Bounds = New Rectangle(40, 30, 900, 600)
                      frm.Close()
                  End Using
                  Using frm As New FRM_LZ16_001
                      frm.Show()
                      Assert.Equal(New Rectangle(40, 30, 900, 600), frm.Bounds)
                      frm.Close()
                  End Using
              End Sub)
    End Sub

    <Theory>
    <InlineData("20260401", "", "期間の終了日を入力してください")>
    <InlineData("20260430", "20260401", "期間の範囲指定が不正です")>
    Public Sub Job7_BadPeriod_RefusedWithoutSearch(ByVal strFr As String, ByVal strTo As String, ByVal strMsg As String)
        ' m_ds is captured before the search. Assert.Same afterwards shows that a refused period
        ' did not replace the module's result set.
        Dim objDs As Object = m_asm.GetType("MiteRio.MDL_LZ16_001").GetField("m_ds", C_FLAGS).GetValue(Nothing)
        Search(strFr, strTo, Nothing, Sub(frm) Assert.Equal("", Cols(frm, 1)))
        Assert.Equal({strMsg}, Messages)
        Assert.Same(objDs, m_asm.GetType("MiteRio.MDL_LZ16_001").GetField("m_ds", C_FLAGS).GetValue(Nothing))
    End Sub

End Class
