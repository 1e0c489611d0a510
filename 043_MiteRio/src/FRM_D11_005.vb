''' <summary>
''' 売上入力－伝票設定：表示項目と機能項目（g_Settei）をチェックボックスで設定する
''' </summary>
Public Class FRM_D11_005
    Inherits Form

    Private Const C_GAMEN_NAME As String = "売上入力－伝票設定"
    '表示項目名（g_Settei.Hyoji_ItemName の順）
    Private ReadOnly m_strHyojiTitle() As String = {"集計単位", "御担当者", "件名", "得意先TNo", "摘要", "メモ",
                                                    "原価", "月極切替日・応当日", "基本料金額", "補償料", "距離(km)", "仕入先"}
    '機能項目名（g_Settei.Kinou_ItemName の順）
    Private ReadOnly m_strKinouTitle() As String = {"単価入力時に単価計算画面を表示する", "登録した伝票Noを表示する"}

    ''' <summary>
    ''' There is one checkbox per g_Settei entry, in the same order, and btnOk writes the values
    ''' back by that index.
    ''' </summary>
    Friend chkHyoji As New List(Of CheckBox)
    Friend chkKinou As New List(Of CheckBox)
    Friend WithEvents btnOk As New Button With {.Text = "OK"}
    Friend WithEvents btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        ' AutoScroll lets the list scroll inside the fixed 320 by 480 client area.
        Dim flpMain As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .Padding = New Padding(8), .AutoScroll = True}

        Me.Text = C_GAMEN_NAME
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(320, 480)
        ' Enter confirms through btnOk, and Esc cancels through btnCancel.
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel

        flpMain.Controls.Add(New Label With {.Text = "【表示項目】", .AutoSize = True})
        ' The loop runs over g_Settei's name list but reads titles by the same index, so
        ' m_strHyojiTitle needs at least as many entries. After typSettei.Initialize, the Hyoji
        ' lists and this title array each hold 12 entries, and the Kinou lists and m_strKinouTitle
        ' each hold 2.
        For intIdx As Integer = 0 To g_Settei.Hyoji_ItemName.Count - 1
            ' Each box starts from the current setting.
            chkHyoji.Add(New CheckBox With {.Text = m_strHyojiTitle(intIdx), .Checked = g_Settei.Hyoji_ItemValue(intIdx), .AutoSize = True})
        Next
        flpMain.Controls.AddRange(chkHyoji.ToArray)
        flpMain.Controls.Add(New Label With {.Text = "【機能】", .AutoSize = True})
        For intIdx As Integer = 0 To g_Settei.Kinou_ItemName.Count - 1
            chkKinou.Add(New CheckBox With {.Text = m_strKinouTitle(intIdx), .Checked = g_Settei.Kinou_ItemValue(intIdx), .AutoSize = True})
        Next
        flpMain.Controls.AddRange(chkKinou.ToArray)
        flpMain.Controls.Add(btnOk)
        flpMain.Controls.Add(btnCancel)
        Me.Controls.Add(flpMain)
    End Sub

#Region "イベント"
    ''' <summary>OK：チェックの状態を g_Settei に戻す（保存は呼び出し元）</summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' g_Settei changes only here. Cancel closes the dialog without touching it.
        For intIdx As Integer = 0 To chkHyoji.Count - 1
            g_Settei.Hyoji_ItemValue(intIdx) = chkHyoji(intIdx).Checked
        Next
        For intIdx As Integer = 0 To chkKinou.Count - 1
            g_Settei.Kinou_ItemValue(intIdx) = chkKinou(intIdx).Checked
        Next
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
#End Region

End Class
