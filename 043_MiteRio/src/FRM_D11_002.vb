''' <summary>
''' Shows a memo editing dialog that reads and writes the shared g_sMemo value, loading it into the
''' text box on open and writing it back only when OK is pressed.
''' </summary>
Public Class FRM_D11_002


#Region "フォーム関連イベント"

    Private Sub FRM_D11_002_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'テキストボックス項目の設定
        Me.txtMemo.ContentAlignment = ContentAlignment.TopLeft

        'テキストボックスのテキスト設定
        Me.txtMemo.Text = g_sMemo

    End Sub

#End Region

#Region "OKボタン押下処理"
    ''' <summary>
    ''' OKボタン押下処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        ' Only the OK path copies the text back, so closing with Cancel leaves g_sMemo as it was.
        g_sMemo = Me.txtMemo.Text

        ' Setting DialogResult before closing lets the code that opened the dialog tell OK from
        ' Cancel.
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub
#End Region

#Region "キャンセルボタン押下処理"
    ''' <summary>
    ''' キャンセルボタン押下処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub
#End Region

End Class
