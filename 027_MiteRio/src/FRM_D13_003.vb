''' <summary>
''' A dialog for editing three default item codes for added lines, held in the shared array
''' MDL_D13_001.g_sAddLineHinCdDef at indices 1 to 3. On load it restores the window placement saved
''' in the program's INI file, then fills the three code boxes from the shared array and runs
''' CdCheck on each. OK, by button or F5, checks and trims the three codes, writes each one through
''' FK01_WriteUnyoInfo under NENRYO_HIN_1 to NENRYO_HIN_3, updates the shared array and closes with
''' DialogResult OK. Cancel or Escape closes without writing the codes, but every close saves the
''' window placement back to the INI file.
''' </summary>
Public Class FRM_D13_003

    '-------------------------------------------------------------------------------
    '　処理概要：テーブル定義体
    '-------------------------------------------------------------------------------
#Region "テーブル定義体"
#End Region

    '-------------------------------------------------------------------------------
    '　処理概要：定数定義
    '-------------------------------------------------------------------------------
#Region "定数定義"
    '画面タイトル
    Private Const C_GAMEN_NAME As String = "返却入力－詳細設定"
#End Region

    '-------------------------------------------------------------------------------
    '　処理概要：列挙定義
    '-------------------------------------------------------------------------------
#Region "列挙定義"
#End Region

    '-------------------------------------------------------------------------------
    '　処理概要：構造体定義
    '-------------------------------------------------------------------------------
#Region "構造体定義"
#End Region

    '-------------------------------------------------------------------------------
    '　処理概要：変数定義
    '-------------------------------------------------------------------------------
#Region "変数定義"
#End Region

    '-------------------------------------------------------------------------------
    '　処理概要：コンストラクタ
    '-------------------------------------------------------------------------------
    Public Sub New()
        '===== 初期処理 =====

        'コントロールを定義
        InitializeComponent()

        'エラーメッセージ退避用
        Dim sErrMsg As String = ""

        ' Nothing in this Try sets sErrMsg yet. If initialization code added here fills it, the
        ' Finally shows the message and marks the dialog Abort.
        Try

            '以降、オリジナル変数への初期値設定が必要ならここで行う

        Finally

            If sErrMsg <> "" Then
                'エラーあり
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Shortcuts are set first. If that fails, Exit Sub still runs the Finally with bShown False,
    ''' which leaves only Cancel usable and shows sErr.
    ''' </summary>
    Private Sub FRM_D13_003_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '変数定義
        Dim sErr As String = ""
        Dim sIniVal As String = ""
        Dim cFocusCtl As Control = Nothing
        Dim bShown As Boolean = False

        ' If the WindowState key cannot be read or is not numeric, the form is centred instead of
        ' restored.
        Try

            'ショートカットキーの定義
            If SetShortcutsAll(sErr) <> 0 Then
                Exit Sub
            End If

            'フォームの表示位置復元
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", sIniVal) = 0 _
                AndAlso IsNumeric(sIniVal) Then

                ' The stored value is the integer written by FormClosing. For example, "2" is
                ' Maximized. "1" is Minimized and changes nothing, and since centring happens only
                ' in the outer Else, the form keeps its designer position.
                Select Case CInt(sIniVal)

                    Case FormWindowState.Minimized
                        '最小化は復元しない

                    Case FormWindowState.Maximized
                        '画面を最大化して表示する
                        Me.WindowState = FormWindowState.Maximized

                    ' Normal (0) or any other number applies each of the four saved values on its
                    ' own. A missing or non-numeric key leaves that property as it is.
                    Case Else
                        '前回保存位置復元

                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", sIniVal) = 0 _
                            AndAlso IsNumeric(sIniVal) Then
                            Me.Left = CInt(sIniVal)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", sIniVal) = 0 _
                            AndAlso IsNumeric(sIniVal) Then
                            Me.Top = CInt(sIniVal)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", sIniVal) = 0 _
                            AndAlso IsNumeric(sIniVal) Then
                            Me.Width = CInt(sIniVal)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", sIniVal) = 0 _
                            AndAlso IsNumeric(sIniVal) Then
                            Me.Height = CInt(sIniVal)
                        End If

                End Select

            Else

                '中央表示
                COM09_LocateForm(Me, Com09_PosH.Center, Com09_PosV.Center)

            End If

            '共有設定の値を反映
            With Me.txtHinCd_AddLine1
                ' Box n takes shared index n. CdCheck runs right after the text is set, as
                ' SubOkSyori does again before saving.
                .Text = MDL_D13_001.g_sAddLineHinCdDef(1)
                .CdCheck()
            End With
            With Me.txtHinCd_AddLine2
                .Text = MDL_D13_001.g_sAddLineHinCdDef(2)
                .CdCheck()
            End With
            With Me.txtHinCd_AddLine3
                .Text = MDL_D13_001.g_sAddLineHinCdDef(3)
                .CdCheck()
            End With

            ' These two are set only when every step above has completed, so an exception leaves
            ' bShown False and no control focused.
            cFocusCtl = txtHinCd_AddLine1
            bShown = True

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            sErr = ex.Message & vbNewLine & vbNewLine & stFrame.GetMethod.ReflectedType.ToString & vbNewLine & stFrame.GetMethod.Name

        Finally

            ' After a failed load the input group is hidden and OK is disabled. F5 checks
            ' btnOk.Enabled, so the failed form can only be cancelled.
            If bShown = False Then
                With Me.grp1
                    .Enabled = False
                    .Visible = False
                End With
                Me.btnOk.Enabled = False
            End If

            'フォーカス設定
            Try
                ' The form is shown first so the control can take focus during Load. Errors here
                ' are swallowed so that they cannot stop the error message below.
                Me.Show()
                If cFocusCtl IsNot Nothing AndAlso cFocusCtl.Enabled Then
                    cFocusCtl.Focus()
                End If
                cFocusCtl = Nothing
            Catch ex As Exception
            End Try

            If sErr <> "" Then
                ' Show runs before MessageBox so the message appears over a visible form.
                Me.Show()
                MessageBox.Show(sErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' F5 and Escape mirror the OK and Cancel buttons and do nothing while those buttons are
    ''' disabled. Focus moves to the button first, as it would on a mouse click.
    ''' </summary>
    Private Sub FRM_D13_003_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode

            Case Keys.F5
                If btnOk.Enabled = False Then Exit Sub
                e.Handled = True
                btnOk.Focus()
                SubOkSyori()

            Case Keys.Escape

                If btnCancel.Enabled = False Then Exit Sub
                e.Handled = True
                btnCancel.Focus()
                Me.Close()

        End Select

    End Sub

    ''' <summary>
    ''' Runs on every close, including Cancel and Escape. Placement is saved even when minimized or
    ''' maximized, but Load applies the four position values only in the Normal case. Errors are
    ''' ignored so that saving never blocks the close.
    ''' </summary>
    Private Sub FRM_D13_003_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            'フォームの表示位置・サイズを保存
            Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))

            Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

        Catch ex As Exception
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    '　処理概要：イベント処理
    '-------------------------------------------------------------------------------
