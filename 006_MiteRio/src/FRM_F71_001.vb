'------------------------------------------------------------------------------------------------------------
' FRM_F71_001 : 会社決算処理
'   決算日を入れて F5 (実行) で、決算日に貸出中のレンタルの決算前・決算後の売上伝票を作る
'   (リストのみの時は伝票を作らずリストファイルに書く)。F6 (削除) で決算日の決算伝票を消す。
'------------------------------------------------------------------------------------------------------------
Public Class FRM_F71_001
    Inherits FRM_COM01_001

#Region "変数"
    Private dtpKessanYmd As Ctl_GcColorDate
    ''' <summary>
    ''' Checked by default. Its state is copied to m_chkKihonKeijo when F5 runs.
    ''' </summary>
    Private chkKihonKeijo As CheckBox
    Private chkListOnly As CheckBox
    ''' <summary>
    ''' The default path is in the temp directory. F5 trims the text and copies it to m_ListPath.
    ''' </summary>
    Private txtListPath As TextBox
#End Region

#Region "コンストラクタ"
    Public Sub New()
        MyBase.New()
        InitCtrl()
    End Sub

    ''' <summary>起動中画面として自分のウィンドウを登録する</summary>
    Private Sub FRM_F71_001_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strErrMsg As String = ""
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>画面の部品を作る</summary>
    Private Sub InitCtrl()
        Me.Name = "FRM_F71_001"
        Me.Text = C_MSGBOX_TITLE
        Me.lblFrmTitle.Text = C_MSGBOX_TITLE
        ' KeyPreview lets the form see the function keys before the focused control does.
        Me.KeyPreview = True

        dtpKessanYmd = New Ctl_GcColorDate With {.Name = "dtpKessanYmd", .Location = New Point(130, 30), .Size = New Size(120, 20), .TabIndex = 0, .PromptChar = " "c}
        chkKihonKeijo = New CheckBox With {.Name = "chkKihonKeijo", .Text = "基本料計上", .Checked = True, .Location = New Point(130, 70), .AutoSize = True, .TabIndex = 1}
        chkListOnly = New CheckBox With {.Name = "chkListOnly", .Text = "リストのみ", .Location = New Point(130, 105), .AutoSize = True, .TabIndex = 2}
        txtListPath = New TextBox With {.Name = "txtListPath", .Text = gstrMyTmpDirNm & "\" & C_PG_ID & "_決算リスト.txt",
                                        .Location = New Point(130, 140), .Size = New Size(500, 20), .TabIndex = 3}
        pnl1.Controls.AddRange(New Control() {New Label With {.Text = "決算日", .AutoSize = True, .Location = New Point(30, 33)}, dtpKessanYmd,
                                              chkKihonKeijo, chkListOnly,
                                              New Label With {.Text = "リストファイル", .AutoSize = True, .Location = New Point(30, 143)}, txtListPath})

        btnF5.Text = "実行"
        btnF6.Text = "削除"
        ' Only F5 (実行) and F6 (削除) stay usable; F7 to F11 are set out of use.
        For Each idx As SyoriBtnIdxCom In New SyoriBtnIdxCom() {SyoriBtnIdxCom.F7, SyoriBtnIdxCom.F8, SyoriBtnIdxCom.F9, SyoriBtnIdxCom.F10, SyoriBtnIdxCom.F11}
            SyoriBtnChg(idx, SyoriBtnState.OutOfUse)
        Next
    End Sub
#End Region

#Region "処理"
    ''' <summary>決算日 (yyyyMMdd、未入力は "")</summary>
    Private Function KessanYmd() As String
        ' An empty date shows a message, moves the focus to the box and returns "". Both callers
        ' test for "" and stop before disabling the form.
        If Not dtpKessanYmd.Value.HasValue Then
            MessageBox.Show("決算日を入力して下さい。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            dtpKessanYmd.Focus()
            Return ""
        End If
        ' InvariantInfo keeps the eight digits Gregorian whatever the user's culture.
        Return dtpKessanYmd.Value.Value.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
    End Function

    ''' <summary>F5 : 実行 (決算伝票の作成、またはリストの出力)</summary>
    Protected Overrides Sub SubF5Syori()
        Dim strErrMsg As String = ""
        Dim strWrnMsg As String = ""
        Dim strMsg As String = ""
        Dim strYmd As String = KessanYmd()

        If strYmd = "" Then Exit Sub
        Try
            ' The screen values are copied into module fields before processing starts, because
            ' the processing reads them from there.
            m_chkKihonKeijo = chkKihonKeijo.Checked
            m_ListOnly = chkListOnly.Checked
            m_ListPath = txtListPath.Text.Trim
            ' The form is disabled and the progress form opened before any work; CloseSyori in
            ' Finally reverses both.
            Me.Enabled = False
            m_frmSyori = New FRM_COM09_001(Me, True, "決算伝票作成中", "決算伝票作成中")
            ' In list-only mode, KessanList_Make runs first and must succeed. FncKessanSyori then
            ' runs in both modes.
            If m_ListOnly AndAlso KessanList_Make(strErrMsg) <> RTN_OK Then Exit Try
            If FncKessanSyori(strYmd, strErrMsg, strWrnMsg) <> RTN_OK Then Exit Try
            Call FK01_WriteOpeLog(If(m_ListOnly, "リスト", "実行"), "決算日:" & strYmd)
            strMsg = If(m_ListOnly, "リストを出力しました。" & vbCrLf & m_ListPath, "決算処理が終了しました。")

        Catch ex As Exception
            ' Frame 0 is this method, so the message names SubF5Syori, not the method that threw.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' The progress form is closed and the form re-enabled before any message is shown. The
            ' warning appears before the result message.
            CloseSyori()
            If strWrnMsg <> "" Then
                MessageBox.Show(strWrnMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ShowResult(strErrMsg, strMsg)
        End Try
    End Sub

    ''' <summary>F6 : 削除 (決算日の決算伝票を消す)</summary>
    Protected Overrides Sub SubF6Syori()
        Dim strErrMsg As String = ""
        Dim strMsg As String = ""
        Dim strYmd As String = KessanYmd()

        If strYmd = "" Then Exit Sub
        Try
            Me.Enabled = False
            m_frmSyori = New FRM_COM09_001(Me, True, "決算伝票削除中")
            ' This follows the same disable, progress, close and report order as F5, without the
            ' warning step.
            If FncKessanDeleteSyori(strYmd, strErrMsg) <> RTN_OK Then Exit Try
            Call FK01_WriteOpeLog("削除", "決算日:" & strYmd)
            strMsg = "削除処理が終了しました。"

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            CloseSyori()
            ShowResult(strErrMsg, strMsg)
        End Try
    End Sub

    ''' <summary>処理中画面が残っていれば閉じ、画面を使えるようにする (文言はその後で出す)</summary>
    Private Sub CloseSyori()
        ' The progress form may already be Nothing. Setting it back to Nothing after Close
        ' prevents a second Close on a later run.
        If m_frmSyori IsNot Nothing Then
            m_frmSyori.Close()
            m_frmSyori = Nothing
        End If
        Me.Enabled = True
    End Sub

    ''' <summary>エラーがあればエラーを、無ければ終了の文言を出す</summary>
    Private Sub ShowResult(ByVal PI_ErrMsg As String, ByVal PI_Msg As String)
        ' An error takes precedence and hides the finish message. When both strings are empty,
        ' nothing is shown.
        If PI_ErrMsg <> "" Then
            MessageBox.Show(PI_ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ElseIf PI_Msg <> "" Then
            MessageBox.Show(PI_Msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
#End Region

End Class
