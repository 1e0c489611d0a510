'------------------------------------------------------------------------------------------------------------
' DL11 納品書 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード NH の行だけを使う。画面はテスト用の STA スレッドで動かし (TestUi.RunUi)、
'   出たメッセージボックスは文言を記録して閉じる。帳票は作業フォルダに書かれたブックを読み返す。
'------------------------------------------------------------------------------------------------------------

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' xUnit builds a new instance for each test, so the constructor and Dispose wrap every test with a
''' fresh seed and its own work folder. The assembly attribute runs tests one at a time because they
''' share the same globals, module fields and NH rows.
''' </summary>
Public Class DL11Tests
    Implements IDisposable

    ''' <summary>
    ''' Company code on every seeded row. Clean deletes by it, so the tests never touch other
    ''' companies' data.
    ''' </summary>
    Private Const C_KAI As String = "NH"
    ''' <summary>
    ''' Settings section of the screen. Quick-print and the detail dialog read and write ini keys
    ''' under it, and the form's Name is expected to equal it.
    ''' </summary>
    Private Const C_SECTION As String = "FRM_DL11_001"
    ''' <summary>
    ''' Reflection goes through this assembly to reach the shared fields of MDL_DL11_Main and the
    ''' SlipDataAccess routines.
    ''' </summary>
    Private Shared ReadOnly m_asm As Assembly = GetType(DeliveryPrintForm).Assembly
    ''' <summary>
    ''' Each instance gets its own folder from a new GUID, so workbooks and CSV files from one test
    ''' never satisfy another test's assertions.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "DL11Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    Public Sub New()
        ' Later assignments in this constructor override whatever this sets up, so the shared
        ' settings below are the values every test starts from.
        InitProgram("DL11", C_KAI)
        gstrPgNm = "納品書"
        ' With only the terminal name, the form opens as the normal list. QuickPrint adds more
        ' arguments and then puts this back.
        gstrAddParam = New String() {gstrTanmatuName}
        Directory.CreateDirectory(m_strWork)
        ' Documents are written here, and Book reads them back from the same folder.
        gstrMyTmpDirNm = m_strWork
        ' These globals are reset for every test because some tests change them, such as the
        ' decimal digits and the initial office.
        gunyTAX_LAST_LINE_NO = 900
        gKetaSUR_SYOSU_DISP = 0
        gKetaTANKA_SYOSU_DISP = 0
        gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.Nashi
        gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Nashi
        ' Cleaning before seeding stops leftovers from an aborted run from colliding with the
        ' inserts of fixed keys.
        Clean()
        Seed()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Also removes rows that tests add on top of the seed, such as slip 108, the numbering row
        ' and the shared settings.
        Clean()
        Try
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub Clean()
        ' Covers each table that Seed or a test writes for NH, plus C14 and C16, so no state
        ' carries over to the next test.
        CleanKaisya(C_KAI, "D11_URI_HD", "D12_URI_BD", "D06_JYU_HD", "D08_JYU_SYUKKA", "M02_KAISYA", "M20_JIGYOUSYO", "M24_KOZA", "M29_TANTO",
                    "M32_TOKSK", "M52_HIN", "M62_HIN_SYU", "M09_TOKSK_HIN_INSATU", "C10_SAIBAN", "C15_UNYO", "C14_ACTIVE_PG", "C16_OPELOG")
        ' The tax master row is inserted without a company column, so it is removed by its tax
        ' code instead.
        Exec("DELETE FROM M01_KAZEI_HD WHERE KAZEI = 'N6'")
    End Sub

    ''' <summary>
    ''' 未発行 101 (K1 A現場、明細2行+基本料、受注501・即伝マーク77)、102 (K2 B工事)、発行済 103 (K1 C現場)。
    ''' 出ない伝票: 104 (納品書を印刷しない得意先)、105 (印刷しない品目だけ)、106 (決算計上)、107 (伝票番号 999999999)
    ''' </summary>
    Private Shared Sub Seed()
        ' The company name and registration number here are what the documents print at F3 and F8.
        Exec("INSERT INTO M02_KAISYA (KAISYA_CD, KAISYA_NM, KAISYA_RM, TAXINVOICE_NO) VALUES ('NH', N'株式会社テスト', N'テスト', 'T9999999999999')")
        ' J1 has print lines and bank account Z1, which feed F4, F5 and F9. J2 has no account.
        Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, JIGYOU_RM, PRINT_MOJI1, PRINT_MOJI2, PRINT_MOJI3, KOZA_CD_1) VALUES " &
             "('NH', 'J1', N'本社', N'本社', N'東京都港区', N'TEL 03', N'', 'Z1'), ('NH', 'J2', N'大阪支店', N'大阪', N'', N'', N'', '')")
        ' Account type 2 comes out as 当座 in the transfer line at F9.
        Exec("INSERT INTO M24_KOZA (KAISYA_CD, KOZA_CD, KOZA_NM, KOZA_SYU, KOZA_NO, KANAMEIGI) VALUES ('NH', 'Z1', N'テスト銀行', 2, '1234567', N'ﾃｽﾄ')")
        ' Slip 101 has TAN_CD T1 and INPMAN T2, and slip 102 the reverse. This lets the TanCd and
        ' Inpman filters pick different slips.
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, TAN_RM, SIYO_KBN, JIGYOU_CD) VALUES ('NH', 'T1', N'山田太郎', N'山田', 1, 'J1'), ('NH', 'T2', N'鈴木花子', N'鈴木', 1, 'J2')")
        ' NHN_PRN_FL 0 on K3 keeps slip 104 out of every list. Only K2 has a WR user name, which
        ' is what WRRenkeiOnly selects.
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, KEISYO_NM, NHN_PRN_FL, WR_USER_NAME) VALUES " &
             "('NH', 'K1', N'A商事', N'御中', 1, ''), ('NH', 'K2', N'B建設', N'様', 1, 'wr2'), ('NH', 'K3', N'C物産', N'御中', 0, '')")
        ' H9 has NOUHIN_PRIN_FL 0. Slip 105 has only that item, so the whole slip drops out.
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, NOUHIN_PRIN_FL) VALUES ('NH', 'H1', N'発電機', 1), ('NH', 'H2', N'投光器', 1), ('NH', 'H9', N'消耗品', 0)")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR) VALUES ('NH', 'S1', 1)")
        ' KAZEI_RM of N6 is the label in the tax column, e.g. D15 shows "(課税 10%)" for ZEIRIT 10.
        Exec("INSERT INTO M01_KAZEI_HD (KAZEI, KAZEI_RM, SIYO_KBN, ZEIBUN, ZEIRIT_KBN) VALUES ('N6', N'課税', 1, 1, '')")
        ' Order 501 and shipment 801 with mark 77 both lead to slip 101 through JDATA_NO. These
        ' are the keys the quick-print tests use.
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, START_YMD) VALUES ('NH', 501, '20260106')")
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, SOKUDEN_MARK) VALUES ('NH', 801, 501, 77)")
        ' DEN_FL 0 means unissued and 1 means issued. 106 carries a closing date and 107 has
        ' DEN_NO 999999999, and neither is listed. CHG_YMD values drive the change-date filters,
        ' and 'PO-1' is matched later by 'po-1'.
        Exec("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, HAIT_YMD, HAIT_TIME, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, GENBA_CD, GENBA_NM1, GENBA_NM2, " &
             "ADR1, ADR2, GOTANTOU, TOKSK_TNO, JDATA_NO, JIGYOU_CD, BUKA_CD, TAN_CD, INPMAN, KENMEI, TEKI_NM, TAX_PROC_FL, DEN_FL, KESSAN_SETL_YMD, CHG_YMD) VALUES " &
             "('NH', 101, 101, '20260105', '20260106', '09:00', 'K1', N'A商事', N'', 'G1', N'A現場', N'', N'東京都港区', N'', N'佐藤', 'PO-1', 501, 'J1', 'B1', 'T1', 'T2', N'件名A', N'摘要A', 3, 0, '', '2026/01/05 10:00:00'), " &
             "('NH', 102, 102, '20260110', '20260111', '13:00', 'K2', N'B建設', N'東京支店', '', N'B工事', N'', N'', N'', N'', '', NULL, 'J2', 'B2', 'T2', 'T1', N'', N'', 1, 0, '', '2026/01/10 10:00:00'), " &
             "('NH', 103, 103, '20251220', '20251221', '10:00', 'K1', N'A商事', N'', '', N'C現場', N'', N'', N'', N'', '', NULL, 'J1', '', 'T1', 'T1', N'', N'', 3, 1, '', '2025/12/20 10:00:00'), " &
             "('NH', 104, 104, '20260105', '20260105', '', 'K3', N'C物産', N'', '', N'', N'', N'', N'', N'', '', NULL, 'J1', '', 'T1', 'T1', N'', N'', 3, 0, '', '2026/01/05 10:00:00'), " &
             "('NH', 105, 105, '20260105', '20260105', '', 'K1', N'A商事', N'', '', N'', N'', N'', N'', N'', '', NULL, 'J1', '', 'T1', 'T1', N'', N'', 3, 0, '', '2026/01/05 10:00:00'), " &
             "('NH', 106, 106, '20260105', '20260105', '', 'K1', N'A商事', N'', '', N'', N'', N'', N'', N'', '', NULL, 'J1', '', 'T1', 'T1', N'', N'', 3, 0, '20251231', '2026/01/05 10:00:00'), " &
             "('NH', 107, 999999999, '20260105', '20260105', '', 'K1', N'A商事', N'', '', N'', N'', N'', N'', N'', '', NULL, 'J1', '', 'T1', 'T1', N'', N'', 3, 0, '', '2026/01/05 10:00:00')")
        ' Slip 101's tax-exclusive amounts sum to 10000 + 2000 + 1801 = 13801, printed as "13,801"
        ' at H13. The GYO_SYU_FL 1 row prints indented at B17. SUR 1.5 and TANKA 1200.5 exercise
        ' the decimal styles. JYU_NO is padded to nine characters.
        Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, SUR, TANI_NM, TANKA, KIN, ZEIOFF, ZEI, IKKATUZEI, KAZEI_CD, ZEIRIT, NISSU, BIKOU, JYU_NO) VALUES " &
             "('NH', 101, 1, 0, 1, '510', 'H1', N'発電機', N'5kVA', 'S1', 2, N'台', 5000, 10000, 10000, 1000, 1000, 'N6', 10, 0, N'備考A', '      501'), " &
             "('NH', 101, 1, 1, 1, '510', '', N'基本料', N'', 'S1', 1, N'式', 2000, 2000, 2000, 200, 200, 'N6', 10, 3, N'', ''), " &
             "('NH', 101, 2, 0, 2, '510', 'H2', N'投光器', N'LED', 'S1', 1.5, N'台', 1200.5, 1801, 1801, 180, 180, 'N6', 10, 0, N'', '      501'), " &
             "('NH', 102, 1, 0, 1, '510', 'H2', N'投光器', N'LED', 'S1', 3, N'台', 1000, 3000, 3000, 300, 300, 'N6', 10, 0, N'', ''), " &
             "('NH', 103, 1, 0, 1, '510', 'H1', N'発電機', N'', 'S1', 1, N'台', 8000, 8000, 8000, 800, 800, 'N6', 10, 0, N'', ''), " &
             "('NH', 104, 1, 0, 1, '510', 'H1', N'発電機', N'', 'S1', 1, N'台', 8000, 8000, 8000, 800, 800, 'N6', 10, 0, N'', ''), " &
             "('NH', 105, 1, 0, 1, '510', 'H9', N'消耗品', N'', 'S1', 1, N'個', 100, 100, 100, 10, 10, 'N6', 10, 0, N'', ''), " &
             "('NH', 106, 1, 0, 1, '510', 'H1', N'発電機', N'', 'S1', 1, N'台', 8000, 8000, 8000, 800, 800, 'N6', 10, 0, N'', ''), " &
             "('NH', 107, 1, 0, 1, '510', 'H1', N'発電機', N'', 'S1', 1, N'台', 8000, 8000, 8000, 800, 800, 'N6', 10, 0, N'', '')")
    End Sub
