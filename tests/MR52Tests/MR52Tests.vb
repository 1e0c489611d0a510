'------------------------------------------------------------------------------------------------------------
' MR52 商品履歴照会 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード R5 の行だけを使う。画面は TestUi の STA スレッドで動かす。
'   履歴 P1 : 新規(CNTER1) → 変更(1→2) → 変更(2→3) → 現在の商品マスタ(CNTER3)、P2 : 新規 → 削除
'------------------------------------------------------------------------------------------------------------
Imports FarPoint.Win.Spread

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MR52Tests
    Implements IDisposable

    ''' <summary>
    ''' Test company code. All seeded rows, cleanup and history lookups are scoped to it, so the
    ''' fixture's rows stay apart from other companies' rows in the same database.
    ''' </summary>
    Private Const C_KAI As String = "R5"
    ''' <summary>
    ''' This is the assembly that holds the screen. The data-retrieval tests use it to reach the
    ''' MDL_MR52_001 module's GetData without opening the form.
    ''' </summary>
    Private Shared ReadOnly m_asm As Assembly = GetType(FRM_MR52_001).Assembly
    ''' <summary>
    ''' These tables are cleaned for the test company both before seeding and in Dispose. A table
    ''' written by the screen or by the item-master class in Job9 but missing from this list would
    ''' carry rows from one test into the next.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"MR52_HIN_LOG", "M52_HIN", "M62_HIN_SYU", "M32_TOKSK", "M42_SIRSK", "M29_TANTO", "C14_ACTIVE_PG", "C16_OPELOG"}

#Region "準備・後始末"
    ''' <summary>
    ''' xUnit builds a new instance for every test, so this runs before each one. The payment option
    ''' and accounting-software globals are reset because the account-row theory changes them; then
    ''' the masters and a fixed history are seeded.
    ''' </summary>
    Public Sub New()
        InitProgram("MR52", C_KAI)
        gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Nashi
        gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.NONE
        ' Cleaning before seeding also removes rows left behind by a run that stopped before
        ' Dispose.
        CleanKaisya(C_KAI, m_strTables)
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_RM, SIYO_KBN) VALUES ('R5', '001', N'販売', 1), ('R5', '002', N'レンタル', 1)")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM, CNTER) VALUES ('R5', 'T1', N'得意先一', 0)")
        Exec("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM, SIYO_KBN) VALUES ('R5', 'S1', N'仕入先一', 1)")
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM) VALUES ('R5', 'A1', N'入力者一'), ('R5', 'A2', N'入力者二'), ('R5', 'A3', N'入力者三')")
        ' This is P1's current master row at counter 3, entered by A3. It is the after side of the
        ' last change, so the newest record's operator and time come from this row and not from
        ' the log.
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_SYU_CD, TOKSK_CD, SIRSK_CD, BIKOU, CNTER, INPMAN, MNT_YMD) " &
             "VALUES ('R5', 'P1', N'品名B', '002', 'T1', 'S1', N'備考2', 3, 'A3', '2026/03/03 13:00:00')")
        ' LOG_FL 0 is a new record, 1 a change and 3 a deletion. NEW_CNTER on a change names the
        ' counter it produced: for 2 the after side is the log row with CNTER 2, and for 3 it is
        ' the master row. P2 is created and then deleted, with no master row left.
        Exec("INSERT INTO MR52_HIN_LOG (LOG_FL, NEW_CNTER, KAISYA_CD, HIN_CD, HIN_NM, HIN_SYU_CD, TOKSK_CD, SIRSK_CD, BIKOU, CNTER, INPMAN, MNT_YMD) VALUES " &
             "(0, NULL, 'R5', 'P1', N'品名A', '001', 'T1', 'S1', N'備考0', 1, 'A1', '2026/03/01 11:00:00'), " &
             "(1, 2, 'R5', 'P1', N'品名A', '001', 'T1', 'S1', N'備考1', 1, 'A1', '2026/03/01 11:00:00'), " &
             "(1, 3, 'R5', 'P1', N'品名B', '002', 'T1', 'S1', N'備考1', 2, 'A2', '2026/03/02 12:00:00'), " &
             "(0, NULL, 'R5', 'P2', N'削除品', '001', NULL, NULL, NULL, 1, 'A1', '2026/02/01 09:00:00'), " &
             "(3, NULL, 'R5', 'P2', N'削除品', '001', NULL, NULL, NULL, 1, 'A2', '2026/02/05 10:00:00')")
    End Sub

    ''' <summary>
    ''' Removes everything the constructor and the test wrote for the test company, including the P3
    ''' rows that Job9 creates through the item-master class.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
    End Sub
