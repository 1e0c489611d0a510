''' <summary>
''' 自動更新設定(iniの AutoUpdate / UpdatePath)
''' </summary>
Public Class frmAutoUpdate
    Inherits Form

    Private Const C_MSGBOX_TITLE As String = "自動更新設定"
    ''' <summary>
    ''' The checked state maps to the AutoUpdate ini value, where "1" is on and anything else is
    ''' off.
    ''' </summary>
    Friend WithEvents chkAutoUpdate As New CheckBox With {.Text = "起動時に自動更新する", .Location = New Point(12, 12), .AutoSize = True}
    Friend WithEvents lblPath As New Label With {.Text = "更新元フォルダ", .Location = New Point(12, 44), .AutoSize = True}
    Friend WithEvents txtPath As New TextBox With {.Location = New Point(12, 64), .Width = 330}
    Friend WithEvents btnOk As New Button With {.Text = "OK", .Location = New Point(172, 100), .Width = 80}
    ''' <summary>
    ''' Its DialogResult closes the dialog without writing to the ini.
    ''' </summary>
    Friend WithEvents btnCancel As New Button With {.Text = "ｷｬﾝｾﾙ", .Location = New Point(262, 100), .Width = 80, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Controls.AddRange(New Control() {chkAutoUpdate, lblPath, txtPath, btnOk, btnCancel})
        Me.Text = C_MSGBOX_TITLE
        Me.ClientSize = New Size(356, 136)
        Me.StartPosition = FormStartPosition.CenterParent
        ' Enter triggers btnOk, so pressing Enter saves.
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
    End Sub

    Private Sub frmAutoUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strValue As String = ""
        Com05_IniGet(gstrMyPgIniFullPath, "MENU", "AutoUpdate", strValue)
        ' Only the exact string "1" checks the box.
        chkAutoUpdate.Checked = (strValue = "1")
        ' Cleared so the AutoUpdate value cannot carry over if the next read leaves the variable
        ' untouched.
        strValue = ""
        Com05_IniGet(gstrMyPgIniFullPath, "MENU", "UpdatePath", strValue)
        txtPath.Text = strValue
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Com05_IniSet(gstrMyPgIniFullPath, "MENU", "AutoUpdate", If(chkAutoUpdate.Checked, "1", "0"))
        ' The path is trimmed before saving, and no check is made that the folder exists.
        Com05_IniSet(gstrMyPgIniFullPath, "MENU", "UpdatePath", txtPath.Text.Trim)
        ' Setting DialogResult closes the modal dialog with OK once both values are written.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
