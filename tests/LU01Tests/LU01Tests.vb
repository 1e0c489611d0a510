'------------------------------------------------------------------------------------------------------------
' LU01 売上明細表 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード LU の行だけを使う。画面はテスト用の STA スレッドで動かす (TestUi)。
'   条件 (MDL_LU01_Main.m_Joken) とデータの関数はモジュール内のものなので、リフレクションで触る。
'------------------------------------------------------------------------------------------------------------

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests for the LU01 sales detail and total report module, run against a test database with fixed
''' sales rows for company LU. Each test starts from the rows the constructor builds and ends with
''' Dispose clearing them. Conditions are changed by writing the module's static m_Joken structure
''' through reflection, and module functions are called the same way. GetData, GetGokeiData,
''' MakeWkTbl_Kesi and the save functions then read those conditions. The screens are driven through
''' private handlers and controls, and their output workbooks and messages are checked. Parallel
''' runs are turned off for the assembly because every test shares that static condition and the
''' same database rows.
''' </summary>
Public Class LU01Tests
    Implements IDisposable

    Private Const C_KAI As String = "LU"
    ''' <summary>
    ''' Tables cleared of LU rows before and after each test; M62_HIN_SYU and D16_URI_KESI are
    ''' included because single tests add rows to them.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"D11_URI_HD", "D12_URI_BD", "D16_URI_KESI", "WLU01_URI_MIKESI", "M32_TOKSK", "M33_GENBA", "C06_DENKU",
                                                       "M29_TANTO", "M52_HIN", "M57_TANPIN", "M62_HIN_SYU", "C15_UNYO", "C16_OPELOG"}
    Private Shared ReadOnly m_asm As Assembly = GetType(FRM_LU01_001).Assembly
    Private Shared ReadOnly m_tMain As Type = m_asm.GetType("MiteRio.MDL_LU01_Main")
    Private Shared ReadOnly m_fiJoken As FieldInfo = m_tMain.GetField("m_Joken", C_FLAGS)
    ''' <summary>
    ''' One folder per test instance; the constructor points gstrMyTmpDirNm at it, so workbooks
    ''' written by the screens can be found and removed.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "LU01Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    ''' <summary>
    ''' 売上 101 (1/05 T2・G1 S2 請求時外税 ドリル 2 + 基本料)、102 (1/10 T1・G2 S1 内税 車両 CAR1 トラック・普 と ドリル)、
    ''' 103 (2/12 T1・G1 S1 請求時外税 車両 CAR2 乗用車・軽、税率 8)、104 (3/01 範囲外)
    ''' </summary>
    Public Sub New()
        InitProgram("LU01", C_KAI)
        gstrPgNm = "売上明細表"
        gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.Nashi
        Directory.CreateDirectory(m_strWork)
        gstrMyTmpDirNm = m_strWork
        ' Rows left by an earlier run are cleared first, so the inserts below cannot hit duplicate
        ' keys.
        CleanKaisya(C_KAI, m_strTables)
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM) VALUES ('LU', 'T1', N'甲建設'), ('LU', 'T2', N'乙工業')")
        Exec("INSERT INTO M33_GENBA (KAISYA_CD, TOKSK_CD, GENBA_CD, GENBA_RM) VALUES ('LU', 'T1', 'G1', N'甲現場1'), ('LU', 'T1', 'G2', N'甲現場2'), ('LU', 'T2', 'G1', N'乙現場')")
        Exec("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, ZEIDEN_FL) VALUES ('LU', '510', N'掛売上', 0)")
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_RM) VALUES ('LU', 'S1', N'佐藤'), ('LU', 'S2', N'鈴木')")
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_RM) VALUES ('LU', 'H1', N'ドリル'), ('LU', 'H2', N'車両')")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_RM, HIN_SYU_UTIWAKE_FL) VALUES ('LU', 'K1', N'レンタル', 0)")
        Exec("INSERT INTO M57_TANPIN (KAISYA_CD, HIN_CD, KANRI_NO, CAR_SYU_FL, CAR_KEI_FL) VALUES ('LU', 'H2', 'CAR1', 3, 1), ('LU', 'H2', 'CAR2', 1, 2)")
        ' Slip 104 falls in March, outside the 1/01–2/28 range LoadDefault sets, so no expected
        ' result contains it.
        AddUri(101, "20260105", "20260199", "T2", "G1", "S2", 1)
        AddUri(102, "20260110", "20260199", "T1", "G2", "S1", 0)
        AddUri(103, "20260212", "20260220", "T1", "G1", "S1", 1)
        AddUri(104, "20260301", "20260399", "T1", "G1", "S1", 1)
        ' Arguments are slip, sequence, row kind (1 = basic fee), item, spec, quantity, amount,
        ' tax-excluded amount, tax, cost, tax class and rate; the second 101 row is slip 101's
        ' basic fee.
        AddBd(101, 1, 0, "H1", "A", 2, 2000, 2000, 200, 1200, "1", 10)
        AddBd(101, 1, 1, "H1", "A", 0, 500, 500, 50, 0, "1", 10)
        AddBd(102, 1, 0, "H2", "CAR1", 1, 11000, 10000, 1000, 6000, "1", 10)
        AddBd(102, 2, 0, "H1", "A", 1, 1100, 1000, 100, 500, "1", 10)
        AddBd(103, 1, 0, "H2", "CAR2", 1, 3000, 3000, 240, 1000, "2", 8)
        AddBd(104, 1, 0, "H1", "A", 1, 900, 900, 90, 100, "1", 10)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
        Try
            ' Errors while deleting the work folder are ignored so that cleanup of the folder
            ' cannot fail a test.
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub AddUri(ByVal intNo As Integer, ByVal strYmd As String, ByVal strSime As String, ByVal strTok As String, ByVal strGenba As String,
                              ByVal strTan As String, ByVal intTax As Integer)
        ' DEN_NO equals DATA_NO, JYU_NO is "J" plus the number and GENBA_NM1 is 現場 plus the site
        ' code, which the workbook checks expect (J103, 現場G1); every slip has KEIJO_FL 1.
        Exec("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIME_YMD, TOKSK_CD, GENBA_CD, GENBA_NM1, TAN_CD, TAX_PROC_FL, KEIJO_FL, KEIZOKU_FL, SIME_TYPE, GENKAKE_FL, JYU_NO) " &
             "VALUES ('LU', " & intNo & ", " & intNo & ", '" & strYmd & "', '" & strSime & "', '" & strTok & "', '" & strGenba & "', N'現場" & strGenba & "', '" & strTan & "', " &
             intTax & ", 1, 0, 0, 1, 'J" & intNo & "')")
    End Sub

    ''' <summary>売上明細 (行種 0:明細 1:基本料)</summary>
    Private Shared Sub AddBd(ByVal intNo As Integer, ByVal intSeq As Integer, ByVal intGyo As Integer, ByVal strHin As String, ByVal strKikaku As String,
                             ByVal intSur As Integer, ByVal intKin As Integer, ByVal intZeiOff As Integer, ByVal intZei As Integer, ByVal intGen As Integer,
                             ByVal strKazei As String, ByVal intZeirit As Integer)
        ' TANKA and KIN both get the amount, ZEI and IKKATUZEI both get the tax, and NISSU is
        ' fixed at 3, the days column in the printed sheet.
        Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, SUR, TANKA, KIN, ZEIOFF, ZEI, IKKATUZEI, " &
             "GEN_ZEIOFF, NISSU, KAZEI_CD, ZEIRIT) VALUES ('LU', " & intNo & ", " & intSeq & ", " & intGyo & ", " & intSeq & ", '510', '" & strHin & "', N'品" & strHin & "', '" &
             strKikaku & "', 'K1', " & intSur & ", " & intKin & ", " & intKin & ", " & intZeiOff & ", " & intZei & ", " & intZei & ", " & intGen & ", 3, '" & strKazei & "', " & intZeirit & ")")
    End Sub
