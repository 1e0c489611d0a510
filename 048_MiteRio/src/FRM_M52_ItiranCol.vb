''' <summary>
''' 商品登録　一覧表示項目設定
''' m_itiranColList の項目を、表示する（チェック）・並び順を指定して m_itiranColSelect に設定する。
''' </summary>
Public Class FRM_M52_ItiranCol
    Inherits System.Windows.Forms.Form

    Friend WithEvents lstCol As CheckedListBox
    Friend WithEvents btnUp As Button
    Friend WithEvents btnDown As Button
    Friend WithEvents btnOK As Button

    Public Sub New()
        ' CheckOnClick toggles the check on the same click that selects the row for the move
        ' buttons.
        Me.lstCol = New CheckedListBox With {.Name = "lstCol", .Location = New Point(10, 10), .Size = New Size(260, 360), .CheckOnClick = True}
        Me.btnUp = New Button With {.Name = "btnUp", .Location = New Point(280, 10), .Size = New Size(60, 26), .Text = "↑"}
        Me.btnDown = New Button With {.Name = "btnDown", .Location = New Point(280, 40), .Size = New Size(60, 26), .Text = "↓"}
        Me.btnOK = New Button With {.Name = "btnOK", .Location = New Point(180, 380), .Size = New Size(75, 26), .Text = "OK"}
        Dim btnCancel As New Button With {.Location = New Point(265, 380), .Size = New Size(75, 26), .Text = "キャンセル", .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange({Me.lstCol, Me.btnUp, Me.btnDown, Me.btnOK, btnCancel})
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(350, 416)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_M52_ItiranCol"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "一覧表示項目設定"
    End Sub

    ''' <summary>表示中の項目を先頭に選択順で、残りを一覧の順で並べる</summary>
    Private Sub FRM_M52_ItiranCol_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both m_itiranColSelect and m_itiranColList must be assigned before Load, or For Each
        ' throws. Checked rows come first in saved order. Unchecked rows follow, and they are
        ' matched by itemId, so an id already selected is not added twice.
        For Each item As typItiranItem In m_itiranColSelect
            lstCol.Items.Add(item, True)
        Next
        For Each item As typItiranItem In m_itiranColList
            If Not m_itiranColSelect.Exists(Function(x) x.itemId = item.itemId) Then lstCol.Items.Add(item, False)
        Next
    End Sub

    ''' <summary>
    ''' One handler serves both buttons, and sender sets the step to -1 or +1. For example, pressing
    ''' Up on index 0 gives intTo -1 and exits. With no selection, intIdx is -1 and it also exits.
    ''' </summary>
    Private Sub btnMove_Click(sender As Object, e As EventArgs) Handles btnUp.Click, btnDown.Click
        Dim intIdx As Integer = lstCol.SelectedIndex
        Dim intTo As Integer = intIdx + If(sender Is btnUp, -1, 1)
        If intIdx < 0 OrElse intTo < 0 OrElse intTo >= lstCol.Items.Count Then Exit Sub
        Dim objItem As Object = lstCol.Items(intIdx)
        Dim blnChecked As Boolean = lstCol.GetItemChecked(intIdx)
        ' RemoveAt drops the check state, so it is saved first and restored at the new index.
        ' Reselecting the row lets repeated clicks keep moving the same item.
        lstCol.Items.RemoveAt(intIdx)
        lstCol.Items.Insert(intTo, objItem)
        lstCol.SetItemChecked(intTo, blnChecked)
        lstCol.SelectedIndex = intTo
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' A new list replaces the old one and holds only checked items, in on-screen order. Cancel
        ' writes nothing, so the previous selection stays.
        m_itiranColSelect = New List(Of typItiranItem)
        For Each objItem As Object In lstCol.CheckedItems
            m_itiranColSelect.Add(DirectCast(objItem, typItiranItem))
        Next
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
