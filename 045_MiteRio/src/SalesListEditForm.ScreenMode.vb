' Sets up the sales-list edit screen: shortcut keys for the editor controls, the spreadsheet's
' layout and locking, and switching the form between its init-error, condition-entry and result
' modes. ShowEditor places one editor control over the active grid cell, highlights the current
' row and fills the header labels from that row's sales data. The form-level fields m_Mode,
' m_curRow, m_curCol and m_curEditor hold this state; SubChangeMode writes m_Mode, and ShowEditor
' and ChangeKosinBtnStateToCanUse read it. Recursive helpers walk nested Panels and GroupBoxes to
' enable controls, clear their Modified flags or allow drop. The two setup functions catch
' exceptions and report them through a ByRef message and a return code; the mode and editor subs
' show a message box.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class SalesListEditForm
    Inherits BaseEditForm



    ''' <summary>
    ''' ショートカットの設定
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ用</param>
    ''' <returns>0:正常終了、-255:想定外エラー</returns>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        ' Starts at -255 so that any exit through the Catch keeps the unexpected-error code; only
        ' reaching the end of the Try sets 0.
        SetShortcutsAll = -255

        Dim wCs As New List(Of String)

        Try
            PO_ErrMsg = ""

            '◆テキスト系（編集対象一覧）
            wCs.Clear()
            ' Collects the names of every editor control, text boxes, combos and the editor
            ' button, so one CtlDef.SetShortcuts call with True can enable the shortcuts for just
            ' this set.
            wCs.Add(Me.txtEditorYmd.Name)
            wCs.Add(Me.txtEditorTime.Name)
            wCs.Add(Me.txtEditorNum.Name)
            wCs.Add(Me.txtEditorStr_Cd.Name)
            wCs.Add(Me.txtEditorStr_Nm.Name)
            wCs.Add(Me.cboEditor.Name)
            wCs.Add(btnEditor.Name)
            wCs.Add(Me.cboEditor_Hinsyu.Name)
            wCs.Add(Me.cboEditor_Kazei.Name)

            CtlDef.SetShortcuts(Me, Me.GcShortcut1, wCs.ToArray, True)    'テキスト系のみ有効
            '◆日付（編集対象一覧）
            wCs.Clear()
            ' wCs was cleared just above, so each per-type call below gets an empty array; the
            ' combo calls pass Nothing instead.
            CtlDef.SetShortcuts_Date(Me.txtEditorYmd, Me.GcShortcut1, wCs.ToArray, False)
            CtlDef.SetShortcuts_Date(Me.txtEditorTime, Me.GcShortcut1, wCs.ToArray, False)
            '◆数値（編集対象一覧）
            CtlDef.SetShortcuts_Number(Me.txtEditorNum, Me.GcShortcut1, wCs.ToArray, False)
            '◆テキストボックス（編集対象一覧）
            CtlDef.SetShortcuts_Control(Me.txtEditorStr_Cd, Me.GcShortcut1, wCs.ToArray, False)
            CtlDef.SetShortcuts_Control(Me.txtEditorStr_Nm, Me.GcShortcut1, wCs.ToArray, False)
            '◆コンボ基本（編集対象一覧）
            CtlDef.SetShortcuts_Combo(Me.cboEditor, Me.GcShortcut1, Nothing, False)
            CtlDef.SetShortcuts_Combo(Me.cboEditor_Hinsyu, Me.GcShortcut1, Nothing, False)
            CtlDef.SetShortcuts_Combo(Me.cboEditor_Kazei, Me.GcShortcut1, Nothing, False)

            SetShortcutsAll = 0

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message ends with this class name and
            ' method name after the exception text.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' スプレッドの初期処理
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ用</param>
    ''' <returns>0:正常終了、-255:想定外エラー</returns>
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer
        ' Same return-code rule as SetShortcutsAll: -255 stays unless every step below finishes.
        SpdInitialize = -255

        Try
            PO_ErrMsg = ""

            ' Always shows the sheet tab strip, even when there is only one sheet.
            Spread.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            Spread.Dock = DockStyle.Fill                             'スプレッドを画面にドック

            SpdComm.SetFocusIndicator(Spread)                         '選択セル表示
            SpdComm.ChangeInputmap(Spread)                            '選択セル内部改行無効、Tabキーで最終列の次は先頭行へ移動

            'データ入力時になにも選択表示されない不具合対応
            Spread.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None


            '共通設定
            With spd1_Main
                'シートビュー
                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1     '行列番号をＲ１Ｃ１形式
                ' Single policy with Cell unit means at most one cell is selected at a time, which
                ' matches the one-editor-per-cell model used by ShowEditor.
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single   '選択範囲モード＝単一選択
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell        'セル単位の選択
                .OperationMode = FarPoint.Win.Spread.OperationMode.Normal           '操作モード
                ' Rows(-1) addresses all rows, so neither data rows nor column-header rows can be
                ' resized by the user.
                .Rows.Default.Height = 20
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False

                '行列
                .ColumnCount = m_SpdInfo.ColCnt_All
                '2020/05 内容非表示列を作成 STA
                '内容非表示列を非表示にする
                .Columns(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False
                '2020/05 内容非表示列を作成 END

                '列スタイル設定
                For ii As Integer = 0 To m_SpdInfo.FldCnt_All - 1
                    ' Each field's column gets that field's named style. Every column is locked
                    ' except check-box-style ones, so once the sheet is protected below, only
                    ' check boxes can be changed directly in the grid.
                    With m_SpdInfo.Fld(ii)
                        spd1_Main.Columns(.Retu).StyleName = .CellStyleNm
                        spd1_Main.Columns(.Retu).Locked = (.CellStyleNm <> C_STYLENAME_CHK)
                    End With
                Next

                'スタイルを消さないように別途設定
                With m_SpdInfo.Fld(FieldId.KIKAKU)
                    ' The title is written after the style loop, and only to the header cell at
                    ' row Dan and column Retu, so the column style assigned above is not replaced.
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = AppCommon.gstrKIKAKU_TITLE
                End With


                '固定列数
                .FrozenColumnCount = 9




                '2012/08/10 画面動作変更STA
                .Protect = True
                '2012/08/10 画面動作変更END

                .SheetCorner.DefaultStyle.Locked = False        'シートの外枠（行・列数の部分：一番左上のセル。A1）
                ' Header and corner styles are unlocked even though the sheet is protected; only
                ' data cells follow the column Locked flags.
                .RowHeader.DefaultStyle.Locked = False          '行ヘッダー
                .ColumnHeader.DefaultStyle.Locked = False       '列ヘッダー

            End With

            ' Reached only when every setting above succeeded.
            SpdInitialize = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name
        End Try

    End Function

#Region "SpdInfoのメソッド"
    ''' <summary>
    ''' Lookups into m_SpdInfo.Fld. Retu is the grid column index. Dan is used as the column-header
    ''' row index, as in SpdInitialize.
    ''' </summary>
    Private Function SpdInfo_Retu(PI_FieldID As FieldId) As Integer
        Return m_SpdInfo.Fld(PI_FieldID).Retu
    End Function

    ''' <summary>
    ''' Integer overload for callers holding a plain index. There is no range check, so a bad index
    ''' fails inside Fld.
    ''' </summary>
    Private Function SpdInfo_Retu(PI_FieldID As Integer) As Integer
        Return m_SpdInfo.Fld(PI_FieldID).Retu
    End Function

    Private Function SpdInfo_Dan(PI_FieldID As FieldId) As Integer
        Return m_SpdInfo.Fld(PI_FieldID).Dan
    End Function

    Private Function SpdInfo_Dan(PI_FieldID As Integer) As Integer
        Return m_SpdInfo.Fld(PI_FieldID).Dan
    End Function
#End Region


    ''' <summary>
    ''' Applies a screen mode: which groups are visible and enabled, and which function keys F5 to
    ''' F11 are usable. An unknown mode only produces a message, but m_Mode is still set.
    ''' </summary>
    Private Sub SubChangeMode(PI_Mode As MyMode)

        Dim wErrMsg As String = ""

        Try

            Select Case PI_Mode
                ' Init error: both groups are hidden and disabled, and every function key from F5
                ' to F11 is out of use.
                Case MyMode.InitErr
                    With grpJoken
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpDenpyo
                        .Enabled = False
                        .Visible = False
                    End With

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Condition entry: condition inputs are enabled and the result group is hidden, so
                ' no function key from F5 to F11 is usable yet.
                Case MyMode.Joken
                    With grpJoken
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(pnlJoken, True)
                    ' The branch combo stays locked when a branch other than the first item is
                    ' already selected and the user's role is not OtherJigyoOK.
                    If BranchCombo.SelectedIndex <> 0 Then
                        If AppCommon.gstrInpYaku <> SalesDefinitions.genmYaku.OtherJigyoOK Then
                            BranchCombo.Enabled = False
                        End If
                    End If

                    With grpDenpyo
                        .Enabled = False
                        .Visible = False
                    End With

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)

                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Results: both groups are shown, but the condition inputs are disabled so the
                ' search conditions cannot change while results are displayed.
                Case MyMode.Kekka
                    With grpDenpyo
                        .Enabled = True
                        .Visible = True
                    End With
                    With grpJoken
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(pnlJoken, False)


                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    ' F6 is the only key from F5 to F11 usable on entering this mode; F5 is
                    ' enabled later by ChangeKosinBtnStateToCanUse.
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)


                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case Else
                    wErrMsg = "入力パラメータが不正です。" & vbNewLine & "PI_Mode = " & CStr(PI_Mode) & "  SubChangeModeプロシージャ"
            End Select

            ' Runs after the Select, including the Case Else path. It does not run if an exception
            ' was thrown earlier.
            m_Mode = PI_Mode

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            ' One message box covers both an invalid mode and an exception.
            If wErrMsg <> "" Then MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Recursive. It toggles only the listed input control types and Buttons. Panels and GroupBoxes
    ''' are not toggled themselves but are searched for children. All other controls, such as
    ''' labels, are left unchanged.
    ''' </summary>
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, PI_ChildEnabled As Boolean)

        Dim sName As String


        For Each tCtrl As Control In PI_Container.Controls
            Select Case True
                Case TypeOf tCtrl Is Ctl_GcColorText _
                       , TypeOf tCtrl Is Ctl_GcColorNum _
                       , TypeOf tCtrl Is Ctl_GcColorDate _
                       , TypeOf tCtrl Is Ctl_GcColorCombo _
                       , TypeOf tCtrl Is Ctl_GcCdBox _
                       , TypeOf tCtrl Is Ctl_ColorCheck _
                       , TypeOf tCtrl Is Ctl_ColorRadio _
                       , TypeOf tCtrl Is Button
                    tCtrl.Enabled = PI_ChildEnabled
                Case TypeOf tCtrl Is Panel _
                    , TypeOf tCtrl Is GroupBox

                    sName = tCtrl.Name
                    If tCtrl.HasChildren Then
                        SetChildCtrlEnabled(tCtrl, PI_ChildEnabled)
                    End If
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Clears Modified on the five custom input types in each container passed, descending into
    ''' Panels and GroupBoxes. The check and radio controls are not reset here.
    ''' </summary>
    Private Sub InitChildCtrlModified(ByVal ParamArray PI_Container() As Control)

        Dim ii As Integer

        For ii = 0 To PI_Container.Length - 1
            For Each tCtrl As Control In PI_Container(ii).Controls
                Select Case True
                    Case TypeOf tCtrl Is Ctl_GcColorText
                        DirectCast(tCtrl, Ctl_GcColorText).Modified = False
                    Case TypeOf tCtrl Is Ctl_GcColorNum
                        DirectCast(tCtrl, Ctl_GcColorNum).Modified = False
                    Case TypeOf tCtrl Is Ctl_GcColorDate
                        DirectCast(tCtrl, Ctl_GcColorDate).Modified = False
                    Case TypeOf tCtrl Is Ctl_GcColorCombo
                        DirectCast(tCtrl, Ctl_GcColorCombo).Modified = False
                    Case TypeOf tCtrl Is Ctl_GcCdBox
                        DirectCast(tCtrl, Ctl_GcCdBox).Modified = False
                    Case TypeOf tCtrl Is Panel _
                            , TypeOf tCtrl Is GroupBox
                        If tCtrl.HasChildren Then
                            InitChildCtrlModified(tCtrl)
                        End If
                End Select
            Next
        Next

    End Sub

    ''' <summary>
    ''' Of the input types, only Ctl_GcColorText is handled, and drop is enabled on its drop-down
    ''' only when its first side button is shown.
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)

        Dim ii As Integer
        For ii = 0 To PI_Container.Length - 1
            For Each tCtrl As Control In PI_Container(ii).Controls
                Select Case True
                    Case TypeOf tCtrl Is Ctl_GcColorText
                        With DirectCast(tCtrl, Ctl_GcColorText)
                            ' 2015/08/28 CHG 【GC】サイドボタン修正 ---------------------------------STA
                            If .SideButtons.Count > 0 Then
                                ' The Count check above prevents indexing Item(0) on a text box
                                ' that has no side buttons.
                                If .SideButtons.Item(0).Visible <> ButtonVisibility.NotShown Then .DropDown.AllowDrop = True
                            End If
                            ' 2015/08/28 CHG 【GC】サイドボタン修正 ---------------------------------END


                        End With
                    Case TypeOf tCtrl Is Panel _
                            , TypeOf tCtrl Is GroupBox
                        If tCtrl.HasChildren Then
                            InitChildCtrlAllowDrop(tCtrl)
                        End If
                End Select
            Next
        Next

    End Sub

    ''' <summary>
    ''' Enables F5 only in result mode, and only when it is currently disabled, so repeated edits do
    ''' not re-apply the button state.
    ''' </summary>
    Private Sub ChangeKosinBtnStateToCanUse()

        If m_Mode = MyMode.Kekka AndAlso btnF5.Enabled = False Then
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
        End If

    End Sub

    ''' <summary>
    ''' Moves editing to the given cell. It repaints row highlighting, updates the header labels,
    ''' sets the active cell, then shows and focuses the matching editor. A negative row skips the
    ''' highlighting and labels and does not select a cell.
    ''' </summary>
    Private Sub ShowEditor(PI_Row As Integer, PI_Col As Integer, Optional PI_EditorFocus As Boolean = True)

        Dim wErrMsg As String = ""

        Try
            'SpreadのActiveCellに引数の行列を設定した後、専用のイベントを起動させる。

            If PI_Row >= 0 Then
                ' Colours are changed only when the row really changes. Columns 2, 3 and 7 of the
                ' previous row are reset first, then the new row is painted.
                If m_curRow <> PI_Row Then
                    ' A negative m_curRow means no row was highlighted before, so there is nothing
                    ' to restore.
                    If m_curRow >= 0 Then
                        Spread.ActiveSheet.Cells(m_curRow, 2).BackColor = CtlDef.lockedBackColor
                        Spread.ActiveSheet.Cells(m_curRow, 3).BackColor = CtlDef.lockedBackColor
                        Spread.ActiveSheet.Cells(m_curRow, 7).BackColor = CtlDef.lockedBackColor
                        ' Only LINE_NO 1 shows text in columns 2 and 3; on other lines the text
                        ' colour equals the background, which hides repeated values. Example:
                        ' moving from a LINE_NO 2 row to a LINE_NO 1 row leaves the old row's text
                        ' invisible on the locked colour and shows the new row's text white on
                        ' SteelBlue.
                        If m_UriMei(m_curRow).UriBd.LINE_NO = 1 Then
                            Spread.ActiveSheet.Cells(m_curRow, 2).ForeColor = Color.Black
                            Spread.ActiveSheet.Cells(m_curRow, 3).ForeColor = Color.Black
                        Else
                            Spread.ActiveSheet.Cells(m_curRow, 2).ForeColor = CtlDef.lockedBackColor
                            Spread.ActiveSheet.Cells(m_curRow, 3).ForeColor = CtlDef.lockedBackColor
                        End If
                        Spread.ActiveSheet.Cells(m_curRow, 7).ForeColor = Color.Black
                    End If
                    Spread.ActiveSheet.Cells(PI_Row, 2).BackColor = Color.SteelBlue
                    Spread.ActiveSheet.Cells(PI_Row, 3).BackColor = Color.SteelBlue
                    Spread.ActiveSheet.Cells(PI_Row, 7).BackColor = Color.SteelBlue
                    If m_UriMei(PI_Row).UriBd.LINE_NO = 1 Then
                        Spread.ActiveSheet.Cells(PI_Row, 2).ForeColor = Color.White
                        Spread.ActiveSheet.Cells(PI_Row, 3).ForeColor = Color.White
                    Else
                        Spread.ActiveSheet.Cells(PI_Row, 2).ForeColor = Color.SteelBlue
                        Spread.ActiveSheet.Cells(PI_Row, 3).ForeColor = Color.SteelBlue
                    End If
                    Spread.ActiveSheet.Cells(PI_Row, 7).ForeColor = Color.White

                    ' The header labels come from the row's header record (UriHd) and detail
                    ' record (UriBd) in m_UriMei, indexed by grid row.
                    Me.lblHyoji_DenYmd.Text = DateConvert.Com06_DayFmt(m_UriMei(PI_Row).UriHd.DEN_YMD)
                    Me.lblHyoji_SimeYmd.Text = DateConvert.Com06_DayFmt(DateConvert.Com06_99toDD(m_UriMei(PI_Row).UriHd.SIME_YMD))
                    Dim wKikan As String = DateConvert.ToYMDFormat(m_UriMei(PI_Row).UriBd.KIKAN_FROM, DateConvert.FORMAT_DATE_TYPE.SLASH_2YMD) & "～" & DateConvert.ToYMDFormat(m_UriMei(PI_Row).UriBd.KIKAN_TO, DateConvert.FORMAT_DATE_TYPE.SLASH_2YMD)
                    ' When both period dates format to empty text, wKikan is only the separator,
                    ' so the label is cleared rather than showing a lone "～".
                    If wKikan <> "～" Then
                        Me.lblHyoji_SeiqKikan.Text = wKikan
                    Else
                        Me.lblHyoji_SeiqKikan.Text = ""
                    End If

                    Me.lblHyoji_StartYmd.Text = DateConvert.Com06_DayFmt(m_UriMei(PI_Row).UriHd.START_YMD)
                    Me.lblHyoji_HenkYmd.Text = DateConvert.Com06_DayFmt(m_UriMei(PI_Row).UriBd.HENK_YMD)


                End If
            End If

            ' Stored even for a negative row, so the next call compares against this value.
            m_curCol = PI_Col
            m_curRow = PI_Row

            ' Cleared so an editor from the previous cell is never reused; SetEditor picks one for
            ' the new position.
            m_curEditor = Nothing

            If PI_EditorFocus = True Then
                ' The explanation text is refreshed only when the editor will take focus.
                ShowSetumei("", PI_Row, PI_Col)
            End If

            If m_curRow >= 0 AndAlso m_curCol >= 0 Then
                With Spread
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                End With
            End If

            SetEditor()
            ' The cell has no editor, for example a check-box column, so the cell stays selected
            ' and nothing is shown.
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            ' Order matters: the value is loaded from the cell and the editor is sized to it
            ' before Show and BringToFront place it above the grid.
            EditorUpdateFromCell()

            ResizeEditor()

            m_curEditor.Show()
            m_curEditor.BringToFront()

            If PI_EditorFocus = True Then
                m_curEditor.Focus()
            End If


        Catch ex As Exception

            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            wErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString _
                    & vbNewLine & st.GetMethod().Name

        Finally
            If wErrMsg <> "" Then MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try


    End Sub

End Class
