''' <summary>
''' 処理会社選択
''' </summary>
Public Class frmKaisyaSet
    Inherits Form

    Private Const C_MSGBOX_TITLE As String = "処理会社選択"
    Friend WithEvents lstKaisya As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Friend WithEvents btnOk As New Button With {.Text = "OK", .Dock = DockStyle.Right, .Width = 90}
    Friend WithEvents btnCancel As New Button With {.Text = "ｷｬﾝｾﾙ", .Dock = DockStyle.Right, .Width = 90, .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' Rows are added to the list in table order, so a list index is also a row index here. If
    ''' loading fails this stays Nothing, but the list is then empty and the OK handler exits before
    ''' using it.
    ''' </summary>
    Private m_dtKaisya As DataTable

    Public Sub New()
        Dim pnlFoot As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
        pnlFoot.Controls.Add(btnOk)
        pnlFoot.Controls.Add(btnCancel)
        Me.Controls.Add(lstKaisya)
        Me.Controls.Add(pnlFoot)
        Me.Text = C_MSGBOX_TITLE
        Me.ClientSize = New Size(360, 260)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
    End Sub

    Private Sub frmKaisyaSet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim dstRead As New DataSet
        If gcnnMain.ExecuteAdapter("SELECT KAISYA_CD, KAISYA_NM FROM M02_KAISYA ORDER BY KAISYA_CD", dstRead, "M02") < 0 Then
            MessageBox.Show("会社マスタの読み込みに失敗しました。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        m_dtKaisya = dstRead.Tables("M02")
        For Each dr As DataRow In m_dtKaisya.Rows
            lstKaisya.Items.Add(dr("KAISYA_CD").ToString & " " & dr("KAISYA_NM").ToString)
            ' Preselects the current company. If no code matches, nothing is selected, and with
            ' duplicate codes the last match wins.
            If dr("KAISYA_CD").ToString = gstrKaiCd Then lstKaisya.SelectedIndex = lstKaisya.Items.Count - 1
        Next
    End Sub

    ''' <summary>
    ''' Double-clicking the list commits as OK does. With nothing selected, neither one closes the
    ''' form.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click, lstKaisya.DoubleClick
        If lstKaisya.SelectedIndex < 0 Then Exit Sub
        Dim dr As DataRow = m_dtKaisya.Rows(lstKaisya.SelectedIndex)
        gstrKaiCd = dr("KAISYA_CD").ToString
        gstrFormCaption = dr("KAISYA_NM").ToString
        '次回起動時も同じ会社
        Com05_IniSet(gstrMyPgIniFullPath, "MENU", "KaiCd", gstrKaiCd)
        FK01_WriteOpeLog("会社選択", "会社コード: " & gstrKaiCd)
        ' btnOk has no DialogResult of its own, so only this line closes the dialog, after the
        ' globals and the INI file are updated.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
