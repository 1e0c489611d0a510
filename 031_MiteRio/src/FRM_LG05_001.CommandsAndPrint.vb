' Supplies the command side of a listing screen: switching function keys by screen mode,
' correcting date ranges, opening the order-entry program from a grid double click, and printing
' or exporting the displayed rows. For F10 (print), a printer is chosen and PrintCommon is called.
' PrintCommon checks the template, opens the progress form m_frmSyori and fills the condition text
' m_prtJoken, then PrintData writes m_dtHyoji into XlsxReport1. The result is either previewed or
' sent straight to the printer. F11 (Excel) rebuilds m_prtJoken itself and hands the grid to
' SetExceDirectOut. PrintCommon closes m_frmSyori on success, and the key handlers' Finally blocks
' close any that remains; most methods collect one error text and show it from their Finally
' block.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_LG05_001
    Inherits FRM_COM01_001

    '==========================================================================================
    '   共通処理
    '==========================================================================================
#Region "セル罫線設定"
    ''' <summary>
    ''' Puts a blue thin right-hand border on the ZanSur column of the active sheet. Returns C_OK,
    ''' or C_ERROR after showing the exception text.
    ''' </summary>
    Private Function SpdWriteKeisen() As Integer

        Dim strErrMsg As String = ""
        ' Stays C_ERROR unless every step of the Try block completes.
        Dim nRet As Integer = C_ERROR

        Try

            Dim Left As FarPoint.Win.ComplexBorderSide
            Dim Top As FarPoint.Win.ComplexBorderSide
            Dim Right As FarPoint.Win.ComplexBorderSide
            Dim Bottom As FarPoint.Win.ComplexBorderSide

            Left = Nothing
            Top = Nothing
            Right = Nothing
            Bottom = Nothing

            Dim sv As FarPoint.Win.Spread.SheetView = Me.spdMain.ActiveSheet

            ' Covers every row of column 7, one column wide, sized from RowCount at call time, so
            ' rows added later fall outside the border. Only the right side gets a style, and it
            ' is drawn as a thin line.
            Dim ColRangeZanSur As New FarPoint.Win.Spread.Model.CellRange(0, enmCol.ZanSur, sv.RowCount, 1)
            Right = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine, System.Drawing.Color.Blue)
            sv.SetOutlineBorder(ColRangeZanSur, New FarPoint.Win.ComplexBorder(Left, Top, Right, Bottom))

            sv = Nothing

            nRet = C_OK

        Catch ex As Exception

            strErrMsg = ex.Message & vbCrLf & vbCrLf

            ' A new StackTrace's frame 0 is the method that built it, so the message ends with
            ' this class and method name; the other Catch blocks in this class use the same
            ' pattern.
            Dim sf As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)     'スタックフレーム(とりあえず自分自身のメソッド情報取得)
            strErrMsg = strErrMsg & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            'ｴﾗｰ時のみMSG出力
            If strErrMsg <> "" Then
                ' Shown only when the Catch filled strErrMsg; the caller learns of the failure
                ' only from the return value.
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return nRet

    End Function
#End Region

    '------------------------------------------------------------------------------------------
    '画面モード  設定
    '
    '引数    ：モード
    '------------------------------------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim strErrMsg As String = ""

        Try

            ' F5 to F9 stay out of use in every mode, and only Hyoji enables F10 (print) and F11
            ' (Excel). Of the key overrides below, only those two have bodies.
            Select Case PI_Mode
                ' InitErr hides the condition panel and leaves none of the function keys F5 to F11
                ' usable.
                Case MyMode.InitErr

                    '起動時ｴﾗｰ  (⇒終了ｷｰのみ、他は全て無効)
                    pnl1.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Init shows the condition panel, keeps F5 to F11 disabled and puts focus on the
                ' customer code box.
                Case MyMode.Init

                    '抽出結果なし ｴﾗｰでない時は常に有効
                    pnl1.Visible = True

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = txtTokskCd

                ' Hyoji does not touch the panel's visibility; it only reveals the grid and moves
                ' focus to it.
                Case MyMode.Hyoji

                    '抽出結果あり
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                    spdMain.Visible = True

                    Me.ActiveControl = spdMain

                ' An unknown mode only queues a message for the Finally block; m_mode is still
                ' assigned below.
                Case Else
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & _
                                "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf

            Dim sf As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)     'スタックフレーム(とりあえず自分自身のメソッド情報取得)
            strErrMsg = strErrMsg & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '==========================================================================================
    '   イベント
    '==========================================================================================
