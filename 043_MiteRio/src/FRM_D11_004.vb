''' <summary>
''' 売上入力－伝票複写：複写先の得意先を指定する（g_CopySetting.New_TOKSK_* に返す）
''' </summary>
Public Class FRM_D11_004
    Inherits Form

    Private Const C_GAMEN_NAME As String = "売上入力－伝票複写"

    ''' <summary>
    ''' Filled by ReadToksk through GetOneToksk. btnOk copies the new customer from its myData, so
    ''' OK always uses the record from the lookup it has just run.
    ''' </summary>
    Private m_clsToksk As CLS_M32_Toksk
    Friend WithEvents txtTokskCd As New TextBox With {.Width = 120, .MaxLength = 14, .ImeMode = ImeMode.Disable}
    Friend lblTokskNm As New Label With {.AutoSize = True}
    Friend WithEvents btnOk As New Button With {.Text = "OK"}
    ''' <summary>
    ''' Cancel closes the dialog through its DialogResult without writing g_CopySetting, so the
    ''' New_TOKSK_* values stay as they were before the dialog opened.
    ''' </summary>
    Friend WithEvents btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal PI_clsToksk As CLS_M32_Toksk)
        Dim tlpMain As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 3, .Padding = New Padding(8)}

        m_clsToksk = PI_clsToksk
        Me.Text = C_GAMEN_NAME
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(460, 130)
        Me.CancelButton = btnCancel

        With g_CopySetting
            tlpMain.Controls.Add(New Label With {.Text = "複写元得意先", .AutoSize = True}, 0, 0)
            tlpMain.Controls.Add(New Label With {.Text = g_CopySetting.Old_TOKSK_CD & " " & g_CopySetting.Old_TOKSK_NM1 & " " & g_CopySetting.Old_TOKSK_NM2, .AutoSize = True}, 1, 0)
            ' GetControlFromPosition returns the label just placed at column 1, row 0, so the
            ' source customer text spans both the code column and the name column.
            tlpMain.SetColumnSpan(tlpMain.GetControlFromPosition(1, 0), 2)
            tlpMain.Controls.Add(New Label With {.Text = "複写先得意先", .AutoSize = True}, 0, 1)
            tlpMain.Controls.Add(txtTokskCd, 1, 1)
            tlpMain.Controls.Add(lblTokskNm, 2, 1)
            tlpMain.Controls.Add(btnOk, 1, 2)
            tlpMain.Controls.Add(btnCancel, 2, 2)
            ' The destination fields open with whatever New_TOKSK_* already holds, so reopening
            ' the dialog shows the last chosen customer.
            txtTokskCd.Text = .New_TOKSK_CD
            lblTokskNm.Text = .New_TOKSK_NM1 & " " & .New_TOKSK_NM2
        End With
        Me.Controls.Add(tlpMain)
    End Sub

#Region "イベント"
    ''' <summary>Space/F4：得意先参照</summary>
    Private Sub txtTokskCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTokskCd.KeyDown
        Select Case e.KeyCode
            Case Keys.Space, Keys.F4
                ' Marking the key as handled and suppressed keeps Space from being typed into the
                ' code box before the search opens.
                e.Handled = True
                e.SuppressKeyPress = True
                ' The picked code is copied into the box only when the search returns 0. It is
                ' then read again so the name label and m_clsToksk match it.
                If FK02.FK02_Search_Toksk(txtTokskCd.Text, True, FK02.FK02Siyokbn.SiyoOn, "") = 0 Then
                    txtTokskCd.Text = FK02.gusrFK02_Toksk.TOKSK_CD
                    ReadToksk()
                End If
            ' Enter only looks the code up. The form sets no AcceptButton, so the dialog closes
            ' only through OK or Cancel.
            Case Keys.Enter
                e.Handled = True
                ReadToksk()
        End Select
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' The code is read again on OK, so text edited after the last lookup is still checked. On
        ' failure the dialog stays open with focus in the code box.
        If ReadToksk() <> 0 Then
            txtTokskCd.Focus()
            Exit Sub
        End If
        With g_CopySetting
            .New_TOKSK_CD = m_clsToksk.myData.CD.Trim
            .New_TOKSK_NM1 = m_clsToksk.myData.NM1.Trim
            .New_TOKSK_NM2 = m_clsToksk.myData.NM2.Trim
        End With
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
#End Region

    ''' <summary>
    ''' 入力された得意先を読んで名称を表示する
    ''' </summary>
    ''' <returns>0:正常 0以外:得意先なし・エラー</returns>
    Private Function ReadToksk() As Integer
        Dim strErrMsg As String = ""
        Dim intRet As Integer

        ' The name is cleared first, so any failed lookup leaves it blank.
        lblTokskNm.Text = ""
        ' A blank or all-space code returns -1 without calling GetOneToksk.
        If txtTokskCd.Text.Trim = "" Then
            strErrMsg = "複写先の得意先コードを入力して下さい。"
            intRet = -1
        Else
            intRet = m_clsToksk.GetOneToksk(txtTokskCd.Text.Trim, strErrMsg, MstDef.defFindSiyoKbn.SiyoOn)
            If intRet = 0 Then
                lblTokskNm.Text = m_clsToksk.myData.NM1.Trim & " " & m_clsToksk.myData.NM2.Trim
            ElseIf intRet = CLS_M32_Toksk.RtnCode.NO_DATA Then
                strErrMsg = "入力された得意先コードは存在しません。"
            End If
        End If
        ' A non-zero result with an empty message returns without showing a message box.
        If intRet <> 0 AndAlso strErrMsg <> "" Then
            MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        Return intRet
    End Function

End Class
