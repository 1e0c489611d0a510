'------------------------------------------------------------------------------------------------------------
' DL10 貸渡書 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード DK の行だけを使う。画面はテスト用の STA スレッドで動かし (TestUi.RunUi)、
'   出たメッセージボックスは文言を記録して閉じる。帳票は作業フォルダに書かれたブックを読み返す。
'------------------------------------------------------------------------------------------------------------

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests for the DL10 lending-slip program, run against the seeded DK rows. Every test starts from
''' the same data because xUnit builds a new instance per test, and each instance clears and reseeds
''' in New and clears again in Dispose. The search conditions are set by reflection on the module
''' field m_Joken. Printed results are checked by reading back the workbook and the D08 issued
''' flags.
''' </summary>
Public Class DL10Tests
    Implements IDisposable

    ''' <summary>
    ''' Company code on every seeded and cleaned row, so the tests touch nothing outside DK.
    ''' </summary>
    Private Const C_KAI As String = "DK"
    Private Shared ReadOnly m_asm As Assembly = GetType(FRM_DL10_001).Assembly
    ''' <summary>
    ''' A fresh folder per instance, so a workbook left by one test is never read by the next.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "DL10Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    ''' <summary>
    ''' Only the terminal name goes in gstrAddParam, so the screen opens normally rather than as a
    ''' quick slip. Display decimals start at 0, so 2.5 prints as 3 unless a test raises them. Clean
    ''' runs before Seed so that rows left by an aborted run cannot collide with the seeded keys.
    ''' </summary>
    Public Sub New()
        InitProgram("DL10", C_KAI)
        gstrAddParam = New String() {gstrTanmatuName}
        gstrInpJigyou = "J1"
        Directory.CreateDirectory(m_strWork)
        gstrMyTmpDirNm = m_strWork
        gKetaSUR_SYOSU_DISP = 0
        gKetaTANKA_SYOSU_DISP = 0
        gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.Nashi
        Clean()
        Seed()
    End Sub

    ''' <summary>
    ''' gstrAddParam is reset because the quick-slip test puts the mark parameters into it. Clean
    ''' also removes the C15_UNYO settings that the form saves on close.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        gstrAddParam = New String() {gstrTanmatuName}
        Try
            ' A failed folder delete is ignored so that it cannot fail a test that has already
            ' run.
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub Clean()
        CleanKaisya(C_KAI, "D08_JYU_SYUKKA", "D07_JYU_BD", "D06_JYU_HD", "M02_KAISYA", "M20_JIGYOUSYO", "M29_TANTO", "M32_TOKSK", "M52_HIN",
                    "M62_HIN_SYU", "M09_TOKSK_HIN_INSATU", "C15_UNYO", "C14_ACTIVE_PG", "C16_OPELOG")
    End Sub

    ''' <summary>
    ''' 受注 601 (01/05 K1 A現場: 701 発電機 2.5台・補償300、702 軍手 (販売)、703 印刷しない品目)、
    ''' 602 (01/10 K2: 704 発行済、705 伝票区分300)、603 (01/03 K1 C現場: 706～714 の9明細)、604 (貸渡書を出さない得意先 K3)。
    ''' 701～703 は速伝マーク 11
    ''' </summary>
    Private Shared Sub Seed()
        Exec("INSERT INTO M02_KAISYA (KAISYA_CD, KAISYA_NM) VALUES ('DK', N'株式会社貸渡テスト')")
        Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, PRINT_MOJI1) VALUES ('DK', 'J1', N'本社', N'東京都港区'), ('DK', 'J2', N'大阪支店', N'')")
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, TAN_RM) VALUES ('DK', 'T1', N'山田太郎', N'山田'), ('DK', 'T2', N'鈴木花子', N'鈴木')")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, KEISYO_NM, KASI_PRN_FL) VALUES ('DK', 'K1', N'A商事', N'御中', 1), ('DK', 'K2', N'B建設', N'様', 1), ('DK', 'K3', N'C工業', N'様', 0)")
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_SYU_CD, NOUHIN_PRIN_FL) VALUES ('DK', 'H1', N'発電機', 'S2', 1), ('DK', 'H2', N'投光器', 'S2', 1), ('DK', 'H9', N'軍手', 'S1', 1), ('DK', 'H8', N'部品', 'S2', 0)")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_NM, HIN_SYU_BNR) VALUES ('DK', 'S1', N'販売', 1), ('DK', 'S2', N'レンタル', 101)")
        Exec("INSERT INTO M09_TOKSK_HIN_INSATU (KAISYA_CD, TOKSK_CD, HIN_CD, OUTHIN_CD, HIN_NM) VALUES ('DK', 'K2', 'H2', 'X2', N'客先投光器')")
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, TOKSK_CD, TOKSK_NM1, GENBA_NM1, ADR1, JIGYOU_CD, BUKA_CD, TAN_CD, TEKI_NM, TOKSK_TNO, KENMEI, HAIT_TIME) VALUES ('DK', 601, 'J601', 'K1', N'A商事', N'A現場', N'東京都港区', 'J1', 'B1', 'T1', N'摘要あ', 'TNO1', N'件名あ', '09:00'), ('DK', 602, 'J602', 'K2', N'B建設', N'B工事', N'大阪市', 'J2', 'B2', 'T2', N'', 'TNO2', N'', '13:00'), ('DK', 603, 'J603', 'K1', N'A商事', N'C現場', N'', 'J1', 'B1', 'T1', N'', '', N'', ''), ('DK', 604, 'J604', 'K3', N'C工業', N'D現場', N'', 'J1', 'B1', 'T1', N'', '', N'', '')")
        ' The 300 row shares JMEI_SEQ 1 with the generator and has GYO_SYU_FL 2, so it prints in
        ' column G of that line rather than as its own line.
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, KIKAKU, SUR, TANI_NM, TANKA, KIN, BIKOU) VALUES ('DK', 601, 1, 0, 1, '410', 'H1', N'発電機', N'5kVA', 2.5, N'台', 5000.5, 10001, N'備考あ'), ('DK', 601, 1, 2, 2, '410', '', N'補償', N'', 1, N'', 300, 300, N''), ('DK', 601, 2, 0, 3, '420', 'H9', N'軍手', N'', 10, N'双', 120, 1200, N''), ('DK', 601, 3, 0, 4, '410', 'H8', N'部品', N'', 1, N'個', 0, 0, N''), ('DK', 602, 1, 0, 1, '410', 'H2', N'投光器', N'LED', 1, N'台', 1000, 1000, N''), ('DK', 602, 2, 0, 2, '300', 'H1', N'発電機', N'', 1, N'台', 5000, 5000, N''), ('DK', 604, 1, 0, 1, '410', 'H1', N'発電機', N'', 1, N'台', 5000, 5000, N'')")
        ' Nine lines for order 603 fill one page of seven and spill two lines onto a second page.
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, SUR, TANKA, BIKOU) SELECT 'DK', 603, n, 0, n, '410', 'H1', N'発電機', 1, 5000, N'' FROM (VALUES (1),(2),(3),(4),(5),(6),(7),(8),(9)) AS v(n)")
        ' 704 is the only line seeded as already issued (DEN_FL 1), so it is the baseline that
        ' DenFl returns when nothing else gets marked.
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, HIN_CD, HIN_NM1, HIN_SYU_CD, HAIT_YMD, JYU_NO, TOKSK_CD, URI_SUR, INPMAN, DEN_FL, SOKUDEN_MARK, CNTER) VALUES ('DK', 701, 601, 1, 'H1', N'発電機', 'S2', '20260105', 'J601', 'K1', 2.5, 'T1', 0, 11, 0), ('DK', 702, 601, 2, 'H9', N'軍手', 'S1', '20260105', 'J601', 'K1', 10, 'T1', 0, 11, 0), ('DK', 703, 601, 3, 'H8', N'部品', 'S2', '20260105', 'J601', 'K1', 1, 'T1', 0, 11, 0), ('DK', 704, 602, 1, 'H2', N'投光器', 'S2', '20260110', 'J602', 'K2', 1, 'T2', 1, NULL, 0), ('DK', 705, 602, 2, 'H1', N'発電機', 'S2', '20260110', 'J602', 'K2', 1, 'T2', 0, NULL, 0), ('DK', 715, 604, 1, 'H1', N'発電機', 'S2', '20260105', 'J604', 'K3', 1, 'T1', 0, NULL, 0)")
        ' SYUKKA_DATA_NO is 705 + n, giving 706 to 714, all delivered on 20260103 and so listed
        ' after the 20260105 lines.
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, HIN_CD, HIN_NM1, HIN_SYU_CD, HAIT_YMD, JYU_NO, TOKSK_CD, URI_SUR, INPMAN, DEN_FL, CNTER) SELECT 'DK', 705 + n, 603, n, 'H1', N'発電機', 'S2', '20260103', 'J603', 'K1', 1, 'T1', 0, 0 FROM (VALUES (1),(2),(3),(4),(5),(6),(7),(8),(9)) AS v(n)")
    End Sub
