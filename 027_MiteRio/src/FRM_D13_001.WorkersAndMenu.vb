' Part of the D13 form that handles the follow-up of background work, checks whether another
' program's window is already open, restores the screen after an update run, and builds the title
' menu with font-size and column-width options. Worker state lives in the form fields
' m_BgKick_NoWait, m_BgKick_NoWait2 and m_BgKousin, which the completion handlers and
' SubAfterKousinBtn read once a run ends. Each method catches its own exceptions and turns them
' into a message naming the class and method. The font size is saved under the key "FormFontSize"
' by ChangeFromSettei_FontSize and read back by ReadUnyo_Settei.
Option Explicit On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D13_001
    Inherits MiteRio.FRM_COM01_001


    ''' <summary>
    ''' Screen modes passed to SubChangeMode; SubAfterKousinBtn returns the screen to Joken after a
    ''' successful update.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Joken = 1
        Kekka = 2
    End Enum
    ''' <summary>
    ''' Identifies which task a background start carries; the NoWait completion handler re-enables
    ''' the form only for KickJyuInp.
    ''' </summary>
    Private Enum bgKickType
        Empty = 0
        KickJyuInp = 1
        KickHenkLst = 2
        KickSirHenk = 3
    End Enum
    ''' <summary>
    ''' Outcome of a background update; SubAfterKousinBtn resets the screen on Ok and asks for a new
    ''' search on UriUpdated or UriDeleted.
    ''' </summary>
    Private Enum bgKousinResult
        Ok = 0
        Cancel = 1
        UriUpdated = 2
        UriDeleted = 3
        Err = 4
    End Enum
    Private Enum bgKickResult
        Ok = 0
        Err = 1
    End Enum
    ''' <summary>
    ''' Initialize resets every text field to an empty string and the two flags to genmSeiqFl.Mi and
    ''' genmSekPrnFl.Nasi.
    ''' </summary>
    Private Structure typSeiqWrn
        Dim SEQSK_CD As String
        Dim TOKSK_RM As String
        Dim SEIQ_SIM_YMD As String
        Dim SEIQ_KAKUTEI_YMD As String
        Dim SEIQ_KAKUTEI_FL As genmSeiqFl
        Dim SEK_PRN_FL As genmSekPrnFl
        Dim KonSimeYmd_Min As String
        Public Sub Initialize()
            SEQSK_CD = ""
            TOKSK_RM = ""
            SEIQ_SIM_YMD = ""
            SEIQ_KAKUTEI_YMD = ""
            SEIQ_KAKUTEI_FL = genmSeiqFl.Mi
            SEK_PRN_FL = genmSekPrnFl.Nasi
            KonSimeYmd_Min = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Initialize sets SyukkaIdx to -1 and gives MsgLst a new empty list, so Add can be called
    ''' without a null check.
    ''' </summary>
    Private Structure typWrnLog
        Dim SyukkaIdx As Integer
        Dim MsgLst As List(Of String)
        Public Sub Initialize()
            SyukkaIdx = -1
            MsgLst = New List(Of String)
            MsgLst.Clear()
        End Sub
    End Structure

    ''' <summary>
    ''' Result starts as Err, so a run that never records an outcome reads as a failure. FocusRow -1
    ''' means no sheet cell is to get focus, and SubAfterKousinBtn then falls back to FocusCtl.
    ''' </summary>
    Private Structure typBgKousinInfo
        Dim MntYmd As String
        Dim Result As bgKousinResult
        Dim ErrMsg As String
        Dim FocusRow As Integer
        Dim FocusCol As Integer
        Dim FocusCtl As System.Windows.Forms.Control
        Public Sub Initialize()
            MntYmd = ""
            Result = bgKousinResult.Err
            ErrMsg = ""
            FocusRow = -1
            FocusCol = -1
            FocusCtl = Nothing
        End Sub
    End Structure
    ''' <summary>
    ''' Describes one program start: its target, executable and command line, whether registration
    ''' and the start succeeded, and the error text that the completion handler shows.
    ''' </summary>
    Private Structure typBgKickInfo
        Dim TaskType As bgKickType
        Dim TargetPgId As String
        Dim TargetPgNm As String
        Dim TargetExeNm As String
        Dim ExeFullPath As String
        Dim ExeCmdLine As String
        Dim IsEntryOk As Boolean
        Dim IsKickOk As Boolean
        Dim ErrMsg As String
        Public Sub Initialize()
            TaskType = bgKickType.Empty
            TargetPgId = ""
            TargetPgNm = ""
            TargetExeNm = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub
    End Structure
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)
    Public Delegate Sub AfterBgwKousinEventHandler(ByRef sender As Object)

    ''' <summary>
    ''' Runs on the UI thread once the worker ends. Reading e.Result rethrows an exception raised in
    ''' DoWork, so the Catch also covers a worker that failed.
    ''' </summary>
    Private Sub bgwKick_NoWait_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick_NoWait.RunWorkerCompleted

        Dim w_MsgStr As String = ""

        Try
            ' A non-zero result shows the worker's own message when it left one, and otherwise a
            ' generic error text.
            If CInt(e.Result) <> 0 Then
                If m_BgKick_NoWait.ErrMsg <> "" Then
                    w_MsgStr = m_BgKick_NoWait.ErrMsg
                Else
                    w_MsgStr = "バックグラウンド処理でエラーが発生しました。"
                End If
            End If
            ' Exit Sub still runs the Finally block, which re-enables the form and shows any
            ' message collected above.
            Exit Sub

        Catch ex As Exception
            ' A new StackTrace's frame 0 is this method, so the message ends with the declaring
            ' class and method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            w_MsgStr = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                    & sf.GetMethod().Name

        Finally
            ' Only a KickJyuInp start re-enables the form here, so other task types leave
            ' Me.Enabled as it is.
            If m_BgKick_NoWait.TaskType = bgKickType.KickJyuInp Then
                Me.Enabled = True
            End If

            If w_MsgStr <> "" Then
                MessageBox.Show(w_MsgStr, C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Polls ReadPgHandle until the target program's entry can be read. Result stays -255 unless
    ''' the loop ends normally.
    ''' </summary>
    Private Sub bgwKick_NoWait2_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick_NoWait2.DoWork
        Try
            e.Result = -255
            m_BgKick_NoWait2.ErrMsg = ""
            Dim w_ReTryCnt = 0

            Do

                Sleep(100)

                '画面存在チェック
                Dim w_rtn = ReadPgHandle(m_BgKick_NoWait2.TargetPgId, m_BgKick_NoWait2.ErrMsg)
                ' 0 ends the wait. Inv counts a retry. Any other code leaves with Result -255 and
                ' the message ReadPgHandle set.
                If w_rtn = 0 Then

                    Exit Do

                ElseIf w_rtn = Com01Def.Com01Err.Inv Then

                    w_ReTryCnt += 1

                    ' The check runs up to 501 times, sleeping 100 before each call. Leaving the
                    ' loop this way still sets Result to 0.
                    If w_ReTryCnt > 500 Then
                        Exit Do
                    End If

                Else
                    Exit Sub
                End If
            Loop

            e.Result = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            m_BgKick_NoWait2.ErrMsg = ex.Message & vbCrLf & vbCrLf _
                                    & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                                    & sf.GetMethod().Name
        End Try
    End Sub

    Private Sub bgwKick_NoWait2_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick_NoWait2.ProgressChanged
    End Sub

    ''' <summary>
    ''' Same reporting as the NoWait handler, except the form's Enabled state is not touched here.
    ''' </summary>
    Private Sub bgwKick_NoWait2_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick_NoWait2.RunWorkerCompleted

        Dim w_MsgStr As String = ""

        Try
            If CInt(e.Result) <> 0 Then
                If m_BgKick_NoWait2.ErrMsg <> "" Then
                    w_MsgStr = m_BgKick_NoWait2.ErrMsg
                Else
                    w_MsgStr = "バックグラウンド処理でエラーが発生しました。"
                End If
            End If
            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            w_MsgStr = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                    & sf.GetMethod().Name

        Finally

            If w_MsgStr <> "" Then
                MessageBox.Show(w_MsgStr, C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 when the target program is not shown, and -255 when the user stops or a step
    ''' fails. PO_ErrMsg carries any error text.
    ''' </summary>
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String, ByVal PI_TargetPgNm As String, ByVal PI_SyoriNm As String, ByRef PO_ErrMsg As String) As Integer

        Dim w_HWND As IntPtr
        CheckHyojiPG = -255

        Try

            PO_ErrMsg = ""

            Do

                ' Checks again on every pass, so after the user clicks OK the loop sees whether
                ' the other screen really was closed.
                Dim w_rtn As Integer = FK01_FncCheckHyojiPG(PI_TargetPgId, w_HWND, PO_ErrMsg)
                If w_rtn = 0 Then

                    Exit Do
                ElseIf w_rtn = FKDef.enmCheckPGstatus.ShoriYuko Then

                    ' Brings the running program's window to the front before asking, so the user
                    ' can close it; if that fails, the method returns -255.
                    If FK01_FncToTopGamen(w_HWND, PO_ErrMsg) < 0 Then
                        Exit Function
                    End If

                    ' With no processing name there is nothing to wait for, so the user is only
                    ' told the screen is open and the method returns -255.
                    If PI_SyoriNm = "" Then
                        MessageBox.Show(PI_TargetPgNm + "画面は表示中です。", C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Function
                    End If

                    ' OK loops back to check again, and Cancel returns -255. The prompt repeats
                    ' for as long as the screen stays open and the user clicks OK.
                    If MessageBox.Show(PI_TargetPgNm + "画面は表示中です。" _
                                        + PI_TargetPgNm + "画面を閉じてからOKボタンをクリックしてください。" + vbCrLf _
                                        + PI_SyoriNm + "をしない場合は「キャンセル」をクリックしてください" _
                                        , C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) <> DialogResult.Cancel Then
                    Else
                        Exit Function
                    End If

                Else
                    Exit Function
                End If
            Loop

            CheckHyojiPG = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name
        End Try

        Return CheckHyojiPG

    End Function
    ''' <summary>
    ''' Runs a query on C14_ACTIVE_PG for the program ID with a non-zero HWND, for this terminal and
    ''' company. Returns 0 when the query completes normally and passes Inv through so the caller
    ''' can retry; any other failure returns -255 with a message.
    ''' </summary>
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer

        ReadPgHandle = -255

        Dim w_Sql As String
        Dim w_Er As Com01Def.Com01Err
        Dim w_myDataSet As DataSet = Nothing
        Try
            PO_ErrMsg = ""

            ' The ID is trimmed first, so an ID made only of spaces is refused like an empty one.
            PI_PgId = Trim(PI_PgId)
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Function
            End If

            w_Sql = ""
            w_Sql = w_Sql & "SELECT HWND "
            w_Sql = w_Sql & "FROM C14_ACTIVE_PG "
            w_Sql = w_Sql & "WHERE "
            w_Sql = w_Sql & " HWND <> 0 And "
            ' Single quotes in each value are doubled, so a quote inside an ID stays part of the
            ' SQL literal.
            w_Sql = w_Sql & " PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            w_Sql = w_Sql & " TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            w_Sql = w_Sql & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            w_myDataSet = New DataSet
            w_Er = gcnnMain.ExecuteAdapter(w_Sql, w_myDataSet, "")
            If w_Er <> Com01Def.Com01Err.Nml Then
                ' Inv is returned as is, with no message, because bgwKick_NoWait2_DoWork treats it
                ' as a retry signal and not as an error.
                If w_Er = Com01Def.Com01Err.Inv Then
                    ReadPgHandle = Com01Def.Com01Err.Inv
                Else
                    PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                End If
                Exit Function
            End If


            ReadPgHandle = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name
        Finally
            Try
                ' The data set is disposed whether the query worked or not, and a failure while
                ' disposing is ignored so it cannot hide the result.
                If IsNothing(w_myDataSet) = False Then
                    Call w_myDataSet.Dispose()
                    w_myDataSet = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Finishes an update started in the background. It acts on m_BgKousin.Result, then always
    ''' brings the form back to the front, re-enables it, restores focus and shows the messages.
    ''' </summary>
    Private Sub SubAfterKousinBtn()

        Dim w_MsgStr = ""
        Try

            Select Case m_BgKousin.Result

                Case bgKousinResult.Ok
                    ' After a successful update the screen goes back to the search-condition mode,
                    ' with focus on the customer code box.
                    SubChangeMode(MyMode.Joken)
                    m_BgKousin.FocusCtl = txtTokskCd

                Case bgKousinResult.UriUpdated, bgKousinResult.UriDeleted
                    w_MsgStr = "取消ボタンを押して検索条件指定へ戻り、再度検索して下さい。"

                Case Else
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            w_MsgStr = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                    & sf.GetMethod().Name
        Finally
            ' The form is brought to the top and enabled before focus is set, because Focus has no
            ' effect on a disabled control.
            Dim w_HWND = Me.Handle
            Dim w_ErMsg = ""
            FK01_FncToTopGamen(w_HWND, w_ErMsg)

            Show()
            Me.Enabled = True

            Try
                ' A recorded sheet cell wins over a recorded control, so the cell editor reopens
                ' at FocusRow and FocusCol when both are set.
                If m_BgKousin.FocusRow <> -1 Then

                    HideEditor(False)
                    Me.spd1.Focus()
                    ShowEditor(m_BgKousin.FocusRow, m_BgKousin.FocusCol, True)

                ElseIf m_BgKousin.FocusCtl IsNot Nothing AndAlso m_BgKousin.FocusCtl.Enabled = True Then
                    m_BgKousin.FocusCtl.Focus()
                End If
                ' FocusCtl is cleared so a later run does not move focus to a control left over
                ' from this one.
                m_BgKousin.FocusCtl = Nothing
            Catch ex As Exception
                'nop:
            End Try

            ' The update's own error is shown before any message from this method, such as the
            ' request to search again.
            If m_BgKousin.ErrMsg <> "" Then
                MessageBox.Show(m_BgKousin.ErrMsg, C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If w_MsgStr <> "" Then
                MessageBox.Show(w_MsgStr, C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Maps a sheet row to its entry in g_SyukkaData through the index stored in the record's
    ''' hidden column. If that fails, an initialized empty record is returned and PO_ErrMsg is set.
    ''' </summary>
    Private Function ReturnSyukkaData(ByVal PI_curRow As Integer, ByRef PO_ErrMsg As String) As gtypSyukkaData

        Dim w_TargetTopRow As Integer
        Dim w_SyukkaDataIdx As Integer
        Dim w_SyukkaDat As New gtypSyukkaData

        Try
            PO_ErrMsg = ""
            w_SyukkaDat.Initialize()

            ' Steps back to the first sheet row of the multi-row record. With DanSuu 3 and
            ' PI_curRow 7, 7 Mod 3 is 1 and the top row is 6.
            w_TargetTopRow = PI_curRow - (PI_curRow Mod m_SpdInfo.DanSuu)

            ' .Dan is the row offset within the record where the index column sits, and .Retu is
            ' its column.
            With m_SpdInfo.Fld(fldId.SyukkaLstIdx)
                w_SyukkaDataIdx = SpdComm.GetCellValue_Integer(spd1_Main, w_TargetTopRow + .Dan, .Retu)
            End With

            w_SyukkaDat = g_SyukkaData(w_SyukkaDataIdx)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & sf.GetMethod().Name
        End Try

        Return w_SyukkaDat

    End Function

    ''' <summary>
    ''' Checking this box forces chkHenkZanOnly on and locks it. Unchecking only unlocks it and
    ''' leaves its value as it is.
    ''' </summary>
    Private Sub chkKakuteiHen_CheckedChanged(sender As Object, e As EventArgs) Handles chkKakuteiHen.CheckedChanged

        If chkKakuteiHen.Enabled = False Then Exit Sub

        If chkKakuteiHen.Checked = True Then
            ' It is disabled before being checked, so its own handler exits at the Enabled guard
            ' and does not react to the change made here.
            chkHenkZanOnly.Enabled = False
            chkHenkZanOnly.Checked = True
        Else
            chkHenkZanOnly.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Unchecking this box clears and locks chkKakuteiHen, which keeps chkKakuteiHen from being on
    ''' while this box is off.
    ''' </summary>
    Private Sub chkHenkZanOnly_CheckedChanged(sender As Object, e As EventArgs) Handles chkHenkZanOnly.CheckedChanged

        If chkHenkZanOnly.Enabled = False Then Exit Sub

        If chkHenkZanOnly.Checked = True Then
            chkKakuteiHen.Enabled = True
        Else
            ' Checked is cleared while chkKakuteiHen is still enabled, so its handler runs and
            ' re-enables this box, which is already enabled.
            chkKakuteiHen.Checked = False
            chkKakuteiHen.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Adds an "Other" menu with font and column-width items to the common title menu, then wires
    ''' every item to TitleMenuItem_Click.
    ''' </summary>
    Private Sub SetMyTitleMenu()

        Dim w_MsgStr As String = ""

        Try
            FK01_SetTitleMenu(titleMenu)

            Dim sonota_menu As New System.Windows.Forms.ToolStripMenuItem()
            sonota_menu.Text = "その他(&O)"
            titleMenu.Items.Add(sonota_menu)

            Dim fs_big_menu As New System.Windows.Forms.ToolStripMenuItem()
            fs_big_menu.Text = "フォントサイズ大(&B)"
            sonota_menu.DropDownItems.Add(fs_big_menu)

            Dim fs_small_menu As New System.Windows.Forms.ToolStripMenuItem()
            fs_small_menu.Text = "フォントサイズ小(&S)"
            sonota_menu.DropDownItems.Add(fs_small_menu)

            Dim fs_haba_menu As New System.Windows.Forms.ToolStripMenuItem()
            fs_haba_menu.Text = "明細列幅クリア(&W)"
            sonota_menu.DropDownItems.Add(fs_haba_menu)

            ' Wiring covers each top-level ToolStripMenuItem and its direct drop-down items only,
            ' so items from FK01_SetTitleMenu are wired as well. Deeper levels get no handler.
            For i = 0 To titleMenu.Items.Count - 1

                If TypeOf titleMenu.Items(i) Is System.Windows.Forms.ToolStripMenuItem Then
                    AddHandler CType(titleMenu.Items(i), System.Windows.Forms.ToolStripMenuItem).Click, AddressOf TitleMenuItem_Click

                    Dim w_ParentMenu As System.Windows.Forms.ToolStripMenuItem
                    w_ParentMenu = CType(titleMenu.Items(i), System.Windows.Forms.ToolStripMenuItem)

                    For w_Idx = 0 To w_ParentMenu.DropDownItems.Count - 1
                        AddHandler w_ParentMenu.DropDownItems.Item(w_Idx).Click, AddressOf TitleMenuItem_Click
                    Next w_Idx
                End If
            Next

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            w_MsgStr = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                    & sf.GetMethod().Name
        Finally
            If w_MsgStr <> "" Then
                MessageBox.Show(w_MsgStr, C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Items with a Tag start the program named by the Tag. Items without one are matched by their
    ''' text, so these strings must stay the same as the ones used in SetMyTitleMenu, accelerator
    ''' marks included.
    ''' </summary>
    Private Sub TitleMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim w_MsgStr As String = ""

        Try
            Dim tsMenu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

            If Not tsMenu.Tag Is Nothing Then
                'プログラムを実行します
                Me.Cursor = Cursors.WaitCursor

                FK01_OpenPg(CType(tsMenu.Tag, String))

                ' The wait cursor stays on for the one-second pause after the program is started.
                Threading.Thread.Sleep(1000)

                Me.Cursor = Cursors.Default
            Else
                Select Case tsMenu.Text
                    Case "フォントサイズ大(&B)"
                        ' The size changes by one point per click. For example, 9 becomes 10 or 8.
                        ' A size the Font constructor rejects, such as 0 after repeated decreases,
                        ' throws an exception, which is caught and shown.
                        ChangeFromSettei_FontSize(Me.Font.Size + 1)

                    Case "フォントサイズ小(&S)"
                        ChangeFromSettei_FontSize(Me.Font.Size - 1)

                    Case "明細列幅クリア(&W)"
                        SetspdWidthClear()

                    Case Else

                End Select
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            w_MsgStr = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                    & sf.GetMethod().Name

        Finally
            If w_MsgStr <> "" Then
                MessageBox.Show(w_MsgStr, C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    Private Sub ChangeFromSettei_Hyoji()

        Dim w_MsgStr As String = ""

        Try

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            w_MsgStr = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                    & sf.GetMethod().Name
        Finally
            If w_MsgStr <> "" Then
                MessageBox.Show(w_MsgStr, C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Closes the sheet editor and puts the active cell on the current row's item-code column
    ''' before the font changes, then saves the new size to the operation settings.
    ''' </summary>
    Private Sub ChangeFromSettei_FontSize(ByVal PI_fontSize As Single)

        Dim w_MsgStr As String = ""

        Try
            '伝票行解除して行を再設定する
            HideEditor(True)
            Me.spd1.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld(fldId.HIN_CD).Retu)

            Dim w_Font = Me.Font
            ' Only the size changes; the family name is taken from the current font.
            Me.Font = New Drawing.Font(w_Font.Name, PI_fontSize)

            ' This is stored for screen "D13" and the current input user under "FormFontSize", the
            ' same key that ReadUnyo_Settei reads back into g_Settei.FromFontSize.
            Call FK01_WriteUnyoInfo("D13", gstrInpMan, "FormFontSize", Me.Font.Size, "", True, True, "", "", "", "")

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            w_MsgStr = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                    & sf.GetMethod().Name
        Finally
            If w_MsgStr <> "" Then
                MessageBox.Show(w_MsgStr, C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '明細列幅クリア実処理
    Private Sub SetspdWidthClear()

        ' Only an OK button is offered, so the stored width is always cleared once the notice is
        ' closed.
        Dim w_MsgStr As String = ""
        Try
            '説明
            Dim result = MessageBox.Show("保存されてる明細列幅をクリアして初期値に戻します。" & vbCrLf & "一旦伝票入力画面を終了して開きなおしてください", C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)

            m_saveSpdWidth = False
            '初期化 iniファイルをクリアする処理
            Call Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "spdWidth", "")

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            w_MsgStr = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                    & sf.GetMethod().Name
        Finally
            If w_MsgStr <> "" Then
                MessageBox.Show(w_MsgStr, C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Loads this user's settings for screen "D13" into g_Settei. Only "FormFontSize" is used, and
    ''' if it appears more than once the last entry wins.
    ''' </summary>
    Private Sub ReadUnyo_Settei()

        Dim w_MsgStr = ""
        Dim w_UnyoInfoDat As New List(Of gtypUnyoInfo)
        Try
            With g_Settei
                ' A message returned here is not checked before the loop. It is shown in the
                ' Finally block after any matching entry has been applied.
                Call FK01_GetUnyoInfo("D13", gstrInpMan, "", w_UnyoInfoDat, w_MsgStr)
                For i = 0 To w_UnyoInfoDat.Count - 1
                    If w_UnyoInfoDat(i).UNYO_KEY = "FormFontSize" Then
                        ' CSng throws on text that is not a number, which skips the remaining
                        ' entries and reports the error.
                        .FromFontSize = CSng(w_UnyoInfoDat(i).UNYO_VAL)
                    End If
                Next

            End With

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            w_MsgStr = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                    & sf.GetMethod().Name
        Finally
            If w_MsgStr <> "" Then
                MessageBox.Show(w_MsgStr, C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


End Class
