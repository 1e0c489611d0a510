'------------------------------------------------------------------------------------------------------------
' FRM_FK12_002 : 帳票の出力条件の選択・削除
'
'   既定の条件と保存した条件を一覧にし、選んだ条件名を m_SelectedNm に返す (OK)。
'   保存した条件は削除できる。
'------------------------------------------------------------------------------------------------------------
Public Class FRM_FK12_002
    Inherits System.Windows.Forms.Form

#Region "変数"
    ''' <summary>選んだ条件名</summary>
    Public m_SelectedNm As String = ""
    Private ReadOnly m_lstDefault As List(Of String)
    Private WithEvents lstJoken As ListBox
    Private WithEvents btnSelect As Button
    Private WithEvents btnDelete As Button
    Private WithEvents btnClose As Button
#End Region

#Region "コンストラクタ"
    ''' <param name="PI_JokenNm">今の条件名 (初めに選ぶ)</param>
    ''' <param name="PI_Default">既定の条件名 (削除できない)</param>
    Public Sub New(ByVal PI_JokenNm As String, ByVal PI_Default As List(Of String))
        ' A Nothing list of default names becomes an empty list, so ShowList and the delete check
        ' work without defaults.
        m_lstDefault = If(PI_Default, New List(Of String))
        lstJoken = New ListBox With {.Location = New Point(12, 12), .Size = New Size(260, 220)}
        btnSelect = New Button With {.Text = "選択", .Location = New Point(12, 240), .Size = New Size(80, 28)}
        btnDelete = New Button With {.Text = "削除", .Location = New Point(102, 240), .Size = New Size(80, 28)}
        btnClose = New Button With {.Text = "閉じる", .Location = New Point(192, 240), .Size = New Size(80, 28), .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange(New Control() {lstJoken, btnSelect, btnDelete, btnClose})
        Me.ClientSize = New Size(284, 280)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.AcceptButton = btnSelect
        Me.CancelButton = btnClose
        Me.Text = "条件の選択"
        Me.Name = "FRM_FK12_002"
        ShowList(PI_JokenNm)
    End Sub
#End Region

#Region "処理"
    ''' <summary>既定の条件と保存した条件を一覧にする</summary>
    Private Sub ShowList(ByVal PI_SelNm As String)
        Dim lst As List(Of String) = Nothing
        Dim strMsg As String = ""

        lstJoken.Items.Clear()
        ' Default names are listed first and saved names after them; the list isn't de-duplicated,
        ' so a saved name equal to a default appears twice and IndexOf finds the default.
        lstJoken.Items.AddRange(m_lstDefault.ToArray)
        ' A negative result from reading saved names shows its message and leaves only the
        ' defaults in the list.
        If FK12_Joken.ReadJokenNm(lst, strMsg) < 0 Then
            MessageBox.Show(strMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            lstJoken.Items.AddRange(lst.ToArray)
        End If
        ' IndexOf gives -1 when the name isn't listed, and Math.Max then picks the first item; an
        ' empty list gives -1, meaning no selection.
        lstJoken.SelectedIndex = Math.Max(lstJoken.Items.IndexOf(PI_SelNm), If(lstJoken.Items.Count > 0, 0, -1))
    End Sub

    ''' <summary>
    ''' A double-click on the list selects the same way as the button.
    ''' </summary>
    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click, lstJoken.DoubleClick
        If lstJoken.SelectedItem Is Nothing Then Exit Sub
        m_SelectedNm = lstJoken.SelectedItem.ToString
        ' Setting DialogResult closes the modal dialog with OK, and the caller reads m_SelectedNm.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim strMsg As String = ""
        ' With no selected item the name becomes "", and the next line stops there.
        Dim strNm As String = If(lstJoken.SelectedItem, "").ToString

        If strNm = "" Then Exit Sub
        If FK12_Joken.CheckIsDefaultJoken(strNm, m_lstDefault) Then
            MessageBox.Show("既定の条件は削除できません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The default answer is No (Button2), so pressing Enter doesn't delete anything.
        If MessageBox.Show("条件「" & strNm & "」を削除しますか？", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                           MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
        ' A negative result from the database delete shows its message and leaves the list as it
        ' was.
        If FK12_Joken.DeleteJokenFromDB(strNm, strMsg) < 0 Then
            MessageBox.Show(strMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        FK01_WriteOpeLog("条件削除", strNm)
        ' After a delete the list is read again, and with "" the first item is selected.
        ShowList("")
    End Sub
#End Region

End Class