#End Region

#Region "画面・モジュールの呼び出し"
    ''' <summary>一覧画面を作って表示する (即伝の引数なら表示の中で印刷して閉じる)</summary>
    Private Shared Function NewList() As DeliveryPrintForm
        ' Show runs the form's load, and DoEvents lets pending messages run. With quick-print
        ' arguments, the printing happens inside this call.
        Dim frm As New DeliveryPrintForm
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Ctl(ByVal frm As Form, ByVal strNm As String) As Control
        ' Controls are reached by field name through Fld and cast so their Text can be set or
        ' read.
        Return DirectCast(Fld(frm, strNm), Control)
    End Function

    Private Shared Sub Search(ByVal frm As DeliveryPrintForm)
        ' The click handler is called directly through reflection, so no real click or focus is
        ' needed.
        Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>一覧に並んだ伝票No</summary>
    Private Shared Function Listed(ByVal frm As DeliveryPrintForm) As String
        ' Column 2 of the sheet holds the slip number as displayed. Rows are read top to bottom,
        ' so the result also checks the display order.
        Dim sh As FarPoint.Win.Spread.SheetView = DirectCast(Fld(frm, "spdBody_Sheet1"), FarPoint.Win.Spread.SheetView)
        Return String.Join(",", Enumerable.Range(0, sh.RowCount).Select(Function(r) sh.Cells(r, 2).Text))
    End Function

    Private Shared Function DenFl() As String
        ' Always in the order 101,102,103. After the seed this gives "0,0,1".
        Return String.Join(",", {101, 102, 103}.Select(Function(n) Scalar("SELECT DEN_FL FROM D11_URI_HD WHERE KAISYA_CD = 'NH' AND DATA_NO = " & n)))
    End Function

    ''' <summary>検索条件 m_Joken を初期化して指定の値にし、伝票データを読んで並んだ DATA_NO を返す</summary>
    Private Shared Function Denpyo(ParamArray kv() As Object) As String
        ' m_Joken is a shared structure on the module that holds the search conditions.
        Dim fiJoken As FieldInfo = m_asm.GetType("MiteRio.MDL_DL11_Main").GetField("m_Joken", C_FLAGS)
        ' GetValue returns a boxed copy of the structure. Initialize and the SetValue calls below
        ' change that box, not the module field.
        Dim objJoken As ValueType = DirectCast(fiJoken.GetValue(Nothing), ValueType)
        objJoken.GetType.GetMethod("Initialize").Invoke(objJoken, Nothing)
        ' Arguments come as name/value pairs. An odd count fails at kv(i + 1).
        For i As Integer = 0 To kv.Length - 1 Step 2
            objJoken.GetType.GetField(CStr(kv(i))).SetValue(objJoken, kv(i + 1))
        Next
        ' Writing the box back is what makes the changed conditions visible to GetData_Denpyo.
        ' Without it, the query would run with the old values.
        fiJoken.SetValue(Nothing, objJoken)
        ' The DataSet and the message string are passed through the args array. A return of 0 is
        ' expected for a successful read.
        Dim args() As Object = {New DataSet, ""}
        Assert.Equal(0, CInt(InvokeModule(m_asm, "SlipDataAccess", "GetData_Denpyo", args)))
        ' The slips are read from the module's m_dtDenpyo rather than from the DataSet that was
        ' passed in.
        Dim dt As DataTable = DirectCast(m_asm.GetType("MiteRio.MDL_DL11_Main").GetField("m_dtDenpyo", C_FLAGS).GetValue(Nothing), DataTable)
        Return String.Join(",", dt.Rows.Cast(Of DataRow).Select(Function(dr) dr("DATA_NO").ToString))
    End Function

    Private Shared Function JokenVal(ByVal strNm As String) As Object
        ' Reads the live module state, so it sees what the form or dialog last stored there.
        Dim objJoken As Object = m_asm.GetType("MiteRio.MDL_DL11_Main").GetField("m_Joken", C_FLAGS).GetValue(Nothing)
        Return objJoken.GetType.GetField(strNm).GetValue(objJoken)
    End Function

    ''' <summary>ブックの各シート: シート名 → (番地 → 表示文字列)</summary>
    Private Function Book(ByVal strFileNm As String) As Dictionary(Of String, Dictionary(Of String, String))
        Dim dic As New Dictionary(Of String, Dictionary(Of String, String))
        ' Each page of a document becomes its own sheet, with " (2)", " (3)" and so on after the
        ' base name.
        Using wb As New XLWorkbook(Path.Combine(m_strWork, strFileNm))
            For Each ws As IXLWorksheet In wb.Worksheets
                ' Keys are relative addresses such as "I1", and values are the formatted text, so
                ' number formats like "13,801" are checked. Only used cells appear, so a missing
                ' key means an empty cell.
                dic(ws.Name) = ws.CellsUsed.ToDictionary(Function(c As IXLCell) c.Address.ToStringRelative(), Function(c As IXLCell) c.GetFormattedString)
            Next
        End Using
        Return dic
    End Function

    ''' <summary>即伝の引数で起動する (プレビューなし)</summary>
    Private Sub QuickPrint(ByVal strKbn As String, ByVal strNo As String)
        ' Preview is turned off in the ini first, so the quick print writes the book without
        ' waiting on a preview window.
        Com05_IniSet(gstrMyPgIniFullPath, C_SECTION, "SokudenPreviewOn", "0")
        ' The terminal name, "0", the quick-print kind and the number make the form print that
        ' slip while it is being shown.
        gstrAddParam = New String() {gstrTanmatuName, "0", strKbn, strNo}
        Try
            RunUi(Sub()
                      Using frm As DeliveryPrintForm = NewList()
                          ' After a quick print the form is no longer visible once Show has
                          ' returned.
                          Assert.False(frm.Visible)
                      End Using
                  End Sub)
        Finally
            ' Restored even when an assertion fails, so a later NewList in the same test opens the
            ' normal list.
            gstrAddParam = New String() {gstrTanmatuName}
        End Try
    End Sub
