''' <summary>
''' 商品台帳　詳細設定 (入出庫表示・除外条件・品区分)。OK で検索条件 m_Joken に設定する。
''' </summary>
Public Class FRM_LZ12_002

#Region "コントロール イベント"
    ''' <summary>
    ''' Fills the controls from the shared m_Joken, so the dialog opens showing the current search
    ''' conditions. Nothing is written back to m_Joken until OK is pressed.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)   'キーデバイス設定

        '現在の検索条件を表示
        chkNskData.Checked = m_Joken.NskData
        chkJogaiHassei0.Checked = m_Joken.Jogai_Hassei0
        chkJogaiEndZan0.Checked = m_Joken.Jogai_EndZan0
        chkJogaiAll0.Checked = m_Joken.Jogai_All0
        txtHinKbn1.Text = m_Joken.HinKbn1
        txtHinKbn2.Text = m_Joken.HinKbn2
        txtHinKbn3.Text = m_Joken.HinKbn3
        txtHinKbn4.Text = m_Joken.HinKbn4
        txtHinKbn5.Text = m_Joken.HinKbn5
    End Sub

    ''' <summary>
    ''' [Esc]キーでキャンセル、[F5]キーでOK
    ''' </summary>
    Private Sub FRM_LZ12_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Esc and F5 reuse the button handlers, passing Nothing for both arguments, which the
        ' handlers never read. Setting Handled stops the key from being processed further.
        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                Call btnCancel_Click(Nothing, Nothing)
            Case Keys.F5
                e.Handled = True
                Call btnOk_Click(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' Copies every control back into the shared m_Joken. The HinKbn texts are trimmed, so
    ''' surrounding spaces are never stored.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        '検索条件に設定 (INIへは一覧画面の終了時に保存)
        m_Joken.NskData = chkNskData.Checked
        m_Joken.Jogai_Hassei0 = chkJogaiHassei0.Checked
        m_Joken.Jogai_EndZan0 = chkJogaiEndZan0.Checked
        m_Joken.Jogai_All0 = chkJogaiAll0.Checked
        m_Joken.HinKbn1 = Trim(txtHinKbn1.Text)
        m_Joken.HinKbn2 = Trim(txtHinKbn2.Text)
        m_Joken.HinKbn3 = Trim(txtHinKbn3.Text)
        m_Joken.HinKbn4 = Trim(txtHinKbn4.Text)
        m_Joken.HinKbn5 = Trim(txtHinKbn5.Text)

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        '設定せずに閉じる (DialogResult は Cancel)
        Me.DialogResult = DialogResult.Cancel
        ' m_Joken keeps its earlier values, because only btnOk_Click writes to it.
        Me.Close()
    End Sub
#End Region

End Class
