''' <summary>
''' 会社データ削除(選んだ会社の全テーブルの行を削除する)
''' </summary>
Public Class frmDelKaisyaData
    Inherits Form

    Private Const C_MSGBOX_TITLE As String = "会社データ削除"
    Friend WithEvents lstKaisya As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Friend WithEvents btnDel As New Button With {.Text = "削除", .Dock = DockStyle.Right, .Width = 90}
    Friend WithEvents btnCancel As New Button With {.Text = "閉じる", .Dock = DockStyle.Right, .Width = 90, .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' Rows are kept in the same order as the list items, so the list's SelectedIndex picks the
    ''' matching row.
    ''' </summary>
    Private m_dtKaisya As DataTable

    Public Sub New()
        Dim pnlFoot As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
        pnlFoot.Controls.Add(btnDel)
        pnlFoot.Controls.Add(btnCancel)
        Me.Controls.Add(lstKaisya)
        Me.Controls.Add(pnlFoot)
        Me.Text = C_MSGBOX_TITLE
        Me.ClientSize = New Size(360, 260)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.CancelButton = btnCancel
    End Sub

    Private Sub frmDelKaisyaData_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim dstRead As New DataSet
        lstKaisya.Items.Clear()
        ' On failure the list stays cleared and the form remains open.
        If gcnnMain.ExecuteAdapter("SELECT KAISYA_CD, KAISYA_NM FROM M02_KAISYA ORDER BY KAISYA_CD", dstRead, "M02") < 0 Then
            MessageBox.Show("会社マスタの読み込みに失敗しました。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        m_dtKaisya = dstRead.Tables("M02")
        For Each dr As DataRow In m_dtKaisya.Rows
            ' The item text is the code plus name; btnDel_Click reads the code from m_dtKaisya,
            ' not from this text.
            lstKaisya.Items.Add(dr("KAISYA_CD").ToString & " " & dr("KAISYA_NM").ToString)
        Next
    End Sub

    Private Sub btnDel_Click(sender As Object, e As EventArgs) Handles btnDel.Click
        Dim strMsg As String = ""
        ' Nothing is selected, so nothing is done.
        If lstKaisya.SelectedIndex < 0 Then Exit Sub
        Dim strKaiCd As String = m_dtKaisya.Rows(lstKaisya.SelectedIndex)("KAISYA_CD").ToString
        ' The company currently in use is refused before any confirmation is shown.
        If strKaiCd = gstrKaiCd Then
            MessageBox.Show("処理中の会社は削除できません。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If MessageBox.Show(lstKaisya.Text & " のデータを全て削除します。よろしいですか？", C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        ' The "%" pattern matches every table that has a KAISYA_CD column.
        If DeleteKaisyaRows(strKaiCd, "%", strMsg) < 0 Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        FK01_WriteOpeLog("会社データ削除", "会社コード: " & strKaiCd)
        MessageBox.Show("削除しました。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' Reloads the list so the deleted company still appears only if its M02_KAISYA row
        ' survives.
        frmDelKaisyaData_Load(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' KAISYA_CD 列を持つテーブル(名前が PI_TableLike に合うもの)から会社の行を削除する
    ''' </summary>
    Public Shared Function DeleteKaisyaRows(ByVal PI_KaiCd As String, ByVal PI_TableLike As String, ByRef PO_ErrMsg As String) As Integer
        Dim dstRead As New DataSet
        Dim intCnt As Integer

        DeleteKaisyaRows = -255
        PO_ErrMsg = ""
        ' Both names are upper-cased before comparing, so the LIKE pattern must be upper case to
        ' match.
        If gcnnMain.ExecuteAdapter("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE UPPER(COLUMN_NAME) = 'KAISYA_CD' AND UPPER(TABLE_NAME) LIKE @LIKE ORDER BY TABLE_NAME",
                                   dstRead, "TBL", New SqlClient.SqlParameter("@LIKE", PI_TableLike)) < 0 Then
            PO_ErrMsg = "テーブル一覧の読み込みに失敗しました。"
            Exit Function
        End If
        ' All deletes run in one transaction, so they either all commit or, on the first failure,
        ' all roll back.
        gcnnMain.BeginTrans()
        For Each dr As DataRow In dstRead.Tables("TBL").Rows
            ' A table name cannot be passed as a parameter, so it is concatenated from the schema
            ' query result; the company code is still bound.
            If gcnnMain.RunSql("DELETE FROM " & dr("TABLE_NAME").ToString & " WHERE KAISYA_CD = @KAISYA_CD", intCnt,
                               New SqlClient.SqlParameter("@KAISYA_CD", PI_KaiCd)) < 0 Then
                ' Rolls back every table deleted so far and names the table that failed.
                gcnnMain.RollBack()
                PO_ErrMsg = dr("TABLE_NAME").ToString & " の削除に失敗しました。"
                Exit Function
            End If
        Next
        ' A nonzero result from Commit is reported as failure.
        If gcnnMain.Commit() <> 0 Then
            PO_ErrMsg = "コミットに失敗しました。"
            Exit Function
        End If
        ' 0 is returned only after a successful commit.
        DeleteKaisyaRows = 0
    End Function
End Class
