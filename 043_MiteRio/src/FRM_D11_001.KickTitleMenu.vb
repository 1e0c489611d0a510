' Starts external programs without blocking the screen and manages the title menu and display
' settings of this entry form. KickMstExe_NoWait and Sokuden_Nhn_NoWait each register a program ID
' as in use, start the executable, and then hand off to bgwKick_NoWait. Its DoWork handler polls
' until the started program reports in, and RunWorkerCompleted reports any failure.
' m_BgKick_NoWait is the state shared by these steps: task type, target program ID, executable
' path, command line and error text. It must be initialized before RunWorkerAsync. The menu code
' builds extra items, routes their clicks by caption text, and applies or saves display settings.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.ComponentModel
Imports System.Threading

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "即時発行ボタン押下時処理"
    ''' <summary>
    ''' Validates the target, brings this screen to the front, and registers PI_MstPgId before
    ''' starting the executable. It then starts the polling worker. Three flags record how far it
    ''' got, so Finally can undo exactly what was done. bIsEntry means the ID was registered.
    ''' bIsKickExe means the process started. bMyEnabled means the worker now owns re-enabling the
    ''' form.
    ''' </summary>
    Private Sub KickMstExe_NoWait(ByVal PI_MstPgName As String, ByVal PI_MstPgId As String, ByVal PI_MstExeName As String, ByVal PI_Cd As String)
        Dim strErrMsg As String = ""
        Dim intRetCd As Integer
        Dim strExePath As String = ""
        Dim strExeCmd As String = ""
        Dim strOyhnPgId As String = ""
        Dim strOyhnPgName As String = ""
        Dim bIsEntry As Boolean = False
        Dim bIsKickExe As Boolean = False
        Dim bMyEnabled As Boolean = False

        Dim wkHwnd As IntPtr

        Try
            ' The task type is set first because RunWorkerCompleted reads it to decide whether
            ' this form must be re-enabled. Only Mst_NoWait re-enables it.
            With m_BgKick_NoWait
                .Initialize()
                .TaskType = bgKickType.Mst_NoWait
                .TargetPgId = PI_MstPgId
            End With
            ' The form stays disabled for the whole launch. On any early exit Finally re-enables
            ' it; once the worker has started, RunWorkerCompleted does.
            Me.Enabled = False

            Com05_PathBuild(FK01.gstrExeDirNm, PI_MstExeName, strExePath)
            ' The arguments are space separated: company, input user, terminal, terminal name, the
            ' literal 0, and the trimmed code. The delivery-note launch puts the form handle in
            ' the slot where this passes 0.
            strExeCmd = FK01.gstrKaiCd & " " & FK01.gstrInpMan & " " & FK01.gstrTanmatu & " " & FK01.gstrTanmatuName & " " & 0 & " " & PI_Cd.Trim

            ' A nonzero result aborts. Whatever message CheckHyojiPG left in strErrMsg is shown by
            ' Finally.
            If CheckHyojiPG(PI_MstPgId, PI_MstPgName, "", strErrMsg) <> 0 Then
                Exit Sub
            End If

            wkHwnd = Me.Handle
            ' A negative result aborts before anything is registered, so Finally only re-enables
            ' the form and shows the message.
            If FK01.FK01_FncToTopGamen(wkHwnd, strErrMsg) < 0 Then
                Exit Sub
            End If

            ' A positive return means the ID is already held, and strOyhnPgName names the holder.
            ' A negative return keeps the message written by the callee.
            intRetCd = FK01.FK01_FncEntry_PGID(PI_MstPgId, strOyhnPgId, strOyhnPgName, strErrMsg, False)
            If intRetCd <> 0 Then
                If intRetCd > 0 Then
                    strErrMsg = "他の端末で 『" & strOyhnPgName & "』" & _
                                    " が起動されているため、" & vbCrLf & _
                                    "この端末で 『" & PI_MstPgName & "』" & _
                                    " を起動することはできません。"
                End If
                Exit Sub
            End If

            ' From here on, an exit before the process starts must clear the registration, and
            ' Finally does this using bIsEntry.
            bIsEntry = True

            ' Process.Start can return Nothing without throwing. The handle is disposed at once
            ' because the started program is never tracked by process; the worker instead waits
            ' for it through ReadPgHandle.
            Dim objProc As Process = System.Diagnostics.Process.Start(strExePath, strExeCmd)
            If objProc Is Nothing Then
                strErrMsg = "『" & PI_MstPgName & "』" & "の起動に失敗しました。"
                Exit Sub
            End If
            objProc.Dispose()
            ' Once the process is running, the registration belongs to it, so Finally no longer
            ' clears the ID.
            bIsKickExe = True

            ' Setting bMyEnabled only after RunWorkerAsync returns means that if starting the
            ' worker throws, Finally still re-enables the form here.
            Call bgwKick_NoWait.RunWorkerAsync()
            bMyEnabled = True

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method itself, so the message names the
            ' catching method rather than the frame that threw.
            Dim st As New StackTrace()
            ' エラーが発生したソースファイルを取得
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' When the worker is running, everything in this block is left to RunWorkerCompleted.
            If bMyEnabled = False Then
                wkHwnd = Me.Handle
                FK01.FK01_FncToTopGamen(wkHwnd, "")
                Me.Enabled = True
                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                ' Clearing overwrites strErrMsg, which has already been shown above. If clearing
                ' fails, its own message is shown as a second box.
                If bIsEntry = True AndAlso bIsKickExe = False Then
                    intRetCd = FK01.FK01_FncClear_PGID(PI_MstPgId, strErrMsg)
                    If intRetCd <> 0 Then
                        MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Follows the same launch pattern as KickMstExe_NoWait, but for the delivery-note program.
    ''' There are four differences. The path and arguments are kept in m_BgKick_NoWait. The form is
    ''' neither disabled nor brought to the front. An operation log entry is written. Its task type
    ''' is KickNhnLst, so RunWorkerCompleted leaves Enabled alone.
    ''' </summary>
    Private Sub Sokuden_Nhn_NoWait()
        Dim strErrMsg As String = ""
        Dim intRetCd As Integer
        Dim strOyhnPgId As String = ""
        Dim strOyhnPgName As String = ""
        Dim bIsEntry As Boolean = False
        Dim bIsKickExe As Boolean = False
        Dim bMyEnabled As Boolean = False

        Try
            With m_BgKick_NoWait
                .Initialize()
                .TaskType = bgKickType.KickNhnLst
                .TargetPgId = C_NHNLST_PGID
            End With

            Call Com05_PathBuild(FK01.gstrExeDirNm, C_NHNLST_EXENAME, m_BgKick_NoWait.ExeFullPath)
            ' Seven space-separated arguments: company, input user, terminal, terminal name, this
            ' form's window handle as an integer, the fixed word 売上即伝, and the data number of
            ' m_UriNew.
            m_BgKick_NoWait.ExeCmdLine = FK01.gstrKaiCd _
                        & " " & FK01.gstrInpMan _
                        & " " & FK01.gstrTanmatu _
                        & " " & FK01.gstrTanmatuName _
                        & " " & CInt(Me.Handle) _
                        & " " & "売上即伝" _
                        & " " & m_UriNew.DATA_NO

            ' The third argument is the wording used for this purpose, unlike the master launch,
            ' which passes an empty string.
            intRetCd = CheckHyojiPG(m_BgKick_NoWait.TargetPgId, "納品書", "納品書の即時発行", strErrMsg)
            If intRetCd <> 0 Then
                Exit Sub
            End If

            intRetCd = FK01.FK01_FncEntry_PGID(m_BgKick_NoWait.TargetPgId, strOyhnPgId, strOyhnPgName, strErrMsg, False)
            If intRetCd <> 0 Then
                If intRetCd > 0 Then
                    strErrMsg = "他端末もしくは自端末で 『" & strOyhnPgName & "』" & _
                                " が起動されているため、" & vbCrLf & _
                                "この端末で 『納品書』" & _
                                " を起動することはできません。"
                End If
                ' The instruction to issue it later from the menu is appended for both positive
                ' and negative returns. A failed registration therefore always ends with that
                ' guidance.
                strErrMsg = strErrMsg & vbCrLf & vbCrLf & "即時発行できませんので、後で[メニュー]→[納品書]で処理して下さい。"
                Exit Sub
            End If
            bIsEntry = True

            Dim objProc As Process = System.Diagnostics.Process.Start(m_BgKick_NoWait.ExeFullPath, m_BgKick_NoWait.ExeCmdLine)
            If objProc Is Nothing Then
                strErrMsg = "『納品書』" & "の起動に失敗しました。"
                Exit Sub
            End If
            objProc.Dispose()
            bIsKickExe = True

            ' The log is written only after a successful start. It records the slip number from
            ' txtDenNo, while the program itself received m_UriNew.DATA_NO.
            FK01.FK01_WriteOpeLog("発行", "納品書, 売上No: " & txtDenNo.Text)

            Call bgwKick_NoWait.RunWorkerAsync()
            bMyEnabled = True

        Catch ex As Exception
            Dim st As New StackTrace()
            ' エラーが発生したソースファイルを取得
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' This method never disabled the form, so unlike KickMstExe_NoWait this block only
            ' reports errors and releases an unused registration.
            If bMyEnabled = False Then
                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                If bIsEntry = True AndAlso bIsKickExe = False Then
                    intRetCd = FK01.FK01_FncClear_PGID(m_BgKick_NoWait.TargetPgId, strErrMsg)
                    If intRetCd <> 0 Then
                        MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Runs on a worker thread and polls ReadPgHandle for the target ID. A return of 0 means the
    ''' program has reported in. A return of 15 means not yet, so the loop sleeps and retries. Any
    ''' other value leaves Result at -255, with ErrMsg as ReadPgHandle set it. After 501 polls
    ''' returning 15 the loop gives up, yet still sets Result to 0, so the wait ends silently.
    ''' </summary>
    Private Sub bgwKick_NoWait_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick_NoWait.DoWork
        Try
            ' Failure is preset so that the Case Else exit and the Catch both reach
            ' RunWorkerCompleted as nonzero without further assignment.
            e.Result = -255
            m_BgKick_NoWait.ErrMsg = ""
            Dim wkWaitSec As Integer = 0

            Do
                ' The pause comes before each query, so even a program that is already up is read
                ' only after one wait.
                Sleep(100)
                Select Case ReadPgHandle(m_BgKick_NoWait.TargetPgId, m_BgKick_NoWait.ErrMsg)
                    Case 0
                        Exit Do
                    Case 15
                        wkWaitSec += 1
                        ' wkWaitSec counts polls, not seconds. It passes 500 on the 501st poll
                        ' that returned 15.
                        If wkWaitSec > 500 Then
                            Exit Do
                        End If
                    Case Else
                        Exit Sub
                End Select
            Loop

            e.Result = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            ' エラーが発生したソースファイルを取得
            Dim sf As StackFrame = st.GetFrame(0)
            ' The message goes into the shared ErrMsg, not into Result. RunWorkerCompleted reads
            ' ErrMsg only after this handler has finished.
            m_BgKick_NoWait.ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try
    End Sub
    ''' <summary>
    ''' Empty. DoWork never calls ReportProgress, so this has nothing to handle.
    ''' </summary>
    Private Sub bgwKick_NoWait_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick_NoWait.ProgressChanged
    End Sub
    ''' <summary>
    ''' Turns a nonzero worker result into a message. It prefers the worker's ErrMsg and otherwise
    ''' uses a generic text. It also restores the form for master launches. The program ID stays
    ''' registered here in every case, because the process was already started.
    ''' </summary>
    Private Sub bgwKick_NoWait_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick_NoWait.RunWorkerCompleted
        Dim strErrMsg As String = ""

        Try

            'RunWorkerAsyncの結果を受け取る
            If CInt(e.Result) <> 0 Then
                If m_BgKick_NoWait.ErrMsg <> "" Then
                    strErrMsg = m_BgKick_NoWait.ErrMsg
                Else
                    strErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                Exit Sub
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            ' エラーが発生したソースファイルを取得
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Only KickMstExe_NoWait disabled the form, so only its task type re-enables it.
            If m_BgKick_NoWait.TaskType = bgKickType.Mst_NoWait Then
                Me.Enabled = True
            End If
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region " 納品書決定ボタンチェック欄設定"
    ''' <summary>
    ''' The immediate delivery-note checkbox is always reset to unchecked. It is hidden when editing
    ''' is not permitted or the mode is not Add_1, Edit_1 or Edit_2. Otherwise it is shown only if
    ''' the user's permission for m_nKyokaKbn_NhnLst allows it.
    ''' </summary>
    Private Sub SetPrintCheck()
        Dim strErrMsg As String = ""

        Try
            If m_GamenKyoka.EditValue = False _
                    OrElse (m_Mode <> MyMode.Add_1 AndAlso m_Mode <> MyMode.Edit_1 AndAlso m_Mode <> MyMode.Edit_2) Then
                With chkSokudenNhn
                    .Checked = False
                    .Visible = False
                End With
            Else
                With chkSokudenNhn
                    .Checked = False
                    .Visible = FK01.FK01_Kengen_CanUse(m_nKyokaKbn_NhnLst)
                End With
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            ' エラーが発生したソースファイルを取得
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region " 子タイトルメニューの設定"
    ''' <summary>
    ''' FK01_SetTitleMenu fills the standard items first. This method then appends three top-level
    ''' items, with six children under その他. The captions must match the Select Case strings in
    ''' TitleMenuItem_Click exactly, including the access-key markers, or their clicks do nothing.
    ''' Calling it twice would append the items again and attach the handler to existing items a
    ''' second time.
    ''' </summary>
    Private Sub SetMyTitleMenu()
        Dim strErrMsg As String = ""

        Try
            With titleMenu
                FK01.FK01_SetTitleMenu(titleMenu)

                'その他
                Dim smOther As New ToolStripMenuItem
                smOther.Text = "前伝票(&J)"
                titleMenu.Items.Add(smOther)

                Dim smOther2 As New ToolStripMenuItem
                smOther2.Text = "後伝票(&K)"
                titleMenu.Items.Add(smOther2)

                Dim smOther1 As New ToolStripMenuItem
                smOther1.Text = "その他(&O)"
                titleMenu.Items.Add(smOther1)

                Dim smKurikosi As New ToolStripMenuItem
                smKurikosi.Text = "得意先債権情報を表示(&U)"
                smOther1.DropDownItems.Add(smKurikosi)

                Dim smDensyouConf As New ToolStripMenuItem
                smDensyouConf.Text = "伝票設定(&D)"
                smOther1.DropDownItems.Add(smDensyouConf)

                Dim smFontBig As New ToolStripMenuItem
                smFontBig.Text = "フォントサイズ大(&B)"
                smOther1.DropDownItems.Add(smFontBig)

                Dim smFontShrink As New ToolStripMenuItem
                smFontShrink.Text = "フォントサイズ小(&S)"
                smOther1.DropDownItems.Add(smFontShrink)

                Dim smInitColSz As New ToolStripMenuItem
                smInitColSz.Text = "明細列幅クリア(&W)"
                smOther1.DropDownItems.Add(smInitColSz)

                Dim smChangeSeqSK As New ToolStripMenuItem
                smChangeSeqSK.Text = "請求先コード確認・変更(&Q)"
                smOther1.DropDownItems.Add(smChangeSeqSK)

                '関連付け
                For ix As Integer = 0 To titleMenu.Items.Count - 1
                    If TypeOf titleMenu.Items(ix) Is ToolStripMenuItem Then
                        AddHandler DirectCast(titleMenu.Items(ix), ToolStripMenuItem).Click, AddressOf TitleMenuItem_Click

                        With DirectCast(titleMenu.Items(ix), ToolStripMenuItem)
                            For jx As Integer = 0 To .DropDownItems.Count - 1
                                AddHandler .DropDownItems(jx).Click, AddressOf TitleMenuItem_Click
                            Next
                        End With
                    End If
                Next
            End With

        Catch ex As Exception
            Dim st As New StackTrace()
            ' エラーが発生したソースファイルを取得
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Items that carry a Tag open another program through FK01_OpenPg. Items without a Tag are
    ''' matched by caption. Thread.Sleep(1000) holds the UI thread for a second with the wait cursor
    ''' showing while the opened program starts.
    ''' </summary>
    Private Sub TitleMenuItem_Click(sender As Object, e As EventArgs)
        Dim strErrMsg As String = ""

        Try
            Dim tmi As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

            If tmi.Tag IsNot Nothing Then

                Me.Cursor = Cursors.WaitCursor
                FK01.FK01_OpenPg(tmi.Tag)
                Thread.Sleep(1000)
                Me.Cursor = Cursors.Default

            Else
                Select Case tmi.Text
                    Case "得意先債権情報を表示(&U)"

                        Me.Cursor = Cursors.WaitCursor
                        Dim typSaiken As New FK20.typFK20Saiken
                        Call GetSaikenInfo(True, typSaiken)
                        Thread.Sleep(1000)
                        Me.Cursor = Cursors.Default

                    Case "伝票設定(&D)"
                        ' The editor is closed and the current row's DelChk cell is made active
                        ' before the modal dialog, so no pending cell edit is left open under it.
                        Call HideEditor(True)
                        spd1.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld(fldId.DelChk).Retu)
                        Using frmNew As New FRM_D11_005
                            If frmNew.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                Call ChangeFromSettei_Hyoji()
                                ' After the settings dialog returns OK, display changes come
                                ' first. The header is shrunk only when it is visible in Add_2,
                                ' Delete_2 or Edit_2. Function changes come last. Any message from
                                ' ShrinkHeaderPanel is shown by Finally.
                                If grpHd.Visible = True Then
                                    If m_Mode = MyMode.Add_2 OrElse m_Mode = MyMode.Delete_2 OrElse m_Mode = MyMode.Edit_2 Then
                                        ShrinkHeaderPanel(strErrMsg)
                                    End If
                                End If
                                Call ChangeFromSettei_Kinou()
                            End If
                        End Using
                    Case "フォントサイズ大(&B)"
                        ' Steps one point from the current form font in either direction. This
                        ' handler applies no bound.
                        ChangeFromSettei_FontSize(Me.Font.Size + 1)
                    Case "フォントサイズ小(&S)"
                        ChangeFromSettei_FontSize(Me.Font.Size - 1)
                    Case "明細列幅クリア(&W)"
                        Call SetspdWidthClear()
                    Case "前伝票(&J)"
                        ' MoveDenpyo takes 0 for the previous slip and 1 for the next one.
                        MoveDenpyo(0)
                    Case "後伝票(&K)"
                        MoveDenpyo(1)
                    Case "請求先コード確認・変更(&Q)"
                        ' The billing-code item has three outcomes. If the slip already matches
                        ' the customer master, it only reports the code. Without edit or
                        ' database-update permission, it shows both codes. Otherwise it asks
                        ' whether to change. For example, slip 100 and master 200 with both
                        ' permissions leads to the question, and Yes copies 200 into m_UriNew.
                        If m_UriOld.SEQSK_CD.Trim = m_Toksk.SEQSK_CD.Trim Then
                            MessageBox.Show("この伝票の請求先コードは [ " & m_UriOld.SEQSK_CD.Trim & " ] です。" _
                                            , "請求先コード確認・変更", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        ElseIf m_GamenKyoka.EditValue = False OrElse m_GamenKyoka.DbKousin = False Then
                            MessageBox.Show("この伝票の請求先コードは [ " & m_UriOld.SEQSK_CD.Trim & " ] です。" & vbCrLf &
                                            "得意先マスタに設定されている請求先コードは [ " & m_Toksk.SEQSK_CD.Trim & " ] です。" _
                                            , "請求先コード確認・変更", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If

                        If MessageBox.Show("この伝票の請求先コードは [ " & m_UriOld.SEQSK_CD.Trim & " ] です。" & vbCrLf &
                                            "得意先マスタに設定されている請求先コード [ " & m_Toksk.SEQSK_CD.Trim & " ] " &
                                                "に変更しますか？" _
                                            , "請求先コード確認・変更", MessageBoxButtons.YesNo, MessageBoxIcon.Question) _
                                                = Windows.Forms.DialogResult.Yes Then

                            ' On failure the message from ChangeSeqskCd is shown by Finally. On
                            ' success the change exists only in memory until the user presses
                            ' update.
                            If ChangeSeqskCd(strErrMsg) < 0 Then
                                Exit Sub
                            Else
                                MessageBox.Show("請求先コードを変更しました。「更新」ボタンをクリックしてデータを登録してください。" _
                                            , "請求先コード確認・変更", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        End If
                End Select
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            ' エラーが発生したソースファイルを取得
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Returns 0 on success and -255 on failure, with PO_ErrMsg explaining the failure. The new
    ''' billing code is written to m_UriNew before the lookup, so it remains changed even when the
    ''' lookup fails. On success the closing and collection arguments are rebuilt, and the F5 button
    ''' is updated.
    ''' </summary>
    Private Function ChangeSeqskCd(ByRef PO_ErrMsg As String) As Integer
        ChangeSeqskCd = -255
        PO_ErrMsg = ""

        '請求先コードを更新する
        m_UriNew.SEQSK_CD = m_Toksk.SEQSK_CD.Trim

        '請求先マスタ再読込み
        Dim intRtn As Integer = m_clsToksk.GetOneToksk(m_Toksk.SEQSK_CD.Trim, PO_ErrMsg, MstDef.defFindSiyoKbn.All)
        ' 0 means found. 15 means the billing record no longer exists, and gets its own message.
        ' Any other value keeps the message set by GetOneToksk.
        If intRtn = 0 Then
            m_Seqsk = m_clsToksk.myData
        ElseIf intRtn = 15 Then
            PO_ErrMsg = "システムエラーです。請求先のデータが削除されています。" _
                            & "請求先コード[" & m_Toksk.SEQSK_CD.Trim & "]"
            Exit Function
        Else
            Exit Function
        End If

        '締め日・回収日をセット
        m_Seqsk = m_clsToksk.OyaData

        With m_SimeYmdChkArgs
            .KAISYU_CD(0) = Trim(m_Seqsk.KAISYU_CD_TUDO)
            .KAISYU_NM(0) = Trim(m_Seqsk.KAISYU_NM_TUDO)
            ' Only the first closing-day slot is filled, and it is padded to two digits, so 5
            ' becomes "05". Slots 2 and 3 are reset to "00" with empty collection fields, so
            ' values from the previous billing destination do not carry over.
            .SIME_YMD(1) = CStr(m_Seqsk.SIME_YMD1).PadLeft(2, "0"c)
            .KAISYU_CD(1) = Trim(m_Seqsk.KAISYU_CD1)
            .KAISYU_NM(1) = Trim(m_Seqsk.KAISYU_NM1)
            .SIME_YMD(2) = "00"
            .KAISYU_CD(2) = ""
            .KAISYU_NM(2) = ""
            .SIME_YMD(3) = "00"
            .KAISYU_CD(3) = ""
            .KAISYU_NM(3) = ""
            ' Settlement slot 0 takes the CHUKET fields and slot 1 the HONKET fields.
            .KET_MD(0) = Trim(m_Seqsk.CHUKET_MD)
            .KET_KAISYU_CD(0) = Trim(m_Seqsk.CHUKET_KAISYU_CD)
            .KET_KAISYU_NM(0) = Trim(m_Seqsk.CHUKET_KAISYU_NM)
            .KET_MD(1) = Trim(m_Seqsk.HONKET_MD)
            .KET_KAISYU_CD(1) = Trim(m_Seqsk.HONKET_KAISYU_CD)
            .KET_KAISYU_NM(1) = Trim(m_Seqsk.HONKET_KAISYU_NM)
        End With

        'ボタンの変更
        SyoriBtnChg(SyoriBtnIdxCom.F5, _
                    CInt(m_GamenKyoka.DbKousin) * -1)

        ' The F5 call just before passes CInt(DbKousin) * -1. VB converts True to -1, so the
        ' argument is 1 with update permission and 0 without.
        ChangeSeqskCd = 0
        Return ChangeSeqskCd
    End Function
#End Region

#Region "FontSizeの変更時の処理"
    ''' <summary>
    ''' Applies each saved display flag in g_Settei to a fixed group of controls or sheet columns
    ''' chosen by index 0 to 11. Indexes above 11 are only saved. Each flag is then written to the
    ''' operation info under "D11", and every detail block is refreshed.
    ''' </summary>
    Private Sub ChangeFromSettei_Hyoji()
        Dim strErrMsg As String = ""

        Try
            With MDL_Main.g_Settei
                'TAG = 9999は登録後に読み込みのため、必ず規定値で判定
                For ix As Integer = 0 To .Hyoji_ItemName.Count - 1      'チェックの数分繰り返し

                    ' Hyoji_ItemValue must have an entry for every index of Hyoji_ItemName, since
                    ' both are read with the same ix.
                    Dim booCheck As Boolean = .Hyoji_ItemValue(ix)
                    Dim targetCtl As Control = Nothing
                    Select Case ix
                        Case 0 '集計単位
                            lblSimeType_Title.Visible = booCheck
                            cboSimeType.Visible = booCheck
                            targetCtl = lblGotantou_Title 'クリック時に表示させるコントロール1つ
                        Case 1 '御担当者
                            lblGotantou_Title.Visible = booCheck
                            lblGotantou_Sama.Visible = booCheck
                            txtGotantou.Visible = booCheck
                            targetCtl = lblGotantou_Title 'クリック時に表示させるコントロール1つ
                        Case 2 '件名
                            lblKenmei_Title.Visible = booCheck
                            txtKenmei.Visible = booCheck
                            targetCtl = lblKenmei_Title 'クリック時に表示させるコントロール1つ
                        Case 3 '得意先TNo
                            lblTokskTno_Title.Visible = booCheck
                            txtTokskTno.Visible = booCheck
                            targetCtl = lblTokskTno_Title 'クリック時に表示させるコントロール1つ
                        Case 4 '摘要
                            lblTekiyou_Title.Visible = booCheck
                            txtTekiCd.Visible = booCheck
                            txtTekiNm.Visible = booCheck
                            targetCtl = lblTekiyou_Title 'クリック時に表示させるコントロール1つ
                        Case 5 'メモ
                            btnMemo.Visible = booCheck
                            lblMemo.Visible = booCheck
                            targetCtl = btnMemo 'クリック時に表示させるコントロール1つ
                        Case 6 '原価（見出しを隠す）
                            ' For these columns only the header text is hidden, by a transparent
                            ' fore color. The columns themselves stay visible and keep their
                            ' width.
                            For Each intFld As Integer In New Integer() {fldId.GENTANKA, fldId.GENKA, fldId.KIHON_GENTANKA, fldId.KIHON_GENKA, fldId.HOSYO_GENTANKA, fldId.HOSYO_GENKA}
                                spd1_Main.ColumnHeader.Cells(m_SpdInfo.Fld(intFld).Dan, m_SpdInfo.Fld(intFld).Retu).ForeColor = If(booCheck, Color.Black, Color.Transparent)
                            Next
                        Case 7 '月極切替日・応当日
                            spd1_Main.Columns(m_SpdInfo.Fld(fldId.KirikaeYmd_addOffYmd).Retu).Visible = booCheck
                        Case 8 '基本料金額（見出しを隠す）
                            spd1_Main.ColumnHeader.Cells(m_SpdInfo.Fld(fldId.KIHON_KIN).Dan, m_SpdInfo.Fld(fldId.KIHON_KIN).Retu).ForeColor = If(booCheck, Color.Black, Color.Transparent)
                        Case 9 '補償料
                            For Each intFld As Integer In New Integer() {fldId.HOSYO_TANKA, fldId.HOSYO_KIN, fldId.HOSYO_KIKAN_FROM, fldId.HOSYO_KIKAN_TO, fldId.HosyoKikan_Between, fldId.HOSYO_NISSU}
                                spd1_Main.Columns(m_SpdInfo.Fld(intFld).Retu).Visible = booCheck
                            Next
                        Case 10 '距離
                            spd1_Main.Columns(m_SpdInfo.Fld(fldId.ODOMETER_START).Retu).Visible = booCheck
                        Case 11 '仕入先（見出しを隠す）
                            spd1_Main.ColumnHeader.Cells(m_SpdInfo.Fld(fldId.SIRSK_RM).Dan, m_SpdInfo.Fld(fldId.SIRSK_RM).Retu).ForeColor = If(booCheck, Color.Black, Color.Transparent)
                    End Select

                    ' Turning a group on also shows the panel that contains it. Turning a group
                    ' off never hides the panel, because other groups may share it.
                    If targetCtl IsNot Nothing Then
                        If booCheck = True Then
                            targetCtl.Parent.Visible = True 'スクロールパネル全体の表示
                        End If
                    End If

                    '運用情報ファイル更新

                    Dim wkKey As String = .Hyoji_ItemName.Item(ix)

                    ' When settings are kept per user, the key owner is the input user. Otherwise
                    ' it is the shared owner "9999", so every user reads the same value. The
                    ' stored value is "1" or "0".
                    If FK01.gunyHYOJI_SETTEI_TANTO = genmKyokaKbn.Ari Then
                        Call FK01.FK01_WriteUnyoInfo("D11", FK01.gstrInpMan, wkKey,
                                                        If(booCheck = True, "1", "0"), "", True, True, "", "", "", "")
                    Else
                        Call FK01.FK01_WriteUnyoInfo("D11", "9999", wkKey,
                                                        If(booCheck = True, "1", "0"), "", True, True, "", "", "", "")
                    End If
                Next


                ' Each record spans DanSuu sheet rows, so only each block's first row is passed.
                ' For example, DanSuu 2 with six rows gives 0, 2 and 4.
                For lx As Integer = 0 To spd1_Main.RowCount - 1 Step m_SpdInfo.DanSuu
                    Call SpdSetCellState_OneLine(lx)
                Next
            End With

        Catch ex As Exception
            Dim st As New StackTrace()
            ' エラーが発生したソースファイルを取得
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region


End Class