#End Region

#Region "条件とデータ (モジュールの関数)"
    Private Shared Function Joken() As Object
        Return m_fiJoken.GetValue(Nothing)
    End Function

    Private Shared Function J(ByVal strNm As String) As Object
        ' Reads a condition field by name from a fresh copy of the structure, so it shows the
        ' latest SetJ.
        Return m_fiJoken.FieldType.GetField(strNm).GetValue(Joken())
    End Function

    Private Shared Sub SetJ(ByVal strNm As String, ByVal objVal As Object)
        '値型の箱は Object の変数に入れると写しになるので ValueType で持つ
        Dim obj As ValueType = DirectCast(Joken(), ValueType)
        m_fiJoken.FieldType.GetField(strNm).SetValue(obj, objVal)
        ' The changed box is written back to the static field; without this the module would keep
        ' its old condition.
        m_fiJoken.SetValue(Nothing, obj)
    End Sub

    Private Shared Function CallMdl(ByVal strNm As String, ParamArray args() As Object) As Object
        ' The args array is passed on, and the ByRef results the module sets come back in its
        ' elements, which callers read after the call.
        Return InvokeModule(m_asm, "MDL_LU01_001", strNm, args)
    End Function

    ''' <summary>既定の条件を読み、画面と同じく売上日の範囲 (1～2 月) を入れる</summary>
    Private Shared Sub LoadDefault(ByVal strNm As String)
        Dim args() As Object = {strNm, ""}
        ' SetDefaultJoken must return 0 before the date range is set; the empty second element
        ' receives any message.
        Assert.Equal(0, CInt(CallMdl("SetDefaultJoken", args)))
        SetJ("DenYmdFr", "20260101") : SetJ("DenYmdTo", "20260228")
    End Sub

    Private Shared Sub SetKeys(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String)
        Dim strKey() As String = DirectCast(J("Key"), String())
        ' The array is changed in place, so no SetJ is needed; element 0 is not used, and the
        ' three sort keys sit at 1 to 3.
        strKey(1) = strKey1 : strKey(2) = strKey2 : strKey(3) = strKey3
    End Sub

    Private Shared Function Data() As DataTable
        Dim args() As Object = {Nothing, ""}
        ' On failure the message the module returned and the connection's ErrMsg are shown
        ' together.
        Assert.True(CInt(CallMdl("GetData", args)) = 0, CStr(args(1)) & gcnnMain.ErrMsg)
        Return DirectCast(args(0), DataSet).Tables(0)
    End Function

    ''' <summary>GetData の列 (行順、"|" 区切り)</summary>
    Private Shared Function Rows(ParamArray strCol() As String) As String
        ' Each row becomes its chosen columns joined by ":" and rows are joined by "|", for
        ' example "103:T1G1|102:T1G2".
        Return String.Join("|", Data.Rows.Cast(Of DataRow).Select(Function(dr) String.Join(":", strCol.Select(Function(c) Num(dr(c))))))
    End Function

    Private Shared Function Num(ByVal obj As Object) As String
        ' Decimals lose their fraction (3000.00 gives "3000"); other values are trimmed, and
        ' DBNull becomes "".
        Return If(TypeOf obj Is Decimal, CDec(obj).ToString("0"), obj.ToString.Trim)
    End Function

    ''' <summary>GetGokeiData (処理中画面あり、中止を押した時は blnCancel) の行 (フラグ:キー1:名1:キー2:名2:列...)</summary>
    Private Shared Function GokeiRows(ByVal strCol() As String, Optional ByVal blnCancel As Boolean = False) As String
        Dim strRet As String = ""
        ' Run on the UI thread because GetGokeiData reports through a progress form that is stored
        ' in the module's m_frmSyori beforehand.
        RunUi(Sub()
                  Dim fiSyori As FieldInfo = m_tMain.GetField("m_frmSyori", C_FLAGS)
                  Dim frm As New FRM_COM09_001(Nothing, True)
                  fiSyori.SetValue(Nothing, frm)
                  Try
                      ' Pressing cancel before the call makes GetGokeiData stop at once, return a
                      ' negative value and put the message in args(1), which is then returned
                      ' instead of rows.
                      If blnCancel Then Invoke(frm, "btnCancel_Click", Nothing, EventArgs.Empty)
                      Dim args() As Object = {Nothing, ""}
                      If CInt(CallMdl("GetGokeiData", args)) < 0 Then
                          strRet = CStr(args(1))
                          Exit Sub
                      End If
                      ' Every row starts with the subtotal flag and the key 1 and key 2 codes and
                      ' names, followed by the asked columns.
                      strRet = String.Join("|", DirectCast(args(0), DataSet).Tables(0).Rows.Cast(Of DataRow).Select(
                          Function(dr) String.Join(":", {"KEY_KEI_FL", "KEY1_CD", "KEY1_NM", "KEY2_CD", "KEY2_NM"}.Concat(strCol).Select(Function(c) Num(dr(c))))))
                  Finally
                      ' The progress form is closed even if the call throws.
                      frm.Close()
                  End Try
              End Sub)
        Return strRet
    End Function

    <Fact>
    Public Sub DefaultCustomerList_GetData_LinesOfRangeInCustomerSiteSlipOrder()
        LoadDefault("得意先別売上明細表")
        ' Order is customer, site, slip; slip 101's basic-fee row is merged into its detail line,
        ' so 101 appears once while 102 has two lines.
        Assert.Equal("103:T1G1|102:T1G2|102:T1G2|101:T2G1", Rows("DATA_NO", "TOKSK_GENBA_CD"))
        Assert.Equal("得意先略名,現場名１,受注No,伝票No,売上日,商品ｺｰﾄﾞ,品名,型番・規格,種別,数量,日数,単価,金額,基本料,補償料",
                     String.Join(",", DirectCast(J("Hyoji_1"), IEnumerable).Cast(Of Object).Select(AddressOf IdOf)))
        '税込：内税の伝票は税込金額、外税は税抜 + 一括税
        Assert.Equal("甲建設:3240:0|甲建設:11000:0|甲建設:1100:0|乙工業:2200:550", Rows("TOKSK_RM", "KIN", "KIHON_KIN"))
        SetJ("ZeiKomi", False)
        Assert.Equal("3000:0|10000:0|1000:0|2000:500", Rows("KIN", "KIHON_KIN"))
    End Sub

    <Fact>
    Public Sub OtherDefaults_ItemAndStaffOrder_TwoLineForm()
        LoadDefault("商品別売上明細表")
        Assert.Equal("101|102|102|103", Rows("DATA_NO"))
        Assert.Equal("H1|H1|H2|H2", Rows("HIN_CD"))
        LoadDefault("担当者別売上明細表")
        Assert.Equal("103:佐藤|102:佐藤|102:佐藤|101:鈴木", Rows("DATA_NO", "TAN_RM"))
        LoadDefault("得意先別売上明細表　(２行形式)")
        ' The two-line form keeps a second column list of 15 entries.
        Assert.Equal(2, CInt(J("LineCount")))
        Assert.Equal(15, DirectCast(J("Hyoji_2"), IList).Count)
        Assert.Equal("103|102|102|101", Rows("DATA_NO"))
    End Sub

    <Fact>
    Public Sub MakeJokenSQL_ClosingRangeAndOtherFilters()
        LoadDefault("得意先別売上明細表")
        SetJ("SimeYmdFr", "20260201") : SetJ("SimeYmdTo", "20260228")
        ' The two False arguments are passed to MakeJokenSQL as given; the returned text is
        ' checked for the closing-date terms.
        Dim strSql As String = CStr(CallMdl("MakeJokenSQL", False, False))
        Assert.Contains("H.SIME_YMD >= '20260201' AND", strSql)
        ' The upper closing date 20260228 becomes 20260299, so closing codes such as 20260220 and
        ' the 99 month-end codes are inside the month.
        Assert.Contains("H.SIME_YMD <= '20260299' AND", strSql)
        Assert.Equal("103", Rows("DATA_NO"))
        SetJ("SimeYmdFr", "") : SetJ("SimeYmdTo", "20260131")
        ' With only the upper bound 20260131 (20260199), the slips closing on 20260199 remain and
        ' 103 (20260220) drops.
        Assert.Equal("102|102|101", Rows("DATA_NO"))

        LoadDefault("得意先別売上明細表")
        SetJ("TanCd", "S1") : SetJ("HinCdFr", "H2") : SetJ("SurFr", "1")
        ' Staff S1 keeps slips 102 and 103, and item H2 onward leaves one line each (CAR2 and
        ' CAR1).
        Assert.Equal("103|102", Rows("DATA_NO"))
        SetJ("KeijoOn", False)
        Assert.Contains("H.KEIJO_FL = 0 AND", CStr(CallMdl("MakeJokenSQL", False, False)))
        ' Every test slip has KEIJO_FL 1, so the KEIJO_FL = 0 filter leaves nothing.
        Assert.Equal("", Rows("DATA_NO"))
        SetJ("KeijoOn", True) : SetJ("SurFr", "x")
        ' A non-numeric quantity makes MakeJokenSQL throw; reflection wraps it in
        ' TargetInvocationException.
        Assert.Throws(Of TargetInvocationException)(Function() CallMdl("MakeJokenSQL", False, False))
    End Sub

    <Fact>
    Public Sub SortKeys_VehicleKeysInAnyPosition()
        LoadDefault("得意先別売上明細表")
        SetKeys("得意先", "現場", "車種")
        ' CAR_SYU_FL 1 shows as 乗用車 and 3 as トラック for the test's two units.
        Assert.Equal("103:乗用車|102:乗用車|102:トラック|101:乗用車", Rows("DATA_NO", "CAR_SYU_FL_NM"))
        SetKeys("軽自動車", "", "")
        ' Lines without a unit have a blank light-car name and come first; CAR1 (1) shows 普 and
        ' CAR2 (2) shows 軽.
        Assert.Equal("101:|102:|102:普|103:軽", Rows("DATA_NO", "CAR_KEI_FL_NM"))
        SetKeys("伝票No", "", "軽自動車")
        Assert.Equal("101|102|102|103", Rows("DATA_NO"))
        ' ColNm_Key follows the key positions: the empty middle key leaves "" at 2, and element 0
        ' stays "".
        Assert.Equal({"", "DEN_NO", "", "CAR_KEI_FL"}, DirectCast(J("ColNm_Key"), String()))
    End Sub

    <Fact>
    Public Sub GokeiData_PerCustomerWithTotal_SubtotalsForOuterKeys()
        Dim strCol() As String = {"SUR", "NORMAL_KIN", "KIHON_KIN", "TARGET_KIN", "GEN_ZEIOFF", "ARARI", "ARARI_RITU"}
        Dim strTotal As String = "0:＊" & gstrKaiRyk & "計＊:::"
        LoadDefault("売上合計表")
        ' T1: quantity 3, amount 3000 + 10000 + 1000 = 14000, cost 7500, profit 6500, 6500 / 14000
        ' = 46%; T2 counts the basic fee separately (2000 + 500); total profit 7800 / 16500 = 47%.
        Assert.Equal("0:T1:甲建設:::3:14000:0:14000:7500:6500:46%|0:T2:乙工業:::2:2000:500:2500:1200:1300:52%|" & strTotal & ":5:16000:500:16500:8700:7800:47%",
                     GokeiRows(strCol))

        SetKeys("得意先", "現場", "")
        ' Site codes are joined to the customer code (T1.G1), and each customer ends with a
        ' subtotal row of flag 1 named 計.
        Assert.Equal("0:T1:甲建設:T1.G1:甲現場1:1:3000|0:T1:甲建設:T1.G2:甲現場2:2:11000|1:T1:計:::3:14000|0:T2:乙工業:T2.G1:乙現場:2:2000|1:T2:計:::2:2000|" &
                     strTotal & ":5:16000", GokeiRows({"SUR", "NORMAL_KIN"}))

        SetKeys("得意先", "現場", "車種")
        ' Subtotals are asked for at positions 1 and 2, giving one row per site and per customer.
        SetJ("GokeiOn", New Boolean() {False, True, True, False})
        Dim strRows() As String = GokeiRows({"KEY3_CD", "KEY3_NM", "SUR"}).Split("|"c)
        ' The 102 drill line has no unit, so its vehicle code is 0 with no name and it sorts
        ' before the truck (3).
        Assert.Equal({"0:T1:甲建設:T1.G1:甲現場1:1:乗用車:1", "1:T1:甲建設:T1.G1:計:::1", "0:T1:甲建設:T1.G2:甲現場2:0::1", "0:T1:甲建設:T1.G2:甲現場2:3:トラック:1",
                      "1:T1:甲建設:T1.G2:計:::2", "1:T1:計:::::3"}, strRows.Take(6).ToArray)
        ' Ten rows: the six for T1 plus four for T2 and the grand total.
        Assert.Equal(10, strRows.Length)

        LoadDefault("売上合計表(消費税集計)")
        ' Keys are tax class and rate; class 1 at 10% holds slips 101 and 102: 2000 + 500 + 10000
        ' + 1000 = 13500, tax 200 + 50 + 1000 + 100 = 1350, cost 1200 + 6000 + 500 = 7700.
        Assert.Equal("0:1::10::4:13500:1350:7700|1:1:計:::4:13500:1350:7700|0:2::8::1:3000:240:1000|1:2:計:::1:3000:240:1000|" & strTotal & ":5:16500:1590:8700",
                     GokeiRows({"SUR", "TARGET_KIN", "TARGET_ZEI", "GEN_ZEIOFF"}))
    End Sub

    <Fact>
    Public Sub GokeiData_TaxRateKey_LowerRateFirst()
        LoadDefault("売上合計表(消費税集計)")
        SetKeys("税率", "", "")
        ' The rate key sorts by number, so 8 comes before 10, where text order would put "10"
        ' first.
        Assert.Equal("0:8::::1|0:10::::4|0:＊" & gstrKaiRyk & "計＊::::5", GokeiRows({"SUR"}))
    End Sub

    <Fact>
    Public Sub GokeiData_BreakdownKey_NamesFreight()
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_RM, HIN_SYU_UTIWAKE_FL) VALUES ('LU', 'K3', N'運送', 3)")
        Exec("UPDATE D12_URI_BD SET HIN_SYU_CD = 'K3' WHERE KAISYA_CD = 'LU' AND DATA_NO = 103")
        LoadDefault("売上合計表")
        SetKeys("内訳区分", "", "")
        ' Breakdown flag 3 is shown as 運賃, not the master name 運送, so the name comes from the
        ' flag.
        Assert.Equal("0:0:レンタル:::4|0:3:運賃:::1|0:＊" & gstrKaiRyk & "計＊::::5", GokeiRows({"SUR"}))
    End Sub

    <Fact>
    Public Sub GokeiData_Cancel_StopsWithMessage()
        LoadDefault("売上合計表")
        Assert.Equal("処理を中止しました。", GokeiRows({"SUR"}, True))
        ' The cancel message is also shown exactly once.
        Assert.Equal({"処理を中止しました。"}, Messages.ToArray)
    End Sub

    <Fact>
    Public Sub Kesi_WorkTableOutstandingPerLine_FiltersCleared()
        Exec("INSERT INTO D16_URI_KESI (KAISYA_CD, DATA_NO, MEI_SEQ, KESI_KIN) VALUES ('LU', 101, 1, 1000), ('LU', 102, 2, 600), ('LU', 102, 2, 500)")
        LoadDefault("得意先別売上明細表")
        Dim args() As Object = {""}
        Assert.True(CInt(CallMdl("MakeWkTbl_Kesi", args)) = 0, CStr(args(0)))
        ' Four lines in the range (101-1, 102-1, 102-2, 103-1) give four work rows for this
        ' terminal.
        Assert.Equal("4", Scalar("SELECT COUNT(*) FROM WLU01_URI_MIKESI WHERE KAISYA_CD = 'LU' AND TANID = '" & gstrTanmatu & "'"))
        Assert.Equal("1750", Scalar("SELECT CAST(MIKESI_KIN AS INT) FROM WLU01_URI_MIKESI WHERE KAISYA_CD = 'LU' AND DATA_NO = 101"))
        Assert.Equal("0", Scalar("SELECT CAST(MIKESI_KIN AS INT) FROM WLU01_URI_MIKESI WHERE KAISYA_CD = 'LU' AND DATA_NO = 102 AND MEI_SEQ = 2"))

        SetJ("KesiAll", False)
        Assert.Equal("103:3240|102:11000|101:1750", Rows("DATA_NO", "MIKESI_KIN"))
        ' GetData rebuilt the work table without adding rows to it.
        Assert.Equal("4", Scalar("SELECT COUNT(*) FROM WLU01_URI_MIKESI WHERE KAISYA_CD = 'LU' AND TANID = '" & gstrTanmatu & "'"))
        SetJ("KesiAll", True) : SetJ("KesiZan", False)
        Assert.Equal("102", Rows("DATA_NO"))
    End Sub
#End Region

#Region "条件の保存"
    <Fact>
    Public Sub SaveUserJoken_SetUserJoken_GivesBackEveryField_SaveAgainOverwrites()
        LoadDefault("得意先別売上明細表　(２行形式)")
        SetKeys("得意先", "", "車種")
        SetJ("JokenNm", "私の条件")
        SetJ("GokeiOn", New Boolean() {True, False, True, False})
        SetJ("KesiAll", False) : SetJ("ZeiKomi", False) : SetJ("TanCd", "S1") : SetJ("HinCdFr", "H1") : SetJ("KaiPage", True)
        ' The enum values are built from each field's own type, since that enum is declared in the
        ' module.
        SetJ("Torihiki", [Enum].ToObject(m_fiJoken.FieldType.GetField("Torihiki").FieldType, 2))
        SetJ("KeizokuDen", [Enum].ToObject(m_fiJoken.FieldType.GetField("KeizokuDen").FieldType, 1))
        Dim objSaved As Object = Joken()

        Dim args() As Object = {"私の条件", objSaved, ""}
        Assert.True(CInt(CallMdl("SaveUserJoken", args)) = 0, CStr(args(2)))
        LoadDefault("売上合計表")
        args = {"私の条件", ""}
        Assert.True(CInt(CallMdl("SetUserJoken", args)) = 0, CStr(args(1)))

        For Each fi As FieldInfo In m_fiJoken.FieldType.GetFields
            ' Column-name, Need, date and Kikan fields are not compared.
            If fi.Name.StartsWith("ColNm_") OrElse fi.Name.StartsWith("Need") OrElse fi.Name.Contains("Ymd") OrElse fi.Name.StartsWith("Kikan") Then Continue For
            Dim objWant As Object = fi.GetValue(objSaved)
            Dim objGot As Object = fi.GetValue(Joken())
            If TypeOf objWant Is IEnumerable AndAlso Not TypeOf objWant Is String Then
                ' Lists are compared by the ID field of their items where one exists, else by the
                ' items themselves.
                Assert.Equal(DirectCast(objWant, IEnumerable).Cast(Of Object).Select(AddressOf IdOf), DirectCast(objGot, IEnumerable).Cast(Of Object).Select(AddressOf IdOf))
            Else
                Assert.Equal(objWant, objGot)
            End If
        Next

        '同じ名前で保存し直すと上書き
        Dim strCnt As String = Scalar("SELECT COUNT(*) FROM C15_UNYO WHERE KAISYA_CD = 'LU' AND PG_ID = 'LU01'")
        SetJ("TanCd", "S2")
        args = {"私の条件", Joken(), ""}
        Assert.True(CInt(CallMdl("SaveUserJoken", args)) = 0, CStr(args(2)))
        Assert.Equal(strCnt, Scalar("SELECT COUNT(*) FROM C15_UNYO WHERE KAISYA_CD = 'LU' AND PG_ID = 'LU01'"))
        ' The first saved condition is stored under keys starting Joken1_, one row per field;
        ' False is kept as "0".
        Assert.Equal("S2", Scalar("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = 'LU' AND PG_ID = 'LU01' AND UNYO_KEY = 'Joken1_TanCd'"))
        Assert.Equal("0", Scalar("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = 'LU' AND PG_ID = 'LU01' AND UNYO_KEY = 'Joken1_KesiAll'"))
    End Sub

    Private Shared Function IdOf(ByVal obj As Object) As Object
        Dim fi As FieldInfo = obj.GetType.GetField("ID")
        Return If(fi Is Nothing, obj, fi.GetValue(obj))
    End Function
#End Region

#Region "画面・印刷"
    Private Shared Function Ctl(Of T As Control)(ByVal frm As Form, ByVal strNm As String) As T
        Return DirectCast(Fld(frm, strNm), T)
    End Function

    ''' <summary>ブックのシートの値 (行ごとに、空でないセルを "," 区切り)</summary>
    Private Shared Function SheetRows(ByVal strFile As String, Optional ByVal intSheet As Integer = 1) As List(Of String)
        Using wb As New XLWorkbook(strFile)
            Dim ws As IXLWorksheet = wb.Worksheet(intSheet)
            ' Each used row becomes its non-empty formatted cells joined by ",", so blank cells do
            ' not shift the checks.
            Return ws.RowsUsed.Select(Function(r) String.Join(",", r.CellsUsed.Select(Function(c) c.GetFormattedString).Where(Function(v) v <> ""))).ToList
        End Using
    End Function

    <Fact>
    Public Sub Screen_F10_PrintsDetailAndTotalLists()
        RunUi(Sub()
                  Using frm As New FRM_LU01_001
                      ' A form whose DialogResult is Abort did not start.
                      Assert.NotEqual(DialogResult.Abort, frm.DialogResult)
                      frm.Show()
                      Ctl(Of Control)(frm, "txtDenYmdFr").Text = "20260101"
                      Ctl(Of Control)(frm, "txtDenYmdTo").Text = "20260228"
                      Invoke(frm, "SubF10Syori")
                      Dim cbo As ComboBox = Ctl(Of ComboBox)(frm, "cboJoken")
                      ' Entry 3 is the two-line customer list and entry 4 is 売上合計表; each F10
                      ' writes one workbook and one message.
                      cbo.SelectedIndex = 3
                      Invoke(frm, "SubF10Syori")
                      cbo.SelectedIndex = 4
                      Ctl(Of Control)(frm, "cboKey2").Text = "現場"
                      Ctl(Of CheckBox)(frm, "chkKaiPage").Checked = True
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        ' One message per print; the first names the file written to the work folder.
        Assert.Equal(3, Messages.Count)
        Assert.True(Messages(0).Contains(Path.Combine(m_strWork, "得意先別売上明細表.xlsx")), String.Join(vbLf, Messages))
        Dim lst As List(Of String) = SheetRows(Path.Combine(m_strWork, "得意先別売上明細表.xlsx"))
        Assert.Equal("得意先略名,現場名１,受注No,伝票No,売上日,商品ｺｰﾄﾞ,品名,規格,種別,数量,日数,単価,金額,基本料,補償料", lst(1))
        Assert.Equal({"甲建設,現場G1,J103,103,2026/02/12,H2,品H2,CAR2,レンタル,1,3,3000,3240,0,0", "甲建設,現場G2,J102,102,2026/01/10,H2,品H2,CAR1,レンタル,1,3,11000,11000,0,0",
                      "甲建設,現場G2,J102,102,2026/01/10,H1,品H1,A,レンタル,1,3,1100,1100,0,0", "乙工業,現場G1,J101,101,2026/01/05,H1,品H1,A,レンタル,2,3,2000,2200,550,0"},
                     lst.Skip(2).ToArray)
        lst = SheetRows(Path.Combine(m_strWork, "得意先別売上明細表　(２行形式).xlsx"))
        ' Three heading rows plus two rows for each of the four detail lines.
        Assert.Equal(3 + 2 * 4, lst.Count)
        Assert.Equal("原単価,原価,基本料原価,補償料原価", String.Join(",", lst(1).Split(","c).Skip(10).Take(4)))
        '改ページ：得意先ごとのシート、全体計は最後のシート
        lst = SheetRows(Path.Combine(m_strWork, "売上合計表.xlsx"))
        Assert.Equal({"得意先,現場,数量,金額,基本料,補償料,合計金額,原価,粗利,粗利率", "T1 甲建設,T1.G1 甲現場1,1,3000,0,0,3000,1000,2000,66%",
                      "T1 甲建設,T1.G2 甲現場2,2,11000,0,0,11000,6500,4500,40%", "T1 計,3,14000,0,0,14000,7500,6500,46%"}, lst.Skip(1).ToArray)
        lst = SheetRows(Path.Combine(m_strWork, "売上合計表.xlsx"), 2)
        Assert.Equal({"T2 乙工業,T2.G1 乙現場,2,2000,500,0,2500,1200,1300,52%", "T2 計,2,2000,500,0,2500,1200,1300,52%",
                      "＊" & gstrKaiRyk & "計＊,5,16000,500,0,16500,8700,7800,47%"}, lst.Skip(2).ToArray)
    End Sub

    <Fact>
    Public Sub Screen_F9_SavesNameListedAgain_DeletedNameGivesMessage()
        RunUi(Sub()
                  Using frm As New FRM_LU01_001
                      frm.Show()
                      Ctl(Of Control)(frm, "cboKey3").Text = "車種"
                      Ctl(Of CheckBox)(frm, "chkZeiKomi").Checked = False
                      Ctl(Of TextBox)(frm, "txtJokenNm").Text = "得意先別売上明細表"
                      ' A default report name is refused with a message; the second save under a
                      ' new name succeeds.
                      Invoke(frm, "SubF9Syori")
                      Ctl(Of TextBox)(frm, "txtJokenNm").Text = "車種も"
                      Invoke(frm, "SubF9Syori")
                  End Using
                  Using frm As New FRM_LU01_001
                      Dim cbo As ComboBox = Ctl(Of ComboBox)(frm, "cboJoken")
                      ' The saved name is listed after the six default report types.
                      Assert.Equal("車種も", cbo.Items(6))
                      cbo.SelectedIndex = 6
                      Assert.Equal("車種", Ctl(Of Control)(frm, "cboKey3").Text)
                      Assert.False(Ctl(Of CheckBox)(frm, "chkZeiKomi").Checked)
                      Exec("DELETE FROM C15_UNYO WHERE KAISYA_CD = 'LU' AND PG_ID = 'LU01'")
                      cbo.SelectedIndex = 0
                      ' Index 0 is chosen first so that choosing 6 again loads the condition,
                      ' which is now deleted and gives the second message.
                      cbo.SelectedIndex = 6
                  End Using
              End Sub)
        Assert.Equal({"保存する条件名を入力してください（既定の帳票種類の名前は使えません）", "指定した条件は削除されています"}, Messages.ToArray)
    End Sub
#End Region

End Class
