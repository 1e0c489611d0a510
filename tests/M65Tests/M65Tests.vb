'------------------------------------------------------------------------------------------------------------
' M65 現場別商品単価登録 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード M6 の行だけを使う。画面はテスト用の STA スレッドで動かし、
'   出たメッセージボックスは文言を記録して閉じる。
'------------------------------------------------------------------------------------------------------------

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test starts from the rows seeded in the constructor and removes them in Dispose, because
''' xUnit builds a new instance of this class for every test method. The assembly attribute above
''' turns off parallel runs, and that matters because the tests share global settings such as
''' gstrInpMan and share the rows of one company.
''' </summary>
Public Class M65Tests
    Implements IDisposable

    ''' <summary>
    ''' Every seeded row belongs to this company code, and CleanKaisya clears only this code. The
    ''' SQL strings below write 'M6' literally, so changing this constant alone would leave the seed
    ''' and the queries on the old code.
    ''' </summary>
    Private Const C_KAI As String = "M6"
    ''' <summary>
    ''' The GUID suffix gives each test instance its own temporary folder. New creates it and
    ''' Dispose deletes it.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "M65Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    Public Sub New()
        InitProgram("M65", C_KAI)
        gstrAddParam = New String() {gstrTanmatuName}
        Directory.CreateDirectory(m_strWork)
        ' Points the global Excel folder at the templates directory beside the test binaries,
        ' which the output test needs.
        gstrXlsDirNm = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "templates")
        ' Cleaning before inserting means rows left behind by an aborted earlier run cannot make
        ' the inserts below fail on duplicate keys.
        Clean()
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SIYO_KBN) VALUES ('M6', 'T001', N'山田建設', N'山田', 1)")
        ' Both sites belong to customer T001. Site 000001 is the one every screen test opens, and
        ' site 000002 is the copy target.
        Exec("INSERT INTO M33_GENBA (KAISYA_CD, TOKSK_CD, GENBA_CD, GENBA_NM1, GENBA_NM2, GENBA_RM, SIYO_KBN) VALUES " &
             "('M6', 'T001', '000001', N'駅前現場', N'', N'駅前', 1), ('M6', 'T001', '000002', N'港現場', N'', N'港', 1)")
        Exec("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, SIYO_KBN) VALUES " &
             "('M6', 'H01', N'発電機', N'発電機', 1), ('M6', 'H02', N'投光器', N'投光器', 1), ('M6', 'H03', N'足場', N'足場', 1)")
        ' Site 000001 holds H01 and H02 at counter 1. Site 000002 holds only H02, with all-9
        ' prices and counter 4, so the copy tests can tell overwritten values from untouched ones.
        ' An update then moves a counter up by one, for example 1 to 2 for H01.
        Exec("INSERT INTO M65_GENBA_HIN_TNK (KAISYA_CD, TOKSK_CD, GENBA_CD, HIN_CD, URI_TNK_NUKI, URI_TNK_NUKI_RENT, URI_TNK_NUKI_HI, " &
             "URI_TNK_NUKI_TUKI, URI_TNK_NUKI_KIHON, URI_TNK_NUKI_HOSYO, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES " &
             "('M6', 'T001', '000001', 'H01', 100, 200, 30, 600, 50, 10, '2024/01/01 00:00:00', '2024/01/01 00:00:00', '9999', 1), " &
             "('M6', 'T001', '000001', 'H02', 110, 210, 31, 610, 51, 11, '2024/01/01 00:00:00', '2024/01/01 00:00:00', '9999', 1), " &
             "('M6', 'T001', '000002', 'H02', 999, 999, 99, 999, 99, 9, '2024/01/01 00:00:00', '2024/01/01 00:00:00', '9999', 4)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        ' Errors from deleting the work folder are swallowed, so a file that is still open does
        ' not turn a finished test into a failure.
        Try
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub Clean()
        ' The cleared tables include the active-program table and the operation log C16_OPELOG, so
        ' the log count asserted in the first test starts from zero.
        CleanKaisya(C_KAI, "M65_GENBA_HIN_TNK", "M52_HIN", "M33_GENBA", "M32_TOKSK", "C14_ACTIVE_PG", "C16_OPELOG")
    End Sub

    ''' <summary>単価の1項目 (無ければ Nothing)</summary>
    Private Shared Function Tnk(ByVal strGenba As String, ByVal strHin As String, ByVal strCol As String) As String
        ' Builds the SQL by concatenation and returns the value as text. Decimal columns come back
        ' with four decimals, for example "150.0000", and counters come back as plain integers.
        ' The arguments are only ever fixed test values.
        Return Scalar("SELECT " & strCol & " FROM M65_GENBA_HIN_TNK WHERE KAISYA_CD = 'M6' AND TOKSK_CD = 'T001' AND GENBA_CD = '" & strGenba & "' AND HIN_CD = '" & strHin & "'")
    End Function
#End Region

#Region "画面の呼び出し"
    Private Shared Function Ctl(Of T)(ByVal obj As Object, ByVal strNm As String) As T
        ' Reads a non-public field of the form by name through Fld and casts it. A misspelt name
        ' or a wrong type shows up here as a failure.
        Return DirectCast(Fld(obj, strNm), T)
    End Function

    Private Shared Function Sheet(ByVal frm As FRM_M65_001) As FarPoint.Win.Spread.SheetView
        Return Ctl(Of FarPoint.Win.Spread.FpSpread)(frm, "spdMeisai").ActiveSheet
    End Function

    ''' <summary>裏の処理 (一覧表示・登録) が終わるまで待つ</summary>
    Private Shared Sub WaitWorker(ByVal frm As FRM_M65_001)
        ' Pumps messages every 20 ms for at most 20 seconds, so the background workers' completion
        ' work can run on this UI thread. The loop ends when both workers are idle and the form is
        ' enabled again, or when time runs out. A timeout does not fail the test by itself; the
        ' later asserts do.
        Dim dtEnd As Date = Now.AddSeconds(20)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop Until (Not Ctl(Of ComponentModel.BackgroundWorker)(frm, "bgWorkerKousin").IsBusy AndAlso
                    Not Ctl(Of ComponentModel.BackgroundWorker)(frm, "bgWorkerHyoji").IsBusy AndAlso frm.Enabled) OrElse Now > dtEnd
        ' One last DoEvents handles any messages posted during the final pass of the loop.
        Application.DoEvents()
    End Sub

    ''' <summary>画面を開き、得意先・現場を入れて単価入力へ進む</summary>
    Private Shared Function OpenSite(ByVal strGenba As String) As FRM_M65_001
        ' Show plus DoEvents lets the form load before the code boxes are filled. SubModeKakutei
        ' is private, so it is called by reflection and then followed by a wait for the list to
        ' load. An empty site code still returns the form, which the error test relies on.
        Dim frm As New FRM_M65_001
        frm.Show()
        Application.DoEvents()
        Ctl(Of Control)(frm, "txtTokskCd").Text = "T001"
        Ctl(Of Control)(frm, "txtGenbaCd").Text = strGenba
        Invoke(frm, "SubModeKakutei")
        WaitWorker(frm)
        Return frm
    End Function

    ''' <summary>行の単価を変えて変更フラグを立てる</summary>
    Private Shared Sub SetRow(ByVal frm As FRM_M65_001, ByVal intRow As Integer, ByVal strHin As String, ByVal decHanb As Decimal)
        With Sheet(frm)
            ' An empty product code leaves the existing row's product alone. Every row the tests
            ' expect to be registered gets its change flag set together with the price.
            If strHin <> "" Then .Cells(intRow, FRM_M65_001.enmCol.HinCd).Text = strHin
            .Cells(intRow, FRM_M65_001.enmCol.Hanb_InpTnk).Value = decHanb
            .Cells(intRow, FRM_M65_001.enmCol.HenkoFlg).Value = 1
        End With
    End Sub

    ''' <summary>コピー先現場コードの入力ボックスに答える</summary>
    Private Shared Sub AnswerCopyTarget(ByVal strGenba As String)
        ' The handler is installed before RunUi, so it is already in place when F9 opens the
        ' prompt. It fills the first TextBox it finds and confirms with OK.
        OnDialog = Sub(dlg As Form)
                       ' The search covers the dialog's direct children and one level below them,
                       ' and no deeper.
                       Dim txt As Control = dlg.Controls.Cast(Of Control).SelectMany(Function(c) If(c.HasChildren, c.Controls.Cast(Of Control), {c})).First(Function(c) TypeOf c Is TextBox)
                       txt.Text = strGenba
                       dlg.DialogResult = DialogResult.OK
                   End Sub
    End Sub

    ''' <summary>閉じる時の確認には「はい」で答える</summary>
    Private Shared Sub CloseForm(ByVal frm As FRM_M65_001)
        ' The close confirmation is answered Yes in advance, so Close does not block waiting for a
        ' user.
        AnswerYesNo = DialogResult.Yes
        frm.Close()
        frm.Dispose()
    End Sub
#End Region

    <Fact>
    Public Sub 一覧表示_変更_追加_削除を登録する()
        RunUi(Sub()
                  Dim frm As FRM_M65_001 = OpenSite("000001")
                  With Sheet(frm)
                      ' The list has three rows: H01, H02 and one blank input row. The blank row
                      ' shows -1 in its counter column because it has never been saved.
                      Assert.Equal(3, .RowCount)
                      Assert.Equal("H01", .Cells(0, FRM_M65_001.enmCol.HinCd).Text)
                      Assert.Equal("発電機", .Cells(0, FRM_M65_001.enmCol.HinNm).Text)
                      Assert.Equal("-1", .Cells(2, FRM_M65_001.enmCol.Cnter).Text)
                  End With
                  ' Row 0 gets a new price, row 1 is marked for deletion, and the blank row 2
                  ' becomes a new H03 row.
                  SetRow(frm, 0, "", 150D)
                  Sheet(frm).Cells(1, FRM_M65_001.enmCol.DelBtn).Value = True
                  Sheet(frm).Cells(1, FRM_M65_001.enmCol.HenkoFlg).Value = 1
                  SetRow(frm, 2, "H03", 300D)
                  Invoke(frm, "SpdAddRow")                 '最終行を埋めると空行が足される
                  Invoke(frm, "SubF5Syori")
                  WaitWorker(frm)
                  CloseForm(frm)
              End Sub)
        ' After F5, H01 is updated with its counter at 2, H02 is gone, and H03 is inserted. Each
        ' change of the three kinds writes one matching log entry, for a total of three.
        Assert.Equal("150.0000", Tnk("000001", "H01", "URI_TNK_NUKI"))
        Assert.Equal("2", Tnk("000001", "H01", "CNTER"))
        Assert.Null(Tnk("000001", "H02", "CNTER"))
        Assert.Equal("300.0000", Tnk("000001", "H03", "URI_TNK_NUKI"))
        Assert.Equal("3", Scalar("SELECT COUNT(*) FROM C16_OPELOG WHERE KAISYA_CD = 'M6' AND (SYORI LIKE N'追加：%' OR SYORI LIKE N'更新：%' OR SYORI LIKE N'削除：%')"))
    End Sub

    <Fact>
    Public Sub 更新_追加した行に入力者を書く()
        ' The global input-person code is set before the form opens. Both the updated row and the
        ' inserted row are expected to carry it.
        gstrInpMan = "M6OP"
        RunUi(Sub()
                  Dim frm As FRM_M65_001 = OpenSite("000001")
                  SetRow(frm, 0, "", 150D)
                  SetRow(frm, 2, "H03", 300D)
                  Invoke(frm, "SpdAddRow")
                  Invoke(frm, "SubF5Syori")
                  WaitWorker(frm)
                  CloseForm(frm)
              End Sub)
        Assert.Equal("M6OP", Tnk("000001", "H01", "INPMAN"))
        Assert.Equal("M6OP", Tnk("000001", "H03", "INPMAN"))
    End Sub

    <Fact>
    Public Sub 他で更新された行は登録しない()
        RunUi(Sub()
                  Dim frm As FRM_M65_001 = OpenSite("000001")
                  ' The screen has already loaded H02 at counter 1. Raising the counter to 5
                  ' behind its back stands in for an edit made from another terminal.
                  Exec("UPDATE M65_GENBA_HIN_TNK SET CNTER = 5 WHERE KAISYA_CD = 'M6' AND GENBA_CD = '000001' AND HIN_CD = 'H02'")
                  SetRow(frm, 0, "", 150D)
                  SetRow(frm, 1, "", 160D)
                  Invoke(frm, "SubF5Syori")
                  WaitWorker(frm)
                  CloseForm(frm)
              End Sub)
        Assert.Contains(Messages, Function(s) s.Contains("他の端末または他の処理から更新処理が行われています。"))
        ' The stale H02 row also blocks the H01 change: H01 keeps its old price and counter 1, so
        ' nothing from this registration is written.
        Assert.Equal("100.0000", Tnk("000001", "H01", "URI_TNK_NUKI"))
        Assert.Equal("1", Tnk("000001", "H01", "CNTER"))
    End Sub

    <Fact>
    Public Sub 別の現場へコピーする()
        ' Answers with the short code "2". The asserts show it resolves to site 000002, whose name
        ' appears in a message.
        AnswerCopyTarget("2")
        Dim strGenba As String = ""
        RunUi(Sub()
                  Dim frm As FRM_M65_001 = OpenSite("000001")
                  Invoke(frm, "SubF9Syori")
                  ' When SubF9Syori returns, the completion message has not appeared yet; it only
                  ' shows after WaitWorker, so the copy finishes in the background.
                  Assert.DoesNotContain("コピーしました", Messages)
                  WaitWorker(frm)
                  ' After the copy the screen still points at the source site.
                  strGenba = CStr(Fld(frm, "m_genbaCd"))
                  CloseForm(frm)
              End Sub)
        Assert.Contains(Messages, Function(s) s.Contains("港現場"))
        Assert.Contains("コピーしました", Messages)
        Assert.Equal("000001", strGenba)
        ' The source values are written to the target. H01 is inserted there, and the existing H02
        ' row is overwritten, with its counter moving from 4 to 5.
        Assert.Equal("100.0000", Tnk("000002", "H01", "URI_TNK_NUKI"))
        Assert.Equal("110.0000", Tnk("000002", "H02", "URI_TNK_NUKI"))
        Assert.Equal("5", Tnk("000002", "H02", "CNTER"))
    End Sub

    <Fact>
    Public Sub コピーで削除にした行はコピー先から消さない()
        AnswerCopyTarget("2")
        RunUi(Sub()
                  Dim frm As FRM_M65_001 = OpenSite("000001")
                  ' H02 is marked for deletion before copying. The copy then leaves H02 on both
                  ' sites as it was and copies only H01.
                  Sheet(frm).Cells(1, FRM_M65_001.enmCol.DelBtn).Value = True
                  Sheet(frm).Cells(1, FRM_M65_001.enmCol.HenkoFlg).Value = 1
                  Invoke(frm, "SubF9Syori")
                  WaitWorker(frm)
                  CloseForm(frm)
              End Sub)
        Assert.Contains("コピーしました", Messages)
        Assert.Equal("100.0000", Tnk("000001", "H01", "URI_TNK_NUKI"))
        Assert.Equal("100.0000", Tnk("000002", "H01", "URI_TNK_NUKI"))
        Assert.Equal("999.0000", Tnk("000002", "H02", "URI_TNK_NUKI"))
        Assert.Equal("110.0000", Tnk("000001", "H02", "URI_TNK_NUKI"))
    End Sub

    <Fact>
    Public Sub コピー先の読込に失敗したら元の現場のまま登録する()
        ' The test relies on this NULL to make reading the copy target fail.
        Exec("UPDATE M65_GENBA_HIN_TNK SET INPMAN = NULL WHERE KAISYA_CD = 'M6' AND GENBA_CD = '000002' AND HIN_CD = 'H02'")
        AnswerCopyTarget("2")
        Dim strGenba As String = ""
        RunUi(Sub()
                  Dim frm As FRM_M65_001 = OpenSite("000001")
                  Invoke(frm, "SubF9Syori")
                  WaitWorker(frm)
                  strGenba = CStr(Fld(frm, "m_genbaCd"))
                  SetRow(frm, 1, "", 160D)
                  Invoke(frm, "SubF5Syori")
                  WaitWorker(frm)
                  CloseForm(frm)
              End Sub)
        ' With the copy abandoned, the screen stays on site 000001, and the following F5 saves
        ' there. The target never receives an H01 row.
        Assert.DoesNotContain("コピーしました", Messages)
        Assert.Equal("000001", strGenba)
        Assert.Equal("160.0000", Tnk("000001", "H02", "URI_TNK_NUKI"))
        Assert.Null(Tnk("000002", "H01", "CNTER"))
    End Sub

    <Fact>
    Public Sub 現場なし_商品コード重複はエラー()
        RunUi(Sub()
                  Dim frm As FRM_M65_001 = OpenSite("")
                  ' With an empty site code the screen shows its message and goes no further. The
                  ' form is closed and a new one is opened for the second case.
                  Assert.Contains("現場を入力して下さい", Messages)
                  CloseForm(frm)
                  frm = OpenSite("000001")
                  ' Row 2 is the blank input row. SpdAddRow then supplies row 3, so H03 ends up
                  ' entered twice.
                  SetRow(frm, 2, "H03", 1D)
                  Invoke(frm, "SpdAddRow")
                  SetRow(frm, 3, "H03", 2D)
                  Invoke(frm, "SpdAddRow")
                  Invoke(frm, "SubF5Syori")
                  WaitWorker(frm)
                  CloseForm(frm)
              End Sub)
        Assert.Contains("商品ｺｰﾄﾞが重複しています", Messages)
        ' The duplicate check rejects the whole registration, so no H03 row reaches the table.
        Assert.Null(Tnk("000001", "H03", "CNTER"))
    End Sub

    <Fact>
    Public Sub データクラスの追加_更新_削除_読込()
        Dim strErr As String = ""
        ' Uses the data class directly on the main connection, without any form. The first insert
        ' returns 0, and repeating the same key returns a nonzero code.
        Dim cls As New CLS_M65_GenbaTnk(gcnnMain)
        Dim typ As New CLS_M65_GenbaTnk.gtypGenbaTnk
        typ.Initialize()
        typ.TOKSK_CD = "T001" : typ.GENBA_CD = "000002" : typ.HIN_CD = "H03" : typ.URI_TNK_NUKI_HI = 12.5D
        Assert.Equal(0, cls.FncInsert(typ, True, strErr))
        Assert.NotEqual(0, cls.FncInsert(typ, True, strErr))

        ' The read-back also fills the product name from the product master.
        Assert.Equal(0, cls.GetOneGenbaTnk("T001", "000002", "H03", typ, strErr))
        Assert.Equal(12.5D, typ.URI_TNK_NUKI_HI)
        Assert.Equal("足場", typ.HIN_NM)
        typ.URI_TNK_NUKI_HI = 13D
        ' The update succeeds and raises the counter in the table, but typ keeps the counter it
        ' read, which is why the second call is refused.
        Assert.Equal(0, cls.FncUpdate(typ, True, strErr))
        Assert.Equal("13.0000", Tnk("000002", "H03", "URI_TNK_NUKI_HI"))
        Assert.NotEqual(0, cls.FncUpdate(typ, True, strErr))        '読んだ時のカウンターのまま
        Assert.Equal("13.0000", Tnk("000002", "H03", "URI_TNK_NUKI_HI"))

        Dim lst As New List(Of CLS_M65_GenbaTnk.gtypGenbaTnk)
        ' The condition is customer T001 with the product range H02 to H02. It matches H02 on both
        ' sites, returned in site-code order.
        cls.m_Joken.Initialize()
        cls.m_Joken.TokskCd = "T001"
        cls.m_Joken.HinCd1 = "H02"
        cls.m_Joken.HinCd2 = "H02"
        Assert.Equal(0, cls.GetGenbaTnk(lst, strErr))
        Assert.Equal({"000001", "000002"}, lst.Select(Function(t) t.GENBA_CD).ToArray)

        Assert.Equal(0, cls.FncDelete(typ, True, strErr))
        ' Once the row has been deleted, reading it returns 15 instead of 0.
        Assert.Equal(15, cls.GetOneGenbaTnk("T001", "000002", "H03", typ, strErr))
    End Sub

    <Fact>
    Public Sub 出力画面でエクセルとテキストに書き出す()
        Dim strXls As String = Path.Combine(m_strWork, "m65.xlsx")
        Dim strTxt As String = Path.Combine(m_strWork, "m65.txt")
        RunUi(Sub()
                  ' Puts a data class bound to the test connection into the module's shared
                  ' m_clsGenbaTnk field before the output form is built.
                  GetType(FRM_M65_002).Assembly.GetType("MiteRio.MasterCommonM65").GetField("m_clsGenbaTnk").SetValue(Nothing, New CLS_M65_GenbaTnk(gcnnMain))
                  Using frm As New FRM_M65_002
                      Ctl(Of Control)(frm, "txtTokskCd").Text = "T001"
                      Ctl(Of Control)(frm, "txtGenbaCd").Text = "000001"
                      Ctl(Of Control)(frm, "txtCd1").Text = "H02"
                      ' The arguments go in an array so that a ByRef argument can be written back.
                      ' True writes Excel and False writes text.
                      Dim args() As Object = {True, strXls, ""}
                      Assert.Equal(0, Invoke(frm, "FncOutput", args))
                      args = {False, strTxt, ""}
                      Assert.Equal(0, Invoke(frm, "FncOutput", args))
                      Ctl(Of Control)(frm, "txtCd1").Text = "H09"
                      ' H09 has no price rows, and the call returns 15. It targets a different
                      ' file name so the text file checked below is not overwritten.
                      Assert.Equal(15, Invoke(frm, "FncOutput", False, strTxt & "2", ""))
                  End Using
              End Sub)
        ' The file is read as Shift_JIS. It has two lines, and the second line carries the H02
        ' values for site 000001 without decimals, for example 110 rather than 110.0000.
        Dim strLines() As String = File.ReadAllLines(strTxt, Text.Encoding.GetEncoding("shift_jis"))
        Assert.Equal(2, strLines.Length)
        Assert.Equal("T001" & vbTab & "山田" & vbTab & "000001" & vbTab & "駅前現場" & vbTab & "H02" & vbTab & "投光器" & vbTab & "110" & vbTab & "210" & vbTab & "31" & vbTab & "610" & vbTab & "51" & vbTab & "11", strLines(1))
        Using wb As New ClosedXML.Excel.XLWorkbook(strXls)
            ' Row 3 of the sheet holds the single H02 row, and row 4 stays empty.
            Assert.Equal("投光器", wb.Worksheet("現場別単価").Cell(3, 6).GetString())
            Assert.Equal(110D, wb.Worksheet("現場別単価").Cell(3, 7).GetValue(Of Decimal)())
            Assert.Equal("", wb.Worksheet("現場別単価").Cell(4, 6).GetString())
        End Using
    End Sub

    <Fact>
    Public Sub 画面サイズを次の起動で戻す()
        RunUi(Sub()
                  Dim frm As New FRM_M65_001
                  frm.Show()
                  Application.DoEvents()
                  ' The size and position set here are saved on close. A new instance must restore
                  ' them; Top is not checked.
                  frm.Width = 900 : frm.Height = 640 : frm.Left = 30 : frm.Top = 20
                  CloseForm(frm)
                  frm = New FRM_M65_001
                  frm.Show()
                  Application.DoEvents()
                  Assert.Equal(900, frm.Width)
                  Assert.Equal(640, frm.Height)
                  Assert.Equal(30, frm.Left)
                  CloseForm(frm)
              End Sub)
    End Sub

End Class
