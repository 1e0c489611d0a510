' Handles in-grid editing and order lookup for the product exchange screen. An editor control
' (m_curEditor) sits over the active ItemSpread cell at m_curRow/m_curCol: FncItiranKeyDown moves
' it between cells, and CellUpdateFromEditor writes its value back. Writing back marks the row
' changed, enables the F5 button, and re-derives the management-number and warehouse cells when
' the product code changes. The order-number box opens a lookup dialog on Space, F4, full-width
' space or a drop-down attempt, loads the chosen order into _orderHeader, then calls ShowData or
' ClearJyuData. Each method catches its own exceptions and shows any non-empty strErrMsg in a
' message box from its Finally block.
Partial Public Class ProductExchangeForm
    Inherits CommonBaseForm


    'データの参照開始行

    '受入データヘッダー部(明細の編集で保持している値)    

    'アクティブセル座標行,列

    'アクティブセルエディタコントロール

    ''' <summary>
    ''' セルの編集内容をセルにセット
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CellUpdateFromEditor()
        ' Error text shown by the Finally block when non-empty; it carries both exception details
        ' and the rule message for vehicle-type products.
        Dim strErrMsg As String = ""
        ' Set only when the cell really changes; it decides whether the row is flagged as changed
        ' and whether product-dependent cells are recalculated.
        Dim blnModify As Boolean = False
        Try
            ' With no editor open there is nothing to write back, so the whole method does
            ' nothing.
            If Not m_curEditor Is Nothing Then
                ' Moving focus to the dummy box and back raises the editor's leave and enter
                ' events, so its own leave-time handling runs before its Text is read.
                Me.ActiveControl = Me.txtItiranDummy
                Me.ActiveControl = m_curEditor
                Dim I_spdSheet As FarPoint.Win.Spread.SheetView
                I_spdSheet = Me.ItemSpread.ActiveSheet
                ' Branches on the editor's type; each branch leaves through Exit Try without
                ' flagging a change when the trimmed cell text already matches the editor.
                Select Case True
                    Case TypeOf m_curEditor Is Ctl_GcCdBox
                        ' Code-box editors: trimmed cell text and trimmed editor text are
                        ' compared, so surrounding spaces alone never count as a change.
                        If Microsoft.VisualBasic.Trim(I_spdSheet.Cells(m_curRow, m_curCol).Text) _
                            = Microsoft.VisualBasic.Trim(m_curEditor.Text) Then Exit Try
                        blnModify = True
                        '値設定
                        I_spdSheet.Cells(m_curRow, m_curCol).Text = Microsoft.VisualBasic.Trim(m_curEditor.Text)
                        '表示名設定
                        Select Case m_curCol
                            ' For the two warehouse code columns, the warehouse name goes into the
                            ' column just right of the code, taken from the lookup result held by
                            ' the code box.
                            Case enmCol.SoukoCd_MaeNyuko '運転_出荷倉庫名
                                I_spdSheet.Cells(m_curRow, m_curCol + 1).Text = DirectCast(m_curEditor, Ctl_GcCdBox).usrSouko.SOUKO_RM
                            Case enmCol.SoukoCd_AtoSyukko '戻り倉庫名
                                I_spdSheet.Cells(m_curRow, m_curCol + 1).Text = DirectCast(m_curEditor, Ctl_GcCdBox).usrSouko.SOUKO_RM
                        End Select
                    ' Combo-box editors: the management-number column is checked against the
                    ' combo's data table, and every other combo column stores a code/display pair.
                    Case TypeOf m_curEditor Is GrapeCity.Win.Editors.GcComboBox
                        Dim cboWk As GrapeCity.Win.Editors.GcComboBox = DirectCast(m_curEditor, GrapeCity.Win.Editors.GcComboBox)
                        Select Case m_curCol
                            ' No early Exit Try here; blnModify is set only when the cell text
                            ' actually changes.
                            Case enmCol.KanriNo_Ato
                                Dim rowTanpin As DataRow = Nothing

                                ' If the combo has no data source, rowTanpin stays Nothing and the
                                ' typed text is treated as not found.
                                If Me.cboItiranKanriNo.DataSource IsNot Nothing Then
                                    ' DataRowCollection.Find searches by the table's primary key,
                                    ' using the trimmed editor text as the key value.
                                    rowTanpin = DirectCast(Me.cboItiranKanriNo.DataSource, DataTable).Rows.Find(Trim(m_curEditor.Text))
                                End If

                                ' An unknown number clears the combo and the cell, but only if the
                                ' cell held something, so a blank cell left blank is not flagged
                                ' as modified.
                                If rowTanpin Is Nothing Then
                                    If I_spdSheet.Cells(m_curRow, m_curCol).Text <> "" Then
                                        Me.cboItiranKanriNo.Text = ""
                                        Me.cboItiranKanriNo.SelectedIndex = -1
                                        I_spdSheet.Cells(m_curRow, m_curCol).Text = ""
                                        blnModify = True
                                    End If
                                Else
                                    If I_spdSheet.Cells(m_curRow, m_curCol).Text <> Trim(m_curEditor.Text) Then
                                        I_spdSheet.Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                                        blnModify = True
                                    End If
                                End If

                            ' Other combo columns keep the code (the selected item's Tag) one
                            ' column to the left and the display text in the edited column.
                            Case Else
                                ' The comparison is against the stored code, not the display text:
                                ' if the left cell holds "01" and the chosen item's Tag is " 01 ",
                                ' both trim to "01" and nothing is written.
                                If I_spdSheet.Cells(m_curRow, m_curCol - 1).Text.Trim = CStr(cboWk.SelectedItem.Tag).Trim Then Exit Try
                                '値設定
                                blnModify = True
                                I_spdSheet.Cells(m_curRow, m_curCol).Text = Microsoft.VisualBasic.Trim(m_curEditor.Text)
                                I_spdSheet.Cells(m_curRow, m_curCol - 1).Text = CStr(cboWk.SelectedItem.Tag).Trim

                        End Select
                    ' Date editors: the value is read from txtItiranYmd, and the cell's slashes
                    ' are stripped before comparing, because the cell holds the formatted date
                    ' while the editor text has no slashes.
                    Case TypeOf m_curEditor Is GrapeCity.Win.Editors.GcDateTime
                        If Microsoft.VisualBasic.Trim(I_spdSheet.Cells(m_curRow, m_curCol).Text.Replace("/", "")) = Microsoft.VisualBasic.Trim(txtItiranYmd.Text) Then Exit Try
                        blnModify = True
                        ' A blank date clears the cell; any other value is formatted through
                        ' Com06_DayFmt before it is stored.
                        If Microsoft.VisualBasic.Trim(txtItiranYmd.Text) = "" Then
                            I_spdSheet.Cells(m_curRow, m_curCol).Text = ""
                        Else
                            I_spdSheet.Cells(m_curRow, m_curCol).Text = Com06_DayFmt(txtItiranYmd.Text)
                        End If
                    ' Any other editor type is written back as trimmed text.
                    Case Else
                        If Microsoft.VisualBasic.Trim(I_spdSheet.Cells(m_curRow, m_curCol).Text) = Microsoft.VisualBasic.Trim(m_curEditor.Text) Then Exit Try
                        blnModify = True
                        I_spdSheet.Cells(m_curRow, m_curCol).Text = Microsoft.VisualBasic.Trim(m_curEditor.Text)
                End Select
                '行に1レコード目をセット
                If blnModify Then
                    ' Flags the row as changed with "1" and colours its row header, so edited rows
                    ' stand out on screen.
                    I_spdSheet.Cells(m_curRow, enmCol.HenkoFlg).Value = "1"
                    I_spdSheet.RowHeader.Rows(m_curRow).BackColor = gcolorChangeRow
                    '他事業の明細の編集が許可されていないか他事業なし の時、
                    '同一事業なら「確定」ボタンを可能とする
                    If gstrInpYaku = genmYaku.OtherJigyoOK OrElse gstrInpJigyou.Trim = "" OrElse _orderHeader.JIGYOU_CD.Trim = "" OrElse gstrInpJigyou.Trim = _orderHeader.JIGYOU_CD.Trim Then
                        ' F5 is enabled when other-business editing is allowed, when either
                        ' business code is blank, or when the input business matches the order
                        ' header's business; otherwise its state is left unchanged.
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    End If

                    Select Case m_curCol
                        ' A changed product code re-derives the management-number and warehouse
                        ' cells for this row.
                        Case enmCol.HinCd_Ato
                            Dim strHinCd As String = Microsoft.VisualBasic.Trim(m_curEditor.Text)
                            Dim usrHinWk As FK02.gtypFK02_SearchCondHin = Nothing
                            '品名情報の検索
                            Call FK02.FK02_Search_Hin(strHinCd, False, usrHinWk, FK02.FK02Siyokbn.SiyoAll)

                            ' The checks read the global gusrFK02_Hin after the product search; a
                            ' vehicle-type product is rejected and the editor and cell are
                            ' cleared.
                            If gusrFK02_Hin.KIZAI_FL = SalesDefinitions.genmKizaiFl.Car Then
                                strErrMsg = "機材タイプが車両の交換入力はできません"
                                m_curEditor.Text = ""
                                I_spdSheet.Cells(m_curRow, m_curCol).Text = Microsoft.VisualBasic.Trim(m_curEditor.Text)
                                ' Exit Sub still runs the Finally block, so the rule message is
                                ' shown; the change flag and header colour set above remain on the
                                ' row.
                                Exit Sub
                            End If

                            ' Single-item products make the management-number cell editable and
                            ' prefill it with the number found by the single-item search, when
                            ' that number is non-blank.
                            If gusrFK02_Hin.TANPIN_FL Then
                                SpdComm.SetCellState(I_spdSheet, m_curRow, enmCol.KanriNo_Ato, SpdComm.genmCellState.Editable_NoSkip)
                                Call FK02.FK02_Search_Tanpin(Microsoft.VisualBasic.Trim(m_curEditor.Text), "", False)
                                '20170420　管理NO初期表示
                                If gusrFK02_Tanpin.KANRI_NO.Trim <> "" Then
                                    I_spdSheet.Cells(m_curRow, enmCol.KanriNo_Ato).Text = gusrFK02_Tanpin.KANRI_NO
                                End If
                            Else
                                ' Otherwise the management-number cell is locked, skipped by
                                ' navigation and cleared, so no stale number remains from a
                                ' previous product.
                                SpdComm.SetCellState(I_spdSheet, m_curRow, enmCol.KanriNo_Ato, SpdComm.genmCellState.UnEditable_Skip)
                                I_spdSheet.Cells(m_curRow, enmCol.KanriNo_Ato).Text = ""
                            End If

                            ' Stock-tracked products (ZAIKO_YOUHI = 1) make the after-issue
                            ' warehouse cell editable.
                            If gusrFK02_Hin.ZAIKO_YOUHI = 1 Then
                                SpdComm.SetCellState(I_spdSheet, m_curRow, enmCol.SoukoCd_AtoSyukko, SpdComm.genmCellState.Editable_NoSkip)
                                ' An empty warehouse cell is prefilled with the warehouse code and
                                ' name of the staff member in gstrInpMan; a warehouse already
                                ' entered is kept.
                                If I_spdSheet.Cells(m_curRow, enmCol.SoukoCd_AtoSyukko).Text = "" Then
                                    Call FK02.FK02_Search_Tanto(gstrInpMan, False, FK02.FK02Siyokbn.SiyoAll, "", "")
                                    I_spdSheet.Cells(m_curRow, enmCol.SoukoCd_AtoSyukko).Text = gusrFK02_Tanto.SOUKO_CD
                                    I_spdSheet.Cells(m_curRow, enmCol.SoukoRm_AtoSyukko).Text = gusrFK02_Tanto.SOUKO_RM
                                End If
                            Else
                                ' Products without stock tracking lock the warehouse cell and
                                ' clear both its code and name.
                                SpdComm.SetCellState(I_spdSheet, m_curRow, enmCol.SoukoCd_AtoSyukko, SpdComm.genmCellState.UnEditable_Skip)
                                I_spdSheet.Cells(m_curRow, enmCol.SoukoCd_AtoSyukko).Text = ""
                                I_spdSheet.Cells(m_curRow, enmCol.SoukoRm_AtoSyukko).Text = ""
                            End If
                    End Select
                End If
            End If

            ' Leaves normally so only the Finally block runs.
            Exit Try

        Catch ex As Exception
            ' Frame 0 of a stack trace built here is the current method, so the message names this
            ' class and method.
            Dim objST As New System.Diagnostics.StackTrace()
            Dim objSF As System.Diagnostics.StackFrame = objST.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objSF.GetMethod().ReflectedType.ToString & vbCrLf & objSF.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shared KeyDown handler for the in-grid editors (management-number combo, memo, code and date
    ''' boxes); all navigation happens in FncItiranKeyDown.
    ''' </summary>
    Private Sub txtJigyouCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboItiranKanriNo.KeyDown, txtItiranMemo.KeyDown, txtItiranCd.KeyDown, txtItiranYmd.KeyDown

        Call FncItiranKeyDown(sender, e)

    End Sub

    ''' <summary>
    ''' GotFocusイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtEditor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItiranYmd.GotFocus
        '日付の月部分を反転する()
        If TypeOf sender Is Ctl_GcColorDate Then
            With DirectCast(sender, Ctl_GcColorDate)
                If Not IsNothing(.Value) Then
                    ' Selects the two characters from index 4, which the comment above marks as
                    ' the month part of the date, so typing overwrites the month first; skipped
                    ' when the value is empty.
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' プロセスダイアログキープロセス
    ''' </summary>
    ''' <param name="keyData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Only editor controls whose names start with "txtItiran" or "cboItiran" (nine characters,
        ' as Mid checks) get the special Tab handling.
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then
            If keyData = Keys.Tab Then
                ' Tab moves focus to the next tab-stop control after ItemSpread, wrapping around,
                ' so Tab leaves the grid instead of cycling through the editors.
                Me.SelectNextControl(Me.ItemSpread, True, True, True, True)
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
        ' Reached only after handling Tab, so returning True stops further Tab processing.
        Return True
    End Function

    ''' <summary>
    '''  [機能　] 一覧部キー押下イベントの処理　それぞれの一覧の参照処理を行う
    '''         
    '''  [引数　] sender:           イベントソース
    '''           e:                キー押下イベント引数
    '''         
    '''  [戻り値] 　　　　　　            True: 処理成功（取消なし）       
    '''                                False: 処理失敗（取消）
    ''' [備考　]
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean

        Dim strErrMsg As String = ""
        Dim intSelRowIdx As Integer
        Dim intSelColIdx As Integer
        Dim intColSts As Integer

        Try
            ' While the editor's drop-down is open, keys belong to the drop-down, so no cell
            ' navigation happens.
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then
                Exit Try
            End If

            Select Case e.KeyCode
                ' Enter moves to the next cell and Ctrl+Enter or Shift+Enter to the previous one;
                ' the neighbour cell is chosen by SpdComm's search helpers from the current row
                ' and column.
                Case Keys.Enter
                    If e.Control OrElse e.Shift Then
                        e.Handled = True
                        ' Every move closes the current editor through HideEditor before
                        ' ShowEditor opens one at the target cell.
                        Call HideEditor(True)
                        Call SpdComm.SubSearchBackCell(Me.ItemSpread.ActiveSheet, m_curRow, m_curCol, intSelRowIdx, intSelColIdx)
                        Call ShowEditor(intSelRowIdx, intSelColIdx)
                    Else
                        e.Handled = True
                        Call HideEditor(True)
                        Call SpdComm.SubSearchNextCell(Me.ItemSpread.ActiveSheet, m_curRow, m_curCol, intSelRowIdx, intSelColIdx)
                        Call ShowEditor(intSelRowIdx, intSelColIdx)
                    End If

                ' Up with any modifier, or on row 0, is left unhandled so the control can use it.
                Case Keys.Up
                    If e.Control OrElse e.Alt OrElse e.Shift Then
                        Exit Try
                    End If

                    If m_curRow = 0 Then
                        Exit Try
                    End If

                    e.Handled = True
                    Call HideEditor(True)
                    intSelRowIdx = m_curRow - 1
                    intSelColIdx = m_curCol
                    Call ShowEditor(intSelRowIdx, intSelColIdx)

                Case Keys.Down
                    If e.Control OrElse e.Alt OrElse e.Shift Then
                        Exit Try
                    End If

                    ' Down stops at the last row, RowCount - 1.
                    If m_curRow = Me.ItemSpread.ActiveSheet.RowCount - 1 Then
                        Exit Try
                    End If

                    e.Handled = True
                    Call HideEditor(True)
                    intSelRowIdx = m_curRow + 1
                    intSelColIdx = m_curCol
                    Call ShowEditor(intSelRowIdx, intSelColIdx)

                ' Left leaves the cell only when a text or number editor has its caret at position
                ' 0 with no selection; otherwise the key moves the caret inside the text.
                Case Keys.Left
                    If e.Control OrElse e.Alt OrElse e.Shift Then
                        Exit Try
                    End If

                    If m_curCol = 0 Then
                        Exit Try
                    End If

                    If TypeOf (sender) Is GrapeCity.Win.Editors.GcTextBox Then
                        With DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)

                            If CInt(.SelectionStart) = 0 And CInt(.SelectionLength) = 0 Then

                            Else
                                Exit Try

                            End If
                        End With
                    ElseIf TypeOf (sender) Is GrapeCity.Win.Editors.GcNumber Then
                        With DirectCast(sender, GrapeCity.Win.Editors.GcNumber)

                            If CInt(.SelectionStart) = 0 And CInt(.SelectionLength) = 0 Then

                            Else
                                Exit Try

                            End If
                        End With

                    End If

                    e.Handled = True
                    Call HideEditor(True)
                    intSelRowIdx = m_curRow
                    intSelColIdx = m_curCol
                    ' Scans left for the nearest visible column; if none is found, intSelColIdx
                    ' stays at m_curCol and the editor reopens on the same cell.
                    For intColSts = m_curCol - 1 To 0 Step -1

                        If Me.ItemSpread.ActiveSheet.Columns(intColSts).Visible = True Then
                            intSelColIdx = intColSts

                            Exit For
                        End If
                    Next

                    Call ShowEditor(intSelRowIdx, intSelColIdx)

                ' Right mirrors Left: the caret must sit at the end of the text (SelectionStart =
                ' Text.Length) with nothing selected.
                Case Keys.Right
                    If e.Control OrElse e.Alt OrElse e.Shift Then
                        Exit Try
                    End If

                    If m_curCol = Me.ItemSpread.ActiveSheet.ColumnCount - 1 Then
                        Exit Try
                    End If

                    If TypeOf (sender) Is GrapeCity.Win.Editors.GcTextBox Then
                        With DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)

                            If CInt(.SelectionStart) = .Text.Length And CInt(.SelectionLength) = 0 Then

                            Else
                                Exit Try

                            End If

                        End With
                    ElseIf TypeOf (sender) Is GrapeCity.Win.Editors.GcNumber Then
                        With DirectCast(sender, GrapeCity.Win.Editors.GcNumber)

                            If CInt(.SelectionStart) = .Text.Length And CInt(.SelectionLength) = 0 Then

                            Else
                                Exit Try

                            End If

                        End With

                    End If

                    e.Handled = True
                    Call HideEditor(True)
                    intSelRowIdx = m_curRow
                    intSelColIdx = m_curCol

                    ' Scans right for the nearest visible column, falling back to the current
                    ' column when none is found.
                    For intColSts = m_curCol + 1 To Me.ItemSpread.ActiveSheet.Columns.Count - 1

                        If Me.ItemSpread.ActiveSheet.Columns(intColSts).Visible = True Then
                            intSelColIdx = intColSts

                            Exit For
                        End If
                    Next

                    Call ShowEditor(intSelRowIdx, intSelColIdx)

                ' Home jumps to column 0 under the same caret-at-start rule, without checking
                ' whether column 0 is visible.
                Case Keys.Home
                    If e.Control OrElse e.Alt OrElse e.Shift Then
                        Exit Try
                    End If

                    If m_curCol = 0 Then
                        Exit Try
                    End If

                    If TypeOf (sender) Is GrapeCity.Win.Editors.GcTextBox Then
                        With DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)

                            If CInt(.SelectionStart) = 0 And CInt(.SelectionLength) = 0 Then

                            Else
                                Exit Try

                            End If

                        End With
                    ElseIf TypeOf (sender) Is GrapeCity.Win.Editors.GcNumber Then
                        With DirectCast(sender, GrapeCity.Win.Editors.GcNumber)

                            If CInt(.SelectionStart) = 0 And CInt(.SelectionLength) = 0 Then

                            Else
                                Exit Try

                            End If

                        End With
                    End If


                    e.Handled = True
                    Call HideEditor(True)
                    intSelRowIdx = m_curRow
                    intSelColIdx = 0
                    Call ShowEditor(intSelRowIdx, intSelColIdx)

                ' End jumps to the last column under the caret-at-end rule, also without a
                ' visibility check.
                Case Keys.End
                    If e.Control OrElse e.Alt OrElse e.Shift Then
                        Exit Try
                    End If

                    If m_curCol = Me.ItemSpread.ActiveSheet.ColumnCount - 1 Then
                        Exit Try
                    End If

                    If TypeOf (sender) Is GrapeCity.Win.Editors.GcTextBox Then
                        With DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)

                            If CInt(.SelectionStart) = .Text.Length And CInt(.SelectionLength) = 0 Then

                            Else
                                Exit Try

                            End If

                        End With
                    ElseIf TypeOf (sender) Is GrapeCity.Win.Editors.GcNumber Then
                        With DirectCast(sender, GrapeCity.Win.Editors.GcNumber)

                            If CInt(.SelectionStart) = .Text.Length And CInt(.SelectionLength) = 0 Then

                            Else
                                Exit Try

                            End If

                        End With

                    End If

                    e.Handled = True
                    Call HideEditor(True)
                    intSelRowIdx = m_curRow
                    intSelColIdx = Me.ItemSpread.ActiveSheet.ColumnCount - 1
                    Call ShowEditor(intSelRowIdx, intSelColIdx)

            End Select

            Exit Try

        Catch ex As Exception
            Dim objST As New System.Diagnostics.StackTrace()
            Dim objSF As System.Diagnostics.StackFrame = objST.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objSF.GetMethod().ReflectedType.ToString & vbCrLf & objSF.GetMethod().Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try


        ' Returns whether the key was consumed; an exception after e.Handled was set still returns
        ' True.
        Return e.Handled

    End Function

    Private Sub NrmCtrl_DropDownOpening(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles OrderNoBox.DropDownOpening

        ' The drop-down never opens; the attempt is turned into an F4 key press, so it opens the
        ' order lookup dialog instead.
        e.Cancel = True

        'キーイベント設定
        Dim keye As New KeyEventArgs(Keys.F4)
        '入力補助表示
        If DirectCast(sender, Control).Name = Me.OrderNoBox.Name Then
            Call txtJyuNo_KeyDown(sender, keye)
        End If

    End Sub

    Private Sub txtNrmCtrl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles OrderNoBox.KeyPress
        ' A full-width space is mapped to a Space key press, so it opens the same lookup as the
        ' half-width Space key.
        If CStr(e.KeyChar) = "　" Then
            e.Handled = True

            Dim keyeventargs As New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Space)

            'スペースキーの場合は照会画面を表示する
            If DirectCast(sender, Control).Name = Me.OrderNoBox.Name Then
                Call txtJyuNo_KeyDown(sender, keyeventargs)
            End If

        End If
    End Sub


    Private Sub txtJyuNo_TextChanged(sender As Object, e As EventArgs) Handles OrderNoBox.TextChanged

        ' Editing the order number clears the line number, so the Enter check cannot match a stale
        ' line and skip the lookup.
        Me.lblJyuLineNo.Text = ""

    End Sub

    ''' <summary>
    ''' 受注No欄のキー押下処理(照会画面の表示、受注データの読込)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtJyuNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles OrderNoBox.KeyDown

        Dim strErrMsg As String = ""
        Dim intRtn As Integer
        Dim usrWk As FK03JyuMei2.gtypFK03JyuMei2 = Nothing
        Try

            Select Case e.KeyCode
                ' Space or F4 opens the order lookup dialog unless the box is read-only.
                Case Keys.Space, Keys.F4
                    If Me.OrderNoBox.ReadOnly Then
                        Exit Try
                    End If
                    e.Handled = True

                    '受入№検索
                    With Me.OrderNoBox
                        '入力があった場合、その入力値で検索を行う
                        If .Text.Trim = "" Then
                            ' With blank text the dialog opens unfiltered; with text, the last
                            ' argument is True and the typed value is passed as the search input.
                            intRtn = FK03JyuMei2.ShowSansyo(Me, 130, usrWk, "", .Text.Trim, False, False, False)
                        Else
                            intRtn = FK03JyuMei2.ShowSansyo(Me, 130, usrWk, "", .Text.Trim, False, False, True)
                        End If

                        ' Called with this form's handle right after the lookup dialog returns.
                        Call FK01_FncToTopGamen(Me.Handle, "")

                        ' A result of 0 means a line was selected; any other result is treated as
                        ' cancel and clears both the number and the line label.
                        If intRtn = 0 Then
                            ' The number is set before the line label because setting Text raises
                            ' TextChanged, which clears the label; the reverse order would lose
                            ' the line number.
                            .Text = usrWk.JYU_NO
                            Me.lblJyuLineNo.Text = usrWk.LINE_NO
                            ' Loads the selected order into _orderHeader; on failure the fields
                            ' are cleared and strErrMsg, if filled, is shown by Finally.
                            intRtn = OrderRecord.GetOneDenpyo(usrWk.JDATA_NO, _orderHeader, strErrMsg, False)
                            If intRtn = 0 Then
                                Call ShowData()
                            Else
                                Call ClearJyuData()
                            End If
                        Else
                            '取消の場合
                            .Text = ""
                            Me.lblJyuLineNo.Text = ""
                        End If
                    End With


                ' Enter reloads without a dialog when the box still shows the loaded order number
                ' and the label shows the loaded line.
                Case Keys.Enter

                    e.Handled = True
                    'TextフィールドのKeyDownイベントで対応する事
                    '受入Noが前回と同じ入力か？
                    If Me.OrderNoBox.Text.Trim <> "" AndAlso _
                       Me.OrderNoBox.Text.Trim = _orderHeader.JYU_NO.Trim AndAlso _
                       Me.lblJyuLineNo.Text.Trim <> "" AndAlso _
                       CInt(Me.lblJyuLineNo.Text) = _orderDetail.LINE_NO Then
                        ' AndAlso guarantees the label is non-blank before CInt converts it, and
                        ' the reload uses the current header's internal data number.
                        intRtn = OrderRecord.GetOneDenpyo(_orderHeader.JDATA_NO, _orderHeader, strErrMsg, False)
                        If intRtn = 0 Then
                            Call ShowData()
                        Else
                            Call ClearJyuData()
                        End If
                    Else

                        '入力があった場合、その入力値で検索を行う
                        If Me.OrderNoBox.Text.Trim = "" Then
                            ' Any other Enter input goes through the same lookup-and-load steps as
                            ' Space/F4, but the read-only check is not applied.
                            intRtn = FK03JyuMei2.ShowSansyo(Me, 130, usrWk, "", Me.OrderNoBox.Text.Trim, False, False, False)
                        Else
                            intRtn = FK03JyuMei2.ShowSansyo(Me, 130, usrWk, "", Me.OrderNoBox.Text.Trim, False, False, True)
                        End If

                        Call FK01_FncToTopGamen(Me.Handle, "")

                        If intRtn = 0 Then
                            Me.OrderNoBox.Text = usrWk.JYU_NO
                            Me.lblJyuLineNo.Text = usrWk.LINE_NO
                            intRtn = OrderRecord.GetOneDenpyo(usrWk.JDATA_NO, _orderHeader, strErrMsg, False)
                            If intRtn = 0 Then
                                Call ShowData()
                            Else
                                Call ClearJyuData()
                            End If
                        Else
                            '取消の場合
                            Me.OrderNoBox.Text = ""
                            Me.lblJyuLineNo.Text = ""
                        End If
                    End If
            End Select
            Exit Try
        Catch ex As Exception
            Dim objST As New System.Diagnostics.StackTrace()

            Dim objSF As System.Diagnostics.StackFrame = objST.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & objSF.GetMethod().ReflectedType.ToString & vbCrLf & objSF.GetMethod().Name

            Exit Try
        Finally
            If strErrMsg <> "" Then

                MessageBox.Show(strErrMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' 対象データをクリアする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearJyuData()
        Dim strErrMsg As String = ""
        Try

            ' Clears only the customer, site, date and product display fields; the grid and
            ' _orderHeader are left as they are.
            Me.txtTokskCd.Text = ""
            Me.txtTokskNm1.Text = ""
            Me.txtTokskNm2.Text = ""
            Me.txtGenbaCd.Text = ""
            Me.txtGenbaNm1.Text = ""
            Me.txtGenbaNm2.Text = ""
            Me.txtHaitYmd.Text = ""
            Me.txtStartYmd.Text = ""
            Me.txtHinNm.Text = ""
            Me.txtHinSyuRm.Text = ""

            Exit Try
        Catch ex As Exception
            Dim objST As New System.Diagnostics.StackTrace()

            Dim objSF As System.Diagnostics.StackFrame = objST.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & objSF.GetMethod().ReflectedType.ToString & vbCrLf & objSF.GetMethod().Name

        Finally
            If strErrMsg <> "" Then

                MessageBox.Show(strErrMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' 指定されたコンテナ内の全てのCtl_Gcのドロップ開始を許可する
    ''' </summary>
    ''' <param name="PI_Container">コンテナコントロール</param>
    ''' <remarks></remarks>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Windows.Forms.Control)

        'コンテナを順に処理
        For Rowcnt As Integer = 0 To PI_Container.Length - 1

            '順にコントロールを見る
            For Each conBCtrl As Windows.Forms.Control In PI_Container(Rowcnt).Controls

                ' Colour text boxes get drop-down dropping enabled; Panels and GroupBoxes are
                ' searched recursively, and controls inside any other container type are not
                ' visited.
                Select Case True
                    Case TypeOf conBCtrl Is Ctl_GcColorText
                        With DirectCast(conBCtrl, Ctl_GcColorText)
                            'SideButtonが表示される時は許可
                            If .SideButtons.Count > 0 AndAlso _
                               .SideButtons(0).Visible Then
                                ' Only the first side button is checked; a box whose side buttons
                                ' are all hidden keeps its AllowDrop setting.
                                .DropDown.AllowDrop = True
                            End If
                        End With
                    Case TypeOf conBCtrl Is Windows.Forms.Panel, _
                         TypeOf conBCtrl Is Windows.Forms.GroupBox
                        If conBCtrl.HasChildren Then
                            ' The single child container is passed as a one-element ParamArray, so
                            ' nesting to any depth is handled.
                            Call InitChildCtrlAllowDrop(conBCtrl)
                        End If
                End Select

            Next
        Next

    End Sub

End Class
