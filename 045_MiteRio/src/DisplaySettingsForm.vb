''' <summary>
''' 売上一覧編集－伝票設定：表示する列とEnterで飛ばす列（g_Settei）をチェックボックスで設定する
''' </summary>
Public Class DisplaySettingsForm
    Inherits Form

#Region "定数"
    Private Const C_GAMEN_NAME As String = "売上一覧編集－伝票設定"
    '表示項目名（enmSettei_Hyoji の順）
    Private ReadOnly m_strHyojiTitle() As String = {"現場CD", "現場名", "現場名2", "品名CD", "規格", "締日"}
    'スキップ項目名（enmSettei_Skip の順）
    Private ReadOnly m_strSkipTitle() As String = {"現場CD", "現場名", "現場名2", "品名", "種別", "売上日", "請求締日", "請求期間", "休止",
                                                   "日数", "単価", "金額", "基本料単価", "基本料金額", "補償料単価", "補償料金額", "備考", "補償料請求期間"}
#End Region

#Region "コントロール"
    ''' <summary>
    ''' Each list holds one checkbox per g_Settei entry, in order, so btnOk can write the values
    ''' back by index.
    ''' </summary>
    Friend chkHyoji As New List(Of CheckBox)
    Friend chkSkip As New List(Of CheckBox)
    Friend WithEvents btnOk As New Button With {.Text = "OK"}
    Friend WithEvents btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}
#End Region

#Region "New"
    Public Sub New()
        ' WrapContents starts a new column when the boxes run past the panel's height.
        Dim flpMain As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = True, .Padding = New Padding(8)}
        ' With right-to-left flow, the first button added, Cancel, sits at the right edge, and OK
        ' sits to its left.
        Dim flpBtn As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}

        Me.Text = C_GAMEN_NAME
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(380, 460)
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel

        flpMain.Controls.Add(New Label With {.Text = "【表示する列】", .AutoSize = True})
        ' Titles are read by the same index as the name list, so m_strHyojiTitle, with 6 entries,
        ' and m_strSkipTitle, with 18, must cover every name in g_Settei.
        For intIdx As Integer = 0 To g_Settei.Hyoji_ItemName.Count - 1
            chkHyoji.Add(New CheckBox With {.Text = m_strHyojiTitle(intIdx), .Checked = g_Settei.Hyoji_ItemValue(intIdx), .AutoSize = True})
        Next
        flpMain.Controls.AddRange(chkHyoji.ToArray)
        flpMain.Controls.Add(New Label With {.Text = "【Enterで飛ばす列】", .AutoSize = True})
        For intIdx As Integer = 0 To g_Settei.Skip_ItemName.Count - 1
            chkSkip.Add(New CheckBox With {.Text = m_strSkipTitle(intIdx), .Checked = g_Settei.Skip_ItemValue(intIdx), .AutoSize = True})
        Next
        flpMain.Controls.AddRange(chkSkip.ToArray)
        flpBtn.Controls.Add(btnCancel)
        flpBtn.Controls.Add(btnOk)
        ' The bottom panel is added last and docked first, so the fill panel takes only the space
        ' above the buttons.
        Me.Controls.Add(flpMain)
        Me.Controls.Add(flpBtn)
    End Sub
#End Region

#Region "イベント"
    ''' <summary>OK：チェックの状態を g_Settei に戻す（反映・保存は呼び出し元）</summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' g_Settei changes only here. Cancel closes through its DialogResult and leaves all values
        ' as they were.
        For intIdx As Integer = 0 To chkHyoji.Count - 1
            g_Settei.Hyoji_ItemValue(intIdx) = chkHyoji(intIdx).Checked
        Next
        For intIdx As Integer = 0 To chkSkip.Count - 1
            g_Settei.Skip_ItemValue(intIdx) = chkSkip(intIdx).Checked
        Next
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
#End Region

End Class
