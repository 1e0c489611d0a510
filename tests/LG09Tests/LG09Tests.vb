'------------------------------------------------------------------------------------------------------------
' LG09 商品交換リスト のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード L9 の行だけを使う。画面はテスト用の STA スレッドで動かす (TestUi)。
'------------------------------------------------------------------------------------------------------------
Imports System.IO
Imports ClosedXML.Excel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a new instance, so the constructor rebuilds company L9's rows and a fresh work
''' folder every time, and Dispose removes them again. The assembly attribute above turns off
''' parallel runs; the tests share the database rows and global settings such as gstrInpMan and
''' gunyKNSK_INIT_JIGYOU.
''' </summary>
Public Class LG09Tests
    Implements IDisposable

    ''' <summary>
    ''' The literal 'L9' is also written directly into every seed SQL string and query below, so
    ''' changing this constant alone would not move the seed data.
    ''' </summary>
    Private Const C_KAI As String = "L9"
    ''' <summary>
    ''' Passed to CleanKaisya both before seeding and on Dispose. C13_KENGEN and C14_ACTIVE_PG are
    ''' listed because the launch tests write permission and handle rows into them.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"D09_TANPIN_KOKAN", "D08_JYU_SYUKKA", "D06_JYU_HD", "D07_JYU_BD", "M32_TOKSK", "M50_SOUKO",
                                                       "M20_JIGYOUSYO", "M52_HIN", "C13_KENGEN", "C14_ACTIVE_PG", "C16_OPELOG"}
    ''' <summary>
    ''' Used by GetRows to reach the modules MDL_LG09_Main and MDL_LG09_001 by reflection.
    ''' </summary>
    Private Shared ReadOnly m_asm As Assembly = GetType(FRM_LG09_001).Assembly
    ''' <summary>
    ''' A Guid in "N" format (32 hex digits, no hyphens) makes the folder unique per instance, so a
    ''' book left by one test can never satisfy another test's assertions.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "LG09Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    ''' <summary>
    ''' 出荷 501 (受注 90001・本社・A現場・発電機) : 12/05 と 12/10 に交換　出荷 503 (受注 90001 の2行目・投光器) : 11/20 に交換
    ''' 出荷 502 (受注 90002・支店・B工事・投光器) : 12/07 に交換。受注明細 9001-1 には行種別 1 の行もある (交換を重ねて出さない)
    ''' </summary>
    Public Sub New()
        InitProgram("LG09", C_KAI)
        gstrPgNm = "商品交換リスト"
        ' Tests that expect every office in the list depend on this value. The login-office test
        ' switches it to LoginJigyou, and the next constructor resets it even if an assertion
        ' throws first.
        gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.Nashi
        Directory.CreateDirectory(m_strWork)
        ' The F10/F11 tests read 商品交換リスト.xlsx back from m_strWork, so output is expected to land
        ' in this folder.
        gstrMyTmpDirNm = m_strWork
        ' Cleaning before seeding keeps rows left by an interrupted earlier run from mixing with
        ' the seed below.
        CleanKaisya(C_KAI, m_strTables)
        Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, JIGYOU_RM) VALUES ('L9', 'J1', N'本社', N'本社'), ('L9', 'J2', N'支店', N'支店')")
        Exec("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('L9', 'S1', N'本社倉庫'), ('L9', 'S2', N'第二倉庫'), ('L9', 'S3', N'西倉庫')")
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SIYO_KBN) VALUES ('L9', 'K1', N'A商事', N'A商', 1), ('L9', 'K2', N'B建設', N'B建', 1)")
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM) VALUES ('L9', 'H001', N'発電機', N'発電機'), ('L9', 'H002', N'投光器', N'投光器')")
        ' JYU_NO is stored right-aligned to 9 characters with four leading spaces, the same form
        ' the order-number test expects after validation pads "90002".
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, JIGYOU_CD, TOKSK_CD, GENBA_NM1) VALUES " &
             "('L9', 9001, '    90001', 'J1', 'K1', N'A現場'), ('L9', 9002, '    90002', 'J2', 'K2', N'B工事')")
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, LINE_NO) VALUES " &
             "('L9', 9001, 1, 0, 1), ('L9', 9001, 1, 1, 1), ('L9', 9001, 2, 0, 2), ('L9', 9002, 1, 0, 1), ('L9', 9002, 2, 0, 2)")
        ' Shipment 504 gets no exchanges here, so it stays out of every list until the page-break
        ' tests add 32 or 40 exchanges to it.
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, JYU_NO, TOKSK_CD, HIN_CD, HIN_NM1, HAIT_YMD) VALUES " &
             "('L9', 501, 9001, 1, '    90001', 'K1', 'H001', N'発電機', '20261201'), ('L9', 502, 9002, 1, '    90002', 'K2', 'H002', N'投光器', '20261202'), " &
             "('L9', 503, 9001, 2, '    90001', 'K1', 'H002', N'投光器', '20261102'), ('L9', 504, 9002, 2, '    90002', 'K2', 'H001', N'発電機', '20261203')")
        ' Gives shipment 501 two exchanges: A-1 to A-2 on 12/05 and A-2 to A-3 on 12/10. The 12/10
        ' date sits on the upper edge of the range in the GetData test.
        AddKokan(501, 1, "20261205", "A-1", "A-2", "異音")
        AddKokan(501, 2, "20261210", "A-2", "A-3", "再交換")
        AddKokan(502, 1, "20261207", "B-1", "B-2", "")
        ' Shipment 503's only exchange falls in November, so it appears only when the range starts
        ' at 20261101.
        AddKokan(503, 1, "20261120", "C-1", "C-2", "")
    End Sub

    ''' <summary>
    ''' Cleans the L9 rows first. A failure while deleting the work folder is swallowed so it cannot
    ''' fail a test that has already passed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
        Try
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>交換 (交換前の出庫倉庫 S1、入庫倉庫 S2、交換後の出庫倉庫 S3)</summary>
    Private Shared Sub AddKokan(ByVal intSyukka As Integer, ByVal intLine As Integer, ByVal strYmd As String, ByVal strMae As String, ByVal strAto As String, ByVal strMemo As String)
        ' Every exchange uses item H001, before-date 20261201 and warehouses S1/S2/S3, whatever
        ' the shipment's own item. That is why detail rows show 2026/12/01, H001 twice, 本社倉庫, 第二倉庫
        ' and 西倉庫. The memo is written as an N'' Unicode literal.
        Exec("INSERT INTO D09_TANPIN_KOKAN (KAISYA_CD, SYUKKA_DATA_NO, LINE_NO, KOKAN_YMD_MAE, KOKAN_YMD_ATO, HIN_CD, HIN_CD_MAE, KIKAKU_MAE, HIN_CD_ATO, KIKAKU_ATO, " &
             "SOUKO_CD_MAE_SYUKKO, SOUKO_CD_MAE_NYUKO, SOUKO_CD_ATO_SYUKKO, MEMO) VALUES ('L9', " & intSyukka & ", " & intLine & ", '20261201', '" & strYmd & "', " &
             "'H001', 'H001', '" & strMae & "', 'H001', '" & strAto & "', 'S1', 'S2', 'S3', N'" & strMemo & "')")
    End Sub

    ''' <summary>画面を作って表示し、body を動かす</summary>
    Private Shared Sub WithList(ByVal body As Action(Of FRM_LG09_001))
        ' The form is shown and DoEvents pumps queued messages before body runs, so Load and Shown
        ' work is done first. The Using block disposes the form even when an assertion inside body
        ' throws.
        RunUi(Sub()
                  Using frm As New FRM_LG09_001
                      frm.Show()
                      Application.DoEvents()
                      body(frm)
                  End Using
              End Sub)
    End Sub

    Private Shared Function Sheet(ByVal frm As FRM_LG09_001) As FarPoint.Win.Spread.SheetView
        ' Reads the private sheet field through Fld, since the form does not expose it.
        Return DirectCast(Fld(frm, "spdBody_Sheet1"), FarPoint.Win.Spread.SheetView)
    End Function

    ''' <summary>12月の交換で集計する</summary>
    Private Shared Sub Search(ByVal frm As FRM_LG09_001, Optional ByVal strFr As String = "20261201", Optional ByVal strTo As String = "20261231")
        ' Writes the date boxes and then calls the click handler directly. The default range is
        ' all of December 2026, which keeps shipment 503's 11/20 exchange out.
        DirectCast(Fld(frm, "txtKokanYmdFr"), Control).Text = strFr
        DirectCast(Fld(frm, "txtKokanYmdTo"), Control).Text = strTo
        Invoke(frm, "btnSearch_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>一覧の行を "出荷No:受注No/交換後規格" で並べる (出荷の行は [出荷No])</summary>
    Private Shared Function Rows(ByVal frm As FRM_LG09_001) As String
        Dim sh As FarPoint.Win.Spread.SheetView = Sheet(frm)
        ' A non-empty column 1 (the order number) marks a shipment row, rendered as "[no]".
        ' Exchange rows have it blank and render as "shipment:column 10", the after-spec. The
        ' default search therefore gives "[501],501:A-2,501:A-3,[502],502:B-2".
        Return String.Join(",", Enumerable.Range(0, sh.RowCount).Select(
                           Function(r) If(sh.Cells(r, 1).Text <> "", "[" & sh.Cells(r, 0).Text & "]", sh.Cells(r, 0).Text & ":" & sh.Cells(r, 10).Text)))
    End Function

    ''' <summary>検索条件を初期化して値を入れ、GetData の交換を "出荷No-行No" で返す</summary>
    Private Shared Function GetRows(ParamArray kv() As String) As String
        ' m_Joken is a shared structure, so GetValue returns a boxed copy. Initialize and each
        ' SetValue act on that box, and the box must be written back through fiJoken.SetValue or
        ' GetData would see the old conditions.
        Dim fiJoken As FieldInfo = m_asm.GetType("MiteRio.MDL_LG09_Main").GetField("m_Joken", C_FLAGS)
        Dim objJoken As ValueType = DirectCast(fiJoken.GetValue(Nothing), ValueType)
        objJoken.GetType.GetMethod("Initialize").Invoke(objJoken, Nothing)
        ' kv holds name/value pairs. An odd count would index past the end at kv(i + 1).
        For i As Integer = 0 To kv.Length - 1 Step 2
            objJoken.GetType.GetField(kv(i)).SetValue(objJoken, kv(i + 1))
        Next
        fiJoken.SetValue(Nothing, objJoken)
        ' GetData fills slot 0 with its DataSet through the array. The test requires a return
        ' value of 0 even for the lone-quote condition.
        Dim args() As Object = {Nothing, ""}
        Assert.Equal(0, CInt(InvokeModule(m_asm, "MDL_LG09_001", "GetData", args)))
        Dim ds As DataSet = DirectCast(args(0), DataSet)
        ' The syukkaDataCount table must have one row per distinct shipment in kokan. The
        ' unfiltered case has shipments 501, 503 and 502, so 3 rows.
        Assert.Equal(ds.Tables("kokan").Rows.Cast(Of DataRow).Select(Function(dr) dr("SYUKKA_DATA_NO")).Distinct.Count, ds.Tables("syukkaDataCount").Rows.Count)
        ' Each exchange becomes "shipment-before spec", e.g. "501-A-1". Row order is kept as
        ' GetData returned it.
        Return String.Join(",", ds.Tables("kokan").Rows.Cast(Of DataRow).Select(Function(dr) dr("SYUKKA_DATA_NO").ToString & "-" & dr("KIKAKU_MAE").ToString))
    End Function

    Private Shared Function IniVal(ByVal strKey As String) As String
        Dim strVal As String = ""
        ' Reads from the program's ini file under the FRM_LG09_001 section. A missing key leaves
        ' the empty default.
        Com05_IniGet(gstrMyPgIniFullPath, "FRM_LG09_001", strKey, strVal)
        Return strVal
    End Function
#End Region

#Region "集計・条件"
    <Fact>
    Public Sub 集計すると出荷の行の下に交換の行が並ぶ()
        WithList(Sub(frm)
                     ' Column 5 (site name) of a shipment row is expected to be Lavender. The
                     ' second row checks columns 3 to 12 of the first exchange: before-date, out
                     ' warehouse, item, before spec, exchange date, in warehouse, item, after
                     ' spec, after out warehouse and memo.
                     Search(frm)
                     Assert.Empty(Messages)
                     Assert.Equal("[501],501:A-2,501:A-3,[502],502:B-2", Rows(frm))
                     Dim sh As FarPoint.Win.Spread.SheetView = Sheet(frm)
                     Assert.Equal({"    90001", "K1", "A商", "A現場", "発電機", "2026/12/01"},
                                  {sh.Cells(0, 1).Text, sh.Cells(0, 2).Text, sh.Cells(0, 3).Text, sh.Cells(0, 5).Text, sh.Cells(0, 9).Text, sh.Cells(0, 12).Text})
                     Assert.Equal(Color.Lavender, sh.Cells(0, 5).BackColor)
                     Assert.Equal({"2026/12/01", "本社倉庫", "H001", "A-1", "2026/12/05", "第二倉庫", "H001", "A-2", "西倉庫", "異音"},
                                  Enumerable.Range(3, 10).Select(Function(c) sh.Cells(1, c).Text).ToArray)
                 End Sub)
    End Sub

    <Fact>
    Public Sub GetDataは条件ごとに絞る()
        ' With no conditions, 503 comes before 502. The order follows order 90001 before 90002
        ' rather than shipment number.
        Assert.Equal("501-A-1,501-A-2,503-C-1,502-B-1", GetRows())
        ' The range 1206 to 1210 keeps 501's 12/10 exchange and 502's 12/07 exchange but drops
        ' 501's 12/05 exchange, so the upper day is inclusive.
        Assert.Equal("501-A-2,502-B-1", GetRows("kokanYmdFr", "20261206", "kokanYmdTo", "20261210"))
        Assert.Equal("502-B-1", GetRows("JigyouCd", "J2"))
        ' "90002 " with a trailing space still finds the stored '    90002'.
        Assert.Equal("502-B-1", GetRows("JyuNo", "90002 "))
        Assert.Equal("501-A-1,501-A-2,503-C-1", GetRows("TokskCd", "K1"))
        Assert.Equal("503-C-1,502-B-1", GetRows("HinCd", "H002"))
        ' GenbaNm_Like matches part of a name: "工事" finds B工事 only.
        Assert.Equal("502-B-1", GetRows("GenbaNm_Like", "工事"))
        ' A lone quote must give no rows rather than an error; GetRows has already asserted a
        ' return of 0.
        Assert.Equal("", GetRows("GenbaNm_Like", "'"))
    End Sub

    <Fact>
    Public Sub 画面の条件で絞り事業所はログイン事業所が既定になる()
        gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou
        gstrInpJigyou = "J2"
        WithList(Sub(frm)
                     ' Tag holds the office code, so the combo starts on the login office J2 and
                     ' the first search shows only 502.
                     Assert.Equal("J2", CStr(DirectCast(Fld(frm, "cboJigyou"), Ctl_GcColorCombo).SelectedItem.Tag))
                     Search(frm)
                     Assert.Equal("[502],502:B-2", Rows(frm))
                     ' Index 0 lifts the office limit, as the next result includes J1's shipment
                     ' 501 again.
                     DirectCast(Fld(frm, "cboJigyou"), Ctl_GcColorCombo).SelectedIndex = 0
                     DirectCast(Fld(frm, "txtTokskCd"), Control).Text = "K1"
                     DirectCast(Fld(frm, "txtGenbaNm"), Control).Text = "A現"
                     ' Starting at 20261101 brings in 503's 11/20 exchange. Customer K1 and site
                     ' "A現" leave out 502.
                     Search(frm, "20261101")
                     Assert.Equal("[501],501:A-2,501:A-3,[503],503:C-2", Rows(frm))
                     ' The item condition H002 matches shipment 503's own item 投光器, even though
                     ' every exchange row is H001, so it filters on the shipment.
                     DirectCast(Fld(frm, "txtHinCd"), Control).Text = "H002"
                     Search(frm, "20261101")
                     Assert.Equal("[503],503:C-2", Rows(frm))
                 End Sub)
        gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.Nashi
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub 受注Noは参照で選べ9桁に右寄せされる()
        ' Runs when the lookup dialog opens: types 90002 into its first text box and clicks the
        ' first button whose caption starts with 選択, searching nested containers.
        OnDialog = Sub(dlg)
                       dlg.Controls.OfType(Of TextBox).First.Text = "90002"
                       AllControls(dlg).OfType(Of Button).First(Function(b) b.Text.StartsWith("選択")).PerformClick()
                   End Sub
        WithList(Sub(frm)
                     Dim txt As Ctl_GcColorText = DirectCast(Fld(frm, "txtJyuNo"), Ctl_GcColorText)
                     ' F4 opens the lookup. The chosen value stays unpadded until Validated pads
                     ' it to 9 characters ("    90002").
                     Invoke(frm, "txtJyuNo_KeyDown", txt, New KeyEventArgs(Keys.F4))
                     Assert.Equal("90002", txt.Text)
                     Invoke(frm, "txtJyuNo_Validated", txt, EventArgs.Empty)
                     Assert.Equal("    90002", txt.Text)
                     Search(frm)
                     Assert.Equal("[502],502:B-2", Rows(frm))
                 End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub 交換日の範囲が逆なら集計しない()
        WithList(Sub(frm)
                     ' A reversed range must leave the grid hidden and record exactly one message.
                     Search(frm, "20261231", "20261201")
                     Assert.False(DirectCast(Fld(frm, "spdBody"), Control).Visible)
                 End Sub)
        Assert.Equal({"交換日の範囲指定が不正です"}, Messages)
    End Sub
#End Region

#Region "交換入力の起動"
    ''' <summary>交換入力の代わりのスクリプトを置く (引数をファイルに書く)</summary>
    Private Function FakeD09() As String
        ' Replaces the exchange-entry program with a /bin/sh script named FkHb_D09.exe that writes
        ' its arguments to args.txt. chmod makes it executable, and gstrExeDirNm points the form
        ' at this folder.
        Dim strExe As String = Path.Combine(m_strWork, "FkHb_D09.exe")
        File.WriteAllText(strExe, "#!/bin/sh" & vbLf & "echo ""$@"" > """ & Path.Combine(m_strWork, "args.txt") & """" & vbLf)
        Process.Start("chmod", "+x """ & strExe & """").WaitForExit()
        gstrExeDirNm = m_strWork
        Return Path.Combine(m_strWork, "args.txt")
    End Function

    ''' <summary>行をダブルクリックする。起動した交換入力の代わりに、引数が書かれたら C14_ACTIVE_PG にハンドルを書く</summary>
    Private Shared Sub DoubleClick(ByVal frm As FRM_LG09_001, ByVal intRow As Integer, ByVal strArgs As String)
        ' Stands in for the launched program. It polls every 100 ms, at most 40 times (about 4 s),
        ' for the argument file, then sets HWND = 1 on the D09 row of C14_ACTIVE_PG.
        Dim th As New Threading.Thread(Sub()
                                           For i As Integer = 1 To 40
                                               Threading.Thread.Sleep(100)
                                               If File.Exists(strArgs) Then
                                                   Exec("UPDATE C14_ACTIVE_PG SET HWND = 1 WHERE KAISYA_CD = 'L9' AND PG_ID = 'D09'")
                                                   Exit For
                                               End If
                                           Next
                                       End Sub)
        th.Start()
        ' The CellClickEventArgs arguments are row intRow, column 3, and the two booleans false
        ' (not a column or row header click). Join keeps the poller's UPDATE ahead of the caller's
        ' assertions.
        Invoke(frm, "spdBody_CellDoubleClick", Nothing, New FarPoint.Win.Spread.CellClickEventArgs(Nothing, intRow, 3, 0, 0, MouseButtons.Left, False, False))
        th.Join()
    End Sub

    <Fact>
    Public Sub ダブルクリックで交換入力を出荷Noを付けて起動し登録を待つ()
        Dim strArgs As String = FakeD09()
        WithList(Sub(frm)
                     Search(frm)
                     Dim sw As Stopwatch = Stopwatch.StartNew
                     ' Row 4 of the December list is 502:B-2, an exchange row, so the arguments
                     ' end with shipment 502. The elapsed time must stay under 4500 ms, just above
                     ' the poller's 4 s limit.
                     DoubleClick(frm, 4, strArgs)
                     Assert.True(sw.ElapsedMilliseconds < 4500, sw.ElapsedMilliseconds.ToString)
                 End Sub)
        ' Arguments are company, operator 9999, the program and terminal, 0, 即時修正 and the shipment
        ' number, separated by spaces.
        Assert.Equal("L9 9999 TEST_LG09 テスト端末 0 即時修正 502", File.ReadAllText(strArgs).Trim)
        Assert.Equal("1", Scalar("SELECT HWND FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'L9' AND PG_ID = 'D09'"))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub 交換入力の権限が無ければ起動せず照会のみなら起動する()
        Dim strArgs As String = FakeD09()
        gstrInpMan = "T01"
        ' KYOKA_KBN 0 for operator T01 on D09: the first double-click must start nothing.
        Exec("INSERT INTO C13_KENGEN (KAISYA_CD, TAN_CD, PG_ID, KYOKA_KBN) VALUES ('L9', 'T01', 'D09', 0)")
        WithList(Sub(frm)
                     Search(frm)
                     Invoke(frm, "spdBody_CellDoubleClick", Nothing, New FarPoint.Win.Spread.CellClickEventArgs(Nothing, 0, 3, 0, 0, MouseButtons.Left, False, False))
                 End Sub)
        ' The half-second wait gives a wrongly launched script time to write its file before
        ' absence is asserted.
        Threading.Thread.Sleep(500)
        Assert.False(File.Exists(strArgs))
        Assert.Null(Scalar("SELECT HWND FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'L9' AND PG_ID = 'D09'"))

        ' KYOKA_KBN 2 lets the launch go ahead. Row 0 is shipment 501's row, and the arguments now
        ' carry T01.
        Exec("UPDATE C13_KENGEN SET KYOKA_KBN = 2 WHERE KAISYA_CD = 'L9' AND TAN_CD = 'T01'")
        WithList(Sub(frm)
                     Search(frm)
                     DoubleClick(frm, 0, strArgs)
                 End Sub)
        Assert.Equal("L9 T01 TEST_LG09 テスト端末 0 即時修正 501", File.ReadAllText(strArgs).Trim)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub 見出しのダブルクリックでは交換入力を起動しない()
        Dim strArgs As String = FakeD09()
        WithList(Sub(frm)
                     Search(frm)
                     ' The first boolean marks the click as a column-header click, which must not
                     ' launch anything nor create any C14_ACTIVE_PG row for D09.
                     Invoke(frm, "spdBody_CellDoubleClick", Nothing, New FarPoint.Win.Spread.CellClickEventArgs(Nothing, 0, 3, 0, 0, MouseButtons.Left, True, False))
                 End Sub)
        Threading.Thread.Sleep(500)
        Assert.False(File.Exists(strArgs))
        Assert.Null(Scalar("SELECT PG_ID FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'L9' AND PG_ID = 'D09'"))
    End Sub
#End Region

#Region "印刷・Excel"
    ''' <summary>ブックの1枚目のシート</summary>
    Private Shared Function BookSheet(ByVal strPath As String) As IXLWorksheet
        ' Opens the saved book and returns its first worksheet.
        Return New XLWorkbook(strPath).Worksheet(1)
    End Function

    <Fact>
    Public Sub F10はプレビューから交換リストのブックを書く()
        ' Presses print in the preview dialog. With no printer, output goes to the book, and one
        ' message records that.
        OnDialog = Sub(dlg) Invoke(dlg, "btnPrint_Click", Nothing, EventArgs.Empty)
        WithList(Sub(frm)
                     DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = True
                     Search(frm)
                     Invoke(frm, "SubF10Syori")
                 End Sub)
        Dim ws As IXLWorksheet = BookSheet(Path.Combine(m_strWork, "商品交換リスト.xlsx"))
        Assert.Equal("商品交換リスト", ws.Name)
        Assert.Equal("L9", ws.Cell("B2").GetString)
        ' B2 holds the company code and B3 starts with the exchange-date range.
        Assert.StartsWith("交換日:2026/12/01～2026/12/31", ws.Cell("B3").GetString)
        '出荷の行 (9行目) と交換の行
        Assert.Equal({"90001", "K1", "A商", "A現場", "発電機", "2026/12/01"},
                     {ws.Cell("B9").GetString.Trim, ws.Cell("C9").GetString, ws.Cell("D9").GetString, ws.Cell("F9").GetString, ws.Cell("J9").GetString, ws.Cell("M9").GetString})
        ' Sheet columns 4 to 13 of row 10 equal grid columns 3 to 12 of grid row 1.
        Assert.Equal({"2026/12/01", "本社倉庫", "H001", "A-1", "2026/12/05", "第二倉庫", "H001", "A-2", "西倉庫", "異音"},
                     Enumerable.Range(4, 10).Select(Function(c) ws.Cell(10, c).GetString).ToArray)
        ' K13 is grid row 4 column 10 (502's after spec), and row 14 is empty because the five
        ' list rows fill rows 9 to 13.
        Assert.Equal("B-2", ws.Cell("K13").GetString)
        Assert.Equal("", ws.Cell("B14").GetString)
        Assert.Single(Messages)     'プリンタが無いのでファイルに出力した知らせ
    End Sub

    <Fact>
    Public Sub 印刷は38行で改ページする()
        For i As Integer = 1 To 40
            ' Forty exchanges on 504 dated 12/15 bring it into the December list.
            AddKokan(504, i, "20261215", "D-" & i, "E-" & i, "M" & i)
        Next
        WithList(Sub(frm)
                     DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                     Search(frm)
                     ' 501 has 3 rows, 502 has 2 and 504 has 1 + 40 = 41, giving 46 grid rows.
                     Assert.Equal(3 * 2 + 43 - 3, Sheet(frm).RowCount)
                     Invoke(frm, "SubF10Syori")
                 End Sub)
        Dim ws As IXLWorksheet = BookSheet(Path.Combine(m_strWork, "商品交換リスト.xlsx"))
        '1ページ目: 501 (3行)・502 (2行)・504 の出荷と交換 1～32 (33行) で 38 行
        Assert.Equal("M32", ws.Cell(9 + 37, 13).GetString)
        ' Each page takes 47 rows: the heading sits at offset 2, column titles at offset 8, and 38
        ' data rows at offsets 9 to 46. Page 1's last data row (46) is exchange 32 because 6 rows
        ' precede 504's exchanges.
        Assert.Contains(47, ws.PageSetup.RowBreaks)
        '2ページ目: 見出しを付け、9行目から交換 33～40
        Assert.Equal("L9", ws.Cell(47 + 2, 2).GetString)
        Assert.Equal("交換メモ", ws.Cell(47 + 8, 13).GetString)
        ' Page 2 starts at row 48, so its data begins at row 56 with exchange 33. M40 lands at 63
        ' and row 64 is empty.
        Assert.Equal("M33", ws.Cell(47 + 9, 13).GetString)
        Assert.Equal("M40", ws.Cell(47 + 16, 13).GetString)
        Assert.Equal("", ws.Cell(47 + 17, 13).GetString)
        Assert.Contains("印刷できるプリンタが無いため", Messages.Single)
    End Sub

    <Fact>
    Public Sub 改ページ後に始まる出荷の行は新しいページの先頭で結合し色を付ける()
        '1ページ目: 501 (3行)・502 (2行)・504 の出荷と交換 1～32 (33行) で 38 行、出荷 505 は2ページ目から
        For i As Integer = 1 To 32
            ' 6 + 32 = 38 fills page 1 exactly, so shipment 505's row must open page 2.
            AddKokan(504, i, "20261215", "D-" & i, "E-" & i, "M" & i)
        Next
        Exec("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, GYO_SYU_FL, LINE_NO) VALUES ('L9', 9002, 3, 0, 3)")
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, JDATA_NO, JMEI_SEQ, JYU_NO, TOKSK_CD, HIN_CD, HIN_NM1, HAIT_YMD) VALUES " &
             "('L9', 505, 9002, 3, '    90002', 'K2', 'H002', N'投光器', '20261204')")
        AddKokan(505, 1, "20261220", "F-1", "F-2", "")
        AddKokan(505, 2, "20261222", "F-2", "F-3", "")
        WithList(Sub(frm)
                     DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                     Search(frm)
                     Invoke(frm, "SubF10Syori")
                 End Sub)
        Dim ws As IXLWorksheet = BookSheet(Path.Combine(m_strWork, "商品交換リスト.xlsx"))
        Assert.Equal("M32", ws.Cell(9 + 37, 13).GetString)
        '2ページ目の9行目が出荷 505 の行
        Assert.Equal("投光器", ws.Cell(47 + 9, 10).GetString)
        ' On a new page the shipment row at row 56 has its site cell merged across columns F to I
        ' (6 to 9), and column B filled Gainsboro. Row 57 holds 505's first exchange with after
        ' spec F-2 in column K.
        Assert.True(ws.Cell(47 + 9, 6).IsMerged())
        Dim rgMerged As IXLRange = ws.Cell(47 + 9, 6).MergedRange()
        Assert.Equal({6, 9}, {rgMerged.RangeAddress.FirstAddress.ColumnNumber, rgMerged.RangeAddress.LastAddress.ColumnNumber})
        Assert.Equal(Color.Gainsboro.ToArgb, ws.Cell(47 + 9, 2).Style.Fill.BackgroundColor.Color.ToArgb)
        Assert.Equal("F-2", ws.Cell(47 + 10, 11).GetString)
    End Sub

    <Fact>
    Public Sub F11は保存先を選んでブックを書く()
        ' Clicks the save dialog's button whose caption contains "Save".
        OnDialog = Sub(dlg) AllControls(dlg).OfType(Of Button).First(Function(b) b.Text.Contains("Save")).PerformClick()
        WithList(Sub(frm)
                     ' An empty grid must make F11 refuse with a message. Messages is cleared so
                     ' the second F11 call starts from an empty record.
                     Sheet(frm).RowCount = 0
                     Invoke(frm, "SubF11Syori")
                     Assert.Equal({"出力するデータがありません"}, Messages)
                     Messages.Clear()
                     Search(frm)
                     Invoke(frm, "SubF11Syori")
                 End Sub)
        Dim ws As IXLWorksheet = BookSheet(Path.Combine(m_strWork, "商品交換リスト.xlsx"))
        Assert.Equal("A現場", ws.Cell("F9").GetString)
        ' F9 is the site of shipment 501 and L10 the after-exchange out warehouse of its first
        ' exchange.
        Assert.Equal("西倉庫", ws.Cell("L10").GetString)
    End Sub

    Private Shared Iterator Function AllControls(ByVal ctl As Control) As IEnumerable(Of Control)
        ' Walks the tree depth-first, each parent before its children, so buttons inside panels
        ' are found as well.
        For Each c As Control In ctl.Controls
            Yield c
            For Each c2 As Control In AllControls(c)
                Yield c2
            Next
        Next
    End Function

    <Fact>
    Public Sub 前回のプリンタが無ければ使用中のプリンタで印刷する()
        Dim strDef As String = ""
        Dim strPrinters() As String = FK04_GetPrinter(strDef)
        WithList(Sub(frm)
                     ' A stored name carrying " (リダイレクト 3)" must resolve to the plain last
                     ' printer. An unknown name must fall back to the default name FK04_GetPrinter
                     ' returned. The chosen name comes back in args(0).
                     Com05_IniSet(gstrMyPgIniFullPath, "FRM_LG09_001", "ZenkaiPrinterName", strPrinters.Last & " (リダイレクト 3)")
                     Dim args() As Object = {"", ""}
                     Assert.Equal(0, CInt(Invoke(frm, "CheckZenkaiPritner", args)))
                     Assert.Equal(strPrinters.Last, args(0))
                     Com05_IniSet(gstrMyPgIniFullPath, "FRM_LG09_001", "ZenkaiPrinterName", "無いプリンタ")
                     Assert.Equal(0, CInt(Invoke(frm, "CheckZenkaiPritner", args)))
                     Assert.Equal(strDef, args(0))
                 End Sub)
    End Sub

    <Fact>
    Public Sub 詳細設定のOKでプリンタを覚えて集計しキャンセルでは変えない()
        Dim strDef As String = ""
        Dim strLast As String = FK04_GetPrinter(strDef).Last
        Dim strShown As String = Nothing
        Com05_IniSet(gstrMyPgIniFullPath, "FRM_LG09_001", "ZenkaiPrinterName", strLast)
        WithList(Sub(frm)
                     ' Only the From date is set; with the seed's December exchanges the later
                     ' search still yields the 5-row list.
                     DirectCast(Fld(frm, "txtKokanYmdFr"), Control).Text = "20261201"
                     OnDialog = Sub(dlg)
                                    Dim cbo As Ctl_GcColorCombo = DirectCast(Fld(dlg, "cboPrinter"), Ctl_GcColorCombo)
                                    strShown = cbo.SelectedItem.Text
                                    cbo.SelectedIndex = 0
                                    ' Cancel must leave the saved printer unchanged and run no
                                    ' search, so the grid stays hidden.
                                    Invoke(dlg, "btnCancel_Click", Nothing, EventArgs.Empty)
                                End Sub
                     Invoke(frm, "btnSyosai_Click", Nothing, EventArgs.Empty)
                     Assert.Equal(strLast, strShown)
                     Assert.Equal(strLast, IniVal("ZenkaiPrinterName"))
                     Assert.False(DirectCast(Fld(frm, "spdBody"), Control).Visible)
                     OnDialog = Sub(dlg)
                                    ' OK with index 0 saves the first listed printer and triggers
                                    ' a search, giving 5 rows.
                                    DirectCast(Fld(dlg, "cboPrinter"), Ctl_GcColorCombo).SelectedIndex = 0
                                    Invoke(dlg, "btnOk_Click", Nothing, EventArgs.Empty)
                                End Sub
                     Invoke(frm, "btnSyosai_Click", Nothing, EventArgs.Empty)
                     Assert.Equal(FK04_GetPrinter(strDef).First, IniVal("ZenkaiPrinterName"))
                     Assert.Equal(5, Sheet(frm).RowCount)
                 End Sub)
        Assert.Empty(Messages)
    End Sub
#End Region

#Region "画面の設定"
    <Fact>
    Public Sub 閉じた時の大きさ位置とプレビューを次の起動で戻す()
        RunUi(Sub()
                  Using frm As New FRM_LG09_001
                      frm.Show()
                      frm.Bounds = New Rectangle(30, 40, 900, 600)
                      DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked = False
                      frm.Close()
                  End Using
                  ' Expected ini values: WindowState 0 (Normal), width 900, height 600, top 40,
                  ' left 30, Preview 0.
                  Assert.Equal({"0", "900", "600", "40", "30", "0"},
                               {IniVal("WindowState"), IniVal("GamenWidth"), IniVal("GamenHeight"), IniVal("GamenTop"), IniVal("GamenLeft"), IniVal("Preview")})
                  Using frm As New FRM_LG09_001
                      ' The next form restores its bounds and preview check in its constructor,
                      ' before it is shown.
                      Assert.Equal(New Rectangle(30, 40, 900, 600), frm.Bounds)
                      Assert.False(DirectCast(Fld(frm, "chkPreview"), CheckBox).Checked)
                  End Using
                  ' CInt(Maximized) is 2. A stored 2 must make the next form start maximized.
                  Com05_IniSet(gstrMyPgIniFullPath, "FRM_LG09_001", "WindowState", CStr(CInt(FormWindowState.Maximized)))
                  Using frm As New FRM_LG09_001
                      Assert.Equal(FormWindowState.Maximized, frm.WindowState)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub
#End Region

End Class