#End Region

#Region "呼び出し"
    ''' <summary>
    ''' m_Joken is a Shared field, so GetValue and SetValue take Nothing as the instance.
    ''' </summary>
    Private Shared Function JokenField() As FieldInfo
        Return m_asm.GetType("MiteRio.MDL_DL10_Main").GetField("m_Joken", C_FLAGS)
    End Function

    ''' <summary>検索条件 m_Joken を初期化して指定の値にする</summary>
    Private Shared Sub SetJoken(ByVal kv() As Object)
        ' The structure comes back boxed. Initialize and every SetValue act on that one box, and
        ' the box is written back at the end. Setting fields on an unboxed copy would be lost.
        Dim objJoken As ValueType = DirectCast(JokenField.GetValue(Nothing), ValueType)
        objJoken.GetType.GetMethod("Initialize").Invoke(objJoken, Nothing)
        ' kv holds name and value pairs. Integers given for enum fields, such as HakkoKbn 0 or 2,
        ' are turned into the enum type first.
        For i As Integer = 0 To kv.Length - 1 Step 2
            Dim fi As FieldInfo = objJoken.GetType.GetField(CStr(kv(i)))
            fi.SetValue(objJoken, If(fi.FieldType.IsEnum, [Enum].ToObject(fi.FieldType, kv(i + 1)), kv(i + 1)))
        Next
        JokenField.SetValue(Nothing, objJoken)
    End Sub

    ''' <summary>条件を指定して出荷データを読み、並んだ出荷データNoを返す</summary>
    Private Shared Function Hyoji(ParamArray kv() As Object) As String
        SetJoken(kv)
        Dim args() As Object = {New DataSet, ""}
        ' The DataSet and the message are passed by reference through args. A non-zero return
        ' fails the test here, so a condition such as "K'1" must still return 0.
        Assert.Equal(0, CInt(InvokeModule(m_asm, "DeliveryNoteReport", "GetData_Syukka", args)))
        Return String.Join(",", DirectCast(args(0), DataSet).Tables("Denpyo").Rows.Cast(Of DataRow).Select(Function(dr) dr("SYUKKA_DATA_NO").ToString))
    End Function

    Private Shared Function DenFl() As String
        Dim ds As New DataSet
        ' Lists every DK line currently marked issued, in number order, so print tests can compare
        ' the exact set that got marked.
        gcnnMain.ExecuteAdapter("SELECT SYUKKA_DATA_NO FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'DK' AND DEN_FL = 1 ORDER BY SYUKKA_DATA_NO", ds, "W")
        Return String.Join(",", ds.Tables("W").Rows.Cast(Of DataRow).Select(Function(dr) dr(0).ToString))
    End Function

    ''' <summary>画面を開いて検索し、印刷チェックを受注 (受付№) で絞って出力する</summary>
    Private Shared Sub PrintOrders(ParamArray strJyuNo() As String)
        RunUi(Sub()
                  Using frm As New FRM_DL10_001
                      frm.Show()
                      Application.DoEvents()
                      Invoke(frm, "SubF5Syori")
                      ' SubF5Syori fills m_dtDenpyo. Ticking PRINT_ON there, by JYU_NO, selects
                      ' which orders SubF10Syori writes.
                      Dim dt As DataTable = DirectCast(JokenField.DeclaringType.GetField("m_dtDenpyo", C_FLAGS).GetValue(Nothing), DataTable)
                      For Each dr As DataRow In dt.Rows
                          dr("PRINT_ON") = strJyuNo.Contains(CStr(dr("JYU_NO")))
                      Next
                      Invoke(frm, "SubF10Syori")
                  End Using
              End Sub)
    End Sub

    ''' <summary>貸渡書のブック: シート名 → (番地 → 表示文字列)</summary>
    Private Function Book() As Dictionary(Of String, Dictionary(Of String, String))
        Dim dic As New Dictionary(Of String, Dictionary(Of String, String))
        ' Only used cells are read, with their displayed text, so a cell the report left blank is
        ' simply absent.
        Using wb As New XLWorkbook(Path.Combine(m_strWork, "貸渡書.xlsx"))
            For Each ws As IXLWorksheet In wb.Worksheets
                dic(ws.Name) = ws.CellsUsed.ToDictionary(Function(c As IXLCell) c.Address.ToStringRelative(), Function(c As IXLCell) c.GetFormattedString)
            Next
        End Using
        Return dic
    End Function

    ''' <summary>番地=値 の並びがシートに書かれているか (値が空なら書かれていないこと)</summary>
    Private Shared Sub AssertCells(ByVal sh As Dictionary(Of String, String), ParamArray strKvs() As String)
        For Each kv As String In strKvs
            Dim strKv() As String = kv.Split("="c)
            ' A missing address reads as "", so "A17=" asserts that the cell holds nothing.
            Dim strAct As String = If(sh.ContainsKey(strKv(0)), sh(strKv(0)), "")
            Assert.True(strAct = strKv(1), kv & " <> " & strAct)
        Next
    End Sub
