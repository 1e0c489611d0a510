'------------------------------------------------------------------------------------------------------------
' メインメニュー (frmSysMenu / MDL_Main) のテスト : テスト用の会社 MT の行だけを使う
'------------------------------------------------------------------------------------------------------------
Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MenuTests
    Implements IDisposable

    ''' <summary>
    ''' MT is the test company. MX is a second company that tests switch to or delete, so both are
    ''' cleaned before and after each test.
    ''' </summary>
    Private Const C_KAI As String = "MT"
    Private Shared ReadOnly m_strTables() As String = {"M02_KAISYA", "M29_TANTO", "C13_KENGEN", "C14_ACTIVE_PG", "C16_OPELOG", "D06_JYU_HD"}

    Public Sub New()
        ' Operator 0001 matches the seeded TAN_CD. Its only rights row denies D13, so the D13
        ' button must disappear while other programs stay available.
        InitProgram("MENU", C_KAI, "0001")
        CleanKaisya(C_KAI, m_strTables)
        CleanKaisya("MX", m_strTables)
        Exec("INSERT INTO M02_KAISYA (KAISYA_CD, KAISYA_NM) VALUES ('MT', N'メニュー試験'), ('MX', N'削除用')")
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, SIYO_KBN) VALUES ('MT', '0001', N'担当一', 1), ('MX', '0001', N'担当一', 1)")
        '0001 は返却(D13)を使えない
        Exec("INSERT INTO C13_KENGEN (KAISYA_CD, TAN_CD, PG_ID, KYOKA_KBN) VALUES ('MT', '0001', 'D13', 0)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
        CleanKaisya("MX", m_strTables)
    End Sub

    ''' <summary>メニューを開いて body を動かす</summary>
    Private Sub WithMenu(ByVal body As Action(Of frmSysMenu))
        RunUi(Sub()
                  Using frm As New frmSysMenu
                      frm.Show()
                      ' Pending messages are pumped after Show so the load-time layout is finished
                      ' before the body inspects it.
                      Application.DoEvents()
                      body(frm)
                      ' Hiding rather than closing keeps the FormClosing handler out of this
                      ' helper. That handler can cancel or write an end log, and the exit test
                      ' calls it on its own.
                      frm.Hide()
                  End Using
              End Sub)
    End Sub

    Private Shared Function CtlByTag(ByVal frm As frmSysMenu, ByVal strTag As String) As Control
        ' Only buttons match, because other controls such as tab pages can carry the same tag.
        ' First throws when no button has the tag, so a missing program fails loudly.
        Return AllCtl(frm).First(Function(c) CStr(c.Tag) = strTag AndAlso TypeOf c Is Button)
    End Function

    Private Shared Function AllCtl(ByVal parent As Control) As IEnumerable(Of Control)
        ' Walks the whole control tree depth-first, each parent before its children, since menu
        ' buttons sit inside tab pages and panels.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllCtl(c)))
    End Function

    ''' <summary>自分の表示状態 (親が隠れていても)</summary>
    Private Shared Function OwnVisible(ByVal ctl As Control) As Boolean
        ' Visible reports false for a button on an unselected tab page, so this reads the
        ' control's own visibility flag instead.
        Return CBool(Fld(ctl, "is_visible"))
    End Function

    ''' <summary>この端末で表示中の画面として登録する</summary>
    Private Shared Sub RegisterShown(ByVal strPgId As String, ByVal frm As Form)
        ' Adds a row marking a program as open on this terminal with the given window, which makes
        ' the menu treat a child screen as shown.
        Exec("INSERT INTO C14_ACTIVE_PG (KAISYA_CD, TANID, PG_ID, HWND) VALUES ('" & C_KAI & "', '" & gstrTanmatu & "', '" & strPgId & "', " & frm.Handle.ToInt64 & ")")
    End Sub

    Private Shared Function PgHandle(ByVal strPgId As String) As Integer
        ' Calls ReadPgHandle for this terminal. Launch_WaitsForWindowHandle shows its result
        ' changing from 15 to 0 once a row for the program exists.
        Return CInt(InvokeModule(GetType(frmSysMenu).Assembly, "MDL_Main", "ReadPgHandle", {strPgId, ""}))
    End Function

    <Fact>
    Public Sub Load_ShowsButtonsByProgramTableAndRights()
        ' Buttons appear only for programs in the program table that the operator may use. F90
        ' also depends on the BtoB option, which is off here.
        WithMenu(Sub(frm)
                     Dim btnD13 As Control = CtlByTag(frm, "D13")
                     Dim btnD11 As Control = CtlByTag(frm, "D11")
                     Assert.False(OwnVisible(btnD13))                '担当者の権限なし
                     Assert.True(OwnVisible(btnD11) AndAlso btnD11.Enabled)
                     'プログラムテーブルに無いボタンは出ない
                     Assert.False(OwnVisible(AllCtl(frm).First(Function(c) TypeOf c Is Button AndAlso CStr(c.Tag) = "D21")))
                     'BtoB オプションなしなら F90 は出ない
                     Assert.False(OwnVisible(CtlByTag(frm, "F90")))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Load_SuperUserSeesAll()
        ' With operator 9999 the D13 button is visible, although 0001 does not get it.
        gstrInpMan = "9999"
        WithMenu(Sub(frm) Assert.True(OwnVisible(CtlByTag(frm, "D13"))))
    End Sub

    <Fact>
    Public Sub CategoryButton_SwitchesTabPage()
        WithMenu(Sub(frm)
                     Dim btn As Button = DirectCast(Fld(frm, "btnMenuMst"), Button)
                     ' The category handler is called with a different category button as sender.
                     ' The selected tab must carry that sender's tag, so one shared handler picks
                     ' the page from the sender.
                     Invoke(frm, "btnMenuUri_Click", btn, EventArgs.Empty)
                     Assert.Equal(CStr(btn.Tag), CStr(DirectCast(Fld(frm, "tabMenu"), TabControl).SelectedTab.Tag))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Launch_ProgramNotInFolder_EndsInMessageAndReleasesEntry()
        WithMenu(Sub(frm)
                     ' Launching D61 from a folder without its program must end in a message. The
                     ' active-program entry made before launch must also be removed afterwards, so
                     ' no stale row blocks later launches.
                     Assert.Equal(15, PgHandle("D61"))
                     Invoke(frm, "btnSyori_Click", CtlByTag(frm, "D61"), EventArgs.Empty)
                     Application.DoEvents()
                 End Sub)
        Assert.NotEmpty(Messages)
        Assert.Null(Scalar("SELECT PG_ID FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'MT' AND PG_ID = 'D61'"))
    End Sub

    <Fact>
    Public Sub Launch_ShownProgramComesToFrontAndItsRowCarriesWindowAndOperator()
        Dim strErr As String = "", strKyogoId As String = "", strKyogoNm As String = ""
        ' Any dialog, such as the company selection below, is closed at once.
        OnDialog = Sub(dlg) dlg.Close()
        WithMenu(Sub(frm)
                     Using frmChild As New Form
                         frmChild.Show()
                         '起動前にメニューが登録し、起動した画面が開く時にウィンドウを登録する
                         Assert.Equal(0, FK01_FncEntry_PGID("D61", strKyogoId, strKyogoNm, strErr))
                         Assert.Equal(0, FK01_UpdateActivePG("D61", frmChild.Handle, strErr))
                         Assert.Equal(frmChild.Handle.ToInt64 & " 0001", Scalar("SELECT CAST(HWND AS VARCHAR) + ' ' + INPMAN FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'MT' AND PG_ID = 'D61'"))
                         '2回目のクリックは表示中の画面を前面に出すだけ (起動しない)
                         Invoke(frm, "btnSyori_Click", CtlByTag(frm, "D61"), EventArgs.Empty)
                         Assert.Same(frmChild, Form.ActiveForm)
                     End Using
                     Application.DoEvents()
                     '閉じた画面は表示中と見ず (会社選択を断らない)、その行は消える
                     Invoke(frm, "menuItemKaisya_Click", Nothing, EventArgs.Empty)
                 End Sub)
        Assert.Empty(Messages)
        Assert.Null(Scalar("SELECT PG_ID FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'MT' AND PG_ID = 'D61'"))
    End Sub

    <Fact>
    Public Sub Launch_WaitsForWindowHandle()
        ' With no row the result is 15. A row whose handle is set for this terminal makes it 0.
        Assert.Equal(15, PgHandle("LG02"))
        Exec("INSERT INTO C14_ACTIVE_PG (KAISYA_CD, TANID, PG_ID, HWND) VALUES ('MT', '" & gstrTanmatu & "', 'LG02', 12345)")
        Assert.Equal(0, PgHandle("LG02"))
    End Sub

    <Fact>
    Public Sub ReportPanel_OpensAndCloses()
        WithMenu(Sub(frm)
                     Dim pnl As Panel = DirectCast(Fld(frm, "pnlDoc"), Panel)
                     Dim intWidth As Integer = frm.Width
                     Assert.False(pnl.Visible)
                     ' The same handler toggles the report panel. Opening widens the form by
                     ' exactly the panel width, and closing restores the original width.
                     Invoke(frm, "btnUriDoc_Click", Fld(frm, "btnRenDoc"), EventArgs.Empty)
                     Assert.True(pnl.Visible AndAlso pnl.Width > 0)
                     Assert.Equal(intWidth + pnl.Width, frm.Width)
                     Invoke(frm, "btnUriDoc_Click", Fld(frm, "btnRenDoc"), EventArgs.Empty)
                     Assert.False(pnl.Visible)
                     Assert.Equal(intWidth, frm.Width)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Notices_ShowUntilEndDateWithLink()
        Dim strInfo As String = Path.Combine(gstrDirNm, "Info.txt")
        ' The notice file is tab-separated (number, title, end date, text lines, optional link)
        ' and written in code page 932. The first notice ends three days ahead and must be shown;
        ' the second ended yesterday and must not be.
        File.WriteAllLines(strInfo, {
            "1" & vbTab & "新機能" & vbTab & Today.AddDays(3).ToString("yyyy/MM/dd") & vbTab & "一行目" & vbTab & "二行目" & vbTab & "http://127.0.0.1/info",
            "2" & vbTab & "終了済み" & vbTab & Today.AddDays(-1).ToString("yyyy/MM/dd") & vbTab & "古い" & vbTab & "お知らせ"},
            Text.Encoding.GetEncoding(932))
        Try
            WithMenu(Sub(frm)
                         Dim lbls = DirectCast(Fld(frm, "pnlInfoMain"), Panel).Controls.OfType(Of LinkLabel).ToList
                         Assert.Single(lbls)
                         Assert.Contains("新機能", lbls(0).Text)
                         ' The link is kept in the LinkLabel's Tag.
                         Assert.Equal("http://127.0.0.1/info", CStr(lbls(0).Tag))
                     End Sub)
        Finally
            ' Deleted in Finally so a failing assertion does not leave a notice file for the next
            ' run.
            File.Delete(strInfo)
        End Try
    End Sub

    <Fact>
    Public Sub SelectCompany_ChangesCompanyAndIsRefusedWhileChildShown()
        OnDialog = Sub(dlg)
                       ' The company dialog is answered by selecting the MX entry and calling its
                       ' OK handler.
                       Dim lst As ListBox = DirectCast(Fld(dlg, "lstKaisya"), ListBox)
                       lst.SelectedIndex = lst.Items.Cast(Of String).ToList.FindIndex(Function(s) s.StartsWith("MX"))
                       Invoke(dlg, "btnOk_Click", Nothing, EventArgs.Empty)
                   End Sub
        WithMenu(Sub(frm)
                     Using frmChild As New Form
                         frmChild.Show()
                         ' While a registered child window is shown, the company change is refused
                         ' with a message and the company stays MT. Once the rows are removed, the
                         ' same menu item switches to MX.
                         RegisterShown("LG02", frmChild)
                         Invoke(frm, "menuItemKaisya_Click", Nothing, EventArgs.Empty)
                         Assert.Equal(C_KAI, gstrKaiCd)
                         Assert.Contains(Messages, Function(s) s.Contains("表示中の画面があります"))
                         Exec("DELETE FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'MT'")
                     End Using
                     Invoke(frm, "menuItemKaisya_Click", Nothing, EventArgs.Empty)
                     Assert.Equal("MX", gstrKaiCd)
                 End Sub)
        Dim strIni As String = ""
        ' The chosen company is also saved as KaiCd under section MENU in the program ini.
        Com05_IniGet(gstrMyPgIniFullPath, "MENU", "KaiCd", strIni)
        Assert.Equal("MX", strIni)
    End Sub

    <Fact>
    Public Sub DeleteCompanyAndTestData_RemoveRowsAndWriteLog()
        Dim strErr As String = ""
        Exec("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO) VALUES ('MT', 1), ('MX', 1)")
        'テストデータ削除: 伝票だけ消え、マスタは残る
        Assert.Equal(0, frmDelKaisyaData.DeleteKaisyaRows(C_KAI, "D%", strErr))
        Assert.Null(Scalar("SELECT JDATA_NO FROM D06_JYU_HD WHERE KAISYA_CD = 'MT'"))
        Assert.Equal("0001", Scalar("SELECT TAN_CD FROM M29_TANTO WHERE KAISYA_CD = 'MT'"))
        '会社データ削除: 画面から
        AnswerYesNo = DialogResult.Yes
        RunUi(Sub()
                  Using dlg As New frmDelKaisyaData
                      dlg.Show()
                      Dim lst As ListBox = DirectCast(Fld(dlg, "lstKaisya"), ListBox)
                      lst.SelectedIndex = lst.Items.Cast(Of String).ToList.FindIndex(Function(s) s.StartsWith("MX"))
                      Invoke(dlg, "btnDel_Click", Nothing, EventArgs.Empty)
                  End Using
              End Sub)
        Assert.True(Scalar("SELECT KAISYA_CD FROM M29_TANTO WHERE KAISYA_CD = 'MX'") Is Nothing, String.Join("|", Messages))
        Assert.Null(Scalar("SELECT KAISYA_CD FROM D06_JYU_HD WHERE KAISYA_CD = 'MX'"))
        ' The deletion is logged under the current company MT, with a SYORI text starting with the
        ' seven-character deletion phrase.
        Assert.Equal("会社データ削除", Scalar("SELECT SYORI FROM C16_OPELOG WHERE KAISYA_CD = 'MT' AND SYORI LIKE N'会社データ削除%'").Substring(0, 7))
    End Sub

    <Fact>
    Public Sub TerminalStatusAndAutoUpdate_ShowAndSave()
        ' A single active-program row from another terminal must appear as one grid row in the
        ' status dialog.
        Exec("INSERT INTO C14_ACTIVE_PG (KAISYA_CD, TANID, PG_ID, HWND, INPMAN) VALUES ('MT', 'PC9', 'LG02', 0, '0001')")
        RunUi(Sub()
                  Using dlg As New frmTanmatuState
                      dlg.Show()
                      Assert.Equal(1, DirectCast(Fld(dlg, "dgvState"), DataGridView).Rows.Count)
                  End Using
                  ' Auto-update settings are saved by OK and must be read back by a fresh dialog
                  ' instance.
                  Using dlg As New frmAutoUpdate
                      dlg.Show()
                      DirectCast(Fld(dlg, "chkAutoUpdate"), CheckBox).Checked = True
                      DirectCast(Fld(dlg, "txtPath"), TextBox).Text = "update"
                      Invoke(dlg, "btnOk_Click", Nothing, EventArgs.Empty)
                  End Using
                  Using dlg As New frmAutoUpdate
                      dlg.Show()
                      Assert.True(DirectCast(Fld(dlg, "chkAutoUpdate"), CheckBox).Checked)
                      Assert.Equal("update", DirectCast(Fld(dlg, "txtPath"), TextBox).Text)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub Exit_RefusedWhileChildShownElseWritesEndLog()
        WithMenu(Sub(frm)
                     Using frmChild As New Form
                         frmChild.Show()
                         ' With a registered child window, FormClosing must be cancelled. Once the
                         ' rows are gone, closing proceeds and an end entry is logged for MENU.
                         RegisterShown("LG02", frmChild)
                         Dim e As New FormClosingEventArgs(CloseReason.UserClosing, False)
                         Invoke(frm, "frmSysMenu_FormClosing", frm, e)
                         Assert.True(e.Cancel)
                         Exec("DELETE FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'MT'")
                     End Using
                     Dim e2 As New FormClosingEventArgs(CloseReason.UserClosing, False)
                     Invoke(frm, "frmSysMenu_FormClosing", frm, e2)
                     Assert.False(e2.Cancel)
                 End Sub)
        Assert.NotNull(Scalar("SELECT SYORI FROM C16_OPELOG WHERE KAISYA_CD = 'MT' AND PG_ID = 'MENU' AND SYORI LIKE N'終了%'"))
    End Sub

End Class
