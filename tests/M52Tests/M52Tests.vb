'------------------------------------------------------------------------------------------------------------
' M52 商品登録 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード M5 の行だけを使う。画面はテスト用の STA スレッドで動かし、
'   出たメッセージボックスは文言を記録して閉じる (Yes/No は AnswerYesNo で答える)。
'------------------------------------------------------------------------------------------------------------

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' xUnit builds a new instance of this class for each Fact, so the constructor and Dispose run
''' around every single test. Together with the assembly-wide switch that turns off parallel runs,
''' each test starts from freshly cleaned and seeded rows and from its own work folder.
''' </summary>
Public Class M52Tests
    Implements IDisposable

    ''' <summary>
    ''' Every row these tests insert, clean or query belongs to this company code. The SQL literals
    ''' below write 'M5' directly, so they must stay in step with this constant.
    ''' </summary>
    Private Const C_KAI As String = "M5"
    ''' <summary>
    ''' The "N" format gives 32 hex digits with no hyphens, so each instance gets a distinct folder.
    ''' The screen's ini, temp and settings paths are pointed here, so files it writes are found by
    ''' the asserts and removed in Dispose.
    ''' </summary>
    Private ReadOnly m_strWork As String = Path.Combine(Path.GetTempPath(), "M52Tests_" & Guid.NewGuid.ToString("N"))

