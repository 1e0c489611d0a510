'------------------------------------------------------------------------------------------------------------
' M01 消費税率登録 のテスト : SQL Server の代わり (scripts/start-db.sh で起動) に接続して行う。
'   課税区分マスタは会社別でないので、テスト用の課税区分コード T13x の行だけを使う。
'------------------------------------------------------------------------------------------------------------
Imports FarPoint.Win.Spread

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests the M01 tax-rate registration screen and its data class against tax category tables that
''' are not split by company, so only category codes starting with T13 are created and removed. The
''' constructor clears those rows and company M1's screen registration, then seeds T131 with two
''' dated rates, and Dispose clears them again. Screen tests open the form with NewForm inside
''' RunUi, pick a category with Hyoji, type into grid cells through Input's editors, and save with
''' Kousin, which waits for the background update. Rates reads the stored rows back for comparison,
''' and the last test calls CLS_M01_Kazei directly.
''' </summary>
Public Class M01Tests
    Implements IDisposable

    ''' <summary>
    ''' Column indexes of the rate grid: delete flag, effective date, rate and local rate.
    ''' </summary>
    Private Const C_COL_DEL As Integer = 0
    Private Const C_COL_YMD As Integer = 1
    Private Const C_COL_RIT As Integer = 2
    Private Const C_COL_CHIHO As Integer = 3

