' Runs the return-list search for ReturnListForm. It prepares the three-sheet spdMain grid,
' validates the on-screen criteria, loads matching rows into m_ds, and writes them plus a totals
' row onto one sheet. btnSearch_Click drives the sequence FncErrCheck, GetHenkItiranData,
' ShowData, and btnSyosai_Click reruns it after the detail-criteria dialog closes with OK. The
' members share form-level state: m_Joken holds the criteria and sort key, m_ds the fetched rows,
' and m_frmSyori the progress dialog, which btnSearch_Click must create before GetHenkItiranData
' touches it. Each Function starts at -255, sets 0 only on success and shows its own error in a
' warning box, so callers just test for a negative result and stop.
Option Explicit On
Option Strict On

Imports VBReport.Document
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports System.Data.SqlClient
Partial Public Class ReturnListForm
    Inherits CommonBaseForm


#Region "スプレッド定義"
    ''' <summary>
    ''' Sets up the grid's appearance and registers the named cell styles that ShowData later
    ''' applies by name, so it must have run before ShowData. Returns 0 on success, or -255 if a
    ''' style cannot be registered or anything throws.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        Dim strRtn_Msg As String = ""
        ' -255 stays the result on every exit except the final assignment, including the GoTo
        ' jumps. Those jumps leave through Finally, so any text already in strRtn_Msg is still
        ' shown.
        SetSpdDefine = -255

        Try
            'シートタブを上にする
            spdMain.TabStripPolicy = TabStripPolicy.Always
            spdMain.TabStripPlacement = TabStripPlacement.Top

            'セルにフォーカスがある時に、セル全体の背景を黄色
            SpdComm.SetFocusIndicator(spdMain)

            'スペースキーでセルの編集開始しない
            SpdComm.ChangeInputmap(spdMain, New Keys() {})


            ' Every sheet gets the same reference style, operation mode and hidden row header, so
            ' the sheet ShowData makes visible looks the same whichever key selected it.
            For sheetIndex = 0 To spdMain.Sheets.Count - 1

                '参照先：R1C1形式
                spdMain.Sheets(sheetIndex).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

                spdMain.Sheets(sheetIndex).OperationMode = OperationMode.Normal

                '左側の余分な列を非表示
                spdMain.Sheets(sheetIndex).RowHeader.Visible = False
            Next
            '===NamedStyleの登録=================================================================================================================
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, strRtn_Msg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center, "") <> 0 _
                    Then GoTo SetSpdDefine_exit

            ' Right-aligned variant of the text style above; ShowData applies it to the sales slip
            ' number column.
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, strRtn_Msg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, "") <> 0 _
                            Then GoTo SetSpdDefine_exit

            'マイナス値が入力可能なスタイル
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR, SessionContext.gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, strRtn_Msg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 _
                            Then GoTo SetSpdDefine_exit
            ' The quantity style above accepts -9999999 to 9999999 with the decimal places given
            ' by SessionContext.gKetaSUR_SYOSU_DISP. This distance style accepts 0 to 999999 with
            ' no decimals and is applied to the odometer columns.
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_DISTANCE, 0, 0, 999999, True, strRtn_Msg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 _
                            Then GoTo SetSpdDefine_exit

            '----------------------------------------------------------------------
            'ColumnHeader列の設定
            spdMain.Sheets(0).Columns(0).Visible = False
            spdMain.Sheets(0).Columns(1).Visible = False
            spdMain.Sheets(0).Columns(2).Visible = False
            spdMain.Sheets(0).Columns(3).Visible = False
            spdMain.Sheets(0).Columns(4).Visible = False

            ' The same five leading columns are hidden on sheets 1 and 2 as on sheet 0, so spdMain
            ' needs at least three sheets. A missing sheet makes Sheets(index) throw, which the
            ' Catch turns into a message and a -255 result.
            spdMain.Sheets(1).Columns(0).Visible = False
            spdMain.Sheets(1).Columns(1).Visible = False
            spdMain.Sheets(1).Columns(2).Visible = False
            spdMain.Sheets(1).Columns(3).Visible = False
            spdMain.Sheets(1).Columns(4).Visible = False

            spdMain.Sheets(2).Columns(0).Visible = False
            spdMain.Sheets(2).Columns(1).Visible = False
            spdMain.Sheets(2).Columns(2).Visible = False
            spdMain.Sheets(2).Columns(3).Visible = False
            spdMain.Sheets(2).Columns(4).Visible = False

            SetSpdDefine = 0

        Catch ex As Exception
            '呼び出し側のルーチン名＋キャッチした例外のメッセージを表示
            strRtn_Msg = ex.Message _
                & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString _
                & vbCrLf & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            ' Runs on success, on the GoTo exits and after the Catch. Only a non-empty message
            ' produces the warning box, so a clean run shows nothing.
            If strRtn_Msg <> "" Then
                MessageBox.Show(strRtn_Msg, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If
        End Try

SetSpdDefine_exit:
        Exit Function
    End Function
#End Region
    ''' <summary>
    ''' Opens the detail-criteria dialog FRM_LU05_002 modally. Only when it closes with OK does it
    ''' rerun the search through btnSearch_Click, passing no sender or arguments; any other result
    ''' just returns.
    ''' </summary>
    Private Sub btnSyosai_Click(sender As Object, e As EventArgs) Handles btnSyosai.Click
        Dim strRtn_Msg As String = ""
        Dim w_Form As FRM_LU05_002 = Nothing     '検索条件入力画面
        Try
            w_Form = New FRM_LU05_002
            If w_Form.ShowDialog(Me) <> DialogResult.OK Then
                Return
            End If
            btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            '呼び出し側のルーチン名＋キャッチした例外のメッセージを表示
            strRtn_Msg = ex.Message _
                & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString _
                & vbCrLf & New StackTrace().GetFrame(0).GetMethod.Name
            ' Re-enables the form and restores the cursor in case they were left disabled when the
            ' exception was raised.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally
            If strRtn_Msg <> "" Then
                MessageBox.Show(strRtn_Msg, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' The dialog is disposed on every path, including the early Return after a non-OK
            ' result, because a Return inside Try still runs Finally.
            If w_Form IsNot Nothing Then
                w_Form.Dispose()
                w_Form = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Top-level search: validates the criteria, logs the operation, shows a two-step progress
    ''' dialog, fetches the data, fills the grid and switches the form to display mode. The form is
    ''' disabled with a wait cursor for the whole run, and Finally re-enables it on every exit,
    ''' including each early Return.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim strRtn_Msg As String = ""

        Try
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' FncErrCheck shows its own message, so a negative result just returns with strRtn_Msg
            ' empty and no second box appears.
            If FncErrCheck() < 0 Then
                Return
            End If

            '//============================================
            SessionContext.FK01_WriteOpeLog("集計", cboTyohyo.Text _
                                  & ", 日付範囲: " & txtHenkYmdFr.Text & " ～ " & txtHenkYmdTo.Text _
                                  & ", 得意先コード: " & txtTokskCd.Text)
            '//============================================

            spdMain.Visible = False
            '進捗状況画面起動（常に処理を手前に）
            m_frmSyori = New ProgressDialog(Me, True, {"データ取得中", "データ表示中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            ' GetHenkItiranData uses m_frmSyori, which is why the progress dialog is created just
            ' above, before this call. It reports its own errors, so a failure only needs to stop
            ' here.
            If GetHenkItiranData() < 0 Then
                Return
            End If

            ' With no rows, the message is set and Return goes through Finally, which closes the
            ' progress dialog and shows the message. spdMain stays hidden on this path because the
            ' line that makes it visible again is not reached.
            If m_ds.Tables(0).Rows.Count = 0 Then
                strRtn_Msg = "集計結果は０件でした。"
                Return

            Else
                If m_ds.Tables(0).Rows.Count <> 0 Then
                    '明細数セット
                    m_frmSyori.SetBarValue(1, 0, 0)

                    ' ShowData also reports its own errors, so a failure only needs to stop here.
                    If ShowData() < 0 Then
                        Return
                    End If
                End If

            End If

            spdMain.Visible = True
            m_frmSyori.CountUp(1)

            ' DoEvents lets the progress dialog process a pending Cancel click before
            ' CancelClicked is read. The same check is made after the fetch inside
            ' GetHenkItiranData.
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                strRtn_Msg = "処理を中止しました。"
                Return
            End If

            '先頭行先頭セル
            spdMain.ActiveSheet.SetActiveCell(0, 0)
            ' Puts the first cell of the first row at the top left of the view, so a grid left
            ' scrolled by an earlier search starts from the top again.
            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
            '先頭画面の表示
            SessionContext.FK01_FncToTopGamen(Me.Handle, strRtn_Msg)

            '進捗状況を閉じる
            m_frmSyori.Close()
            ' Setting m_frmSyori to Nothing after closing tells Finally the dialog is already
            ' gone, so it is not closed a second time.
            m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            '表示モードに変更
            SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            '呼び出し側のルーチン名＋キャッチした例外のメッセージを表示
            strRtn_Msg = ex.Message _
                & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString _
                & vbCrLf & New StackTrace().GetFrame(0).GetMethod.Name

        Finally
            ' The inner Try ignores errors from closing the dialog, so the form is still
            ' re-enabled and any message is still shown afterwards.
            Try
                ' m_frmSyori is still set only when an early Return or an exception skipped the
                ' normal close above.
                If (m_frmSyori Is Nothing) = False Then
                    Call SessionContext.FK01_FncToTopGamen(Me.Handle, "")    '先頭画面の表示
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strRtn_Msg <> "" Then
                MessageBox.Show(strRtn_Msg, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Normalizes the order number and checks the date range. Returns 0 when the input is
    ''' acceptable and -255 otherwise; it shows its own messages, so callers only test for a
    ''' negative result.
    ''' </summary>
    Private Function FncErrCheck() As Integer
        Dim strRtn_Msg As String = ""
        FncErrCheck = -255
        Try
            txtJyuNo.Text = Trim(txtJyuNo.Text)
            ' Right-aligns the trimmed order number in a field 9 characters wide: "123" becomes
            ' six spaces followed by "123", and an empty box becomes nine spaces. Text longer than
            ' 9 characters is left unchanged. GetHenkItiranData passes this padded text on as
            ' OrderNo.
            txtJyuNo.Text = String.Format("{0, " & 9 & "}", txtJyuNo.Text)
            '返却日のチェック
            If Trim(txtHenkYmdFr.Text) <> "" And Trim(txtHenkYmdTo.Text) <> "" Then
                ' The range is checked only when both ends are filled. The comparison is on the
                ' text, so it orders dates correctly only when both boxes hold them in the same
                ' fixed-width digit format.
                If txtHenkYmdFr.Text > txtHenkYmdTo.Text Then
                    ActiveControl = txtHenkYmdTo
                    strRtn_Msg = "返却日の範囲指定が不正です"
                    ' The form is re-enabled because this box appears while btnSearch_Click still
                    ' has it disabled. Clearing strRtn_Msg afterwards stops Finally from showing
                    ' the same message again.
                    Me.Enabled = True
                    Me.Cursor = Cursors.Default
                    MessageBox.Show(strRtn_Msg, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    strRtn_Msg = ""
                    GoTo FncErrCheck_exit
                End If
            End If

            FncErrCheck = 0

        Catch ex As Exception
            '呼び出し側のルーチン名＋キャッチした例外のメッセージを表示
            strRtn_Msg = ex.Message _
                & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString _
                & vbCrLf & New StackTrace().GetFrame(0).GetMethod.Name

        Finally
            If strRtn_Msg <> "" Then
                MessageBox.Show(strRtn_Msg, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

FncErrCheck_exit:
        Exit Function
    End Function
    ''' <summary>
    ''' Copies the screen criteria into m_Joken, runs either the returned or the outstanding query
    ''' into a fresh m_ds, and advances the progress dialog. Returns 0 on success and -255 on query
    ''' failure, cancel or exception. m_frmSyori must already exist, which btnSearch_Click ensures.
    ''' </summary>
    Private Function GetHenkItiranData() As Integer
        Dim strRtn_Msg As String = ""
        GetHenkItiranData = -255

        Try
            '//============================================
            txtHinCd.CdCheck()              '商品コード
            ' CdCheck runs on each code box before its Text is copied into m_Joken below.
            txtTokskCd.CdCheck()
            txtSoukoCd_Syukka.CdCheck()     '送り主側
            txtSoukoCd_Henk.CdCheck()       '返却先側
            '//============================================

            '条件の値をセット
            '-------------------------------------------------
            m_Joken.HenkStatus = radHenkSumi.Checked
            ' The report kind is taken straight from the combo's SelectedIndex, so the combo's
            ' item order must match the ReturnListQueries.ReportKind values.
            m_Joken.Report = CType(cboTyohyo.SelectedIndex, ReturnListQueries.ReportKind)

            ' One on-screen date pair serves both modes. With the returned option checked, it
            ' becomes the return-date range and the return warehouse filter applies. Otherwise it
            ' becomes the delivery-date range and the return warehouse is cleared. In each case
            ' the unused pair is set to empty.
            If m_Joken.HenkStatus = True Then
                m_Joken.HenkYmdFr = Trim(txtHenkYmdFr.Text)
                m_Joken.HenkYmdTo = Trim(txtHenkYmdTo.Text)
                m_Joken.HaitYmdFr = ""
                m_Joken.HaitYmdTo = ""
                '---------------------------------------------
                m_Joken.SoukoCd_Henk = Trim(txtSoukoCd_Henk.Text)       '返却先側
            Else
                m_Joken.HenkYmdFr = ""
                m_Joken.HenkYmdTo = ""
                m_Joken.HaitYmdFr = Trim(txtHenkYmdFr.Text)
                m_Joken.HaitYmdTo = Trim(txtHenkYmdTo.Text)
                m_Joken.SoukoCd_Henk = ""       '返却先側
            End If

            ' Taken without Trim, so the 9-character padding applied by FncErrCheck is kept.
            m_Joken.OrderNo = txtJyuNo.Text

            m_Joken.TokskCd = Trim(txtTokskCd.Text)
            m_Joken.ProductCode = Trim(txtHinCd.Text)
            m_Joken.GenbaNm_Like = Trim(txtGenbaNm.Text)
            m_Joken.SoukoCd_Syukka = Trim(txtSoukoCd_Syukka.Text)

            'キーのセット
            m_Joken.SetKeys()

            '進捗状況画面明細レコード数セット
            m_frmSyori.SetBarValue(1, 0, 0)

            ' The previous search's DataSet is disposed before a new one replaces it, so repeated
            ' searches do not keep old tables around.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            ' The query helpers receive only m_ds and the message string; m_Joken is filled above
            ' before either is called. A negative result jumps to the exit through Finally, which
            ' shows whatever is in strRtn_Msg.
            If m_Joken.HenkStatus = True Then

                If ReturnListQueries.GetData_Sumi(m_ds, strRtn_Msg) < 0 Then
                    GoTo GetHenkItiranData_exit
                End If
            Else
                If ReturnListQueries.GetData_Zan(m_ds, strRtn_Msg) < 0 Then
                    GoTo GetHenkItiranData_exit
                End If
            End If
            m_frmSyori.CountUp(0)

            ' A Cancel click is honoured right after the fetch. The cancel text is set so Finally
            ' reports it, and the result stays -255.
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                strRtn_Msg = "処理を中止しました。"
                GoTo GetHenkItiranData_exit
            End If

            GetHenkItiranData = 0

        Catch ex As Exception
            '呼び出し側のルーチン名＋キャッチした例外のメッセージを表示
            strRtn_Msg = ex.Message _
                & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString _
                & vbCrLf & New StackTrace().GetFrame(0).GetMethod.Name

        Finally
            If strRtn_Msg <> "" Then
                MessageBox.Show(strRtn_Msg, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

GetHenkItiranData_exit:
        Exit Function
    End Function
    ''' <summary>
    ''' Shows the sheet chosen by the first sort key, hides the others, and writes every row of
    ''' m_ds.Tables(0) to it followed by one totals row. Returns 0 on success or -255 if anything
    ''' throws.
    ''' </summary>
    Private Function ShowData() As Integer
        Dim strRtn_Msg As String = ""
        Dim w_DATATABLE As DataTable
        Dim w_ColIdx As typColIdx
        Dim sumMainSur As Decimal = 0
        Dim sumZanSur As Decimal = 0
        ShowData = -255

        Try
            'spdMain
            Dim intSheetIndex As Integer = CType(m_Joken.Key(0), Integer)
            spdMain.Sheets(intSheetIndex).Visible = True
            spdMain.ActiveSheetIndex = intSheetIndex

            For sheetIndex As Integer = 0 To spdMain.Sheets.Count - 1
                If sheetIndex = intSheetIndex Then Continue For
                spdMain.Sheets(sheetIndex).Visible = False
            Next


            ' w_ColIdx receives the column positions of the layout for the same key, so every cell
            ' write below goes through it rather than through fixed numbers.
            SetColIdx(w_ColIdx)

            w_DATATABLE = m_ds.Tables(0)

            With spdMain.ActiveSheet
                '明細行数
                .RowCount = 0
                ' Resetting to 0 first drops the previous search's rows, and the extra row holds
                ' the totals. With 5 data rows, RowCount becomes 6 and the totals go in row index
                ' 5.
                .RowCount = w_DATATABLE.Rows.Count + 1   '合計行を＋１

                '標準スタイル
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                ' The text style covers the whole sheet first. Narrower ranges then override it
                ' for the slip number, the two quantity columns, and the odometer columns from
                ' OdometerStart through OdometerEnd.
                .Cells(0, w_ColIdx.UriDenNo, .RowCount - 1, w_ColIdx.UriDenNo).StyleName = C_STYLENAME_TEXT_RIGHT

                .Cells(0, w_ColIdx.MainSur, .RowCount - 1, w_ColIdx.MainSur).StyleName = C_STYLENAME_SUR
                .Cells(0, w_ColIdx.ZanSur, .RowCount - 1, w_ColIdx.ZanSur).StyleName = C_STYLENAME_SUR
                .Cells(0, w_ColIdx.OdometerStart, .RowCount - 1, w_ColIdx.OdometerEnd).StyleName = C_STYLENAME_DISTANCE

                ' Column captions, and whether the slip-number and end-odometer columns are
                ' visible, follow the same returned/outstanding choice that picked the query in
                ' GetHenkItiranData.
                If m_Joken.HenkStatus = True Then
                    .Columns(w_ColIdx.MainYmd).Label = "返却日"
                    .Columns(w_ColIdx.MainSur).Label = "返却数"
                    .Columns(w_ColIdx.EndYmd).Label = "終了日"
                    .Columns(w_ColIdx.UriDenNo).Visible = True
                    .Columns(w_ColIdx.OdometerEnd).Visible = True
                Else
                    .Columns(w_ColIdx.MainYmd).Label = "配達日"
                    .Columns(w_ColIdx.MainSur).Label = "出荷数"
                    .Columns(w_ColIdx.EndYmd).Label = "返却予定日"
                    .Columns(w_ColIdx.UriDenNo).Visible = False
                    .Columns(w_ColIdx.OdometerEnd).Visible = False
                End If

                '明細データセット
                For i As Integer = 0 To w_DATATABLE.Rows.Count - 1
                    ' Fields read with ToString show a null field as empty text. CStr and CDec on
                    ' a null field throw instead, which ends the loop in the Catch and makes
                    ' ShowData return -255.
                    .Cells(i, w_ColIdx.JDataNo).Text = w_DATATABLE.Rows(i)("JDATA_NO").ToString
                    .Cells(i, w_ColIdx.JMeiSeq).Text = w_DATATABLE.Rows(i)("JMEI_SEQ").ToString
                    .Cells(i, w_ColIdx.UriDataNo).Text = w_DATATABLE.Rows(i)("URI_DATA_NO").ToString
                    .Cells(i, w_ColIdx.SyukkaNo).Text = w_DATATABLE.Rows(i)("SYUKKA_DATA_NO").ToString
                    .Cells(i, w_ColIdx.HenkYmd).Text = w_DATATABLE.Rows(i)("HENK_YMD").ToString
                    .Cells(i, w_ColIdx.EndYmd).Text = DateFormatter.Com06_DayFmt(CStr(w_DATATABLE.Rows(i)("END_YMD")))
                    .Cells(i, w_ColIdx.HinSyuRm).Text = w_DATATABLE.Rows(i)("HIN_SYU_RM").ToString
                    .Cells(i, w_ColIdx.OdometerStart).Text = w_DATATABLE.Rows(i)("ODOMETER_START").ToString
                    .Cells(i, w_ColIdx.OdometerEnd).Text = w_DATATABLE.Rows(i)("ODOMETER_END").ToString
                    .Cells(i, w_ColIdx.MainYmd).Text = DateFormatter.Com06_DayFmt(CStr(w_DATATABLE.Rows(i)("MAIN_YMD")))
                    .Cells(i, w_ColIdx.MainTime).Text = w_DATATABLE.Rows(i)("MAIN_TIME").ToString
                    ' MainSur is stored as a Decimal value so the quantity style formats it, while
                    ' ZanSur below is written as text.
                    .Cells(i, w_ColIdx.MainSur).Value = CDec(w_DATATABLE.Rows(i)("MAIN_SUR"))
                    .Cells(i, w_ColIdx.HenkKbnNm).Text = w_DATATABLE.Rows(i)("HENK_KBN_NM").ToString
                    .Cells(i, w_ColIdx.ZanSur).Text = w_DATATABLE.Rows(i)("ZAN_SUR").ToString
                    .Cells(i, w_ColIdx.TokskCd).Text = w_DATATABLE.Rows(i)("TOKSK_CD").ToString
                    .Cells(i, w_ColIdx.TokskRm).Text = w_DATATABLE.Rows(i)("TOKSK_RM").ToString
                    .Cells(i, w_ColIdx.HinCd).Text = w_DATATABLE.Rows(i)("HIN_CD").ToString
                    .Cells(i, w_ColIdx.HinNm).Text = w_DATATABLE.Rows(i)("HIN_NM1").ToString
                    .Cells(i, w_ColIdx.KIKAKU).Text = w_DATATABLE.Rows(i)("KIKAKU").ToString
                    .Cells(i, w_ColIdx.JyuNo).Text = w_DATATABLE.Rows(i)("JYU_NO").ToString
                    .Cells(i, w_ColIdx.UriDenNo).Text = w_DATATABLE.Rows(i)("DEN_NO").ToString
                    .Cells(i, w_ColIdx.StartYmd).Text = DateFormatter.Com06_DayFmt(CStr(w_DATATABLE.Rows(i)("START_YMD")))
                    ' The site name is the two name fields, each trimmed, joined with nothing in
                    ' between.
                    .Cells(i, w_ColIdx.GenbaNm).Text = CStr(w_DATATABLE.Rows(i)("GENBA_NM1")).Trim _
                                                       & CStr(w_DATATABLE.Rows(i)("GENBA_NM2")).Trim
                    ' The totals add the raw field values; for example, MAIN_SUR values of 3, 5
                    ' and -2 give 6 in the totals row.
                    sumMainSur += CDec(w_DATATABLE.Rows(i)("MAIN_SUR"))
                    sumZanSur += CDec(w_DATATABLE.Rows(i)("ZAN_SUR"))
                Next
                ' The "合計" caption goes in the column the sheet is keyed on. Any other key value
                ' leaves the caption out, but the sums are still written.
                Select Case m_Joken.Key(0)
                    Case ReturnListQueries.enmKey.MainYmd
                        .Cells(.RowCount - 1, w_ColIdx.MainYmd).Text = "合計"
                    Case ReturnListQueries.enmKey.GenbaNm
                        .Cells(.RowCount - 1, w_ColIdx.GenbaNm).Text = "合計"
                    Case ReturnListQueries.enmKey.ProductCode
                        .Cells(.RowCount - 1, w_ColIdx.HinCd).Text = "合計"
                End Select

                .Cells(.RowCount - 1, w_ColIdx.MainSur).Value = sumMainSur
                .Cells(.RowCount - 1, w_ColIdx.ZanSur).Value = sumZanSur

                '合計行の色を指定
                .Cells(.RowCount - 1, 0, .RowCount - 1, .ColumnCount - 1).BackColor = SessionContext.gcolorGokeiBack
                .Cells(.RowCount - 1, 0, .RowCount - 1, .ColumnCount - 1).ForeColor = SessionContext.gcolorGokeiFore

            End With

            '表示モードに変更
            SubChangeMode(MyMode.Hyoji)

            ShowData = 0

        Catch ex As Exception
            '呼び出し側のルーチン名＋キャッチした例外のメッセージを表示
            strRtn_Msg = ex.Message _
                & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString _
                & vbCrLf & New StackTrace().GetFrame(0).GetMethod.Name

        Finally
            If strRtn_Msg <> "" Then
                MessageBox.Show(strRtn_Msg, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

ShowData_exit:
        Exit Function

    End Function
    ''' <summary>
    ''' Fills the column-index structure from the enum for the layout of the first sort key: the
    ''' date layout, the site-name layout, or otherwise the product layout. ByRef makes the
    ''' assignments land in the caller's w_ColIdx. All three branches set the same members, so none
    ''' keeps a value from an earlier call.
    ''' </summary>
    Private Sub SetColIdx(ByRef PO_usrColIdx As typColIdx)
        Dim strRtn_Msg As String = ""

        Try
            Select Case m_Joken.Key(0)
                Case ReturnListQueries.enmKey.MainYmd
                    PO_usrColIdx.JDataNo = enmCol_Henk.JDataNo
                    PO_usrColIdx.JMeiSeq = enmCol_Henk.JMeiSeq
                    PO_usrColIdx.UriDataNo = enmCol_Henk.UriDataNo
                    PO_usrColIdx.SyukkaNo = enmCol_Henk.SyukkaNo
                    PO_usrColIdx.HenkYmd = enmCol_Henk.HenkYmd
                    PO_usrColIdx.MainYmd = enmCol_Henk.MainYmd
                    PO_usrColIdx.MainTime = enmCol_Henk.MainTime
                    PO_usrColIdx.MainSur = enmCol_Henk.MainSur
                    PO_usrColIdx.HenkKbnNm = enmCol_Henk.HenkKbnNm
                    PO_usrColIdx.ZanSur = enmCol_Henk.ZanSur
                    PO_usrColIdx.EndYmd = enmCol_Henk.EndYmd
                    PO_usrColIdx.HinSyuRm = enmCol_Henk.HinSyuRm
                    PO_usrColIdx.OdometerStart = enmCol_Henk.OdometerStart
                    PO_usrColIdx.OdometerEnd = enmCol_Henk.OdometerEnd
                    PO_usrColIdx.TokskCd = enmCol_Henk.TokskCd
                    PO_usrColIdx.TokskRm = enmCol_Henk.TokskRm
                    PO_usrColIdx.HinCd = enmCol_Henk.HinCd
                    PO_usrColIdx.HinNm = enmCol_Henk.HinNm
                    PO_usrColIdx.KIKAKU = enmCol_Henk.KIKAKU
                    PO_usrColIdx.UriDenNo = enmCol_Henk.UriDenNo
                    PO_usrColIdx.JyuNo = enmCol_Henk.JyuNo
                    PO_usrColIdx.StartYmd = enmCol_Henk.StartYmd
                    PO_usrColIdx.GenbaNm = enmCol_Henk.GenbaNm
                    PO_usrColIdx.ListEnd = enmCol_Henk.ListEnd
                Case ReturnListQueries.enmKey.GenbaNm
                    PO_usrColIdx.JDataNo = enmCol_Toksk.JDataNo
                    PO_usrColIdx.JMeiSeq = enmCol_Toksk.JMeiSeq
                    PO_usrColIdx.UriDataNo = enmCol_Toksk.UriDataNo
                    PO_usrColIdx.SyukkaNo = enmCol_Toksk.SyukkaNo
                    PO_usrColIdx.HenkYmd = enmCol_Toksk.HenkYmd
                    PO_usrColIdx.MainYmd = enmCol_Toksk.MainYmd
                    PO_usrColIdx.MainTime = enmCol_Toksk.MainTime
                    PO_usrColIdx.MainSur = enmCol_Toksk.MainSur
                    PO_usrColIdx.HenkKbnNm = enmCol_Toksk.HenkKbnNm
                    PO_usrColIdx.ZanSur = enmCol_Toksk.ZanSur
                    PO_usrColIdx.EndYmd = enmCol_Toksk.EndYmd
                    PO_usrColIdx.HinSyuRm = enmCol_Toksk.HinSyuRm
                    PO_usrColIdx.OdometerStart = enmCol_Toksk.OdometerStart
                    PO_usrColIdx.OdometerEnd = enmCol_Toksk.OdometerEnd
                    PO_usrColIdx.TokskCd = enmCol_Toksk.TokskCd
                    PO_usrColIdx.TokskRm = enmCol_Toksk.TokskRm
                    PO_usrColIdx.HinCd = enmCol_Toksk.HinCd
                    PO_usrColIdx.HinNm = enmCol_Toksk.HinNm
                    PO_usrColIdx.KIKAKU = enmCol_Toksk.KIKAKU
                    PO_usrColIdx.UriDenNo = enmCol_Toksk.UriDenNo
                    PO_usrColIdx.JyuNo = enmCol_Toksk.JyuNo
                    PO_usrColIdx.StartYmd = enmCol_Toksk.StartYmd
                    PO_usrColIdx.GenbaNm = enmCol_Toksk.GenbaNm
                    PO_usrColIdx.ListEnd = enmCol_Toksk.ListEnd
                ' Any key other than MainYmd and GenbaNm, not only ProductCode, gets the product
                ' layout here.
                Case Else
                    PO_usrColIdx.JDataNo = enmCol_Hin.JDataNo
                    PO_usrColIdx.JMeiSeq = enmCol_Hin.JMeiSeq
                    PO_usrColIdx.UriDataNo = enmCol_Hin.UriDataNo
                    PO_usrColIdx.SyukkaNo = enmCol_Hin.SyukkaNo
                    PO_usrColIdx.HenkYmd = enmCol_Hin.HenkYmd
                    PO_usrColIdx.MainYmd = enmCol_Hin.MainYmd
                    PO_usrColIdx.MainTime = enmCol_Hin.MainTime
                    PO_usrColIdx.MainSur = enmCol_Hin.MainSur
                    PO_usrColIdx.HenkKbnNm = enmCol_Hin.HenkKbnNm
                    PO_usrColIdx.ZanSur = enmCol_Hin.ZanSur
                    PO_usrColIdx.EndYmd = enmCol_Hin.EndYmd
                    PO_usrColIdx.HinSyuRm = enmCol_Hin.HinSyuRm
                    PO_usrColIdx.OdometerStart = enmCol_Hin.OdometerStart
                    PO_usrColIdx.OdometerEnd = enmCol_Hin.OdometerEnd
                    PO_usrColIdx.TokskCd = enmCol_Hin.TokskCd
                    PO_usrColIdx.TokskRm = enmCol_Hin.TokskRm
                    PO_usrColIdx.HinCd = enmCol_Hin.HinCd
                    PO_usrColIdx.HinNm = enmCol_Hin.HinNm
                    PO_usrColIdx.KIKAKU = enmCol_Hin.KIKAKU
                    PO_usrColIdx.UriDenNo = enmCol_Hin.UriDenNo
                    PO_usrColIdx.JyuNo = enmCol_Hin.JyuNo
                    PO_usrColIdx.StartYmd = enmCol_Hin.StartYmd
                    PO_usrColIdx.GenbaNm = enmCol_Hin.GenbaNm
                    PO_usrColIdx.ListEnd = enmCol_Hin.ListEnd
            End Select

        Catch ex As Exception
            '呼び出し側のルーチン名＋キャッチした例外のメッセージを表示
            strRtn_Msg = ex.Message _
                & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString _
                & vbCrLf & New StackTrace().GetFrame(0).GetMethod.Name

        Finally
            If strRtn_Msg <> "" Then
                MessageBox.Show(strRtn_Msg, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

End Class