#Region "イベント処理"

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        SubOkSyori()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

    '-------------------------------------------------------------------------------
    '　処理概要：各種処理
    '-------------------------------------------------------------------------------
#Region "各種処理"


    ''' <summary>
    ''' Returns -255 unless every step completes, then 0. PO_ErrMsg is cleared on entry and, on an
    ''' exception, holds the message plus the class and method name.
    ''' </summary>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        SetShortcutsAll = -255
        Dim lstShortcut As List(Of String) = New List(Of String)

        Try

            PO_ErrMsg = ""

            'ショートカットディスパッチャに送らないキーをここに記入 (＝基本は入っているということ)
            lstShortcut.Clear()
            ' The list is empty, so per the note above no key is held back from the shortcut
            ' dispatcher.
            CtlDef.SetShortcuts(Me, GcShortcut1, lstShortcut.ToArray, True)

            SetShortcutsAll = 0

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & stFrame.GetMethod.ReflectedType.ToString & vbNewLine & stFrame.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Each shared value is overwritten only after its own write succeeds. The dialog closes with OK
    ''' only after all three writes succeed.
    ''' </summary>
    Private Sub SubOkSyori()

        Dim sErrMsg As String = ""
        Dim cFocusCtl As Control = Nothing
        Dim bCanNext As Boolean = False
        ' The array has indices 0 to 3. Index 0 is not used, so each index matches both the
        ' NENRYO_HIN_ key suffix and the shared array slot.
        Dim sNewCd(3) As String

        Try
            ' The form is disabled while checks and writes run so a second OK cannot start. The
            ' Finally re-enables it on every path.
            Me.Enabled = False

            '単項目チェック
            With Me.txtHinCd_AddLine1
                .CdCheck()
                ' The saved code is the trimmed text, so " A1 " is stored and shared as "A1".
                sNewCd(1) = .Text.Trim
            End With

            With Me.txtHinCd_AddLine2
                .CdCheck()
                sNewCd(2) = .Text.Trim
            End With

            With Me.txtHinCd_AddLine3
                .CdCheck()
                sNewCd(3) = .Text.Trim
            End With


            ' 書き込み処理
            For i As Integer = 1 To 3
                ' Passes write in order under screen id "D13" with an empty read key, using write
                ' keys NENRYO_HIN_1, NENRYO_HIN_2, then NENRYO_HIN_3. A nonzero return means
                ' failure, and sErrMsg then holds the reason.
                Dim sGamenId As String = "D13"
                Dim sReadKey As String = ""
                Dim sWriteKey As String = "NENRYO_HIN_" & i
                If FK01.FK01_WriteUnyoInfo(sGamenId, sReadKey, sWriteKey,
                                           sNewCd(i), sErrMsg,
                                           True, False) <> 0 Then
                    ' Finally still runs with bCanNext False, so the dialog stays open and shows
                    ' the write error. Keys written in earlier passes stay written, and the shared
                    ' array holds the new codes only for those keys.
                    Exit Sub
                End If
                MDL_D13_001.g_sAddLineHinCdDef(i) = sNewCd(i)
            Next

            bCanNext = True

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbNewLine & vbNewLine & stFrame.GetMethod.ReflectedType.ToString & vbNewLine & stFrame.GetMethod.Name

        Finally

            Me.Enabled = True

            'フォーカス設定
            Try
                If cFocusCtl IsNot Nothing AndAlso cFocusCtl.Enabled Then
                    cFocusCtl.Focus()
                End If
                cFocusCtl = Nothing
            Catch ex As Exception
            End Try

            ' The error is shown after the form is re-enabled, whether it came from a write
            ' failure or an exception.
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Set only when all three passes finished. Close then triggers FormClosing, which
            ' saves the window placement.
            If bCanNext Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        End Try

    End Sub

#End Region

End Class