#Region "準備・後始末"
    ''' <summary>
    ''' The globals are set after InitProgram so they override what it prepared, and before any form
    ''' is created, because the screens read them while loading. Clean runs before Seed so that
    ''' leftover rows from an interrupted earlier run cannot collide with the inserts.
    ''' </summary>
    Public Sub New()
        InitProgram("M52", C_KAI)
        gstrPgNm = "商品登録"
        ' Only the terminal name is passed as a start argument, so the screen opens with no item
        ' chosen. StartArgument_OpensThatItem replaces this array to pass an item code as the
        ' third element.
        gstrAddParam = New String() {gstrTanmatuName}
        gunyKAZEI_URI_CD = "11"
        gunyKAZEI_SIR_CD = "21"
        ' The field is Shared, so SetValue takes Nothing as its target. Writing it through
        ' reflection sets the permission level that FK01 reports to the screens.
        GetType(FK01).GetField("m_intMyKengen", C_FLAGS).SetValue(Nothing, 1)
        Directory.CreateDirectory(m_strWork)
        gstrMyPgIniFullPath = Path.Combine(m_strWork, "FkHb_M52.ini")
        gstrMyTmpDirNm = m_strWork
        gstrMyRegDirNm = m_strWork
        ' Clean also empties the log and activity tables, so counts such as the single
        ' operation-log row start from zero.
        Clean()
        Seed()
    End Sub

    ''' <summary>
    ''' Rows are removed first, then the folder is deleted recursively. An exception from the folder
    ''' delete is swallowed so that teardown never replaces a test's own failure.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        Try
            Directory.Delete(m_strWork, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub Clean()
        ' The list covers the item master and its history log, plus the class, kind and shipment
        ' tables seeded or inserted by tests, plus the active-program and operation-log tables
        ' that the screen writes to.
        CleanKaisya(C_KAI, "M52_HIN", "MR52_HIN_LOG", "M51_HIN_BNR", "M62_HIN_SYU", "D08_JYU_SYUKKA", "C14_ACTIVE_PG", "C16_OPELOG")
    End Sub

    ''' <summary>
    ''' 商品分類1 B1、商品種別、商品 T001 (発電機) と T002 (投光器)
    ''' </summary>
    Private Shared Sub Seed()
        ' Only this one level-1 class exists for the company, so it is the class a new item starts
        ' with in Kobetu_NewCode_StartsWithDefaultClass_AndInserts.
        Exec("INSERT INTO M51_HIN_BNR (KAISYA_CD, HIN_BNR_KBN, HIN_BNR_CD1, HIN_BNR_CD2, HIN_BNR_CD, HIN_BNR_NM) VALUES ('M5', '1', '', '', 'B1', N'建機')")
        Exec("INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_BNR, HIN_SYU_NM, HIN_SYU_RM, SIYO_KBN) VALUES " &
             "('M5', '001', 1, N'販売', N'販売', 1), ('M5', '002', 2, N'レンタル', N'レンタル', 1)")
        ' These inserts go through CLS_M52_Hin, so they also write history. That is why the
        ' history test expects two LOG_FL 0 rows for T001 and T002 before any of its own changes.
        AddHin("T001", "発電機")
        AddHin("T002", "投光器")
    End Sub

    ''' <summary>商品を商品マスタのクラスで登録する</summary>
    Private Shared Sub AddHin(ByVal strCd As String, ByVal strNm As String)
        ' Initialize(True) fills the structure with defaults; only code, names, class and unit are
        ' set afterwards. FncInsert returns 0 on success, and otherwise its error text becomes the
        ' assert message.
        Dim strErr As String = ""
        Dim typHin As New CLS_M52_Hin.gtypHin
        typHin.Initialize(True)
        typHin.CD = strCd
        typHin.NM1 = strNm
        typHin.RM = strNm
        typHin.HIN_BNR_CD1 = "B1"
        typHin.TANI_NM = "台"
        Assert.True(New CLS_M52_Hin(gcnnMain).FncInsert(typHin, True, strErr) = 0, strErr)
    End Sub

    ''' <summary>商品マスタの1項目 (無ければ Nothing)</summary>
    Private Shared Function Hin(ByVal strCd As String, ByVal strCol As String) As String
        ' The SQL is built by concatenation, and Scalar yields Nothing when no row matches. Asking
        ' for the HIN_CD column is therefore how the tests check whether an item still exists.
        Return Scalar("SELECT " & strCol & " FROM M52_HIN WHERE KAISYA_CD = 'M5' AND HIN_CD = '" & strCd & "'")
    End Function
#End Region

#Region "画面の呼び出し"
    ''' <summary>画面を作って表示する</summary>
    Private Shared Function NewForm() As FRM_M52_001
        Dim frm As New FRM_M52_001
        ' Show followed by DoEvents lets the Load handlers run on this thread. Unlike the M57
        ' helper, it does not wait for the background workers.
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Ctl(Of T)(ByVal obj As Object, ByVal strNm As String) As T
        ' DirectCast throws InvalidCastException when the member has another type, so a renamed or
        ' retyped control fails loudly instead of yielding Nothing.
        Return DirectCast(Fld(obj, strNm), T)
    End Function

    Private Shared Function Sheet(ByVal frm As FRM_M52_001) As FarPoint.Win.Spread.SheetView
        Return Ctl(Of FarPoint.Win.Spread.FpSpread)(frm, "spdMaster").ActiveSheet
    End Function

    ''' <summary>裏の処理 (一覧表示・登録) が終わるまで待つ</summary>
    Private Shared Sub WaitWorker(ByVal frm As FRM_M52_001)
        ' The loop pumps messages every 20 ms until both workers are idle and the form is enabled
        ' again, or until 20 seconds have passed. The timeout exits without failing, so a stuck
        ' worker shows up in the asserts that follow.
        Dim dtEnd As Date = Now.AddSeconds(20)
        Do
            ' BackgroundWorker completion handlers are posted to this UI thread and only run while
            ' messages are pumped. Sleeping without DoEvents would leave IsBusy true until the
            ' deadline.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop Until (Not Ctl(Of ComponentModel.BackgroundWorker)(frm, "bgWorkerKousin").IsBusy AndAlso
                    Not Ctl(Of ComponentModel.BackgroundWorker)(frm, "bgWorkerHyoji").IsBusy AndAlso frm.Enabled) OrElse Now > dtEnd
        ' A final pump lets anything posted by the completion handlers run before the caller
        ' inspects the form.
        Application.DoEvents()
    End Sub

    ''' <summary>個別表示でコードを入れて確定する</summary>
    Private Shared Sub ShowCd(ByVal frm As FRM_M52_001, ByVal strCd As String)
        ' Setting Text in code moves no focus, so the Validated handler that loads the item is
        ' called directly. Nothing and EventArgs.Empty fill its sender and event arguments.
        Ctl(Of Control)(frm, "txtCd").Text = strCd
        Invoke(frm, "txtCd_Validated", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>一覧表示にして全件を表示する</summary>
    Private Shared Sub ShowList(ByVal frm As FRM_M52_001)
        ' The list panel must be shown before FncShowItiran starts the load; WaitWorker then
        ' blocks until the list worker has filled the sheet.
        Invoke(frm, "ShowItiranPanel")
        Invoke(frm, "FncShowItiran")
        WaitWorker(frm)
    End Sub

    ''' <summary>一覧のセルを画面のエディタで書き換える (コンボは項目の値で選ぶ)</summary>
    Private Shared Sub EditCell(ByVal frm As FRM_M52_001, ByVal intRow As Integer, ByVal intCol As Integer, ByVal strVal As String)
        ' ShowEditor places the screen's own editor over the cell, and HideEditor(True) writes the
        ' editor's value back into the cell. The value therefore passes through the same
        ' conversion as user input.
        Invoke(frm, "ShowEditor", intRow, intCol)
        Dim ctlEd As Control = DirectCast(Fld(frm, "m_curEditor"), Control)
        ' The list combo is selected by the item's value through FK04_GetComboSelectIndex, so
        ' callers pass stored values such as "0" rather than display text.
        If TypeOf ctlEd Is Ctl_GcColorCombo AndAlso ctlEd.Name = "cboItiranCombo" Then
            FK04_GetComboSelectIndex(ctlEd, strVal, True, -1, 0)
        Else
            ctlEd.Text = strVal
        End If
        Invoke(frm, "HideEditor", True)
    End Sub

    Private Shared Sub F(ByVal frm As FRM_M52_001, ByVal intNo As Integer)
        ' The method name is built from the key number, for example 5 gives "SubF5Syori", which is
        ' the handler the F5 key runs. The wait covers keys that start the save worker.
        Invoke(frm, "SubF" & intNo & "Syori")
        WaitWorker(frm)
    End Sub
#End Region

#Region "個別表示"
    <Fact>
    Public Sub Kobetu_LoadChangeSave_WritesItemAndLog()
        RunUi(Sub()
                  Using frm As FRM_M52_001 = NewForm()
                      ShowCd(frm, "T001")
                      Assert.Equal("発電機", Ctl(Of Control)(frm, "txtNm1").Text)
                      Assert.Equal("修正", Ctl(Of Label)(frm, "lblMode").Text)
                      Ctl(Of Control)(frm, "txtNm1").Text = "発電機5kVA"
                      Ctl(Of Control)(frm, "txtKm").Text = "ﾊﾂﾃﾞﾝｷ"
                      Ctl(Of Control)(frm, "cboTaniNm").Text = "式"
                      Ctl(Of Ctl_GcColorNum)(frm, "txtUriTnk1_Nuki").Value = 1500
                      Ctl(Of Ctl_GcColorNum)(frm, "txtUriTnk2_NukiTuki").Value = 30000
                      Ctl(Of Ctl_GcColorCombo)(frm, "cboHosyoTypeFl").SelectedIndex = 0          '定率
                      Ctl(Of Ctl_GcColorNum)(frm, "txtHosyoRitu").Value = 10
                      Ctl(Of Control)(frm, "txtHinCd_Accessory_1").Text = "T002"
                      Ctl(Of Ctl_GcColorNum)(frm, "txtSur_Accessory_1").Value = 2
                      Ctl(Of Control)(frm, "txtComment").Text = "点検済み"
                      ' After a successful save the screen clears the code box, which the next
                      ' assert relies on before the item is loaded again.
                      F(frm, 5)
                      Assert.Equal("", Ctl(Of Control)(frm, "txtCd").Text)

                      ShowCd(frm, "T001")
                      Assert.Equal("発電機5kVA", Ctl(Of Control)(frm, "txtNm1").Text)
                      ' The counter label reads 1回 after this single save, matching the CNTER
                      ' value at the end of the joined string below.
                      Assert.Equal("1回", Ctl(Of Label)(frm, "lblCnter").Text)
                  End Using
              End Sub)
        Assert.Empty(Messages)
        ' CAST(CAST(x AS INT) AS VARCHAR) drops the decimal places, so 1500 compares as "1500".
        ' Under SQL Server's default null handling any NULL column makes the whole '+' result
        ' NULL, so the assert also shows that every listed column was written. HOSYO_TYPE_FL 0
        ' comes from selecting index 0 of the guarantee-type combo.
        Assert.Equal("発電機5kVA|ﾊﾂﾃﾞﾝｷ|式|1500|30000|0|10|T002|2|点検済み|1",
                     Scalar("SELECT HIN_NM + '|' + HIN_KM + '|' + TANI_NM + '|' + CAST(CAST(URI_TNK1_NUKI AS INT) AS VARCHAR) + '|' + " &
                            "CAST(CAST(URI_TNK2_NUKI_TUKI AS INT) AS VARCHAR) + '|' + CAST(HOSYO_TYPE_FL AS VARCHAR) + '|' + CAST(HOSYO_RITU AS VARCHAR) + '|' + " &
                            "HIN_CD_ACCESSORY_1 + '|' + CAST(CAST(SUR_ACCESSORY_1 AS INT) AS VARCHAR) + '|' + COMMENT + '|' + CAST(CNTER AS VARCHAR) " &
                            "FROM M52_HIN WHERE KAISYA_CD = 'M5' AND HIN_CD = 'T001'"))
        ' Exactly one log row carries the change text with the item code, so the save logged once.
        Assert.Equal("1", Scalar("SELECT COUNT(*) FROM C16_OPELOG WHERE KAISYA_CD = 'M5' AND SYORI = '修正：商品コード: T001'"))
    End Sub

    <Fact>
    Public Sub Kobetu_NewCode_StartsWithDefaultClass_AndInserts()
        RunUi(Sub()
                  Using frm As FRM_M52_001 = NewForm()
                      ShowCd(frm, "N001")
                      Assert.Equal("新規", Ctl(Of Label)(frm, "lblMode").Text)
                      Assert.Equal("B1", Ctl(Of Control)(frm, "txtHinBnrCd1").Text)
                      Assert.Equal("建機", Ctl(Of Label)(frm, "lblHinBnrNm1").Text)
                      Ctl(Of Control)(frm, "txtNm1").Text = "足場板"
                      Ctl(Of Control)(frm, "txtRm").Text = "足場板"
                      F(frm, 5)
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Assert.Equal("足場板|B1", Scalar("SELECT HIN_NM + '|' + HIN_BNR_CD1 FROM M52_HIN WHERE KAISYA_CD = 'M5' AND HIN_CD = 'N001'"))
    End Sub

    <Fact>
    Public Sub Kobetu_F9Deletes_F6Clears_F11CopiesToNewCode()
        ' The copy dialog is answered twice. T002 already exists, so the first OK is refused and
        ' produces the first expected message while the dialog stays open; the second OK with C001
        ' is accepted.
        OnDialog = Sub(frm)
                         For Each strCd As String In {"T002", "C001"}
                             Ctl(Of Control)(frm, "txtNewHinCd").Text = strCd
                             Invoke(frm, "btnOK_Click", Nothing, EventArgs.Empty)
                         Next
                     End Sub
        RunUi(Sub()
                  Using frm As FRM_M52_001 = NewForm()
                      ShowCd(frm, "T001")
                      ' F11 copies the shown item into a new code, so the form returns in new mode
                      ' with C001 and T001's name, and F5 then inserts it.
                      F(frm, 11)
                      Assert.Equal("新規", Ctl(Of Label)(frm, "lblMode").Text)
                      Assert.Equal("C001", Ctl(Of Control)(frm, "txtCd").Text)
                      Assert.Equal("発電機", Ctl(Of Control)(frm, "txtNm1").Text)
                      F(frm, 5)

                      ShowCd(frm, "T002")
                      Ctl(Of Control)(frm, "txtNm1").Text = "変更"
                      Ctl(Of Ctl_GcColorNum)(frm, "txtUriTnk1_Nuki").Value = 1
                      ' Setting Value alone is not treated as an edit here; Modified is set as
                      ' well so that F6 asks before discarding, and F5 is enabled.
                      Ctl(Of Ctl_GcColorNum)(frm, "txtUriTnk1_Nuki").Modified = True
                      Assert.True(Ctl(Of Button)(frm, "btnF5").Enabled)
                      ' The discard question is recorded in Messages, and the empty code box shows
                      ' that the screen went back to code entry without saving the name change.
                      F(frm, 6)
                      Assert.Equal("", Ctl(Of Control)(frm, "txtCd").Text)

                      ShowCd(frm, "T002")
                      ' F9 asks for confirmation and deletes T002, as the final Hin check shows.
                      F(frm, 9)
                  End Using
              End Sub)
        ' The order matters: the copy dialog's duplicate refusal, then F6's discard question, then
        ' F9's delete question.
        Assert.Equal({"指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。",
                      "表示内容を破棄してよろしいですか？", "表示中の商品を削除してもよろしいですか？"}, Messages.ToArray)
        Assert.Equal("発電機", Hin("C001", "HIN_NM"))
        Assert.Null(Hin("T002", "HIN_CD"))
    End Sub

    <Fact>
    Public Sub StartArgument_OpensThatItem()
        ' The third element is the item code the screen opens on; the first two are passed as they
        ' stand.
        gstrAddParam = New String() {"端末", "0", "T002"}
        RunUi(Sub()
                  Using frm As FRM_M52_001 = NewForm()
                      ' A second pump gives the start-up load time to fill the controls before
                      ' they are read.
                      Application.DoEvents()
                      Assert.Equal("T002", Ctl(Of Control)(frm, "txtCd").Text)
                      Assert.Equal("投光器", Ctl(Of Control)(frm, "txtNm1").Text)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub
#End Region

#Region "入力チェック"
    <Fact>
    Public Sub ErrCheckKobetu_RefusesDuplicate_CaseOnly_NoName_AndRentedStockChange()
        ' An unreturned shipment (HEN_SUMI_FL 0) for T001 is what makes the stock-management
        ' change refused at the end of this test.
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, HIN_CD, HEN_SUMI_FL) VALUES ('M5', 1, 'T001', 0)")
        Dim lstRet As New List(Of Integer)
        RunUi(Sub()
                  Using frm As FRM_M52_001 = NewForm()
                      Dim txtCd As Ctl_GcCdBox = Ctl(Of Ctl_GcCdBox)(frm, "txtCd")
                      ' Names are filled on each pass so that only the code decides the result.
                      ' T002 matches an existing code exactly, and t001 differs from T001 only in
                      ' letter case.
                      For Each strCd As String In {"T002", "t001"}
                          txtCd.ReadOnly = False
                          txtCd.Text = strCd
                          Ctl(Of Control)(frm, "txtNm1").Text = "名称"
                          Ctl(Of Control)(frm, "txtRm").Text = "名称"
                          lstRet.Add(CInt(Invoke(frm, "FncErrCheckKobetu")))
                      Next
                      ShowCd(frm, "T001")
                      ' An empty name on an existing item must fail with the name-required
                      ' message.
                      Ctl(Of Control)(frm, "txtNm1").Text = ""
                      lstRet.Add(CInt(Invoke(frm, "FncErrCheckKobetu")))
                      Ctl(Of Control)(frm, "txtNm1").Text = "発電機"
                      Ctl(Of Ctl_GcColorCombo)(frm, "cboTanpinFl").SelectedIndex = 1     'しない
                      Ctl(Of Ctl_GcColorCombo)(frm, "cboZaikoYouhi").SelectedIndex = 0   '不要
                      ' This check runs on T001, which has the unreturned shipment, after both
                      ' combos were changed, so the fourth result is the rented-stock refusal.
                      lstRet.Add(CInt(Invoke(frm, "FncErrCheckKobetu")))
                  End Using
              End Sub)
        ' Each of the four checks returns -255. StartsWith is used for the first message because
        ' the duplicate text carries a second line.
        Assert.Equal({-255, -255, -255, -255}, lstRet.ToArray)
        Assert.StartsWith("指定されたｺｰﾄﾞは既に登録されています。", Messages(0))
        Assert.Equal({"大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません", "品名を入力して下さい。",
                      "貸出中のデータが存在する商品は在庫管理要否を変更できません"}, Messages.Skip(1).ToArray)
    End Sub

    <Fact>
    Public Sub ErrCheckItiran_RefusesDuplicate_CaseOnly_NoName_AndRentedStockChange()
        ' Here the unreturned shipment belongs to T002, which is row 1 of the list.
        Exec("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, SYUKKA_DATA_NO, HIN_CD, HEN_SUMI_FL) VALUES ('M5', 1, 'T002', 0)")
        Dim lstRet As New List(Of Integer)
        RunUi(Sub()
                  Using frm As FRM_M52_001 = NewForm()
                      ShowList(frm)
                      ' The list always ends with one empty input row, so RowCount - 1 is where a
                      ' new item is typed.
                      Dim intNew As Integer = Sheet(frm).RowCount - 1
                      ' Column 6 holds the name, as the list test shows; columns 3 and 8 are
                      ' filled the same way so that only the code or name decides each check.
                      EditCell(frm, intNew, 6, "名称")
                      EditCell(frm, intNew, 8, "名称")
                      For Each strCd As String In {"T001", "t001"}
                          EditCell(frm, intNew, 3, strCd)
                          lstRet.Add(CInt(Invoke(frm, "FncErrCheckItiran")))
                      Next
                      EditCell(frm, intNew, 3, "N002")
                      EditCell(frm, intNew, 6, "")
                      lstRet.Add(CInt(Invoke(frm, "FncErrCheckItiran")))
                      EditCell(frm, intNew, 6, "名称")
                      ' Row 1 is T002, and column 15 receives the value "0" through the combo.
                      ' With T002's open shipment, the fourth check expects the rented-stock
                      ' refusal.
                      EditCell(frm, 1, 15, "0")
                      lstRet.Add(CInt(Invoke(frm, "FncErrCheckItiran")))
                  End Using
              End Sub)
        Assert.Equal({-255, -255, -255, -255}, lstRet.ToArray)
        Assert.StartsWith("指定されたｺｰﾄﾞは既に登録されています。", Messages(0))
        Assert.Equal({"大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません", "品名を入力して下さい。",
                      "貸出中のデータが存在する商品は在庫管理要否を変更できません"}, Messages.Skip(1).ToArray)
    End Sub
#End Region

#Region "一覧表示"
    <Fact>
    Public Sub Itiran_ListsItems_NewRowGetsDefaults()
        RunUi(Sub()
                  Using frm As FRM_M52_001 = NewForm()
                      ShowList(frm)
                      Dim sh As FarPoint.Win.Spread.SheetView = Sheet(frm)
                      ' Two seeded items plus the empty input row make three rows, which is why
                      ' the joined string ends with an empty code.
                      Assert.Equal(3, sh.RowCount)
                      Assert.Equal("T001|発電機|T002|投光器|", sh.Cells(0, 3).Text & "|" & sh.Cells(0, 6).Text & "|" & sh.Cells(1, 3).Text & "|" & sh.Cells(1, 6).Text & "|" & sh.Cells(2, 3).Text)
                      Dim intNew As Integer = sh.RowCount - 1
                      ' The new row is pre-filled from the only class and with fixed default
                      ' display texts before anything is typed.
                      Assert.Equal("B1", sh.Cells(intNew, FRM_M52_001.enmCol.HinBnrCd1).Text)
                      Assert.Equal("建機", sh.Cells(intNew, FRM_M52_001.enmCol.HinBnrNm1).Text)
                      Assert.Equal("定額", sh.Cells(intNew, FRM_M52_001.enmCol.HosyoTypeFlNm).Text)
                      Assert.Equal("使用する", sh.Cells(intNew, FRM_M52_001.enmCol.SiyoKbnNm).Text)
                      Assert.Equal("印刷する", sh.Cells(intNew, FRM_M52_001.enmCol.NouhinPrinFlNm).Text)
                      ' The loop walks every column whose enum value lies between HgenTnkNuki and
                      ' ZaikoTnkNuki, so it relies on those price columns being contiguous in
                      ' enmCol.
                      For intCol As Integer = FRM_M52_001.enmCol.HgenTnkNuki To FRM_M52_001.enmCol.ZaikoTnkNuki
                          Assert.Equal(0D, CDec(sh.Cells(intNew, intCol).Value))
                      Next

                      '名称で絞り込む
                      Ctl(Of Control)(frm, "txtJoken").Text = "投光"
                      Invoke(frm, "FncShowItiran")
                      WaitWorker(frm)
                      ' The filter matches names containing 投光, so only T002 is listed and row 1
                      ' is again the empty input row.
                      Assert.Equal("T002|", sh.Cells(0, 3).Text & "|" & sh.Cells(1, 3).Text)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Itiran_NewRow_SingleItemComboOpensOnShownValue()
        RunUi(Sub()
                  Using frm As FRM_M52_001 = NewForm()
                      ShowList(frm)
                      Dim intNew As Integer = Sheet(frm).RowCount - 1
                      Assert.Equal("しない", Sheet(frm).Cells(intNew, FRM_M52_001.enmCol.TanpinFlNm).Text)
                      Invoke(frm, "ShowEditor", intNew, CInt(FRM_M52_001.enmCol.TanpinFlNm))
                      Assert.Equal("しない", Ctl(Of Ctl_GcColorCombo)(frm, "cboItiranCombo").Text)
                      Invoke(frm, "HideEditor", True)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Itiran_F5WritesChangedAddedAndDeletedRows_F11CopiesRow()
        RunUi(Sub()
                  Using frm As FRM_M52_001 = NewForm()
                      ShowList(frm)
                      Dim sh As FarPoint.Win.Spread.SheetView = Sheet(frm)
                      EditCell(frm, 0, 6, "発電機(改)")
                      ' Column 2 is the delete check. Ticking it on row 1 marks T002 for deletion
                      ' at F5.
                      sh.Cells(1, 2).Value = True
                      ' F11 copies the row holding the active cell, so row 0 with the edited name
                      ' is made active first.
                      sh.SetActiveCell(0, 3)
                      Invoke(frm, "SubF11Syori")
                      ' After the copy a fresh empty row follows the copied one, so the copy sits
                      ' at RowCount - 2.
                      Dim intNew As Integer = sh.RowCount - 2
                      Assert.Equal("発電機(改)", sh.Cells(intNew, 6).Text)
                      EditCell(frm, intNew, 3, "N003")
                      F(frm, 5)
                      ' After a successful save the list is emptied down to its single input row
                      ' and F5 is disabled until something changes.
                      Assert.Equal(1, sh.RowCount)
                      Assert.False(Ctl(Of Button)(frm, "btnF5").Enabled)
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Assert.Equal("発電機(改)", Hin("T001", "HIN_NM"))
        Assert.Equal("発電機(改)", Hin("N003", "HIN_NM"))
        Assert.Null(Hin("T002", "HIN_CD"))
    End Sub

    <Fact>
    Public Sub Itiran_F5WritesHistoryOfChangedAddedAndDeletedRows()
        ' The operator code appears in the INPMAN column of the delete and insert history rows
        ' checked below.
        gstrInpMan = "M5OP"
        RunUi(Sub()
                  Using frm As FRM_M52_001 = NewForm()
                      ShowList(frm)
                      EditCell(frm, 0, 6, "発電機(改)")
                      Sheet(frm).Cells(1, 2).Value = True
                      Sheet(frm).SetActiveCell(0, 3)
                      Invoke(frm, "SubF11Syori")
                      EditCell(frm, Sheet(frm).RowCount - 2, 3, "N003")
                      F(frm, 5)
                  End Using
              End Sub)
        Assert.Empty(Messages)
        '変更は変更前の行 (NEW_CNTER は変更後の CNTER)、削除は削除した入力者、新規は登録した行
        Dim ds As New DataSet
        gcnnMain.ExecuteAdapter("SELECT LOG_FL, NEW_CNTER, HIN_CD, HIN_NM, INPMAN FROM MR52_HIN_LOG WHERE KAISYA_CD = 'M5' ORDER BY LOG_NO", ds, "W")
        Assert.Equal({"0||T001|発電機|", "0||T002|投光器|", "1|1|T001|発電機|", "3||T002|投光器|M5OP", "0||N003|発電機(改)|M5OP"},
                     ds.Tables("W").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray)
    End Sub

    <Fact>
    Public Sub Itiran_F5_KeepsSampleItems()
        ' The rows copied here must then appear in the list for the two codes, so their names can
        ' be edited and saved like seeded items.
        CopySample("M52_HIN", "HIN_CD IN ('SORYO', 'MR52A')", C_KAI)
        RunUi(Sub()
                  Using frm As FRM_M52_001 = NewForm()
                      ShowList(frm)
                      Dim sh As FarPoint.Win.Spread.SheetView = Sheet(frm)
                      For Each strCd As String In {"MR52A", "SORYO"}
                          ' Each code's row is found by scanning column 3. First throws if a code
                          ' is not listed, which fails the test at this point.
                          EditCell(frm, Enumerable.Range(0, sh.RowCount).First(Function(r) sh.Cells(r, 3).Text = strCd), 6, strCd & "改")
                      Next
                      F(frm, 5)
                  End Using
              End Sub)
        Assert.Empty(Messages)
        Assert.Equal("MR52A改|SORYO改", Hin("MR52A", "HIN_NM") & "|" & Hin("SORYO", "HIN_NM"))
    End Sub

    <Fact>
    Public Sub Itiran_DeleteRightWithoutEditRight_LeavesOnlyDeleteCheckOpen()
        RunUi(Sub()
                  Using frm As FRM_M52_001 = NewForm()
                      ' The module field is set after the form exists but before the list loads,
                      ' because the list applies the edit right as it fills the cells.
                      GetType(FRM_M52_001).Assembly.GetType("MiteRio.MDL_M52_Main").GetField("m_kengenEdt").SetValue(Nothing, False)
                      ShowList(frm)
                      Dim sh As FarPoint.Win.Spread.SheetView = Sheet(frm)
                      ' Without the edit right, the delete check (column 2) stays unlocked and
                      ' editable while the name (column 6) is locked.
                      Assert.False(sh.Cells(0, 2).Locked)
                      Assert.True(SpdComm.GetCellState_Editable(sh, 0, 2))
                      Assert.True(sh.Cells(0, 6).Locked)
                  End Using
              End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub HinWriteList_RefusedRow_RollsBackWholeList()
        Dim objRet() As Object = Nothing
        RunUi(Sub()
                  Using frm As FRM_M52_001 = NewForm()
                      Dim lst As New List(Of CLS_M52_Hin.gtypHin)
                      Dim typUpd As New CLS_M52_Hin.gtypHin
                      typUpd.Initialize(True)
                      typUpd.CD = "T002"
                      typUpd.NM1 = "削除されない"
                      typUpd.KousinSiji = MstDef.defKousin.Del
                      lst.Add(typUpd)
                      Dim typAdd As New CLS_M52_Hin.gtypHin
                      typAdd.Initialize(True)
                      typAdd.CD = "T001"
                      typAdd.NM1 = "重複"
                      typAdd.RM = "重複"
                      typAdd.HIN_BNR_CD1 = "B1"
                      typAdd.KousinSiji = MstDef.defKousin.Add
                      lst.Add(typAdd)
                      objRet = {lst, ""}
                      ' The array is passed whole as the argument list, so a ByRef error text
                      ' written by the method lands in objRet(1) and is kept in the new array.
                      objRet = {Invoke(frm, "HinWriteList", objRet), objRet(1)}
                  End Using
              End Sub)
        Assert.Equal(-255, CInt(objRet(0)))
        Assert.Equal("投光器", Hin("T002", "HIN_NM"))
        Assert.Equal("発電機", Hin("T001", "HIN_NM"))
    End Sub

    <Fact>
    Public Sub ItiranCol_HiddenColumns_AreKeptForNextStart()
        ' The dialog ticks only カナ and 略名 and moves 略名 up one place. The asserts then show column
        ' 10 hidden and column 7 visible.
        OnDialog = Sub(frm)
                         Dim lst As CheckedListBox = Ctl(Of CheckedListBox)(frm, "lstCol")
                         For i As Integer = 0 To lst.Items.Count - 1
                             lst.SetItemChecked(i, lst.Items(i).ToString = "カナ" OrElse lst.Items(i).ToString = "略名")
                         Next
                         lst.SelectedIndex = lst.Items.IndexOf(lst.Items.Cast(Of Object).First(Function(o) o.ToString = "略名"))
                         Invoke(frm, "btnMove_Click", Ctl(Of Button)(frm, "btnUp"), EventArgs.Empty)
                         Invoke(frm, "btnOK_Click", Nothing, EventArgs.Empty)
                     End Sub
        RunUi(Sub()
                  Using frm As FRM_M52_001 = NewForm()
                      ShowList(frm)
                      ' The settings item is looked up by its text among the drop-down items of
                      ' every top-level menu; First throws if it is missing.
                      Dim miItem As ToolStripItem = Ctl(Of MenuStrip)(frm, "titleMenu").Items.OfType(Of ToolStripMenuItem).
                          SelectMany(Function(m) m.DropDownItems.OfType(Of ToolStripItem)).First(Function(m) m.Text = "一覧表示項目設定(&I)")
                      Invoke(frm, "TitleMenuItem_Click", miItem, EventArgs.Empty)
                      Assert.False(Sheet(frm).Columns(10).Visible)
                      Assert.True(Sheet(frm).Columns(7).Visible)
                  End Using
                  ' A second form in the same UI run must read the saved settings back: column 10
                  ' is still hidden.
                  Using frm As FRM_M52_001 = NewForm()
                      ShowList(frm)
                      Assert.False(Sheet(frm).Columns(10).Visible)
                      Assert.True(Sheet(frm).Columns(8).Visible)
                  End Using
              End Sub)
        ' The settings file in the work folder holds two lines, and their order reflects the move
        ' made in the dialog.
        Assert.Equal({"8", "7"}, File.ReadAllLines(Path.Combine(m_strWork, "M52_Config_ItiranCol")))
    End Sub
#End Region

#Region "印刷・出力"
    <Fact>
    Public Sub Print_WritesStockPriceToTaxExcludedColumn()
        ' A known stock price on T001 lets the workbook cell be matched exactly.
        Exec("UPDATE M52_HIN SET ZAIKO_TNK_NUKI = 1234 WHERE KAISYA_CD = 'M5' AND HIN_CD = 'T001'")
        ' CodeBase is a URI, so it goes through Uri.LocalPath to give the folder of the test
        ' assembly, whose templates subfolder holds the workbook templates.
        gstrXlsDirNm = Path.Combine(Path.GetDirectoryName(New Uri(GetType(M52Tests).Assembly.CodeBase).LocalPath), "templates")
        RunUi(Sub()
                  InitLists()
                  Using frm As New FRM_M52_002
                      frm.Show()
                      Application.DoEvents()
                      ' With no usable printer the print is refused with a message, yet the
                      ' workbook is still written to the work folder and opened below.
                      Invoke(frm, "btnPrint_Click", Nothing, EventArgs.Empty)
                  End Using
              End Sub)
        ' Single also requires that this is the only message raised.
        Assert.StartsWith("印刷できるプリンタが無いため", Messages.Single)
        '1件目は6・7行目 (在庫単価税抜は O6、在庫単価税込は AH7)
        Using wb As New ClosedXML.Excel.XLWorkbook(Path.Combine(m_strWork, "商品登録.xlsx"))
            Dim ws As ClosedXML.Excel.IXLWorksheet = wb.Worksheet("商品リスト")
            Assert.Equal("T001", ws.Cell("R6").GetString)
            Assert.Equal(1234D, ws.Cell("O6").GetValue(Of Decimal))
            ' The tax-inclusive stock price cell stays empty, so the price went only to the
            ' tax-excluded column.
            Assert.Equal("", ws.Cell("AH7").GetString)
        End Using
    End Sub

    <Fact>
    Public Sub TextOutput_WritesChosenColumns_WithSeparatorAndQuotes()
        Dim strFile As String = Path.Combine(m_strWork, "hin.csv")
        gstrXlsDirNm = Path.Combine(Path.GetDirectoryName(New Uri(GetType(M52Tests).Assembly.CodeBase).LocalPath), "templates")
        ' Only the code and name columns are ticked. Separator index 1 gives the comma and quote
        ' index 1 gives the double quotes seen in the expected lines.
        OnDialog = Sub(frm)
                         Dim lst As CheckedListBox = Ctl(Of CheckedListBox)(frm, "lstKoumoku")
                         For i As Integer = 0 To lst.Items.Count - 1
                             lst.SetItemChecked(i, {"商品コード", "品名"}.Contains(lst.Items(i).ToString))
                         Next
                         Ctl(Of TextBox)(frm, "txtFileName").Text = strFile
                         Ctl(Of ComboBox)(frm, "cboKugiri").SelectedIndex = 1
                         Ctl(Of ComboBox)(frm, "cboKakomi").SelectedIndex = 1
                         Invoke(frm, "btnOK_Click", Nothing, EventArgs.Empty)
                     End Sub
        RunUi(Sub()
                  InitLists()
                  Using frm As New FRM_M52_002
                      frm.Show()
                      Application.DoEvents()
                      ' The text button is passed as sender, which makes the shared export handler
                      ' take the text-file path.
                      Invoke(frm, "btnExcel_Click", Ctl(Of Button)(frm, "btnText"), EventArgs.Empty)
                  End Using
              End Sub)
        Assert.Equal({"出力しました"}, Messages.ToArray)
        ' The header line is written without quotes while each value is quoted; the file is read
        ' as Shift_JIS.
        Assert.Equal({"商品コード,品名", """T001"",""発電機""", """T002"",""投光器"""}, File.ReadAllLines(strFile, Text.Encoding.GetEncoding("shift_jis")))
    End Sub

    <Fact>
    Public Sub DesignSettings_AreSavedAndComeBack()
        RunUi(Sub()
                  InitLists()
                  Using frm As New FRM_M52_002
                      frm.Show()
                      Application.DoEvents()
                      ' Sheet name and start row are applied and then must reappear in a new form,
                      ' so they are stored and not just kept in memory.
                      Ctl(Of Control)(frm, "txtDesignSheetNm").Text = "一覧"
                      Ctl(Of Ctl_GcColorNum)(frm, "txtDesignStartRow").Value = 8
                      Invoke(frm, "btnDesignTekiyou_Click", Nothing, EventArgs.Empty)
                  End Using
                  Using frm As New FRM_M52_002
                      frm.Show()
                      Application.DoEvents()
                      Assert.Equal("一覧", Ctl(Of Control)(frm, "txtDesignSheetNm").Text)
                      Assert.Equal(8D, Ctl(Of Ctl_GcColorNum)(frm, "txtDesignStartRow").Value)
                  End Using
              End Sub)
    End Sub

    ''' <summary>印刷・出力画面だけを開く時の準備 (商品登録画面が作る選択リストとクラス)</summary>
    Private Shared Sub InitLists()
        ' Constructing FRM_M52_001 without showing it prepares the lists and classes that
        ' FRM_M52_002 uses; the form is disposed at once.
        Using frm As New FRM_M52_001
        End Using
    End Sub
#End Region

End Class
