''' <summary>
''' 商品登録　初期値設定（確認のみ）
''' </summary>
Public Class FRM_M52_005
    Inherits System.Windows.Forms.Form

    Public Sub New()
        ' Both buttons carry a DialogResult, so either one closes the dialog with no handler. The
        ' form only reports OK or Cancel to its caller.
        Dim btnOK As New Button With {.Location = New Point(110, 56), .Size = New Size(75, 26), .Text = "OK", .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Location = New Point(195, 56), .Size = New Size(75, 26), .Text = "キャンセル", .DialogResult = DialogResult.Cancel}
        ' The label text is fixed. Nothing in this form reads or changes the defaults it
        ' describes.
        Me.Controls.AddRange({New Label With {.Location = New Point(12, 14), .Size = New Size(260, 36),
                                              .Text = "新規登録時の初期値は商品分類１の先頭コード、単品管理「する」、在庫管理「必要」です。"},
                              btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(290, 96)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_M52_005"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "初期値設定"
    End Sub

End Class
