' Keeps a floating editor control in step with the grid cell it sits over. EditorUpdateFromCell
' loads the editor from the current cell and sets its numeric sign limit. For some columns it
' reads from the hidden-row list m_SpdHideFldLst instead, and the sign limit comes from the
' m_Denku entry. ResizeEditor lays the editor over the rectangle of that cell. HideEditor writes
' the editor back through CellUpdateFromEditor, hides it and clears m_curEditor. All three depend
' on the shared fields m_curEditor, m_curRow and m_curCol, which must be set first. Errors are
' caught and shown in a message box titled C_GAMEN_NAME rather than rethrown.
Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Finds the field column wCol and row offset wDan of the cell at m_curRow/m_curCol with
    ''' GetSpdFldIdx, then fills m_curEditor by its type. Modified is reset after each load so the
    ''' loaded value does not count as user input.
    ''' </summary>
    Private Sub EditorUpdateFromCell()
        Dim wErrMsg As String = ""
        Dim wCol As Integer
        Dim wDan As Integer
        Dim wLinIx As Integer
        Dim wHideLinIx As Integer
        Dim wIdx As Integer = 0
        Dim wDenKuCd As String
        Dim wSurVal As Decimal
        Dim wVSign As GrapeCity.Win.Editors.ValueSignControl

        Try

            ' With no editor shown there is nothing to load; the Finally block still runs, but
            ' wErrMsg is empty so no message appears.
            If m_curEditor Is Nothing Then Exit Sub

            Call SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, wCol, wDan)

            ' The hidden-list index is kept in a cell of the same record. Its row is wDan plus the
            ' hidden field's Dan offset, and its column is that field's Retu. The entry it selects
            ' gives DENKU_CD, which maps to wIdx in m_Denku for the combo and sign rules below.
            wHideLinIx = SpdComm.GetCellValue_Integer(spd1_Main, wDan + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            wDenKuCd = m_SpdHideFldLst(wHideLinIx).DENKU_CD
            wIdx = FK07.FK07_GetDenkuIdx(m_Denku, wDenKuCd)

            Select Case True
                Case TypeOf m_curEditor Is Ctl_GcColorText
                    With CType(m_curEditor, Ctl_GcColorText)
                        ' Column 29 shows SIRSK_CD from the hidden entry instead of the grid
                        ' cell's text.
                        If wCol = 29 Then
                            .Text = m_SpdHideFldLst(wHideLinIx).SIRSK_CD
                        Else
                            .Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                        End If
                        .Modified = False
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorDate
                    CType(m_curEditor, Ctl_GcColorDate).Text = SpdComm.GetCellValue_Date(spd1_Main, m_curRow, m_curCol)
                    CType(m_curEditor, Ctl_GcColorDate).Modified = False

                Case TypeOf m_curEditor Is Ctl_GcColorDate_NoFormat
                    CType(m_curEditor, Ctl_GcColorDate_NoFormat).Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                    CType(m_curEditor, Ctl_GcColorDate_NoFormat).Modified = False

                Case TypeOf m_curEditor Is Ctl_GcColorCombo
                    Select Case wCol
                        ' Most combo columns take their selection from a lookup on the hidden
                        ' entry rather than from cell text; only columns 5 and 8 copy the cell
                        ' text.
                        Case 1
                            wLinIx = wIdx
                            CType(m_curEditor, Ctl_GcColorCombo).SelectedIndex = wLinIx
                            CType(m_curEditor, Ctl_GcColorCombo).Modified = False

                        Case 5
                            CType(m_curEditor, Ctl_GcColorCombo).Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                            CType(m_curEditor, Ctl_GcColorCombo).Modified = False

                        Case 2
                            ' SYUKKA_FL counts from one while SelectedIndex counts from zero, so a
                            ' flag of 1 selects the first item.
                            wLinIx = m_SpdHideFldLst(wHideLinIx).SYUKKA_FL
                            wLinIx = wLinIx - 1
                            CType(m_curEditor, Ctl_GcColorCombo).SelectedIndex = wLinIx
                            CType(m_curEditor, Ctl_GcColorCombo).Modified = False

                        Case 8
                            CType(m_curEditor, Ctl_GcColorCombo).Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                            CType(m_curEditor, Ctl_GcColorCombo).Modified = False

                        Case 9
                            ' The lookup result is used directly as SelectedIndex, so the list
                            ' order must match the combo's item order.
                            wLinIx = FK07.FK07_GetHinsyuIdx(m_Hinsyu, m_SpdHideFldLst(wHideLinIx).HIN_SYU_CD, 0)
                            CType(m_curEditor, Ctl_GcColorCombo).SelectedIndex = wLinIx
                            CType(m_curEditor, Ctl_GcColorCombo).Modified = False

                        Case 13
                            wLinIx = FK07.FK07_GetHaiHenIdx(m_HaitKbn, m_SpdHideFldLst(wHideLinIx).HAIT_KBN_CD, 0)
                            CType(m_curEditor, Ctl_GcColorCombo).SelectedIndex = wLinIx
                            CType(m_curEditor, Ctl_GcColorCombo).Modified = False

                        Case 33
                            wLinIx = FK07.FK07_GetKazeiIdx(m_KazeiUri, m_SpdHideFldLst(wHideLinIx).KAZEI_CD)
                            CType(m_curEditor, Ctl_GcColorCombo).SelectedIndex = wLinIx
                            CType(m_curEditor, Ctl_GcColorCombo).Modified = False

                        Case 34
                            wLinIx = FK07.FK07_GetKazeiIdx(m_KazeiUri, m_SpdHideFldLst(wHideLinIx).HOSYO_KAZEI_CD)
                            CType(m_curEditor, Ctl_GcColorCombo).SelectedIndex = wLinIx
                            CType(m_curEditor, Ctl_GcColorCombo).Modified = False

                    End Select

                Case TypeOf m_curEditor Is Ctl_GcColorNum
                    wSurVal = SpdComm.GetCellValue_Decimal(spd1_Main, m_curRow, m_curCol)

                    ' Sign limits are computed only when DEN_NO is not 999999999; columns 8 to 14
                    ' get no rule here.
                    If m_UriNew.DEN_NO <> 999999999 Then
                        Select Case wCol
                            Case 8, 9, 10, 11, 12, 13, 14

                            Case 7
                                ' A SUR_FUGO of -1 limits the editor to negatives only while the
                                ' cell holds zero or less. With SUR_FUGO -1, a cell of -5 gives
                                ' Negative, but a cell of 3 gives Both, so the existing positive
                                ' value can still be shown.
                                If m_Denku(wIdx).SUR_FUGO = -1 Then
                                    If wSurVal <= 0 Then
                                        wVSign = GrapeCity.Win.Editors.ValueSignControl.Negative
                                    Else
                                        wVSign = GrapeCity.Win.Editors.ValueSignControl.Both
                                    End If
                                Else
                                    wVSign = GrapeCity.Win.Editors.ValueSignControl.Both
                                End If

                            Case 15, 16
                                ' Columns 15 and 16 take positive values whatever the m_Denku
                                ' entry holds.
                                wVSign = GrapeCity.Win.Editors.ValueSignControl.Positive

                            Case 17, 19, 21, 23, 25, 27
                                ' Same rule as the column 7 case, keyed on TANKA_FUGO instead of
                                ' SUR_FUGO.
                                If m_Denku(wIdx).TANKA_FUGO = -1 Then
                                    If wSurVal <= 0 Then
                                        wVSign = GrapeCity.Win.Editors.ValueSignControl.Negative
                                    Else
                                        wVSign = GrapeCity.Win.Editors.ValueSignControl.Both
                                    End If
                                Else
                                    wVSign = GrapeCity.Win.Editors.ValueSignControl.Both
                                End If

                            Case 18, 20, 22, 24, 26, 28
                                Dim wFugo As Integer
                                ' The combined sign is the product of SUR_FUGO and TANKA_FUGO. For
                                ' example, -1 × 1 = -1 applies the negative rule, and -1 × -1 = 1
                                ' gives Both. If either factor is 0 the product is 0, and KNG_FUGO
                                ' decides instead.
                                wFugo = m_Denku(wIdx).SUR_FUGO * m_Denku(wIdx).TANKA_FUGO
                                If wFugo = 0 Then
                                    wFugo = m_Denku(wIdx).KNG_FUGO
                                End If

                                If wFugo = -1 Then
                                    If wSurVal <= 0 Then
                                        wVSign = GrapeCity.Win.Editors.ValueSignControl.Negative
                                    Else
                                        wVSign = GrapeCity.Win.Editors.ValueSignControl.Both
                                    End If
                                Else
                                    wVSign = GrapeCity.Win.Editors.ValueSignControl.Both
                                End If

                            Case 43, 44, 45
                                '///// 20160426 add start /////
                                Dim wFugo As Integer
                                ' Columns 43 to 45 use the same combined-sign rule as the amount
                                ' columns above.
                                wFugo = m_Denku(wIdx).SUR_FUGO * m_Denku(wIdx).TANKA_FUGO
                                If wFugo = 0 Then
                                    wFugo = m_Denku(wIdx).KNG_FUGO
                                End If

                                If wFugo = -1 Then
                                    If wSurVal <= 0 Then
                                        wVSign = GrapeCity.Win.Editors.ValueSignControl.Negative
                                    Else
                                        wVSign = GrapeCity.Win.Editors.ValueSignControl.Both
                                    End If
                                Else
                                    wVSign = GrapeCity.Win.Editors.ValueSignControl.Both
                                End If

                        End Select
                    End If

                    '///// 20160416 add end /////
                    With CType(m_curEditor, Ctl_GcColorNum)
                        ' ValueSign is assigned before Value, so the new limit is already in force
                        ' when the cell value is loaded.
                        .ValueSign = wVSign
                        .Value = wSurVal
                        .Modified = False
                    End With

                Case TypeOf m_curEditor Is System.Windows.Forms.Button
                    ' A Button editor only mirrors the cell text; Button has no Modified property
                    ' to reset.
                    CType(m_curEditor, System.Windows.Forms.Button).Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)

            End Select

            ' These three Initialize calls run after every load that does not throw, whatever the
            ' editor type.
            m_MeisaiInput_Hin.Initialize()
            m_MeisaiInput_Souko.Initialize()
            m_MeisaiInput_Sirsk.Initialize()

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message adds the form's class and
            ' this method's name after the exception text.
            Dim oSt As New System.Diagnostics.StackTrace()
            Dim oSf As System.Diagnostics.StackFrame = oSt.GetFrame(0)
            wErrMsg = ex.Message & vbCrLf & vbCrLf & oSf.GetMethod().ReflectedType.ToString & vbCrLf & oSf.GetMethod().Name

        Finally
            If wErrMsg <> "" Then
                ' The message is shown once, from Finally, so an error reaches the user without
                ' leaving the method by an exception.
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when no editor is shown. Otherwise it moves and sizes the editor to the
    ''' rectangle GetCellRectangle returns for the current cell.
    ''' </summary>
    Private Sub ResizeEditor()
        Dim wR As New Rectangle

        If m_curEditor IsNot Nothing Then
            wR = SpdComm.GetCellRectangle(spd1, spd1_Main, m_curRow, m_curCol)
            If TypeOf m_curEditor Is Button Then
                With m_curEditor
                    .Width = wR.Width
                    .Height = wR.Height
                    .Left = wR.Left
                    .Top = wR.Top
                End With

            Else
                With m_curEditor
                    ' Non-button editors are inset 2 pixels on every side. A 100×20 cell at
                    ' (10,30) gives a 96×16 editor at (12,32), while buttons take the full
                    ' rectangle.
                    .Width = wR.Width - 4
                    .Height = wR.Height - 4
                    .Left = wR.Left + 2
                    .Top = wR.Top + 2
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the current editor. PI_SpdFocus set to False hides it without moving focus to the
    ''' grid.
    ''' </summary>
    Private Sub HideEditor(Optional PI_SpdFocus As Boolean = True)
        Dim wErrMsg As String = ""

        Try
            If m_curEditor Is Nothing Then Exit Sub

            ' The write-back runs while m_curEditor still refers to the editor being closed, so it
            ' comes before the Hide call and before the field is cleared.
            CellUpdateFromEditor(Nothing)
            m_curEditor.Hide()
            If PI_SpdFocus = True Then spd1.Focus()
            ' Once the field is cleared, further calls to this method, EditorUpdateFromCell or
            ' ResizeEditor exit at once until a new editor is assigned.
            m_curEditor = Nothing

        Catch ex As Exception
            Dim oSt As New System.Diagnostics.StackTrace()
            Dim oSf As System.Diagnostics.StackFrame = oSt.GetFrame(0)
            ' Errors are reported the same way as in EditorUpdateFromCell. If a step throws, the
            ' steps after it, including clearing m_curEditor, do not run.
            wErrMsg = ex.Message & vbCrLf & vbCrLf & oSf.GetMethod().ReflectedType.ToString & vbCrLf & oSf.GetMethod().Name

        Finally
            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

End Class