#End Region

#Region "印刷"
    <Fact>
    Public Sub Print_WritesOneSheetPerOrder_SevenLinesAPage_AndMarksTheLinesIssued()
        PrintOrders("J601", "J603")
        Assert.Contains(Messages, Function(s) s.Contains("貸渡書をファイルに出力しました"))
        Dim bk As Dictionary(Of String, Dictionary(Of String, String)) = Book()
        Assert.Equal({"貸渡書", "貸渡書 (2)"}, bk.Keys.ToArray)
        ' D15 is 2.5 shown with 0 decimals, giving 3. F15 is 5000.5 giving 5,001. G15 carries the
        ' 300 row of the same detail. G16 is empty because the gloves line has no such row.
        AssertCells(bk("貸渡書"), "A1=株式会社貸渡テスト", "F1=本社", "F2=東京都港区", "I1=1", "A5=(K1)", "A6=A商事  御中", "A7=A現場", "G5=J601",
                    "G6=2026/01/05", "G7=09:00", "G8=山田太郎", "A15=H1", "B15=発電機", "C15=5kVA", "D15=3", "E15=台", "F15=5,001", "G15=300",
                    "H15=備考あ", "A16=H9", "D16=10", "G16=", "A17=")
        ' Page two sits 76 rows lower. G81 repeats the order number, A91 and A92 hold the last two
        ' lines, and I77 shows 2 where I1 showed 1.
        AssertCells(bk("貸渡書 (2)"), "G5=J603", "A15=H1", "A21=H1", "A22=", "I77=2", "G81=J603", "A91=H1", "A92=H1", "A93=")
        ' 704 was issued beforehand. 703 and 705 were never listed, so they stay unmarked.
        Assert.Equal("701,702,704,706,707,708,709,710,711,712,713,714", DenFl())
        ' Nothing unissued and printable is left, because 703, 705 and 715 are filtered out.
        Assert.Equal("", Hyoji())
    End Sub

    <Fact>
    Public Sub Print_OnlyTheTickedOrder_LeavesTheOthersUnissued()
        PrintOrders("J603")
        Assert.Equal({"貸渡書"}, Book.Keys.ToArray)
        ' Only J603 was ticked, so J601's lines stay unissued and still list.
        Assert.Equal("701,702", Hyoji())
    End Sub

    <Fact>
    Public Sub QuickSlip_PrintsAndMarksTheLinesOfTheMark_EvenIssuedOnes_WithoutShowingTheScreen()
        Exec("UPDATE D08_JYU_SYUKKA SET DEN_FL = 1 WHERE KAISYA_CD = 'DK' AND SYUKKA_DATA_NO = 701")
        ' The terminal name, two more values and mark "11". With these, the form prints by the
        ' mark and stays hidden.
        gstrAddParam = New String() {gstrTanmatuName, "123", "一括出荷即伝", "11"}
        RunUi(Sub()
                  Using frm As New FRM_DL10_001
                      frm.Show()
                      Application.DoEvents()
                      Assert.False(frm.Visible)
                  End Using
              End Sub)
        Assert.Empty(Messages)
        AssertCells(Book()("貸渡書"), "G5=J601", "A15=H1", "A16=H9", "A17=")
        ' 701 was already issued and still prints. 703 carries mark 11 but is not printable, so it
        ' stays unmarked.
        Assert.Equal("701,702,704", DenFl())
    End Sub

    <Fact>
    Public Sub UpdateFl_DEN_FL_ALineDeletedMeanwhile_RollsBackTheWholePrint()
        ' This call also fills m_dtDenpyo, which is copied as the print selection before 702 is
        ' deleted.
        Assert.Equal("701,702,706,707,708,709,710,711,712,713,714", Hyoji())
        Dim fi As FieldInfo = JokenField.DeclaringType.GetField("m_dtPrintOn_Kasi", C_FLAGS)
        Dim dt As DataTable = DirectCast(JokenField.DeclaringType.GetField("m_dtDenpyo", C_FLAGS).GetValue(Nothing), DataTable).Copy
        Exec("DELETE FROM D08_JYU_SYUKKA WHERE KAISYA_CD = 'DK' AND SYUKKA_DATA_NO = 702")
        fi.SetValue(Nothing, dt)
        Dim args() As Object = {""}
        ' 701 is processed before 702. Only 704 stays marked afterwards, so 701's flag did not
        ' survive the failure.
        Assert.Equal(-255, CInt(InvokeModule(m_asm, "DeliveryNoteReport", "UpdateFl_DEN_FL", args)))
        Assert.Equal("他の端末または他の処理により削除されています　（受注出荷履歴　出荷ﾃﾞｰﾀNo= 702）", CStr(args(0)))
        Assert.Equal("704", DenFl())
    End Sub
