''' <summary>
''' テストデータ削除(処理中の会社の伝票データ D～ テーブルを削除する。マスタは残す)
''' </summary>
Public Class frmDelDenData
    Inherits Form

    Private Const C_MSGBOX_TITLE As String = "テストデータ削除"
    Friend WithEvents lblMsg As New Label With {.Location = New Point(12, 12), .Size = New Size(330, 48)}
    Friend WithEvents btnDel As New Button With {.Text = "削除", .Location = New Point(172, 70), .Width = 80}
    Friend WithEvents btnCancel As New Button With {.Text = "閉じる", .Location = New Point(262, 70), .Width = 80, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Controls.AddRange(New Control() {lblMsg, btnDel, btnCancel})
        ' The company code is captured when the form is built, and the delete uses the same
        ' global.
        lblMsg.Text = "処理中の会社(" & gstrKaiCd & ")の伝票データを全て削除します。" & vbCrLf & "マスタは削除しません。"
        Me.Text = C_MSGBOX_TITLE
        Me.ClientSize = New Size(356, 106)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.CancelButton = btnCancel
    End Sub

    Private Sub btnDel_Click(sender As Object, e As EventArgs) Handles btnDel.Click
        Dim strMsg As String = ""
        ' Anything other than Yes leaves the data untouched.
        If MessageBox.Show("伝票データを全て削除します。よろしいですか？", C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        ' The "D%" pattern limits deletion to tables whose upper-cased name starts with D and that
        ' have a KAISYA_CD column. A table named D10_X is cleared, while M52_HIN is kept.
        If frmDelKaisyaData.DeleteKaisyaRows(gstrKaiCd, "D%", strMsg) < 0 Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The operation is logged only after the delete transaction has committed.
        FK01_WriteOpeLog("テストデータ削除", "会社コード: " & gstrKaiCd)
        MessageBox.Show("削除しました。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' Closes the dialog only on success; after an error it stays open.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
