'------------------------------------------------------------------------------------------------------------
' ItemPickerForm : 修理明細表の出力項目の選択
'
'   出力できる項目を一覧にし、選んだ項目の ID を m_koumokuID、見出しを m_koumokuNm に返す (OK)。
'   （表示なし）は空の列 (ID "") になる。
'------------------------------------------------------------------------------------------------------------
Public Class ItemPickerForm
    Inherits System.Windows.Forms.Form

#Region "変数"
    ''' <summary>選んだ項目の ID</summary>
    Public m_koumokuID As String = ""
    ''' <summary>選んだ項目の見出し</summary>
    Public m_koumokuNm As String = ""

    ''' <summary>出力できる項目 (MakeCellDef の ID)</summary>
    Private Shared ReadOnly m_strIds() As String = {"（表示なし）", "伝票No", "伝票日付", "状況", "商品コード", "商品略名", "型番・規格", "数量",
        "倉庫略名", "事業所略名", "担当者略名", "修理開始日", "修理終了日", "修理費用", "修理内容", "修理結果",
        "修理先名１", "修理先名２", "修理先〒", "修理先住所１", "修理先住所２", "修理先TEL", "修理先FAX", "修理先担当者",
        "納入先ｺｰﾄﾞ", "納入先名１", "納入先名２", "納入先〒", "納入先住所１", "納入先住所２",
        "商品分類１名", "商品分類２名", "商品分類３名", "更新日"}

    Private WithEvents lstKoumoku As ListBox
    Private WithEvents btnOk As Button
    Private WithEvents btnCancel As Button
#End Region

#Region "コンストラクタ"
    Public Sub New()
        lstKoumoku = New ListBox With {.Name = "lstKoumoku", .Location = New Point(12, 12), .Size = New Size(220, 300)}
        btnOk = New Button With {.Text = "選択", .Location = New Point(66, 320), .Size = New Size(80, 28)}
        btnCancel = New Button With {.Text = "閉じる", .Location = New Point(152, 320), .Size = New Size(80, 28), .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange(New Control() {lstKoumoku, btnOk, btnCancel})
        Me.ClientSize = New Size(244, 360)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
        Me.Text = "出力項目の選択"
        Me.Name = "FRM_LZ03_003"

        ' The list is filled in the same order as m_strIds, so a list index is also an index into
        ' m_strIds; btnOk_Click depends on this, and the two must stay in step.
        For Each strId As String In m_strIds
            lstKoumoku.Items.Add(MakeCellDef(strId).JpnNm)
        Next
        ' Starts on the first entry, so pressing Enter right away returns "（表示なし）".
        lstKoumoku.SelectedIndex = 0
    End Sub
#End Region

#Region "処理"
    ''' <summary>
    ''' A double-click on the list accepts the item just like the button does.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click, lstKoumoku.DoubleClick
        If lstKoumoku.SelectedIndex < 0 Then Exit Sub
        m_koumokuID = m_strIds(lstKoumoku.SelectedIndex)
        ' Any ID whose MakeCellDef has an empty fieldNm is returned as "", which gives an empty
        ' column.
        If MakeCellDef(m_koumokuID).fieldNm = "" Then m_koumokuID = ""
        ' The heading returned is the displayed JpnNm, not the ID.
        m_koumokuNm = lstKoumoku.SelectedItem.ToString
        ' Setting DialogResult closes the dialog. Cancel closes it without changing either field.
        Me.DialogResult = DialogResult.OK
    End Sub
#End Region

End Class