#End Region

#Region "検索条件"
    <Fact>
    Public Sub GetData_Syukka_Default_ListsUnissuedPrintableLines_NewestDeliveryFirst()
        ' 701 and 702 (20260105) come before 706 to 714 (20260103). HakkoKbn 2 lists only issued
        ' lines. HakkoKbn 0 lists both, with 704 (20260110) first.
        Assert.Equal("701,702,706,707,708,709,710,711,712,713,714", Hyoji())
        Assert.Equal("704", Hyoji("HakkoKbn", 2))
        Assert.Equal("704,701,702,706,707,708,709,710,711,712,713,714", Hyoji("HakkoKbn", 0))
    End Sub

    <Fact>
    Public Sub GetData_Syukka_EachConditionNarrows()
        Assert.Equal("701,702", Hyoji("HaitYmdFr", "20260104", "HaitYmdTo", "20260105"))
        Assert.Equal("706,707,708,709,710,711,712,713,714", Hyoji("HaitYmdTo", "20260103"))
        ' 704 is issued and 705 never lists, so the range J601 to J602 yields only 601's lines.
        Assert.Equal("701,702", Hyoji("JyuNoFr", "J601", "JyuNoTo", "J602"))
        Assert.Equal("704", Hyoji("HakkoKbn", 0, "TokskCd", "K2"))
        ' "c現" matches "C現場" and "tno1" matches "TNO1" further down, so these comparisons do not
        ' depend on case.
        Assert.Equal("706,707,708,709,710,711,712,713,714", Hyoji("GenbaNm_Like", "c現"))
        Assert.Equal("702", Hyoji("HinCd", "H9"))
        Assert.Equal("704", Hyoji("HakkoKbn", 0, "JigyouCd", "J2"))
        Assert.Equal("704", Hyoji("HakkoKbn", 0, "BukaCd", "B2"))
        Assert.Equal("704", Hyoji("HakkoKbn", 0, "TanCd", "T2"))
        Assert.Equal("701,702", Hyoji("Tekiyou_Like", "摘要"))
        Assert.Equal("701,702", Hyoji("TokskTno", "tno1"))
        Assert.Equal("702", Hyoji("HinNm_Like", "軍"))
        Assert.Equal("701,702", Hyoji("Kenmei_Like", "件名"))
        Assert.Equal("701", Hyoji("Bikou_Like", "備考"))
        Assert.Equal("704", Hyoji("HakkoKbn", 0, "Inpman", "T2"))
        ' A quote inside a value gives an empty result rather than a failed query.
        Assert.Equal("", Hyoji("TokskCd", "K'1"))
    End Sub

    <Fact>
    Public Sub GetData_Syukka_QuickSlipMarkOrOrderDataNo_IgnoreTheOtherConditions()
        Exec("UPDATE D08_JYU_SYUKKA SET DEN_FL = 1 WHERE KAISYA_CD = 'DK' AND SYUKKA_DATA_NO = 701")
        ' Under a mark, TokskCd K2 is ignored and the issued 701 is still listed. With both set,
        ' the mark wins over SokudenJDataNo.
        Assert.Equal("701,702", Hyoji("SokudenMark", "11", "TokskCd", "K2"))
        Assert.Equal("704", Hyoji("SokudenJDataNo", 602))
        Assert.Equal("701,702", Hyoji("SokudenMark", "11", "SokudenJDataNo", 602))
        Dim args() As Object = {""}
        ' Runs against the conditions left by the last Hyoji call, with both the mark and the
        ' order data number set.
        Assert.Equal(-255, CInt(InvokeModule(m_asm, "DeliveryNoteReport", "SubMakeJokenSql", args)))
    End Sub

    <Fact>
    Public Sub GetData_Syukka_WithoutHanbPrint_ListsOnlyRentalKinds()
        ' Only 702 belongs to kind S1, so dropping it leaves the rental lines.
        Assert.Equal("701,706,707,708,709,710,711,712,713,714", Hyoji("HanbPrint", False))
    End Sub