#End Region

#Region "検索・発行"
    <Fact>
    Public Sub SearchAndPrint_WritesANotePerSlip_AndMarksThemIssued()
        RunUi(Sub()
                  Using frm As DeliveryPrintForm = NewList()
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                      Search(frm)
                      ' 103 is already issued and 104–107 never qualify, so only the two unissued
                      ' slips are listed.
                      Assert.Equal("102,101", Listed(frm))
                      Assert.Equal("2 件", Ctl(frm, "lblDataCnt").Text)
                      ' F10 prints all listed rows. The second search then finds none, which
                      ' raises the zero-result message checked below.
                      Invoke(frm, "SubF10Syori")
                      Search(frm)
                  End Using
              End Sub)
        Assert.Equal("集計結果は０件でした。", Messages.Last)
        Assert.Equal("1,1,1", DenFl())
        Dim bk = Book("納品書.xlsx")
        ' One sheet per slip, in list order: 102 first, then 101.
        Assert.Equal({"納品書", "納品書 (2)"}, bk.Keys.ToArray)
        Assert.Equal("000000102", bk("納品書")("I1"))
        Dim sh As Dictionary(Of String, String) = bk("納品書 (2)")
        ' With zero display digits, 1.5 units show as "2" at E19 and the price 1200.5 as "1,201"
        ' at G19. Each detail line takes two rows, name then spec, so the second item line starts
        ' at B19.
        For Each kv In {"I1=000000101", "I2=2026年01月05日", "A3=A商事  御中", "A4=(K1)", "F3=株式会社テスト", "F4=本社", "F5=東京都港区",
                        "F8=登録番号：T9999999999999", "F9=振込先：テスト銀行 当座  口座番号 1234567", "B6=A現場", "C6=(G1)", "B8=東京都港区",
                        "B9=件名A", "B10=2026/01/06 09:00", "E10=2026/01/06", "B11=山田太郎", "D11=佐藤 様", "A12=ご注文No: PO-1", "D12=受注No: 501",
                        "B13=摘要A", "G13=税抜金額", "H13=13,801",
                        "A15=H1", "B15=発電機", "B16=5kVA", "D15=(課税 10%)", "E15=2", "F15=台", "G15=5,000", "H15=10000", "I15=備考A",
                        "B17=　基本料", "H17=2000", "B19=投光器", "E19=2", "G19=1,201", "H19=1801", "B23=＊　合計金額　(課税 10%) ＊", "G23=税抜金額"}
            Dim strKv() As String = kv.Split("="c)
            ' On failure the message shows the actual cell text, or "(空)" when the cell is empty.
            Assert.True(sh.ContainsKey(strKv(0)) AndAlso sh(strKv(0)) = strKv(1), kv & " <> " & If(sh.ContainsKey(strKv(0)), sh(strKv(0)), "(空)"))
        Next
    End Sub

    <Fact>
    Public Sub GetData_Denpyo_ConditionsIssueStateAndQuickKeysNarrowTheList()
        ' By default only unissued slips come back. HakkoKbn 2 gives issued slips only, and 0
        ' gives both.
        Assert.Equal("102,101", Denpyo())
        Assert.Equal("103", Denpyo("HakkoKbn", 2))
        Assert.Equal("102,101,103", Denpyo("HakkoKbn", 0))
        ' Date bounds are inclusive. 102 was delivered on 20260111, and 101 on 20260106 falls
        ' before the lower bound.
        Assert.Equal("102", Denpyo("HaitYmdFr", "20260107", "HaitYmdTo", "20260111"))
        Assert.Equal("101", Denpyo("HaitYmdTo", "20260106"))
        ' The change date is compared by day. 101, changed on 2026/01/05, falls outside a range
        ' starting 20260106.
        Assert.Equal("102", Denpyo("ChgYmdFr", "20260106"))
        Assert.Equal("101", Denpyo("ChgYmdTo", "20260105"))
        Assert.Equal("101", Denpyo("DenNoFr", "101", "DenNoTo", "101"))
        Assert.Equal("102", Denpyo("DenYmdFr", "20260106", "DenYmdTo", "20260131"))
        Assert.Equal("102", Denpyo("TokskCd", "K2"))
        Assert.Equal("102", Denpyo("GenbaNm_Like", "工事"))
        Assert.Equal("101", Denpyo("JigyouCd", "J1"))
        Assert.Equal("102", Denpyo("WRRenkeiOnly", True))
        Assert.Equal("101", Denpyo("JyuNoFr", "      501", "JyuNoTo", "      501"))
        Assert.Equal("102", Denpyo("BukaCd", "B2"))
        Assert.Equal("101", Denpyo("TanCd", "T1"))
        Assert.Equal("101", Denpyo("Tekiyou_Like", "摘要"))
        ' The customer order number matches regardless of case.
        Assert.Equal("101", Denpyo("TokskTno", "po-1"))
        Assert.Equal("101", Denpyo("HinCd", "H1"))
        ' The item-name condition looks at the detail lines, and both slips have a 投光器 line.
        Assert.Equal("102,101", Denpyo("HinNm_Like", "投光"))
        Assert.Equal("101", Denpyo("Kenmei_Like", "件名"))
        Assert.Equal("101", Denpyo("Bikou_Like", "備考"))
        Assert.Equal("102", Denpyo("Inpman", "T1"))
        ' K3 does not print delivery notes, so even naming it explicitly returns nothing.
        Assert.Equal("", Denpyo("TokskCd", "K3"))
        '即伝の指定は発行区分・他の条件より優先
        Assert.Equal("103", Denpyo("DataNo", "103", "TokskCd", "K2"))
        ' Slip 101 is unissued, yet it comes back with HakkoKbn 2, so the shipment-mark and order
        ' keys ignore the issue state.
        Assert.Equal("101", Denpyo("SokudenMark", "77", "HakkoKbn", 2))
        Assert.Equal("101", Denpyo("SokudenJDataNo", 501, "HakkoKbn", 2))
    End Sub

    <Fact>
    Public Sub StartOffice_SelectAll_AndClear()
        ' The initial office comes from the login office J2, so the first search lists only slip
        ' 102.
        gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou
        gstrInpJigyou = "J2"
        RunUi(Sub()
                  Using frm As DeliveryPrintForm = NewList()
                      Search(frm)
                      Assert.Equal("102", Listed(frm))
                      DirectCast(Fld(frm, "rdoHakkoAll"), RadioButton).Checked = True
                      ' Picking item 0 drops the office condition. Together with "all" issue
                      ' states, this brings back all three slips.
                      DirectCast(Fld(frm, "_cboBusiness"), Ctl_GcColorCombo).SelectedIndex = 0
                      Search(frm)
                      Assert.Equal("102,101,103", Listed(frm))
                      Dim sh As FarPoint.Win.Spread.SheetView = DirectCast(Fld(frm, "spdBody_Sheet1"), FarPoint.Win.Spread.SheetView)
                      Invoke(frm, "btnAllChoose_Click", Nothing, EventArgs.Empty)
                      ' A selection can span several rows, so rows are expanded and counted once
                      ' each.
                      Assert.Equal(3, sh.GetSelections.SelectMany(Function(c) Enumerable.Range(c.Row, c.RowCount)).Distinct.Count)
                      Invoke(frm, "btnAllCancel_Click", Nothing, EventArgs.Empty)
                      Assert.Empty(sh.GetSelections)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub F10_Refuses_NoSelection_NoDocument_AndBadDateRange()
        RunUi(Sub()
                  Using frm As DeliveryPrintForm = NewList()
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                      ' Each refusal below must leave DEN_FL untouched and write no workbook.
                      Search(frm)
                      Invoke(frm, "btnAllCancel_Click", Nothing, EventArgs.Empty)
                      Invoke(frm, "SubF10Syori")
                      Invoke(frm, "btnAllChoose_Click", Nothing, EventArgs.Empty)
                      DirectCast(Fld(frm, "chkInsatuOn_Nouhin"), CheckBox).Checked = False
                      Invoke(frm, "SubF10Syori")
                      ' The from-date is later than the to-date, so the search is refused.
                      Ctl(frm, "txtHaitYmdFr").Text = "20260111"
                      Ctl(frm, "txtHaitYmdTo").Text = "20260101"
                      Search(frm)
                  End Using
              End Sub)
        Assert.Equal({"出力対象データが選択されていません　一覧から出力したいデータを選択してください", "出力チェックのいずれかをONにしてください",
                      "配達日の範囲指定が不正です"}, Messages.ToArray)
        Assert.Equal("0,0,1", DenFl())
        Assert.False(File.Exists(Path.Combine(m_strWork, "納品書.xlsx")))
    End Sub

    <Fact>
    Public Sub F10_WithoutTemplate_SaysTheDesignFileIsMissing()
        ' The program name is part of the template file name, so this points F10 at a template
        ' that does not exist.
        gstrPgNm = "テンプレートなし"
        RunUi(Sub()
                  Using frm As DeliveryPrintForm = NewList()
                      Search(frm)
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        Assert.StartsWith("デザインファイルがありません", Messages.Single)
        Assert.Contains("FkHb_ListFmtDL11_テンプレートなし.xlsx", Messages.Single)
        Assert.Equal("0,0,1", DenFl())
    End Sub

    <Fact>
    Public Sub F10_FourDocuments_BreakPagesAt25And8Lines()
        ' JDATA_NO is left out, so slip 108 has no order. It gets 26 detail lines through the
        ' generated VALUES list below.
        Exec("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, HAIT_YMD, HAIT_TIME, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, GENBA_CD, GENBA_NM1, GENBA_NM2, ADR1, ADR2, " &
             "GOTANTOU, TOKSK_TNO, JIGYOU_CD, TAN_CD, INPMAN, KENMEI, TEKI_NM, TAX_PROC_FL, DEN_FL, KESSAN_SETL_YMD, CHG_YMD) VALUES " &
             "('NH', 108, 108, '20260120', '20260120', '', 'K1', N'A商事', N'', '', N'D現場', N'', N'', N'', N'', '', 'J1', 'T1', 'T1', N'', N'', 3, 0, '', '2026/01/20 10:00:00')")
        Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, SUR, TANI_NM, TANKA, KIN, ZEIOFF, ZEI, IKKATUZEI, KAZEI_CD, ZEIRIT, NISSU, BIKOU, JYU_NO) VALUES " &
             String.Join(", ", Enumerable.Range(1, 26).Select(Function(n) "('NH', 108, " & n & ", 0, " & n & ", '510', 'H1', N'品目" & n.ToString("00") & "', N'', 'S1', 1, N'台', 100, 100, 100, 10, 10, 'N6', 10, 0, N'', '')")))
        RunUi(Sub()
                  Using frm As DeliveryPrintForm = NewList()
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                      ' All four document types are switched on: delivery note, copy, invoice, and
                      ' the two-part form.
                      For Each strChk As String In {"chkInsatuOn_Nouhin", "chkInsatuOn_NouhinHikae", "chkInsatuOn_Seikyu", "chkInsatuOn_2ren"}
                          DirectCast(Fld(frm, strChk), CheckBox).Checked = True
                      Next
                      Ctl(frm, "txtDenNoFr").Text = "108"
                      Ctl(frm, "txtDenNoTo").Text = "108"
                      Search(frm)
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        Assert.Equal(4, Messages.Count)
        For Each strDoc In {"納品書|納品書", "納品書(控)|納品書_控", "請求書|請求書"}
            Dim bk = Book(strDoc.Split("|"c)(0) & ".xlsx")
            Dim strSheet As String = strDoc.Split("|"c)(1)
            Assert.Equal({strSheet, strSheet & " (2)"}, bk.Keys.ToArray)
            Assert.Equal("品目25", bk(strSheet)("B63"))
            Assert.Equal("2", bk(strSheet & " (2)")("J1"))
            Assert.Equal("品目26", bk(strSheet & " (2)")("B15"))
        Next
        Dim bk2 = Book("納品書（正_控）.xlsx")
        Assert.Equal(4, bk2.Count)
        Assert.Equal("品目08", bk2("納品書（正_控）")("B29"))
        Assert.Equal("品目25", bk2("納品書（正_控） (4)")("B15"))
        Assert.Equal("1", Scalar("SELECT DEN_FL FROM D11_URI_HD WHERE KAISYA_CD = 'NH' AND DATA_NO = 108"))
    End Sub

    <Fact>
    Public Sub F10_DecimalZeroStyles_FollowTheSharedSettings()
        ' Two display digits let the zero styles show a difference.
        gKetaSUR_SYOSU_DISP = 2
        gKetaTANKA_SYOSU_DISP = 2
        ' Shared settings with an empty TAN_CD: quantity style 1 and price style 0.
        Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('NH', 'DL11', '', 'SUR_INJI_DEC_ZERO', '1'), ('NH', 'DL11', '', 'TANKA_INJI_DEC_ZERO', '0')")
        Dim lstVal As New List(Of String)
        For Each strStyle As String In {"", "2"}
            ' The second pass sets both styles to 2.
            If strStyle <> "" Then Exec("UPDATE C15_UNYO SET UNYO_VAL = '" & strStyle & "' WHERE KAISYA_CD = 'NH' AND PG_ID = 'DL11'")
            ' Each pass resets 101 to unissued so it is listed and printed again. Its workbook is
            ' overwritten and read back before the next pass.
            Exec("UPDATE D11_URI_HD SET DEN_FL = 0 WHERE KAISYA_CD = 'NH' AND DATA_NO = 101")
            RunUi(Sub()
                      Using frm As DeliveryPrintForm = NewList()
                          DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                          Ctl(frm, "txtDenNoFr").Text = "101"
                          Ctl(frm, "txtDenNoTo").Text = "101"
                          Search(frm)
                          Invoke(frm, "SubF10Syori")
                      End Using
                  End Sub)
            Dim sh = Book("納品書.xlsx")("納品書")
            ' Quantity 2 becomes "2.00" under style 1 and "2" under style 2. Price 1200.5 stays
            ' "1,200.5" because both styles drop trailing zeros.
            lstVal.Add(String.Join(" ", {"E15", "G15", "E19", "G19"}.Select(Function(a) sh(a))))
        Next
        '1:0なし(小数桁まで0を印字) 0:右詰(末尾の0を省く) 2:スペース
        Assert.Equal({"2.00 5,000 1.50 1,200.5", "2 5,000 1.5 1,200.5"}, lstVal.ToArray)
    End Sub

    <Fact>
    Public Sub UpdateFl_DEN_FL_RollsBackWhenASlipIsGone()
        Dim dt As New DataTable
        dt.Columns.Add("DATA_NO", GetType(Integer))
        dt.Rows.Add(101)
        dt.Rows.Add(199)
        ' The routine marks issued the slips in m_dtPrintOn. Slip 199 does not exist.
        m_asm.GetType("MiteRio.MDL_DL11_Main").GetField("m_dtPrintOn", C_FLAGS).SetValue(Nothing, dt)
        Dim args() As Object = {""}
        Assert.Equal(-255, CInt(InvokeModule(m_asm, "SlipDataAccess", "UpdateFl_DEN_FL", args)))
        Assert.Equal("他の端末または他の処理により削除されています（売上データNo= 199）", args(0))
        ' 101 also stays unissued, so marking is all or nothing.
        Assert.Equal("0,0,1", DenFl())
    End Sub
#End Region

#Region "詳細設定・画面の復元"
    <Fact>
    Public Sub Syosai_OkSavesPrintersAndSharedSettings_SearchesAgain_AndTheyComeBack()
        ' Runs when the detail dialog opens, before it is closed by its OK handler.
        OnDialog = Sub(dlg)
                       For Each strCbo As String In {"cboPrinter_Nouhin", "cboPrinter_NouhinHikae", "cboPrinter_Seikyu", "cboPrinter_2ren"}
                           Dim cbo As Ctl_GcColorCombo = DirectCast(Fld(dlg, strCbo), Ctl_GcColorCombo)
                           ' Substring(11) removes "cboPrinter_", so each printer gets a name such
                           ' as PRN_Nouhin and appears as the last item.
                           cbo.AddList("PRN_" & strCbo.Substring(11), "PRN_" & strCbo.Substring(11))
                           cbo.SelectedIndex = cbo.Items.Count - 1
                       Next
                       DirectCast(Fld(dlg, "chkSortTokskCd"), CheckBox).Checked = True
                       DirectCast(Fld(dlg, "chkSokudenPreviewOn"), CheckBox).Checked = False
                       DirectCast(Fld(dlg, "radSurDecInjiZero"), RadioButton).Checked = True
                       DirectCast(Fld(dlg, "radTankaDecInjiNasi"), RadioButton).Checked = True
                       DirectCast(Fld(dlg, "chkInjiKubunKisai"), CheckBox).Checked = False
                       DirectCast(Fld(dlg, "chkInjiTaxInvoiceNo"), CheckBox).Checked = False
                       ' With customer order number PO-1, the search run after OK lists only 101.
                       Ctl(dlg, "txtTokskTno").Text = "PO-1"
                       Invoke(dlg, "btnOk_Click", Nothing, EventArgs.Empty)
                   End Sub
        RunUi(Sub()
                  Using frm As DeliveryPrintForm = NewList()
                      Assert.Equal(C_SECTION, frm.Name)
                      Invoke(frm, "btnSyosai_Click", Nothing, EventArgs.Empty)
                      Assert.Equal("101", Listed(frm))
                      frm.Close()
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Dim strVal As String = ""
        ' Printer choices go to the ini under the screen's section.
        Com05_IniGet(gstrMyPgIniFullPath, C_SECTION, "ZenkaiPrinterName_Nouhin", strVal)
        Assert.Equal("PRN_Nouhin", strVal)
        Com05_IniGet(gstrMyPgIniFullPath, C_SECTION, "ZenkaiPrinterName_2ren", strVal)
        Assert.Equal("PRN_2ren", strVal)
        ' The quantity radio stores 1. The price option and the two unchecked boxes store 0.
        Assert.Equal("1|0|0|0", String.Join("|", {"SUR_INJI_DEC_ZERO", "TANKA_INJI_DEC_ZERO", "INJI_KUBUN_KISAI", "INJI_TAXINVOICE_NO"}.Select(
                     Function(k) Scalar("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = 'NH' AND PG_ID = 'DL11' AND TAN_CD = '' AND UNYO_KEY = '" & k & "'"))))
        ' The second start opens no dialog, so what follows is restored state only.
        OnDialog = Nothing
        RunUi(Sub()
                  Using frm As DeliveryPrintForm = NewList()
                      Assert.True(CBool(JokenVal("SortTokskCd")))
                      Assert.False(CBool(JokenVal("SokudenPreviewOn")))
                      Assert.False(CBool(JokenVal("injiKubunKisai")))
                      Assert.Equal(1, CInt(JokenVal("SurInjiDecZero")))
                      '請求先コード順: A商事(K1) の 101 が先
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                      ' Both slips print here, so the order-number condition from the dialog was
                      ' not kept into the new start.
                      Search(frm)
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        Dim bk = Book("納品書.xlsx")
        ' Sorting by customer code puts K1's 101 before K2's 102, the reverse of the default list.
        Assert.Equal("000000101", bk("納品書")("I1"))
        Assert.Equal("000000102", bk("納品書 (2)")("I1"))
        ' With division marking off, the tax label cell D15 is left empty.
        Assert.False(bk("納品書").ContainsKey("D15"))
    End Sub

    <Fact>
    Public Sub Syosai_OrderNoRangeReversed_IsRefusedAndNotKept()
        OnDialog = Sub(dlg)
                       Ctl(dlg, "txtJyuNoFr").Text = "42"
                       ' The from-value is greater than the to-value, so OK refuses it.
                       Ctl(dlg, "txtJyuNoTo").Text = "5"
                       Invoke(dlg, "btnOk_Click", Nothing, EventArgs.Empty)
                       ' A refused OK leaves the dialog open, so it is closed here to let
                       ' btnSyosai_Click return.
                       dlg.Close()
                   End Sub
        RunUi(Sub()
                  Using frm As DeliveryPrintForm = NewList()
                      Invoke(frm, "btnSyosai_Click", Nothing, EventArgs.Empty)
                  End Using
              End Sub)
        Assert.Equal({"受注Noの範囲指定が不正です"}, Messages.ToArray)
        ' The refused range is not copied into the conditions. The fields are compared after Trim
        ' because they may hold padding.
        Assert.Equal("", CStr(JokenVal("JyuNoFr")).Trim)
        Assert.Equal("", CStr(JokenVal("JyuNoTo")).Trim)
    End Sub

    <Fact>
    Public Sub Close_SavesWindowPreviewAndDocuments_NextStartRestoresThem_WebReportStaysHidden()
        RunUi(Sub()
                  Using frm As DeliveryPrintForm = NewList()
                      frm.Bounds = New Rectangle(30, 40, 900, 620)
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                      DirectCast(Fld(frm, "chkInsatuOn_Seikyu"), CheckBox).Checked = True
                      ' Closing saves the window bounds, the preview flag and the document checks.
                      frm.Close()
                  End Using
                  Using frm As DeliveryPrintForm = NewList()
                      Assert.Equal(New Rectangle(30, 40, 900, 620), frm.Bounds)
                      Assert.False(DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked)
                      ' The delivery-note check is on without being set here.
                      Assert.True(DirectCast(Fld(frm, "chkInsatuOn_Nouhin"), CheckBox).Checked)
                      Assert.True(DirectCast(Fld(frm, "chkInsatuOn_Seikyu"), CheckBox).Checked)
                      Assert.False(DirectCast(Fld(frm, "chkInsatuOn_2ren"), CheckBox).Checked)
                      ' The web report option is off from the constructor, so the link check and
                      ' the F7 caption stay hidden.
                      Assert.False(Ctl(frm, "chkWRRenkei").Visible)
                      Assert.Equal("", Ctl(frm, "btnF7").Text)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub
#End Region

#Region "CSV・即伝"
    <Fact>
    Public Sub F9_WritesTheChosenRowsToTheNamedCsv()
        Dim strCsv As String = Path.Combine(m_strWork, "一覧.csv")
        OnDialog = Sub(dlg)
                       ' The output path is typed into the dialog, and its output handler writes
                       ' the file.
                       FindCtl(dlg, "txtFileNm").Text = strCsv
                       Invoke(dlg, "btnOut_Click", Nothing, EventArgs.Empty)
                   End Sub
        RunUi(Sub()
                  Using frm As DeliveryPrintForm = NewList()
                      Search(frm)
                      Invoke(frm, "SubF9Syori")
                  End Using
              End Sub)
        Assert.StartsWith("出力しました", Messages.Single)
        Dim strLines() As String = File.ReadAllLines(strCsv)
        ' A header plus one line per listed slip: 102, then 101.
        Assert.Equal(3, strLines.Length)
        Assert.StartsWith("""配達日"",""配達時間"",""売上日"",""伝票No""", strLines(0))
        Assert.StartsWith("""2026/01/11"",""13:00"",""2026/01/10"",""102"",""K2"",""B建設"",""東京支店""", strLines(1))
        ' 101's line ends with its item names and the short names of T1 and T2.
        Assert.EndsWith("""発電機"",""投光器"",""山田"",""鈴木""", strLines(2))
    End Sub

    <Fact>
    Public Sub QuickPrint_BySalesNo_ShipmentMark_AndOrderNo_PrintsHiddenAndMarks()
        ' 103 is already issued, but the sales-number quick print still prints it, and its flag
        ' stays 1.
        QuickPrint("売上即伝", "103")
        Assert.Equal("000000103", Book("納品書.xlsx")("納品書")("I1"))
        Assert.Equal("0,0,1", DenFl())
        ' Mark 77 leads to 101, which is printed and marked issued.
        QuickPrint("一括出荷即伝", "77")
        Assert.Equal("000000101", Book("納品書.xlsx")("納品書")("I1"))
        Assert.Equal("1,0,1", DenFl())
        Exec("UPDATE D11_URI_HD SET DEN_FL = 0 WHERE KAISYA_CD = 'NH' AND DATA_NO = 101")
        ' 101 is reset and the old book deleted, so the order-number run must produce a fresh file
        ' with a single sheet.
        File.Delete(Path.Combine(m_strWork, "納品書.xlsx"))
        QuickPrint("受注即伝", "501")
        Assert.Equal({"納品書"}, Book("納品書.xlsx").Keys.ToArray)
        Assert.Equal("1,0,1", DenFl())
        ' The three quick prints leave three messages in total.
        Assert.Equal(3, Messages.Count)
    End Sub

    <Fact>
    Public Sub QuickPrint_ASlipWrittenBySalesEntry_PrintsItsAddressLinesAndTotal()
        ' The numbering row sits at 200, so the slip inserted below gets number 201, which is
        ' printed as 000000201 in I1.
        Exec("INSERT INTO C10_SAIBAN (KAISYA_CD, DEN_BUNRUI, SAIBANHOU, DATA_NO, DEN_NO, MIN_NO, MAX_NO) VALUES ('NH', '5', 1, 200, 200, 1, 999999999)")
        Dim hd As New CLS_D11_Uri.gtypUriHd
        hd.Initialize()
        hd.DEN_YMD = "20260201" : hd.HAIT_YMD = "20260201" : hd.TOKSK_CD = "K1" : hd.TOKSK_NM1 = "A商事" : hd.JIGYOU_CD = "J1" : hd.TAN_CD = "T1"
        ' Add flags the header, like each body line below, as new rows for InsertOneDenpyo.
        hd.POST_NO = "105-0001" : hd.ADR1 = "東京都港区1-1" : hd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
        For Each strLine As String In {"H1|発電機|2|5000", "H2|投光器|1|1000"}
            Dim v() As String = strLine.Split("|"c)
            Dim bd As New CLS_D11_Uri.gtypUriBd
            bd.Initialize()
            bd.LINE_NO = hd.Bd.Count + 1 : bd.DENKU_CD = "510" : bd.HIN_CD = v(0) : bd.HIN_NM1 = v(1) : bd.HIN_SYU_CD = "S1" : bd.KAZEI_CD = "N6" : bd.ZEIRIT = 10
            ' KIN is quantity times price: 2 × 5000 = 10000 and 1 × 1000 = 1000. The total at H13
            ' is then 11,000.
            bd.SUR = CDec(v(2)) : bd.TANKA = CDec(v(3)) : bd.KIN = bd.SUR * bd.TANKA : bd.ZEIOFF = bd.KIN : bd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Dim strErr As String = ""
        ' A return of 0 means the slip was written. Otherwise strErr carries the reason into the
        ' assertion message.
        Assert.True(New CLS_D11_Uri(gcnnMain).InsertOneDenpyo(hd, "2026/02/01 10:00:00", True, strErr, "", False, False, 0D, False) = 0, strErr)
        QuickPrint("売上即伝", CStr(hd.DATA_NO))
        Dim sh As Dictionary(Of String, String) = Book("納品書.xlsx")("納品書")
        ' The second item is at B17 because each line takes two rows.
        For Each kv In {"I1=000000201", "B8=東京都港区1-1", "B15=発電機", "H15=10000", "B17=投光器", "H17=1000", "H13=11,000"}
            Dim strKv() As String = kv.Split("="c)
            Assert.True(sh.ContainsKey(strKv(0)) AndAlso sh(strKv(0)) = strKv(1), kv & " <> " & If(sh.ContainsKey(strKv(0)), sh(strKv(0)), "(空)"))
        Next
        Assert.Equal("1", Scalar("SELECT DEN_FL FROM D11_URI_HD WHERE KAISYA_CD = 'NH' AND DATA_NO = " & hd.DATA_NO))
    End Sub
#End Region

End Class
