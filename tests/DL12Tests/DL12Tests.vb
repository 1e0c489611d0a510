'------------------------------------------------------------------------------------------------------------
' DL12 返却書 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード HK の行だけを使う。画面はテスト用の STA スレッドで動かし (TestUi.RunUi)、
'   出たメッセージボックスは文言を記録して閉じる。帳票は作業フォルダに書かれたブックを読み返す。
'------------------------------------------------------------------------------------------------------------

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class DL12Tests
    Implements IDisposable

    ''' <summary>
    ''' Company code for every row this class touches. It goes to InitProgram and CleanKaisya, while
    ''' the SQL in Seed writes 'HK' literally, so the two must be changed together.
    ''' </summary>
    Private Const C_KAI As String = "HK"
    ''' <summary>
    ''' Ini section the form reads and writes, shown by the frm.Name check in the settings test.
    ''' QuickPrint and the ini reads in the tests go through this section.
    ''' </summary>
    Private Const C_SECTION As String = "FRM_DL12_001"
    ''' <summary>
    ''' Quick-print key. It equals the MNT_YMD shared by returns 301 and 305, so one key selects
    ''' both returns and they print as a single slip.
    ''' </summary>
    Private Const C_KEY_A As String = "2026/01/05_10:05:00"
    ''' <summary>
    ''' Assembly of the form under test. It is used to reach the MDL_DL12_Main and MDL_DL12_001
    ''' modules by reflection.
    ''' </summary>
    Private Shared ReadOnly m_asm As Assembly = GetType(ReturnSlipListForm).Assembly
    ''' <summary>
    ''' Each test instance gets its own temp folder. The constructor points gstrMyTmpDirNm at it, so
    ''' 返却書.xlsx lands here and Book can read it back.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "DL12Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    ''' <summary>
    ''' Runs before every test and sets process-wide globals, so tests must not run in parallel. Old
    ''' HK rows are removed before Seed so that rows left by an aborted run cannot clash with the
    ''' inserts.
    ''' </summary>
    Public Sub New()
        InitProgram("DL12", C_KAI)
        gstrPgNm = "返却書"
        ' A one-element parameter array means a normal start showing the list. QuickPrint replaces
        ' it with four elements.
        gstrAddParam = New String() {gstrTanmatuName}
        gstrInpJigyou = ""
        Directory.CreateDirectory(m_strWork)
        gstrMyTmpDirNm = m_strWork
        ' Matches LINE_NO 900 on the tax row of sales 201, which the expected sheets never show.
        gunyTAX_LAST_LINE_NO = 900
        ' Quantities and unit prices default to 0 decimal places, so 1.5 prints as 2 and 120.5 as
        ' 121. The decimal-style tests raise these to 2 themselves.
        gKetaSUR_SYOSU_DISP = 0
        gKetaTANKA_SYOSU_DISP = 0
        gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.Nashi
        Clean()
        Seed()
    End Sub

    ''' <summary>
    ''' Removes the seeded rows and any settings the form wrote. It resets the parameter array that
    ''' quick-print tests change. A folder that cannot be deleted is ignored, so teardown itself
    ''' never fails a test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        gstrAddParam = New String() {gstrTanmatuName}
        Try
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lists the seeded tables plus C15_UNYO, C14_ACTIVE_PG and C16_OPELOG, which are not seeded
    ''' but are written during the tests.
    ''' </summary>
    Private Shared Sub Clean()
        CleanKaisya(C_KAI, "D13_URI_HENKYAK", "D11_URI_HD", "D12_URI_BD", "D07_JYU_BD", "M02_KAISYA", "M20_JIGYOUSYO", "M29_TANTO", "M32_TOKSK",
                    "M37_HAIHEN", "M62_HIN_SYU", "M09_TOKSK_HIN_INSATU", "C15_UNYO", "C14_ACTIVE_PG", "C16_OPELOG")
    End Sub

    ''' <summary>
    ''' 返却 301+305 (2026/01/05 10:00 K1 A現場、売上 201・205 で1枚)、302 (01/05 15:30 K2 B工事 2期)、
    ''' 303 (01/10 09:00 K1 C現場、明細15行)、309 (2025/12/20 K1 D現場)。
    ''' 売上 201 の出ない明細: 明細以外の行、消費税行 (900)、RENT_MEIS_TYPE -1
    ''' </summary>
    Private Shared Sub Seed()
        Exec("INSERT INTO M02_KAISYA (KAISYA_CD, KAISYA_NM) VALUES ('HK', N'株式会社返却テスト')")
        Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, JIGYOU_RM, PRINT_MOJI1) VALUES ('HK', 'J1', N'本社', N'本社', N'東京都港区'), ('HK', 'J2', N'大阪支店', N'大阪', N'')")
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, TAN_RM, SIYO_KBN) VALUES ('HK', 'T1', N'山田太郎', N'山田', 1), ('HK', 'T2', N'鈴木花子', N'鈴木', 1)")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, KEISYO_NM) VALUES ('HK', 'K1', N'A商事', N'御中'), ('HK', 'K2', N'B建設', N'様')")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_RM, HIN_SYU_BNR) VALUES ('HK', 'S1', N'販売', 1), ('HK', 'S2', N'ﾚﾝﾀﾙ', 101)")
        Exec("INSERT INTO M09_TOKSK_HIN_INSATU (KAISYA_CD, TOKSK_CD, HIN_CD, OUTHIN_CD, HIN_NM) VALUES ('HK', 'K1', 'H2', 'X2', N'客先投光器')")
        Exec("INSERT INTO M37_HAIHEN (KAISYA_CD, HAIHEN_FL, HAIHEN_CD, HAIHEN_NM) VALUES ('HK', 0, '1', N'引取')")
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, HENK_KBN) VALUES ('HK', 501, 1, 0, '1')")
        ' Returns 301 and 305 share date, time and MNT_YMD, so they list as one slip. Their
        ' END_YMD values (20260105 and 20260104) come out as 01/05 and 01/04 in column G of the
        ' third sheet.
        Exec("INSERT INTO D13_URI_HENKYAK (KAISYA_CD, HENK_DATA_NO, HENK_YMD, HENK_TIME, END_YMD, MNT_YMD) VALUES " &
             "('HK', 301, '20260105', '10:00', '20260105', '2026/01/05 10:05:00'), ('HK', 305, '20260105', '10:00', '20260104', '2026/01/05 10:05:00'), " &
             "('HK', 302, '20260105', '15:30', '20260105', '2026/01/05 15:35:00'), ('HK', 303, '20260110', '09:00', '20260110', '2026/01/10 09:05:00'), " &
             "('HK', 309, '20251220', '09:00', '20251220', '2025/12/20 09:05:00')")
        ' Each sales header points to its return through HENK_DATA_NO. START_YMD 20260101 and
        ' 20260102 become 01/01 and 01/02 in column F. Header 202 carries second name lines
        ' (customer branch, site 2期) that print on their own rows. Site code G1 prints as (G1).
        Exec("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, HENK_DATA_NO, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, GENBA_CD, GENBA_NM1, GENBA_NM2, ADR1, ADR2, JIGYOU_CD, TAN_CD, START_YMD) VALUES " &
             "('HK', 201, 301, 'K1', N'A商事', N'', 'G1', N'A現場', N'', N'東京都港区', N'', 'J1', 'T1', '20260101'), " &
             "('HK', 205, 305, 'K1', N'A商事', N'', 'G1', N'A現場', N'', N'東京都港区', N'', 'J1', 'T1', '20260102'), " &
             "('HK', 202, 302, 'K2', N'B建設', N'東京支店', '', N'B工事', N'2期', N'大阪市', N'北区', 'J2', 'T2', '20251201'), " &
             "('HK', 203, 303, 'K1', N'A商事', N'', '', N'C現場', N'', N'', N'', 'J1', 'T1', '20251215'), " &
             "('HK', 209, 309, 'K1', N'A商事', N'', '', N'D現場', N'', N'', N'', 'J1', 'T1', '20251201')")
        ' Sales 201 mixes printable rows with three that never print (GYO_SYU_FL 1, LINE_NO 900,
        ' RENT_MEIS_TYPE -1). Its first row links through D07 HENK_KBN '1' to M37, giving 引取. H2
        ' for customer K1 is replaced by X2 via M09. The 15 rows of sales 203 overflow a 14-line
        ' page.
        Exec("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, LINE_NO, HIN_CD, HIN_NM1, KIKAKU, HIN_SYU_CD, SUR, TANKA, BIKOU, RENT_MEIS_TYPE, JDATA_NO, JMEI_SEQ) VALUES " &
             "('HK', 201, 1, 0, 1, 'H1', N'発電機', N'5kVA', 'S2', 2, 5000, N'備考A', 0, 501, 1), " &
             "('HK', 201, 2, 0, 2, 'H9', N'軍手', N'', 'S1', 1.5, 120.5, N'', 0, NULL, NULL), " &
             "('HK', 201, 3, 1, 1, '', N'基本料', N'', 'S2', 1, 2000, N'', 0, NULL, NULL), " &
             "('HK', 201, 4, 0, 900, '', N'消費税', N'', 'S1', 1, 10, N'', 0, NULL, NULL), " &
             "('HK', 201, 5, 0, 3, 'H1', N'付帯', N'', 'S2', 1, 0, N'', -1, NULL, NULL), " &
             "('HK', 205, 1, 0, 1, 'H2', N'投光器', N'LED', 'S2', 3, 1000, N'', 0, NULL, NULL), " &
             "('HK', 202, 1, 0, 1, 'H2', N'投光器', N'LED', 'S2', 1, 1000, N'', 0, NULL, NULL), " &
             "('HK', 209, 1, 0, 1, 'H1', N'発電機', N'', 'S2', 1, 5000, N'', 0, NULL, NULL), " &
             String.Join(", ", Enumerable.Range(1, 15).Select(Function(n) "('HK', 203, " & n & ", 0, " & n & ", 'H1', N'品目" & n.ToString("00") & "', N'', 'S2', 1, 0, N'', 0, NULL, NULL)")))
    End Sub
#End Region

#Region "画面・モジュールの呼び出し"
    ''' <summary>一覧画面を作って表示する (即伝の引数なら表示の中で印刷して閉じる)</summary>
    Private Shared Function NewList() As ReturnSlipListForm
        ' DoEvents lets the load and show handlers finish before the caller touches controls. With
        ' quick-print parameters the form is already hidden when this returns.
        Dim frm As New ReturnSlipListForm
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Ctl(ByVal frm As Form, ByVal strNm As String) As Control
        Return DirectCast(Fld(frm, strNm), Control)
    End Function

    ''' <summary>返却日の範囲を入れて検索する</summary>
    Private Shared Sub Search(ByVal frm As ReturnSlipListForm, Optional ByVal strFr As String = "20260101", Optional ByVal strTo As String = "20260131")
        ' The handler is invoked directly rather than through a click, so it runs synchronously
        ' with whatever the date boxes hold.
        Ctl(frm, "txtHenkYmdFr").Text = strFr
        Ctl(frm, "txtHenkYmdTo").Text = strTo
        Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)
    End Sub

    Private Shared Function Sheet(ByVal frm As ReturnSlipListForm) As FarPoint.Win.Spread.SheetView
        Return DirectCast(Fld(frm, "spdBody_Sheet1"), FarPoint.Win.Spread.SheetView)
    End Function

    ''' <summary>一覧に並んだ現場名</summary>
    Private Shared Function Listed(ByVal frm As ReturnSlipListForm) As String
        Dim sh As FarPoint.Win.Spread.SheetView = Sheet(frm)
        ' Column 5 of the list holds the site name, with the second name line appended after a
        ' space, for example "B工事 2期".
        Return String.Join(",", Enumerable.Range(0, sh.RowCount).Select(Function(r) sh.Cells(r, 5).Text.Trim))
    End Function

    Private Shared Function JokenField() As FieldInfo
        ' m_Joken is a shared value-type field. Every read through this FieldInfo yields a boxed
        ' copy.
        Return m_asm.GetType("MiteRio.MDL_DL12_Main").GetField("m_Joken", C_FLAGS)
    End Function

    ''' <summary>検索条件 m_Joken を初期化して指定の値にする</summary>
    Private Shared Sub SetJoken(ByVal kv() As Object)
        ' The boxed copy is reset with Initialize and then filled in place. Only the write-back at
        ' the end makes the changes visible to the module. Arguments come in name/value pairs, so
        ' an odd count fails on kv(i + 1). Any field not named keeps its Initialize value.
        Dim objJoken As ValueType = DirectCast(JokenField.GetValue(Nothing), ValueType)
        objJoken.GetType.GetMethod("Initialize").Invoke(objJoken, Nothing)
        For i As Integer = 0 To kv.Length - 1 Step 2
            objJoken.GetType.GetField(CStr(kv(i))).SetValue(objJoken, kv(i + 1))
        Next
        JokenField.SetValue(Nothing, objJoken)
    End Sub

    Private Shared Function JokenVal(ByVal strNm As String) As Object
        Dim objJoken As Object = JokenField.GetValue(Nothing)
        Return objJoken.GetType.GetField(strNm).GetValue(objJoken)
    End Function

    ''' <summary>条件を指定して返却データを読み、並んだ現場名を返す</summary>
    Private Shared Function Hyoji(ParamArray kv() As Object) As String
        SetJoken(kv)
        ' The array is passed by reference, so the module writes the filled DataSet back into
        ' args(0). A zero return is expected even when no row matches.
        Dim args() As Object = {New DataSet, ""}
        Assert.Equal(0, CInt(InvokeModule(m_asm, "MDL_DL12_001", "GetData_Henkyaku_Hyoji", args)))
        ' Joins GENBA_NM1 from table Denpyo, one row per slip, newest return first. With no
        ' conditions this gives C, B, A, D: five returns, with 301 and 305 merged.
        Return String.Join(",", DirectCast(args(0), DataSet).Tables("Denpyo").Rows.Cast(Of DataRow).Select(Function(dr) dr("GENBA_NM1").ToString))
    End Function

    Private Shared Function JokenText() As String
        ' Enum fields are turned into their integer text. Booleans come out as True or False
        ' through CStr.
        Return String.Join("|", {"Annai", "SurInjiDecZero", "TankaInjiDecZero", "injiHanbaiTanka"}.Select(
                           Function(s) If(TypeOf JokenVal(s) Is [Enum], CInt(JokenVal(s)).ToString, CStr(JokenVal(s)))))
    End Function

    Private Shared Function Unyo(ByVal strKey As String) As String
        ' Reads only the company-wide row for DL12 (empty TAN_CD), the row the shared-settings
        ' code writes.
        Return Scalar("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = 'HK' AND PG_ID = 'DL12' AND TAN_CD = '' AND UNYO_KEY = '" & strKey & "'")
    End Function

    ''' <summary>返却書のブック: シート名 → (番地 → 表示文字列)</summary>
    Private Function Book() As Dictionary(Of String, Dictionary(Of String, String))
        ' Keys are relative addresses such as "B12". Values are the displayed text, so number
        ' formats like "2.00" are kept as printed.
        Dim dic As New Dictionary(Of String, Dictionary(Of String, String))
        Using wb As New XLWorkbook(Path.Combine(m_strWork, "返却書.xlsx"))
            For Each ws As IXLWorksheet In wb.Worksheets
                dic(ws.Name) = ws.CellsUsed.ToDictionary(Function(c As IXLCell) c.Address.ToStringRelative(), Function(c As IXLCell) c.GetFormattedString)
            Next
        End Using
        Return dic
    End Function

    ''' <summary>番地=値 の並びがシートに書かれているか</summary>
    Private Shared Sub AssertCells(ByVal sh As Dictionary(Of String, String), ParamArray strKvs() As String)
        For Each kv As String In strKvs
            ' Expects "address=value". Only the part before a second '=' is compared, so expected
            ' values must not contain '='. A missing cell is reported as (空).
            Dim strKv() As String = kv.Split("="c)
            Assert.True(sh.ContainsKey(strKv(0)) AndAlso sh(strKv(0)) = strKv(1), kv & " <> " & If(sh.ContainsKey(strKv(0)), sh(strKv(0)), "(空)"))
        Next
    End Sub

    ''' <summary>検索して全行を選び、プレビューなしで発行する</summary>
    Private Shared Sub PrintAll(Optional ByVal strFr As String = "20260101", Optional ByVal strTo As String = "20260131")
        ' Clearing the selection before selecting all makes the F10 run always cover every listed
        ' slip. Preview is off so no dialog opens.
        RunUi(Sub()
                  Using frm As ReturnSlipListForm = NewList()
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                      Search(frm, strFr, strTo)
                      Invoke(frm, "btnAllCancel_Click", Nothing, EventArgs.Empty)
                      Invoke(frm, "btnAllChoose_Click", Nothing, EventArgs.Empty)
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
    End Sub

    ''' <summary>即伝の引数で起動する</summary>
    Private Shared Sub QuickPrint(ByVal strKey As String, ByVal strPreview As String)
        ' The preview flag for quick print is taken from the ini at start-up, so it must be
        ' written before the form is created.
        Com05_IniSet(gstrMyPgIniFullPath, C_SECTION, "SokudenPreviewOn", strPreview)
        gstrAddParam = New String() {gstrTanmatuName, "0", "返却即伝", strKey}
        RunUi(Sub()
                  Using frm As ReturnSlipListForm = NewList()
                      ' The form prints and closes during Show, so it is expected to be hidden
                      ' when NewList returns.
                      Assert.False(frm.Visible)
                  End Using
              End Sub)
    End Sub