#End Region

#Region "帳票設定"
    <Fact>
    Public Sub Settings_AreSavedOnClose_AndComeBack_AndThePrintedFiguresFollowThem()
        ' Two display decimals make the combo choices visible in the printed numbers.
        gKetaSUR_SYOSU_DISP = 2
        gKetaTANKA_SYOSU_DISP = 2
        RunUi(Sub()
                  Using frm As New FRM_DL10_001
                      frm.Show()
                      Application.DoEvents()
                      DirectCast(Fld(frm, "txtAnnai"), TextBox).Text = "毎度ありがとうございます"
                      DirectCast(Fld(frm, "cmbSurInji"), ComboBox).SelectedIndex = 1
                      DirectCast(Fld(frm, "cmbTankaInji"), ComboBox).SelectedIndex = 2
                      frm.Close()
                  End Using
              End Sub)
        ' The settings are saved per program with an empty TAN_CD. HANBAI_INJI is stored as -1
        ' without being touched.
        Assert.Equal("毎度ありがとうございます|1|2|-1", String.Join("|", {"ANNAI", "SUR_INJI_DEC_ZERO", "TANKA_INJI_DEC_ZERO", "HANBAI_INJI"}.Select(
                     Function(k) Scalar("SELECT UNYO_VAL FROM C15_UNYO WHERE KAISYA_CD = 'DK' AND PG_ID = 'DL10' AND TAN_CD = '' AND UNYO_KEY = '" & k & "'"))))
        RunUi(Sub()
                  Using frm As New FRM_DL10_001
                      frm.Show()
                      Application.DoEvents()
                      Assert.Equal("毎度ありがとうございます", DirectCast(Fld(frm, "txtAnnai"), TextBox).Text)
                      Assert.Equal(1, DirectCast(Fld(frm, "cmbSurInji"), ComboBox).SelectedIndex)
                      Assert.Equal(2, DirectCast(Fld(frm, "cmbTankaInji"), ComboBox).SelectedIndex)
                  End Using
              End Sub)
        PrintOrders("J601")
        ' The quantity keeps its zeros (2.50, 10.00). The price pads trailing zeros with spaces
        ' (5,000.5 and "300   "), so the columns stay aligned.
        AssertCells(Book()("貸渡書"), "A12=毎度ありがとうございます", "D15=2.50", "F15=5,000.5 ", "G15=300   ", "D16=10.00", "F16=120   ")
    End Sub
#End Region

End Class
