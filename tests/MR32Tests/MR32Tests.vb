'------------------------------------------------------------------------------------------------------------
' MR32 得意先履歴照会 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   テスト用の会社コード R3 の行だけを使う。画面はテスト用の STA スレッドで動かし、
'   出たメッセージボックスは文言を記録して閉じる。
'------------------------------------------------------------------------------------------------------------

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests for the customer-history inquiry screen and its data module, run against seeded history
''' rows. One test also drives the customer registration screen to produce real history.
''' </summary>
Public Class MR32Tests
    Implements IDisposable

    Private Const C_KAI As String = "R3"
    ''' <summary>
    ''' Column list shared by every history insert. The tests show that LOG_FL 0 displays as new, 1
    ''' as change and 3 as delete. A change row's NEW_CNTER is matched to the history row or master
    ''' row whose CNTER equals it, which supplies the values after the change.
    ''' </summary>
    Private Const C_COLS As String = "(LOG_FL, NEW_CNTER, KAISYA_CD, TOKSK_CD, CNTER, TOKSK_NM1, TELNO, EIG_TNT_CD, SOUSAI_SIRSK_CD, INPMAN, MNT_YMD) VALUES "

#Region "準備・後始末"
    Public Sub New()
        InitProgram("MR32", C_KAI)
        gstrAddParam = New String() {gstrTanmatuName}
        ' Sets FK01's shared m_intMyKengen to 1 by reflection before any form is created.
        GetType(FK01).GetField("m_intMyKengen", C_FLAGS).SetValue(Nothing, 1)
        Clean()
        Seed()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        ' Removing the program's ini file stops a window size or column width saved in one test
        ' from carrying over into the next.
        If File.Exists(gstrMyPgIniFullPath) Then File.Delete(gstrMyPgIniFullPath)
    End Sub

    Private Shared Sub Clean()
        ' M20_JIGYOUSYO is in the list because the registration test inserts a row into it.
        CleanKaisya(C_KAI, "MR32_TOKSK_LOG", "M32_TOKSK", "M20_JIGYOUSYO", "M29_TANTO", "M42_SIRSK", "C14_ACTIVE_PG", "C16_OPELOG")
    End Sub

    ''' <summary>
    ''' K1: 新規 → 変更 (電話) → 変更 (名称、変更後は現在のマスタ)
    ''' K2: 新規 → 変更 (変更後の内容なし) → 削除
    ''' </summary>
    Private Shared Sub Seed()
        ' K1's second change has NEW_CNTER 2, which matches only the master row at CNTER 2, so
        ' that master row is its after-state. K2's change has NEW_CNTER 1, but K2 has no row at
        ' CNTER 1, so that change has no after-state.
        Exec("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM) VALUES ('R3', '001', N'山田'), ('R3', '002', N'佐藤'), ('R3', '003', N'鈴木')")
        Exec("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM) VALUES ('R3', 'S1', N'相殺商事')")
        Exec("INSERT INTO MR32_TOKSK_LOG " & C_COLS &
             "(0, NULL, 'R3', 'K1', 0, N'A商事', '03-1111', '001', 'S1', '002', '2026/01/05 09:00:00'), " &
             "(1, 1, 'R3', 'K1', 0, N'A商事', '03-1111', '001', 'S1', '002', '2026/01/05 09:00:00'), " &
             "(1, 2, 'R3', 'K1', 1, N'A商事', '03-2222', '001', 'S1', '003', '2026/02/01 10:00:00'), " &
             "(0, NULL, 'R3', 'K2', 0, N'C工業', 'T0', '001', NULL, '002', '2026/01/10 08:00:00'), " &
             "(1, 1, 'R3', 'K2', 0, N'C工業', 'T0', '001', NULL, '002', '2026/01/10 08:00:00'), " &
             "(3, NULL, 'R3', 'K2', 2, N'C工業', 'T2', '001', NULL, '003', '2026/04/01 12:00:00')")
        ' K1's master name differs from the history rows, so the latest change shows the name as
        ' changed.
        Exec("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, CNTER, TOKSK_NM1, TOKSK_RM, TELNO, EIG_TNT_CD, SOUSAI_SIRSK_CD, INPMAN, MNT_YMD, SIYO_KBN) VALUES " &
             "('R3', 'K1', 2, N'B商事', N'B商事', '03-2222', '001', 'S1', '002', '2026/03/01 11:30:00', 1)")
    End Sub
#End Region

#Region "画面の操作"
    Private Shared Function NewForm() As FRM_MR32_001
        Dim frm As New FRM_MR32_001
        ' Show plus DoEvents lets the form load. Callers dispose the form through Using.
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Ctl(ByVal frm As Form, ByVal strNm As String) As Control
        Return DirectCast(Fld(frm, strNm), Control)
    End Function

    Private Shared Sub Hyoji(ByVal frm As Form, ByVal strCd As String)
        Ctl(frm, "txtCd").Text = strCd
        ' The click handler is called directly with no sender, the same way a button press would
        ' reach it.
        Invoke(frm, "btnHyoji_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>項目 (フィールド名) の行の 変更前(2)/変更後(3) のセル</summary>
    Private Shared Function Cell(ByVal frm As Form, ByVal strField As String, ByVal intCol As Integer) As FarPoint.Win.Spread.Cell
        ' Finds the row whose column 0 text is the field name. A name that matches no row throws,
        ' so a renamed field fails loudly instead of checking the wrong cell.
        Dim sht As FarPoint.Win.Spread.SheetView = DirectCast(Fld(frm, "spd1_Sheet1"), FarPoint.Win.Spread.SheetView)
        For intRow As Integer = 0 To sht.RowCount - 1
            If sht.Cells(intRow, 0).Text = strField Then Return sht.Cells(intRow, intCol)
        Next
        Throw New ArgumentException(strField)
    End Function

    ''' <summary>
    ''' The label reads "current/total" with each number padded to three places, for example "  3/
    ''' 3".
    ''' </summary>
    Private Shared Function Counter(ByVal frm As Form) As String
        Return Ctl(frm, "lblCounter").Text
    End Function
#End Region

#Region "仕事"
    <Fact>
    Public Sub 表示で最新の履歴が変更前後とともに出る()
        RunUi(Sub()
                  Using frm As FRM_MR32_001 = NewForm()
                      Hyoji(frm, "K1")
                      ' The latest of the three entries is shown first. The input person shown is
                      ' the master's INPMAN 002, not the history row's 003, and the update time is
                      ' the master's MNT_YMD.
                      Assert.Equal("  3/  3", Counter(frm))
                      Assert.Equal("変更", Ctl(frm, "lblLogFl").Text)
                      Assert.Equal(Color.Green, Ctl(frm, "lblLogFl").ForeColor)
                      Assert.Equal("佐藤", Ctl(frm, "lblInpman").Text)
                      Assert.Equal("2026/03/01 11:30:00", Ctl(frm, "txtUpdTime").Text)
                      '変更された項目は赤字・ピンク、同じ項目は黒字・白
                      Assert.Equal("A商事", Cell(frm, "TOKSK_NM1", 2).Text)
                      Assert.Equal("B商事", Cell(frm, "TOKSK_NM1", 3).Text)
                      Assert.Equal(Color.Red, Cell(frm, "TOKSK_NM1", 3).ForeColor)
                      Assert.Equal(Color.MistyRose, Cell(frm, "TOKSK_NM1", 3).BackColor)
                      Assert.Equal(Color.White, Cell(frm, "TELNO", 3).BackColor)
                      '名称を括弧で添える
                      Assert.Equal("001 (山田)", Cell(frm, "EIG_TNT_CD", 2).Text)
                      Assert.Equal("S1 (相殺商事)", Cell(frm, "SOUSAI_SIRSK_CD", 3).Text)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub Enterキーで履歴を読み込む()
        RunUi(Sub()
                  Using frm As FRM_MR32_001 = NewForm()
                      Ctl(frm, "txtCd").Text = "K1"
                      ' Sends Enter to the code box directly; it loads the history just as the
                      ' display button does.
                      Invoke(Ctl(frm, "txtCd"), "OnKeyDown", New KeyEventArgs(Keys.Enter))
                      Assert.Equal("  3/  3", Counter(frm))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub コード未入力の表示で参照が開き選んだ得意先の履歴を読み込む()
        Dim strDlg As String = ""
        ' Chooses the first grid row in the reference dialog and presses its 決定 button. K1 is the
        ' only R3 customer in M32_TOKSK, so the first row is K1.
        OnDialog = Sub(dlg As Form)
                       strDlg = dlg.GetType.Name
                       Dim grd As DataGridView = AllCtls(dlg).OfType(Of DataGridView).First
                       grd.CurrentCell = grd.Rows(0).Cells(0)
                       AllCtls(dlg).OfType(Of Button).First(Function(b) b.Text = "決定").PerformClick()
                   End Sub
        RunUi(Sub()
                  Using frm As FRM_MR32_001 = NewForm()
                      Hyoji(frm, "")
                      Assert.Equal("K1", Ctl(frm, "txtCd").Text)
                      Assert.Equal("  3/  3", Counter(frm))
                  End Using
              End Sub)
        Assert.Equal("FRM_FK02_001", strDlg)
    End Sub

    Private Shared Function AllCtls(ByVal parent As Control) As IEnumerable(Of Control)
        ' Walks the control tree depth-first to any depth, yielding each control before its
        ' children.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllCtls(c)))
    End Function

    <Fact>
    Public Sub 前後ボタンで履歴を移り端で止まる()
        RunUi(Sub()
                  Using frm As FRM_MR32_001 = NewForm()
                      Hyoji(frm, "K1")
                      ' The next button is disabled at the latest entry. Going back reaches entry
                      ' 1, where the previous button is disabled and a further press changes
                      ' nothing. Three presses forward stop at entry 3 even though two would be
                      ' enough.
                      Assert.False(Ctl(frm, "btnAfter").Enabled)
                      Invoke(frm, "btnPrev_Click", Nothing, EventArgs.Empty)
                      Assert.Equal("  2/  3", Counter(frm))
                      Invoke(frm, "btnPrev_Click", Nothing, EventArgs.Empty)
                      Assert.Equal("  1/  3", Counter(frm))
                      Assert.Equal("新規", Ctl(frm, "lblLogFl").Text)
                      Assert.False(Ctl(frm, "btnPrev").Enabled)
                      '先頭でさらに戻っても動かない
                      Invoke(frm, "btnPrev_Click", Nothing, EventArgs.Empty)
                      Assert.Equal("  1/  3", Counter(frm))
                      Invoke(frm, "btnAfter_Click", Nothing, EventArgs.Empty)
                      Invoke(frm, "btnAfter_Click", Nothing, EventArgs.Empty)
                      Invoke(frm, "btnAfter_Click", Nothing, EventArgs.Empty)
                      Assert.Equal("  3/  3", Counter(frm))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub 新規と削除は1列で前の状態と違う項目は青字()
        RunUi(Sub()
                  Using frm As FRM_MR32_001 = NewForm()
                      Hyoji(frm, "K2")
                      Dim sht As FarPoint.Win.Spread.SheetView = DirectCast(Fld(frm, "spd1_Sheet1"), FarPoint.Win.Spread.SheetView)
                      Assert.Equal("削除", Ctl(frm, "lblLogFl").Text)
                      Assert.Equal(Color.Red, Ctl(frm, "lblLogFl").ForeColor)
                      ' A delete, like a new entry, shows a single column, so column 3 is hidden.
                      Assert.False(sht.Columns(3).Visible)
                      Assert.Equal("鈴木", Ctl(frm, "lblInpman").Text)
                      '前の変更の変更後が無いので、その変更前と比べる
                      Assert.Equal(Color.Blue, Cell(frm, "TELNO", 2).ForeColor)
                      Assert.Equal(Color.LightCyan, Cell(frm, "TELNO", 2).BackColor)
                      Assert.Equal(Color.White, Cell(frm, "TOKSK_NM1", 2).BackColor)
                      Invoke(frm, "btnPrev_Click", Nothing, EventArgs.Empty)
                      Invoke(frm, "btnPrev_Click", Nothing, EventArgs.Empty)
                      Assert.Equal("新規", Ctl(frm, "lblLogFl").Text)
                      Assert.False(sht.Columns(3).Visible)
                      Assert.Equal("新規登録", sht.Columns(2).Label)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub 得意先登録での新規_変更_削除が出て変わった項目に色が付く()
        Exec("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM) VALUES ('R3', '01', N'本社')")
        RunUi(Sub()
                  Using frm As New FRM_M32_001
                      frm.Show()
                      Dim spd As FarPoint.Win.Spread.FpSpread = DirectCast(Fld(frm, "spdMaster"), FarPoint.Win.Spread.FpSpread)
                      '一覧のセルをキー入力で書き換えて確定する
                      Dim EditCell = Sub(intR As Integer, intCol As Integer, strVal As String)
                                         Invoke(spd, "MoveTo", intR, intCol, False, False)
                                         Invoke(spd, "OnKeyPress", New KeyPressEventArgs("x"c))
                                         DirectCast(Fld(spd, "editor"), Control).Text = strVal
                                         Invoke(spd, "EndEdit", True)
                                     End Sub
                      ' F7 adds a new row at the end. Registering it creates the new entry,
                      ' editing the name creates the change, and ticking column 1 creates the
                      ' delete.
                      Invoke(frm, "SubF7Syori")
                      Dim intRow As Integer = spd.ActiveSheet.RowCount - 1
                      EditCell(intRow, 2, "K3")
                      EditCell(intRow, 3, "D物産")
                      EditCell(intRow, 6, "D物産")
                      Invoke(frm, "SubF5Syori")
                      ' After registration the row is found again by its code, since its position
                      ' in the list may change.
                      intRow = Enumerable.Range(0, spd.ActiveSheet.RowCount).First(Function(r) spd.ActiveSheet.Cells(r, 2).Text = "K3")
                      EditCell(intRow, 3, "E物産")
                      Invoke(frm, "SubF5Syori")
                      spd.ActiveSheet.Cells(intRow, 1).Value = True
                      Invoke(frm, "SubF5Syori")
                  End Using
                  Using frm As FRM_MR32_001 = NewForm()
                      Hyoji(frm, "K3")
                      Assert.Equal("  3/  3", Counter(frm))
                      Assert.Equal("削除", Ctl(frm, "lblLogFl").Text)
                      Invoke(frm, "btnPrev_Click", Nothing, EventArgs.Empty)
                      Assert.Equal("変更", Ctl(frm, "lblLogFl").Text)
                      Assert.Equal("D物産", Cell(frm, "TOKSK_NM1", 2).Text)
                      Assert.Equal("E物産", Cell(frm, "TOKSK_NM1", 3).Text)
                      Assert.Equal(Color.MistyRose, Cell(frm, "TOKSK_NM1", 3).BackColor)
                      Assert.Equal(Color.White, Cell(frm, "TOKSK_RM", 3).BackColor)
                      Invoke(frm, "btnPrev_Click", Nothing, EventArgs.Empty)
                      Assert.Equal("新規", Ctl(frm, "lblLogFl").Text)
                  End Using
              End Sub)
        ' The whole flow, including registration, must finish without showing any message box.
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub 履歴が無ければメッセージを出して表示を消す()
        RunUi(Sub()
                  Using frm As FRM_MR32_001 = NewForm()
                      Hyoji(frm, "K1")
                      ' Loading a code with no history clears everything left over from K1, and
                      ' the navigation buttons are disabled.
                      Hyoji(frm, "ZZ")
                      Assert.Equal("", Ctl(frm, "lblLogFl").Text)
                      Assert.Equal("", Ctl(frm, "lblInpman").Text)
                      Assert.Equal("", Ctl(frm, "txtUpdTime").Text)
                      Assert.False(Ctl(frm, "btnPrev").Enabled)
                  End Using
              End Sub)
        Assert.Contains("変更履歴はありませんでした", Messages)
    End Sub

    <Fact>
    Public Sub 画面の大きさ位置と列幅を閉じる時に保存し次に読み込む()
        RunUi(Sub()
                  Using frm As FRM_MR32_001 = NewForm()
                      frm.Bounds = New Rectangle(40, 30, 900, 640)
                      ' Closing the form saves its bounds and the width of column 4. The assert
                      ' after RunUi reads the saved width back from the ini key directly.
                      DirectCast(Fld(frm, "spd1_Sheet1"), FarPoint.Win.Spread.SheetView).Columns(4).Width = 222
                      frm.Close()
                  End Using
                  Using frm As FRM_MR32_001 = NewForm()
                      Assert.Equal(New Rectangle(40, 30, 900, 640), frm.Bounds)
                      Assert.Equal(222, CInt(DirectCast(Fld(frm, "spd1_Sheet1"), FarPoint.Win.Spread.SheetView).Columns(4).Width))
                  End Using
              End Sub)
        Dim strWk As String = ""
        Assert.Equal(0, Com05_IniGet(gstrMyPgIniFullPath, "FRM_MR32_001", "ColWidthSetumei", strWk))
        Assert.Equal("222", strWk)
    End Sub
#End Region

#Region "規則"
    ''' <summary>履歴の取得 (データ取得モジュール)</summary>
    Private Shared Function GetData(ByVal strCd As String) As DataSet
        ' The DataSet and the message are ByRef arguments of the module function, so they are read
        ' back from the array after the call.
        Dim args() As Object = {strCd, New DataSet, ""}
        Assert.Equal(0, InvokeModule(GetType(FRM_MR32_001).Assembly, "MDL_MR32_001", "GetData", args))
        Return DirectCast(args(1), DataSet)
    End Function

    <Fact>
    Public Sub 変更後は変更前のNEW_CNTERにあたる履歴かマスタだけ()
        Dim ds As DataSet = GetData("K1")
        ' Main holds K1's three history rows. Sub holds the two after-states, sorted by CNTER: the
        ' history row at CNTER 1, with its input person's name joined in, and the master at CNTER
        ' 2, with the sales staff name joined in.
        Assert.Equal({0, 1, 1}, ds.Tables("Main").Rows.Cast(Of DataRow).Select(Function(r) CInt(r("LOG_FL"))).ToArray)
        Dim drsSub() As DataRow = ds.Tables("Sub").Select("", "CNTER")
        Assert.Equal({1, 2}, drsSub.Select(Function(r) CInt(r("CNTER"))).ToArray)
        Assert.Equal("鈴木", drsSub(0)("INP_NM").ToString)
        Assert.Equal("B商事", drsSub(1)("TOKSK_NM1").ToString)
        Assert.Equal("山田", drsSub(1)("EIG_TNT_NM").ToString)
        '前の呼び出しの表は置き換える
        Dim args() As Object = {"K2", ds, ""}
        Assert.Equal(0, InvokeModule(GetType(FRM_MR32_001).Assembly, "MDL_MR32_001", "GetData", args))
        Assert.Same(ds, args(1))
        Assert.Equal(3, ds.Tables("Main").Rows.Count)
        Assert.Equal(0, ds.Tables("Sub").Rows.Count)
    End Sub

    <Fact>
    Public Sub 変更後が無い変更は変更後列を書かず入力者も空()
        RunUi(Sub()
                  Using frm As FRM_MR32_001 = NewForm()
                      Hyoji(frm, "K2")
                      ' One step back from K2's delete is the change that has no after-state, so
                      ' its input person, time and after column stay blank.
                      Invoke(frm, "btnPrev_Click", Nothing, EventArgs.Empty)
                      Assert.Equal("変更", Ctl(frm, "lblLogFl").Text)
                      Assert.Equal("", Ctl(frm, "lblInpman").Text)
                      Assert.Equal("", Ctl(frm, "txtUpdTime").Text)
                      Assert.Equal("", Cell(frm, "TOKSK_NM1", 3).Text)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub 前の変更の変更後と比べるので同じ値は強調しない()
        RunUi(Sub()
                  Using frm As FRM_MR32_001 = NewForm()
                      Hyoji(frm, "K1")
                      '前の変更前は 03-1111 だが、その変更後 03-2222 と同じなので白
                      Assert.Equal("03-2222", Cell(frm, "TELNO", 2).Text)
                      Assert.Equal(Color.White, Cell(frm, "TELNO", 2).BackColor)
                      Assert.Equal(Color.Black, Cell(frm, "TELNO", 2).ForeColor)
                  End Using
              End Sub)
    End Sub
#End Region

End Class