#Region "準備・後始末"
    Public Sub New()
        InitProgram("M01", "M1")
        Clean()
        Exec("INSERT INTO M01_KAZEI_HD (KAZEI, KAZEI_RM, KAZEI_NM, ZEIBUN, HUKBN, ZEIRIT_KBN, SIYO_KBN, BIKOU, DAIJIN_ZEIKBN, BUGYOI_ZEIKBN) VALUES ('T131', N'課税', N'課税売上テスト', 1, 1, '0', 1, N'備考', '101', '1001')")
        Exec("INSERT INTO M01_KAZEI_BD (KAZEI, TEKIYO_YMD, ZEIRIT, CHIHO_ZEIRIT) VALUES ('T131', '20140401', 8, 1.7)")
        Exec("INSERT INTO M01_KAZEI_BD (KAZEI, TEKIYO_YMD, ZEIRIT, CHIHO_ZEIRIT) VALUES ('T131', '20191001', 10, 2.2)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
    End Sub

    ''' <summary>
    ''' LIKE 'T13%' also removes T132, which Job3 creates. C14_ACTIVE_PG is cleared because opening
    ''' the form registers its window there, as Job1 checks.
    ''' </summary>
    Private Shared Sub Clean()
        Exec("DELETE FROM M01_KAZEI_BD WHERE KAZEI LIKE 'T13%'")
        Exec("DELETE FROM M01_KAZEI_HD WHERE KAZEI LIKE 'T13%'")
        Exec("DELETE FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'M1'")
    End Sub

    ''' <summary>課税区分の税率（施行日:税率:地方税率 を施行日順にカンマ区切り）</summary>
    Private Shared Function Rates(ByVal strKazei As String) As String
        ' Example: the seeded T131 gives "20140401:8:1.7,20191001:10:2.2". The local rate is
        ' formatted with one decimal, so 1.76 reads back as 1.8 in Job3. A category with no rows
        ' gives an empty string.
        Dim ds As New DataSet
        gcnnMain.ExecuteAdapter("SELECT TEKIYO_YMD, ZEIRIT, CHIHO_ZEIRIT FROM M01_KAZEI_BD WHERE KAZEI = '" & strKazei & "' ORDER BY TEKIYO_YMD", ds, "W")
        Return String.Join(",", ds.Tables("W").Rows.Cast(Of DataRow).Select(Function(dr) dr(0).ToString & ":" & dr(1).ToString & ":" & CDec(dr(2)).ToString("0.0")))
    End Function
#End Region

#Region "画面の操作"
    Private Shared Function NewForm() As FRM_M01_001
        ' The caller owns the returned form and must be on the UI thread. DoEvents after Show lets
        ' startup finish before the caller inspects the form.
        Dim frm As New FRM_M01_001
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Sheet(ByVal frm As FRM_M01_001) As SheetView
        Return DirectCast(Fld(frm, "spd1_Main"), SheetView)
    End Function

    Private Shared Function Ctl(ByVal frm As FRM_M01_001, ByVal strNm As String) As Control
        Return DirectCast(Fld(frm, strNm), Control)
    End Function

    ''' <summary>課税区分を選んで表示を押す</summary>
    Private Shared Sub Hyoji(ByVal frm As FRM_M01_001, ByVal strKazei As String)
        Dim cbo As Ctl_GcColorCombo = DirectCast(Ctl(frm, "cboKazei"), Ctl_GcColorCombo)
        ' If the code is not in the combo, SelectedIndex is set to -1 before Button1 is clicked.
        cbo.SelectedIndex = KazeiIndex(frm, strKazei)
        DirectCast(Ctl(frm, "Button1"), Button).PerformClick()
    End Sub

    Private Shared Function KazeiIndex(ByVal frm As FRM_M01_001, ByVal strKazei As String) As Integer
        Dim cbo As Ctl_GcColorCombo = DirectCast(Ctl(frm, "cboKazei"), Ctl_GcColorCombo)
        ' Matches on each item's Tag rather than its display text. It returns -1 when no item
        ' matches, which Job5 uses to show a deletion.
        For i As Integer = 0 To cbo.Items.Count - 1
            If CStr(cbo.Items(i).Tag) = strKazei Then Return i
        Next
        Return -1
    End Function

    ''' <summary>明細セルにエディタで入力する（施行日は数字をキー入力する）</summary>
    Private Shared Sub Input(ByVal frm As FRM_M01_001, ByVal intRow As Integer, ByVal intCol As Integer, ByVal strVal As String)
        ' ShowEditor opens the cell's editor. For date cells the digits are sent one key press at
        ' a time from position 0, with slashes removed, so "2014/13/45" is typed as 20141345.
        ' Number cells take the value directly. EndEditor writes the editor back, and Job7 shows
        ' an impossible date leaves the old value.
        Invoke(frm, "ShowEditor", intRow, intCol)
        If intCol = C_COL_YMD Then
            Dim txtYmd As Ctl_GcColorDate = DirectCast(Ctl(frm, "txtEditorYmd"), Ctl_GcColorDate)
            txtYmd.SelectionStart = 0
            txtYmd.SelectionLength = 0
            For Each ch As Char In strVal.Replace("/", "")
                Invoke(txtYmd, "OnKeyPress", New KeyPressEventArgs(ch))
            Next
        Else
            DirectCast(Ctl(frm, "txtEditorNum"), Ctl_GcColorNum).Value = CDec(strVal)
        End If
        Invoke(frm, "EndEditor")
    End Sub

    ''' <summary>F5 更新を押し、裏処理の終わりを待つ</summary>
    Private Shared Sub Kousin(ByVal frm As FRM_M01_001)
        ' The update runs on a BackgroundWorker, so the loop pumps messages every 20 ms until the
        ' worker is idle and the form is enabled again. The wait stops after 30 seconds; on
        ' timeout it just returns, and the later assertions decide the result.
        DirectCast(Fld(frm, "btnF5"), Button).PerformClick()
        Dim bgw As ComponentModel.BackgroundWorker = DirectCast(Fld(frm, "bgwKousin"), ComponentModel.BackgroundWorker)
        Dim dtmEnd As Date = Now.AddSeconds(30)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop While (bgw.IsBusy OrElse Not frm.Enabled) AndAlso Now < dtmEnd
    End Sub
#End Region

#Region "業務"
    <Fact>
    Public Sub Job1_開くと課税区分が並ぶ()
        RunUi(Sub()
                  Using frm As FRM_M01_001 = NewForm()
                      Assert.True(KazeiIndex(frm, "T131") >= 0)
                      Assert.Equal("更新", DirectCast(Fld(frm, "btnF5"), Button).Text)
                      'メニューが表示中と分かるよう、自分のウィンドウを登録する
                      Assert.Equal(frm.Handle.ToInt64.ToString, Scalar("SELECT HWND FROM C14_ACTIVE_PG WHERE KAISYA_CD = 'M1' AND PG_ID = 'M01'"))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub Job2_表示で基本情報と税率が出る()
        RunUi(Sub()
                  Using frm As FRM_M01_001 = NewForm()
                      Hyoji(frm, "T131")
                      Assert.Equal("課税売上テスト", Ctl(frm, "txtKazeiNm").Text)
                      Assert.Equal("1001", Ctl(frm, "txtBugyoIZeikbn").Text)
                      Assert.Equal("仮受", Ctl(frm, "cboHukbn").Text)
                      Dim sht As SheetView = Sheet(frm)
                      Assert.Equal("2014/04/01", CStr(sht.Cells(0, C_COL_YMD).Value))
                      Assert.Equal(10, CInt(sht.Cells(1, C_COL_RIT).Value))
                      Assert.Equal(2.2D, CDec(sht.Cells(1, C_COL_CHIHO).Value))
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub Job3_追加して更新すると施行日で税率が選ばれる()
        RunUi(Sub()
                  Using frm As FRM_M01_001 = NewForm()
                      ' The add button opens a dialog. OnDialog answers it by putting T132 into
                      ' its first text box and returning OK.
                      OnDialog = Sub(dlg As Form)
                                     dlg.Controls.OfType(Of TextBox).First.Text = "T132"
                                     dlg.DialogResult = DialogResult.OK
                                 End Sub
                      DirectCast(Ctl(frm, "btnKazeiAdd"), Button).PerformClick()
                      Ctl(frm, "txtKazeiNm").Text = "軽減売上テスト"
                      Ctl(frm, "txtKazeiRm").Text = "軽減"
                      Input(frm, 0, C_COL_YMD, "2014/04/01") : Input(frm, 0, C_COL_RIT, "8") : Input(frm, 0, C_COL_CHIHO, "1.7")
                      ' Row 1 keeps rate 8 from 2019/10/01 with local rate 1.76, unlike T131,
                      ' which rises to 10 on that date.
                      Input(frm, 1, C_COL_YMD, "2019/10/01") : Input(frm, 1, C_COL_RIT, "8") : Input(frm, 1, C_COL_CHIHO, "1.76")
                      Kousin(frm)
                      Assert.Contains("更新しました。", Messages)
                      Assert.True(KazeiIndex(frm, "T132") >= 0)
                      Assert.Equal("軽減売上テスト", Ctl(frm, "txtKazeiNm").Text)
                      Assert.Equal("2019/10/01", CStr(Sheet(frm).Cells(1, C_COL_YMD).Value))
                  End Using
              End Sub)
        ' After the save, the database holds both rows. The FK14 functions then load all
        ' categories and pick the rate in force on a date: T131 gives 10 on 2019/10/01, 8 on the
        ' day before, and 0 before its first date 2014/04/01.
        Assert.Equal("20140401:8:1.7,20191001:8:1.8", Rates("T132"))
        Dim arrKazei() As MDL_FK14.gtypFK14Kazei = Nothing
        Assert.Equal(0, FK14_SetKazeiInfo(arrKazei, ""))
        Assert.Equal(10, FK14_GetZeirit(arrKazei, "T131", "2019/10/01"))
        Assert.Equal(8, FK14_GetZeirit(arrKazei, "T131", "2019/09/30"))
        Assert.Equal(0, FK14_GetZeirit(arrKazei, "T131", "2014/03/31"))
    End Sub

    <Fact>
    Public Sub Job4_税率の変更と削除行が更新される()
        RunUi(Sub()
                  Using frm As FRM_M01_001 = NewForm()
                      Hyoji(frm, "T131")
                      ' Row 1's rate becomes 12 and row 0 is marked for deletion. After the save
                      ' the grid shows the 2019 row in row 0, and only that row is stored.
                      Input(frm, 1, C_COL_RIT, "12")
                      Sheet(frm).Cells(0, C_COL_DEL).Value = True
                      Kousin(frm)
                      Assert.Equal(12, CInt(Sheet(frm).Cells(0, C_COL_RIT).Value))
                  End Using
              End Sub)
        Assert.Equal("20191001:12:2.2", Rates("T131"))
    End Sub

    <Fact>
    Public Sub Job5_課税区分削除で一覧と表から消える()
        RunUi(Sub()
                  Using frm As FRM_M01_001 = NewForm()
                      ' Selecting the category in the combo, without Hyoji, is enough for the
                      ' delete button. Both the header and its rates must be gone afterwards.
                      DirectCast(Ctl(frm, "cboKazei"), Ctl_GcColorCombo).SelectedIndex = KazeiIndex(frm, "T131")
                      DirectCast(Ctl(frm, "btnKazeiDel"), Button).PerformClick()
                      Assert.Equal(-1, KazeiIndex(frm, "T131"))
                  End Using
              End Sub)
        Assert.Null(Scalar("SELECT KAZEI FROM M01_KAZEI_HD WHERE KAZEI = 'T131'"))
        Assert.Equal("", Rates("T131"))
    End Sub

    <Fact>
    Public Sub Job6_項目の説明文が出る()
        RunUi(Sub()
                  Using frm As FRM_M01_001 = NewForm()
                      ' Moving focus between fields changes the description label to match the
                      ' focused field.
                      Ctl(frm, "txtKazeiNm").Focus()
                      Assert.Contains("課税区分の名称", Ctl(frm, "lblSetumei").Text)
                      Ctl(frm, "txtDaijinZeikbn").Focus()
                      Assert.Contains("大臣", Ctl(frm, "lblSetumei").Text)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub Job7_日付でない施行日は受け付けない()
        RunUi(Sub()
                  Using frm As FRM_M01_001 = NewForm()
                      Hyoji(frm, "T131")
                      Input(frm, 0, C_COL_YMD, "2014/13/45")
                      Assert.Equal("2014/04/01", CStr(Sheet(frm).Cells(0, C_COL_YMD).Value))
                  End Using
              End Sub)
    End Sub
#End Region

#Region "規則・エラー"
    <Fact>
    Public Sub 施行日の重複は更新しない()
        RunUi(Sub()
                  Using frm As FRM_M01_001 = NewForm()
                      Hyoji(frm, "T131")
                      ' Row 2 is a new row with the same date as row 1. The save must be refused
                      ' with a message containing the duplicate wording, and the stored rows must
                      ' stay as seeded.
                      Input(frm, 2, C_COL_YMD, "2019/10/01") : Input(frm, 2, C_COL_RIT, "9")
                      Kousin(frm)
                      Assert.Contains(Messages, Function(s) s.Contains("重複"))
                  End Using
              End Sub)
        Assert.Equal("20140401:8:1.7,20191001:10:2.2", Rates("T131"))
    End Sub

    <Fact>
    Public Sub 更新の失敗ではどの行も変わらない()
        Dim cls As New CLS_M01_Kazei(gcnnMain)
        Dim lstHd As New List(Of CLS_M01_Kazei.gtypKazeiHd)
        ' GetMstLst returns 0 on success and fills lstHd. The list holds structures, so typHd is a
        ' copy and changing KAZEI_NM does not touch the list.
        Assert.Equal(0, cls.GetMstLst(lstHd, False, "", False))
        Dim typHd As CLS_M01_Kazei.gtypKazeiHd = lstHd.Find(Function(t) t.KAZEI = "T131")
        typHd.KAZEI_NM = "変更後"
        Dim typBd As New CLS_M01_Kazei.gtypKazeiBd With {.TEKIYO_YMD = "20250101", .ZEIRIT = 5}
        Dim strErr As String = ""
        ' Passing the same detail twice gives two rows with the same date, so Update must return a
        ' negative value with an error text. Neither the header name change nor any rate may be
        ' stored, as the following asserts check.
        Assert.True(cls.Update(typHd, New List(Of CLS_M01_Kazei.gtypKazeiBd) From {typBd, typBd}, strErr) < 0)
        Assert.NotEqual("", strErr)
        Assert.Equal("課税売上テスト", Scalar("SELECT KAZEI_NM FROM M01_KAZEI_HD WHERE KAZEI = 'T131'"))
        Assert.Equal("20140401:8:1.7,20191001:10:2.2", Rates("T131"))
    End Sub
#End Region

End Class
