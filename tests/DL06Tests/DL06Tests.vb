'------------------------------------------------------------------------------------------------------------
' DL06 出荷指示書 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード S6 の行だけを使う。画面はテスト用の STA スレッドで動かし (TestUi.RunUi)、
'   出たメッセージボックスは文言を記録して閉じる。帳票は作業フォルダに書かれたブックを読み返す。
'------------------------------------------------------------------------------------------------------------

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets its own instance: the constructor seeds company S6 and creates a work folder, and
''' Dispose clears both. Printed books are read back from that folder.
''' </summary>
Public Class DL06Tests
    Implements IDisposable

    Private Const C_KAI As String = "S6"
    ''' <summary>
    ''' INI section the form uses; tests write and read settings under it.
    ''' </summary>
    Private Const C_SECTION As String = "FRM_DL06_001"
    ''' <summary>
    ''' Book written to the work folder and read by Book.
    ''' </summary>
    Private Const C_BOOK As String = "出荷指示書.xlsx"
    Private Shared ReadOnly m_asm As Assembly = GetType(FRM_DL06_001).Assembly
    ''' <summary>
    ''' A GUID makes the folder unique per instance, so one test never reads another test's book.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "DL06Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    Public Sub New()
        InitProgram("DL06", C_KAI)
        ' The design file name is built from this name; F10_WithoutTemplate changes it to trigger
        ' the missing-file error.
        gstrPgNm = "出荷指示書"
        ' A normal start passes only the terminal name; QuickPrint adds more arguments and
        ' restores this afterwards.
        gstrAddParam = New String() {gstrTanmatuName}
        Directory.CreateDirectory(m_strWork)
        ' Books go to the per-test folder.
        gstrMyTmpDirNm = m_strWork
        ' Two quantity decimals, as mode 1 of FormatString_Sur prints them.
        gKetaSUR_SYOSU_DISP = 2
        ' No default office at start; the StartOffice test switches this to the login office.
        gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.Nashi
        Clean()
        Seed()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        ' A failed folder delete is ignored so Dispose still completes.
        Try
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub Clean()
        CleanKaisya(C_KAI, "D06_JYU_HD", "D07_JYU_BD", "M02_KAISYA", "M20_JIGYOUSYO", "M29_TANTO", "M32_TOKSK", "M33_GENBA", "M52_HIN",
                    "M62_HIN_SYU", "M09_TOKSK_HIN_INSATU", "M37_HAIHEN", "C15_UNYO", "C14_ACTIVE_PG", "C16_OPELOG")
    End Sub

    ''' <summary>
    ''' 未発行 601 (K1 A現場、明細3行+基本料、運賃あり)、602 (K2 B工事)、発行済 603 (K1 C現場)。
    ''' 出ない受注: 604 (出荷指示書を印刷しない得意先)、605 (印刷しない品目だけ)
    ''' </summary>
    Private Shared Sub Seed()
        Exec("INSERT INTO M02_KAISYA (KAISYA_CD, KAISYA_NM, KAISYA_RM) VALUES ('S6', N'株式会社テスト', N'テスト')")
        Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, JIGYOU_RM, PRINT_MOJI1, PRINT_MOJI2, PRINT_MOJI3) VALUES " &
             "('S6', 'J1', N'本社', N'本社', N'東京都港区', N'TEL 03', N''), ('S6', 'J2', N'大阪支店', N'大阪', N'', N'', N'')")
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, TAN_RM, SIYO_KBN) VALUES ('S6', 'T1', N'山田太郎', N'山田', 1), ('S6', 'T2', N'鈴木花子', N'鈴木', 1)")
        ' K3's SYUKKA_PRN_FL 0 keeps its order 604 out of every list.
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, KEISYO_NM, NHN_PRN_FL, SYUKKA_PRN_FL, ADR1, ADR2) VALUES " &
             "('S6', 'K1', N'A商事', N'A', N'御中', 1, 1, N'', N''), ('S6', 'K2', N'B建設', N'B', N'様', 1, 1, N'', N''), ('S6', 'K3', N'C物産', N'C', N'御中', 1, 0, N'', N'')")
        Exec("INSERT INTO M33_GENBA (KAISYA_CD, TOKSK_CD, GENBA_CD, GENBA_NM1, ADR1, ADR2) VALUES ('S6', 'K1', 'G1', N'A現場', N'東京都港区1-1', N'')")
        ' H9's SYUKKA_PRIN_FL 0 keeps order 605, which holds only H9, out of the list. 601's H9
        ' line still prints on 601's sheet.
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, SYUKKA_PRIN_FL) VALUES ('S6', 'H1', N'発電機', 1), ('S6', 'H2', N'投光器', 1), ('S6', 'H9', N'消耗品', 0)")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR) VALUES ('S6', 'S1', 1)")
        ' For K1, H2 prints as code X-2 named LEDライト instead of 投光器.
        Exec("INSERT INTO M09_TOKSK_HIN_INSATU (KAISYA_CD, TOKSK_CD, HIN_CD, OUTHIN_CD, HIN_NM) VALUES ('S6', 'K1', 'H2', 'X-2', N'LEDライト')")
        ' Names for code '1', the HAIT_KBN every line uses; delivery lines print 配達.
        Exec("INSERT INTO M37_HAIHEN (KAISYA_CD, HAIHEN_FL, HAIHEN_CD, HAIHEN_NM) VALUES ('S6', 0, '1', N'配達'), ('S6', 1, '1', N'返却')")
        ' 601 carries a remark, a customer order number, a subject and 3000 freight. Only 603
        ' starts issued, with DENHA_FL 1.
        AddOrder(601, "K1", "20260106", "09:00", "G1", "A現場", "J1", "B1", "T1", "T2", "摘要A", "PO-1", "件名A", 3000, 0)
        AddOrder(602, "K2", "20260111", "13:00", "", "B工事", "J2", "B2", "T2", "T1", "", "", "", 0, 0)
        AddOrder(603, "K1", "20251221", "10:00", "", "C現場", "J1", "", "T1", "T1", "", "", "", 0, 1)
        AddOrder(604, "K3", "20260105", "", "", "", "J1", "", "T1", "T1", "", "", "", 0, 0)
        AddOrder(605, "K1", "20260105", "", "", "", "J1", "", "T1", "T1", "", "", "", 0, 0)
        AddLine(601, 1, 0, "510", "H1", "発電機", "5kVA", 2, "備考A")
        ' The base-fee row shares MEI_SEQ and LINE_NO 1 with 発電機 but has GYO_SYU_FL 1. The
        ' expected sheet gives it no row of its own.
        AddLine(601, 1, 1, "510", "", "基本料", "", 1, "")
        AddLine(601, 2, 0, "510", "H2", "投光器", "LED", 1.5D, "")
        AddLine(601, 3, 0, "490", "H9", "消耗品", "", 0, "")
        AddLine(602, 1, 0, "510", "H2", "投光器", "LED", 3, "")
        AddLine(603, 1, 0, "510", "H1", "発電機", "", 1, "")
        AddLine(604, 1, 0, "510", "H1", "発電機", "", 1, "")
        AddLine(605, 1, 0, "510", "H9", "消耗品", "", 1, "")
    End Sub

    Private Shared Sub AddOrder(ByVal intNo As Integer, ByVal strTok As String, ByVal strHait As String, ByVal strTime As String, ByVal strGenbaCd As String,
                                ByVal strGenba As String, ByVal strJigyou As String, ByVal strBuka As String, ByVal strTan As String, ByVal strInp As String,
                                ByVal strTeki As String, ByVal strTno As String, ByVal strKenmei As String, ByVal decUnchin As Decimal, ByVal intDenha As Integer)
        ' JYU_NO is the number left-padded to nine characters, so order-number filters pass values
        ' like "      602". GOTANTOU is 佐藤 only when a remark is given, making 601 the only order
        ' with a contact.
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, HAIT_YMD, HAIT_TIME, START_YMD, GENBA_CD, GENBA_NM1, GENBA_NM2, " &
             "POST_NO, TELNO, GOTANTOU, NOUNYU_HIN_NM1, NOUNYU_KIN, TEKI_NM, TOKSK_TNO, KENMEI, JIGYOU_CD, BUKA_CD, TAN_CD, INPMAN, DENHA_FL) VALUES " &
             "('S6', " & intNo & ", '" & CStr(intNo).PadLeft(9) & "', '" & strTok & "', N'" & strTok & "商事', N'', '" & strHait & "', '" & strTime & "', '" & strHait & "', '" &
             strGenbaCd & "', N'" & strGenba & "', N'', '', '', N'" & If(strTeki = "", "", "佐藤") & "', N'', " & decUnchin & ", N'" & strTeki & "', '" & strTno & "', N'" &
             strKenmei & "', '" & strJigyou & "', '" & strBuka & "', '" & strTan & "', '" & strInp & "', " & intDenha & ")")
    End Sub

    Private Shared Sub AddLine(ByVal intNo As Integer, ByVal intLine As Integer, ByVal intGyoSyu As Integer, ByVal strDenku As String, ByVal strHin As String,
                               ByVal strHinNm As String, ByVal strKikaku As String, ByVal decSur As Decimal, ByVal strBikou As String)
        ' JMEI_SEQ and LINE_NO both take intLine. The invariant culture keeps 1.5 written as "1.5"
        ' whatever the thread culture. Every line is unit 台, price 1000 and kind S1.
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, SUR, TANI_NM, TANKA, TANKA_HIWARI, " &
             "HAIT_KBN, BIKOU) VALUES ('S6', " & intNo & ", " & intLine & ", " & intGyoSyu & ", " & intLine & ", '" & strDenku & "', '" & strHin & "', N'" & strHinNm & "', N'" &
             strKikaku & "', 'S1', " & decSur.ToString(Globalization.CultureInfo.InvariantCulture) & ", N'台', 1000, 0, '1', N'" & strBikou & "')")
    End Sub