#Region "画面初期処理"
    ''' <summary>
    ''' Runs after any of the four From date boxes is validated and raises the matching To box to
    ''' the From value when To is lower. An empty To compares lower than any non-empty From and is
    ''' filled with it, while an empty From changes nothing.
    ''' </summary>
    Private Sub txtNoukiYmdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKikanYmdFr.Validated, txtHenkYoteiYmdFr.Validated, txtHenkYmdFr.Validated, txtEndYmdFr.Validated
        Dim txtFr As Ctl_GcColorDate
        Dim txtTo As Ctl_GcColorDate

        If sender Is txtKikanYmdFr Then
            txtFr = txtKikanYmdFr
            txtTo = txtKikanYmdTo
        ElseIf sender Is txtHenkYoteiYmdFr Then
            txtFr = txtHenkYoteiYmdFr
            txtTo = txtHenkYoteiYmdTo
        ElseIf sender Is txtEndYmdFr Then
            txtFr = txtEndYmdFr
            txtTo = txtEndYmdTo
        Else
            txtFr = txtHenkYmdFr
            txtTo = txtHenkYmdTo
        End If

        ' This is a plain string comparison, so the order is only right while both boxes hold text
        ' in the same fixed-width digit format.
        If Trim(txtTo.Text) < Trim(txtFr.Text) Then
            txtTo.Text = txtFr.Text
        End If
    End Sub

#End Region

#Region "dblSpread_CellDoubleClick"
    ''' <summary>
    ''' Opens the order-entry program for the order number in the double-clicked row, passing
    ''' company, operator, terminal and the number on its command line. It then waits up to about
    ''' five seconds for the program to appear in the active-program table.
    ''' </summary>
    Private Sub spdMain_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick
        '受注No ﾀﾞﾌﾞﾙｸﾘｯｸ ⇒受注入力起動（検索実行）
        Dim strPath As String = m_exePath_Jyu
        Dim strPgId As String = C_JYU_PGID
        Dim strParam As String
        Dim strKaiCd As String
        Dim strTanCd As String
        Dim strJyuNo As String
        Dim nRet As Integer
        Dim strErrMsg As String = ""
        Dim hWnd As IntPtr
        ' True only between registering the program ID and a successful Process.Start; the Finally
        ' block uses it to remove a registration whose launch did not happen.
        Dim blnEntry As Boolean = False    '起動登録済みで未起動

        Try

            ' Header clicks leave before the form is disabled; the Finally block still runs and
            ' sets Enabled and the cursor to their normal values.
            If e.ColumnHeader Then Exit Sub
            '入力方法権限チェック
            If Not FK01_Kengen_CanUse(m_nKyokaKbn_Jyu) Then
                Exit Sub
            End If

            '読込データがある時のみ
            strJyuNo = spdMain.ActiveSheet.Cells(e.Row, enmCol.JdataNo).Text.Trim()
            ' A row whose order number cell reads 0 has no order behind it and is ignored.
            If strJyuNo = "0" Then
                Exit Sub
            End If

            ' From here on every Exit Sub passes through Finally, which re-enables the form and
            ' restores the cursor.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' Space-separated arguments: company, operator, terminal, terminal name, a fixed 0, a
            ' fixed mode word, then the order number last.
            strParam = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " 0 即時修正 " & strJyuNo

            ' A negative result stops here. C_NO_SELECT means order entry is already on screen,
            ' and the user is told to close it first.
            nRet = FK01_FncCheckHyojiPG(strPgId, hWnd, strErrMsg)
            Select Case nRet
                Case Is < 0 '異常
                    Exit Sub
                Case C_NO_SELECT
                    MessageBox.Show("受注入力は表示中です。先に閉じてください", C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
            End Select

            strKaiCd = ""
            strTanCd = ""
            ' Registers this launch under the program ID. A positive result means the program is
            ' running on another terminal, and strTanCd holds the code that is named in the
            ' message.
            nRet = FK01_FncEntry_PGID(strPgId, strKaiCd, strTanCd, strErrMsg, False)
            If nRet <> 0 Then
                If nRet > 0 Then
                    strErrMsg = "他の端末で 『" & strTanCd & "』 が起動されているため、" & vbCrLf & "この端末で 『受注入力』 を起動することはできません。"
                End If
                Exit Sub
            End If

            blnEntry = True
            Dim ps As System.Diagnostics.Process

            ' Process.Start returns Nothing when no new process is started, which is treated as a
            ' failed launch.
            ps = System.Diagnostics.Process.Start(strPath, strParam)

            '起動失敗の場合は終了
            If ps Is Nothing Then
                strErrMsg = "プログラムの起動に失敗しました。" & vbCrLf & strErrMsg
                Exit Sub
            End If
            ' Only the Process handle is released; the launched program keeps running. Once the
            ' process has started, the registration is no longer removed by the Finally block.
            ps.Dispose()
            blnEntry = False

            '受注入力画面が開くまで待機
            Dim nLoopCnt As Integer = 0

            ' Polls every 100 ms, and ReadPgHandle returns C_OK once the started program has a row
            ' with a non-zero handle. After 51 consecutive C_NO_SELECT results (about 5.1 s of
            ' sleeping) the wait ends quietly and the form is re-enabled.
            While True

                '100ms  待つ
                System.Threading.Thread.Sleep(100)

                '対象PG ハンドル読込
                nRet = ReadPgHandle(strPgId, strErrMsg)
                ' strErrMsg is passed ByRef and ReadPgHandle blanks it first, so earlier text is
                ' lost; after an error it holds text that ReadPgHandle has already displayed.
                Select Case nRet
                    Case C_OK
                        Exit While
                    Case C_NO_SELECT
                        nLoopCnt = nLoopCnt + 1

                        If nLoopCnt > 50 Then   '5秒間 待っても開いていない場合は待機を終了する
                            Exit While
                        End If

                        '処理を継続
                    Case Else
                        '終了
                        ' ReadPgHandle has already shown its own message.
                        strErrMsg = ""
                        Exit Sub
                End Select
            End While
        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf

            Dim sf As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)     'スタックフレーム(とりあえず自分自身のメソッド情報取得)
            strErrMsg = strErrMsg & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            ' Removes the program ID registration when no process was started, including when an
            ' exception came between registering and starting.
            If blnEntry Then FK01_FncClear_PGID(strPgId, "")   '起動できなかった登録を消す
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

    '※共通002より関数をコピー