#End Region

#Region "共通"
    ''' <summary>画面を開き、処理の後で閉じる</summary>
    Private Sub WithForm(ByVal body As Action(Of FRM_MR52_001))
        ' The body runs while the form is shown. The explicit Close before End Using lets
        ' closing-time handlers run, and Job7 depends on them to save the window position and
        ' column width that the next open reads back.
        RunUi(Sub()
                  Using frm As New FRM_MR52_001
                      frm.Show()
                      body(frm)
                      frm.Close()
                  End Using
              End Sub)
    End Sub

    Private Sub ShowCode(ByVal frm As FRM_MR52_001, ByVal strCd As String)
        ' Typing a code and pressing display is simulated by setting the code box and calling the
        ' button's click handler with empty arguments. An empty code opens the lookup (Job5), and
        ' a code with no history ends in the no-history message (Job8).
        CType(Fld(frm, "txtCd"), Control).Text = strCd
        Invoke(frm, "btnHyoji_Click", Nothing, EventArgs.Empty)
    End Sub

    Private Function Sheet(ByVal frm As FRM_MR52_001) As SheetView
        ' In the assertions below, column 0 holds field names, column 2 holds the before (or only)
        ' side, and column 3 holds the after side.
        Return CType(Fld(frm, "spd1_Sheet1"), SheetView)
    End Function

    ''' <summary>フィールド名の行</summary>
    Private Function RowOf(ByVal frm As FRM_MR52_001, ByVal strField As String) As Integer
        ' This is a linear search of column 0. The field rows exist as soon as the form loads,
        ' since Job3 calls it before any display. Hidden rows are still found, which Job6 needs.
        ' An unknown name throws, so a renamed field fails the test instead of indexing a wrong
        ' row.
        Dim sht As SheetView = Sheet(frm)
        For i As Integer = 0 To sht.RowCount - 1
            If sht.Cells(i, 0).Text = strField Then Return i
        Next
        Throw New ArgumentException(strField)
    End Function

    Private Function Txt(ByVal frm As FRM_MR52_001, ByVal strNm As String) As String
        Return CType(Fld(frm, strNm), Control).Text
    End Function

    Private Sub Click(ByVal frm As FRM_MR52_001, ByVal strBtn As String)
        Invoke(frm, strBtn & "_Click", Nothing, EventArgs.Empty)
    End Sub

    Private Function Enabled(ByVal frm As FRM_MR52_001, ByVal strBtn As String) As Boolean
        Return CType(Fld(frm, strBtn), Control).Enabled
    End Function
#End Region

