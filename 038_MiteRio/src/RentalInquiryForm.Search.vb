' Runs the rental inquiry search for this form: the search button handler checks the period
' inputs, copies the screen's conditions into m_Joken, fetches the data and rebuilds the
' spreadsheet with one column per entry in m_kikanList. Each step returns 0 on success and a
' negative value on failure, and the handler stops at the first negative result. The steps share
' the m_frmSyori progress dialog, which the handler creates before fetching and closes on both the
' normal and the early-exit paths. The form stays disabled with a wait cursor until the handler's
' Finally block restores it. Errors show a message box built from the exception text plus the
' reporting method's class and name.
Option Explicit On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports System.Globalization

Partial Public Class RentalInquiryForm
    Inherits BaseForm

    '------------------------------------------------------------------------------------------------------------------------
    ' 検索ボタンクリック
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        ' sMsg holds the one message the Finally block shows; it stays empty when a step fails,
        ' because each step has already shown its own message, so the user is not told twice.
        Dim sMsg As String = ""
        Dim sGamen As String

        Try
            'ステータスバーログ出力
            Select Case True
                ' Select Case True takes the first checked button; the third button's label is
                ' logged whenever neither of the first two is checked.
                Case rdoKasiAll.Checked
                    sGamen = rdoKasiAll.Text
                Case rdoKasiYotei.Checked
                    sGamen = rdoKasiYotei.Text
                Case Else
                    sGamen = rdoKasiJisk.Text
            End Select
            FK01_WriteOpeLog("検索", _
                         "期間: " & txtKikanFr.Text.Trim & "から, " & _
                         "集約: " & If(rdoHinBetsu.Checked, rdoHinBetsu.Text, rdoTokskBetsu.Text) & ", " & _
                         "照会内容: " & sGamen & ", " & _
                         "商品コード: " & txtHinCd.Text.Trim)

            'フォームをADD Ver2.7 2017/12/25
            Me.Enabled = False
            ' The form is disabled before validation, so the search cannot be started again while
            ' it runs; FncErrCheck's error branch and the Finally block below both turn it back
            ' on.
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            '入力チェック
            If FncErrCheck() < 0 Then
                Exit Try
            End If

            ResultPanel.Visible = False

            '処理中メッセージを表示
            m_frmSyori = New ProgressDialog(Me, True, New String() {"データ取得中", "データ表示中"})
            ' The dialog has two stages, fetching and then displaying; GetHinYoteiData calls
            ' CountUp(0) after the fetch and this handler calls CountUp(1) after the display.
            m_frmSyori.SetBarValue(1, 0, 0)

            '予定データを取得
            If GetHinYoteiData() < 0 Then
                ' On failure the step has already reported, so sMsg stays empty and the Finally
                ' block only closes the dialog and re-enables the form.
                Exit Try
            End If

            m_frmSyori.SetBarValue(1, 0, 0)
            'データを表示
            If ShowData() < 0 Then
                Exit Try
            End If

            ResultPanel.Visible = False

            '画面へ表示中メッセージ
            m_frmSyori.CountUp(1)
            ' DoEvents lets the progress dialog process a pending Cancel click before
            ' CancelClicked is read.
            System.Windows.Forms.Application.DoEvents()

            'キャンセルボタン押下チェック
            If m_frmSyori.CancelClicked Then
                sMsg = "処理を中止しました。"
                Exit Try
            End If

            ' Making column 1 active and showing it top-left scrolls the sheet to its upper-left
            ' corner. The active cell then moves back to (0,0) and is shown with Nearest, which
            ' does not scroll again because that cell is already in view.
            spdMain.ActiveSheet.SetActiveCell(0, 1)
            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
            spdMain.ActiveSheet.SetActiveCell(0, 0)
            spdMain.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)


            'メイン画面を最前面へ
            FK01_FncToTopGamen(Me.Handle, sMsg)

            'メッセージクリア
            m_frmSyori.Close()
            ' Clearing m_frmSyori tells the Finally block the dialog is already closed, so it is
            ' not closed a second time.
            m_frmSyori = Nothing

            'フォームをADD Ver2.7 2017/12/25
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            SubChangeMode(MyMode.Display)

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the message names
            ' btnSearch_Click and its class, not the place where the exception was thrown.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & st.GetMethod.Name

        Finally
            ' This inner Try swallows any error from closing the dialog, so the form is still
            ' re-enabled and the message still shown.
            Try
                'メッセージクリア
                If Not m_frmSyori Is Nothing Then
                    'メイン画面を最前面へ
                    FK01_FncToTopGamen(Me.Handle, "")

                    'メッセージクリア
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If

            Catch ex As Exception

            End Try

            'フォームをADD Ver2.7 2017/12/25
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            ' Non-empty only after a cancel here or an exception caught here.
            If sMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(sMsg, C_XLS_SHEET_NM, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '--------------------------------------------------------------------------------------------------
    ' 入力チェック
    '
    '●引数
    '   なし
    '
    '●戻り値
    '   0   :チェックOK
    '   -1  :チェックNG
    '--------------------------------------------------------------------------------------------------
    Private Function FncErrCheck() As Integer

        Dim sMsg As String = ""
        ' Every failure path leaves -255 as the result; the caller only tests for a negative
        ' value.
        Dim iRtn As Integer = -255

        Try
            ' The start date is always required. The end date is checked only for the
            ' specified-range option, because the other period options derive it in
            ' GetHinYoteiData.
            If Trim(txtKikanFr.Text) = "" Then
                Me.ActiveControl = txtKikanFr
                sMsg = "期間の開始日を入力してください"
                GoTo ErrExit
            End If

            If radKikanSitei.Checked Then
                If Trim(txtKikanTo.Text) = "" Then
                    Me.ActiveControl = txtKikanTo
                    sMsg = "期間の終了日を入力してください"
                    GoTo ErrExit
                End If

                ' The dates are compared as text, which matches calendar order only when both
                ' fields use the same fixed-width, zero-padded format.
                If Trim(txtKikanFr.Text) > Trim(txtKikanTo.Text) Then
                    Me.ActiveControl = txtKikanTo
                    sMsg = "期間の終了日は開始日以降を指定してください"
                    GoTo ErrExit
                End If
            End If

            iRtn = 0
            ' Exit Function skips the assignment at the end, so the function returns its implicit
            ' value, 0 for an Integer function never assigned, which matches iRtn here; the
            ' Finally block still runs with an empty sMsg.
            Exit Function

' The error path re-enables the form itself, shows the message and clears sMsg so the Finally
' block does not show it again; iRtn stays -255.
ErrExit:
            'フォームをADD Ver2.7 2017/12/25
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            System.Windows.Forms.MessageBox.Show(sMsg, C_XLS_SHEET_NM, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            sMsg = ""

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & st.GetMethod.Name
        Finally

            If sMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(sMsg, C_XLS_SHEET_NM, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If

        End Try

        ' Reached only after the ErrExit path or an exception, both with iRtn at -255.
        FncErrCheck = iRtn

    End Function

    '--------------------------------------------------------------------------------------------------
    ' データ取得
    '
    '●引数
    '   
    '●戻り値
    '   0   :正常
    '   -1  :異常
    '--------------------------------------------------------------------------------------------------
    Private Function GetHinYoteiData() As Integer

        Dim sMsg As String = ""
        Dim iRtn As Integer = -255

        Try

            '検索条件：期間開始日
            m_Joken.SetKikanFr(Trim(txtKikanFr.Text.Replace("/", "")))

            '検索条件：期間終了日
            Select Case True
                ' The end date is the start date plus the chosen length, formatted as yyyyMMdd
                ' with the invariant culture. Any case not listed falls to Else, which adds seven
                ' days.
                Case radKikan3Month.Checked
                    m_Joken.SetKikanTo(Com06_ToDate(txtKikanFr.Text, DateUtil.DATESTR_TYPE.YMD).AddMonths(3).ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo))
                Case radKikanHalfYear.Checked
                    m_Joken.SetKikanTo(Com06_ToDate(txtKikanFr.Text, DateUtil.DATESTR_TYPE.YMD).AddMonths(6).ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo))
                Case radKikan1Year.Checked
                    m_Joken.SetKikanTo(Com06_ToDate(txtKikanFr.Text, DateUtil.DATESTR_TYPE.YMD).AddYears(1).ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo))
                Case radKikanSitei.Checked
                    ' For a specified range one day is added to the entered end date, so an end on
                    ' the 10th is sent as the 11th.
                    m_Joken.SetKikanTo(Com06_ToDate(txtKikanTo.Text, DateUtil.DATESTR_TYPE.YMD).AddDays(1).ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo))
                Case radKikan1Month.Checked
                    ' AddMonths clamps to the last day of the month, so a start on the 31st
                    ' followed by a 30-day month gives the 30th.
                    m_Joken.SetKikanTo(Com06_ToDate(txtKikanFr.Text, DateUtil.DATESTR_TYPE.YMD).AddMonths(1).ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo))
                Case Else
                    m_Joken.SetKikanTo(Com06_ToDate(txtKikanFr.Text, DateUtil.DATESTR_TYPE.YMD).AddDays(7).ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo))
            End Select

            ' Each pair of radio buttons maps its first button to 0 and anything else to 1, and
            ' each check box maps unchecked to 0 and checked to 1; Syokai alone has three values.
            With m_Joken
                .HinCd = Trim(txtHinCd.Text)
                .KanriNo = Trim(cboKanriNo.Text)
                .HinBnrCd1 = Trim(txtHinBnrCd.Text)
                .SoukoCd = Trim(txtSoukoCd.Text)

                .TokskCd = Trim(txtTokskCd.Text)
                .HaitYmd = Trim(txtHaitYmd.Text)
                .EndYmd = Trim(txtEndYmd.Text)
                If rdoHinBetsu.Checked Then
                    .Syuyaku = 0                            '商品別
                Else
                    .Syuyaku = 1                            '得意先
                End If

                If rdoKasiAll.Checked Then
                    .Syokai = 0                             '貸出すべて
                ElseIf rdoKasiYotei.Checked Then
                    .Syokai = 1                             '貸出予定
                Else
                    .Syokai = 2                             '貸出実績
                End If

                If DetailYesRadio.Checked Then
                    .Meisai = 0                             '明細あり
                Else
                    .Meisai = 1                             '明細なし
                End If

                If rdoTanpinAri.Checked Then
                    .Tanpin = 0
                Else
                    .Tanpin = 1
                End If

                If UnsettledCheck.Checked = False Then
                    .SyuMit = 0
                Else
                    .SyuMit = 1
                End If
                If BalanceCheck.Checked = False Then
                    .SyuZan = 0
                Else
                    .SyuZan = 1
                End If
                If chkSyuKasi.Checked = False Then
                    .SyuKasi = 0
                Else
                    .SyuKasi = 1
                End If
                If chkSyuSumi.Checked = False Then
                    .SyuSumi = 0
                Else
                    .SyuSumi = 1
                End If

                'データ取得中メッセージを表示
                m_frmSyori.SetBarValue(1, 0, 0)

            End With

            ' GetData receives sMsg. On a negative return the Finally block shows whatever sMsg
            ' then holds, and the result stays -255.
            If GetData(sMsg) < 0 Then
                Exit Try
            End If

            'データ通信中→表示中へ
            m_frmSyori.CountUp(0)
            ' DoEvents lets a Cancel click reach the dialog before the check below. A cancel shows
            ' its message here and leaves the result at -255, so the handler stops before
            ' ShowData.
            System.Windows.Forms.Application.DoEvents()
            'キャンセルボタン押下チェック
            If m_frmSyori.CancelClicked Then
                sMsg = "処理を中止しました。"
                Exit Try
            End If

            iRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & st.GetMethod.Name
        Finally
            If sMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(sMsg, C_XLS_SHEET_NM, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

        GetHinYoteiData = iRtn

    End Function

    '--------------------------------------------------------------------------------------------------
    ' データをスプレッドへセット
    '
    '●引数
    '   
    '●戻り値
    '   0   :正常
    '   -1  :異常
    '--------------------------------------------------------------------------------------------------
    Private Function ShowData() As Integer

        Dim sMsg As String = ""
        Dim iRtn As Integer = -255

        ' Weekend column indexes are collected during the header loop and bordered only after the
        ' rows exist, because each border spans CurrentSheet.RowCount rows.
        Dim arrSundayCol As New List(Of Integer)
        Dim arrSaturdayCol As New List(Of Integer)

        Try
            ' iMaxCol is 13 plus the number of period entries and ends the column range that gets
            ' width 35 below.
            Dim iMaxCol As Integer = 13 + m_kikanList.Count         '最終列インデックス

            '初期化
            CurrentSheet.RowCount = 0
            ' Rows are cleared and every column from C_DSN_KIKAN_START_COL on is removed before
            ' one column per period entry is added, so a repeated search never keeps the previous
            ' period's columns.
            If CurrentSheet.Columns.Count > C_DSN_KIKAN_START_COL Then
                CurrentSheet.Columns.Remove(C_DSN_KIKAN_START_COL, CurrentSheet.Columns.Count - C_DSN_KIKAN_START_COL)
            End If
            CurrentSheet.Columns.Add(C_DSN_KIKAN_START_COL, m_kikanList.Count)
            CurrentSheet.Columns(C_DSN_KIKAN_START_COL, iMaxCol).Width = 35.0!

            '期間
            For i As Integer = 0 To m_kikanList.Count - 1
                ' An entry with ColSpan -1 leaves its top header cell untouched. Any other entry
                ' merges that many columns, showing year and month when the span covers more than
                ' one day and the month alone when it covers one.
                If m_kikanList(i).ColSpan <> -1 Then
                    CurrentSheet.ColumnHeader.Cells(0, i + C_DSN_KIKAN_START_COL).ColumnSpan = CInt(m_kikanList(i).ColSpan)     ' 幅方向にセルを結合する
                    If m_kikanList(i).ColSpan > 1 Then
                        CurrentSheet.ColumnHeader.Cells(0, i + C_DSN_KIKAN_START_COL).Text = m_kikanList(i).dateYmd.ToString("yyyy年MM月", DateTimeFormatInfo.InvariantInfo)
                    Else
                        CurrentSheet.ColumnHeader.Cells(0, i + C_DSN_KIKAN_START_COL).Text = m_kikanList(i).dateYmd.ToString("MM月", DateTimeFormatInfo.InvariantInfo)
                    End If
                End If
                ' Header row 1 holds the day of the month and row 2 the weekday text from Youbi,
                ' which the weekend check below matches.
                CurrentSheet.ColumnHeader.Cells(1, i + C_DSN_KIKAN_START_COL).Text = m_kikanList(i).dateYmd.ToString("dd", DateTimeFormatInfo.InvariantInfo)
                CurrentSheet.ColumnHeader.Cells(2, i + C_DSN_KIKAN_START_COL).Text = m_kikanList(i).Youbi

                '本日の列は背景色設定する
                If Now.ToString("yyyyMMdd") = m_kikanList(i).dateYmd.ToString("yyyyMMdd") Then
                    CurrentSheet.ColumnHeader.Cells(1, i + C_DSN_KIKAN_START_COL).BackColor = Color.Orange
                    CurrentSheet.ColumnHeader.Cells(2, i + C_DSN_KIKAN_START_COL).BackColor = Color.Orange
                End If

                ' Sunday columns are collected in arrSundayCol and Saturday columns in
                ' arrSaturdayCol; the borders further down use these lists.
                Select Case m_kikanList(i).Youbi
                    Case "日"
                        CurrentSheet.ColumnHeader.Cells(2, i + C_DSN_KIKAN_START_COL).ForeColor = Color.Red
                        arrSundayCol.Add(i + C_DSN_KIKAN_START_COL)
                    Case "土"
                        CurrentSheet.ColumnHeader.Cells(2, i + C_DSN_KIKAN_START_COL).ForeColor = Color.Blue
                        arrSaturdayCol.Add(i + C_DSN_KIKAN_START_COL)
                    Case Else
                End Select

                '開始日は紺色設定する
                If m_kikanList(i).Ymd = m_startYmd Then
                    CurrentSheet.ColumnHeader.Cells(1, i + C_DSN_KIKAN_START_COL).ForeColor = Color.White
                    CurrentSheet.ColumnHeader.Cells(1, i + C_DSN_KIKAN_START_COL).BackColor = Color.Navy
                End If
            Next

            'ヘッダー非表示
            CurrentSheet.RowHeader.Visible = False
            ' SpdAddRow adds the sheet rows for each rental record. A negative return exits with
            ' the result at -255 and no message from this method.
            For i As Integer = 0 To m_meiRent.Count - 1
                If SpdAddRow(m_meiRent(i), True, False) < 0 Then Exit Try
            Next

            ' The titles of columns 3 and 5 follow the grouping. Syuyaku 0 puts the product first
            ' and 1 puts the customer first, and Tanpin 0 adds the bracketed detail to the title.
            If m_Joken.Syuyaku = 0 Then

                If m_Joken.Tanpin = 0 Then
                    CurrentSheet.ColumnHeader.Cells(0, 3).Text = "商品[管理番号]/得意先"
                Else
                    CurrentSheet.ColumnHeader.Cells(0, 3).Text = "商品/得意先"
                End If
                CurrentSheet.ColumnHeader.Cells(0, 5).Text = "現場名１＋２"
            Else
                If m_Joken.Tanpin = 0 Then
                    CurrentSheet.ColumnHeader.Cells(0, 3).Text = "得意先[現場別]/商品"
                Else
                    CurrentSheet.ColumnHeader.Cells(0, 3).Text = "得意先/商品"
                End If
                CurrentSheet.ColumnHeader.Cells(0, 5).Text = gstrKIKAKU_TITLE
            End If

            For i As Integer = 0 To arrSundayCol.Count - 1
                ' Each range starts at row 0, covers RowCount rows of one column and sets only the
                ' left side of its outline, so a thin red line runs down the left edge of each
                ' Sunday column.
                Dim iRange As New FarPoint.Win.Spread.Model.CellRange(0, arrSundayCol(i), CurrentSheet.RowCount, 1)   'View上の、左上の起点の位置にします
                Dim sideLeft As New ComplexBorderSide(ComplexBorderSideStyle.ThinLine, Color.Red)  '枠の色を設定します
                CurrentSheet.SetOutlineBorder(iRange, New ComplexBorder(sideLeft, Nothing, Nothing, Nothing))
            Next

            For i As Integer = 0 To arrSaturdayCol.Count - 1
                ' Saturday columns get the same left line in blue.
                Dim iRange As New FarPoint.Win.Spread.Model.CellRange(0, arrSaturdayCol(i), CurrentSheet.RowCount, 1)   'View上の、左上の起点の位置にします
                Dim sideLeft As New ComplexBorderSide(ComplexBorderSideStyle.ThinLine, Color.Blue)  '枠の色を設定します
                CurrentSheet.SetOutlineBorder(iRange, New ComplexBorder(sideLeft, Nothing, Nothing, Nothing))
            Next

            iRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & st.GetMethod.Name

        Finally
            If sMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(sMsg, C_XLS_SHEET_NM, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

        ShowData = iRtn
    End Function
End Class
