' Code for one form that runs after the main action finishes, starts two outside print programs
' without waiting for them, and checks stock for outbound lines. After a run, SubAfterJikkouBtn
' reads m_JikkouResult, brings the form back to the front and restores focus. Each print program
' goes through the same steps: CheckHyojiPG, registration with FK01, Process.Start, then a
' BackgroundWorker that polls ReadPgHandle. Each program has its own state object and worker
' (m_BgKick_NoWait/bgwKick_NoWait and m_BgKick_NoWait2/bgwKick_NoWait2), so both can be watched at
' once. ZaikoCheck keeps a running total per warehouse, item and spec in m_SyukkaHinList, loading
' each entry once through CalcGenZaiko_AddSyukkaList and finding it through Return_ZaikoListIdx.
Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Windows.Forms

Partial Public Class FRM_F32_001

    Inherits FRM_COM01_001

    ''' <summary>
    ''' Program ID and exe name of the lending-slip program. The ID is the key used for FK01
    ''' registration and for the C14_ACTIVE_PG lookup in ReadPgHandle.
    ''' </summary>
    Private Const C_KASILST_PGID As String = "DL10"
    Private Const C_KASILST_EXENAME As String = "FkHb_DL10.exe"
    ''' <summary>
    ''' Program ID and exe name of the delivery-note program, used the same way as the pair above.
    ''' </summary>
    Private Const C_NHNLST_PGID As String = "DL11"
    Private Const C_NHNLST_EXENAME As String = "FkHb_DL11.exe"

    ''' <summary>
    ''' SpdAddRow_Hd applies these style names by name, so the sheet must already hold named styles
    ''' that match them.
    ''' </summary>
    Private Const C_STYLENAME_CHK As String = "styChk"
    Private Const C_STYLENAME_TEXT As String = "styText"

    ''' <summary>
    ''' Runs after the main action. It reads m_JikkouResult and always ends in the Finally, which
    ''' restores the window, moves focus and shows any messages, even when the Try part throws.
    ''' </summary>
    Private Sub SubAfterJikkouBtn()

        Dim strAraMsg As String = ""

        Try
            ' Only Ok and Warikomi change the mode. For any other result the screen stays as it
            ' is, and the Finally still restores focus and shows the result's ErrMsg.
            Select Case m_JikkouResult.Result
                Case enmJikkouResult.Ok, enmJikkouResult.Warikomi
                    ' Switches back to the condition-entry mode before setting the focus target,
                    ' so the focus lands on an input that the new mode has enabled.
                    Call SubChangeMode(MyMode.Joken)

                    '// 取引年月日にフォーカス 
                    m_JikkouResult.FocusCtl = txtHaitYmd_Fr

            End Select

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the class and
            ' method where the error was caught. The same pattern is used in every handler below.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strAraMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            '*****************************************************************
            '//  メニュー画面をアクティブにする 

            Dim myHwnd As IntPtr = Me.Handle
            Dim strErrMsg As String = ""
            ' Brings this form's window to the top through FK01. The error text this call returns
            ' is not shown.
            Call FK01.FK01_FncToTopGamen(myHwnd, strErrMsg)
            ' The form is shown and re-enabled on every path, whatever the result was.
            Me.Show()
            Me.Enabled = True
            Try
                ' FocusRow -1 means no spread cell was chosen. In that case the focus falls back
                ' to FocusCtl, and only if that control is enabled. A cell target takes priority
                ' over FocusCtl.
                If m_JikkouResult.FocusRow <> -1 Then
                    ' The open editor is closed first, and then the editor is reopened on the
                    ' target cell after the spread gets focus. This puts the caret at
                    ' FocusRow/FocusCol instead of at the old cell.
                    Call HideEditor(False)
                    spd1.Focus()
                    Call ShowEditor(m_JikkouResult.FocusRow, m_JikkouResult.FocusCol, True)
                ElseIf Not m_JikkouResult.FocusCtl Is Nothing Then
                    If m_JikkouResult.FocusCtl.Enabled = True Then
                        m_JikkouResult.FocusCtl.Focus()
                    End If
                End If
                ' Cleared so that a later run cannot reuse a stale focus target. Errors while
                ' moving focus are ignored so the messages below still appear.
                m_JikkouResult.FocusCtl = Nothing
            Catch ex As Exception
            End Try
            '*****************************************************************
            '//  エラーメッセージ表示 

            If m_JikkouResult.ErrMsg <> "" Then
                ' The result's own error is shown first, then any exception caught in this method,
                ' each in its own box.
                System.Windows.Forms.MessageBox.Show(m_JikkouResult.ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            If strAraMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strAraMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    '// 貸渡書出力処理（即時出力 ノーウェイト）***
    ''' <summary>
    ''' Starts the lending-slip program without waiting and hands its completion watch to
    ''' bgwKick_NoWait. On any failure before the watch starts, the Finally shows the message
    ''' and releases the FK01 registration if the program was never launched.
    ''' </summary>
    Private Sub Sokuden_Kasi_NoWait()

        ' Collects the one message the Finally shows when the launch did not get as far as
        ' starting the watcher.
        Dim strAraMsg As String = ""

        '/*****************************************************************/
        '/* 即時発行起動、および終了確認用のフラグ                        */
        '/*****************************************************************/
        Dim gblnAddFK01 As Boolean = False            '/* C14登録フラグ    */
        Dim gblnStartExeF As Boolean = False          '/* 起動フラグ        */
        Dim gblnStart_NoWait As Boolean = False       '/* 正常起動フラグ    */
        Dim strMode As String = ""                    '/* FK01のモード格納 */
        Dim strPID As String = ""                     '/* FK01のPID格納    */

        Try
            Dim intRtn As Integer

            '// 即時発行（貸渡書）起動
            With m_BgKick_NoWait
                ' m_BgKick_NoWait is reset and refilled here because bgwKick_NoWait_DoWork and its
                ' completion handler read TargetPgId and ErrMsg from this same object.
                Call .Initialize()
                .TaskType = bgKickType.Sokuden
                .TargetPgId = C_KASILST_PGID
                .TargetPgNm = "貸渡書"
                .TargetExeNm = C_KASILST_EXENAME
            End With

            ' Process.Start below uses the ExeFullPath passed in as the third argument, so this
            ' call must come before the start.
            Call Com05.Com05_PathBuild(FK01.gstrExeDirNm, m_BgKick_NoWait.TargetExeNm, m_BgKick_NoWait.ExeFullPath)
            ' Positional, space-separated arguments: company code, input user, terminal, terminal
            ' name, this form's window handle as an integer, a fixed mode word and SokudenMark
            ' from the last run.
            m_BgKick_NoWait.ExeCmdLine =
                FK01.gstrKaiCd & " " & FK01.gstrInpMan & " " & FK01.gstrTanmatu & " " & FK01.gstrTanmatuName _
                & " " & CType(Me.Handle, Integer) & " 一括出荷即伝 " & m_JikkouResult.SokudenMark

            With m_BgKick_NoWait
                ' Any nonzero result ends the launch, for example when the user chooses Cancel
                ' while the program's screen is open. Nothing is registered yet, so the Finally
                ' only shows the message.
                intRtn = CheckHyojiPG(.TargetPgId, .TargetPgNm, .TargetPgNm & "の即時発行", strAraMsg)
            End With
            If intRtn <> 0 Then
                Exit Sub
            End If

            '// FK01登録
            intRtn = FK01.FK01_FncEntry_PGID(m_BgKick_NoWait.TargetPgId, strMode, strPID, strAraMsg, False)
            ' A positive result means another instance, named by strPID, holds the program ID. In
            ' that case the message is replaced. A negative result keeps FK01's own text. Both
            ' cases add advice to run the program later from the menu.
            If intRtn <> 0 Then
                If intRtn > 0 Then
                    strAraMsg = "他端末もしくは自端末で 『" & strPID & "』 が起動されているため、" & vbCrLf &
                                "この端末で 『" & m_BgKick_NoWait.TargetPgNm & "』 を起動することはできません。"
                End If
                strAraMsg = strAraMsg & vbCrLf & vbCrLf & "即時発行できませんので、後で[メニュー]→[" & m_BgKick_NoWait.TargetPgNm & "]で処理して下さい。"
                Exit Sub
            End If
            ' From here on, a failure before the process starts must release the registration, and
            ' the Finally checks this flag to decide.
            gblnAddFK01 = True

            ' The operation is logged before the start is attempted, so a failed start still
            ' leaves a log entry.
            FK01.FK01_WriteOpeLog("発行", "貸渡書")
            Dim objProc As System.Diagnostics.Process = System.Diagnostics.Process.Start(m_BgKick_NoWait.ExeFullPath, m_BgKick_NoWait.ExeCmdLine)
            ' Process.Start returns Nothing when no new process resource was started. That case
            ' counts as a failed launch, and the registration is released.
            If objProc Is Nothing Then
                strAraMsg = "『" & m_BgKick_NoWait.TargetPgNm & "』の起動に失敗しました。"
                Exit Sub
            End If
            ' Dispose frees only this Process object. The child program keeps running.
            objProc.Dispose()
            ' Once the child is running, the registration is left for it to hold, and the Finally
            ' no longer clears it.
            gblnStartExeF = True

            '// 即時発行バックグラウンド処理監視開始
            bgwKick_NoWait.RunWorkerAsync()

            ' Set only after RunWorkerAsync returns. If RunWorkerAsync throws, for example because
            ' the worker is still busy from an earlier launch, the Catch message is shown but the
            ' registration stays, because the exe flag is already True.
            gblnStart_NoWait = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strAraMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Cleanup runs only when the watcher never started. After a normal start, the message
            ' and the result come from the worker's completion handler instead.
            If gblnStart_NoWait = False Then
                If strAraMsg <> "" Then
                    System.Windows.Forms.MessageBox.Show(strAraMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                If gblnAddFK01 = True Then
                    If gblnStartExeF = False Then
                        Dim intRtn As Integer
                        ' Releases the program ID registered above. If the release fails, its
                        ' message replaces the earlier one and is shown as a second box.
                        intRtn = FK01.FK01_FncClear_PGID(m_BgKick_NoWait.TargetPgId, strAraMsg)
                        If intRtn <> 0 Then
                            System.Windows.Forms.MessageBox.Show(strAraMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End If
                End If
            End If
        End Try

    End Sub

    '// 貸渡書出力処理***
    Private Sub bgwKick_NoWait_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick_NoWait.DoWork

        ' Runs on a worker thread. It reports through e.Result and m_BgKick_NoWait.ErrMsg, and
        ' shows nothing on screen itself.
        Try
            ' Err_Unknown is the default, so any early Exit Sub or exception is reported to the
            ' completion handler as a failure.
            e.Result = enmKickResult.Err_Unknown
            m_BgKick_NoWait.ErrMsg = ""

            ' Counts every poll that finds no row, in total and not in a row, because the counter
            ' is never reset.
            Dim iTimeOutCount As Integer = 0

            While True
                ' Waits before each query. Even the first check therefore comes after one
                ' Sleep(100), which gives the child time to register.
                Sleep(100)
                ' Complete means a row with a nonzero HWND exists for this program, terminal and
                ' company. Err_NotExist means there is no such row yet.
                Select Case ReadPgHandle(m_BgKick_NoWait.TargetPgId, m_BgKick_NoWait.ErrMsg)
                    Case enmKickResult.Err_NotExist
                        iTimeOutCount = iTimeOutCount + 1
                        ' The loop ends on the 501st poll that finds no row, and the result is
                        ' still set to Complete below.
                        If iTimeOutCount > 500 Then
                            Exit While
                        End If
                    Case enmKickResult.Complete
                        Exit While
                    Case Else
                        ' A read error leaves e.Result at Err_Unknown, with the reason already in
                        ' ErrMsg from ReadPgHandle.
                        Exit Sub
                End Select
            End While

            ' Reached either when the row was found or when the poll limit ran out.
            e.Result = enmKickResult.Complete

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            m_BgKick_NoWait.ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
    End Sub

    ''' <summary>
    ''' Empty handler. Nothing shown here reports progress.
    ''' </summary>
    Private Sub bgwKick_NoWait_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick_NoWait.ProgressChanged
    End Sub

    ''' <summary>
    ''' BackgroundWorker raises this event on the thread that started it, the form's thread here, so
    ''' the message box is shown from the UI thread.
    ''' </summary>
    Private Sub bgwKick_NoWait_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick_NoWait.RunWorkerCompleted
        Dim strErrMsg As String = ""

        Try
            '// バックグラウンド処理結果の取得***
            If CType(e.Result, Integer) <> enmKickResult.Complete Then
                '// 処理エラー***
                If m_BgKick_NoWait.ErrMsg <> "" Then
                    ' Prefers the detailed text that DoWork or ReadPgHandle left in the shared
                    ' state object.
                    strErrMsg = m_BgKick_NoWait.ErrMsg
                Else
                    ' Fallback text for a failed result that carries no message.
                    strErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
            End If
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Reading e.Result rethrows when DoWork ended with an unhandled exception, and that
            ' case lands here.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Exit Sub
    End Sub
    '// 納品書出力処理（即時出力 ノーウェイト）***
    ''' <summary>
    ''' Same flow as Sokuden_Kasi_NoWait for the delivery note. Its own state and worker let
    ''' both programs be started and watched at the same time.
    ''' </summary>
    Private Sub Sokuden_Nhn_NoWait2()

        Dim strAraMsg As String = ""

        '/*****************************************************************/
        '/* 即時発行起動、および終了確認用のフラグ                        */
        '/*****************************************************************/
        Dim gblnAddFK01 As Boolean = False            '/* C14登録フラグ    */
        Dim gblnStartExeF As Boolean = False          '/* 起動フラグ        */
        Dim gblnStart_NoWait As Boolean = False       '/* 正常起動フラグ    */
        Dim strMode As String = ""                    '/* FK01のモード格納 */
        Dim strPID As String = ""                     '/* FK01のPID格納    */

        Try
            Dim intRtn As Integer

            '// 即時発行（納品書）起動
            With m_BgKick_NoWait2
                ' Uses the second state object, so the lending-slip worker's TargetPgId and ErrMsg
                ' are not overwritten while it may still be polling.
                Call .Initialize()
                .TaskType = bgKickType.Sokuden
                ' The program ID here is also the key for the release in the Finally and for the
                ' worker's polling.
                .TargetPgId = C_NHNLST_PGID
                .TargetPgNm = "納品書"
                .TargetExeNm = C_NHNLST_EXENAME
            End With

            Call Com05.Com05_PathBuild(FK01.gstrExeDirNm, m_BgKick_NoWait2.TargetExeNm, m_BgKick_NoWait2.ExeFullPath)
            ' Same argument layout as the lending-slip launch. Only the exe started differs.
            m_BgKick_NoWait2.ExeCmdLine =
                FK01.gstrKaiCd & " " & FK01.gstrInpMan & " " & FK01.gstrTanmatu & " " & FK01.gstrTanmatuName _
                & " " & CType(Me.Handle, Integer) & " 一括出荷即伝 " & m_JikkouResult.SokudenMark

            With m_BgKick_NoWait2
                ' Any nonzero result ends the launch before anything is registered.
                intRtn = CheckHyojiPG(.TargetPgId, .TargetPgNm, .TargetPgNm & "の即時発行", strAraMsg)
            End With
            If intRtn <> 0 Then
                Exit Sub
            End If

            '// FK01登録
            intRtn = FK01.FK01_FncEntry_PGID(m_BgKick_NoWait2.TargetPgId, strMode, strPID, strAraMsg, False)
            ' Same handling as for the lending slip: positive means another holder, named by
            ' strPID. Either way, the advice to run later from the menu is added.
            If intRtn <> 0 Then
                If intRtn > 0 Then
                    strAraMsg = "他端末もしくは自端末で 『" & strPID & "』 が起動されているため、" & vbCrLf &
                                "この端末で 『" & m_BgKick_NoWait2.TargetPgNm & "』 を起動することはできません。"
                End If
                strAraMsg = strAraMsg & vbCrLf & vbCrLf & "即時発行できませんので、後で[メニュー]→[" & m_BgKick_NoWait2.TargetPgNm & "]で処理して下さい。"
                Exit Sub
            End If
            gblnAddFK01 = True

            FK01.FK01_WriteOpeLog("発行", "納品書")
            ' A Nothing result from the start is treated as a failed launch, and the registration
            ' is released.
            Dim objProc As System.Diagnostics.Process = System.Diagnostics.Process.Start(m_BgKick_NoWait2.ExeFullPath, m_BgKick_NoWait2.ExeCmdLine)
            If objProc Is Nothing Then
                strAraMsg = "『" & m_BgKick_NoWait2.TargetPgNm & "』の起動に失敗しました。"
                Exit Sub
            End If
            ' Only this Process object is freed. The started program keeps running.
            objProc.Dispose()
            gblnStartExeF = True

            '// 即時発行バックグラウンド処理監視開始
            bgwKick_NoWait2.RunWorkerAsync()

            ' From here the completion handler of bgwKick_NoWait2 reports the outcome, and the
            ' Finally does nothing.
            gblnStart_NoWait = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strAraMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Runs only when the watcher did not start. The registration is cleared only if the
            ' exe was never started.
            If gblnStart_NoWait = False Then
                If strAraMsg <> "" Then
                    System.Windows.Forms.MessageBox.Show(strAraMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                If gblnAddFK01 = True Then
                    If gblnStartExeF = False Then
                        Dim intRtn As Integer
                        intRtn = FK01.FK01_FncClear_PGID(m_BgKick_NoWait2.TargetPgId, strAraMsg)
                        If intRtn <> 0 Then
                            System.Windows.Forms.MessageBox.Show(strAraMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End If
                End If
            End If
        End Try

    End Sub
    '// 納品書出力処理***
    Private Sub bgwKick_NoWait2_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick_NoWait2.DoWork

        ' Same polling as bgwKick_NoWait_DoWork, but it reads and writes only m_BgKick_NoWait2, so
        ' the two watchers share no state.
        Try
            e.Result = enmKickResult.Err_Unknown
            m_BgKick_NoWait2.ErrMsg = ""

            Dim iTimeOutCount As Integer = 0

            While True
                Sleep(100)
                ' Found row: done. Missing row: count toward the 500-poll limit. Anything else:
                ' stop with Err_Unknown.
                Select Case ReadPgHandle(m_BgKick_NoWait2.TargetPgId, m_BgKick_NoWait2.ErrMsg)
                    Case enmKickResult.Err_NotExist
                        iTimeOutCount = iTimeOutCount + 1
                        If iTimeOutCount > 500 Then
                            Exit While
                        End If
                    Case enmKickResult.Complete
                        Exit While
                    Case Else
                        Exit Sub
                End Select
            End While

            e.Result = enmKickResult.Complete

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            m_BgKick_NoWait2.ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
    End Sub

    Private Sub bgwKick_NoWait2_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick_NoWait2.ProgressChanged
    End Sub

    Private Sub bgwKick_NoWait2_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick_NoWait2.RunWorkerCompleted
        Dim strErrMsg As String = ""

        Try
            '// バックグラウンド処理結果の取得***
            If CType(e.Result, Integer) <> enmKickResult.Complete Then
                '// 処理エラー***
                If m_BgKick_NoWait2.ErrMsg <> "" Then
                    ' The worker's message takes priority over the generic text below.
                    strErrMsg = m_BgKick_NoWait2.ErrMsg
                Else
                    strErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
            End If
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Exit Sub
    End Sub

    '// 即時発行PG起動中チェック
    Private Function CheckHyojiPG(
                    ByVal PI_TargetPgId As String,
                    ByVal PI_TargetPgNm As String,
                    ByVal PI_SyoriNm As String,
                    ByRef PO_ErrMsg As String) As Integer

        ' Stays Err_Unknown unless the loop ends because the screen is not shown, so every GoTo
        ' Exit_Sub returns a refusal.
        Dim intRtn As Integer = enmKickResult.Err_Unknown
        Dim myHwnd As IntPtr

        Try
            PO_ErrMsg = ""

            ' Repeats the check after each OK, so the user can close the open screen and continue.
            ' The loop ends only when the screen is gone, on Cancel, or on an error.
            Do
                '// 指定されたPGIDが表示中か調べる 
                Select Case FK01.FK01_FncCheckHyojiPG(PI_TargetPgId, myHwnd, PO_ErrMsg)
                    ' The program's screen is not open, so the caller may proceed.
                    Case enmKickResult.Complete
                        '// 表示中なし。処理終了へ 
                        Exit Do

                    ' The program's screen is open. It is first brought to the front with the
                    ' window handle that FncCheckHyojiPG reported, so the user can close it.
                    Case 15
                        '// 表示中。該当画面にｶｰｿﾙ移動 
                        If FK01.FK01_FncToTopGamen(myHwnd, PO_ErrMsg) < 0 Then
                            '// エラー 
                            GoTo Exit_Sub
                        Else
                            ' With no action name, the method only tells the user and refuses.
                            ' Both launch methods here always pass a name, so they get the
                            ' OK/Cancel prompt instead.
                            If PI_SyoriNm = "" Then
                                '// 即時発行PG表示中確認なし 
                                System.Windows.Forms.MessageBox.Show(PI_TargetPgNm & "画面は表示中です。",
                                            C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                GoTo Exit_Sub

                            Else
                                '// 即時発行PG表示中確認あり 

                                If (System.Windows.Forms.MessageBox.Show(
                                        PI_TargetPgNm & "画面は表示中です。" & PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf &
                                        PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください",
                                        C_GAMEN_NAME, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) <> System.Windows.Forms.DialogResult.Cancel) Then

                                Else
                                    ' Cancel returns Err_Unknown, and the caller gives up the
                                    ' launch.
                                    GoTo Exit_Sub
                                End If
                            End If
                        End If

                    ' Any other check result also refuses, with whatever message FK01 left in
                    ' PO_ErrMsg.
                    Case Else
                        GoTo Exit_Sub

                End Select
            Loop

            intRtn = enmKickResult.Complete

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
' Target of every refusal path. The Catch also falls through to here with intRtn unchanged.
Exit_Sub:
        Return intRtn

    End Function

    ''' <summary>
    ''' Returns Complete when C14_ACTIVE_PG holds a nonzero HWND row for the program on this
    ''' terminal and company, Err_NotExist when it holds none, and Err_Unknown with a message on a
    ''' bad ID or a failed read. The HWND value itself is not read.
    ''' </summary>
    Private Function ReadPgHandle(ByVal PI_PgId As String,
                                  ByRef PO_ErrMsg As String) As Integer

        ' Default result for the empty-ID, read-failure and exception paths.
        Dim intRtn As Integer = enmKickResult.Err_Unknown
        Dim ComErr As Com01Def.Com01Err
        Dim strSQL As String
        Dim TG_C14_ACTIVE_PG As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            ' Trims the ID so that an all-blank ID counts as missing, and so that padding does not
            ' break the match in the WHERE clause.
            PI_PgId = Trim(PI_PgId)
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                GoTo Exit_Function
            End If

            '// 起動PGテーブル読込***
            strSQL = ""
            ' Only rows with a nonzero window handle count, so a registration whose window is not
            ' yet recorded reads as not existing.
            strSQL = strSQL & "SELECT HWND "
            strSQL = strSQL & "FROM C14_ACTIVE_PG "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " HWND <> 0 AND "
            ' Single quotes in each value are doubled to keep the SQL literal closed. For example,
            ' an ID written as A'B becomes 'A''B'.
            strSQL = strSQL & " PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL = strSQL & " TANID = '" & Replace(FK01.gstrTanmatu, "'", "''") & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            '//実行***
            TG_C14_ACTIVE_PG = New DataSet

            ' Fills the DataSet and reports the outcome as a Com01Err. The three cases below are
            ' decided from this code alone.
            ComErr = FK01.gcnnMain.ExecuteAdapter(
                strSQL,
                TG_C14_ACTIVE_PG,
                ""
                )

            '//異常チェック***
            Select Case ComErr
                ' Rows found. Execution falls through to set Complete.
                Case Com01Def.Com01Err.Normal
                    '//データ取得できた***

                Case Com01Def.Com01Err.Inv
                    '//データ無し***
                    intRtn = enmKickResult.Err_NotExist
                    GoTo Exit_Function

                ' Any other code counts as a read failure, and the result stays Err_Unknown.
                Case Else
                    '//データ取得しっぱい***
                    PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                    GoTo Exit_Function

            End Select

            intRtn = enmKickResult.Complete

' The GoTo paths land here, inside the Try, so the Finally still disposes the DataSet.
Exit_Function:
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' A failure while disposing is ignored, so it cannot replace the result already
            ' decided.
            Try
                If TG_C14_ACTIVE_PG IsNot Nothing Then
                    TG_C14_ACTIVE_PG.Dispose()
                    TG_C14_ACTIVE_PG = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' Checks one outbound quantity against stock for a warehouse, item and spec, and reserves it
    ''' in m_SyukkaHinList on success. Returns Complete, 100 (below minimum), 200 (above maximum),
    ''' 300 (would go negative), or the failing result of the cache load. The reserved total
    ''' KonkaiSur grows only when the check passes.
    ''' </summary>
    Private Function ZaikoCheck(
        ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByVal PI_Kikaku As String,
        ByVal PI_Sur As Decimal, ByVal PI_KjnYmd As String,
        ByRef PO_ErrMsg As String) As Integer

        ' The exception path and unknown load failures return this value.
        Dim intRtn As Integer = enmKickResult.Err_Unknown

        Try
            PO_ErrMsg = ""

            Dim intIdx As Integer
            Dim decZaikoSur As Decimal
            Dim objWkGenZaiko As typGenZaiko

            ' Entries already loaded are reused, so the stock quantity is read once per key and
            ' later lines are checked against what earlier lines reserved.
            intIdx = Return_ZaikoListIdx(PI_SoukoCd, PI_HinCd, PI_Kikaku)
            If intIdx >= 0 Then
                '// m_SyukkaHinListの中にある 
                With m_SyukkaHinList(intIdx)
                    ' Stock after this line = actual stock − already reserved − this quantity. For
                    ' example, 50 − 20 − 10 = 20.
                    decZaikoSur = .JituSur - .KonkaiSur - PI_Sur
                End With

                '// 在庫チェック***
                If m_SyukkaHinList(intIdx).SaiteiZai > decZaikoSur Then
                    ' For example, a remaining 20 against a minimum of 25 gives 100. The minimum
                    ' check runs before the maximum check.
                    intRtn = 100
                    PO_ErrMsg = "最新実在庫数量が最低在庫を割り込んでいます。" & vbCrLf &
                                    "（最新実在庫数量＝ " & Format(decZaikoSur, FK01.gstrFmtSurSyosuDisp) & " ）"
                    GoTo Exit_Sub
                End If
                ' A maximum of 0 means no upper limit is checked.
                If m_SyukkaHinList(intIdx).SaidaiZai <> 0 Then
                    ' Can only trigger when the line lowers the outbound total, for example a
                    ' quantity of −30: 100 − 0 + 30 = 130, which is above a maximum of 120, so the
                    ' result is 200.
                    If decZaikoSur > m_SyukkaHinList(intIdx).SaidaiZai Then
                        intRtn = 200
                        PO_ErrMsg = "商品の最新実在庫数量が、最大在庫を超過しています。" & vbCrLf &
                                        "（最新実在庫数量＝ " & Format(decZaikoSur, FK01.gstrFmtSurSyosuDisp) & " ）"
                        GoTo Exit_Sub
                    End If
                End If

                '// 名称/在庫数量設定***
                objWkGenZaiko = m_SyukkaHinList(intIdx)
                ' The entry is copied out, changed and stored back. If typGenZaiko is a Structure,
                ' changing the list item in place would alter only a copy.
                objWkGenZaiko.KonkaiSur += PI_Sur
                m_SyukkaHinList(intIdx) = objWkGenZaiko

            Else
                'キャッシュにはない

                intIdx = CalcGenZaiko_AddSyukkaList(PI_SoukoCd, PI_HinCd, PI_Kikaku, PI_KjnYmd, PO_ErrMsg)
                ' Complete and Err_NotExist go on to the new entry. A blank warehouse or item
                ' code (-150) has no stock to check and passes; any other result stops here.
                Select Case intIdx
                    ' Load succeeded, and the new entry is at the end of the list.
                    Case enmKickResult.Complete

                    Case enmKickResult.Err_NotExist

                    ' For this result the PO_ErrMsg from the load is empty, and nothing is added
                    ' to the list.
                    Case -150
                        intRtn = enmKickResult.Complete
                        GoTo Exit_Sub

                    Case Else
                        GoTo Exit_Sub
                End Select

                ' CalcGenZaiko_AddSyukkaList appends its entry, so the last index is the one just
                ' loaded.
                intIdx = m_SyukkaHinList.Count - 1


                With m_SyukkaHinList(intIdx)
                    ' Same formula as for a cached entry. Here KonkaiSur is whatever Initialize
                    ' left in the new entry.
                    decZaikoSur = .JituSur - .KonkaiSur - PI_Sur
                End With

                ' Only a blank spec gets minimum and maximum values from M53, so only it is
                ' checked against them. A line with a spec is checked just for going below zero.
                If PI_Kikaku = "" Then
                    '// 在庫チェック***
                    If m_SyukkaHinList(intIdx).SaiteiZai > decZaikoSur Then
                        intRtn = 100
                        PO_ErrMsg = "最新実在庫数量が最低在庫を割り込んでいます。" & vbCrLf &
                                        "（最新実在庫数量＝ " & Format(decZaikoSur, FK01.gstrFmtSurSyosuDisp) & " ）"
                        GoTo Exit_Sub
                    End If
                    If m_SyukkaHinList(intIdx).SaidaiZai <> 0 Then
                        If decZaikoSur > m_SyukkaHinList(intIdx).SaidaiZai Then
                            intRtn = 200
                            PO_ErrMsg = "商品の最新実在庫数量が、最大在庫を超過しています。" & vbCrLf &
                                            "（最新実在庫数量＝ " & Format(decZaikoSur, FK01.gstrFmtSurSyosuDisp) & " ）"
                            GoTo Exit_Sub
                        End If
                    End If
                Else
                    '// 在庫チェック***
                    If decZaikoSur < 0 Then
                        ' For example, actual 5, reserved 3 and quantity 4 give −2, which returns
                        ' 300.
                        intRtn = 300
                        PO_ErrMsg = "在庫がマイナスになります"
                        GoTo Exit_Sub
                    End If
                End If

                '// 名称/在庫数量設定***
                objWkGenZaiko = m_SyukkaHinList(intIdx)
                ' Same read-modify-write as for a cached entry. The first reservation for this key
                ' is made here.
                objWkGenZaiko.KonkaiSur += PI_Sur
                m_SyukkaHinList(intIdx) = objWkGenZaiko

            End If

            ' Reached only after the quantity was added to the entry's KonkaiSur.
            intRtn = enmKickResult.Complete

Exit_Sub:
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return intRtn

    End Function
    ''' <summary>
    ''' Builds one cache entry, with minimum and maximum stock for a blank spec and the stock
    ''' quantity as of PI_KjnYmd, and appends it to m_SyukkaHinList. Returns Complete, −150 for a
    ''' blank warehouse or item code, or Err_Unknown with FK01's message.
    ''' </summary>
    Private Function CalcGenZaiko_AddSyukkaList(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByVal PI_Kikaku As String,
    ByVal PI_KjnYmd As String, ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = enmKickResult.Err_Unknown
        Dim intRead As Integer
        ' Output buffers filled by the FK11 reads below.
        Dim objZaikoM As New FK11.gtypFK11ZaikoM
        Dim objZaikoYouhi As FKDef.genmZaikoYouhi
        Dim objRuikeiSur As New FK11.gtypFK11RuikeiSum

        Try

            PO_ErrMsg = ""


            ' The key fields take the values as passed, before trimming, so Return_ZaikoListIdx
            ' matches later calls that pass the same raw values.
            Dim objWk As New typGenZaiko
            With objWk
                .Initialize()
                .SoukoCd = PI_SoukoCd
                .HinCd = PI_HinCd
                .Kikaku = PI_Kikaku

                ' Trimmed copies are used only for the blank check and the FK11 reads. PI_Kikaku
                ' is not trimmed and goes to GetRuikeiSum as passed.
                PI_SoukoCd = Trim(PI_SoukoCd)
                PI_HinCd = Trim(PI_HinCd)
            End With

            ' Nothing is read or added, and ZaikoCheck treats this result as a pass.
            If PI_SoukoCd = "" OrElse PI_HinCd = "" Then
                intRtn = -150
                GoTo Exit_Function
            End If

            ' Minimum and maximum come from M53 only when the spec is blank or all spaces.
            If PI_Kikaku.Trim = "" Then
                '// M53読込***
                intRead = FK11.Read_M53_SOUKO_HIN(PI_SoukoCd, PI_HinCd, objZaikoM, objZaikoYouhi, PO_ErrMsg)
                Select Case intRead
                    ' Inv (no M53 row) is accepted like Normal. The limits are then taken from
                    ' objZaikoM as it stood after New, without a stored row.
                    Case Com01Def.Com01Err.Normal, Com01Def.Com01Err.Inv
                        With objWk
                            .SaiteiZai = objZaikoM.SAITEI_ZAI
                            .SaidaiZai = objZaikoM.SAIDAI_ZAI


                        End With

                    Case Else
                        GoTo Exit_Function
                End Select
            End If

            ' The summed quantity becomes the entry's actual stock. The extra fixed arguments are
            ' passed as they stand.
            intRead = FK11.GetRuikeiSum(PI_SoukoCd, PI_HinCd, PI_Kikaku, PI_KjnYmd, objRuikeiSur, PO_ErrMsg, "", 0, True, False)
            ' A negative result fails the load with intRtn still Err_Unknown. Nothing has been
            ' added to the list yet.
            If intRead < 0 Then
                GoTo Exit_Function
            End If

            With objWk
                .JituSur = objRuikeiSur.SUR
            End With


            ' Appended only after both reads succeeded, so a failed load leaves m_SyukkaHinList
            ' unchanged.
            m_SyukkaHinList.Add(objWk)


            intRtn = enmKickResult.Complete

Exit_Function:
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return intRtn
    End Function
    ''' <summary>
    ''' Linear search of m_SyukkaHinList for an exact match on item, warehouse and spec.
    ''' </summary>
    Private Function Return_ZaikoListIdx(
        ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByVal PI_Kikaku As String) _
        As Integer

        Dim intRtn As Integer
        Dim strAraMsg As String = ""

        Try
            Dim intI As Integer
            strAraMsg = ""
            ' −1 means not found, which is also the result for an empty list.
            intRtn = -1

            '// 確定待ち出庫リスト***
            With Me.m_SyukkaHinList
                ' The loop does not stop at the first match, so if a key appeared twice, the last
                ' index would be returned.
                For intI = 0 To (.Count - 1)
                    With .Item(intI)
                        ' The comparison uses the strings as stored, so values that differ only in
                        ' padding are different keys.
                        If .HinCd = PI_HinCd AndAlso
                            .SoukoCd = PI_SoukoCd AndAlso
                            .Kikaku = PI_Kikaku Then
                            '/* 一致する品コードあり */
                            intRtn = intI
                        End If
                    End With
                Next
            End With

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strAraMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strAraMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strAraMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return intRtn

    End Function
    ''' <summary>
    ''' Inserts one header-style row at PI_RowPos in spd1_Main. It sets text style across the header
    ''' columns, a check style with editable state in the check column, two merged spans and a
    ''' light-blue background.
    ''' </summary>
    Public Sub SpdAddRow_Hd(ByVal PI_RowPos As Integer)

        Dim strAraMsg As String = ""
        Dim intColPos As Integer = colChk.ColIndex

        Try
            With spd1_Main
                ' The row is inserted first, so every style and span below applies to the new row
                ' at PI_RowPos. The rows that were at and below it move down by one.
                .AddRows(PI_RowPos, 1)
                ' Covers column 0 up to the column just before fldIdJyu.ColEnd. The check cell
                ' then gets its own style on top.
                .Cells(PI_RowPos, 0, PI_RowPos, fldIdJyu.ColEnd - 1).StyleName = C_STYLENAME_TEXT

                intColPos = colChk.ColIndex
                .Cells(PI_RowPos, intColPos).StyleName = C_STYLENAME_CHK
                ' The name cell spans 2 columns and the date cell spans 7, both starting from the
                ' given columns.
                .Cells(PI_RowPos, colGenbaNm.ColIndex).ColumnSpan = 2
                .Cells(PI_RowPos, colHaiYmd.ColIndex).ColumnSpan = 7

                intColPos = colChk.ColIndex
                '// イベント内で追記分によってスプレッドを参照すると時間がかかるため***
                With spd1_Main
                    ' Makes only the check cell editable without skipping, through the shared
                    ' spread helper.
                    Call SpdComm.SetCellState(
                    spd1_Main, PI_RowPos, intColPos, PI_RowPos, intColPos, SpdComm.genmCellState.Editable_NoSkip)
                End With
                ' The background color is set last and over the same range as the text style, so
                ' the whole header row shows one color.
                .Cells(PI_RowPos, 0, PI_RowPos, fldIdJyu.ColEnd - 1).BackColor = gcolorLightBlue

            End With
            ' The Finally still runs on this normal exit, and shows nothing because the message is
            ' empty.
            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strAraMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strAraMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(strAraMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
End Class