#Region "ジョブ"
    <Fact>
    Public Sub Job1_ShowsNewestRecord()
        ' P1 has three records (new plus two changes), so the counter reads 3 of 3 and the newest
        ' is the second change. Its operator must be A3 from the master row, not A2 from its own
        ' log row.
        WithForm(Sub(frm)
                     ShowCode(frm, "P1")
                     Assert.Equal("  3/  3", Txt(frm, "lblCounter"))
                     Assert.Equal("変更", Txt(frm, "lblLogFl"))
                     Assert.Equal(Color.Green, CType(Fld(frm, "lblLogFl"), Control).ForeColor)
                     '変更の入力者・日時は変更後 (現在の商品マスタ) のもの
                     Assert.Equal("入力者三", Txt(frm, "lblInpman"))
                     Assert.Equal("2026/03/03 13:00:00", Txt(frm, "txtUpdTime"))
                 End Sub)
        ' No message may be raised by a successful display.
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Job2_StepsAndStopsAtEnds()
        ' The display opens on record 3, so After is disabled. Two Prev steps reach record 1 (new,
        ' by A1), where Prev becomes disabled. A third Prev leaves the counter at 1, and After
        ' then moves to record 2, where both buttons are enabled.
        WithForm(Sub(frm)
                     ShowCode(frm, "P1")
                     Assert.False(Enabled(frm, "btnAfter"))
                     Click(frm, "btnPrev")
                     Click(frm, "btnPrev")
                     Assert.Equal("  1/  3", Txt(frm, "lblCounter"))
                     Assert.Equal("新規", Txt(frm, "lblLogFl"))
                     Assert.Equal("入力者一", Txt(frm, "lblInpman"))
                     Assert.False(Enabled(frm, "btnPrev"))
                     Click(frm, "btnPrev")
                     Assert.Equal("  1/  3", Txt(frm, "lblCounter"))
                     Click(frm, "btnAfter")
                     Assert.Equal("  2/  3", Txt(frm, "lblCounter"))
                     Assert.True(Enabled(frm, "btnPrev") AndAlso Enabled(frm, "btnAfter"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job3_BeforeAfterAndHighlights()
        WithForm(Sub(frm)
                     Dim sht As SheetView = Sheet(frm)
                     ' Rows are looked up before the display to show the field layout does not
                     ' depend on the loaded history.
                     Dim intNm As Integer = RowOf(frm, "HIN_NM")
                     Dim intBikou As Integer = RowOf(frm, "BIKOU")
                     ShowCode(frm, "P1")
                     Click(frm, "btnPrev")
                     '2件目 : 変更前と変更後 (NEW_CNTER=2 の行)、違う項目は赤字・ピンク
                     Assert.Equal("変更前", sht.Columns(2).Label)
                     Assert.True(sht.Columns(3).Visible)
                     Assert.Equal("品名A", sht.Cells(intNm, 2).Text)
                     Assert.Equal("品名B", sht.Cells(intNm, 3).Text)
                     Assert.Equal(Color.Red, sht.Cells(intNm, 3).ForeColor)
                     Assert.Equal(Color.MistyRose, sht.Cells(intNm, 3).BackColor)
                     Assert.Equal(Color.Black, sht.Cells(RowOf(frm, "HIN_CD"), 3).ForeColor)
                     '前の記録 (新規) と違う項目は青字・水色
                     Assert.Equal(Color.Blue, sht.Cells(intBikou, 2).ForeColor)
                     Assert.Equal(Color.LightCyan, sht.Cells(intBikou, 2).BackColor)
                     Assert.Equal(Color.Black, sht.Cells(intNm, 2).ForeColor)
                     '3件目 : 前の記録が変更なら、その変更後と比べる (品名は変更後と同じなので色なし)
                     Click(frm, "btnAfter")
                     Assert.Equal("品名B", sht.Cells(intNm, 2).Text)
                     Assert.Equal(Color.Black, sht.Cells(intNm, 2).ForeColor)
                     Assert.Equal(Color.Red, sht.Cells(intBikou, 3).ForeColor)
                     '削除は1列だけ
                     ShowCode(frm, "P2")
                     Assert.Equal("削除", Txt(frm, "lblLogFl"))
                     Assert.Equal(Color.Red, CType(Fld(frm, "lblLogFl"), Control).ForeColor)
                     Assert.Equal("削除内容", sht.Columns(2).Label)
                     Assert.False(sht.Columns(3).Visible)
                     Assert.Equal("入力者二", Txt(frm, "lblInpman"))
                     Click(frm, "btnPrev")
                     Assert.Equal("新規登録", sht.Columns(2).Label)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job9_ItemMasterWritesShowWithChangedFieldsMarked()
        '商品マスタのクラス (商品登録・マスタインポートの書込み) で新規 → 変更 → 削除
        Dim cls As New CLS_M52_Hin(gcnnMain)
        Dim strErr As String = ""
        Dim typHin As New CLS_M52_Hin.gtypHin
        typHin.Initialize(True)
        typHin.CD = "P3" : typHin.NM1 = "品名A" : typHin.HIN_SYU_CD = "001" : typHin.INPMAN = "A1"
        ' Each call returns 0 on success and puts its failure text in strErr, which becomes the
        ' assertion message.
        Assert.True(cls.FncInsert(typHin, True, strErr) = 0, strErr)
        typHin.NM1 = "品名B" : typHin.INPMAN = "A2"
        Assert.True(cls.FncUpdate(typHin, True, strErr) = 0, strErr)
        ' FncDelete receives only the code. The test sets gstrInpMan to A3 first and expects A3 as
        ' the deletion's operator.
        gstrInpMan = "A3"
        Assert.True(cls.FncDelete("P3", True, strErr) = 0, strErr)
        WithForm(Sub(frm)
                     Dim sht As SheetView = Sheet(frm)
                     ShowCode(frm, "P3")
                     Assert.Equal("  3/  3", Txt(frm, "lblCounter"))
                     Assert.Equal("削除", Txt(frm, "lblLogFl"))
                     Assert.Equal("入力者三", Txt(frm, "lblInpman"))
                     ' On the change record, only the name went from A to B, so the name's after
                     ' cell is MistyRose while the unchanged HIN_SYU_CD cell stays White.
                     Click(frm, "btnPrev")
                     Assert.Equal("変更", Txt(frm, "lblLogFl"))
                     Assert.Equal("品名A", sht.Cells(RowOf(frm, "HIN_NM"), 2).Text)
                     Assert.Equal("品名B", sht.Cells(RowOf(frm, "HIN_NM"), 3).Text)
                     Assert.Equal(Color.MistyRose, sht.Cells(RowOf(frm, "HIN_NM"), 3).BackColor)
                     Assert.Equal(Color.White, sht.Cells(RowOf(frm, "HIN_SYU_CD"), 3).BackColor)
                     Click(frm, "btnPrev")
                     Assert.Equal("新規", Txt(frm, "lblLogFl"))
                     Assert.Equal("入力者一", Txt(frm, "lblInpman"))
                 End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Job4_CodeFieldsShowNames()
        WithForm(Sub(frm)
                     Dim sht As SheetView = Sheet(frm)
                     ' Code fields show the code followed by the master name in parentheses. On
                     ' record 3, column 2 is the CNTER 2 log row with kind 002, and column 3 is
                     ' the master row with customer T1.
                     ShowCode(frm, "P1")
                     Assert.Equal("002 (レンタル)", sht.Cells(RowOf(frm, "HIN_SYU_CD"), 2).Text)
                     Assert.Equal("T1 (得意先一)", sht.Cells(RowOf(frm, "TOKSK_CD"), 3).Text)
                     Assert.Equal("S1 (仕入先一)", sht.Cells(RowOf(frm, "SIRSK_CD"), 2).Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job5_EmptyCodeOpensLookup()
        Dim strDlg As String = Nothing
        ' Every dialog the screen opens reaches this hook. It records the dialog's type name and
        ' cancels it, so the test needs only proof that some dialog appeared.
        OnDialog = Sub(dlg)
                       strDlg = dlg.GetType.Name
                       dlg.DialogResult = DialogResult.Cancel
                   End Sub
        WithForm(Sub(frm) ShowCode(frm, ""))
        Assert.NotNull(strDlg)
        Assert.Empty(Messages)
    End Sub

    <Theory>
    <InlineData(0, 0, "BUGYO_KARI_KMK,YAYOI_KARI_HJO,DAIJIN_KARI_HJO_FL,SYOKEIHI_FL", "")>
    <InlineData(1, 1, "YAYOI_KARI_KMK,DAIJIN_KARI_HJO", "BUGYO_KARI_KMK,SYOKEIHI_FL")>
    <InlineData(1, 2, "BUGYO_KARI_HJO,DAIJIN_KARI_KMK", "YAYOI_KARI_HJO_FL")>
    <InlineData(1, 3, "BUGYO_KARI_KMK,YAYOI_KARI_KMK", "DAIJIN_KARI_HJO")>
    <InlineData(1, 0, "", "BUGYO_KARI_KMK,YAYOI_KARI_KMK,DAIJIN_KARI_KMK")>
    Public Sub Job6_AccountRowsHiddenBySetting(ByVal intOption As Integer, ByVal intSoft As Integer, ByVal strHidden As String, ByVal strShown As String)
        ' Each case casts the two integers to the option and accounting-software enums before the
        ' form opens. Rows listed in strHidden must be hidden and those in strShown visible. For
        ' example, with 1 and 1, YAYOI_KARI_KMK is hidden while BUGYO_KARI_KMK stays shown, and
        ' HIN_NM is visible in every case.
        gunyMIHARAI_OPTION = CType(intOption, FKDef.genmMiharaiOption)
        gunyKAIKEI_SOFT = CType(intSoft, FKDef.genmKaikeiSoft)
        WithForm(Sub(frm)
                     Dim sht As SheetView = Sheet(frm)
                     For Each strFld As String In strHidden.Split({","c}, StringSplitOptions.RemoveEmptyEntries)
                         Assert.False(sht.Rows(RowOf(frm, strFld)).Visible, strFld)
                     Next
                     For Each strFld As String In strShown.Split({","c}, StringSplitOptions.RemoveEmptyEntries)
                         Assert.True(sht.Rows(RowOf(frm, strFld)).Visible, strFld)
                     Next
                     Assert.True(sht.Rows(RowOf(frm, "HIN_NM")).Visible)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job7_WindowAndColumnsRestored()
        WithForm(Sub(frm)
                     ' The first form changes its size, position and column 3 width. On close
                     ' these are written to the program's ini file, where ColWidthSub under
                     ' section FRM_MR52_001 must read 177, with 0 returned for a successful read.
                     frm.Width = 1001
                     frm.Left = 33
                     Sheet(frm).Columns(3).Width = 177
                 End Sub)
        Dim strVal As String = ""
        Assert.Equal(0, Com05.Com05_IniGet(gstrMyPgIniFullPath, "FRM_MR52_001", "ColWidthSub", strVal))
        Assert.Equal("177", strVal)
        ' A second instance must restore the saved width, left edge and column width.
        WithForm(Sub(frm)
                     Assert.Equal(1001, frm.Width)
                     Assert.Equal(33, frm.Left)
                     Assert.Equal(177, Sheet(frm).Columns(3).Width)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Job8_NoHistoryClearsLabels()
        WithForm(Sub(frm)
                     ' Showing P1 first ensures the no-history case clears values left by an
                     ' earlier display. Afterwards the counter must read zero, both step buttons
                     ' must be disabled, and exactly one message must be raised.
                     ShowCode(frm, "P1")
                     ShowCode(frm, "NONE")
                     Assert.Equal("", Txt(frm, "lblLogFl"))
                     Assert.Equal("", Txt(frm, "lblInpman"))
                     Assert.Equal("  0 /   0", Txt(frm, "lblCounter"))
                     Assert.False(Enabled(frm, "btnPrev") OrElse Enabled(frm, "btnAfter"))
                 End Sub)
        Assert.Equal({"変更履歴はありませんでした"}, Messages.ToArray)
    End Sub
#End Region

#Region "データ取得"
    <Fact>
    Public Sub GetData_MainOldestFirstAndSubByCounter()
        Dim ds As New DataSet
        ds.Tables.Add("Old")
        ' Arguments go in an array because the DataSet and error text are ByRef; the test reads
        ' the result back from args(1). A table already in the passed DataSet must not survive the
        ' call.
        Dim args() As Object = {"P1", ds, ""}
        Assert.Equal(0, InvokeModule(m_asm, "MDL_MR52_001", "GetData", args))
        ds = CType(args(1), DataSet)
        Assert.Null(ds.Tables("Old"))
        Assert.Equal("Main", ds.Tables(0).TableName)
        Dim dtMain As DataTable = ds.Tables("Main")
        ' Main lists P1 oldest first (new, change, change), with the operator name and the
        ' item-kind name joined in.
        Assert.Equal({0, 1, 1}, dtMain.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("LOG_FL"))).ToArray)
        Assert.Equal("入力者一", dtMain.Rows(0)("INP_NM").ToString)
        Assert.Equal("販売", dtMain.Rows(0)("HIN_SYU_RM").ToString)
        '変更ごとに NEW_CNTER の変更後が1行 (後の変更の変更前、最後は現在の商品マスタ)
        For Each dr As DataRow In dtMain.Select("LOG_FL = 1")
            Dim drSub() As DataRow = ds.Tables("Sub").Select("CNTER = " & CInt(dr("NEW_CNTER")))
            Assert.Single(drSub)
        Next
        Assert.Equal("品名B", ds.Tables("Sub").Select("CNTER = 3")(0)("HIN_NM").ToString)
        Assert.Equal("入力者三", ds.Tables("Sub").Select("CNTER = 3")(0)("INP_NM").ToString)
    End Sub

    <Fact>
    Public Sub GetData_NoRowsGivesEmptyMain()
        ' A code with no history is not an error. GetData returns 0 with an empty first table, and
        ' showing the message is left to the screen, as Job8 shows.
        Dim args() As Object = {"NONE", New DataSet, ""}
        Assert.Equal(0, InvokeModule(m_asm, "MDL_MR52_001", "GetData", args))
        Assert.Equal(0, CType(args(1), DataSet).Tables(0).Rows.Count)
    End Sub
#End Region

End Class
