' Handles two menu clicks and disposal for this menu form: the FAQ item reads a version number and
' user ID from stored settings, builds the FAQ URL from them and opens it in the default browser,
' and the company-processing menu switches three items on only for operator code "9999".
Partial Public Class frmSysMenu
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。

    Private Sub ToolStripMenuItem_FAQ_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_FAQ.Click
        ' strMsg receives messages from both lookups or the exception text, and Finally shows any
        ' non-empty value.
        Dim strMsg As String = ""

        Try
            'FAQコード取得
            FK01.FK01_GetUnyoInfoOne("", "", "FAQ_VerNo", gstrFAQ_VerNo, strMsg, "", "", "")

            'FAQユーザーID取得
            FK01.FK01_GetUnyoInfoOne("", "", "FAQ_UserId", gstrFAQ_UserId, strMsg, "", "", "")

            'FAQのURL生成
            gstrFAQ_Url = GetFAQ_Url(gstrFAQ_VerNo, gstrFAQ_UserId)

            'FAQのURLをブラウザで開く
            Process.Start(gstrFAQ_Url)?.Dispose()

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this handler, so the message names this class and
            ' method.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub 処理会社CToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 処理会社CToolStripMenuItem.Click

        ' The items are set again on each click, so a change to gstrInpMan takes effect the next
        ' time the menu opens.
        If gstrInpMan = "9999" Then

            menuItemInsKaisya.Enabled = True
            menuItemDelKaisya.Enabled = True
            menuItemDelDenData.Enabled = True
        Else
            menuItemInsKaisya.Enabled = False
            menuItemDelKaisya.Enabled = False
            menuItemDelDenData.Enabled = False
        End If

    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on explicit disposal, not during finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
