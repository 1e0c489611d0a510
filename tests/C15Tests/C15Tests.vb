'------------------------------------------------------------------------------------------------------------
' C15 運用設定 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード T5 の行だけを使う。画面 (FRM_C15_001) で読み・変え・F5 (更新) し、
'   FK01_GetUnyoInfoOne とメニューの表示で確かめる。
'------------------------------------------------------------------------------------------------------------
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Screen tests for the operation settings of company T5; the constructor clears and reseeds that
''' company's rows in the listed tables and Dispose clears them again, so each test starts from the
''' same five settings.
''' </summary>
Public Class C15Tests
    Implements IDisposable

    Private Const C_KAI As String = "T5"
    ''' <summary>
    ''' Each of these tables is cleared for T5 both before seeding and after the test, so any row
    ''' that the screen or the menu writes, such as an operation log, is removed too.
    ''' </summary>
    Private Shared ReadOnly m_strTables() As String = {"C15_UNYO", "M02_KAISYA", "M29_TANTO", "C13_KENGEN", "C14_ACTIVE_PG", "C16_OPELOG"}

    Public Sub New()
        InitProgram("C15", C_KAI)
        CleanKaisya(C_KAI, m_strTables)
        Exec("INSERT INTO M02_KAISYA (KAISYA_CD, KAISYA_NM) VALUES ('T5', N'運用設定試験')")
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, SIYO_KBN) VALUES ('T5', '9999', N'管理者', 1)")
        ' All five settings are stored with empty PG_ID and TAN_CD, the same empty scope that Unyo
        ' reads with, so the screen's values and the assertions refer to the same rows.
        Exec("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL, KEY_NM) VALUES " &
             "('T5','','','BTOB_OPTION','0',N'BtoB'), ('T5','','','FAQ_VerNo','V1',N'FAQ'), ('T5','','','FAQ_UserId','U1',N'FAQ')," &
             "('T5','','','OpelogSaveMo','12',N'操作ログ'), ('T5','','','KIKAKU_TITLE',N'管理No',N'規格名称')")
        Dim strErr As String = ""
        ' Runs only after the inserts, so whatever it loads comes from the seeded T5 rows rather
        ' than from an earlier test.
        FK01_GetUnyoInfoComm(strErr)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanKaisya(C_KAI, m_strTables)
    End Sub

    Private Shared Function Unyo(ByVal strKey As String) As String
        Dim strVal As String = "", strErr As String = ""
        ' The error text is ignored; the range test relies on this giving an empty string for a
        ' key that was never written.
        FK01_GetUnyoInfoOne("", "", strKey, strVal, strErr)
        Return strVal
    End Function

    ''' <summary>画面を開いて body を動かす</summary>
    Private Sub WithScreen(ByVal body As Action(Of Form))
        ' The Using block disposes the form as soon as body returns, so assertions that must see
        ' the saved data are made after WithScreen.
        RunUi(Sub()
                  Using frm As New FRM_C15_001
                      frm.Show()
                      body(frm)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub 設定を読み変えて更新すると運用設定に書かれる()
        WithScreen(Sub(frm)
                       Dim cboBtoB As Ctl_GcColorCombo = CType(Fld(frm, "cboBTOB_OPTION"), Ctl_GcColorCombo)
                       Dim txtVer As Ctl_GcColorText = CType(Fld(frm, "txtFAQ_VerNo"), Ctl_GcColorText)
                       Dim txtUser As Ctl_GcColorText = CType(Fld(frm, "txtFAQ_UserId"), Ctl_GcColorText)
                       Dim txtMo As Ctl_GcColorText = CType(Fld(frm, "txtOpelogSaveMo"), Ctl_GcColorText)
                       '表示時の値
                       Assert.Equal("0", CStr(cboBtoB.SelectedItem.Tag))
                       Assert.Equal({"V1", "U1", "12"}, {txtVer.Text, txtUser.Text, txtMo.Text})
                       Dim spd As FarPoint.Win.Spread.SheetView = CType(Fld(frm, "spdMain_Sheet1"), FarPoint.Win.Spread.SheetView)
                       ' Finds the grid row whose first column holds the key; First throws if the
                       ' screen did not list KIKAKU_TITLE, which fails the test.
                       Dim intRow As Integer = Enumerable.Range(0, spd.RowCount).First(Function(r) spd.Cells(r, 0).Text = "KIKAKU_TITLE")
                       Assert.Equal("管理No", spd.Cells(intRow, 3).Text)
                       '変えて F5
                       cboBtoB.SelectedIndex = 1
                       txtVer.Text = "V2"
                       txtUser.Text = "U2"
                       txtMo.Text = "6"
                       spd.Cells(intRow, 3).Text = "単品No"
                       Invoke(frm, "SubF5Syori")
                   End Sub)

        Assert.Contains("運用設定を更新しました。", Messages)
        Assert.Equal({"1", "V2", "U2", "6", "単品No"}, {Unyo("BTOB_OPTION"), Unyo("FAQ_VerNo"), Unyo("FAQ_UserId"), Unyo("OpelogSaveMo"), Unyo("KIKAKU_TITLE")})
        ' The days value is derived from the month count, not typed by the user: six months back
        ' from today spans 181 to 184 days, depending on which months are crossed.
        Assert.Equal((Today - Today.AddMonths(-6)).Days.ToString, Unyo("OPELOG_HOZON_DAYS"))
        ' The global option must have been refreshed by the update, not only the table row.
        Assert.NotEqual(FKDef.genmBtoBOption.Nashi, gunyBTOB_OPTION)
    End Sub

    <Fact>
    Public Sub ラジオボタンで頁を切り替える()
        WithScreen(Sub(frm)
                       ' The panels are listed in the same order as RadioButton1 to RadioButton4,
                       ' so index i pairs each button with its page.
                       Dim pnls() As Panel = {"pnlDefault", "pnlKaikei", "pnlHyoji", "pnlSonota"}.Select(Function(s) CType(Fld(frm, s), Panel)).ToArray
                       For i As Integer = 0 To 3
                           CType(Fld(frm, "RadioButton" & (i + 1)), RadioButton).Checked = True
                           ' Exactly one panel, the one for button i, may be visible after each
                           ' click.
                           Assert.Equal(Enumerable.Range(0, 4).Select(Function(j) j = i), pnls.Select(Function(p) p.Visible))
                       Next
                   End Sub)
    End Sub

    <Fact>
    Public Sub 範囲外の値は更新せずに知らせる()
        WithScreen(Sub(frm)
                       ' BtoB is also changed so the test can prove that a failed validation saves
                       ' nothing, not even the valid fields.
                       CType(Fld(frm, "cboBTOB_OPTION"), Ctl_GcColorCombo).SelectedIndex = 1
                       ' 99 is outside the allowed range of 6 to 15 digits.
                       CType(Fld(frm, "txtBUGYO_I_KETA_DENNO"), Ctl_GcColorNum).Value = 99
                       Invoke(frm, "SubF5Syori")
                       ' The screen must switch to the page holding the rejected field.
                       Assert.True(CType(Fld(frm, "pnlKaikei"), Panel).Visible)
                   End Sub)

        Assert.Equal({"伝票No桁数は6～15の範囲で入力して下さい。"}, Messages)
        Assert.Equal("0", Unyo("BTOB_OPTION"))
        Assert.Equal("", Unyo("BUGYO_I_KETA_DENNO"))
    End Sub

    <Fact>
    Public Sub BtoBオプションを入れるとメニューにF90が出る()
        ' Opens the menu on the UI thread and reads the F90 button's is_visible field; the form is
        ' hidden and disposed each time, so the function can be called before and after the
        ' update.
        Dim fnF90Visible As Func(Of Boolean) =
            Function()
                Dim blnVisible As Boolean
                RunUi(Sub()
                          Using frm As New frmSysMenu
                              frm.Show()
                              ' Lets pending messages run, so the menu finishes its load-time work
                              ' before the flag is read.
                              Application.DoEvents()
                              blnVisible = CBool(Fld(AllCtl(frm).First(Function(c) TypeOf c Is Button AndAlso CStr(c.Tag) = "F90"), "is_visible"))
                              frm.Hide()
                          End Using
                      End Sub)
                Return blnVisible
            End Function
        ' With the seeded option "0", F90 must start hidden; this makes the later True a real
        ' change.
        Assert.False(fnF90Visible())

        WithScreen(Sub(frm)
                       CType(Fld(frm, "cboBTOB_OPTION"), Ctl_GcColorCombo).SelectedIndex = 1
                       Invoke(frm, "SubF5Syori")
                   End Sub)

        Assert.True(fnF90Visible())
    End Sub

    Private Shared Function AllCtl(ByVal parent As Control) As IEnumerable(Of Control)
        ' Flattens the control tree depth-first, each parent before its children, so buttons
        ' nested in panels are found too.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllCtl(c)))
    End Function

End Class