#End Region

#Region "画面・モジュールの呼び出し"
    ''' <summary>一覧画面を作って表示する (即伝の引数なら表示の中で印刷して閉じる)</summary>
    Private Shared Function NewList() As FRM_DL06_001
        Dim frm As New FRM_DL06_001
        ' With quick-print arguments the form prints and closes inside Show, so the caller finds
        ' it hidden.
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Ctl(ByVal frm As Form, ByVal strNm As String) As Control
        Return DirectCast(Fld(frm, strNm), Control)
    End Function

    Private Shared Function Sheet(ByVal frm As FRM_DL06_001) As FarPoint.Win.Spread.SheetView
        Return DirectCast(Fld(frm, "spdBody_Sheet1"), FarPoint.Win.Spread.SheetView)
    End Function

    Private Shared Sub Search(ByVal frm As FRM_DL06_001)
        ' Calls the search button handler directly.
        Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>一覧の列 (既定は受注No) を行の順に</summary>
    Private Shared Function Listed(ByVal frm As FRM_DL06_001, Optional ByVal intCol As Integer = 2) As String
        Dim sh As FarPoint.Win.Spread.SheetView = Sheet(frm)
        ' Cells are trimmed because order numbers are stored padded; column 2 is the order number.
        Return String.Join(",", Enumerable.Range(0, sh.RowCount).Select(Function(r) sh.Cells(r, intCol).Text.Trim))
    End Function

    ''' <summary>選ばれている行の数</summary>
    Private Shared Function SelectedRows(ByVal frm As FRM_DL06_001) As Integer
        ' Counts distinct rows over all selection ranges, so overlapping ranges are not counted
        ' twice.
        Return Sheet(frm).GetSelections.SelectMany(Function(c) Enumerable.Range(c.Row, c.RowCount)).Distinct.Count
    End Function

    Private Shared Function Denha() As String
        ' Issued flags of 601, 602 and 603 in that order; the seed gives "0,0,1".
        Return String.Join(",", {601, 602, 603}.Select(Function(n) Scalar("SELECT DENHA_FL FROM D06_JYU_HD WHERE KAISYA_CD = 'S6' AND JDATA_NO = " & n)))
    End Function

    Private Shared Function MainField(ByVal strNm As String) As FieldInfo
        Return m_asm.GetType("MiteRio.MDL_DL06_Main").GetField(strNm, C_FLAGS)
    End Function

    ''' <summary>検索条件 m_Joken を初期化して指定の値にし、受注データを読んで並んだ JDATA_NO を返す</summary>
    Private Shared Function Syukka(ParamArray kv() As Object) As String
        ' m_Joken is a structure in a shared field, and GetValue returns a boxed copy. Keeping it
        ' typed as ValueType lets Initialize and the field writes change that one box, which
        ' SetValue then stores back. Unboxing into a structure variable would change only a copy.
        Dim objJoken As ValueType = DirectCast(MainField("m_Joken").GetValue(Nothing), ValueType)
        objJoken.GetType.GetMethod("Initialize").Invoke(objJoken, Nothing)
        ' Arguments come in name/value pairs, e.g. Syukka("HaitYmdTo", "20260106").
        For i As Integer = 0 To kv.Length - 1 Step 2
            objJoken.GetType.GetField(CStr(kv(i))).SetValue(objJoken, kv(i + 1))
        Next
        MainField("m_Joken").SetValue(Nothing, objJoken)
        Dim args() As Object = {New DataSet, ""}
        ' 0 means the data read succeeded.
        Assert.Equal(0, CInt(InvokeModule(m_asm, "MDL_DL06_001", "GetData_Syukka", args)))
        Dim dt As DataTable = DirectCast(MainField("m_dtDenpyo").GetValue(Nothing), DataTable)
        ' The table holds one row per line, so JDATA_NO values are made distinct while keeping
        ' first-seen order.
        Return String.Join(",", dt.Rows.Cast(Of DataRow).Select(Function(dr) dr("JDATA_NO").ToString).Distinct)
    End Function

    Private Shared Function JokenVal(ByVal strNm As String) As Object
        Dim objJoken As Object = MainField("m_Joken").GetValue(Nothing)
        ' Only reads, so the boxed copy need not be stored back.
        Return objJoken.GetType.GetField(strNm).GetValue(objJoken)
    End Function

    Private Shared Sub SetJokenVal(ByVal strNm As String, ByVal objVal As Object)
        Dim objJoken As ValueType = DirectCast(MainField("m_Joken").GetValue(Nothing), ValueType)
        objJoken.GetType.GetField(strNm).SetValue(objJoken, objVal)
        ' Stores the changed box back; without this the field keeps its old value.
        MainField("m_Joken").SetValue(Nothing, objJoken)
    End Sub

    ''' <summary>ブックの各シート: シート名 → (番地 → 表示文字列)</summary>
    Private Function Book() As Dictionary(Of String, Dictionary(Of String, String))
        Dim dic As New Dictionary(Of String, Dictionary(Of String, String))
        Using wb As New XLWorkbook(Path.Combine(m_strWork, C_BOOK))
            For Each ws As IXLWorksheet In wb.Worksheets
                ' Each used cell, keyed by a relative address such as "H9", mapped to its
                ' displayed text.
                dic(ws.Name) = ws.CellsUsed.ToDictionary(Function(c As IXLCell) c.Address.ToStringRelative(), Function(c As IXLCell) c.GetFormattedString)
            Next
        End Using
        Return dic
    End Function

    Private Shared Sub AssertCells(ByVal sh As Dictionary(Of String, String), ParamArray kvs() As String)
        For Each kv As String In kvs
            Dim strKv() As String = kv.Split("="c)
            ' A missing address counts as "", so "A16=" passes when that cell is unused or shows
            ' nothing.
            Dim strAct As String = If(sh.ContainsKey(strKv(0)), sh(strKv(0)), "")
            Assert.True(strAct = strKv(1), kv & " <> " & strAct)
        Next
    End Sub

    ''' <summary>受注即伝の引数で起動する</summary>
    Private Sub QuickPrint(ByVal strNo As String, ByVal strPreview As String)
        Com05_IniSet(gstrMyPgIniFullPath, C_SECTION, "SokudenPreviewOn", strPreview)
        ' "受注即伝" and the order number make the list form print that one order as it starts.
        gstrAddParam = New String() {gstrTanmatuName, "0", "受注即伝", strNo}
        Try
            RunUi(Sub()
                      Using frm As FRM_DL06_001 = NewList()
                          ' The form never becomes visible.
                          Assert.False(frm.Visible)
                      End Using
                  End Sub)
        Finally
            ' Restored even if the run fails, so later steps start as a normal list.
            gstrAddParam = New String() {gstrTanmatuName}
        End Try
    End Sub
#End Region

#Region "検索・発行"
    <Fact>
    Public Sub SearchAndPrint_OneRowPerOrder_WritesASheetPerOrder_AndMarksThemIssued()
        RunUi(Sub()
                  Using frm As FRM_DL06_001 = NewList()
                      ' Preview off, so F10 prints straight away.
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                      Search(frm)
                      ' Unissued orders of printable customers and items, with the later delivery
                      ' date first. 603 is issued, and 604 and 605 are filtered out.
                      Assert.Equal("602,601", Listed(frm))
                      Assert.Equal("2 件", Ctl(frm, "lblDataCnt").Text)
                      ' Row 1 is order 601, read across columns 0 to 8 except the order number:
                      ' delivery date and time, start date, customer with trailing space, site,
                      ' items, then staff and input person short names.
                      Assert.Equal("2026/01/06 09:00|2026/01/06|K1商事 |A現場 |発電機|投光器|山田|鈴木", String.Join("|", Enumerable.Range(0, 9).Where(Function(c) c <> 2).Select(
                                   Function(c) Sheet(frm).Cells(1, c).Text)))
                      ' After a search both unissued rows are selected.
                      Assert.Equal(2, SelectedRows(frm))
                      ' F10 prints the selected orders, one sheet each in list order, and marks
                      ' them issued.
                      Invoke(frm, "SubF10Syori")
                      ' Searching again finds nothing because both are now issued, which gives the
                      ' last message.
                      Search(frm)
                  End Using
              End Sub)
        ' The missing printer is reported first, yet the book is still written.
        Assert.StartsWith("印刷できるプリンタが無いため", Messages.First)
        Assert.Equal("集計結果は０件でした。", Messages.Last)
        Assert.Equal("1,1,1", Denha())
        Using wb As New XLWorkbook(Path.Combine(m_strWork, C_BOOK))
            ' The format is read from the workbook itself because Book keeps only formatted
            ' strings.
            Assert.Equal("#,##0円", wb.Worksheet("出荷指示書 (2)").Cell("G10").Style.NumberFormat.Format)
        End Using
        Dim bk = Book()
        Assert.Equal({"出荷指示書", "出荷指示書 (2)"}, bk.Keys.ToArray)
        ' 602 is on the first sheet: page 1, customer with 様, and G10 empty because it has no
        ' freight.
        AssertCells(bk("出荷指示書"), "I1=1", "C3=K2商事  様", "C5=B工事", "H9=受注No: 602", "A13=H2", "B13=投光器", "E13=3", "G10=")
        ' 601's sheet shows the company and office print lines, bracketed customer and site codes,
        ' the contact 佐藤 様, the order numbers, freight 3000, X-2 in place of H2, and H9 with an
        ' empty quantity. Nothing appears below row 15.
        AssertCells(bk("出荷指示書 (2)"), "I1=1", "F2=株式会社テスト", "F3=本社", "F4=東京都港区", "F5=TEL 03", "B3=(K1)", "C3=K1商事  御中",
                    "B4=(G1)", "C5=A現場", "C7=東京都港区1-1", "B8=2026/01/06 09:00", "E8=2026/01/06", "G8=山田太郎", "B9=佐藤 様",
                    "F9=ご注文No: PO-1", "H9=受注No: 601", "B10=摘要A", "F10=納入運賃", "G10=3000",
                    "A13=H1", "B13=発電機", "C13=5kVA", "D13=台", "E13=2", "F13=配達", "G13=備考A",
                    "A14=X-2", "B14=LEDライト", "C14=LED", "E14=1.5", "A15=H9", "B15=消耗品", "E15=", "A16=")
    End Sub

    <Fact>
    Public Sub GetData_Syukka_FiltersAndIssueStateNarrowTheList()
        ' By default only unissued orders are listed.
        Assert.Equal("602,601", Syukka())
        ' HakkoKbn 2 lists only issued orders, and 0 lists all.
        Assert.Equal("603", Syukka("HakkoKbn", 2))
        Assert.Equal("602,601,603", Syukka("HakkoKbn", 0))
        ' Both bounds are inclusive: 602 on the 11th is in here, and 601 on the 6th is in on the
        ' next line.
        Assert.Equal("602", Syukka("HaitYmdFr", "20260107", "HaitYmdTo", "20260111"))
        Assert.Equal("601", Syukka("HaitYmdTo", "20260106"))
        Assert.Equal("602", Syukka("TokskCd", "K2"))
        ' Lower-case "a" matches A現場, so the partial match ignores case; "po-1" below works the
        ' same way.
        Assert.Equal("601", Syukka("GenbaNm_Like", "a現"))
        Assert.Equal("602,601", Syukka("HinCd", "H2"))
        ' Padded to nine characters, like JYU_NO.
        Assert.Equal("602", Syukka("JyuNoFr", "      602"))
        Assert.Equal("601", Syukka("JyuNoTo", "      601"))
        Assert.Equal("602", Syukka("JigyouCd", "J2"))
        Assert.Equal("601", Syukka("BukaCd", "B1"))
        ' T2 is 602's staff; Inpman T1 below is 602's input person.
        Assert.Equal("602", Syukka("TanCd", "T2"))
        Assert.Equal("601", Syukka("Tekiyou_Like", "摘要"))
        Assert.Equal("601", Syukka("TokskTno", "po-1"))
        Assert.Equal("602,601", Syukka("HinNm_Like", "投光"))
        Assert.Equal("601", Syukka("Kenmei_Like", "件名"))
        Assert.Equal("601", Syukka("Bikou_Like", "備考"))
        Assert.Equal("602", Syukka("Inpman", "T1"))
        '受注即伝の受注データNoは発行区分・他の条件より優先
        Assert.Equal("603", Syukka("SokudenJDataNo", 603, "TokskCd", "K2"))
        ' 604's customer does not print shipping instructions, so even a quick print finds
        ' nothing.
        Assert.Equal("", Syukka("SokudenJDataNo", 604))
    End Sub

    <Fact>
    Public Sub StartOffice_IssuedDefaultDate_SelectAll_Clear_AndF10WithoutSelection()
        ' Start with the login office J2 selected.
        gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou
        gstrInpJigyou = "J2"
        RunUi(Sub()
                  Using frm As FRM_DL06_001 = NewList()
                      Search(frm)
                      ' Only 602 belongs to J2.
                      Assert.Equal("602", Listed(frm))
                      ' The first entry drops the office filter, as the later three-row result
                      ' shows.
                      DirectCast(Fld(frm, "cboJigyou"), Ctl_GcColorCombo).SelectedIndex = 0
                      DirectCast(Fld(frm, "rdoHakkoAlready"), RadioButton).Checked = True
                      ' Choosing issued sets the from-date to one month before today.
                      Assert.Equal(Now.AddMonths(-1).ToString("yyyyMMdd"), Ctl(frm, "txtHaitYmdFr").Text.Replace("/", ""))
                      ' Cleared so that 603 is listed whatever today's date is.
                      Ctl(frm, "txtHaitYmdFr").Text = ""
                      DirectCast(Fld(frm, "rdoHakkoAll"), RadioButton).Checked = True
                      Search(frm)
                      Assert.Equal("602,601,603", Listed(frm))
                      ' After this search only one row is selected.
                      Assert.Equal(1, SelectedRows(frm))
                      Invoke(frm, "btnAllChoose_Click", Nothing, EventArgs.Empty)
                      Assert.Equal(3, SelectedRows(frm))
                      Invoke(frm, "btnAllCancel_Click", Nothing, EventArgs.Empty)
                      Assert.Equal(0, SelectedRows(frm))
                      ' F10 with nothing selected shows the message, prints nothing and marks
                      ' nothing.
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        Assert.Equal({"出力対象データが選択されていません　一覧から出力したいデータを選択してください"}, Messages.ToArray)
        Assert.Equal("0,0,1", Denha())
        Assert.False(File.Exists(Path.Combine(m_strWork, C_BOOK)))
    End Sub

    <Fact>
    Public Sub F10_WithoutTemplate_SaysTheDesignFileIsMissing()
        ' No design file exists for this name.
        gstrPgNm = "テンプレートなし"
        RunUi(Sub()
                  Using frm As FRM_DL06_001 = NewList()
                      Search(frm)
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        Assert.StartsWith("デザインファイルがありません", Messages.Single)
        ' The missing file is named FkHb_ListFmtDL06_ plus the program name.
        Assert.Contains("FkHb_ListFmtDL06_テンプレートなし.xlsx", Messages.Single)
        Assert.Equal("0,0,1", Denha())
    End Sub

    <Fact>
    Public Sub F10_NewPageAfter13Lines_FreightOnFirstPageOnly_PreviewMarksIssued()
        For n As Integer = 4 To 14
            AddLine(601, n, 0, "510", "H1", "品目" & n.ToString("00"), "", 1, "")
        Next
        Dim strDlg As String = ""
        ' Handles the preview dialog: records its name and presses its print button.
        OnDialog = Sub(dlg)
                       strDlg = dlg.Name
                       Invoke(dlg, "btnPrint_Click", Nothing, EventArgs.Empty)
                   End Sub
        RunUi(Sub()
                  Using frm As FRM_DL06_001 = NewList()
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = True
                      Ctl(frm, "txtTokskCd").Text = "K1"
                      Search(frm)
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        Assert.Equal("FRM_COM01_Preview", strDlg)
        Dim bk = Book()
        Assert.Equal({"出荷指示書", "出荷指示書 (2)"}, bk.Keys.ToArray)
        AssertCells(bk("出荷指示書"), "I1=1", "G10=3000", "B25=品目13", "A26=")
        AssertCells(bk("出荷指示書 (2)"), "I1=2", "H9=受注No: 601", "G10=", "F10=", "B13=品目14", "A14=")
        ' Printing through the preview marks 601 issued as well.
        Assert.Equal("1,0,1", Denha())
    End Sub

    <Fact>
    Public Sub F10_OrderWithoutStartDate_PrintsAnEmptyStartDate_AndMarksIt()
        ' Removes 602's start date.
        Exec("UPDATE D06_JYU_HD SET START_YMD = NULL WHERE KAISYA_CD = 'S6' AND JDATA_NO = 602")
        RunUi(Sub()
                  Using frm As FRM_DL06_001 = NewList()
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                      Ctl(frm, "txtTokskCd").Text = "K2"
                      Search(frm)
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        ' The delivery date and time still print, E8 stays empty, and the order is still marked.
        AssertCells(Book()("出荷指示書"), "H9=受注No: 602", "B8=2026/01/11 13:00", "E8=")
        Assert.Equal("0,1,1", Denha())
    End Sub

    <Fact>
    Public Sub FormatString_Sur_FollowsThePrintMode()
        Dim lstVal As New List(Of String)
        RunUi(Sub()
                  Using frm As FRM_DL06_001 = NewList()
                      For Each intMode As Integer In {0, 1, 2}
                          ' The print mode is put into m_Joken before each call.
                          SetJokenVal("SurInjiDecZero", intMode)
                          lstVal.Add(String.Join(" ", {1.5D, 2D, 1234.5D}.Select(Function(d) CStr(Invoke(frm, "FormatString_Sur", d)))))
                      Next
                  End Using
              End Sub)
        '0:右詰 (末尾の0を省く) 1:0を印字 2:ｽﾍﾟｰｽ埋め
        Assert.Equal({"1.5 2 1,234.5", "1.50 2.00 1,234.50", "1.5 2 1,234.5"}, lstVal.ToArray)
    End Sub

    <Fact>
    Public Sub UpdateFl_DEN_FL_RollsBackWhenAnOrderIsGone()
        ' Orders to mark: 601 exists and 699 does not.
        Dim dt As New DataTable
        dt.Columns.Add("JDATA_NO", GetType(Integer))
        dt.Rows.Add(601)
        dt.Rows.Add(699)
        MainField("m_dtPrintOn_Kasi").SetValue(Nothing, dt)
        Dim args() As Object = {""}
        ' Returns -255 and puts the error text in args(0).
        Assert.Equal(-255, CInt(InvokeModule(m_asm, "MDL_DL06_001", "UpdateFl_DEN_FL", args)))
        Assert.Equal("他の端末または他の処理により削除されています　（受注履歴　受注ﾃﾞｰﾀNo= 699）", args(0))
        ' 601 stays unissued, so the whole update was rolled back.
        Assert.Equal("0,0,1", Denha())
    End Sub
#End Region

#Region "詳細設定・画面の復元・即伝"
    <Fact>
    Public Sub Syosai_OkSearchesWithTheExtraFilters_SavesPrintModePrinterAndPreview()
        Dim strShown As String = ""
        OnDialog = Sub(dlg)
                       ' Records the customer order number the dialog shows on opening. Then it
                       ' fills in PO-1, picks space padding, turns quick-print preview off, adds
                       ' and selects printer PRN_X, and presses OK.
                       strShown &= Ctl(dlg, "txtTokskTno").Text & "|"
                       Ctl(dlg, "txtTokskTno").Text = "PO-1"
                       DirectCast(Fld(dlg, "radSurDecInjiSpace"), RadioButton).Checked = True
                       DirectCast(Fld(dlg, "chkSokudenPreviewOn"), CheckBox).Checked = False
                       Dim cbo As Ctl_GcColorCombo = DirectCast(Fld(dlg, "cboPrinter_Kasi"), Ctl_GcColorCombo)
                       cbo.AddList("PRN_X", "PRN_X")
                       cbo.SelectedIndex = cbo.Items.Count - 1
                       Invoke(dlg, "btnOk_Click", Nothing, EventArgs.Empty)
                   End Sub
        RunUi(Sub()
                  Using frm As FRM_DL06_001 = NewList()
                      Invoke(frm, "btnSyosai_Click", Nothing, EventArgs.Empty)
                      ' OK searches at once with the extra filter.
                      Assert.Equal("601", Listed(frm))
                      ' The second opening shows PO-1 again.
                      Invoke(frm, "btnSyosai_Click", Nothing, EventArgs.Empty)
                      frm.Close()
                  End Using
              End Sub)
        Assert.Equal("|PO-1|", strShown)
        Assert.Empty(Messages)
        ' Space padding is stored as "2" for DL06 with an empty staff code.
        Assert.Equal("2", Scalar("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = 'S6' AND PG_ID = 'DL06' AND TAN_CD = '' AND UNYO_KEY = 'SUR_INJI_DEC_ZERO'"))
        Dim strVal As String = ""
        Com05_IniGet(gstrMyPgIniFullPath, C_SECTION, "ZenkaiPrinterName_Kasi", strVal)
        ' The printer choice is kept in the INI.
        Assert.Equal("PRN_X", strVal)
        ' The restart check opens no dialog.
        OnDialog = Nothing
        RunUi(Sub()
                  Using frm As FRM_DL06_001 = NewList()
                      ' The restart reads print mode and preview back into m_Joken.
                      Assert.Equal(2, CInt(JokenVal("SurInjiDecZero")))
                      Assert.False(CBool(JokenVal("SokudenPreviewOn")))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub Close_SavesWindowPreviewAndSort_NextStartRestoresThem()
        ' The sort flag is written before start and read into m_Joken.
        Com05_IniSet(gstrMyPgIniFullPath, C_SECTION, "SortTokskCd", "1")
        RunUi(Sub()
                  Using frm As FRM_DL06_001 = NewList()
                      ' Bounds and the preview check are saved on close.
                      frm.Bounds = New Rectangle(30, 40, 900, 620)
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                      frm.Close()
                  End Using
                  Using frm As FRM_DL06_001 = NewList()
                      Assert.Equal(New Rectangle(30, 40, 900, 620), frm.Bounds)
                      Assert.False(DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked)
                      Assert.True(CBool(JokenVal("SortTokskCd")))
                      ' The quick-print preview flag, never touched here, stays on.
                      Assert.True(CBool(JokenVal("SokudenPreviewOn")))
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub QuickPrint_PrintsTheOrderHidden_WhateverItsIssueState_AndMarksIt()
        ' 603 is already issued, yet it still prints.
        QuickPrint("603", "0")
        Assert.Equal("受注No: 603", Book()("出荷指示書")("H9"))
        ' The second run rewrites the book with a single sheet.
        QuickPrint("601", "0")
        Dim bk = Book()
        Assert.Equal({"出荷指示書"}, bk.Keys.ToArray)
        Assert.Equal("受注No: 601", bk("出荷指示書")("H9"))
        ' 601 is now marked, 603 stays marked and 602 is untouched.
        Assert.Equal("1,0,1", Denha())
        ' Exactly two messages across both runs.
        Assert.Equal(2, Messages.Count)
    End Sub
#End Region

End Class