#Region "対象PGハンドル 読込"
    ''' <summary>
    ''' Checks whether C14_ACTIVE_PG holds a row with a non-zero HWND for this program ID, terminal
    ''' and company. Returns C_OK when the query succeeds and C_NO_SELECT, with no message, when
    ''' ExecuteAdapter reports Com01Err.Inv. Returns C_ERROR after showing its own message for an
    ''' empty ID, a failed query or an exception.
    ''' </summary>
    Private Function ReadPgHandle(ByVal PI_PgId As String, _
                                  ByRef PO_ErrMsg As String _
                                   ) As Integer

        'Func実行 命名規約
        '  戻り値   0:正常   0以外:異常   9:キャンセル   (※絶対値が1桁のものは、ユーザへのメッセージ出力済)
        '  ※アプリケーション情報部に対する接続・処理は、このルールで処理の良否を判別する

        Dim nErr As Com01Def.Com01Err
        Dim strSQL As String          'SQL分
        Dim SQLdr As DataSet = Nothing
        Dim nRet As Integer = C_ERROR

        Try
            PO_ErrMsg = ""

            PI_PgId = Trim(PI_PgId)

            PO_ErrMsg = ""

            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If


            '対象PGハンドル取得
            strSQL = ""

            strSQL = strSQL & "SELECT HWND FROM C14_ACTIVE_PG "
            strSQL = strSQL & " WHERE"

            strSQL = strSQL & "   HWND <> 0 AND "

            ' Single quotes in each value are doubled before it is embedded in the SQL text.
            strSQL = strSQL & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL = strSQL & "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSQL = strSQL & "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "


            SQLdr = New DataSet

            ' Only the returned code is examined; the rows loaded into SQLdr are not read here.
            nErr = gcnnMain.ExecuteAdapter(strSQL, SQLdr, "")

            '取得
            If nErr < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            ElseIf nErr = Com01Def.Com01Err.Inv Then
                'メッセージは出さない ⇒呼び出し元で対処
                Return C_NO_SELECT
            End If

            ' Any non-negative code other than Inv counts as found.
            Return C_OK

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf

            Dim sf As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)     'スタックフレーム(とりあえず自分自身のメソッド情報取得)
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' PO_ErrMsg is displayed here, so callers must not show it again. The C_OK and
            ' C_NO_SELECT returns leave it empty, so nothing is shown for them.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Reached only through Exit Try or the Catch, so nRet is still C_ERROR.
        Return nRet

    End Function
