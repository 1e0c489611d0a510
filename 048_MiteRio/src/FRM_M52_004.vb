''' <summary>
''' 商品登録　複写（新しい商品コードの入力）
''' 呼び出し側が txtNewHinCd に現在のコードを入れて開き、OK で入力されたコードを読む。
''' </summary>
Public Class FRM_M52_004
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtNewHinCd As Ctl_GcColorText
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Public Sub New()
        ' Input is capped at 20 characters and takes its Format and ImeMode from
        ' gusrEditerCharSet_MstCd, so the new code follows the same entry settings as that shared
        ' object.
        Me.txtNewHinCd = New Ctl_GcColorText With {.Name = "txtNewHinCd", .Location = New Point(110, 16), .Size = New Size(160, 22),
                                                   .MaxLength = 20, .Format = gusrEditerCharSet_MstCd.Format, .ImeMode = gusrEditerCharSet_MstCd.ImeMode}
        ' btnOK has no DialogResult, so pressing it or Enter (AcceptButton) closes the dialog only
        ' when btnOK_Click sets OK after its checks; Cancel and Esc close through btnCancel's
        ' DialogResult.
        Me.btnOK = New Button With {.Name = "btnOK", .Location = New Point(110, 52), .Size = New Size(75, 26), .Text = "OK"}
        Me.btnCancel = New Button With {.Name = "btnCancel", .Location = New Point(195, 52), .Size = New Size(75, 26), .Text = "キャンセル", .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange({New Label With {.Location = New Point(12, 19), .Size = New Size(95, 18), .Text = "複写先ｺｰﾄﾞ"},
                              Me.txtNewHinCd, Me.btnOK, Me.btnCancel})
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New Size(290, 92)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_M52_004"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "商品の複写"
    End Sub

    ''' <summary>複写先のコードが空でなく、まだ登録されていなければ OK で閉じる</summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim strErr As String = ""
        Dim lstHin As New List(Of CLS_M52_Hin.gtypHin)
        Try
            txtNewHinCd.Text = Trim(txtNewHinCd.Text)
            If txtNewHinCd.Text = "" Then
                strErr = "複写先の商品コードを入力して下さい。"
                Exit Try
            End If
            ' The shared m_clsHin condition is reset and overwritten here, so any search condition
            ' set earlier on that instance is lost. Cd1 and Cd2 are both the new code, and SiyoKbn
            ' is All, so a code of any usage status counts as taken.
            With m_clsHin.m_Joken
                .Initialize()
                .SiyoKbn = MstDef.defFindSiyoKbn.All
                .Cd1 = txtNewHinCd.Text
                .Cd2 = txtNewHinCd.Text
            End With
            ' Only a return of 15 closes the dialog with OK. A return of 0 sets the duplicate
            ' message. Any other value keeps the dialog open and shows whatever GetHin put in
            ' strErr.
            Select Case m_clsHin.GetHin(lstHin, strErr)
                Case 0
                    strErr = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。"
                Case 15
                    Me.DialogResult = DialogResult.OK
            End Select
        Finally
            ' This runs for an empty code, a duplicate or a GetHin error. DialogResult is not set
            ' on those paths, so the dialog stays open and focus goes back to the code box.
            If strErr <> "" Then
                MessageBox.Show(strErr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ActiveControl = txtNewHinCd
            End If
        End Try
    End Sub

End Class
