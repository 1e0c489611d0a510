' Moves what the user types into the floating editor controls back into the spread grid, moves
' between editable grid cells with the keyboard, and fills the help label for whatever control or
' grid field has focus. CellUpdateFromEditor reads the active editor in m_curEditor, whose numeric
' Tag names the grid field. It writes the value into that field's cell within the block of rows
' holding the current record, and runs follow-up recalculations only when the write sets the
' change flag. FncItiranKeyDown commits the editor on Enter, finds the target cell, then hides the
' editor, moves the active cell and reopens the editor there. ProcessDialogKey routes keys from
' the off-date button and Tab from the editor controls to it. All of them share m_curEditor,
' m_curRow, m_curCol and the layout in m_SpdInfo.
Option Explicit On

Imports GrapeCity.Win.Editors

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors.Fields

Partial Public Class FRM_D13_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Commits the current editor's value to its grid cell and triggers the dependent updates for
    ''' that field. Any error text collected along the way is shown once, in the Finally block, so
    ''' every early Exit Sub still reports.
    ''' </summary>
    Private Sub CellUpdateFromEditor(Optional PI_NewFocusCtl As Control = Nothing)
        '-------------------------------------------------------------------------------
        '   セルエディタの内容を表示セルへ反映
        '
        '   ●引数
        '   PI_NewFocusCtl  : ObjCtl   新しくフォーカスを取得しようとしているコントロール
        '-------------------------------------------------------------------------------
        Dim WW_ErrMsg As String = ""
        ' Stays -1 when the editor's Tag is not numeric, which is treated as "no field" below.
        Dim WW_SpdFldIdx As Integer = -1
        ' First grid row of the record that holds the current row, because one record spans DanSuu
        ' rows. Each field's Dan offset is added to this row. Example: DanSuu = 3 and m_curRow = 7
        ' gives 7 - (7 Mod 3) = 6.
        Dim WW_DanTop As Integer
        ' Only a modified editor leads to a grid write; an untouched editor leaves the grid and
        ' the update button alone.
        Dim WW_Modified As Boolean = False
        ' Holds text, date and free-entry combo values. For a date editor with no value it stays
        ' empty, so the cell is cleared.
        Dim WW_Value_Str As String = ""
        ' Numeric editor value, used by the decimal and integer setters.
        Dim WW_Value_Ktk As Decimal = 0
        ' Display text of the item chosen in a drop-down-list combo.
        Dim WW_Value_Other As String = ""
        ' Passed as the last argument to the SpdComm setters and tested after them; the follow-up
        ' recalculations and the update-button activation run only when it is True.
        Dim WW_SetCellLock As Boolean = False

        Try
            ' With no editor open there is nothing to commit.
            If m_curEditor Is Nothing Then Exit Sub

            WW_DanTop = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)


            ' The editor's Tag carries the fldId value of the grid field it is editing.
            If IsNumeric(m_curEditor.Tag) Then
                WW_SpdFldIdx = CInt(m_curEditor.Tag)
            End If

            ' The message is shown by the Finally block even though the method exits here.
            If WW_SpdFldIdx = -1 Then
                WW_ErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf & _
                            "m_curEditor.Tag = " & m_curEditor.Tag
                Exit Sub
            End If

            Dim WW_SyukkaLstIdx As Integer = SpdComm.GetCellValue_Integer(spd1_Main, WW_DanTop + m_SpdInfo.Fld(fldId.SyukkaLstIdx).Dan, m_SpdInfo.Fld(fldId.SyukkaLstIdx).Retu)

            '-------------------------------------------------------------------------------
            '   エディタの値を取得
            '-------------------------------------------------------------------------------
            Select Case True
                ' Select Case True runs the first Case whose type test passes. Each branch reads
                ' the editor's own Modified flag and its value in the form the later setter needs.
                Case TypeOf m_curEditor Is Ctl_GcColorText
                    With DirectCast(m_curEditor, Ctl_GcColorText)
                        WW_Modified = CType(m_curEditor, Ctl_GcColorText).Modified
                        WW_Value_Str = Trim(.Text)
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorNum
                    With DirectCast(m_curEditor, Ctl_GcColorNum)
                        WW_Modified = CType(m_curEditor, Ctl_GcColorNum).Modified
                        WW_Value_Ktk = .Value
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorDate
                    With DirectCast(m_curEditor, Ctl_GcColorDate)
                        WW_Modified = CType(m_curEditor, Ctl_GcColorDate).Modified
                        ' A cleared date editor leaves WW_Value_Str empty rather than reading its
                        ' text.
                        If .Value IsNot Nothing Then
                            WW_Value_Str = Trim(.Text)
                        End If
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorDate_NoFormat
                    With DirectCast(m_curEditor, Ctl_GcColorDate_NoFormat)
                        WW_Modified = CType(m_curEditor, Ctl_GcColorDate_NoFormat).Modified
                        If .Value IsNot Nothing Then
                            WW_Value_Str = Trim(.Text)
                        End If
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorCombo
                    With DirectCast(m_curEditor, Ctl_GcColorCombo)
                        WW_Modified = CType(m_curEditor, Ctl_GcColorCombo).Modified
                        ' A drop-down-list combo supplies the chosen item's display text. An
                        ' editable combo supplies its trimmed typed text instead.
                        If .DropDownStyle = ComboBoxStyle.DropDownList Then
                            Dim WW_SelectedIndex As Integer = .SelectedIndex
                            Dim WW_SelectedTagValue As String = .SelectedItem.Tag

                            WW_Value_Other = .SelectedItem.Text
                        Else
                            WW_Value_Str = Trim(.Text)
                        End If
                    End With
            End Select

            ' An untouched editor is not written back.
            If WW_Modified = False Then Exit Sub

            '-------------------------------------------------------------------------------
            '   スプレッドの該当セルへ値をセット
            '-------------------------------------------------------------------------------
            Select Case WW_SpdFldIdx
                ' The return date is written to both the return-date and end-date cells, so the
                ' end date follows each new return date.
                Case fldId.KON_HENK_YMD
                    SpdComm.SetCellValue_Date(spd1_Main, WW_DanTop + m_SpdInfo.Fld(fldId.KON_HENK_YMD).Dan, m_SpdInfo.Fld(fldId.KON_HENK_YMD).Retu, WW_Value_Str, WW_SetCellLock)
                    SpdComm.SetCellValue_Date(spd1_Main, WW_DanTop + m_SpdInfo.Fld(fldId.KON_END_YMD).Dan, m_SpdInfo.Fld(fldId.KON_END_YMD).Retu, WW_Value_Str, WW_SetCellLock)

                    ' Runs for the whole record once the dates are written and before any end-date
                    ' follow-up, whether or not the value changed.
                    Call SpdSetCellState_OneLine(WW_DanTop)
                    ' End-date handling runs only when the write set the change flag.
                    If WW_SetCellLock Then
                        '終了日最終日dずけ
                        SpdInput_On_KonEndYmd_KonSur(WW_DanTop)
                    End If

                ' Editing only the end date leaves the return date untouched but uses the same
                ' state refresh and follow-up as the return date.
                Case fldId.KON_END_YMD
                    SpdComm.SetCellValue_Date(spd1_Main, WW_DanTop + m_SpdInfo.Fld(fldId.KON_END_YMD).Dan, m_SpdInfo.Fld(fldId.KON_END_YMD).Retu, WW_Value_Str, WW_SetCellLock)
                    Call SpdSetCellState_OneLine(WW_DanTop)
                    If WW_SetCellLock Then
                        '終了日最終日dずけ
                        SpdInput_On_KonEndYmd_KonSur(WW_DanTop)
                    End If

                ' The return time has no dependent recalculation.
                Case fldId.KON_HENK_TIME
                    SpdComm.SetCellValue_String(spd1_Main, WW_DanTop + m_SpdInfo.Fld(fldId.KON_HENK_TIME).Dan, m_SpdInfo.Fld(fldId.KON_HENK_TIME).Retu, WW_Value_Str, WW_SetCellLock)

                ' For a changed return quantity, its own follow-up runs first and then the
                ' end-date routine shared with the date fields, in that order.
                Case fldId.KON_HENK_SUR
                    SpdComm.SetCellValue_Decimal(spd1_Main, WW_DanTop + m_SpdInfo.Fld(fldId.KON_HENK_SUR).Dan, m_SpdInfo.Fld(fldId.KON_HENK_SUR).Retu, WW_Value_Ktk, WW_SetCellLock)
                    Call SpdSetCellState_OneLine(WW_DanTop)
                    If WW_SetCellLock Then
                        SpdInput_On_KonHenkSur(WW_DanTop)

                        '終了日最終日dずけ
                        SpdInput_On_KonEndYmd_KonSur(WW_DanTop)
                    End If

                ' The off-date button has no value to write. It falls through with the flag still
                ' False, so the update button is not touched.
                Case fldId.OFF_YMD_Btn

                ' The warehouse cell takes its code and short name from m_MeisaiInput_Souko, not
                ' from the editor text. The name cell is written only when the code write set the
                ' flag.
                Case fldId.SOUKO_RM
                    SpdComm.SetCellValue_String(spd1_Main, WW_DanTop + m_SpdInfo.Fld(fldId.SOUKO_CD).Dan, m_SpdInfo.Fld(fldId.SOUKO_CD).Retu, m_MeisaiInput_Souko.SOUKO_CD, WW_SetCellLock)
                    If WW_SetCellLock Then
                        ' Literal False is passed here, so this write cannot change
                        ' WW_SetCellLock.
                        SpdComm.SetCellValue_String(spd1_Main, WW_DanTop + m_SpdInfo.Fld(fldId.SOUKO_RM).Dan, m_SpdInfo.Fld(fldId.SOUKO_RM).Retu, m_MeisaiInput_Souko.SOUKO_RM, False)
                    End If
                Case fldId.BIKOU
                    SpdComm.SetCellValue_String(spd1_Main, WW_DanTop + m_SpdInfo.Fld(fldId.BIKOU).Dan, m_SpdInfo.Fld(fldId.BIKOU).Retu, WW_Value_Str, WW_SetCellLock)
                ' The Decimal editor value is narrowed to Integer by implicit conversion when it
                ' is passed to the integer setter.
                Case fldId.ODOMETER_END
                    SpdComm.SetCellValue_Integer(spd1_Main, WW_DanTop + m_SpdInfo.Fld(fldId.ODOMETER_END).Dan, m_SpdInfo.Fld(fldId.ODOMETER_END).Retu, WW_Value_Ktk, WW_SetCellLock)
                ' Passing literal False leaves WW_SetCellLock False, so this field never reaches
                ' the update-button activation below.
                Case fldId.HOSYO_TO_FL_NM
                    SpdComm.SetCellValue_String(spd1_Main, WW_DanTop + m_SpdInfo.Fld(fldId.HOSYO_TO_FL_NM).Dan, m_SpdInfo.Fld(fldId.HOSYO_TO_FL_NM).Retu, WW_Value_Other, False)


                ' Item code of an add line. An empty code clears the cached item. A code equal to
                ' the cached HIN_CD skips the search. Any other code is looked up and, if found,
                ' replaces the cache. Example: typing the cached code again only rewrites the
                ' cell.
                Case fldId.AddLine1_HIN_CD, fldId.AddLine2_HIN_CD, fldId.AddLine3_HIN_CD
                    If WW_Value_Str = "" Then
                        m_MeisaiInput_Hin.Initialize()

                    ElseIf WW_Value_Str <> m_MeisaiInput_Hin.HIN_CD Then
                        ' A search result of 0 means the item was found.
                        Select Case FK02.FK02_Search_Hin(WW_Value_Str, False, Nothing, FK02.FK02Siyokbn.SiyoOn)

                            Case 0     '正常
                                m_MeisaiInput_Hin = FK02.gusrFK02_Hin

                            Case Else
                                ' On a failed lookup the text editor is emptied and marked
                                ' unmodified, the cache is cleared, and an empty code is written,
                                ' so the cell never keeps an unknown code.
                                With DirectCast(m_curEditor, Ctl_GcColorText)
                                    .Text = ""
                                    .Modified = False
                                End With
                                m_MeisaiInput_Hin.Initialize()
                                WW_Value_Str = ""
                        End Select
                    End If

                    SpdComm.SetCellValue_String(spd1_Main, WW_DanTop + m_SpdInfo.Fld(WW_SpdFldIdx).Dan, m_SpdInfo.Fld(WW_SpdFldIdx).Retu, WW_Value_Str, WW_SetCellLock)
                    ' A changed code either clears or fills the rest of that add line, depending
                    ' on whether a code remains.
                    If WW_SetCellLock Then
                        If WW_Value_Str = "" Then
                            SpdInput_On_AddLineHinCd_Clear(WW_SpdFldIdx, WW_DanTop)
                        Else
                            SpdInput_On_AddLineHinCd_Input(WW_SpdFldIdx, WW_DanTop, m_MeisaiInput_Hin)
                        End If

                        ' Processes pending window messages after the add line has been refilled.
                        Call Application.DoEvents()
                    End If

                Case fldId.AddLine1_HIN_NM1, fldId.AddLine2_HIN_NM1, fldId.AddLine3_HIN_NM1
                    SpdComm.SetCellValue_String(spd1_Main, WW_DanTop + m_SpdInfo.Fld(WW_SpdFldIdx).Dan, m_SpdInfo.Fld(WW_SpdFldIdx).Retu, WW_Value_Str, WW_SetCellLock)

                ' The typed value must exist as a primary key in the combo's DataTable. Rows.Find
                ' needs a primary key set on that table.
                Case fldId.AddLine1_KIKAKU, fldId.AddLine2_KIKAKU, fldId.AddLine3_KIKAKU
                    ' An unknown value clears the combo's text and selection and blanks the cell.
                    If DirectCast(cboEditor_KanriNo.DataSource, DataTable).Rows.Find(WW_Value_Str) Is Nothing Then
                        cboEditor_KanriNo.Text = ""
                        cboEditor_KanriNo.SelectedIndex = -1

                        SpdComm.SetCellValue_String(spd1_Main, WW_DanTop + m_SpdInfo.Fld(WW_SpdFldIdx).Dan, m_SpdInfo.Fld(WW_SpdFldIdx).Retu, "", WW_SetCellLock)
                    Else
                        SpdComm.SetCellValue_String(spd1_Main, WW_DanTop + m_SpdInfo.Fld(WW_SpdFldIdx).Dan, m_SpdInfo.Fld(WW_SpdFldIdx).Retu, WW_Value_Str, WW_SetCellLock)
                    End If
                ' Quantities and unit prices of the add lines are written as decimals.
                Case fldId.AddLine1_SUR, fldId.AddLine1_TANKA, fldId.AddLine2_SUR, fldId.AddLine2_TANKA, fldId.AddLine3_SUR, fldId.AddLine3_TANKA
                    SpdComm.SetCellValue_Decimal(spd1_Main, WW_DanTop + m_SpdInfo.Fld(WW_SpdFldIdx).Dan, m_SpdInfo.Fld(WW_SpdFldIdx).Retu, WW_Value_Ktk, WW_SetCellLock)

                Case fldId.AddLine1_BIKOU, fldId.AddLine2_BIKOU, fldId.AddLine3_BIKOU
                    SpdComm.SetCellValue_String(spd1_Main, WW_DanTop + m_SpdInfo.Fld(WW_SpdFldIdx).Dan, m_SpdInfo.Fld(WW_SpdFldIdx).Retu, WW_Value_Str, WW_SetCellLock)

                ' A numeric Tag that is not one of the handled fields is reported like a missing
                ' one.
                Case Else
                    WW_ErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf & _
                                    "m_curEditor.Tag = " & m_curEditor.Tag
                    Exit Sub
            End Select


            ' Only a write that set the change flag enables the update button.
            If WW_SetCellLock Then     '項目に変更を行った場合には更新ボタン活性化
                ''状態に応じて更新ボタンON/OFF
                ChangeKosinBtnStateToCanUse()
            End If

        Catch ex As Exception
            ' Frame 0 is this method, so the message names this class and method.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Sub
        Finally
            ' This is the single place where the method's messages are shown, whether they come
            ' from an exception or an early exit.
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Intercepts dialog keys before default handling. Returning True consumes the key. Only the
    ''' off-date button and the controls named as editors are redirected; all other keys and
    ''' controls get the base behaviour.
    ''' </summary>
    Protected Overloads Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        '-------------------------------------------------------------------------------
        '   ファンクションキーのイベントは拾う（タブは既定の機能で拾ってほしい）
        '-------------------------------------------------------------------------------
        If TypeOf Me.ActiveControl Is Button Then
            ' The off-date button gets the grid navigation first, so arrows and Enter move between
            ' cells even while it has focus.
            If Me.ActiveControl Is btnEditorOffYmd Then
                ' KeyEventArgs decodes the key and its modifiers from keyData, and
                ' FncItiranKeyDown returns True when it moved to another cell.
                If FncItiranKeyDown(btnEditorOffYmd, New KeyEventArgs(keyData)) Then
                    Return True

                ElseIf keyData = Keys.Tab Then
                    ' Moves forward from spd1 in tab order, with tab stops only, nested controls
                    ' included and wrap-around on. Tab therefore leaves the editing area instead
                    ' of going to the next editor.
                    Me.SelectNextControl(spd1, True, True, True, True)
                    Return True

                Else
                    Return MyBase.ProcessDialogKey(keyData)
                End If
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If

        Else
            ' Characters 4 to 9 of the name (Mid is 1-based) must read "Editor". Example:
            ' "cboEditor_KanriNo" matches. Shorter names yield a non-matching string.
            If Mid(Me.ActiveControl.Name, 4, 6) = "Editor" Then
                If keyData = Keys.Tab Then
                    Me.SelectNextControl(spd1, True, True, True, True)
                    Return True

                Else
                    Return MyBase.ProcessDialogKey(keyData)
                End If
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        End If
    End Function

    ''' <summary>
    ''' Keyboard navigation for a grid editor. It returns e.Handled, so the caller knows whether the
    ''' key moved to another cell or should get its normal effect.
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        '-------------------------------------------------------------------------------
        '   一覧のキーイベント取得
        '-------------------------------------------------------------------------------
        Dim WW_ErrMsg As String = ""
        Dim WW_Row As Integer
        Dim WW_Col As Integer

        Try
            ' While a custom control's list is dropped down, the keys are left to the list.
            If Not GetCustomControlIsDroppedDown(sender) Then
                Select Case e.KeyCode
                    Case Keys.Enter
                        ' Ctrl+Enter or Shift+Enter searches backwards; plain Enter searches
                        ' forward through the editable cells.
                        If e.Control OrElse e.Shift Then       'Ctrl + Enter Shift + Enter     前のコントロールへ戻る（逆順）
                            ' The editor is committed before the cell changes, because the editor
                            ' is hidden and reopened at the new cell below.
                            CellUpdateFromEditor()

                            SpdComm2.SearcBackCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, WW_Row, WW_Col)

                            ' When the search returns the current cell there is nowhere to move,
                            ' and the key is not marked handled.
                            If WW_Row = m_curRow AndAlso WW_Col = m_curCol Then
                                Exit Try
                            End If

                            e.Handled = True

                            ' The order is hide the editor, move the active cell, then show the
                            ' editor at the new cell, so the editor follows the cell.
                            Me.HideEditor(True)
                            spd1_Main.SetActiveCell(WW_Row, WW_Col)
                            Me.ShowEditor(WW_Row, WW_Col, True)

                        Else              'Enter       次のコントロールへ進む（編集可能なすべてのコントロールへ）
                            CellUpdateFromEditor()

                            ' With no forward target, Enter on a Button is still marked handled,
                            ' so ProcessDialogKey consumes the key instead of passing it on.
                            SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, WW_Row, WW_Col)

                            If WW_Row = m_curRow AndAlso WW_Col = m_curCol Then
                                If TypeOf sender Is Button Then
                                    e.Handled = True
                                End If
                                Exit Try
                            End If

                            e.Handled = True

                            Me.HideEditor(True)
                            spd1_Main.SetActiveCell(WW_Row, WW_Col)
                            Me.ShowEditor(WW_Row, WW_Col, True)
                        End If

                    Case Keys.Up
                        ' Arrow keys with any modifier are left to default handling.
                        If e.Control OrElse e.Alt OrElse e.Shift Then
                            '修飾が他にある場合には使用しないので判定から除外
                        Else
                            ' Row 0 has nothing above it.
                            If m_curRow = 0 Then Exit Try

                            SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Up, WW_Row, WW_Col)

                            If WW_Row = m_curRow AndAlso WW_Col = m_curCol Then Exit Try

                            e.Handled = True

                            Me.HideEditor(True)
                            spd1_Main.SetActiveCell(WW_Row, WW_Col)
                            Me.ShowEditor(WW_Row, WW_Col, True)
                        End If

                    Case Keys.Down
                        If e.Control OrElse e.Alt OrElse e.Shift Then
                            '修飾が他にある場合には使用しないので判定から除外
                        Else
                            ' The last grid row has nothing below it.
                            If m_curRow = spd1_Main.RowCount - 1 Then Exit Try

                            SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Down, WW_Row, WW_Col)

                            If WW_Row = m_curRow AndAlso WW_Col = m_curCol Then Exit Try

                            e.Handled = True

                            Me.HideEditor(True)
                            spd1_Main.SetActiveCell(WW_Row, WW_Col)
                            Me.ShowEditor(WW_Row, WW_Col, True)
                        End If

                    Case Keys.Left
                        If e.Control OrElse e.Alt OrElse e.Shift Then
                            '修飾が他にある場合には使用しないので判定から除外
                        Else
                            ' Column 0 has nothing to its left.
                            If m_curCol = 0 Then Exit Try

                            ' In a writable text box, Left leaves the cell only when the caret is
                            ' at position 0 with no selection. Otherwise the key moves the caret.
                            ' OrElse binds looser than And, so ReadOnly alone also allows the
                            ' move.
                            If TypeOf sender Is GcTextBox Then
                                With DirectCast(sender, GcTextBox)
                                    If .ReadOnly OrElse _
                                       .SelectionStart = 0 And .SelectionLength = 0 Then
                                    Else
                                        Exit Try
                                    End If
                                End With
                            End If

                            ' Number editors follow the same caret rule as text boxes.
                            If TypeOf sender Is GcNumber Then
                                With DirectCast(sender, GcNumber)
                                    If .ReadOnly OrElse _
                                       .SelectionStart = 0 And .SelectionLength = 0 Then
                                    Else
                                        Exit Try
                                    End If
                                End With
                            End If

                            SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Left, WW_Row, WW_Col)

                            If WW_Row = m_curRow AndAlso WW_Col = m_curCol Then Exit Try

                            e.Handled = True

                            Me.HideEditor(True)
                            spd1_Main.SetActiveCell(WW_Row, WW_Col)
                            Me.ShowEditor(WW_Row, WW_Col, True)
                        End If

                    Case Keys.Right
                        If e.Control OrElse e.Alt OrElse e.Shift Then
                            '修飾が他にある場合には使用しないので判定から除外
                        Else
                            ' The last displayed column, ColCnt_Dsp - 1, has nothing to its right.
                            If m_curCol = m_SpdInfo.ColCnt_Dsp - 1 Then Exit Try

                            ' Right leaves a writable text box only when the caret is after the
                            ' last character with no selection. Example: for Text "123",
                            ' SelectionStart must be 3.
                            If TypeOf sender Is GcTextBox Then
                                With DirectCast(sender, GcTextBox)
                                    If .ReadOnly OrElse _
                                       .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                    Else
                                        Exit Try
                                    End If
                                End With
                            End If

                            ' Number editors use the same end-of-text rule.
                            If TypeOf sender Is GcNumber Then
                                With DirectCast(sender, GcNumber)
                                    If .ReadOnly OrElse _
                                       .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                    Else
                                        Exit Try
                                    End If
                                End With
                            End If

                            SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Right, WW_Row, WW_Col)

                            If WW_Row = m_curRow AndAlso WW_Col = m_curCol Then Exit Try

                            e.Handled = True

                            Me.HideEditor(True)
                            spd1_Main.SetActiveCell(WW_Row, WW_Col)

                            Me.ShowEditor(WW_Row, WW_Col, True)
                        End If
                End Select
            End If

        Catch ex As Exception
            ' Frame 0 is this method, so the warning names this class and method.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Try
        Finally
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        ' When an exception occurs, Handled keeps whatever value it had before the failure.
        Return e.Handled
    End Function


    ''' <summary>
    ''' Sets the help label for the focused control, matched by name. Anything unmatched is treated
    ''' as a grid cell at PI_Row/PI_Col and mapped to its field.
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_CtrlName As String, Optional PI_Row As Integer = -1, Optional PI_Col As Integer = -1)
        '-------------------------------------------------------------------------------
        '   説明ラベルの表示(ManegePkg支援)
        '-------------------------------------------------------------------------------
        Dim WW_SpdFldIdx As Integer
        Dim WW_SpdFldGrpIdx As Integer

        ' The label is cleared first, so controls with an empty Case (F7, F9 to F11) and unmatched
        ' fields leave it blank.
        lblSetumei.Text = ""

        Select Case PI_CtrlName
            Case txtStartYmd_Fr.Name, txtStartYmd_To.Name
                lblSetumei.Text = "【開始日】検索する出荷データの開始日の範囲を指定します"

            Case txtHenkTanCd.Name
                lblSetumei.Text = "【引取担当者】検索する出荷データの引取担当者を指定します"

            Case txtJyuNo.Name
                lblSetumei.Text = "【受注No】検索する出荷データの受注Noを指定します"

            Case cboJigyou.Name
                lblSetumei.Text = "【伝票の事業所】伝策する出荷データの元の受注伝票の事業所を入力します"

            Case txtTokskCd.Name
                lblSetumei.Text = "【得意先】検索する出荷データの得意先を指定します"

            Case txtGenbaCd.Name
                lblSetumei.Text = "【現場】検索する出荷データの現場を指定します"

            Case txtHinCd.Name
                lblSetumei.Text = "【商品】検索する出荷データの商品を指定します"

            Case chkHenkZanOnly.Name
                lblSetumei.Text = "【返却残ありのみ】チェックONで、全数返却済みの出荷データを検索結果から除外します"

            Case chkKakuteiHen.Name
                lblSetumei.Text = "【請求確定済み返却】チェックONにすると請求確定済みの場合でも請求確定日同日で返却処理を行うことができます（種別が一括、日極一括は対象外）。得意先の指定が必須です。"

            Case btnSearch.Name
                lblSetumei.Text = "【検索】指定された条件に該当する出荷データを検索し表示します"

            Case btnAllHenkyak.Name
                lblSetumei.Text = "【全て返却】表示中の出荷データに対して、未返却残数と同じ数を今回返却数に自動入力します"

            Case txtHenEndYmd.Name
                lblSetumei.Text = "【返却日/終了日】表示中の出荷データに対して、返却日・終了日に自動入力する日付を入力します。"

            Case txtHenTime.Name
                lblSetumei.Text = "【返却時刻】表示中の出荷データに対して、時刻に自動入力する返却時刻を入力します。"

            Case btnAllClear.Name
                lblSetumei.Text = "【返却クリア】今回返却数を全て0にします"

            Case chkSokudenHenk.Name
                lblSetumei.Text = "【返却書を発行する】チェックONで、返却書を即時発行します"

            Case spd2.Name
                lblSetumei.Text = "【詳細情報】現在行の出荷データの内容を表示しています"

            Case btnF5.Name
                lblSetumei.Text = "【更新】入力された返却情報をシステムに反映します。最終的にこのボタンを押さない限り、システムには反映されません"

            Case btnF6.Name
                lblSetumei.Text = "【取消】入力/変更内容を破棄して検索条件指定に戻ります"

            Case btnF7.Name

            Case btnF8.Name
                lblSetumei.Text = "【履歴】現在行の返却履歴画面を呼び出します"

            Case btnF9.Name

            Case btnF10.Name

            Case btnF11.Name

            Case btnF12.Name
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"

            Case Else
                ' Turns the row and column into a field index and a field-group index, returned
                ' through the output arguments.
                Call SpdComm2.GetSpdFldIdx(m_SpdInfo, PI_Row, PI_Col, WW_SpdFldIdx, WW_SpdFldGrpIdx)
                Select Case WW_SpdFldIdx
                    Case fldId.HIN_CD
                        lblSetumei.Text = "【商品コード】出荷データの商品コードを表示しています"
                    Case fldId.HIN_NM1
                        lblSetumei.Text = "【品名】出荷データの品名を表示しています"
                    Case fldId.KIKAKU
                        ' The label for this field comes from FK01.gstrKIKAKU_TITLE rather than
                        ' fixed text.
                        lblSetumei.Text = "【" & FK01.gstrKIKAKU_TITLE & "】出荷データの" & FK01.gstrKIKAKU_TITLE & "を表示しています"
                    Case fldId.TOKSK_RM
                        lblSetumei.Text = "【得意先略名】出荷データの得意先略名を表示しています"
                    Case fldId.GENBA_NM
                        lblSetumei.Text = "【現場名】受注伝票の現場名を表示しています"
                    Case fldId.START_YMD
                        lblSetumei.Text = "【開始日】商品の貸出期間開始日を表示しています"
                    Case fldId.SUR
                        lblSetumei.Text = "【貸出数】出荷データの出荷数量を表示しています"
                    Case fldId.HENK_ZAN_SUR
                        lblSetumei.Text = "【返却残数】「貸出数－前回迄の合計返却数」を計算表示しています。前回迄の返却数の詳細は、[F8:履歴]で確認できます"
                    Case fldId.KON_HENK_YMD
                        lblSetumei.Text = "【返却日】今回の返却日を入力します。開始日以降の日付を入力してください。（開始日は詳細情報の貸出期間に表示されます）"
                    Case fldId.KON_END_YMD
                        lblSetumei.Text = "【終了日】ここに入力した日付迄が、今回返却分の請求期間となります"
                    Case fldId.KON_HENK_TIME
                        lblSetumei.Text = "【時刻】今回の返却時刻を入力します"
                    Case fldId.KON_HENK_SUR
                        lblSetumei.Text = "【今回返却数】今回の返却数を入力します。返却残数以下の数値を入力してください"
                    Case fldId.OFF_YMD_Btn
                        lblSetumei.Text = "【休止】クリックで休止日設定画面が表示されます。終了日と返却数を入力すると使用できます。（一括ﾚﾝﾀﾙは休止日を指定できません）"
                    Case fldId.SOUKO_RM
                        ' The warehouse help appears only when warehouse use is enabled; otherwise
                        ' the label stays blank.
                        If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                            lblSetumei.Text = "【返却倉庫】返却する倉庫を指定できます"
                        End If
                    Case fldId.BIKOU, fldId.AddLine1_BIKOU, fldId.AddLine2_BIKOU, fldId.AddLine3_BIKOU
                        lblSetumei.Text = "【備考】売上時にセットされる備考欄を入力できます"
                    Case fldId.HOSYO_TO_FL_NM
                        lblSetumei.Text = "【補償終了日区分】一括を除くレンタル明細で定額補償料の場合の終了日を返却日か終了日より選択します"
                    ' This range depends on the numeric order of fldId. Earlier Cases win, so a
                    ' field matched above, such as an add-line remark, keeps its own text even if
                    ' it falls inside this range.
                    Case fldId.AddLine1_HIN_CD To fldId.AddLine3_TANKA
                        lblSetumei.Text = "【燃料代等-①～③】今回返却分の売上伝票で燃料代等を計上したい場合に入力してください"
                    Case fldId.ODOMETER_END
                        lblSetumei.Text = "【入庫時距離（km）】機材タイプが車両で単品管理する商品の場合に入力可能です"
                End Select
        End Select

    End Sub


End Class
