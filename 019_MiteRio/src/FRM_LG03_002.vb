''' <summary>
''' 貸出機材確認表　詳細設定（状態ごとの表示色）
''' OKで MDL_LG03_Main の表示色を書き換え、親画面が再検索する。キャンセルでは変更しない。
''' </summary>
Public Class FRM_LG03_002

#Region "メンバー変数"
    ''' <summary>状態名（画面の並び順）</summary>
    Private ReadOnly m_strStatus As String() = {C_STATUS_JYU_MITU, C_STATUS_JYU_YOYAKU, C_STATUS_JYU_ZAN, C_STATUS_JYU_SUMI,
                                                C_STATUS_JYU_KOKAN, C_STATUS_JYU_HENSUMI, "修理"}
    ''' <summary>状態ごとの色ボタン（m_strStatus と同じ並び）</summary>
    Private m_btnColor As New List(Of Button)
#End Region

#Region "コントロール イベント"
    ''' <summary>
    ''' Builds one label and one colour button per entry of m_strStatus. Each button starts with
    ''' that status's current module colour. clrNow must list the colours in the same order as
    ''' m_strStatus, and btnOk_Click relies on this order too.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Dim strErrmsg As String = ""

        Try
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)   'キーデバイス設定

            '現在の表示色で状態ごとの行を作成
            Dim clrNow As Color() = {m_colorMitumori, m_colorJyuYoyaku, m_colorJyuZan, m_colorJyuSumi, m_colorKokan, m_colorHenSumi, m_colorSyuri}
            ' Rows are 26 pixels apart. For example, i = 2 puts the label at y 74 and the button
            ' at y 72. The taller button sits 2 pixels higher so the two line up.
            For i As Integer = 0 To m_strStatus.Length - 1
                Dim lbl As New Label
                lbl.BackColor = Color.FromArgb(153, 221, 187)
                lbl.Location = New Point(23, 22 + i * 26)
                lbl.Size = New Size(150, 19)
                lbl.Text = m_strStatus(i)
                lbl.TextAlign = ContentAlignment.MiddleCenter
                Dim btn As New Button
                btn.BackColor = clrNow(i)
                btn.FlatStyle = FlatStyle.Flat
                btn.Location = New Point(173, 20 + i * 26)
                btn.Size = New Size(120, 23)
                ' Tab order follows the row order.
                btn.TabIndex = i
                AddHandler btn.Click, AddressOf btnColor_Click
                grpJoken1.Controls.Add(lbl)
                grpJoken1.Controls.Add(btn)
                m_btnColor.Add(btn)
            Next

            Me.ActiveControl = m_btnColor(0)
        Catch ex As Exception
            ' The trace is taken here, not from ex, so frame 0 names this constructor.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrmsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strErrmsg <> "" Then
                MessageBox.Show(strErrmsg, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells the caller that the dialog could not be built.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' [Esc]キーでキャンセル
    ''' [F5]キーでOK　
    ''' </summary>
    Private Sub FRM_LG03_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Keys are ignored while the form is disabled.
        If Me.Enabled Then
            Select Case e.KeyCode
                Case Keys.Escape
                    e.Handled = True
                    Call btnCancel_Click(Nothing, Nothing)

                Case Keys.F5
                    e.Handled = True
                    Call btnOk_Click(Nothing, Nothing)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' 色ボタン：色の選択ダイアログで色を選ぶ
    ''' </summary>
    Private Sub btnColor_Click(sender As Object, e As EventArgs)
        ' This handler is attached only to the generated colour buttons, so sender is one of them.
        Dim btn As Button = CType(sender, Button)
        Using dlgColor As New ColorDialog
            ' The picker opens on the button's current colour. Cancelling the picker leaves the
            ' button unchanged. Only the button changes here; the module colours change only on
            ' OK.
            dlgColor.Color = btn.BackColor
            If dlgColor.ShowDialog(Me) = DialogResult.OK Then
                btn.BackColor = dlgColor.Color
            End If
        End Using
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        '選択した色を再集計表示用に保持
        m_colorMitumori = m_btnColor(0).BackColor
        m_colorJyuYoyaku = m_btnColor(1).BackColor
        m_colorJyuZan = m_btnColor(2).BackColor
        m_colorJyuSumi = m_btnColor(3).BackColor
        m_colorKokan = m_btnColor(4).BackColor
        m_colorHenSumi = m_btnColor(5).BackColor
        m_colorSyuri = m_btnColor(6).BackColor

        'モーダルダイアログでOKで閉じる
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        '変更せずに閉じる
        Me.DialogResult = DialogResult.Cancel
        ' The colours picked on the buttons are discarded, and the module colours keep their
        ' earlier values.
        Me.Close()
    End Sub
#End Region

End Class
