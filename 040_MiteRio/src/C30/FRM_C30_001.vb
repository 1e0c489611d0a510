'------------------------------------------------------------------------------------------------------------
' FRM_C30_001 : ﾃﾞｰﾀ削除
'   削除締日と削除する伝票の種類を指定し、F5 (実行) で締日以前の伝票を削除する。
'------------------------------------------------------------------------------------------------------------
Namespace MiteRio
''' <summary>
''' Deletes slips of the ticked kinds dated on or before a chosen cutoff date. F5 checks the input,
''' asks for confirmation and then runs the deletion, showing a progress form.
''' </summary>
Public Class FRM_C30_001
    Inherits FRM_COM01_001

#Region "定数・変数"
    ''' <summary>伝票の種類 (削除する順。売上は受注の抽出結果を使うため受注の後)</summary>
    Private ReadOnly m_strDenpyo() As String = {"見積", "受注", "売上", "入金", "発注", "仕入", "支払", "入出庫", "修理"}

    Private WithEvents dtpDelSetlYmd As Ctl_GcColorDate
    ''' <summary>
    ''' Holds the checkboxes in the same order as m_strDenpyo, so index 1 is always the 受注 box that
    ''' the CheckedChanged handler ticks.
    ''' </summary>
    Private m_chkDenpyo As New List(Of CheckBox)
#End Region

#Region "コンストラクタ"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>起動中画面として自分のウィンドウを登録する</summary>
    Private Sub FRM_C30_001_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strErrMsg As String = ""
        ' If registration fails, only a warning is shown and the form stays open.
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    Private Sub InitializeComponent()
        Dim lblYmd As New Label With {.Text = "削除締日", .Location = New Point(24, 24), .Size = New Size(80, 20)}
        dtpDelSetlYmd = New Ctl_GcColorDate With {.Name = "dtpDelSetlYmd", .Location = New Point(110, 20), .Size = New Size(120, 22)}
        Dim grp As New GroupBox With {.Text = "削除する伝票", .Location = New Point(24, 60), .Size = New Size(420, 130)}
        For i As Integer = 0 To m_strDenpyo.Length - 1
            Dim chk As New CheckBox With {.Name = "chkDenpyo" & i, .Text = m_strDenpyo(i), .Tag = m_strDenpyo(i),
                                          .Location = New Point(16 + (i Mod 4) * 100, 24 + (i \ 4) * 32), .Size = New Size(90, 24)}
            AddHandler chk.CheckedChanged, AddressOf chkDenpyo_CheckedChanged
            m_chkDenpyo.Add(chk)
            grp.Controls.Add(chk)
        Next
        pnl1.Controls.AddRange(New Control() {lblYmd, dtpDelSetlYmd, grp})

        lblFrmTitle.Text = C_MSGBOX_TITLE
        Me.Text = C_MSGBOX_TITLE
        btnF5.Text = "実行"
        For Each btn As Button In {btnF6, btnF7, btnF8, btnF9, btnF10, btnF11}
            btn.Visible = False
        Next
        btnF12.Text = "終了"
    End Sub
#End Region

#Region "イベント"
    ''' <summary>売上の削除は受注の抽出結果を使うので、売上と受注は一緒に指定する</summary>
    Private Sub chkDenpyo_CheckedChanged(sender As Object, e As EventArgs)
        Dim chk As CheckBox = CType(sender, CheckBox)
        ' Unticking does nothing here, so the pairing is only enforced when a box is ticked.
        If Not chk.Checked Then Exit Sub
        Select Case CStr(chk.Tag)
            ' Ticking 売上 also ticks 受注.
            Case "売上" : m_chkDenpyo(1).Checked = True
        End Select
    End Sub
#End Region

#Region "処理"
    ''' <summary>F5 : 実行</summary>
    Protected Overrides Sub SubF5Syori()
        Dim strErrMsg As String = ""
        Dim frmSyori As FRM_COM09_001 = Nothing
        Dim lstDenpyo As List(Of String)

        Try
            '入力チェック
            If Not dtpDelSetlYmd.Value.HasValue Then
                MessageBox.Show("削除締日を入力して下さい。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                dtpDelSetlYmd.Focus()
                Exit Sub
            End If
            ' The list follows m_strDenpyo order, not the order the boxes were clicked, so 受注 is
            ' always processed before 売上.
            lstDenpyo = m_chkDenpyo.Where(Function(c) c.Checked).Select(Function(c) CStr(c.Tag)).ToList
            If lstDenpyo.Count = 0 Then
                MessageBox.Show("削除する伝票を選択して下さい。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' The module-level cutoff is stored in yyyyMMdd form before the confirmation dialog,
            ' so it is overwritten even if the user answers No.
            m_DelSetlYmd = dtpDelSetlYmd.Value.Value.ToString("yyyyMMdd")
            ' The default button is No (Button2), so pressing Enter cancels the deletion.
            If MessageBox.Show(dtpDelSetlYmd.Value.Value.ToString("yyyy/MM/dd") & " 以前の伝票（" & String.Join("・", lstDenpyo) & "）を削除します。" & vbCrLf &
                               "削除したデータは元に戻せません。よろしいですか？", C_MSGBOX_TITLE,
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            ' The progress form gets one caption per selected kind, and its bar maximum is the
            ' number of kinds.
            frmSyori = New FRM_COM09_001(Me, False, lstDenpyo.Select(Function(s) s & "データの削除").ToArray)
            frmSyori.SetBarValue(lstDenpyo.Count)

            '削除対象ワークのクリア → 種類ごとの削除 → ワークのクリア
            If DelDenpyo_WK(strErrMsg) <> FK01.C_OK Then Exit Try
            For i As Integer = 0 To lstDenpyo.Count - 1
                frmSyori.CountUp(i)
                ' The loop stops at the first kind that fails, and the kinds after it are not
                ' attempted.
                If DelDenpyo(lstDenpyo(i), strErrMsg) <> FK01.C_OK Then Exit Try
                ' A kind is logged only after its deletion returns C_OK, and the log records the
                ' yyyyMMdd cutoff.
                Call FK01_WriteOpeLog("削除", lstDenpyo(i) & " 削除締日:" & m_DelSetlYmd)
            Next
            If DelDenpyo_WK(strErrMsg) <> FK01.C_OK Then Exit Try

            frmSyori.Close()
            ' Clearing the reference stops Finally from closing the progress form a second time.
            frmSyori = Nothing
            MessageBox.Show("削除処理が終了しました。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names SubF5Syori and its
            ' type rather than the place where the exception was thrown.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' This path closes the progress form after a failure or an exception.
            If frmSyori IsNot Nothing Then frmSyori.Close()
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

End Class
End Namespace
