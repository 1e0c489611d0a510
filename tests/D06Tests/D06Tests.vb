'------------------------------------------------------------------------------------------------------------
' D06 受注の一括出荷 (MDL_D06_SYUKKA) のテスト : テスト用の会社 D6 の行だけを使う
'   得意先 K1 (請求先 K0)・現場 G1、品目コード＝品種コード：S1 販売、RH 日極、RI 一括、RD 日極一括、SY システム使用
'   受注 1 : S1 3個 @1,000、RH 1台 @500 (管理No N001)、RI 2台 @1,000 (基本料 300・補償料 50、定率 10%)
'------------------------------------------------------------------------------------------------------------
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests of shipping orders and of cancelling shipments for company D6. Orders are written straight
''' into the order tables, and the caller globals that the order screen would set are filled in. The
''' shipping process is then run and every table it touches is checked. Failure cases must leave
''' everything as it was before the call.
''' </summary>
Public Class D06Tests
    Implements IDisposable

    Private Const C_KAI As String = "D6"
    ''' <summary>
    ''' Cleared for D6 before and after each test. D09_TANPIN_KOKAN rows of D7 are removed
    ''' separately by the test that writes them.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"D06_JYU_HD", "D07_JYU_BD", "D08_JYU_SYUKKA", "D11_URI_HD", "D12_URI_BD", "R31_SOUKO_HIN",
                                                       "M32_TOKSK", "M33_GENBA", "M52_HIN", "M57_TANPIN", "M62_HIN_SYU", "C06_DENKU", "C10_SAIBAN", "C15_UNYO",
                                                       "D09_TANPIN_KOKAN"}

#Region "準備・後始末"
    Public Sub New()
        InitProgram("D06", C_KAI)
        CleanKaisya(C_KAI, m_strTables)
        ' Sales document class 5 has two codes: 510 for sales lines and 961 for the tax line
        ' (ZEIDEN_FL 1).
        Exec("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, DEN_BNR_CD, SUR_FUGO, TANKA_FUGO, KNG_FUGO, ZAIK_FUGO, ZEIDEN_FL, SIYO_KBN) VALUES " &
             "('D6', '510', N'掛売上', '5', 1, 1, 1, -1, 0, 1), ('D6', '961', N'消費税', '5', 0, 0, 1, 0, 1, 1)")
        Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('D6', '', '', 'TAX_LAST_LINE_NO', '900')")
        ' K1 bills to K0 (SEQSK_CD), so the slip's billing customer and closing day come from K0's
        ' closing day '20'.
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, TOKSK_RM, SEQSK_CD, SIME_TYPE, SIME_YMD1, CHUKET_MD, HONKET_MD, SEIQ_SIM_YMD, " &
             "SEIQ_KAKUTEI_YMD, SEIQ_FL, SEK_PRN_FL, KAISYU_CD_TUDO, TAX_PROC_FL, TAX_HSU_FL, KNG_HSU_FL, SIYO_KBN, CNTER) VALUES " &
             "('D6', 'K1', N'A商事', N'', N'A商事', 'K0', 0, '99', '', '', '', '', 0, 0, '', 3, 0, 0, 1, 1), " &
             "('D6', 'K0', N'A本社', N'', N'A本社', 'K0', 0, '20', '', '', '', '', 0, 0, '', 3, 0, 0, 1, 1)")
        Exec("INSERT INTO M33_GENBA (KAISYA_CD, TOKSK_CD, GENBA_CD, GENBA_NM1, GENBA_NM2, SIYO_KBN) VALUES ('D6', 'K1', 'G1', N'A現場', N'', 1)")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_RM, SIYO_KBN) VALUES " &
             "('D6', 'S1', 1, N'販売', 1), ('D6', 'RH', 111, N'日極', 1), ('D6', 'RI', 101, N'一括', 1), ('D6', 'RD', 102, N'日極一括', 1), ('D6', 'SY', 90, N'システム', 1)")
        ' The item code equals the kind code. RI and RD carry guarantee rate 10 with HOSYO_TYPE_FL
        ' 0, which gives the percentage guarantee in the main test.
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM1, HIN_SYU_CD, KAZEI_URICD, HOSYO_TYPE_FL, HOSYO_RITU, SIYO_KBN) VALUES " &
             "('D6', 'S1', N'販売品', 'S1', '11', 0, 0, 1), ('D6', 'RH', N'発電機', 'RH', '11', 0, 0, 1), ('D6', 'RI', N'足場', 'RI', '11', 0, 10, 1), " &
             "('D6', 'RD', N'仮設', 'RD', '11', 0, 10, 1), ('D6', 'SY', N'調整', 'SY', '11', 0, 0, 1)")
        ' Unit N001 of RH sits in warehouse 09. Shipping the line from warehouse 01 moves it to
        ' 01, and AssertNothingWritten checks that it is still 09 after a failure.
        Exec("INSERT INTO M57_TANPIN (KAISYA_CD, HIN_CD, KANRI_NO, SOUKO_CD, SOUKO_CD_NOW) VALUES ('D6', 'RH', 'N001', '09', '09')")
        Dim strErr As String = ""
        ' Loads the settings after C15_UNYO has its 900 tax line limit.
        Assert.True(FK01_GetUnyoInfoComm(strErr) = 0, strErr)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
    End Sub

    Private Shared Sub AddJyu(ByVal intNo As Integer, Optional ByVal intSyukkaAllFl As Integer = 0)
        ' intNo is used as both JDATA_NO and JYU_NO. The delivery date is one day before the start
        ' date, and CNTER starts at 1.
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, DEN_YMD, START_YMD, HAIT_YMD, HAIT_TIME, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, GENBA_CD, " &
             "GENBA_NM1, GENBA_NM2, TELNO, GOTANTOU, TOKSK_TNO, GENKAKE_FL, SIME_TYPE, TAX_PROC_FL, TAN_CD, BUKA_CD, JIGYOU_CD, KENMEI, TEKI_CD, TEKI_NM, " &
             "HOSYO_FROM_FL, CNTER, SYUKKA_ALL_FL) VALUES ('D6', " & intNo & ", '" & intNo & "', '20261125', '20261201', '20261130', '09:00', 'K1', N'A商事', " &
             "N'', 'G1', N'A現場', N'', '', N'', N'', 2, 0, 3, 'T1', '', '01', N'', '', N'', 0, 1, " & intSyukkaAllFl & ")")
    End Sub

    ''' <summary>受注明細 (品目コード＝品種コード、数量 2、日数 10、返却予定 2026/12/10)</summary>
    Private Shared Sub AddLine(ByVal intNo As Integer, ByVal intSeq As Integer, ByVal intGyo As Integer, ByVal strHin As String, ByVal strDenku As String,
                               ByVal decSur As Decimal, ByVal decTanka As Decimal, Optional ByVal strKikaku As String = "", Optional ByVal intSyukkaFl As Integer = 0)
        ' KIN is computed here as quantity × price; the line's own number is used for both
        ' JMEI_SEQ and LINE_NO. The warehouse is always 01 and the days are 10.
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, SYUKKA_FL, SOUKO_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, " &
             "KAZEI_CD, ZEIRIT, SUR, TANI_NM, TANKA, KIN, ZEIOFF, ZEI, IKKATUZEI, GENTANKA, GENKA, GEN_ZEIOFF, GEN_ZEI, HAIT_KBN, HENK_YMD, TUKISU, NISSU, " &
             "BIKOU, ODOMETER_START, SIRSK_CD, CHECK_MK, CNTER) VALUES ('D6', " & intNo & ", " & intSeq & ", " & intGyo & ", " & intSeq & ", '" & strDenku & "', " &
             intSyukkaFl & ", '01', '" & strHin & "', N'品', '" & strKikaku & "', '" & strHin & "', '11', 10, " & decSur & ", N'台', " & decTanka & ", " &
             decSur * decTanka & ", 0, 0, 0, 0, 0, 0, 0, '1000', '20261210', 0, 10, N'', 0, '', 0, 1)")
    End Sub

    ''' <summary>一括 (基本料・補償料の行つき) の明細</summary>
    Private Shared Sub AddIkkatu(ByVal intNo As Integer, ByVal intSeq As Integer, ByVal strHin As String)
        ' Three rows share JMEI_SEQ: the main line (GYO_SYU_FL 0), the base fee (1) and the
        ' guarantee (2). With quantity 2 their KIN values are 2000, 600 and 100.
        AddLine(intNo, intSeq, 0, strHin, "410", 2, 1000)
        AddLine(intNo, intSeq, 1, strHin, "410", 2, 300)
        AddLine(intNo, intSeq, 2, strHin, "410", 2, 50)
    End Sub

    ''' <summary>受注入力画面が出荷の前にする設定 (売上クラス・得意先と請求先・課税区分・伝区・締日)</summary>
    Private Shared Sub FillCallerGlobals()
        Dim strErr As String = ""
        Dim clsToksk As New CLS_M32_Toksk(gcnnMain)
        ' The sales class and collection class must be set before SyukkaProc, which uses them.
        MDL_D06_SYUKKA.g_clsUri = New CLS_D11_Uri(gcnnMain)
        g_clsKaisyu = New CLS_M23_Kaisyu(gcnnMain)
        Assert.True(clsToksk.GetOneToksk("K1", strErr) = 0, strErr)
        g_Toksk = clsToksk.myData
        ' g_Seqsk holds the billing customer, K0 for K1; its closing day drives the slip's closing
        ' date.
        g_Seqsk = clsToksk.OyaData
        Assert.True(FK14_SetKazeiInfo(g_Kazei, strErr) = 0, strErr)
        Assert.True(FK07.FK07_SetDenkuLst("5", g_DenkuUriAll, Nothing, strErr, 1, "", False) = 0, strErr)
        g_SimeYmdChkArgs.Initialize()
        ' The closing day is padded to two characters, so '20' stays as is and a one-digit day
        ' gains a leading 0.
        g_SimeYmdChkArgs.SIME_YMD(1) = CStr(g_Seqsk.SIME_YMD1).PadLeft(2, "0"c)
        g_SimeYmdChkArgs.KAISYU_CD(0) = g_Seqsk.KAISYU_CD_TUDO
    End Sub

    ''' <summary>出荷して戻り値とメッセージを返す</summary>
    Private Shared Function Ship(ByVal intNo As Integer, Optional ByVal strSql As String = "", Optional ByVal strTokskCd As String = "") As String
        Dim strErr As String = "", strWrn As String = ""
        FillCallerGlobals()
        ' Globals are loaded before strSql runs, so its change is seen only in the database and
        ' not in the customer data already held. The lock tests depend on this.
        If strSql <> "" Then Exec(strSql)
        ' Replaces the held customer code, for example with K9, which has no row.
        If strTokskCd <> "" Then g_Toksk.CD = strTokskCd
        ' Return code and error text joined by one space; a success is "0 ".
        Return SyukkaProc(intNo, strErr, strWrn) & " " & strErr
    End Function

    ''' <summary>書き込みが無いこと</summary>
    Private Shared Sub AssertNothingWritten()
        ' Expected state: no shipment, stock or sales-line rows; all 3 main lines of order 1 still
        ' unshipped; header counter still 1; unit N001 still in 09; no after-closing sales date on
        ' K0.
        Assert.Equal("0|0|0|3|1|09|", Scalar("SELECT CAST((SELECT COUNT(*) FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'D6') AS VARCHAR) + '|' + " &
            "CAST((SELECT COUNT(*) FROM R31_SOUKO_HIN WHERE KAISYA_CD = 'D6') AS VARCHAR) + '|' + CAST((SELECT COUNT(*) FROM D12_URI_BD WHERE KAISYA_CD = 'D6') AS VARCHAR) + '|' + " &
            "CAST((SELECT COUNT(*) FROM D07_JYU_BD WHERE KAISYA_CD = 'D6' AND GYO_SYU_FL = 0 AND SYUKKA_FL = 0) AS VARCHAR) + '|' + " &
            "CAST((SELECT CNTER FROM D06_JYU_HD WHERE KAISYA_CD = 'D6' AND JDATA_NO = 1) AS VARCHAR) + '|' + " &
            "(SELECT SOUKO_CD_NOW FROM M57_TANPIN WHERE KAISYA_CD = 'D6') + '|' + (SELECT ISNULL(SIMEGO_YMD, '') FROM M32_TOKSK WHERE KAISYA_CD = 'D6' AND TOKSK_CD = 'K0')"))
    End Sub

    ''' <summary>各行の1列目をカンマでつなぐ</summary>
    Private Shared Function Rows(ByVal strSql As String) As String
        Dim ds As New DataSet
        Assert.True(gcnnMain.ExecuteAdapter(strSql, ds, "W") >= 0, gcnnMain.ErrMsg)
        ' The rows are read into table "W" of a new DataSet, and the first column of each row is
        ' joined with commas.
        Return String.Join(",", ds.Tables("W").Rows.Cast(Of DataRow).Select(Function(dr) CStr(dr(0))))
    End Function

    ''' <summary>売上明細 (消費税行を除く)：伝区/行種別/[列/]金額</summary>
    Private Shared Function SlipLines(ByVal strCol As String) As String
        ' strCol, when given, is placed before the amount. LINE_NO < 900 leaves out the tax line,
        ' which starts at the configured 900.
        Return Rows("SELECT DENKU_CD + '/' + CAST(GYO_SYU_FL AS VARCHAR) + '/' + " & strCol & "CAST(CAST(KIN AS INT) AS VARCHAR) FROM D12_URI_BD " &
                    "WHERE KAISYA_CD = 'D6' AND LINE_NO < 900 ORDER BY MEI_SEQ, GYO_SYU_FL")
    End Function

    ''' <summary>受注 1 (販売・日極 (管理No つき)・一括)</summary>
    Private Shared Sub AddOrder1()
        AddJyu(1)
        AddLine(1, 1, 0, "S1", "410", 3, 1000)
        AddLine(1, 2, 0, "RH", "410", 1, 500, "N001")
        AddIkkatu(1, 3, "RI")
    End Sub
#End Region

    ''' <summary>出荷：出荷データ・倉庫品・単品の現在倉庫、売上伝票 (一括は定率の補償料つき)、請求先の締後売上日、受注の出荷フラグ</summary>
    <Fact>
    Public Sub SyukkaProc_ships_order_and_makes_one_sales_slip()
        ' Order 1: S1 3 × 1000, RH 1 × 500 with unit N001, RI as a set of three rows.
        AddOrder1()
        Assert.Equal("0 ", Ship(1))
        '出荷データ (販売と日極、伝区 B10、同じ即伝マーク) と倉庫品の出庫
        Assert.Equal("1/S1/3.000/B10,2/RH/1.000/B10", Rows("SELECT CAST(JMEI_SEQ AS VARCHAR) + '/' + HIN_CD + '/' + CAST(URI_SUR AS VARCHAR) + '/' + DENKU_CD " &
                                                           "FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'D6' AND JDATA_NO = 1 ORDER BY JMEI_SEQ"))
        ' Both shipment rows carry the same SOKUDEN_MARK.
        Assert.Equal("1", Scalar("SELECT COUNT(DISTINCT SOKUDEN_MARK) FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'D6'"))
        ' Stock leaves as negative quantities, one per shipped sale and day-rate line, in line
        ' order.
        Assert.Equal("-3.000,-1.000", Rows("SELECT CAST(R.SUR AS VARCHAR) FROM R31_SOUKO_HIN AS R INNER JOIN D08_JYU_SYUKKA AS S ON S.KAISYA_CD = R.KAISYA_CD " &
                                           "AND S.SYUKKA_DATA_NO = R.SYUKKA_DATA_NO WHERE R.KAISYA_CD = 'D6' AND R.DEN_BNR_CD = 'B' ORDER BY S.JMEI_SEQ"))
        Assert.Equal("01", Scalar("SELECT SOUKO_CD_NOW FROM M57_TANPIN WHERE KAISYA_CD = 'D6'"))
        '売上伝票：売上日は開始日、締日は請求先 (20日締) の締日、決算日・月次締日、伝票毎外税の消費税行
        Assert.Equal("20261201|20261220|20270331|20261231|K0|1", Scalar("SELECT DEN_YMD + '|' + SIME_YMD + '|' + SETL_YMD + '|' + MON_SIMYMD + '|' + SEQSK_CD + '|' + " &
                                                                        "CAST(JDATA_NO AS VARCHAR) FROM D11_URI_HD WHERE KAISYA_CD = 'D6'"))
        ' RH gives no slip line. RI's guarantee is 10% of 2000 = 200 instead of the 2 × 50 row
        ' amount, because HOSYO_TYPE_FL 0 uses the item's rate.
        Assert.Equal("510/0/S1/3000,510/0/RI/2000,510/1/RI/600,510/2/RI/200", SlipLines("HIN_CD + '/' + "))
        ' Tax is 10% of 3000 + 2000 + 600 + 200 = 5800, so 580, and the total is 6380.
        Assert.Equal("961/580.0000/6380.0000", Scalar("SELECT B.DENKU_CD + '/' + CAST(B.IKKATUZEI AS VARCHAR) + '/' + CAST(H.TOTAL_KIN AS VARCHAR) FROM D12_URI_BD AS B " &
                                                      "INNER JOIN D11_URI_HD AS H ON H.KAISYA_CD = B.KAISYA_CD AND H.DATA_NO = B.DATA_NO WHERE B.KAISYA_CD = 'D6' AND B.LINE_NO >= 900"))
        '請求先の締後売上日、受注の出荷フラグ
        Assert.Equal("20261220", Scalar("SELECT SIMEGO_YMD FROM M32_TOKSK WHERE KAISYA_CD = 'D6' AND TOKSK_CD = 'K0'"))
        ' All three main lines are marked shipped, including RI, which has no shipment row.
        Assert.Equal("1,1,1", Rows("SELECT CAST(SYUKKA_FL AS VARCHAR) FROM D07_JYU_BD WHERE KAISYA_CD = 'D6' AND GYO_SYU_FL = 0"))
        ' The header counter goes from 1 to 2, and SYUKKA_ALL_FL is set because nothing is left to
        ' ship.
        Assert.Equal("2|1", Scalar("SELECT CAST(CNTER AS VARCHAR) + '|' + CAST(SYUKKA_ALL_FL AS VARCHAR) FROM D06_JYU_HD WHERE KAISYA_CD = 'D6'"))
    End Sub

    ''' <summary>品種分類・伝区ごとの出荷・売上の規則と、一括の補償料 (日数：配達日または開始日から返却日まで)</summary>
    <Theory>
    <InlineData("S1", "490", "", "0|590/0/0")>
    <InlineData("RH", "420", "", "1|")>
    <InlineData("SY", "410", "", "1|")>
    <InlineData("RD", "410", "", "0|510/0/20000,510/1/600,510/2/2000")>
    <InlineData("RI", "410", "UPDATE M52_HIN SET HOSYO_TYPE_FL = 1 WHERE KAISYA_CD = 'D6'", "0|510/0/2000,510/1/600,510/2/1100")>
    <InlineData("RI", "410", "UPDATE D06_JYU_HD SET HOSYO_FROM_FL = 1 WHERE KAISYA_CD = 'D6'; UPDATE M52_HIN SET HOSYO_TYPE_FL = 1 WHERE KAISYA_CD = 'D6'", "0|510/0/2000,510/1/600,510/2/1000")>
    Public Sub Lines_by_kind(ByVal strHin As String, ByVal strDenku As String, ByVal strSql As String, ByVal strExpected As String)
        ' Order 2 has a single line: a three-row set for R kinds other than RH, otherwise one line
        ' of 2 × 1000.
        AddJyu(2)
        If strHin.StartsWith("R") AndAlso strHin <> "RH" Then AddIkkatu(2, 1, strHin) Else AddLine(2, 1, 0, strHin, strDenku, 2, 1000)
        ' strSql runs after the globals are loaded, to switch guarantee type or the start of the
        ' day count.
        Assert.Equal("0 ", Ship(2, strSql))
        ' Count of shipment rows, then the slip lines. For RD, 2 × 1000 × 10 days = 20000 with
        ' guarantee 10% = 2000. RI with HOSYO_TYPE_FL 1 gives 2 × 50 × 11 days = 1100, counted
        ' from the delivery date one day before the start. With HOSYO_FROM_FL 1 the count starts
        ' at the start date: 10 days, so 1000.
        Assert.Equal(strExpected, Scalar("SELECT COUNT(*) FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'D6'") & "|" & SlipLines(""))
        Assert.Equal("1", Scalar("SELECT SYUKKA_FL FROM D07_JYU_BD WHERE KAISYA_CD = 'D6' AND GYO_SYU_FL = 0"))
    End Sub

    ''' <summary>出荷する明細が無い受注は何もせず正常</summary>
    <Fact>
    Public Sub Nothing_to_ship_returns_0_and_writes_nothing()
        AddJyu(3)
        ' Order 3's only line is already shipped (last argument 1).
        AddLine(3, 1, 0, "S1", "410", 1, 1000, "", 1)
        ' Order 4 is marked fully shipped on the header, so its unshipped line is skipped.
        AddJyu(4, 1)
        AddLine(4, 1, 0, "S1", "410", 1, 1000)
        Assert.Equal("0 ", Ship(3))
        Assert.Equal("0 ", Ship(4))
        ' No shipment or sales rows were written, and the counters still sum to 1 + 1 = 2.
        Assert.Equal("0|2", Scalar("SELECT CAST((SELECT COUNT(*) FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'D6') + (SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = 'D6') AS VARCHAR) + '|' + " &
                                   "CAST(SUM(CNTER) AS VARCHAR) FROM D06_JYU_HD WHERE KAISYA_CD = 'D6'"))
    End Sub

    ''' <summary>使用区分のエラー、ロックの戻り値 (-100・-150) と途中の書き込みの失敗は全て取り消す</summary>
    <Theory>
    <InlineData("UPDATE M33_GENBA SET SIYO_KBN = 0 WHERE KAISYA_CD = 'D6'", "", "-255 現場の使用区分が「使用する」ではないため、出荷できません")>
    <InlineData("UPDATE M32_TOKSK SET SIYO_KBN = 0 WHERE KAISYA_CD = 'D6' AND TOKSK_CD = 'K1'", "", "-255 得意先の使用区分が「使用する」ではないため、出荷できません")>
    <InlineData("UPDATE M32_TOKSK SET CNTER = 5 WHERE KAISYA_CD = 'D6' AND TOKSK_CD = 'K1'", "", "-100 他の端末または他の処理から更新処理が行われています。")>
    <InlineData("", "K9", "-150 他の端末または他の処理により削除されています。")>
    <InlineData("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, JDATA_NO) VALUES ('D6', 1, 9)", "", "-255 (売上データヘッダの追加")>
    Public Sub Failure_returns_code_and_rolls_back(ByVal strSql As String, ByVal strTokskCd As String, ByVal strExpected As String)
        AddOrder1()
        Dim strRet As String = Ship(1, strSql, strTokskCd)
        ' Compares the return code before the first space. For the message it checks only the text
        ' up to the next space, so a long message is matched by its first word.
        Assert.True(strRet.StartsWith(strExpected.Split(" "c)(0) & " ") AndAlso strRet.Contains(strExpected.Split(" "c)(1)), strRet)
        ' Whatever part failed, no table may keep a partial write.
        AssertNothingWritten()
    End Sub

    ''' <summary>出荷取消：この受注の出荷の単品交換だけを消し、他社の同じ出荷データNoの単品交換は残す</summary>
    <Fact>
    Public Sub SyukkaTorikesiProc_deletes_own_exchange_rows_only()
        AddOrder1()
        Assert.Equal("0 ", Ship(1))
        Dim strNo As String = Scalar("SELECT CAST(MIN(SYUKKA_DATA_NO) AS VARCHAR) FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'D6'")
        ' Same shipment number under D6 and under D7. Only the D6 row belongs to this order.
        Exec("INSERT INTO D09_TANPIN_KOKAN (KAISYA_CD, SYUKKA_DATA_NO, LINE_NO) VALUES ('D6', " & strNo & ", 1), ('D7', " & strNo & ", 1)")
        For Each strTbl As String In {"D06_JYU_HD", "D07_JYU_BD"}
            ' Fixed timestamps on order header and lines before the cancel is run.
            Exec("UPDATE " & strTbl & " SET TRK_YMD = '2026/11/25 09:00:00', MNT_YMD = '2026/11/25 09:00:00', CHG_YMD = '2026/11/25 09:00:00' WHERE KAISYA_CD = 'D6'")
        Next
        Try
            Dim clsJyu As New CLS_D06_Jyu(gcnnMain)
            Dim clsUri As New CLS_D11_Uri(gcnnMain)
            Dim typHd As New CLS_D06_Jyu.gtypJyuHd
            Dim lstUri As New List(Of CLS_D11_Uri.gtypUriHd)
            Dim strErr As String = ""
            Assert.True(clsJyu.GetOneDenpyo(1, typHd, strErr) = 0, strErr)
            clsUri.m_Joken.Initialize()
            clsUri.m_Joken.JDataNo_Fr = 1
            clsUri.m_Joken.JDataNo_To = 1
            ' Collects the sales slips made from order 1 (order number range 1 to 1), which the
            ' cancel removes with the shipment.
            Assert.True(clsUri.GetDenpyoLst(lstUri, strErr, False) = 0, strErr)
            ' Passes the header's current counter, the slip list and a processing timestamp; 0
            ' means success.
            Assert.True(clsJyu.SyukkaTorikesiProc(clsUri, typHd, typHd.CNTER, lstUri, "2026/12/01 10:00:00", True, strErr) = 0, strErr)
            '出荷・売上は消え、他社の単品交換は残る
            Assert.Equal("0|0|0|1", Scalar("SELECT CAST((SELECT COUNT(*) FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'D6') AS VARCHAR) + '|' + " &
                "CAST((SELECT COUNT(*) FROM D11_URI_HD WHERE KAISYA_CD = 'D6') AS VARCHAR) + '|' + " &
                "CAST((SELECT COUNT(*) FROM D09_TANPIN_KOKAN WHERE KAISYA_CD = 'D6') AS VARCHAR) + '|' + " &
                "CAST((SELECT COUNT(*) FROM D09_TANPIN_KOKAN WHERE KAISYA_CD = 'D7') AS VARCHAR)"))
        Finally
            ' D7 is outside this class's cleanup, so its row is removed here even if an assertion
            ' failed.
            CleanKaisya("D7", "D09_TANPIN_KOKAN")
        End Try
    End Sub

    ''' <summary>受注の再保存で、前の消費税行と課税区分・税率の合わない税率の消費税行は、前の行の値を持たない新しい行になる</summary>
    <Fact>
    Public Sub SetBdList_DenpyoZei_new_rate_gets_fresh_tax_line()
        Dim clsJyu As New CLS_D06_Jyu(gcnnMain)
        Dim typOld As New CLS_D06_Jyu.gtypJyuHd
        typOld.Initialize()
        typOld.JDATA_NO = 1
        Dim typOldZei As New CLS_D06_Jyu.gtypJyuBd
        typOldZei.Initialize()
        typOldZei.JMEI_SEQ = 5 : typOldZei.LINE_NO = 900 : typOldZei.DENKU_CD = "961" : typOldZei.KAZEI_CD = "11" : typOldZei.ZEIRIT = 10
        ' Old tax line: rate 10, tax 300, shipped, counter 3, with a note, so a reused line would
        ' show these values.
        typOldZei.IKKATUZEI = 300 : typOldZei.SYUKKA_FL = FKDef.genmSyukkaFl.All : typOldZei.BIKOU = "前の消費税" : typOldZei.CNTER = 3
        typOld.Bd.Add(typOldZei)
        Dim typHd As New CLS_D06_Jyu.gtypJyuHd
        typHd.Initialize()
        typHd.JDATA_NO = 1
        Dim typBd As New CLS_D06_Jyu.gtypJyuBd
        typBd.Initialize()
        ' The new body has one line at rate 8 with amount 1000, so its tax is 8% of 1000 = 80.
        typBd.JMEI_SEQ = 1 : typBd.LINE_NO = 1 : typBd.KAZEI_CD = "11" : typBd.ZEIRIT = 8 : typBd.KIN = 1000 : typBd.ZEIOFF = 1000
        typBd.KousinSiji = CLS_D06_Jyu.enmKouSiji.Upd
        typHd.Bd.Add(typBd)
        Dim strErr As String = ""
        ' Per-slip external tax, rounded down. The old order is passed so tax lines that no longer
        ' match can be found.
        Assert.True(clsJyu.SetBdList_DenpyoZei(FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxHsuFl.Down, FKDef.genmGenKakeFl.Kake, False, Nothing, typHd, typOld, strErr) = 0, strErr)
        '8% の消費税行は追加、前の 10% の行は削除
        Assert.Equal("6/900/8/80/0//-1/Add,5/900/10/300/1/前の消費税/3/Del",
                     String.Join(",", typHd.Bd.Where(Function(b) b.LINE_NO >= 900).Select(
                         Function(b) b.JMEI_SEQ & "/" & b.LINE_NO & "/" & b.ZEIRIT & "/" & CInt(b.IKKATUZEI) & "/" & CInt(b.SYUKKA_FL) & "/" & b.BIKOU & "/" & b.CNTER & "/" & b.KousinSiji.ToString)))
    End Sub

    ''' <summary>出荷取消前のメッセージ：請求確定済 (取消不可)、他事業所 (役による)、請求締切済 (請求書発行の有無)、転記済 (赤黒転記の設定)</summary>
    <Theory>
    <InlineData("20261130", "", 0, "1", 1, 0, "2026/11/30の請求確定済みのため、出荷取消はできません。##True")>
    <InlineData("", "", 0, "1", 0, 0, "#この受注伝票に紐づく売上伝票の中に、ログイン担当者とは別の事業所の伝票があるため、出荷取消できません。#False")>
    <InlineData("", "", 0, "9", 0, 0, "##False")>
    <InlineData("", "20261231", 0, "9", 0, 0, "2026/12/31の請求締切済みです。|（[はい]を押下した場合は、再度2026/11/30～2026/12/31の各締日の請求締切処理および請求書発行を行って下さい。）##False")>
    <InlineData("", "20261199", 9, "9", 0, 0, "2026/11/30の請求締切済みです。|（[はい]を押下した場合は、再度2026/11/30の請求締切処理を行って下さい。）##False")>
    <InlineData("", "", 0, "9", 1, 1, "転記済みの売上データを削除しようとしています。|（[はい]を押下した場合は削除前赤伝を発行します。）##False")>
    <InlineData("", "", 0, "9", 1, 0, "転記済みの売上データを削除しようとしています。|（[はい]を押下した場合は会計データの削除もして下さい。）##False")>
    Public Sub MakeWrnErrMsg_for_SyukkaTorikesi_by_case(ByVal strKakutei As String, ByVal strSimYmd As String, ByVal intSekPrn As Integer, ByVal strYaku As String,
                                                        ByVal intTenso As Integer, ByVal intAkakuro As Integer, ByVal strExpected As String)
        ' Expected format: warning with line breaks shown as |, then the error message, then
        ' whether a confirmed bill blocks the cancel.
        Dim typUri As New CLS_D11_Uri.gtypUriHd
        Dim strWrn As String = "", strErrMsg As String = "", strErr As String = ""
        Dim blnKakutei As Boolean = False
        typUri.Initialize()
        ' One slip with a fixed closing date, monthly closing and office 02, while the user's
        ' office is set to 01 below.
        typUri.SIME_YMD = "20261199"
        typUri.SIME_TYPE = FKDef.genmSimeType.Tuki
        typUri.JIGYOU_CD = "02"
        typUri.TENSO_FL = CType(intTenso, FKDef.genmTensoFl)
        g_Toksk.Initialize()
        g_Toksk.SEIQ_KAKUTEI_YMD = strKakutei
        g_Toksk.SEIQ_SIM_YMD = strSimYmd
        g_Toksk.SEK_PRN_FL = CType(intSekPrn, FKDef.genmSekPrnFl)
        ' The user's office differs from the slip's, so the role value alone decides whether the
        ' other-office error appears.
        gstrInpJigyou = "01"
        gstrInpYaku = strYaku
        gunyAKAKUROTENKI_KBN = CType(intAkakuro, FKDef.genmAkakuroTenkiKbn)
        ' Returns 0 in every case; the outcome is carried in strWrn, strErrMsg and blnKakutei.
        Assert.Equal(0, MakeWrnErrMsg_for_SyukkaTorikesi(New List(Of CLS_D11_Uri.gtypUriHd) From {typUri}, strWrn, strErrMsg, blnKakutei, strErr))
        Assert.Equal(strExpected, strWrn.Replace(vbCrLf, "|") & "#" & strErrMsg & "#" & blnKakutei)
    End Sub

End Class
