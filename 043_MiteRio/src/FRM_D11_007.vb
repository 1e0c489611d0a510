''' <summary>
''' 売上入力－税率別消費税：g_TotalByZeirit の税率ごとの消費税（一括税）を表示・訂正する
''' </summary>
Public Class FRM_D11_007
    Inherits Form

    Private Const C_GAMEN_NAME As String = "売上入力－税率別消費税"

    ''' <summary>
    ''' Adding and deleting rows are turned off, so row i stays tied to entry i of g_TotalByZeirit,
    ''' which btnOk writes back by index.
    ''' </summary>
    Friend dgvZei As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                                                      .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.CellSelect}
    Friend WithEvents btnOk As New Button With {.Text = "OK", .Dock = DockStyle.Right}
    Friend WithEvents btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right}

    ''' <param name="PI_TaxProcFl">税処理区分（画面名に表示）</param>
    Public Sub New(ByVal PI_TaxProcFl As FKDef.genmTaxProcFl)
        Dim pnlFoot As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}

        ' Only DenSoto adds a suffix to the window title.
        Me.Text = C_GAMEN_NAME & If(PI_TaxProcFl = FKDef.genmTaxProcFl.DenSoto, "（伝票毎外税）", "")
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(440, 220)
        Me.CancelButton = btnCancel

        With dgvZei
            .Columns.Add("KAZEI_RM", "課税区分")
            .Columns.Add("ZEIRIT", "税率(%)")
            .Columns.Add("ZEIOFF", "税抜金額")
            .Columns.Add("IKKATUZEI", "消費税")
            For Each col As DataGridViewColumn In .Columns
                ' Only the IKKATUZEI column can be edited. The other columns are shown for
                ' reference.
                col.ReadOnly = (col.Name <> "IKKATUZEI")
                col.SortMode = DataGridViewColumnSortMode.NotSortable
                ' Every column except KAZEI_RM is right-aligned.
                If col.Index > 0 Then col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Next
            .Columns("ZEIOFF").DefaultCellStyle.Format = "#,##0"
            .Columns("IKKATUZEI").DefaultCellStyle.Format = "#,##0"
            ' Rows are added in list order, which keeps each row index equal to its list index.
            For Each typTotal As FKDef.gtypTotalByZeirit In g_TotalByZeirit
                .Rows.Add(typTotal.KAZEI_RM, typTotal.ZEIRIT, typTotal.ZEIOFF, typTotal.IKKATUZEI)
            Next
        End With
        pnlFoot.Controls.Add(btnOk)
        pnlFoot.Controls.Add(btnCancel)
        Me.Controls.Add(dgvZei)
        Me.Controls.Add(pnlFoot)
    End Sub

#Region "イベント"
    ''' <summary>OK：訂正した消費税を g_TotalByZeirit に戻す</summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim decZei As Decimal
        ' EndEdit commits a cell that is still being typed in, so its value is read below.
        dgvZei.EndEdit()
        For intIdx As Integer = 0 To g_TotalByZeirit.Count - 1
            ' A cell that does not parse as a number, including an empty one, stops the loop with
            ' a message and leaves the dialog open. Entries for earlier rows have already been
            ' written back by then.
            If Not Decimal.TryParse(CStr(dgvZei.Rows(intIdx).Cells("IKKATUZEI").Value), decZei) Then
                MessageBox.Show("消費税には数値を入力して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' The entry is copied out, changed and stored back, so the new tax reaches the list
            ' whatever kind of type gtypTotalByZeirit is.
            Dim typTotal As FKDef.gtypTotalByZeirit = g_TotalByZeirit(intIdx)
            typTotal.IKKATUZEI = decZei
            g_TotalByZeirit(intIdx) = typTotal
        Next
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
#End Region

End Class
