''' <summary>
''' 端末稼働状況表示(C14_ACTIVE_PG の起動中プログラム)
''' </summary>
Public Class frmTanmatuState
    Inherits Form

    Private Const C_MSGBOX_TITLE As String = "端末稼働状況"
    ''' <summary>
    ''' Read-only, fills the whole form, and has no blank new-row line, so the grid only shows what
    ''' is bound to it in Load.
    ''' </summary>
    Friend WithEvents dgvState As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                          .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    ''' <summary>
    ''' The Cancel dialog result and the CancelButton set in the constructor let both a click and
    ''' the Esc key close the form when it is shown as a dialog.
    ''' </summary>
    Friend WithEvents btnClose As New Button With {.Text = "閉じる", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Controls.Add(dgvState)
        Me.Controls.Add(btnClose)
        Me.Text = C_MSGBOX_TITLE
        Me.ClientSize = New Size(520, 300)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.CancelButton = btnClose
    End Sub

    Private Sub frmTanmatuState_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim dstRead As New DataSet
        ' A negative return from ExecuteAdapter means the read failed. Rows are limited to the
        ' company in gstrKaiCd, and the column aliases become the grid's column headings when the
        ' table is bound.
        If gcnnMain.ExecuteAdapter("SELECT TANID AS 端末, PG_ID AS プログラム, INPMAN AS 担当者 FROM C14_ACTIVE_PG WHERE KAISYA_CD = @KAISYA_CD ORDER BY TANID, PG_ID",
                                   dstRead, "C14", New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd)) < 0 Then
            MessageBox.Show("起動PGテーブルの読み込みに失敗しました。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Binding happens only after a successful read; on failure the grid stays empty.
        dgvState.DataSource = dstRead.Tables("C14")
    End Sub
End Class
