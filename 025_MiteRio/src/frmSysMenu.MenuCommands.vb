' Handles the main menu form's clicks: side-panel buttons that highlight themselves and switch tab
' pages, menu items that open modal dialogs, start separate executables or open manual files, and
' link labels that open their Tag target. Starting a separate program follows one pattern: ask
' FK01_FncCheckHyojiPG whether it is already shown, start it with a space-separated argument
' string, then poll ReadPgHandle every 100 ms until its handle info appears or a miss limit runs
' out. The operation-log item also starts bgWorker, which repeats that polling for mstrPgid off
' the UI thread, and RunWorkerCompleted then re-enables the form and stops the progress animation.
' SetSyoriToolStrip and SetSyoriToolStrip_other walk a menu tree and hide items according to
' option flags and the database server kind. Every method except the empty ProgressChanged handler
' catches exceptions into strMsg, and its Finally block shows that message once.
Option Explicit On

Imports System.ComponentModel

Partial Public Class frmSysMenu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens whatever the clicked LinkLabel's Tag holds through the shell and marks the link
    ''' visited. An empty Tag does nothing. If sender is not a LinkLabel, DirectCast throws and the
    ''' Catch reports it.
    ''' </summary>
    Private Sub InfoLinkLabel_Click(sender As Object, e As EventArgs)
        Dim strMsg As String = ""

        Try
            Dim linklbl As LinkLabel = DirectCast(sender, LinkLabel)
            Dim Link As String = CStr(linklbl.Tag)

            If Link <> "" Then
                linklbl.LinkVisited = True

                ' Process.Start returns Nothing when no new process is started, for example when
                ' the shell hands the target to an already running program, so the
                ' null-conditional call avoids an exception there. The Process object is disposed
                ' at once because nothing tracks the started program.
                System.Diagnostics.Process.Start(Link)?.Dispose()
            End If

            Return

        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is the current method, so the message names this
            ' class and handler. This handler alone adds a line asking the user to contact the
            ' administrator.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & _
                     "管理者に連絡してください" & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shared by all eight side-panel buttons. The clicked button's Tag is matched against the Tag
    ''' of every page in tabMenu and in TabTyouhyou, so one click can switch pages in both tab
    ''' controls.
    ''' </summary>
    Private Sub btnMenuUri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMenuRen.Click, btnMenuSeq.Click, btnMenuSir.Click, btnMenuZai.Click, btnMenuKai.Click, btnMenuMst.Click, btnMenuRireki.Click, btnMenuSys.Click
        Dim strMsg As String = ""
        Dim selIndex As Integer = -1
        Dim selIndexP As Integer = -1

        Try

            Dim sendBtn As Button = CType(sender, Button)

            'クリックしたボタンの背景色を変え、それ以外のボタン背景色をリセット
            For Each ctrl As Control In pnlflowMenu.Controls
                ' Matching is by control name. Every control in pnlflowMenu is reset to SteelBlue,
                ' including controls that are not buttons, and only the clicked one gets the dark
                ' blue (40, 74, 102).
                If sendBtn.Name = ctrl.Name Then
                    ctrl.BackColor = Color.FromArgb(40, 74, 102)
                Else
                    ctrl.BackColor = Color.SteelBlue
                End If
            Next

            'Tagに設定されているオブジェクト名と、一致するタブオブジェクト名のタブページを選択する

            '(1)対象タブの選択
            For i As Integer = 0 To tabMenu.TabCount - 1
                ' The loop does not stop at a match, so if several pages share a Tag the last one
                ' wins. Under VB string comparison Nothing equals "", so a button without a Tag
                ' also matches a page without a Tag.
                If CStr(sendBtn.Tag) = CStr(tabMenu.TabPages(i).Tag) Then
                    selIndex = i
                End If
            Next

            For i As Integer = 0 To TabTyouhyou.TabCount - 1
                If CStr(sendBtn.Tag) = CStr(TabTyouhyou.TabPages(i).Tag) Then
                    selIndexP = i
                End If
            Next


            ' -1 means no page carried this Tag, and the current selection is left as it is.
            If selIndex <> -1 Then
                tabMenu.SelectedTab = tabMenu.TabPages(selIndex)
            End If

            If selIndexP <> -1 Then
                TabTyouhyou.SelectedTab = TabTyouhyou.TabPages(selIndexP)
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a background thread after menuItemopelog calls RunWorkerAsync. It waits until the
    ''' started program has written its handle info for mstrPgid, which that handler sets
    ''' beforehand. e.Result stays at -255 on every path.
    ''' </summary>
    Private Sub bgWorker_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgWorker.DoWork
        Dim strMsg As String = ""

        Try

            e.Result = -255
            Dim ret As Integer = -255
            Dim errCount As Integer = 0

            'pgundoの起動が完了するまで待機
            If gstrTanmatu = "AS01" Then
                ' On the AS01 terminal no program ID is registered (menuItemopelog leaves mstrPgid
                ' empty there), so there is nothing to poll and only a short pause is made.
                Threading.Thread.Sleep(50)
            Else
                While True
                    Threading.Thread.Sleep(100)
                    ret = ReadPgHandle(mstrPgid, strMsg)
                    Select Case ret
                        Case 0
                            'パレットのハンドル情報を取得したら起動完了
                            Exit While
                        ' A not-found result counts as a miss. errCount > 100 ends the wait after
                        ' 101 misses, which is roughly 10 seconds at 100 ms per try.
                        Case Com01Def.Com01Err.Inv
                            '該当なしの場合
                            errCount += 1
                            If errCount > 100 Then
                                Exit While
                            End If
                        Case Else
                            ' Any other code ends the wait at once. Exit Sub inside Try still runs
                            ' Finally, so any message ReadPgHandle put into strMsg is shown.
                            Exit Sub
                    End Select

                End While
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' DoWork never calls ReportProgress, so this handler never has anything to do.
    ''' </summary>
    Private Sub bgWorker_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgWorker.ProgressChanged

    End Sub

    ''' <summary>
    ''' The Try block is empty; all the work is in Finally. menuItemopelog skips EndDsp while the
    ''' worker is busy, so this is where the animation that handler started is stopped after the
    ''' worker ends.
    ''' </summary>
    Private Sub bgWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted
        Dim strMsg As String = ""

        Try

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name

        Finally
            'フォームを有効
            Me.Enabled = True

            'カーソル
            Me.Cursor = Cursors.Default

            Ani_ProgressRev1.EndDsp()

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Recursively walks targetMenuItem's dropdown tree and hides items for options that are off.
    ''' It returns 0 on success and keeps -255 if an exception was caught and reported.
    ''' </summary>
    Private Function SetSyoriToolStrip(ByVal targetMenuItem As ToolStripMenuItem) As Integer

        'ver.2.00.0000 2023.7.4 start
        SetSyoriToolStrip = -255
        Dim strMsg As String = ""

        Try

            'ToolStripの部品の数だけループ
            For i As Integer = 0 To targetMenuItem.DropDownItems.Count - 1

                'コントロールの型がToolStripMenuItemの場合
                If targetMenuItem.DropDownItems(i).GetType.Name = "ToolStripMenuItem" Then

                    ' The check above guarantees this narrowing conversion succeeds.
                    Dim childMenuItem As ToolStripMenuItem = targetMenuItem.DropDownItems(i)

                    ' Submenus are processed before the item's own checks. The return value is
                    ' ignored, so if a submenu fails, that call shows its own message and this
                    ' loop carries on with the remaining siblings.
                    If childMenuItem.DropDownItems.Count <> 0 Then
                        'さらに下位のToolStripItemを探すためにSetToolStripItemを再帰呼び出し
                        SetSyoriToolStrip(childMenuItem)
                    End If

                    '仕入管理帳票
                    'Ver.2.00.0000 2023.07.04 start
                    If childMenuItem.Text = "仕入管理帳票" AndAlso gunyOPTION_SIR_KANRI = 0 Then
                        ' Items are only ever hidden here and never made visible again, so running
                        ' this again after an option is turned on does not bring them back.
                        childMenuItem.Visible = False
                    End If


                    ' The item's Tag holds a program ID. If it is listed for the payables option
                    ' or for the BtoB option, and that option's flag is 0, the item is hidden. An
                    ' item with no Tag is never hidden by these two checks.
                    If childMenuItem.Tag IsNot Nothing Then
                        Dim strTag As String = childMenuItem.Tag.ToString


                        '未払オプション
                        If gunyMIHARAI_OPTION = 0 Then
                            If m_mihaPgID.Contains(strTag) Then
                                childMenuItem.Visible = False
                            End If
                        End If

                        'BtoBオプション
                        If gunyBTOB_OPTION = 0 Then
                            If m_btobOpPgID.Contains(strTag) Then
                                childMenuItem.Visible = False
                            End If
                        End If
                    End If


                End If
            Next


            ' Reached only when the whole tree was walked without an exception.
            SetSyoriToolStrip = 0
            Return SetSyoriToolStrip

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Hides the license add/extend item unless the database server kind is Self. It returns 0 on
    ''' success and -255 after a reported exception.
    ''' </summary>
    Private Function SetSyoriToolStrip_other(ByVal targetMenuItem As ToolStripMenuItem) As Integer

        'ver.1.00.0000 2020.1.1 start

        SetSyoriToolStrip_other = -255
        Dim strMsg As String = ""

        Try
            'ToolStripの部品の数だけループ
            For i As Integer = 0 To targetMenuItem.DropDownItems.Count - 1

                'コントロールの型がToolStripMenuItemの場合
                If targetMenuItem.DropDownItems(i).GetType.Name = "ToolStripMenuItem" Then

                    Dim childMenuItem As ToolStripMenuItem = targetMenuItem.DropDownItems(i)

                    ' The recursion goes to SetSyoriToolStrip, not to this method. Deeper levels
                    ' therefore get the option checks, and the license-text check applies only to
                    ' targetMenuItem's direct children.
                    If childMenuItem.DropDownItems.Count <> 0 Then
                        'さらに下位のToolStripItemを探すためにSetToolStripItemを再帰呼び出し
                        SetSyoriToolStrip(childMenuItem)
                    End If

                    'ライセンス追加・延長
                    If childMenuItem.Text = "ライセンス追加・延長" AndAlso gcnnMain.m_DBServerFl <> genmDBServerFl.Self Then
                        childMenuItem.Visible = False
                    End If

                End If
            Next

            SetSyoriToolStrip_other = 0
            Return SetSyoriToolStrip_other

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Switches the company in use. It is refused while any program window is shown. After the
    ''' dialog closes, the caption, global info, menu buttons and status bar are rebuilt whatever
    ''' the dialog's result.
    ''' </summary>
    Private Sub menuItemKaisya_Click(sender As Object, e As EventArgs) Handles menuItemKaisya.Click
        Dim mRtn As Integer
        Dim strMsg As String = ""
        Dim pgHandle As IntPtr

        Try
            ' An empty program ID is passed. A ShoriYuko result means a screen is still shown, and
            ' the user must close everything first.
            mRtn = FK01_FncCheckHyojiPG("", pgHandle, strMsg)

            If mRtn < 0 Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            ElseIf mRtn = FKDef.enmCheckPGstatus.ShoriYuko Then
                MessageBox.Show("表示中の画面があります。" & vbCrLf &
                                "先に全ての画面を閉じてください。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If


            Dim kaisya As New frmKaisyaSet

            kaisya.ShowDialog()
            ' ShowDialog does not dispose the form when it closes, so it is disposed explicitly
            ' here.
            kaisya.Dispose()

            'フォームキャプション設定
            Me.Text = "ふくろう建機 メインメニュー    " & gstrFormCaption


            'FK01に宣言されている情報を取得
            mRtn = FK01_GetUnyoInfoComm(strMsg)
            ' Each step runs only if the one before succeeded. A negative result exits, and
            ' Finally shows whatever message the failing call left in strMsg.
            If mRtn < 0 Then Exit Sub

            '処理メニューボタンセット
            mRtn = SetSyoriBtn(strMsg)
            If mRtn < 0 Then Exit Sub

            '初期起動ボタン制御
            mRtn = Login_InitButton(strMsg)
            If mRtn < 0 Then Exit Sub

            ' The status-bar text names the connection by server kind: Cloud, Self, or otherwise a
            ' LAN connection.
            If gcnnMain.m_DBServerFl = genmDBServerFl.Cloud Then
                stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " & gstrTanmatuName & "  " & "/Connection : SQL Azure"
            ElseIf gcnnMain.m_DBServerFl = genmDBServerFl.Self Then
                stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " & gstrTanmatuName & "  " & "/Connection : SQL Azure(Self)"
            Else
                stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " & gstrTanmatuName & "  " & "/Connection : LAN"
            End If

            stlblTanmatu.Text = stlblTanmatu.Text & "  " & "/ﾛｸﾞｲﾝ ： " & gstrInpMan & " " & m_InpManNm
            ' Appends the login user and the version-check file name with ".txt" removed.
            stlblTanmatu.Text = stlblTanmatu.Text & "  " & "/ " & m_VerChkFileNm.Replace(".txt", "")

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString & vbCrLf &
                     sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation) 'Ver.1.00.0000 2019.02.04
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes an operation-log entry before opening the terminal status dialog modally.
    ''' </summary>
    Private Sub menuItemTanmatu_Click(sender As Object, e As EventArgs) Handles menuItemTanmatu.Click
        Dim strMsg As String = ""

        Try
            'オペレーション・ログ書込処理
            FK01_WriteOpeLog("起動", "端末稼働状況表示")

            Dim frmTanmatu As New frmTanmatuState

            frmTanmatu.ShowDialog()
            frmTanmatu.Dispose()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString & vbCrLf &
                     sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes an operation-log entry before opening the auto-update settings dialog modally.
    ''' </summary>
    Private Sub menuItemAutoUpdate_Click(sender As Object, e As EventArgs) Handles menuItemAutoUpdate.Click
        Dim strMsg As String = ""

        Try
            'オペレーション・ログ書込処理
            FK01_WriteOpeLog("起動", "自動更新設定")

            Dim frmAutoUpdate As New frmAutoUpdate

            frmAutoUpdate.ShowDialog()
            frmAutoUpdate.Dispose()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString & vbCrLf &
                     sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts the license executable from gstrExeDirNm with no arguments and without a duplicate
    ''' check or a wait.
    ''' </summary>
    Private Sub menuItemLicense_Click(sender As Object, e As EventArgs) Handles menuItemLicense.Click
        Dim strMsg As String = ""

        Try
            Dim exePathname As String = ""
            Dim exeFile As String = "FkHb_C02.exe"
            Com05_PathBuild(gstrExeDirNm, exeFile, exePathname)

            ' A Nothing result sets the failure message, and Finally shows it.
            If System.Diagnostics.Process.Start(exePathname) Is Nothing Then
                strMsg = "プログラムの起動に失敗しました。" & vbCrLf & strMsg
                Exit Sub
            End If

            ' Exit Sub still runs Finally. strMsg is empty on this path, so nothing is shown.
            Exit Sub
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString & vbCrLf &
                     sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts the company-data creation program with "9999" as the first argument, then the user,
    ''' terminal code and terminal name. It blocks the UI thread until that program reports its
    ''' handle or the wait gives up. Finally restores the form on every path.
    ''' </summary>
    Private Sub menuItemInsKaisya_Click(sender As Object, e As EventArgs) Handles menuItemInsKaisya.Click
        Dim ret As Integer
        Dim strMsg As String = ""
        Dim strArg As String
        Dim PgHandle As IntPtr

        Try
            'フォームを無効
            Me.Enabled = False

            'カーソル
            Me.Cursor = Cursors.WaitCursor

            strArg = "9999" & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName

            ' If program C01 is already shown, the user is told to close it first. A negative
            ' result exits, and Finally shows strMsg.
            ret = FK01_FncCheckHyojiPG("C01", PgHandle, strMsg)
            If ret < 0 Then Exit Sub
            If ret = FKDef.enmCheckPGstatus.ShoriYuko Then
                MessageBox.Show("会社データ作成表示中です。先に閉じてください", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If


            Dim prcInsKaisya As System.Diagnostics.Process = System.Diagnostics.Process.Start(m_exePath__InsKaisya, strArg)
            If prcInsKaisya Is Nothing Then
                strMsg = "プログラムの起動に失敗しました。" & vbCrLf & strMsg
                Exit Sub
            End If
            ' Disposing only releases this process handle; the started program keeps running.
            prcInsKaisya.Dispose()

            Dim errCount As Integer = 0

            'pgundoの起動が完了するまで待機
            While True
                Threading.Thread.Sleep(100)
                ret = MDL_Main.ReadPgHandle("C01", strMsg)
                Select Case ret
                    Case 0
                        'パレットのハンドル情報を取得したら起動完了
                        Exit While
                    Case Com01Def.Com01Err.Inv
                        '該当なしの場合
                        errCount += 1
                        ' errCount > 50 stops after 51 misses, about 5 seconds. Any code other
                        ' than 0 or not-found exits at once.
                        If errCount > 50 Then
                            Exit While
                        End If
                    Case Else
                        Exit Sub
                End Select

            End While
            Exit Sub
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString & vbCrLf &
                     sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            'フォームを有効
            Me.Enabled = True

            'カーソル
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Writes an operation-log entry before opening the company-data deletion dialog modally.
    ''' </summary>
    Private Sub menuItemDelKaisya_Click(sender As Object, e As EventArgs) Handles menuItemDelKaisya.Click
        Dim strMsg As String = ""

        Try
            'オペレーション・ログ書込処理
            FK01_WriteOpeLog("起動", "会社データ削除")

            Dim frmDelData As New frmDelKaisyaData

            frmDelData.ShowDialog()
            frmDelData.Dispose()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString & vbCrLf &
                     sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes an operation-log entry before opening the test-data deletion dialog modally.
    ''' </summary>
    Private Sub menuItemDelDenData_Click(sender As Object, e As EventArgs) Handles menuItemDelDenData.Click
        Dim strMsg As String = ""

        Try
            'オペレーション・ログ書込処理
            FK01_WriteOpeLog("起動", "テストデータ削除")

            Dim frmDelDen As New frmDelDenData

            frmDelDen.ShowDialog()
            frmDelDen.Dispose()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString & vbCrLf &
                     sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub ToolStripMenuItem_GyomuManual_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_GyomuManual.Click
        Dim strMsg As String = ""

        Try
            ' The relative path is resolved against the current working directory, not the
            ' executable's folder.
            System.Diagnostics.Process.Start("..\Manual\G_mokuji(kenki).htm")?.Dispose()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString & vbCrLf &
                     sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub ToolStripMenuItem_SousaManual_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_SousaManual.Click
        Dim strMsg As String = ""

        Try
            System.Diagnostics.Process.Start("..\Manual\S_mokuji(kenki).htm")?.Dispose()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString & vbCrLf &
                     sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts the operation-log program C16, or brings it to the front if it is already running. It
    ''' builds the executable name from the C16 row of m_dsPg. It then checks for a duplicate twice,
    ''' by shown window and by OS process. On terminals other than AS01 it registers the program ID,
    ''' and then starts the program and waits for it.
    ''' </summary>
    Private Sub menuItemopelog_Click(sender As Object, e As EventArgs) Handles menuItemOpelog.Click
        Dim strMsg As String = ""
        Dim ret As Integer
        Dim exeFileNm As String
        Dim pgNm As String
        Dim arg As String
        Dim entryPgId As String
        Dim entryPgNm As String
        Dim waitFlg As Boolean
        Dim pgHandle As IntPtr

        Try
            strMsg = ""

            entryPgId = ""
            entryPgNm = ""
            ' mstrPgid is cleared first, so DoWork never polls an ID left over from an earlier
            ' launch. It is set again only after registration succeeds.
            mstrPgid = ""

            'フォームを無効
            Me.Enabled = False


            'カーソル
            Me.Cursor = Cursors.WaitCursor


            Ani_ProgressRev1.StartDsp()

            Dim tmpButton As Object

            tmpButton = sender.GetType


            'DataTable(BUTTON情報)から、対象のボタンのレコードを抽出
            Dim r As DataRow = m_dsPg.Tables(0).Rows.Find("C16")
            If r Is Nothing Then
                strMsg = "クリックしたボタンのプログラム情報が見つかりません"
                Exit Sub
            Else
                pgNm = Trim(r.Item("PG_NM"))
                ' For example, a PG_ID of C16 gives FkHb_C16.exe.
                exeFileNm = "FkHb_" & CStr(r.Item("PG_ID")) & ".exe"
            End If

            'pgundoの多重チェック
            ret = FK01_FncCheckHyojiPG("C16", pgHandle, strMsg)
            If ret < 0 Then Exit Sub
            ' ShoriYuko means a C16 window is already shown. That window is brought to the front,
            ' the form state is restored, and nothing new is started.
            If ret = FKDef.enmCheckPGstatus.ShoriYuko Then

                'pgundoの最前面処理
                If FK01_FncToTopGamen(pgHandle, strMsg) < 0 Then
                    Exit Sub
                End If

                'フォームを有効
                Me.Enabled = True

                'カーソル
                Me.Cursor = Cursors.Default

                Ani_ProgressRev1.EndDsp()

                Exit Sub
            End If

            '実行ファイルフルパス
            Dim exePathname As String = ""
            Com05_PathBuild(gstrExeDirNm, exeFileNm, exePathname)

            'プロセスの多重チェック
            Try
                ' This second check looks for a running process with the same name whose main
                ' module path equals exePathname exactly. The path comparison is case-sensitive.
                Dim ps() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName(exeFileNm.Replace(".exe", ""))
                For Each p As System.Diagnostics.Process In ps
                    Dim pName As String
                    Try
                        pName = p.MainModule.FileName
                    Catch win32Ex As System.ComponentModel.Win32Exception
                        ' MainModule throws Win32Exception for processes this one cannot inspect.
                        ' Those processes count as not matching.
                        pName = ""
                    End Try
                    If pName = exePathname Then
                        FK01_WriteJikkoLog("プロセスからアクティブにしました " & exePathname)
                        AppActivate(p.Id)

                        'フォームを有効
                        Me.Enabled = True

                        'カーソル
                        Me.Cursor = Cursors.Default

                        Ani_ProgressRev1.EndDsp()

                        Exit Sub
                    End If
                Next
            Catch ex As Exception

            End Try

            '引数
            arg = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName

            'pgundoの多重チェック(ハンドル情報ファイルの更新)
            If gstrTanmatu <> "AS01" Then
                ' Registers C16 for this terminal. Nashi means nothing blocks it, so the ID is
                ' kept for DoWork. A positive result names the blocking program: waitFlg selects
                ' between the message for a program shown on this terminal and the message for one
                ' started on another terminal.
                ret = FK01_FncEntry_PGID("C16", entryPgId, entryPgNm, strMsg, waitFlg)

                Select Case ret
                    Case FKDef.enmCheckPGstatus.Nashi
                        'サーバーに登録しているプログラムIDを保存
                        mstrPgid = "C16"
                    Case Is > 0
                        If waitFlg Then
                            strMsg = "『" & entryPgNm & "』 " & "が表示中のため、" & vbCrLf &
                                     "『" & pgNm & "』 " & "を起動することはできません。"
                        Else
                            strMsg = "他の端末で 『" & entryPgNm & "』 " & "が起動されているため、" & vbCrLf &
                                     "この端末で 『" & pgNm & "』 " & "を起動することはできません。"
                        End If

                        Exit Sub
                    Case Else
                        Exit Sub
                End Select

            End If

            Dim prcOpelog As System.Diagnostics.Process = System.Diagnostics.Process.Start(exePathname, arg)
            If prcOpelog Is Nothing Then
                strMsg = "プログラムの起動に失敗しました。" & vbCrLf & strMsg
                Exit Sub
            End If
            prcOpelog.Dispose()

            '戻す
            bgWorker.RunWorkerAsync()

            Dim errCount As Integer = 0

            'pgundoの起動が完了するまで待機
            While True
                Threading.Thread.Sleep(100)
                ret = MDL_Main.ReadPgHandle("C16", strMsg)
                Select Case ret
                    Case 0
                        'パレットのハンドル情報を取得したら起動完了
                        Exit While
                    Case Com01Def.Com01Err.Inv
                        '該当なしの場合
                        errCount += 1
                        ' As in menuItemInsKaisya, the wait gives up after 51 misses, about 5
                        ' seconds, on the UI thread.
                        If errCount > 50 Then
                            Exit While
                        End If
                    Case Else
                        Exit Sub
                End Select

            End While

            Exit Sub
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name

        Finally
            'フォームを有効
            Me.Enabled = True


            'カーソル
            Me.Cursor = Cursors.Default

            ' While the worker is still running, the animation is left on and RunWorkerCompleted
            ' stops it. The form itself is re-enabled here anyway.
            If Not bgWorker.IsBusy Then
                Ani_ProgressRev1.EndDsp()
            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub ToolStripMenuItem_LornefenSupport_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_LornefenSupport.Click
        Dim strMsg As String = ""

        Try
            ' Starts the support tool from a path relative to the current working directory.
            System.Diagnostics.Process.Start("..\Manual\lornefen_Suport.exe")?.Dispose()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString & vbCrLf &
                     sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