#End Region

    '==========================================================================================
    '   イベント
    '==========================================================================================
#Region "各種ボタン押下処理"

    ''' <summary>
    ''' SubChangeMode never enables F5, F6, F8 or F9, and these overrides do nothing.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

    End Sub

    Protected Overrides Sub SubF6Syori()

    End Sub

    Protected Overrides Sub SubF8Syori()

    End Sub

    Protected Overrides Sub SubF9Syori()

    End Sub

    ''' <summary>
    ''' Print on F10. Chooses a printer and makes it the Windows default while the report is built
    ''' by PrintCommon. The report is then previewed or printed directly, and the Finally block
    ''' restores gstrDefaultPrinterNm on every exit.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()

        'F10:印刷
        Dim strErrMsg As String = ""

        Try

            '操作ログ出力
            FK01_WriteOpeLog("印刷", "得意先コード: " & txtTokskCd.Text.Trim() & " ,現場名: " & txtGenbaNm.Text.Trim() & _
                             " ,商品コード: " & txtHinCd.Text.Trim())


            'ｶｰｿﾙを待機中に設定
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim strPrinter As String = ""
            Dim blnPrinterOff As Boolean = False
            Dim strPrinterWindows As String = ""

            'カレントプリンタ設定用にINI読込
            Call Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", strPrinter)
            'LANプリンタの状態をチェック
            Dim strNowPrinter As String = ""
            ' The printer remembered in the INI file under this form's name is checked first. When
            ' the check yields no name, strPrinterWindows, filled by the same call, is used
            ' instead.
            strNowPrinter = Com02_CheckWanPrinter(strPrinter, strPrinterWindows, blnPrinterOff)

            If strNowPrinter = "" Then
                strNowPrinter = strPrinterWindows
                ' With preview on, an empty printer name is accepted so the report can still be
                ' viewed; without preview the print is abandoned. The Exit Sub still runs the
                ' Finally block.
                If Not chkPreview.Checked And strNowPrinter = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & "プリンタを設定してください", C_XLS_SHEET_NM, MessageBoxButtons.OK)
                    Exit Sub
                End If
            End If

            '直前で選択されていたプリンタにカレントプリンタを設定
            FK01_SetDefaultPrinter(strNowPrinter)

            '印刷処理呼び出し
            If PrintCommon(False, strErrMsg) < 0 Then Exit Sub

            'プレビューフォーム呼び出し
            Dim frmPreview As FRM_COM01_Preview
            ' When PrintCommon fails, its error text is already in strErrMsg for the outer
            ' Finally. A PrintData failure comes back with empty text because PrintData displays
            ' it itself.
            frmPreview = New FRM_COM01_Preview(C_XLS_SHEET_NM, gstrMyTmpDirNm & "\貸出一覧表", strNowPrinter)

            ' The document built for the sheet is handed to the preview form, and the inner
            ' Finally disposes the form whether it was shown or printed.
            Try
                'プレビュー用データセット
                frmPreview.SetDocument(XlsxReport1.GetDocument(C_XLS_SHEET_NM))

                If chkPreview.Checked Then 'チェックボックスが選択されている場合
                    frmPreview.ShowDialog(Me)
                Else
                    frmPreview.PrintDirect()
                End If
            Finally
                frmPreview.Dispose()
            End Try
            frmPreview = Nothing

        Catch ex As Exception

            strErrMsg = ex.Message & vbCrLf & vbCrLf

            Dim sf As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)     'スタックフレーム(とりあえず自分自身のメソッド情報取得)
            strErrMsg = strErrMsg & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            'システム規定のプリンタに戻す
            FK01_SetDefaultPrinter(gstrDefaultPrinterNm)

            Try
                ' m_frmSyori is still set only when PrintCommon left before its own close, such as
                ' after a PrintData failure or cancel. Any error while closing it is ignored so
                ' the form is still re-enabled.
                If m_frmSyori IsNot Nothing Then
                    Dim hWnd As System.IntPtr

                    hWnd = Me.Handle
                    Call FK01_FncToTopGamen(hWnd, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            'ｶｰｿﾙを元に戻す
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            '例外ｴﾗｰ発生時のみ
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Excel export on F11. Refuses an empty grid, logs the conditions and writes them one per line
    ''' into m_prtJoken. It then passes the grid with that text to SetExceDirectOut.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()

        'F11:エクセル
        Dim strErrMsg As String = ""

        Try

            ' The message is shown by the Finally block; the form has not been disabled yet.
            If spdMain.ActiveSheet.RowCount = 0 Then
                strErrMsg = "出力するデータがありません"
                Exit Sub
            End If

            '操作ログ出力
            FK01_WriteOpeLog("エクセル", "得意先コード: " & txtTokskCd.Text.Trim() & " ,現場名: " & txtGenbaNm.Text.Trim() & _
                             " ,商品コード: " & txtHinCd.Text.Trim())


            'ｶｰｿﾙを待機中に設定
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' Length = 0 empties the shared builder that PrintCommon also refills. Customer and
            ' item text come from the current boxes and labels, while the date ranges and the
            ' outstanding-only flag come from m_Joken.
            m_prtJoken.Length = 0
            m_prtJoken.AppendLine("得意先: " & txtTokskCd.Text & " " & lblTokskRm.Text & " ")
            m_prtJoken.AppendLine("商品: " & txtHinCd.Text & " " & lblHinRm.Text & " ")
            m_prtJoken.AppendLine("開始日:" & Com06_DayFmt(m_Joken.KikanYmdFr) & "～" & Com06_DayFmt(m_Joken.KikanYmdTo) & " ")
            m_prtJoken.AppendLine("終了日:" & Com06_DayFmt(m_Joken.EndYmdFr) & "～" & Com06_DayFmt(m_Joken.EndYmdTo) & " ")
            m_prtJoken.AppendLine("返却日:" & Com06_DayFmt(m_Joken.HenkYmdFr) & "～" & Com06_DayFmt(m_Joken.HenkYmdTo) & " ")
            If m_Joken.chkMiHenk Then
                m_prtJoken.AppendLine("返却残ありのみ ")
            End If

            Call SetExceDirectOut(Me, C_XLS_SHEET_NM, spdMain, m_prtJoken, strErrMsg)

        Catch ex As Exception

            strErrMsg = ex.Message & vbCrLf & vbCrLf

            Dim sf As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)     'スタックフレーム(とりあえず自分自身のメソッド情報取得)
            strErrMsg = strErrMsg & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            Try
                ' Closes any progress form still referenced by m_frmSyori, in the same way as
                ' SubF10Syori.
                If m_frmSyori IsNot Nothing Then
                    Dim hWnd As System.IntPtr

                    hWnd = Me.Handle
                    Call FK01_FncToTopGamen(hWnd, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            'ｶｰｿﾙを元に戻す
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            '例外ｴﾗｰ発生時のみ
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Shared print preparation: checks the template, opens the progress form, fills m_prtJoken and
    ''' the design layout fields, and runs PrintData. Returns C_OK after closing the progress form.
    ''' Otherwise returns C_ERROR with PO_ErrMsg holding its own error text, or empty when PrintData
    ''' already showed the failure; it shows no message itself.
    ''' </summary>
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean, _
                                     ByRef PO_ErrMsg As String _
                                      ) As Integer

        Dim nRet As Integer = C_ERROR

        Try

            PO_ErrMsg = ""

            'デザインファイル有
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                ' A non-zero result from the existence check means the template file is missing.
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Try
            End If


            '処理中画面の起動
            m_frmSyori = New FRM_COM09_001(Me, True, {"データ出力中"})            ' 処理中画面 起動
            ' PrintData calls SetBarValue again once the row count is known.
            m_frmSyori.SetBarValue(1, 0, 0)
            'この流れは印刷メソッド抜けた時に閉じるが例外的に閉じるﾀｲﾐﾝｸﾞ考慮して閉じる

            With m_prtJoken
                ' Conditions are appended on one line separated by spaces, unlike the one-per-line
                ' text that SubF11Syori builds.
                .Length = 0
                .Append("得意先: " & txtTokskCd.Text & " " & lblTokskRm.Text & " ")
                .Append("商品: " & txtHinCd.Text & " " & lblHinRm.Text & " ")
                .Append("開始日:" & Com06_DayFmt(m_Joken.KikanYmdFr) & "～" & Com06_DayFmt(m_Joken.KikanYmdTo) & " ")
                .Append("終了日:" & Com06_DayFmt(m_Joken.EndYmdFr) & "～" & Com06_DayFmt(m_Joken.EndYmdTo) & " ")
                .Append("返却日:" & Com06_DayFmt(m_Joken.HenkYmdFr) & "～" & Com06_DayFmt(m_Joken.HenkYmdTo) & " ")
                If m_Joken.chkMiHenk Then
                    .Append("返却残ありのみ ")
                End If
            End With

            ' Layout read by PrintData: detail rows begin from template row 9, and each record
            ' advances m_xlsOutRowCount by m_Design_Rows, here 1.
            m_Design_StartRow = 9    '開始行
            m_Design_Rows = 1     ' 行数
            m_Design_PageRow = C_DSN_PAGEROW
            m_Design_ShtNm = C_XLS_SHEET_NM     'ｼｰﾄ名
            m_Design_Cols = C_DSN_COLS  '列数

            'データセット検索〜Excel書込み
            If PrintData(PI_ForExcel) < 0 Then Exit Try

            '処理中画面 終了処理
            Dim nRetWk As Integer
            Dim hWnd As System.IntPtr

            hWnd = Me.Handle
            ' Brings this form back to the top before the progress form is closed.
            nRetWk = FK01_FncToTopGamen(hWnd, PO_ErrMsg)
            m_frmSyori.Close()
            m_frmSyori = Nothing

            Return C_OK

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf

            Dim sf As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)     'スタックフレーム(とりあえず自分自身のメソッド情報取得)
            PO_ErrMsg = PO_ErrMsg & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return nRet

    End Function

    '帳票出力
    Private Function PrintData(ByVal PI_ForExcel As Boolean) As Integer

        ' Writes every row of m_dtHyoji into the template through XlsxReport1 and shows its own
        ' error or cancel message. Returns C_OK only after Page.End and Report.End have run;
        ' otherwise returns C_ERROR.
        Dim strErrMsg As String = ""
        Dim nRowIndex As Integer
        Dim nStartRow As Integer

        Dim nRet As Integer = C_ERROR

        Try

            With XlsxReport1

                '処理中画面 件数
                m_frmSyori.SetBarValue(m_dtHyoji.Rows.Count, 0, 0)

                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm
                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Speed, C_XLS_SHEET_NM)
                .Report.File()


                'すべてのページ
                .Page.Start(m_Design_ShtNm, "1")

                .Page.Repeat(1, m_Design_PageRow)
                'ヘッダー

                .Cell("**会社コード").Value = gstrKaiCd & "　" & gstrKaiRyk
                .Cell("**条件").Value = m_prtJoken.ToString()
                .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                ' Counts output rows; it gives both the detail index for the named cells and the
                ' sheet position passed to Pos.
                m_xlsOutRowCount = 0

                Dim nCnt As Integer
                For nCnt = 0 To m_dtHyoji.Rows.Count - 1 Step 1

                    '改ページチェック
                    Call KaiPage(False)

                    ' With StartRow 9, the first record gives nRowIndex 0 and nStartRow 8; the
                    ' third gives 2 and 10.
                    nRowIndex = m_xlsOutRowCount    '要素
                    nStartRow = m_Design_StartRow + m_xlsOutRowCount - 1    '位置

                    Dim drHyoji As DataRow = m_dtHyoji.Rows(nCnt)

                    ' One data row may carry a customer heading, a site heading, an item, a
                    ' shipment part and a return part. Each is written only when its key field or
                    ' date is present, so several can share one output row. If HIN_CD is also set,
                    ' it overwrites the site name placed in the item-code cell.
                    If drHyoji.Item("TOKSK_CD").ToString.Trim <> "" Then
                        Call KaiPage(False)
                        .Cell("**得意先コード", 0, nRowIndex).Value = drHyoji.Item("TOKSK_CD").ToString.Trim
                        .Cell("**得意先略名", 0, nRowIndex).Value = drHyoji.Item("TOKSK_RM").ToString.Trim
                        .Cell("**商品コード", 0, nRowIndex).Value = drHyoji.Item("GENBA_NM1_2").ToString.Trim
                        ' Columns 3 to 10 are merged so the name spans them. A customer heading is
                        ' shaded from column 1 to C_DSN_COLS, while a site-only heading is shaded
                        ' from column 3.
                        .Pos(3, nStartRow, 10, nStartRow).Attr.MergeCells = True
                        .Pos(1, nStartRow, C_DSN_COLS, nStartRow).Attr.BackColor = Color.Gainsboro
                    ElseIf drHyoji.Item("GENBA_NM1_2").ToString.Trim <> "" Then
                        Call KaiPage(False)
                        .Cell("**商品コード", 0, nRowIndex).Value = drHyoji.Item("GENBA_NM1_2").ToString.Trim
                        .Pos(3, nStartRow, 10, nStartRow).Attr.MergeCells = True
                        .Pos(3, nStartRow, C_DSN_COLS, nStartRow).Attr.BackColor = Color.Gainsboro
                    End If

                    If drHyoji.Item("HIN_CD").ToString.Trim <> "" Then
                        Call KaiPage(False)
                        ' The format is set before the value so the remaining quantity uses the
                        ' shared quantity format.
                        .Cell("**返却残数", 0, nRowIndex).Attr.Format = gstrFmtSurSyosuDisp

                        .Cell("**商品コード", 0, nRowIndex).Value = drHyoji.Item("HIN_CD").ToString.Trim
                        .Cell("**商品略名", 0, nRowIndex).Value = drHyoji.Item("HIN_NM1").ToString.Trim

                        .Cell("**返却残数", 0, nRowIndex).Value = drHyoji.Item("SUM_HENK_ZAN")
                    End If


                    '日付null時のゼロ対応
                    '正しく机上と合いなおかつシンプルになるのhは！しょうも無いのでこうする
                    If Com06_DayFmt(drHyoji.Item("START_YMD")).Trim <> "" Then

                        ' Reached only when START_YMD formats to non-empty text, so rows with no
                        ' start date leave all shipment columns blank instead of showing zeros.
                        .Cell("**出荷数", 0, nRowIndex).Attr.Format = gstrFmtSurSyosuDisp
                        .Cell("**出荷単位＿返却残", 0, nRowIndex).Attr.Format = gstrFmtSurSyosuDisp
                        .Cell("**単価", 0, nRowIndex).Attr.Format = gstrFmtTankaSyosuDisp
                        .Cell("**リース料", 0, nRowIndex).Attr.Format = "#,##0"

                        .Cell("**開始日", 0, nRowIndex).Value = Com06_DayFmt(drHyoji.Item("START_YMD"))

                        .Cell("**出荷数", 0, nRowIndex).Value = drHyoji.Item("SYUKKA_SUR")
                        .Cell("**出荷単位＿返却残", 0, nRowIndex).Value = drHyoji.Item("SYUKKA_HENKZAN")
                        .Cell("**種別", 0, nRowIndex).Value = drHyoji.Item("HIN_SYU_RM").ToString
                        .Cell("**倉庫", 0, nRowIndex).Value = drHyoji.Item("SOUKO_RM").ToString
                        .Cell("**単価", 0, nRowIndex).Value = drHyoji.Item("TANKA")
                        .Cell("**リース料", 0, nRowIndex).Value = drHyoji.Item("URI_ZEIOFF")
                        .Cell("**返却予定日", 0, nRowIndex).Value = Com06_DayFmt(drHyoji.Item("HENK_YOTEI_YMD"))
                        .Cell("**受注No", 0, nRowIndex).Value = drHyoji.Item("JYU_NO").ToString
                    End If


                    ' The same rule applies to END_YMD: the end date, return date and return
                    ' quantity are written only when an end date is present.
                    If Com06_DayFmt(drHyoji.Item("END_YMD")).Trim <> "" Then
                        .Cell("**返却数", 0, nRowIndex).Attr.Format = gstrFmtSurSyosuDisp

                        .Cell("**終了日", 0, nRowIndex).Value = Com06_DayFmt(drHyoji.Item("END_YMD"))
                        .Cell("**返却日", 0, nRowIndex).Value = Com06_DayFmt(drHyoji.Item("HENK_YMD"))
                        .Cell("**返却数", 0, nRowIndex).Value = drHyoji.Item("HENK_SUR")
                    End If

                    '罫線表示
                    If PrintKeisen(False) < 0 Then Exit Try

                    '次の行へ
                    m_xlsOutRowCount += m_Design_Rows
                    ' Advances the bar by one record; DoEvents lets a click on the progress form's
                    ' cancel button register before the flag is checked.
                    m_frmSyori.CountUp(0)

                    System.Windows.Forms.Application.DoEvents()
                    If m_frmSyori.CancelClicked = True Then
                        strErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                ' A final progress step and cancel check run after the last row, before the report
                ' is ended.
                m_frmSyori.CountUp(0)

                System.Windows.Forms.Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    strErrMsg = "処理を中止しました。"
                    Exit Try
                End If

                '包括終了処理
                .Page.End()
                .Report.End()

            End With

            Return C_OK

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf

            Dim sf As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)     'スタックフレーム(とりあえず自分自身のメソッド情報取得)
            strErrMsg = strErrMsg & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            'クローズ処理
            Try
                ' Runs on every exit, including after the normal Page.End and Report.End above;
                ' any exception from ending them again is swallowed.
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Reached only after a failure or a cancel, so nRet is still C_ERROR.
        Return nRet

    End Function
#End Region
End Class