#End Region

#Region "検索・選択"
    <Fact>
    Public Sub Search_ListsOneRowPerSlip_WithCount_AndRaisesAReversedToDate()
        RunUi(Sub()
                  Using frm As ReturnSlipListForm = NewList()
                      ' The January range gives three slips; 301+305 count once. Row 2 is the
                      ' merged A slip at 2026/01/05 10:00.
                      Search(frm)
                      Assert.Equal("C現場,B工事 2期,A現場", Listed(frm))
                      Assert.Equal("3 件", Ctl(frm, "lblDataCnt").Text)
                      Assert.Equal("2026/01/05", Sheet(frm).Cells(2, 0).Text)
                      Assert.Equal("10:00", Sheet(frm).Cells(2, 1).Text)
                      ' With From after To, To is raised to From (20260110), so only the 01/10
                      ' slip remains.
                      Search(frm, "20260110", "20260101")
                      Assert.Equal("20260110", Ctl(frm, "txtHenkYmdTo").Text)
                      Assert.Equal("C現場", Listed(frm))
                      Search(frm, "20270101", "20270131")
                  End Using
              End Sub)
        ' Only the empty search raises a message box, which proves the first two searches were
        ' silent.
        Assert.Equal({"集計結果は０件でした。"}, Messages.ToArray)
    End Sub

    <Fact>
    Public Sub GetData_Henkyaku_Hyoji_OfficeCustomerAndSiteNarrow_TheQuickKeyOverridesThem()
        ' Without a date range the December slip D appears as well.
        Assert.Equal("C現場,B工事,A現場,D現場", Hyoji())
        Assert.Equal("B工事,A現場", Hyoji("HenkYmdFr", "20260101", "HenkYmdTo", "20260105"))
        Assert.Equal("B工事", Hyoji("JigyouCd", "J2"))
        Assert.Equal("B工事", Hyoji("TokskCd", "K2"))
        ' The site filter matches on both name lines: "現場" misses B工事, but "2期" finds it through
        ' GENBA_NM2.
        Assert.Equal("C現場,A現場,D現場", Hyoji("GenbaNm_Like", "現場"))
        Assert.Equal("B工事", Hyoji("GenbaNm_Like", "2期"))
        Assert.Equal("B工事", Hyoji("TanCd", "T2"))
        ' A quote in the code must not break the SQL; it simply matches nothing.
        Assert.Equal("", Hyoji("TokskCd", "K'9"))
        ' With a quick key the customer filter K2 is ignored, and the keyed slip A is returned.
        Assert.Equal("A現場", Hyoji("SokudenSiji", C_KEY_A, "TokskCd", "K2"))
    End Sub

    <Fact>
    Public Sub SubMakeJokenSql_WithTheQuickKeyUsesOnlyMNT_YMD_AndReturnsMinus255()
        SetJoken({"SokudenSiji", C_KEY_A, "HenkYmdFr", "20260101", "TokskCd", "K1"})
        Dim args() As Object = {False, ""}
        ' With a key the builder holds only the MNT_YMD test and the method returns -255 instead
        ' of 0.
        Assert.Equal(-255, CInt(InvokeModule(m_asm, "MDL_DL12_001", "SubMakeJokenSql", args)))
        Dim sb As Text.StringBuilder = DirectCast(m_asm.GetType("MiteRio.MDL_DL12_001").GetField("m_JokenSql", C_FLAGS).GetValue(Nothing), Text.StringBuilder)
        Assert.Equal("HEN.MNT_YMD = '2026/01/05 10:05:00' AND", sb.ToString.Trim)
        ' The code " K'1 " is trimmed and its quote doubled, giving 'K''1'. Each condition ends
        ' with AND for the caller to join.
        SetJoken({"HenkYmdFr", "20260101", "HenkYmdTo", "20260131", "TokskCd", " K'1 ", "GenbaNm_Like", "現場", "JigyouCd", "J1", "TanCd", "T1"})
        Assert.Equal(0, CInt(InvokeModule(m_asm, "MDL_DL12_001", "SubMakeJokenSql", args)))
        ' Reads the same builder object captured after the first call.
        Dim strSql As String = sb.ToString
        For Each strPart As String In {"HEN.HENK_YMD >= '20260101' AND", "HEN.HENK_YMD <= '20260131' AND", "UH.TOKSK_CD = 'K''1' AND",
                                       "LIKE LOWER(N'%現場%')) AND", "UH.JIGYOU_CD = 'J1' AND", "UH.TAN_CD = 'T1' AND"}
            Assert.Contains(strPart, strSql)
        Next
        Assert.DoesNotContain("MNT_YMD", strSql)
    End Sub

    <Fact>
    Public Sub SelectAll_SelectsEveryRow_AndClearEmptiesTheSelection()
        RunUi(Sub()
                  Using frm As ReturnSlipListForm = NewList()
                      Search(frm)
                      Dim sh As FarPoint.Win.Spread.SheetView = Sheet(frm)
                      Invoke(frm, "btnAllCancel_Click", Nothing, EventArgs.Empty)
                      Assert.Empty(sh.GetSelections)
                      Invoke(frm, "btnAllChoose_Click", Nothing, EventArgs.Empty)
                      Assert.Equal(3, sh.GetSelections.SelectMany(Function(c) Enumerable.Range(c.Row, c.RowCount)).Distinct.Count)
                      Invoke(frm, "btnAllCancel_Click", Nothing, EventArgs.Empty)
                      Assert.Empty(sh.GetSelections)
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        ' F10 with nothing selected only shows the message; no workbook is written.
        Assert.Equal({"出力対象データが選択されていません　一覧から出力したいデータを選択してください"}, Messages.ToArray)
        Assert.False(File.Exists(Path.Combine(m_strWork, "返却書.xlsx")))
    End Sub
#End Region

#Region "発行"
    <Fact>
    Public Sub F10_WithPreview_WritesOneSlipPerRow_14LinesAPage()
        Dim lstDlg As New List(Of String)
        ' The preview dialog is intercepted and its print button pressed, so the run continues to
        ' output.
        OnDialog = Sub(dlg)
                       lstDlg.Add(dlg.Name)
                       Invoke(dlg, "btnPrint_Click", Nothing, EventArgs.Empty)
                   End Sub
        RunUi(Sub()
                  Using frm As ReturnSlipListForm = NewList()
                      Assert.True(DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked)
                      Search(frm)
                      Invoke(frm, "btnAllCancel_Click", Nothing, EventArgs.Empty)
                      Invoke(frm, "btnAllChoose_Click", Nothing, EventArgs.Empty)
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        Assert.Equal({"FRM_COM01_Preview"}, lstDlg.ToArray)
        ' The book is still written even though printing reports that no printer is available.
        Assert.StartsWith("印刷できるプリンタが無いため", Messages.Single)
        Dim bk = Book()
        ' One sheet per slip, in list order: C, B, then A.
        Assert.Equal({"返却書", "返却書 (2)", "返却書 (3)"}, bk.Keys.ToArray)
        ' Page one holds 14 detail rows (12 to 25). Page two is written 76 rows lower: the page
        ' number goes from H1 to H77 and item 15 lands at B88, 76 rows below B12.
        AssertCells(bk("返却書"), "H1=1", "F2=株式会社返却テスト", "F3=本社", "F4=東京都港区", "B3=(K1)", "C3=A商事  御中", "C5=C現場", "B8=2026/01/10",
                    "D8=09:00", "G8=山田太郎", "B12=品目01", "B25=品目14", "H77=2", "B88=品目15")
        Assert.False(bk("返却書").ContainsKey("B26"))
        AssertCells(bk("返却書 (2)"), "C3=B建設 東京支店 様", "C4=B工事", "C5=2期", "C6=大阪市", "C7=北区", "F3=大阪支店", "G8=鈴木花子", "A12=H2")
        ' The sale row gets its category prefix. Its 1.5 quantity rounds to 2 and its 120.5 price
        ' to 121 at 0 decimals. The H2 row shows the customer's own code X2 and name. Nothing
        ' reaches row 15, so the three non-printing rows of sales 201 are dropped.
        AssertCells(bk("返却書 (3)"), "B4=(G1)", "C5=A現場", "C7=東京都港区", "B8=2026/01/05", "D8=10:00",
                    "A12=H1", "B12=発電機", "C12=5kVA", "D12=2", "E12=引取", "F12=01/01", "G12=01/05", "H12=備考A",
                    "A13=H9", "B13= (販売) 軍手", "D13=2", "H13=　(単価 121円)",
                    "A14=X2", "B14=客先投光器", "C14=LED", "D14=3", "F14=01/02", "G14=01/04")
        Assert.False(bk("返却書 (3)").ContainsKey("A15"))
    End Sub

    <Fact>
    Public Sub F10_AfterSearchThenSelectAll_PrintsEachSlipOnce()
        RunUi(Sub()
                  Using frm As ReturnSlipListForm = NewList()
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                      Search(frm, "20260105", "20260105")
                      ' Selects all without clearing first, and still gets one sheet per slip,
                      ' with none doubled.
                      Invoke(frm, "btnAllChoose_Click", Nothing, EventArgs.Empty)
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
        Assert.Equal({"返却書", "返却書 (2)"}, Book().Keys.ToArray)
    End Sub

    <Fact>
    Public Sub F10_DecimalZeroStyles_AndSalesUnitPrice_FollowTheSharedSettings()
        gKetaSUR_SYOSU_DISP = 2
        gKetaTANKA_SYOSU_DISP = 2
        Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES ('HK', 'DL12', '', 'SUR_INJI_DEC_ZERO', '1'), ('HK', 'DL12', '', 'INJI_HANBAI_TANKA', '1')")
        Dim lstVal As New List(Of String)
        ' Style 1 prints trailing zeros ("2.00", "1.50"). Styles 2 and 0 both compare equal as "2"
        ' and "1.5" after TrimEnd, which removes the padding of style 2. The price note keeps
        ' 120.5 at 2 places.
        For Each strStyle As String In {"1", "2", "0"}
            Exec("UPDATE C15_UNYO SET UNYO_VAL = '" & strStyle & "' WHERE KAISYA_CD = 'HK' AND PG_ID = 'DL12' AND UNYO_KEY = 'SUR_INJI_DEC_ZERO'")
            PrintAll("20260105", "20260105")
            Dim sh = Book()("返却書 (2)")
            lstVal.Add(sh("D12").TrimEnd & " " & sh("D13").TrimEnd & " " & sh("H13"))
        Next
        '1:0を印字 2:ｽﾍﾟｰｽ埋め 0:右詰 (末尾の0を省く)
        Assert.Equal({"2.00 1.50 　(単価 120.5円)", "2 1.5 　(単価 120.5円)", "2 1.5 　(単価 120.5円)"}, lstVal.ToArray)
        ' Turning the sales-price setting off removes the price note from H13.
        Exec("UPDATE C15_UNYO SET UNYO_VAL = '0' WHERE KAISYA_CD = 'HK' AND PG_ID = 'DL12' AND UNYO_KEY = 'INJI_HANBAI_TANKA'")
        PrintAll("20260105", "20260105")
        Assert.False(Book()("返却書 (2)").ContainsKey("H13"))
    End Sub

    <Fact>
    Public Sub F10_WithoutTemplate_SaysTheDesignFileIsMissing()
        ' The template name is built from gstrPgNm as FkHb_ListFmtDL12_<name>.xlsx, so an unknown
        ' name makes the file missing.
        gstrPgNm = "テンプレートなし"
        PrintAll()
        Assert.StartsWith("デザインファイルがありません", Messages.Single)
        Assert.Contains("FkHb_ListFmtDL12_テンプレートなし.xlsx", Messages.Single)
        Assert.False(File.Exists(Path.Combine(m_strWork, "返却書.xlsx")))
    End Sub
#End Region

#Region "即伝"
    <Fact>
    Public Sub QuickPrint_PrintsTheReturnsOfTheKeyHidden_PreviewOnlyWhenSet()
        ' Preview "0" prints the key's two merged returns straight to one sheet, with no dialog.
        QuickPrint(C_KEY_A, "0")
        Assert.Equal({"返却書"}, Book().Keys.ToArray)
        AssertCells(Book()("返却書"), "C5=A現場", "B12=発電機", "A14=X2")
        Assert.StartsWith("印刷できるプリンタが無いため", Messages.Single)
        File.Delete(Path.Combine(m_strWork, "返却書.xlsx"))
        Dim intDlg As Integer = 0
        OnDialog = Sub(dlg)
                       intDlg += 1
                       Invoke(dlg, "btnClose_Click", Nothing, EventArgs.Empty)
                   End Sub
        ' With preview "1" the dialog appears once. Closing it writes no book.
        QuickPrint(C_KEY_A, "1")
        Assert.Equal(1, intDlg)
        Assert.False(File.Exists(Path.Combine(m_strWork, "返却書.xlsx")))
        Dim strVal As String = ""
        ' After the run the Preview key in the same section reads "1".
        Com05_IniGet(gstrMyPgIniFullPath, C_SECTION, "Preview", strVal)
        Assert.Equal("1", strVal)
    End Sub

    <Fact>
    Public Sub QuickPrint_WithAnEmptyKey_SaysNothingWasGiven()
        ' A blank key is rejected with a message, and the panel stays hidden.
        gstrAddParam = New String() {gstrTanmatuName, "0", "返却即伝", " "}
        RunUi(Sub()
                  Using frm As ReturnSlipListForm = NewList()
                      Assert.False(Ctl(frm, "pnl1").Visible)
                  End Using
              End Sub)
        Assert.Equal({"即伝発行する返却データ情報が指定されていません"}, Messages.ToArray)
    End Sub
#End Region

#Region "詳細設定・画面の復元"
    <Fact>
    Public Sub Syosai_OkSavesSharedSettingsAndPrinter_TheNextSlipAndStartUseThem()
        gKetaSUR_SYOSU_DISP = 2
        ' Adds and picks printer PRN_A, sets a greeting, chooses quantity style 1, and clears the
        ' sales-price and quick-preview options before pressing OK.
        OnDialog = Sub(dlg)
                       Dim cbo As Ctl_GcColorCombo = DirectCast(Fld(dlg, "cboPrinter"), Ctl_GcColorCombo)
                       cbo.AddList("PRN_A", "PRN_A")
                       cbo.SelectedIndex = cbo.Items.Count - 1
                       Ctl(dlg, "txtAnnai").Text = "毎度ありがとうございます"
                       DirectCast(Fld(dlg, "radSurDecInjiZero"), RadioButton).Checked = True
                       DirectCast(Fld(dlg, "chkInjiHanbaiTanka"), CheckBox).Checked = False
                       DirectCast(Fld(dlg, "chkSokudenPreviewOn"), CheckBox).Checked = False
                       Invoke(dlg, "btnOk_Click", Nothing, EventArgs.Empty)
                   End Sub
        RunUi(Sub()
                  Using frm As ReturnSlipListForm = NewList()
                      Assert.Equal(C_SECTION, frm.Name)
                      Ctl(frm, "txtHenkYmdFr").Text = "20260105"
                      Ctl(frm, "txtHenkYmdTo").Text = "20260105"
                      Invoke(frm, "btnSyosai_Click", Nothing, EventArgs.Empty)
                      ' Pressing OK in the settings dialog refreshed the list with the dates
                      ' typed, without calling Search.
                      Assert.Equal("B工事 2期,A現場", Listed(frm))
                      frm.Close()
                  End Using
              End Sub)
        Assert.Empty(Messages)
        ' Company-wide rows come out as: greeting, quantity style 1, price style 2 (untouched),
        ' sales price 0.
        Assert.Equal("毎度ありがとうございます|1|2|0", String.Join("|", {"ANNAI", "SUR_INJI_DEC_ZERO", "TANKA_INJI_DEC_ZERO", "INJI_HANBAI_TANKA"}.Select(AddressOf Unyo)))
        Dim strVal As String = ""
        Com05_IniGet(gstrMyPgIniFullPath, C_SECTION, "ZenkaiPrinterName", strVal)
        Assert.Equal("PRN_A", strVal)
        OnDialog = Nothing
        PrintAll("20260105", "20260105")
        ' The next print uses the saved settings: the greeting at A9, quantities with two
        ' decimals, and no price note.
        AssertCells(Book()("返却書 (2)"), "A9=毎度ありがとうございます", "D12=2.00", "D13=1.50")
        Assert.False(Book()("返却書 (2)").ContainsKey("H13"))
        Assert.False(CBool(JokenVal("SokudenPreviewOn")))
        Assert.False(CBool(JokenVal("injiHanbaiTanka")))
        Assert.Equal(1, CInt(JokenVal("SurInjiDecZero")))
    End Sub

    <Fact>
    Public Sub SharedSettings_RoundTrip_MissingOrBadValuesKeepTheirDefaults()
        ' Writing then reading back replaces every preset value. The stored "0" for the sales
        ' price is read as False.
        SetJoken({"Annai", "案内", "SurInjiDecZero", 1, "TankaInjiDecZero", 0, "injiHanbaiTanka", False})
        InvokeModule(m_asm, "MDL_DL12_001", "WriteUnyo_Kyoyu", {})
        Assert.Equal("案内|1|0|0", String.Join("|", {"ANNAI", "SUR_INJI_DEC_ZERO", "TANKA_INJI_DEC_ZERO", "INJI_HANBAI_TANKA"}.Select(AddressOf Unyo)))
        SetJoken({"Annai", "", "SurInjiDecZero", 2, "TankaInjiDecZero", 2, "injiHanbaiTanka", True})
        InvokeModule(m_asm, "MDL_DL12_001", "ReadUnyo_Kyoyu", {})
        Assert.Equal("案内|1|0|False", JokenText())
        Exec("DELETE FROM C15_UNYO WHERE KAISYA_CD = 'HK' AND UNYO_KEY = 'INJI_HANBAI_TANKA'")
        Exec("UPDATE C15_UNYO SET UNYO_VAL = 'x' WHERE KAISYA_CD = 'HK' AND UNYO_KEY = 'SUR_INJI_DEC_ZERO'")
        ' Initialize clears the greeting in the struct, yet "案内" still comes back from C15_UNYO.
        ' The missing sales-price row yields True even though False was set. The unreadable 'x'
        ' leaves the preset 2 in place.
        SetJoken({"SurInjiDecZero", 2, "injiHanbaiTanka", False})
        InvokeModule(m_asm, "MDL_DL12_001", "ReadUnyo_Kyoyu", {})
        Assert.Equal("案内|2|0|True", JokenText())
    End Sub

    <Fact>
    Public Sub Close_SavesWindowAndPreview_NextStartRestoresThem()
        RunUi(Sub()
                  Using frm As ReturnSlipListForm = NewList()
                      ' Bounds and the preview box are changed before Close, so the close handler
                      ' has something to save.
                      frm.Bounds = New Rectangle(30, 40, 900, 620)
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                      frm.Close()
                  End Using
                  Using frm As ReturnSlipListForm = NewList()
                      Assert.Equal(New Rectangle(30, 40, 900, 620), frm.Bounds)
                      Assert.False(DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked)
                      ' The quick-print preview flag reads as True on restart, and the ini below
                      ' holds "1".
                      Assert.True(CBool(JokenVal("SokudenPreviewOn")))
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Dim strVal As String = ""
        Com05_IniGet(gstrMyPgIniFullPath, C_SECTION, "SokudenPreviewOn", strVal)
        Assert.Equal("1", strVal)
    End Sub
#End Region

End Class
