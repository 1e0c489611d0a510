' Runs one floating in-place editor over the spd1 grid, using one of several shared editor
' controls at a time. ShowEditor records the target cell in m_curRow and m_curCol and refreshes
' the detail area when the row block changes. It then calls SetEditor to pick and configure the
' control for that cell's field, EditorUpdateFromCell to load the cell value, and ResizeEditor to
' lay the control over the cell. HideEditor writes the value back through CellUpdateFromEditor,
' hides the control and clears m_curEditor. Each step reads the shared m_curRow, m_curCol and
' m_curEditor, so that order must hold; errors are caught and shown in a message box naming the
' class and method.
Option Strict On
Imports FarPoint.Win.Spread
Partial Public Class FRM_D13_001
    Inherits FRM_COM01_001

    '** spread関連位置情報

    '---------------------------------------
    '   OrderBy/Editor関連グローバル変数
    '---------------------------------------

    '*** DB内容格納用の構造体 ***

    '権限グループ情報構造体

    '伝区更新区分構造体


    '明細の品名入力情報保持構造体(※品名マスタ照合を行ってない時点での品名)

    '==============================================
    '         処理 Button関連(Public Event)
    '==============================================
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)
        ' Walks every direct child of each given container; ParamArray lets the recursive call
        ' below pass a single control.
        Dim i%
        For i = 0 To PI_Container.Length - 1
            For Each ctl As Control In PI_Container(i).Controls
                ' Select Case True runs only the first Case whose test is True, so each control is
                ' handled once by type.
                Select Case True
                    Case TypeOf (ctl) Is Ctl_GcColorText
                        ' Drop is enabled only on text editors whose first side button can appear;
                        ' a control with no side buttons or a button set to Never is left
                        ' unchanged.
                        If CType(ctl, Ctl_GcColorText).SideButtons.Count > 0 AndAlso _
                            CType(ctl, Ctl_GcColorText).SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.Never Then

                            CType(ctl, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If
                    ' Panels and GroupBoxes are not edited themselves but searched recursively, so
                    ' nested editors at any depth are reached.
                    Case TypeOf (ctl) Is Panel, TypeOf (ctl) Is GroupBox
                        If ctl.HasChildren = True Then
                            InitChildCtrlAllowDrop(ctl)
                        End If
                    Case Else
                End Select
            Next
        Next
    End Sub
    'F5ボタンの状態を可能に
    Private Sub ChangeKosinBtnStateToCanUse()
        ' All three conditions must hold: result mode, execute permission, and F5 currently
        ' disabled, so an already enabled button is not set again.
        If m_Mode = MyMode.Kekka AndAlso m_Kengen.Excute = True AndAlso Me.btnF5.Enabled = False Then
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
        End If
    End Sub

    '==============================================
    '         Editor関連(Private Sub)
    '==============================================
    '*--------------------------------------
    '*  Editor表示
    '*--------------------------------------
    Private Sub ShowEditor(ByVal PI_ROW As Integer, ByVal PI_Col As Integer, Optional ByVal PI_EditorFocus As Boolean = True)
        Dim strErrMsg As String = ""

        Try
            ' Subtracting the remainder gives the first row of the DanSuu-row block a row belongs
            ' to: with DanSuu 3, rows 3, 4 and 5 all give 3, so moving from 4 to 5 skips the
            ' refresh, while moving to 6 gives 6 and refreshes. This uses the old m_curRow, so it
            ' must run before the assignment below.
            If m_curRow - m_curRow Mod m_SpdInfo.DanSuu <> PI_ROW - PI_ROW Mod m_SpdInfo.DanSuu Then
                RefreshSyousai(PI_ROW)
            End If


            '現在の行・列・Editorを保持
            m_curCol = PI_Col
            m_curRow = PI_ROW
            ' Cleared so that a cell with no matching field leaves no editor, and nothing is
            ' shown.
            m_curEditor = Nothing

            ' ShowSetumei runs only when the editor will take focus, so a repositioning without
            ' focus does not call it.
            If PI_EditorFocus = True Then ShowSetumei("", PI_ROW, PI_Col)

            ' A negative index means there is no cell to activate, so the grid selection and
            ' scroll are left alone.
            If m_curRow >= 0 AndAlso m_curCol >= 0 Then
                With spd1
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    ' Scrolls the grid just far enough to bring the active cell into view, before
                    ' the cell rectangle is measured in ResizeEditor.
                    .ShowActiveCell(showVert:=FarPoint.Win.Spread.VerticalPosition.Nearest, showHorz:=FarPoint.Win.Spread.HorizontalPosition.Nearest)
                End With
            End If


            ' SetEditor reads the m_curRow and m_curCol set above, and may leave m_curEditor as
            ' Nothing.
            SetEditor()

            '現在のセルに対応したEditorが,存在すれば値をセットし表示する。
            If m_curEditor IsNot Nothing Then
                '値をセット
                EditorUpdateFromCell()

                ' Placed after the value is loaded and before Show, so the control appears already
                ' sized over the cell; BringToFront keeps it above the grid.
                ResizeEditor()

                '表示
                m_curEditor.Show()

                '最前面に表示
                m_curEditor.BringToFront()

                'フォーカスを設定
                If PI_EditorFocus = True Then m_curEditor.Focus()

            End If


            ' Normal exit leaves strErrMsg empty, so the Finally block shows nothing.
            Exit Sub

        Catch ex As Exception
            ' A new StackTrace built inside the Catch has this method as frame 0, so the message
            ' carries this class and method name; the exception is shown, not rethrown.
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame
            objStackFrame = objStackTrace.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStackFrame.GetMethod.Name
        Finally
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub

    '*--------------------------------------
    '*  Editorセット
    '*--------------------------------------
    Private Sub SetEditor()
        Dim strErrMsg As String = ""
        Dim intColNo As Integer
        Dim intFldNo As Integer
        Dim blnEditable As Boolean = False

        Dim strDate As String = ""
        Dim strComboGetValue As String = ""

        Try

            ' Reset first, so every early exit or unmatched field leaves no editor selected.
            m_curEditor = Nothing

            If m_curRow < 0 OrElse m_curCol < 0 Then
                Exit Sub
            End If

            ' Fills intFldNo with the field id of the current cell; the Select below chooses the
            ' editor by it.
            SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, intFldNo, intColNo)


            ' Cell editability gates almost every case below; SOUKO_RM checks field visibility
            ' instead.
            blnEditable = SpdComm.GetCellState_Editable(spd1_Main, m_curRow, m_curCol)

            ' For a spec column, the item code from the same row's matching add line becomes the
            ' key for filling the combo list.
            Select Case m_curCol
                Case m_SpdInfo.Fld(fldId.AddLine1_KIKAKU).Retu
                    strComboGetValue = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_SpdInfo.Fld(fldId.AddLine1_HIN_CD).Retu)
                Case m_SpdInfo.Fld(fldId.AddLine2_KIKAKU).Retu
                    strComboGetValue = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_SpdInfo.Fld(fldId.AddLine2_HIN_CD).Retu)
                Case m_SpdInfo.Fld(fldId.AddLine3_KIKAKU).Retu
                    strComboGetValue = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_SpdInfo.Fld(fldId.AddLine3_HIN_CD).Retu)
            End Select
            ' The change date is read for every cell but is only used when a spec combo is filled.
            strDate = SpdComm.GetCellValue_Date(spd1_Main, m_curRow, m_SpdInfo.Fld(fldId.KON_HENK_YMD).Retu)
            ' The same controls serve several fields, so each case sets every property it relies
            ' on rather than trusting values left by the previous field.
            Select Case intFldNo
                Case fldId.KON_HENK_YMD
                    If blnEditable = True Then m_curEditor = Me.txtEditorYmd
                Case fldId.KON_END_YMD
                    If blnEditable = True Then m_curEditor = Me.txtEditorYmd
                Case fldId.KON_HENK_TIME
                    If blnEditable = True Then m_curEditor = Me.txtEditorTime
                Case fldId.KON_HENK_SUR
                    If blnEditable = True Then
                        With Me.txtEditorNum
                            ' Range plus or minus 9999999, with 7 matching those seven integer
                            ' digits; the decimal places come from gKetaSUR_SYOSU_DISP and the
                            ' display uses comma grouping.
                            .orgMinValue = -9999999
                            .orgMaxValue = 9999999
                            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.Never
                            .ReadOnly = False
                        End With
                        m_curEditor = Me.txtEditorNum
                    End If
                Case fldId.OFF_YMD_Btn
                    If blnEditable = True Then m_curEditor = Me.btnEditorOffYmd

                Case fldId.SOUKO_RM
                    ' Shown whenever the field is in use and displayed, even on a non-editable
                    ' cell; ReadOnly with an enabled side button means the value comes only
                    ' through the button.
                    If m_SpdInfo.Fld(fldId.SOUKO_RM).IsYuko = True AndAlso m_SpdInfo.Fld(fldId.SOUKO_RM).IsDisp = True Then
                        With Me.txtEditorStr_Nm
                            .MaxLength = 10
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.Focused
                            .ReadOnly = True
                            .SideButtons(0).Enabled = True
                        End With
                        m_curEditor = Me.txtEditorStr_Nm
                    End If

                Case fldId.BIKOU
                    If blnEditable = True Then
                        With Me.txtEditorStr_Nm
                            ' Remarks accept up to 40 characters with leading or trailing spaces
                            ' and switch the IME to Hiragana.
                            .MaxLength = 40
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                            .ImeMode = Windows.Forms.ImeMode.Hiragana
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.Never
                            .ReadOnly = False
                        End With
                        m_curEditor = Me.txtEditorStr_Nm
                    End If
                Case fldId.ODOMETER_END
                    If blnEditable = True Then
                        With Me.txtEditorNum
                            ' Uses MinValue/MaxValue, not the org properties of the quantity
                            ' fields: 0 to 999999, six digits, no decimals; the sign is forced
                            ' positive when the value is loaded.
                            .MinValue = 0
                            .MaxValue = 999999
                            .SetInputFields(6, 0, "")
                            .SetDisplayFields(0, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.Never
                            .ReadOnly = False
                        End With
                        m_curEditor = Me.txtEditorNum
                    End If
                Case fldId.HOSYO_TO_FL_NM
                    If blnEditable = True Then m_curEditor = Me.cboEditor
                ' The three add-line item codes share one setup: 14 characters, no spaces, with
                ' format and IME taken from gusrEditerCharSet_MstCd, and a side button shown while
                ' focused.
                Case fldId.AddLine1_HIN_CD, fldId.AddLine2_HIN_CD, fldId.AddLine3_HIN_CD
                    If blnEditable = True Then
                        With Me.txtEditorStr_Cd
                            .MaxLength = 14
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
                            .Format = gusrEditerCharSet_MstCd.Format
                            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.Focused
                            .ReadOnly = False
                        End With
                        m_curEditor = Me.txtEditorStr_Cd
                    End If
                Case fldId.AddLine1_HIN_NM1, fldId.AddLine2_HIN_NM1, fldId.AddLine3_HIN_NM1
                    If blnEditable = True Then
                        With Me.txtEditorStr_Nm
                            .MaxLength = 40
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                            .ImeMode = Windows.Forms.ImeMode.Hiragana
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.Never
                            .ReadOnly = False
                        End With
                        m_curEditor = Me.txtEditorStr_Nm
                    End If

                ' The combo list is rebuilt on every open from this row's item code and change
                ' date, so a changed code gives a different list the next time the cell is
                ' entered.
                Case fldId.AddLine1_KIKAKU, fldId.AddLine2_KIKAKU, fldId.AddLine3_KIKAKU
                    If blnEditable = True Then
                        With Me.cboEditor_KanriNo
                            .MaxLength = 20
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.Focused
                            .ReadOnly = False

                            FK04_SetCombo_KanriNo(strComboGetValue, strDate, Me.cboEditor_KanriNo, Nothing, "")
                        End With
                        m_curEditor = Me.cboEditor_KanriNo
                    End If
                Case fldId.AddLine1_SUR, fldId.AddLine2_SUR, fldId.AddLine3_SUR
                    If blnEditable = True Then
                        With Me.txtEditorNum
                            .orgMinValue = -9999999
                            .orgMaxValue = 9999999
                            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.Never
                            .ReadOnly = False
                        End With
                        m_curEditor = Me.txtEditorNum
                    End If
                ' Unit price range is plus or minus 999999999 across nine integer digits, with
                ' decimals from gKetaTANKA_SYOSU_DISP.
                Case fldId.AddLine1_TANKA, fldId.AddLine2_TANKA, fldId.AddLine3_TANKA
                    If blnEditable = True Then
                        With Me.txtEditorNum
                            .orgMinValue = -999999999
                            .orgMaxValue = 999999999
                            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.Never
                            .ReadOnly = False
                        End With
                        m_curEditor = Me.txtEditorNum
                    End If
                Case fldId.AddLine1_BIKOU, fldId.AddLine2_BIKOU, fldId.AddLine3_BIKOU
                    If blnEditable = True Then
                        With Me.txtEditorStr_Nm
                            .MaxLength = 40
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                            .ImeMode = Windows.Forms.ImeMode.Hiragana
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.Never
                            .ReadOnly = False
                        End With
                        m_curEditor = Me.txtEditorStr_Nm
                    End If
            End Select


            ' Side-button visibility was just changed above, so drop permission is applied again
            ' here by the same rule used in InitChildCtrlAllowDrop.
            If m_curEditor Is Me.txtEditorStr_Cd Or m_curEditor Is Me.txtEditorStr_Nm Then
                With CType(m_curEditor, Ctl_GcColorText)
                    If .SideButtons.Count > 0 AndAlso .SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.Never Then
                        .DropDown.AllowDrop = True
                    End If
                End With
            End If

            If m_curEditor IsNot Nothing Then
                ' The field id is kept in Tag so that later handlers can tell which field the
                ' shared control is serving.
                m_curEditor.Tag = intFldNo
            End If



            Exit Sub

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame
            objStackFrame = objStackTrace.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStackFrame.GetMethod.Name
        Finally
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub


    '*--------------------------------------
    '*  Editorの値を更新
    '*--------------------------------------
    Private Sub EditorUpdateFromCell()
        Dim strErrMsg As String = ""

        Dim intFld As Integer
        Dim intDanNo As Integer
        Dim intIdx As Integer
        Dim decValue As Decimal

        Dim SignStatus As GrapeCity.Win.Editors.ValueSignControl = GrapeCity.Win.Editors.ValueSignControl.Both

        Dim strCboValue As String = ""
        Dim intCboIndex As Integer = 0

        Try
            If m_curEditor Is Nothing Then Exit Sub

            intDanNo = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, intFld, intIdx)

            ' Dispatches by the control's type; only the first matching Case runs.
            Select Case True
                Case TypeOf m_curEditor Is Ctl_GcColorText
                    ' Modified is reset after loading, so the loaded cell value is not treated as
                    ' a user edit.
                    DirectCast(m_curEditor, Ctl_GcColorText).Text = SpdComm.GetCellValue_String(Me.spd1_Main, m_curRow, m_curCol)
                    DirectCast(m_curEditor, Ctl_GcColorText).Modified = False

                Case TypeOf m_curEditor Is Ctl_GcColorNum
                    decValue = SpdComm.GetCellValue_Decimal(Me.spd1_Main, m_curRow, m_curCol)

                    Select Case intFld
                        Case fldId.KON_HENK_SUR
                            ' SignStatus starts as Both on every call. For quantity, when the
                            ' first m_DenkuUriHen entry has SUR_FUGO -1 and the cell holds 0 or
                            ' less, only negatives are allowed: -5 gives Negative, while 3 falls
                            ' back to Both.
                            If m_DenkuUriHen(0).SUR_FUGO = -1 AndAlso decValue <= 0 Then
                                SignStatus = GrapeCity.Win.Editors.ValueSignControl.Negative
                            Else
                                SignStatus = GrapeCity.Win.Editors.ValueSignControl.Both
                            End If
                        Case fldId.ODOMETER_END
                            SignStatus = GrapeCity.Win.Editors.ValueSignControl.Positive
                    End Select

                    With DirectCast(m_curEditor, Ctl_GcColorNum)
                        ' The sign rule is applied before the value is assigned.
                        .ValueSign = SignStatus
                        .Value = decValue
                        .Modified = False
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorDate
                    DirectCast(m_curEditor, Ctl_GcColorDate).Text = SpdComm.GetCellValue_Date(Me.spd1_Main, m_curRow, m_curCol)
                    DirectCast(m_curEditor, Ctl_GcColorDate).Modified = False


                Case TypeOf m_curEditor Is Ctl_GcColorDate_NoFormat
                    DirectCast(m_curEditor, Ctl_GcColorDate_NoFormat).Text = SpdComm.GetCellValue_String(Me.spd1_Main, m_curRow, m_curCol)
                    DirectCast(m_curEditor, Ctl_GcColorDate_NoFormat).Modified = False

                Case TypeOf m_curEditor Is Ctl_GcColorCombo


                    Select Case intFld
                        Case fldId.AddLine1_KIKAKU, fldId.AddLine2_KIKAKU, fldId.AddLine3_KIKAKU
                            DirectCast(m_curEditor, Ctl_GcColorCombo).Text = SpdComm.GetCellValue_String(Me.spd1_Main, m_curRow, m_curCol)
                            DirectCast(m_curEditor, Ctl_GcColorCombo).Modified = False
                        Case fldId.HOSYO_TO_FL_NM
                            strCboValue = SpdComm.GetCellValue_String(Me.spd1_Main, m_curRow, m_SpdInfo.Fld(fldId.HOSYO_TO_FL_NM).Retu)
                            ' The text "返却日" selects entry 0; any other text, including an empty
                            ' cell, selects entry 1.
                            If strCboValue = "返却日" Then
                                intCboIndex = 0
                            Else
                                intCboIndex = 1
                            End If

                            DirectCast(m_curEditor, Ctl_GcColorCombo).SelectedIndex = intCboIndex
                            DirectCast(m_curEditor, Ctl_GcColorCombo).Modified = False

                    End Select

                ' The button editor is matched by identity, not type, and simply shows the cell's
                ' text.
                Case m_curEditor Is Me.btnEditorOffYmd
                    Me.btnEditorOffYmd.Text = SpdComm.GetCellValue_String(Me.spd1_Main, m_curRow, m_curCol)


                Case Else
            End Select

            '品名入力情報保持構造体初期化
            m_MeisaiInput_Hin.Initialize()

            Exit Sub

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame
            objStackFrame = objStackTrace.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStackFrame.GetMethod.Name
        Finally
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

    End Sub


    '*--------------------------------------
    '*  Editorをリサイズ
    '*--------------------------------------
    Private Sub ResizeEditor()
        Dim rct As Rectangle

        Dim L As Integer
        Dim T As Integer
        Dim W As Integer
        Dim H As Integer

        rct = New Rectangle

        If m_curEditor IsNot Nothing Then

            ' ResizeEditor has no error handler; a failure here reaches the Catch in ShowEditor.
            rct = SpdComm.GetCellRectangle(spd1, spd1_Main, m_curRow, m_curCol)

            '------------------------------
            '   行列見出しを考慮してLeft,Top
            '------------------------------
            L = rct.Left
            T = rct.Top
            W = rct.Width
            H = rct.Height

            ' A button covers the whole cell. Other editors are inset 2 pixels on each side: a
            ' 100x20 cell at (50,30) gives a 96x16 editor at (52,32).
            If TypeOf m_curEditor Is Button Then
                With m_curEditor
                    .Width = W
                    .Height = H
                    .Left = L
                    .Top = T
                End With
            Else
                With m_curEditor
                    .Width = W - 4
                    .Height = H - 4
                    .Left = L + 2
                    .Top = T + 2
                End With
            End If

        End If

    End Sub

    '*--------------------------------------
    '*  Editorを隠す
    '*--------------------------------------
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Dim strErrMsg As String = ""

        Try
            ' With no editor open there is nothing to write back, and grid focus is left
            ' unchanged.
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            'セルの表示を更新
            CellUpdateFromEditor(Nothing)

            'Editorを隠す
            m_curEditor.Hide()

            'Spreadにフォーカスを設定
            If PI_SpdFocus = True Then spd1.Focus()

            '現在のEditorをクリア
            m_curEditor = Nothing

            ' m_curEditor was cleared only after the write-back and Hide above, both of which act
            ' on the open editor.
            Exit Sub

        Catch ex As Exception
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame
            objStackFrame = objStackTrace.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStackFrame.GetMethod.Name
        Finally
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

End Class
