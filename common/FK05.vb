'------------------------------------------------------------------------------------------------------------
' FK05 : 参照画面 (一覧から1行を選ぶダイアログ)
'
'   列の見出し・配置・幅・表示 (gtypFK05ColStyles) と行 (gtypFK05Data の Fld_0～Fld_8) を渡して
'   ShowSansyo で表示する。ダブルクリック・Enter・[選択] で選んだ行の位置を返す。
'------------------------------------------------------------------------------------------------------------
Public Module FK05

#Region "構造体"
    ''' <summary>列の設定</summary>
    Public Structure gtypFK05Col
        ''' <summary>
        ''' Shown as the header text of the grid column at the same position, so Col_0 becomes the
        ''' first column.
        ''' </summary>
        Dim Title As String
        ''' <summary>
        ''' Only Right and Center change the cell alignment in ShowSansyo. Any other value keeps the
        ''' grid's default alignment, even though the dialog draws a DataGridView and not a Spread
        ''' sheet.
        ''' </summary>
        Dim HAlign As FarPoint.Win.Spread.CellHorizontalAlignment
        ''' <summary>
        ''' A column is shown only when Visible is True and Width is above zero. Width is applied
        ''' only to shown columns, so Visible True with Width 0 still hides the column.
        ''' </summary>
        Dim Width As Integer
        Dim Visible As Boolean
    End Structure

    ''' <summary>全列の設定</summary>
    Public Structure gtypFK05ColStyles
        ''' <summary>
        ''' Columns at positions below this count are frozen. For example, 2 freezes Col_0 and
        ''' Col_1, 0 freezes none, and 9 or more freezes all nine.
        ''' </summary>
        Dim FrozenColCnt As Integer
        ''' <summary>
        ''' Always nine columns. Cols turns them into an array in this order, and the same position
        ''' selects the matching Fld_n of every row.
        ''' </summary>
        Dim Col_0, Col_1, Col_2, Col_3, Col_4, Col_5, Col_6, Col_7, Col_8 As gtypFK05Col

        ''' <summary>
        ''' A new gtypFK05Col has Width 0 and Visible False, so after Initialize every column stays
        ''' hidden until the caller sets both.
        ''' </summary>
        Public Sub Initialize()
            FrozenColCnt = 0
            Col_0 = New gtypFK05Col : Col_1 = New gtypFK05Col : Col_2 = New gtypFK05Col
            Col_3 = New gtypFK05Col : Col_4 = New gtypFK05Col : Col_5 = New gtypFK05Col
            Col_6 = New gtypFK05Col : Col_7 = New gtypFK05Col : Col_8 = New gtypFK05Col
        End Sub

        ''' <summary>
        ''' The structures are copied into the array, so changing an element of the result does not
        ''' change these fields.
        ''' </summary>
        Friend Function Cols() As gtypFK05Col()
            Return New gtypFK05Col() {Col_0, Col_1, Col_2, Col_3, Col_4, Col_5, Col_6, Col_7, Col_8}
        End Function
    End Structure

    ''' <summary>1行の値</summary>
    Public Structure gtypFK05Data
        ''' <summary>
        ''' Each row always supplies nine cells, one per column, in the order given by Flds.
        ''' </summary>
        Dim Fld_0, Fld_1, Fld_2, Fld_3, Fld_4, Fld_5, Fld_6, Fld_7, Fld_8 As String

        Public Sub Initialize()
            Fld_0 = "" : Fld_1 = "" : Fld_2 = "" : Fld_3 = "" : Fld_4 = ""
            Fld_5 = "" : Fld_6 = "" : Fld_7 = "" : Fld_8 = ""
        End Sub

        Friend Function Flds() As String()
            Return New String() {Fld_0, Fld_1, Fld_2, Fld_3, Fld_4, Fld_5, Fld_6, Fld_7, Fld_8}
        End Function
    End Structure
#End Region

#Region "表示"
    ''' <summary>
    ''' 参照画面を表示する
    ''' </summary>
    ''' <param name="PI_Owner">親画面</param>
    ''' <param name="PI_Title">画面タイトル</param>
    ''' <param name="PI_ColStyles">列の設定 (幅0・非表示の列は見せない)</param>
    ''' <param name="PI_Data">行</param>
    ''' <param name="PO_SelIdx">選んだ行の位置</param>
    ''' <returns>0:選んだ、-1:キャンセル</returns>
    Public Function ShowSansyo(ByRef PI_Owner As Form, ByVal PI_Title As String, ByVal PI_ColStyles As gtypFK05ColStyles,
                               ByVal PI_Data As List(Of gtypFK05Data), ByRef PO_SelIdx As Integer) As Integer
        ' Taken once so that the loop index is both the grid column index and the Fld index.
        Dim typCol() As gtypFK05Col = PI_ColStyles.Cols

        ' Set before the form is built, so a cancelled or empty exit leaves -1 for the caller.
        PO_SelIdx = -1
        ' The form, grid and buttons are disposed when the block ends, on both the -1 and the 0
        ' path.
        Using frm As New Form, grd As New DataGridView, btnOk As New Button, btnCancel As New Button
            frm.Text = PI_Title & " 参照"
            frm.ClientSize = New Size(640, 400)
            frm.StartPosition = FormStartPosition.CenterParent
            frm.MinimizeBox = False
            ' Enter and Escape on the form map to the two buttons. Their DialogResult closes the
            ' modal form with OK or Cancel.
            frm.AcceptButton = btnOk
            frm.CancelButton = btnCancel
            btnOk.Text = "選択" : btnOk.DialogResult = DialogResult.OK
            btnCancel.Text = "キャンセル" : btnCancel.DialogResult = DialogResult.Cancel
            btnOk.SetBounds(472, 366, 75, 26) : btnCancel.SetBounds(553, 366, 75, 26)
            btnOk.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            btnCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

            grd.SetBounds(8, 8, 624, 350)
            grd.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            ' Read-only, with no new-row line and a single full-row selection, so CurrentRow is a
            ' data row the user picked.
            grd.ReadOnly = True
            grd.AllowUserToAddRows = False
            grd.AllowUserToDeleteRows = False
            grd.RowHeadersVisible = False
            grd.MultiSelect = False
            grd.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            For i As Integer = 0 To typCol.Length - 1
                Dim col As New DataGridViewTextBoxColumn
                col.HeaderText = typCol(i).Title
                col.Visible = typCol(i).Visible AndAlso typCol(i).Width > 0
                If col.Visible Then col.Width = typCol(i).Width
                col.Frozen = (i < PI_ColStyles.FrozenColCnt)
                ' Sorting is off so the grid row order stays the order of PI_Data. This is what
                ' makes CurrentRow.Index usable as a position in that list.
                col.SortMode = DataGridViewColumnSortMode.NotSortable
                Select Case typCol(i).HAlign
                    Case FarPoint.Win.Spread.CellHorizontalAlignment.Right
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Case FarPoint.Win.Spread.CellHorizontalAlignment.Center
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End Select
                grd.Columns.Add(col)
            Next
            ' A Nothing list is treated as empty. The dialog then opens with no rows and returns
            ' -1 even on OK.
            For Each typData As gtypFK05Data In If(PI_Data, New List(Of gtypFK05Data))
                grd.Rows.Add(typData.Flds)
            Next
            ' Header double-clicks report RowIndex -1 and are ignored. A double-click on a row
            ' sets DialogResult, which closes the modal form as OK with that row current.
            AddHandler grd.CellDoubleClick, Sub(sender, e) If e.RowIndex >= 0 Then frm.DialogResult = DialogResult.OK
            frm.Controls.AddRange(New Control() {grd, btnOk, btnCancel})

            ' Returns -1 for Cancel, for closing the window, and for OK with no current row.
            If frm.ShowDialog(PI_Owner) <> DialogResult.OK OrElse grd.CurrentRow Is Nothing Then Return -1
            PO_SelIdx = grd.CurrentRow.Index
        End Using
        Return 0
    End Function
#End Region

End Module
