' Handles the output-item settings of the repair detail form. Range boxes are kept in order after
' each edit. The user can pick, reorder, add and delete columns of the output grid: each cell's
' Tag holds an item ID and its Text holds the item name, and every layout change clears the saved
' width entry for the current condition set. It also opens the design workbook, switches condition
' sets through a dialog, and turns on drop for eligible text boxes. Most handlers catch an
' exception, add the reflected type and method name to the message, and show it from Finally, so
' errors reach the user as a dialog instead of propagating.
Partial Public Class RepairDetailForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Values run 0 to 4 in declaration order, following the tab order given in the inline
    ''' comments.
    ''' </summary>
    Private Enum enmTab
        General '全般
        Koumoku '項目
        Kihon '基本
        Sonota 'その他
        Insatu '印刷
    End Enum

    ''' <summary>
    ''' Once the from-number is validated, a to-number that sorts before it as text is overwritten
    ''' with the from-number, so the pair never shows an inverted range.
    ''' </summary>
    Private Sub txtJyuNoFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUriDenNoFr.Validated
        If txtUriDenNoTo.Text < txtUriDenNoFr.Text Then
            txtUriDenNoTo.Text = txtUriDenNoFr.Text
        End If
    End Sub

    ''' <summary>
    ''' Shared by two date pairs; the sender decides whether the slip-date pair or the change-date
    ''' pair is checked.
    ''' </summary>
    Private Sub txtNoukiYmdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtChgYmdFr.Validated, txtDenYmdFr.Validated
        Dim ymdFr As Ctl_GcColorDate
        Dim ymdTo As Ctl_GcColorDate
        If sender Is txtDenYmdFr Then
            ymdFr = txtDenYmdFr
            ymdTo = txtDenYmdTo
        Else
            ymdFr = txtChgYmdFr
            ymdTo = txtChgYmdTo
        End If

        ' Both sides are trimmed and compared as strings, so a blank to-date (which trims to "")
        ' sorts before any entered from-date and gets filled with it.
        If Trim(ymdTo.Text) < Trim(ymdFr.Text) Then
            ymdTo.Text = ymdFr.Text
        End If
    End Sub

    ''' <summary>
    ''' Nothing happens while the to-amount is blank. Clearing the from-amount also clears the
    ''' to-amount. Otherwise the numeric values are compared, e.g. from 500 and to 300 makes the
    ''' to-amount 500.
    ''' </summary>
    Private Sub txtKinFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKinFr.Validated
        Dim kinFr As Ctl_GcColorNum = txtKinFr
        Dim kinTo As Ctl_GcColorNum = txtKinTo

        If kinTo.Text <> "" Then
            If kinFr.Text = "" Then
                kinTo.Text = kinFr.Text
            Else
                ' Value.Value is only read here, after both texts were found non-blank.
                If kinTo.Value.Value < kinFr.Value.Value Then
                    kinTo.Text = kinFr.Text
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The picker is modal and is disposed by Using. On OK the chosen ID goes into the active
    ''' cell's Tag, and the cell shows the name only when the ID is non-empty.
    ''' </summary>
    Private Sub btnSelectOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectOutput.Click
        Using frmKoumokuSelect As New ItemPickerForm
        If frmKoumokuSelect.ShowDialog() = DialogResult.OK Then
            With spdOutputItem.ActiveSheet
                .ActiveCell.Tag = frmKoumokuSelect.m_koumokuID
                If frmKoumokuSelect.m_koumokuID <> "" Then
                    .ActiveCell.Text = frmKoumokuSelect.m_koumokuNm
                Else
                    .ActiveCell.Text = ""
                End If

                ' The column is resized to fit the new name, then the saved width entry is cleared
                ' because the layout has changed.
                .Columns(.ActiveColumnIndex).Width =
                            .Columns(.ActiveColumnIndex).GetPreferredWidth
                ClearIniWidth()
            End With
        End If
        End Using

    End Sub

    ''' <summary>
    ''' Swaps the active column with its left neighbour and moves the selection with it. Column 0
    ''' returns early, and Finally still runs but shows nothing because strErrinf is empty.
    ''' </summary>
    Private Sub btnMoveLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveLeft.Click
        Dim strErrinf As String = ""

        Try

            With spdOutputItem.ActiveSheet
                Dim intColActive As Integer = .ActiveColumnIndex
                If intColActive = 0 Then
                    Exit Sub
                End If
                .MoveColumn(intColActive, intColActive - 1, True)
                ' Keeping the active cell on the moved column lets repeated clicks keep shifting
                ' the same item.
                .SetActiveCell(.ActiveRowIndex, intColActive - 1)
                ClearIniWidth()
            End With
        Catch ex As Exception
            ' Frame 0 of a StackTrace(0) is this method, so the message names this handler and its
            ' type.
            Dim st As New StackTrace(0)
            strErrinf =
                   ex.Message & vbCrLf & vbCrLf &
                            st.GetFrame(0).GetMethod.ReflectedType.ToString _
                            & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrinf <> "" Then
                MessageBox.Show(strErrinf, "修理明細表",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the left move; the last column (index ColumnCount - 1) has no right neighbour and
    ''' returns early.
    ''' </summary>
    Private Sub btnMoveRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveRight.Click
        Dim strErrinf As String = ""

        Try
            With spdOutputItem.ActiveSheet
                Dim intColActive As Integer = .ActiveColumnIndex
                If intColActive = .ColumnCount - 1 Then
                    Exit Sub
                End If
                .MoveColumn(intColActive, intColActive + 1, True)
                .SetActiveCell(.ActiveRowIndex, intColActive + 1)
                ClearIniWidth()
            End With
        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrinf =
                   ex.Message & vbCrLf & vbCrLf &
                            st.GetFrame(0).GetMethod.ReflectedType.ToString _
                            & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrinf <> "" Then
                MessageBox.Show(strErrinf, "修理明細表",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one blank column just right of the active one, e.g. active index 2 puts the new
    ''' column at 3.
    ''' </summary>
    Private Sub btnAddColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddColumn.Click
        Dim strErrinf As String = ""

        Try
            With spdOutputItem.ActiveSheet
                Dim intColIns As Integer = .ActiveColumnIndex + 1
                ' Skips the insert when no column is active, i.e. when the index lies outside
                ' 0..ColumnCount-1.
                If .ActiveColumnIndex >= 0 And .ActiveColumnIndex <= .ColumnCount - 1 Then
                    .AddColumns(intColIns, 1)
                    Dim intI As Integer
                    For intI = 0 To .RowCount - 1
                        ' Text and Tag are both blanked so the new column carries no item ID until
                        ' one is picked.
                        .Cells(intI, intColIns).Text = ""
                        .Cells(intI, intColIns).Tag = ""
                    Next

                    ' The delete button is enabled only while more than two columns exist, e.g.
                    ' after going from 2 to 3 columns it becomes enabled.
                    If .ColumnCount <= 2 Then
                        btnDelColumn.Enabled = False
                    Else
                        btnDelColumn.Enabled = True
                    End If
                End If
                ClearIniWidth()
            End With
        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrinf =
                   ex.Message & vbCrLf & vbCrLf &
                            st.GetFrame(0).GetMethod.ReflectedType.ToString _
                            & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrinf <> "" Then
                MessageBox.Show(strErrinf, "修理明細表",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' After a Yes confirmation, removes the active column and reapplies the two-column rule, so
    ''' deleting from 3 columns to 2 disables this button.
    ''' </summary>
    Private Sub btnDelColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelColumn.Click
        Dim strErrinf As String = ""

        Try
            If MessageBox.Show("選択中の列を削除してもよろしいですか", "修理明細表",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                With spdOutputItem.ActiveSheet
                    If .ActiveColumnIndex >= 0 Then
                        .RemoveColumns(.ActiveColumnIndex, 1)
                    End If

                    If .ColumnCount <= 2 Then
                        btnDelColumn.Enabled = False
                    Else
                        btnDelColumn.Enabled = True
                    End If

                    ClearIniWidth()
                End With
            End If
        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrinf =
                   ex.Message & vbCrLf & vbCrLf &
                            st.GetFrame(0).GetMethod.ReflectedType.ToString _
                            & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrinf <> "" Then
                MessageBox.Show(strErrinf, "修理明細表",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A double-click on a data cell, not on a header, acts like the select button. Nothing is
    ''' passed because that handler never reads sender or e.
    ''' </summary>
    Private Sub spdOutputItem_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdOutputItem.CellDoubleClick
        If e.ColumnHeader = False And e.RowHeader = False Then
            btnSelectOutput_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The context-menu items reuse the button handlers, so the menu and the buttons behave the
    ''' same.
    ''' </summary>
    Private Sub menuItemChange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuItemChange.Click
        btnSelectOutput_Click(Nothing, Nothing)
    End Sub

    Private Sub menuItemToLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuItemToLeft.Click
        btnMoveLeft_Click(Nothing, Nothing)
    End Sub

    Private Sub menuItemToRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuItemToRight.Click
        btnMoveRight_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Writes Nothing to the INI key "修理明細表_" plus the current condition name plus "_幅" in the
    ''' program's INI file, so each condition set has its own width entry.
    ''' </summary>
    Private Sub ClearIniWidth()
        Dim strErrinf As String = ""

        Try
            Call IniFile.Com05_IniSet(gstrMyPgIniFullPath, "修理明細表_" & m_Joken.JokenNm & "_幅", Nothing, "")
        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrinf =
                   ex.Message & vbCrLf & vbCrLf &
                            st.GetFrame(0).GetMethod.ReflectedType.ToString _
                            & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrinf <> "" Then
                MessageBox.Show(strErrinf, "修理明細表",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the template workbook from the Excel folder with its associated application, but only
    ''' when the design sheet name box is non-blank.
    ''' </summary>
    Private Sub btnShowDesignXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDesignXls.Click
        Dim strErrinf As String = ""

        Try
            If Trim(txtDesignSheetNm.Text) <> "" Then
                ' Process.Start can return Nothing when no new process is started, hence the ?.
                ' before Dispose. Disposing the Process object only releases the handle and leaves
                ' the application open.
                System.Diagnostics.Process.Start(gstrXlsDirNm & "\" & m_ExcelTemplateNm)?.Dispose()
            End If
        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrinf =
                   ex.Message & vbCrLf & vbCrLf &
                            st.GetFrame(0).GetMethod.ReflectedType.ToString _
                            & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrinf <> "" Then
                MessageBox.Show(strErrinf, "修理明細表",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Cancels the combo's own list and shows a selection dialog instead, passing the current name
    ''' and the default conditions. The dialog is disposed in Finally on every path.
    ''' </summary>
    Private Sub cboJoken_DropDownOpening(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles cboJoken.DropDownOpening
        Dim strErrinf As String = ""
        Dim frmJoken As FRM_FK12_002 = Nothing

        Try
            e.Cancel = True

            frmJoken = New FRM_FK12_002(cboJoken.Text, m_defaultJoken)
            If frmJoken.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                JokenSelectChanged(frmJoken.m_SelectedNm)
            End If
        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrinf =
                   ex.Message & vbCrLf & vbCrLf &
                            st.GetFrame(0).GetMethod.ReflectedType.ToString _
                            & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If frmJoken IsNot Nothing Then
                frmJoken.Dispose()
                frmJoken = Nothing
            End If
            If strErrinf <> "" Then
                MessageBox.Show(strErrinf, "修理明細表",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the combo with the chosen name as its single item and selects it. It then loads
    ''' either the default or the user condition, sets the save buttons, and fills the detail items.
    ''' </summary>
    Private Sub JokenSelectChanged(PI_JokenNm As String)
        Dim strErrinf As String = ""

        Try
            cboJoken.Items.Clear()
            cboJoken.AddList(PI_JokenNm, "")
            cboJoken.SelectedIndex = 0

            If FK12_Joken.CheckIsDefaultJoken(cboJoken.SelectedItem.Text, m_defaultJoken) Then '選択された条件が初期
                ' A negative result stops here; Exit Sub still runs Finally, so any text left in
                ' strErrinf is shown.
                If RepairReportModule.SetDefaultJoken(cboJoken.SelectedItem.Text, strErrinf) < 0 Then
                    Exit Sub
                End If
                ' A default set cannot be overwritten or deleted, only saved under a new name.
                btnHozonUwagaki.Enabled = False
                btnHozonNamae.Enabled = True '保存名前を変更可能
                btnHozonSakujo.Enabled = False
            Else '選択された条件がデフォルト以外
                ' If the user condition fails to load, the method calls itself with the first
                ' default name. Because the default branch never recurses, the fallback happens at
                ' most once.
                If RepairReportModule.SetUserJoken(cboJoken.SelectedItem.Text, strErrinf) < 0 Then
                    JokenSelectChanged(m_defaultJoken(0))
                    Exit Sub
                End If
                btnHozonUwagaki.Enabled = True
                btnHozonNamae.Enabled = True
                btnHozonSakujo.Enabled = True
            End If

            ''項目情報をセット
            GetSyosaiJoken(strErrinf)
        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrinf =
                   ex.Message & vbCrLf & vbCrLf &
                            st.GetFrame(0).GetMethod.ReflectedType.ToString _
                            & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrinf <> "" Then
                MessageBox.Show(strErrinf, "修理明細表",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Walks the direct children of each container passed in. A text box whose first side button is
    ''' shown gets drop enabled on its drop-down. Only Panel and GroupBox children are searched
    ''' recursively, so controls inside other container types are not reached.
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)
        Dim intLen As Integer
        Dim CtrlOne As Control

        For intLen = 0 To PI_Container.Length - 1
            For Each CtrlOne In PI_Container(intLen).Controls
                ' Select Case True runs the first Case whose type test is true, so each control is
                ' handled by at most one branch.
                Select Case True
                    Case TypeOf CtrlOne Is Ctl_GcColorText
                        With CType(CtrlOne, Ctl_GcColorText)
                            If .SideButtons.Count > 0 Then
                                If .SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                                    .DropDown.AllowDrop = True
                                End If
                            End If
                        End With
                    Case TypeOf CtrlOne Is Panel,
                         TypeOf CtrlOne Is GroupBox
                        If CtrlOne.HasChildren = True Then
                            Call InitChildCtrlAllowDrop(CtrlOne)
                        End If
                End Select
            Next
        Next
    End Sub

    Private Sub txtKinZeinukiFr_ValueChanged(sender As Object, e As EventArgs)

    End Sub

End Class
