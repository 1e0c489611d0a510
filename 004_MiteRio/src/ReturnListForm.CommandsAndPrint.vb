' Provides the command side of the return list form: mode switching that enables or locks the
' function-key buttons, a date-range guard, and launching an entry program for a double-clicked
' row. The double-click path checks permission, refuses if the target program is already shown or
' is registered on another terminal, starts the executable, then polls ReadPgHandle until the
' active-program table shows its window. F10 prints and F11 exports to Excel. Printing runs
' through PrintCommon, which picks the template sheet and layout, creates the shared progress
' dialog and fills the report, leaving that dialog for the caller's Finally block to close if
' filling fails. The HenkStatus flag in MDL_LU05_Main.m_Joken decides throughout which dates,
' columns, sheets and target programs are used.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports System.Threading
Imports System.Linq
Imports AdvanceSoftware.VBReport

Partial Public Class ReturnListForm
    Inherits CommonBaseForm

    ''' <summary>
    ''' Switches the form between the initial-error, initial and display states by setting panel and
    ''' grid visibility, focus and the F5–F11 button states, then records the mode in m_mode. Only
    ''' Hyoji enables F10 and F11, so printing and Excel output are reachable only after a result is
    ''' displayed.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim WmsgTx As String = ""
        Try
            Select Case PI_Mode
                Case MyMode.InitErr
                    ' InitErr hides the condition panel so nothing can be entered after a failed
                    ' initialization.
                    pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    pnl1.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    Me.ActiveControl = cboTyohyo

                Case MyMode.Hyoji
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    spdMain.Visible = True
                    Me.ActiveControl = spdMain

                ' An unrecognized mode builds a message that the Finally block displays.
                Case Else
                    WmsgTx = "入力パラメータが不正です。" & vbCrLf & _
                             "PI_Mode = " & PI_Mode & _
                             "  SubChangeModeプロシージャ"
            End Select

            m_mode = PI_Mode
            Exit Sub

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the message names the
            ' class and method where the exception was caught; the other handlers below use the
            ' same format.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WmsgTx = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If (WmsgTx <> "") Then
                MessageBox.Show(WmsgTx, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ' 返却日 From - Validated イベント
    Private Sub txtNoukiYmdFr_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHenkYmdFr.Validated
        Dim txtFr As Ctl_GcColorDate = txtHenkYmdFr
        Dim txtTo As Ctl_GcColorDate = txtHenkYmdTo
        ' The texts are compared as strings, so an empty To date sorts before any non-empty From
        ' and is filled from From, just as a To that sorts earlier is; leaving the From box
        ' therefore never leaves To before From.
        If Trim(txtTo.Text) < Trim(txtFr.Text) Then
            txtTo.Text = txtFr.Text
        End If
    End Sub

    ''' <summary>
    ''' Opens the entry program for the double-clicked row. With HenkStatus set, it launches the
    ''' sales entry using the number in column 2; otherwise it launches the estimate/order entry
    ''' using column 0. Both branches run the same checks in the same order: permission, non-empty
    ''' key, not already shown, and registration in the active-program table. Only then is the
    ''' process started and its window awaited.
    ''' </summary>
    Private Sub spdMain_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick
        Dim hWndValue As IntPtr
        Dim WmsgTx As String = ""

        Try
            ' Header double-clicks carry no row key.
            If e.ColumnHeader Then Exit Sub
            Dim exePath As String
            Dim PGID As String
            Dim lParam As String
            If MDL_LU05_Main.m_Joken.HenkStatus Then
                exePath = m_exePath_Uri
                PGID = C_URI_PGID

                ' 起動前チェック処理
                Dim ret As Integer
                ' A missing permission exits silently, before the form is disabled.
                If SessionContext.FK01_Kengen_CanUse(m_nKyokaKbn_Uri) = False Then Exit Sub
                Dim uriNo As String = spdMain.ActiveSheet.Cells(e.Row, 2).Text.Trim
                ' Rows without a number are ignored. The number becomes the last of the
                ' space-separated launch arguments built below, after company code, input user,
                ' terminal, terminal name, a literal 0 and the 即時修正 label.
                If uriNo = "" Then Exit Sub

                ' The form stays disabled until the Finally block, which each Exit Sub below still
                ' passes through.
                Me.Enabled = False
                Me.Cursor = Cursors.WaitCursor

                '起動するＰＧへの渡しパラメータ
                lParam = SessionContext.gstrKaiCd & _
                         " " & SessionContext.gstrInpMan & _
                         " " & SessionContext.gstrTanmatu & _
                         " " & SessionContext.gstrTanmatuName & _
                         " " & "0" & _
                         " " & "即時修正" & _
                         " " & uriNo

                '表示中のプログラムが有るか調べる
                ret = SessionContext.FK01_FncCheckHyojiPG(PGID, hWndValue, WmsgTx)
                ' A negative result leaves the check's own message in WmsgTx for the Finally block
                ' to show.
                If ret < 0 Then
                    Exit Sub
                End If

                ' ShoriYuko means the program is already being shown.
                If ret = FKDef.enmCheckPGstatus.ShoriYuko Then
                    MessageBox.Show("売上入力は表示中です。先に閉じてください", "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                '起動するプログラムを起動PGテーブルに登録する
                Dim mainMenuNm As String = ""
                Dim menuNm As String = ""
                ' A positive result replaces the message with one quoting menuNm as the program
                ' running on another terminal; a negative one keeps whatever message the
                ' registration call left in WmsgTx.
                ret = SessionContext.FK01_FncEntry_PGID(PGID, mainMenuNm, menuNm, WmsgTx, False)
                If ret <> 0 Then
                    If ret > 0 Then
                        WmsgTx = "他の端末で 『" & menuNm & "』 が起動されているため、" & vbCrLf & _
                                 "この端末で 『売上入力』 を起動することはできません。"
                    End If
                    Exit Sub
                End If
            Else
                ' This branch mirrors the sales branch and differs only in executable, program ID,
                ' permission class, key column 0 and message texts.
                exePath = m_exePath_Jyu
                PGID = C_JYU_PGID

                ' 起動前チェック処理
                Dim ret As Integer
                If SessionContext.FK01_Kengen_CanUse(m_nKyokaKbn_Jyu) = False Then Exit Sub
                Dim juchuNo As String = spdMain.ActiveSheet.Cells(e.Row, 0).Text.Trim
                If juchuNo = "" Then Exit Sub

                Me.Enabled = False
                Me.Cursor = Cursors.WaitCursor

                '起動するＰＧへの渡しパラメータ
                lParam = SessionContext.gstrKaiCd & _
                         " " & SessionContext.gstrInpMan & _
                         " " & SessionContext.gstrTanmatu & _
                         " " & SessionContext.gstrTanmatuName & _
                         " " & "0" & _
                         " " & "即時修正" & _
                         " " & juchuNo

                '表示中のプログラムが有るか調べる
                ret = SessionContext.FK01_FncCheckHyojiPG(PGID, hWndValue, WmsgTx)
                If ret < 0 Then
                    Exit Sub
                End If

                If ret = FKDef.enmCheckPGstatus.ShoriYuko Then
                    MessageBox.Show("見積受注入力は表示中です。先に閉じてください", "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                '起動するプログラムを起動PGテーブルに登録する
                Dim mainMenuNm As String = ""
                Dim menuNm As String = ""
                ret = SessionContext.FK01_FncEntry_PGID(PGID, mainMenuNm, menuNm, WmsgTx, False)
                If ret <> 0 Then
                    If ret > 0 Then
                        WmsgTx = "他の端末で 『" & menuNm & "』 が起動されているため、" & vbCrLf & _
                                 "この端末で 『見積受注入力』 を起動することはできません。"
                    End If
                    Exit Sub
                End If
            End If

            ' 処理実行
            Dim objProc As Process = Process.Start(exePath, lParam)
            ' Process.Start returns Nothing when no new process is started; the failure text is
            ' then prefixed to any message already in WmsgTx.
            If objProc Is Nothing Then
                WmsgTx = "プログラムの起動に失敗しました。" & vbCrLf & WmsgTx
                Exit Sub
            End If
            ' Disposing releases only this Process object; the started program keeps running.
            objProc.Dispose()

            ' Polls every 100 ms until the new program's window appears in C14_ACTIVE_PG. Each
            ' result of 15 counts one retry, and the loop ends quietly on the 51st, after about
            ' 5.1 seconds of sleeping. No message is shown then, because ReadPgHandle leaves
            ' WmsgTx empty on that path.
            Dim retry_cnt As Integer = 0
            Do
                System.Threading.Thread.Sleep(100)

                '起動したプログラムのハンドルを読む
                Dim nRet As Integer = ReadPgHandle(PGID, WmsgTx)
                Select Case nRet
                    Case 0   '起動したプログラムが見つかった
                        Exit Do
                    Case 15
                        retry_cnt += 1
                        If retry_cnt <= 50 Then
                            Continue Do
                        Else
                            Exit Do
                        End If
                    Case Else
                        ' ReadPgHandle has already shown its own message.
                        WmsgTx = ""
                        Exit Sub
                End Select
            Loop

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WmsgTx = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            ' Runs on every exit path, so each early exit above still re-enables the form and
            ' restores the cursor.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If (WmsgTx <> "") Then
                MessageBox.Show(WmsgTx, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Checks whether the given program has registered a nonzero window handle in C14_ACTIVE_PG for
    ''' this terminal and company. Returns 0 when the query succeeds, 15 when it reports Inv, and
    ''' -255 for an empty ID, a read failure or an exception. Any error message is shown here as
    ''' well as returned, so callers need not show it again.
    ''' </summary>
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer

        Dim wDs As DataSet = Nothing
        Dim ret As Integer = -255

        Try
            PO_ErrMsg = ""
            PI_PgId = Trim(PI_PgId)
            PO_ErrMsg = ""

            '入力チェック
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            Dim sql As String

            sql = ""
            sql = sql & "SELECT HWND FROM C14_ACTIVE_PG "
            sql = sql & " WHERE"
            sql = sql & "   HWND <> 0 AND "
            ' Single quotes in each value are doubled before the value is placed inside the SQL
            ' string literal.
            sql = sql & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            sql = sql & "   TANID = '" & Replace(SessionContext.gstrTanmatu, "'", "''") & "' AND "
            sql = sql & "   KAISYA_CD = '" & Replace(SessionContext.gstrKaiCd, "'", "''") & "' "
            wDs = New DataSet

            ' Only the result code is used; the HWND values loaded into wDs are not read.
            Dim WR As CommonDefinitions.Com01Err = SessionContext.gcnnMain.ExecuteAdapter(sql, wDs, "")

            '起動PGテーブル読込失敗
            If WR < 0 Then
                ' A negative code from ExecuteAdapter counts as a read failure and keeps ret at
                ' -255.
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            End If

            '起動していない
            If WR = CommonDefinitions.Com01Err.Inv Then
                ' Returns 15, which the poll in spdMain_CellDoubleClick tests for.
                ret = 15 ' "起動していない"
                Exit Try
            End If

            ret = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If (PO_ErrMsg <> "") Then
                MessageBox.Show(PO_ErrMsg, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return ret

    End Function

    '共通ボタン処理
    Protected Overrides Sub SubF5Syori()
    End Sub
    ''' <summary>
    ''' F5, F6, F8 and F9 do nothing here; SubChangeMode sets these buttons OutOfUse in every mode.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
    End Sub

    Protected Overrides Sub SubF8Syori()
    End Sub
    Protected Overrides Sub SubF9Syori()
    End Sub

    ''' <summary>
    ''' F10 prints the report, or previews it when chkPreview is checked. It temporarily makes the
    ''' chosen printer the system default and fills the report through PrintCommon. It then hands
    ''' the XlsxReport1 document to the preview dialog. In Finally it restores gstrDefaultPrinterNm
    ''' and closes any progress dialog that PrintCommon left open.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()

        Dim wErrMsg As String = ""

        Try
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' Each print is logged with the report type, date range and customer code.
            SessionContext.FK01_WriteOpeLog("印刷", cboTyohyo.Text & ", 日付範囲: " & txtHenkYmdFr.Text & " ～ " & txtHenkYmdTo.Text & ", 得意先コード: " & txtTokskCd.Text)

            '****高速作成印刷****
            Dim zenkaiPrinterName As String = ""
            Dim zenkaiFound As Boolean = False
            Dim defPrinterName As String = ""
            ' The last-used printer name is read from this program's INI file, in the section
            ' named after the form.
            IniFileUtil.Com05_IniGet(SessionContext.gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", zenkaiPrinterName)
            Dim selPrinterName As String = ""
            selPrinterName = PrinterUtil.Com02_CheckWanPrinter(zenkaiPrinterName, defPrinterName, zenkaiFound)

            '選択されたプリンタがなければメッセージ表示して終了
            If selPrinterName = "" Then
                ' With no usable selection the default printer is tried. An empty result stops the
                ' job only for direct printing; with preview checked, processing continues with an
                ' empty printer name.
                selPrinterName = defPrinterName
                If chkPreview.Checked = False And selPrinterName = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & _
                                    "プリンタを設定してください", "返却一覧表", MessageBoxButtons.OK)
                    Exit Sub
                End If
            End If
            ' The Finally block restores the original default printer on every exit, including the
            ' early one above.
            SessionContext.FK01_SetDefaultPrinter(selPrinterName)

            '印刷処理
            If PrintCommon(False, wErrMsg) < 0 Then
                ' PrintCommon's message in wErrMsg is shown by the Finally block.
                Exit Sub
            End If

            ' The preview dialog receives a title, a file path under the temporary directory and
            ' the chosen printer.
            Dim prevDlg As FRM_COM01_Preview = New FRM_COM01_Preview("返却一覧表", SessionContext.gstrMyTmpDirNm & "\" & "返却一覧表", selPrinterName)
            Try
                prevDlg.SetDocument(XlsxReport1.GetDocument("返却一覧表"))
                If chkPreview.Checked Then
                    prevDlg.ShowDialog(Me)
                Else
                    prevDlg.PrintDirect()
                End If
            Finally
                ' Disposed even when the preview or direct printing throws.
                prevDlg.Dispose()
            End Try
            prevDlg = Nothing


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            SessionContext.FK01_SetDefaultPrinter(SessionContext.gstrDefaultPrinterNm)
            Try
                ' PrintCommon closes the progress dialog only on success, so it is closed here
                ' when filling failed or an exception occurred.
                If MDL_LU05_Main.m_frmSyori IsNot Nothing Then
                    Dim hWnd As IntPtr = Me.Handle
                    SessionContext.FK01_FncToTopGamen(hWnd, "")
                    MDL_LU05_Main.m_frmSyori.Close()
                    MDL_LU05_Main.m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If (wErrMsg <> "") Then
                MessageBox.Show(wErrMsg, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F11 exports the grid contents to Excel under a header of search conditions, written one
    ''' condition per line. It returns early with a message when the grid has no rows.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()

        Dim wErrMsg As String = ""

        Try
            If spdMain.ActiveSheet.RowCount = 0 Then
                wErrMsg = "出力するデータがありません"
                Exit Sub
            End If
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            SessionContext.FK01_WriteOpeLog("エクセル", cboTyohyo.Text & ", 日付範囲: " & txtHenkYmdFr.Text & " ～ " & txtHenkYmdTo.Text & ", 得意先コード: " & txtTokskCd.Text)

            ' m_prtJoken is shared with PrintCommon, so it is cleared before each use.
            m_prtJoken.Length = 0
            m_prtJoken.AppendLine(cboTyohyo.SelectedItem.Text & " ")

            ' With HenkStatus the return date range is listed, otherwise the delivery date range.
            ' A date line appears when either bound formats to non-empty text, and the customer
            ' and product lines appear only when their codes are entered.
            If MDL_LU05_Main.m_Joken.HenkStatus Then
                If DateFormatter.Com06_DayFmt(MDL_LU05_Main.m_Joken.HenkYmdFr) = "" And _
                   DateFormatter.Com06_DayFmt(MDL_LU05_Main.m_Joken.HenkYmdTo) = "" Then
                Else
                    m_prtJoken.AppendLine("返却日:" & DateFormatter.Com06_DayFmt(MDL_LU05_Main.m_Joken.HenkYmdFr) & "～" & DateFormatter.Com06_DayFmt(MDL_LU05_Main.m_Joken.HenkYmdTo) & " ")
                End If
                If txtTokskCd.Text <> "" Then
                    m_prtJoken.AppendLine("得意先: " & txtTokskCd.Text & " " & lblTokskRm.Text & " ")
                End If
                If txtHinCd.Text <> "" Then
                    m_prtJoken.AppendLine("商品: " & txtHinCd.Text & " " & lblHinRm.Text & " ")
                End If
            Else
                If DateFormatter.Com06_DayFmt(MDL_LU05_Main.m_Joken.HaitYmdFr) = "" And _
                   DateFormatter.Com06_DayFmt(MDL_LU05_Main.m_Joken.HaitYmdTo) = "" Then
                Else
                    m_prtJoken.AppendLine("配達日:" & DateFormatter.Com06_DayFmt(MDL_LU05_Main.m_Joken.HaitYmdFr) & "～" & DateFormatter.Com06_DayFmt(MDL_LU05_Main.m_Joken.HaitYmdTo) & " ")
                End If
                If txtTokskCd.Text <> "" Then
                    m_prtJoken.AppendLine("得意先: " & txtTokskCd.Text & " " & lblTokskRm.Text & " ")
                End If
                If txtHinCd.Text <> "" Then
                    m_prtJoken.AppendLine("商品: " & txtHinCd.Text & " " & lblHinRm.Text & " ")
                End If
            End If

            ' Output errors come back in wErrMsg and are shown by the Finally block.
            ExcelOutput.SetExceDirectOut(Me, "返却一覧表", spdMain, m_prtJoken, wErrMsg)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            Try
                ' Closes the shared progress dialog if one is still open when output ends, after
                ' bringing this form to the front.
                If MDL_LU05_Main.m_frmSyori IsNot Nothing Then
                    Dim hWnd As IntPtr = Me.Handle
                    SessionContext.FK01_FncToTopGamen(hWnd, "")
                    MDL_LU05_Main.m_frmSyori.Close()
                    MDL_LU05_Main.m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If (wErrMsg <> "") Then
                MessageBox.Show(wErrMsg, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Prepares and fills the print report. It verifies the template file, opens the progress
    ''' dialog in MDL_LU05_Main.m_frmSyori, builds the condition header, sets the design layout and
    ''' sheet, then calls PrintData. Returns 0 on success and -255 otherwise, with the reason in
    ''' PO_ErrMsg. On failure after the dialog opens, the dialog stays open for the caller to close.
    ''' </summary>
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean, ByRef PO_ErrMsg As String) As Integer

        Dim nRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            '===設計書ファイルの存在確認===
            If IniFileUtil.Com05_CheckFileExist(SessionContext.gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf & _
                            "(" & SessionContext.gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Try
            End If

            MDL_LU05_Main.m_frmSyori = New ProgressDialog(Me, True, "データ出力中")
            MDL_LU05_Main.m_frmSyori.SetBarValue(1, 0, 0)

            ' Unlike the Excel header, the conditions are appended onto a single line, each ending
            ' in a space.
            m_prtJoken.Length = 0
            m_prtJoken.Append(cboTyohyo.SelectedItem.Text & " ")
            If MDL_LU05_Main.m_Joken.HenkStatus Then
                If DateFormatter.Com06_DayFmt(MDL_LU05_Main.m_Joken.HenkYmdFr) = "" And _
                   DateFormatter.Com06_DayFmt(MDL_LU05_Main.m_Joken.HenkYmdTo) = "" Then
                    m_prtJoken.Append("")
                Else
                    m_prtJoken.Append("返却日:" & DateFormatter.Com06_DayFmt(MDL_LU05_Main.m_Joken.HenkYmdFr) & "～" & DateFormatter.Com06_DayFmt(MDL_LU05_Main.m_Joken.HenkYmdTo) & " ")
                End If
                If txtTokskCd.Text = "" Then
                    m_prtJoken.Append("")
                Else
                    m_prtJoken.Append("得意先: " & txtTokskCd.Text & " " & lblTokskRm.Text & " ")
                End If
                If txtHinCd.Text = "" Then
                    m_prtJoken.Append("")
                Else
                    m_prtJoken.Append("商品: " & txtHinCd.Text & " " & lblHinRm.Text & " ")
                End If
            Else
                If DateFormatter.Com06_DayFmt(MDL_LU05_Main.m_Joken.HaitYmdFr) = "" And _
                   DateFormatter.Com06_DayFmt(MDL_LU05_Main.m_Joken.HaitYmdTo) = "" Then
                    m_prtJoken.Append("")
                Else
                    m_prtJoken.Append("配達日:" & DateFormatter.Com06_DayFmt(MDL_LU05_Main.m_Joken.HaitYmdFr) & "～" & DateFormatter.Com06_DayFmt(MDL_LU05_Main.m_Joken.HaitYmdTo) & " ")
                End If
                If txtTokskCd.Text = "" Then
                    m_prtJoken.Append("")
                Else
                    m_prtJoken.Append("得意先: " & txtTokskCd.Text & " " & lblTokskRm.Text & " ")
                End If
                If txtHinCd.Text = "" Then
                    m_prtJoken.Append("")
                Else
                    m_prtJoken.Append("商品: " & txtHinCd.Text & " " & lblHinRm.Text & " ")
                End If
            End If

            ' Report rows start at design row 8 with one row per record; the column count follows
            ' HenkStatus.
            m_Design_StartRow = 8
            m_Design_Rows = 1
            If MDL_LU05_Main.m_Joken.HenkStatus Then
                m_Design_Cols = C_DSN_COLS_SUMI
            Else
                m_Design_Cols = C_DSN_COLS_MI
            End If
            m_Design_PageRow = C_DSN_PAGEROW

            ' The template sheet is chosen by the first sort key together with HenkStatus. MainYmd
            ' and GenbaNm each have their own sheet, and every other key uses the third sheet of
            ' that pair.
            If MDL_LU05_Main.m_Joken.HenkStatus Then
                Select Case MDL_LU05_Main.m_Joken.Key(0)
                    Case ReturnListQueries.enmKey.MainYmd
                        m_Design_ShtNm = C_XLS_SHEET_NM_HEN_SUMI
                    Case ReturnListQueries.enmKey.GenbaNm
                        m_Design_ShtNm = C_XLS_SHEET_NM_GENBA_SUMI
                    Case Else
                        m_Design_ShtNm = C_XLS_SHEET_NM_HIN_SUMI
                End Select
            Else
                Select Case MDL_LU05_Main.m_Joken.Key(0)
                    Case ReturnListQueries.enmKey.MainYmd
                        m_Design_ShtNm = C_XLS_SHEET_NM_HEN_MI
                    Case ReturnListQueries.enmKey.GenbaNm
                        m_Design_ShtNm = C_XLS_SHEET_NM_GENBA_MI
                    Case Else
                        m_Design_ShtNm = C_XLS_SHEET_NM_HIN_MI
                End Select
            End If

            'EXCEL書き込み
            Dim Rtn As Integer = PrintData(PI_ForExcel)
            ' A negative PrintData result leaves nRtn at -255 without closing the progress dialog.
            If Rtn < 0 Then Exit Try

            Dim hWnd As IntPtr = Me.Handle
            ' Brings this form to the front before the progress dialog closes; any message this
            ' call puts in PO_ErrMsg is returned alongside a 0 result.
            SessionContext.FK01_FncToTopGamen(hWnd, PO_ErrMsg)
            MDL_LU05_Main.m_frmSyori.Close()
            MDL_LU05_Main.m_frmSyori = Nothing

            nRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try

        PrintCommon = nRtn

    End Function


End Class
