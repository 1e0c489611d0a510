' Wires the sales-list edit form's events and initial setup. Search-condition controls show help
' text on focus, and F4 or Space in the order and slip number boxes opens a lookup that fills the
' box. Grid cells are edited through floating editor controls that Spread events show, hide and
' reposition, using the shared m_curRow, m_curCol, m_curEditor and m_SpdMouseDownFlg state. Keys
' the editors don't consume go to FncItiranKeyDown. F5 saves and F6 reinitialises. The init
' routines register named cell styles and build m_SpdInfo, whose CellStyleNm values are all names
' registered in SpdMakeNamedStyle.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class SalesListEditForm
    Inherits BaseEditForm

#Region "コード内定数定義"
    '画面名称

    'スプレッドのスタイル名称を定義

#End Region

#Region "フィールド定義"
    'スプレッド定義情報（モジュールレベル）

    Private Sub NrmCtl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        txtGenbaCd.GotFocus,
        txtTokskCd.GotFocus,
        BranchCombo.GotFocus,
        txtSimeYmd.GotFocus,
        OrderNo.GotFocus,
        txtHenkYmd.GotFocus,
        txtDenNo.GotFocus,
        UpdateDate.GotFocus,
        txtDenYmdTo.GotFocus,
        txtDenYmdFr.GotFocus,
        btnF5.GotFocus,
        btnF6.GotFocus,
        btnF7.GotFocus,
        btnF8.GotFocus,
        btnF9.GotFocus,
        btnF10.GotFocus,
        btnF11.GotFocus,
        btnF12.GotFocus,
        btnSearch.GotFocus

        ' Passes the control name with -1, -1 as the cell position, whereas the grid editors pass
        ' "" with the current row and column.
        ShowSetumei(CType(sender, Control).Name, -1, -1)
        ' For a date control that has a value, selects two characters starting at offset 4. An
        ' empty date (Value is Nothing) is left without a selection.
        If TypeOf sender Is Ctl_GcColorDate Then
            Dim tmpCtl As Ctl_GcColorDate = CType(sender, Ctl_GcColorDate)
            If IsNothing(tmpCtl.Value) = False Then
                tmpCtl.SelectionStart = 4
                tmpCtl.SelectionLength = 2
            End If
        End If
    End Sub

    ''' <summary>
    ''' Space or F4 on an editable order number opens the order lookup. A read-only box lets the key
    ''' through untouched.
    ''' </summary>
    Private Sub txtJyuNo_KeyDown(sender As Object, e As KeyEventArgs) Handles OrderNo.KeyDown

        '-----------------------------------------------------------------------
        '　検索ウィンドウ起動用キー（F4、スペース）押下時の処理
        '-----------------------------------------------------------------------
        Dim retList As New List(Of FK03Jyu.gtypFK03Jyu)

        Dim SansyoRtn As Integer = 0

        Select Case e.KeyCode

            Case Keys.Space, Keys.F4

                If OrderNo.ReadOnly = False Then

                    ' Marks the key as handled before opening the lookup so a Space is not also
                    ' typed into the box.
                    e.Handled = True

                    SansyoRtn = FK03Jyu.ShowSansyo(Me, retList,
                        FK03Jyu.genmFK03InitialCond_SyukkaFl.Any, False, False,
                        FK03Jyu.genmFK03JyuInitialCond_LogData.OutOfUse)
                    ' Runs after the lookup returns, whether or not a row was chosen.
                    AppCommon.FK01_FncToTopGamen(Me.Handle, "")

                    ' A return of 0 means a row was chosen, and only the first entry of retList is
                    ' used. Any other return leaves the box unchanged.
                    If SansyoRtn = 0 Then
                        '初期表示データを設定
                        OrderNo.Text = retList(0).JYU_NO
                        ' Clears Modified so the value copied from the lookup is not flagged as a
                        ' user edit.
                        OrderNo.Modified = False
                    End If
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Slip-number counterpart of the order-number handler, using the sales lookup and its DEN_NO.
    ''' </summary>
    Private Sub txtDenNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDenNo.KeyDown

        '-----------------------------------------------------------------------
        '　検索ウィンドウ起動用キー（F4、スペース）押下時の処理
        '-----------------------------------------------------------------------
        Dim retList As New List(Of FK03Uri.gtypFK03Uri)

        Dim SansyoRtn As Integer = 0

        Select Case e.KeyCode

            Case Keys.Space, Keys.F4

                If txtDenNo.ReadOnly = False Then

                    e.Handled = True

                    SansyoRtn = FK03Uri.ShowSansyo(Me, retList,
                        FK03Uri.genmFK03InitialCond_KeijoFl.Any, False, False,
                        FK03Uri.genmFK03UriInitialCond_LogData.OutOfUse)
                    ' Runs after the lookup returns, whether or not a row was chosen.
                    AppCommon.FK01_FncToTopGamen(Me.Handle, "")

                    If SansyoRtn = 0 Then
                        '初期表示データを設定
                        txtDenNo.Text = retList(0).DEN_NO
                        txtDenNo.Modified = False
                    End If
                End If

        End Select
    End Sub

    ''' <summary>
    ''' The search button only delegates to SubModeResult.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click

        SubModeResult()

    End Sub

    Private Sub cboEditableType_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboEditor.KeyPress
        ' A full-width space arrives as a KeyPress character, not as Keys.Space. It is suppressed,
        ' and the drop-down is toggled: opened if closed, closed if open.
        If e.KeyChar = "　" Then  '全角スペース入力の場合
            e.Handled = True

            '--- ドロップダウンの状態を開閉し、末尾の文字を含めチェックが走るようにする
            Dim tmpCtl As MiteRio.Ctl_GcColorCombo = CType(sender, MiteRio.Ctl_GcColorCombo)
            tmpCtl.DroppedDown = Not tmpCtl.DroppedDown
        End If
    End Sub


    Private Sub txtEditor_DropDownOpen(sender As Object, e As DropDownOpeningEventArgs) Handles txtEditorStr_Cd.DropDownOpening, txtEditorNum.DropDownOpening, txtEditorStr_Nm.DropDownOpening
        ' Cancels the built-in drop-down and sends a fabricated F4 KeyDown to the matching editor
        ' handler, so the drop-down button does whatever F4 does in that editor.
        e.Cancel = True
        Dim Eve As New KeyEventArgs(Keys.F4)
        ' Matches on control Name, so a sender outside these three editors does nothing beyond the
        ' cancel.
        Select Case CType(sender, Control).Name
            Case txtEditorStr_Cd.Name    '［文字（コード入力有）］
                txtEditorStr_Cd_KeyDown(sender, Eve)
            Case txtEditorNum.Name       '［数値］
                txtEditorNum_KeyDown(sender, Eve)
            Case txtEditorStr_Nm.Name    '［文字（コード入力無）］
                txtEditorStr_Nm_KeyDown(sender, Eve)
        End Select
    End Sub

    Private Sub txtEditor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        txtEditorYmd.GotFocus,
        txtEditorNum.GotFocus,
        txtEditorTime.GotFocus,
        txtEditorStr_Cd.GotFocus,
        txtEditorStr_Nm.GotFocus,
        cboEditor_Kazei.GotFocus,
        cboEditor.GotFocus,
        btnEditor.GotFocus,
        cboEditor_Hinsyu.GotFocus,
        cboEditor_KanriNo.GotFocus

        ' Help text follows the active grid cell rather than the editor control's name.
        ShowSetumei("", m_curRow, m_curCol)
        If TypeOf sender Is Ctl_GcColorDate Then
            Dim tmpCtl As Ctl_GcColorDate = CType(sender, Ctl_GcColorDate)
            If IsNothing(tmpCtl.Value) = False Then
                tmpCtl.SelectionStart = 4
                tmpCtl.SelectionLength = 2
            End If
        End If
    End Sub

    Private Sub txtEditor_KeyDown(sender As Object, e As KeyEventArgs) Handles _
        txtEditorYmd.KeyDown,
        txtEditorTime.KeyDown,
        txtEditorStr_Nm.KeyDown,
        cboEditor_Kazei.KeyDown,
        cboEditor.KeyDown,
        btnEditor.KeyDown,
        cboEditor_Hinsyu.KeyDown,
        cboEditor_KanriNo.KeyDown

        ' While a custom control's drop-down is open, keys are left to the list and the grid
        ' routine is not called.
        If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then
            Exit Sub
        End If

        ' Keys already consumed by an earlier handler are not passed on to grid navigation.
        If e.Handled = True Then
            Exit Sub
        End If

        Call FncItiranKeyDown(sender, e)

    End Sub

    ''' <summary>
    ''' Tag holds the FieldId of the cell being edited, and it decides which lookup F4 or Space
    ''' opens. Only GENBA_CD has one here.
    ''' </summary>
    Private Sub txtEditorStr_Cd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorStr_Cd.KeyDown

        Dim strErrMsg As String = ""

        Try

            '-----------------------------------------------------------------------
            '　検索ウィンドウ起動用キー（F4、スペース）押下時の処理
            '-----------------------------------------------------------------------
            Select Case e.KeyCode

                Case Keys.Space, Keys.F4
                    ' CInt needs an integer-valued Tag. A non-numeric Tag throws and ends in the
                    ' message box below.
                    Select Case CInt(txtEditorStr_Cd.Tag)
                        '----------------------------------------------------------------
                        '　tagに保持している値により処理を判断
                        '----------------------------------------------------------------

                        Case FieldId.GENBA_CD  '現場CD

                            If txtEditorStr_Cd.ReadOnly = False Then
                                e.Handled = True
                                ' The site lookup is scoped by the customer code of the current
                                ' row's header (m_UriMei(m_curRow).UriHd.TOKSK_CD). A result of 0
                                ' means a site was chosen.
                                If CustomerMaster.FK02_Search_Genba(m_UriMei(m_curRow).UriHd.TOKSK_CD, txtEditorStr_Cd.Text, True, CustomerMaster.FK02Siyokbn.SiyoOn) = 0 Then
                                    txtEditorStr_Cd.Text = CustomerMaster.gusrFK02_Genba.GENBA_CD
                                    ' Modified is true only for the duration of
                                    ' CellUpdateFromEditor(Nothing), so the looked-up code counts
                                    ' as an edit for that call and the editor is clean afterwards.
                                    txtEditorStr_Cd.Modified = True
                                    CellUpdateFromEditor(Nothing)
                                    txtEditorStr_Cd.Modified = False
                                End If
                            End If


                    End Select

            End Select

            '-----------------------------------------------------------------------
            '　一覧キー入力処理（行追加、移動等）
            '-----------------------------------------------------------------------
            If e.Handled = False Then
                ' Any key not consumed above, including Space or F4 on other fields, goes to the
                ' grid navigation routine.
                Call FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this handler's type
            ' and method after the exception text. Shown from Finally only when set, so no
            ' exception leaves the handler.
            Dim oStackTrace As New StackTrace()
            Dim oStackFrame As StackFrame = oStackTrace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & oStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & oStackFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub txtEditorStr_Cd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEditorStr_Cd.KeyPress
        ' Turns a full-width space into a Space KeyDown so it opens the same lookup as a
        ' half-width space.
        If e.KeyChar = "　" Then  '全角スペース入力の場合
            e.Handled = True
            Dim keyargs As KeyEventArgs = New KeyEventArgs(Keys.Space)
            txtEditorStr_Cd_KeyDown(sender, keyargs)
        End If
    End Sub

    Private Sub txtEditorStr_Nm_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorStr_Nm.KeyDown

        Dim strErrMsg As String = ""

        Try

            ' Gives the first grid row of the current record. With DanSuu 1, as SetSpdInfo sets
            ' it, m_curRow Mod 1 is 0 and row 7 gives 7. With DanSuu 2, row 7 would give 6.
            Dim danNo As Integer = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            ' Tag is used as an index into m_SpdInfo.Fld, so it must lie between 0 and FldCnt_All
            ' - 1.
            With m_SpdInfo.Fld(CInt(txtEditorStr_Nm.Tag))    'tagを利用して項目情報を特定

                'Delete,BackSpaceキー押下時の入力可否制御
                If SpdComm.GetCellState_Editable(spd1_Main, danNo + .Dan, .Retu) = False Then
                End If

                Select Case e.KeyCode

                    Case Keys.Delete, Keys.Back, Keys.Space

                End Select
            End With
            '-----------------------------------------------------------------------
            '　一覧キー入力処理（行追加、移動等）
            '-----------------------------------------------------------------------
            If e.Handled = False Then
                ' Keys not consumed here go to the grid navigation routine.
                Call FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            Dim oStackTrace As New StackTrace()
            Dim oStackFrame As StackFrame = oStackTrace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & oStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & oStackFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Also handles KeyDownArrow, so the arrow event goes through the same Back/Delete and
    ''' navigation path.
    ''' </summary>
    Private Sub txtEditorNum_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorNum.KeyDown, txtEditorNum.KeyDownArrow

        Dim strErrMsg As String = ""

        Try

            Select Case e.KeyCode
                Case Keys.Back, Keys.Delete
                    Dim wkTxtEditorNum As MiteRio.Ctl_GcColorNum = txtEditorNum
                    ' Applies when the whole text is selected. An empty editor also matches, since
                    ' "" equals "".
                    If wkTxtEditorNum.SelectedText = wkTxtEditorNum.Text Then
                        Select Case CInt(txtEditorNum.Tag)
                            ' A range in numeric FieldId order from TANKA to HOSYO_KIN, so which
                            ' fields qualify depends on the enum's ordering.
                            Case FieldId.TANKA To FieldId.HOSYO_KIN
                                ' Clearing the whole value of such a field also resets a non-zero
                                ' ValueSign to 0.
                                If wkTxtEditorNum.ValueSign <> 0 Then
                                    wkTxtEditorNum.ValueSign = 0
                                End If
                        End Select
                    End If
            End Select

            '-----------------------------------------------------------------------
            '　一覧キー入力処理（行追加、移動等）
            '-----------------------------------------------------------------------
            If e.Handled = False Then
                Call FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            Dim oStackTrace As New StackTrace()
            Dim oStackFrame As StackFrame = oStackTrace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & oStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & oStackFrame.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub spd1_EnabledChanged(sender As Object, e As EventArgs) Handles Spread.EnabledChanged

    End Sub

    ''' <summary>
    ''' スプレッドEnter時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>スプレッドにフォーカスがきた時のイベント
    ''' </remarks>
    Private Sub spd1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Spread.Enter

        'マウスでセルがクリックされた以外（フォーカス移動でセルがアクティブになった場合）'
        If m_SpdMouseDownFlg = False Then
            '最後にフォーカスがあったエディタ項目にフォーカスを設定
            If m_curEditor IsNot Nothing AndAlso m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
                ' Only a visible, enabled editor is refocused. Otherwise focus stays on the spread
                ' itself.
                m_curEditor.Focus()
            End If
        End If
        ' Cleared on every Enter, so a mouse click suppresses the refocus for one Enter only.
        m_SpdMouseDownFlg = False

    End Sub

    ''' <summary>
    ''' スプレッド セル選択時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>スプレッドでセルが選択された時のイベント
    ''' </remarks>
    Private Sub spd1_EnterCell(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) Handles Spread.EnterCell
        ' Showing the editor for the new cell pairs with HideEditor in spd1_LeaveCell.
        m_SpdMouseDownFlg = False
        'エディタの表示
        Call ShowEditor(e.Row, e.Column, True)
    End Sub

    ''' <summary>
    ''' Keys pressed on the grid itself take the same navigation path as the editors.
    ''' </summary>
    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles Spread.KeyDown
        '一覧キー入力処理（行追加、移動等）
        Call FncItiranKeyDown(sender, e)
    End Sub

    Private Sub spd1_LeaveCell(sender As Object, e As LeaveCellEventArgs) Handles Spread.LeaveCell
        '選択セル移動時にエディタの非表示
        m_SpdMouseDownFlg = False
        ' Hides the editor before the active cell moves. spd1_EnterCell then shows it at the new
        ' cell.
        Call HideEditor(True)

    End Sub

    Private Sub spd1_LeftChange(sender As Object, e As LeftChangeEventArgs) Handles Spread.LeftChange
        ' Frozen columns do not scroll horizontally, so the editor is repositioned only when the
        ' active column is past the frozen count.
        If m_curEditor IsNot Nothing AndAlso m_curCol >= spd1_Main.FrozenColumnCount Then   'アクティブセルが非固定列の場合
            Call ResizeEditor()
        End If
    End Sub

    ''' <summary>
    ''' spd1_Enter reads this flag. spd1_Enter, spd1_EnterCell and spd1_LeaveCell clear it.
    ''' </summary>
    Private Sub spd1_MouseDown(sender As Object, e As MouseEventArgs) Handles Spread.MouseDown
        'マウスでセルがクリックの場合はフォーカス移動でのエディタ表示をしないためのフラグON'
        m_SpdMouseDownFlg = True
    End Sub

    Private Sub spd1_TopChange(sender As Object, e As TopChangeEventArgs) Handles Spread.TopChange
        ' Vertical counterpart: frozen rows do not scroll, so only an editor on a non-frozen row
        ' is repositioned.
        If m_curEditor IsNot Nothing AndAlso m_curRow >= spd1_Main.FrozenRowCount Then   'アクティブセルが非固定行の場合
            Call ResizeEditor()
        End If
    End Sub

    Private Sub pnlDenpyo_Spd_Enter(sender As Object, e As EventArgs) Handles pnlDenpyo_Spd.Enter
        ShowSetumei("", m_curRow, m_curCol)
    End Sub

    Private Sub pnlDenpyo_Spd_Leave(sender As Object, e As EventArgs) Handles pnlDenpyo_Spd.Leave
        ' Commits the editor's contents when focus leaves the grid panel. Passes the form's
        ' ActiveControl at that moment, whereas the site lookup passes Nothing.
        CellUpdateFromEditor(Me.ActiveControl)
    End Sub

#End Region


#Region "ボタン制御"
    ''' <summary>
    ''' F5 saves through SubDataUpdate.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

        '-------------------------------------------------------------------
        'データ保存
        '-------------------------------------------------------------------
        Call SubDataUpdate()


    End Sub

    Protected Overrides Sub SubF6Syori()

        ' F6 returns the form to its initial mode through SubModeInit.
        Call SubModeInit()

    End Sub

    ''' <summary>
    ''' F7 through F11 are overridden with empty bodies, so those keys do nothing on this form.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()
    End Sub

    Protected Overrides Sub SubF8Syori()
    End Sub
    Protected Overrides Sub SubF9Syori()
    End Sub


    Protected Overrides Sub SubF10Syori()
    End Sub

    Protected Overrides Sub SubF11Syori()
    End Sub

#End Region

#Region "初期処理"
    ''' <summary>
    ''' コントロールの各種プロパティ設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetNrmCtlProperty()

        ' Every date control here, including the grid editor txtEditorYmd, gets the same minimum
        ' and maximum bounds as strings.
        With txtSimeYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With txtHenkYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        '売上伝票番号
        With txtDenNo
            ' The slip number gets a literal format and IME off. The order number takes both from
            ' the shared AppCommon.gusrEditerCharSet_DenNo setting. Both are limited to 9
            ' characters.
            .Format = "9"
            .ImeMode = ImeMode.Off
            .MaxLength = 9
        End With
        '受注番号
        With OrderNo
            .Format = AppCommon.gusrEditerCharSet_DenNo.Format
            .ImeMode = AppCommon.gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With

        With txtDenYmdFr
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With txtDenYmdTo
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With UpdateDate
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With txtEditorYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        '画面に配置されたコントロールでDragDrop許可対象を設定
        Call InitChildCtrlAllowDrop(grpJoken)
        ' Sets drag-and-drop permission for the controls inside both group boxes.
        Call InitChildCtrlAllowDrop(grpDenpyo)

    End Sub

    ''' <summary>
    ''' スプレッドの名前付きスタイルを生成
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:成功,0以外:失敗</returns>
    ''' <remarks></remarks>
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        ' -255 stays the result unless every call succeeds. A failing SpdComm call fills PO_ErrMsg
        ' by reference and Exit Try leaves -255. An exception also leaves -255, with the message
        ' built below.
        SpdMakeNamedStyle = -255

        Try

            PO_ErrMsg = ""

            ' Each style is registered under a C_STYLENAME_ constant. SetSpdInfo later refers to
            ' these by name through CellStyleNm.
            If SpdComm.AddNamedStyle_CheckBox(Me.Spread, C_STYLENAME_CHK, PO_ErrMsg, False, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_Text(Me.Spread, C_STYLENAME_TEXT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_Text(Me.Spread, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_Text(Me.Spread, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_DateTime(Me.Spread, C_STYLENAME_YMD, PO_ErrMsg, FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDate, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            ' The amount style has 0 decimals and a range of ±99999999999. The integer style below
            ' also has 0 decimals, a narrower ±999999999 range, and False for the sixth argument.
            If SpdComm.AddNamedStyle_Currency(Me.Spread, C_STYLENAME_KIN, 0, -99999999999, 99999999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Currency(Me.Spread, C_STYLENAME_INTEGER, 0, -999999999, 999999999, False, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            ' Quantity, JUR and unit-price decimals come from AppCommon.gKeta*_SYOSU_DISP, so
            ' display precision follows those shared values rather than a literal.
            If SpdComm.AddNamedStyle_Currency(Me.Spread, C_STYLENAME_SUR, AppCommon.gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_Currency(Me.Spread, C_STYLENAME_JUR, AppCommon.gKetaJUR_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_Currency(Me.Spread, C_STYLENAME_TANKA, AppCommon.gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            SpdMakeNamedStyle = 0

        Catch ex As Exception
            Dim oStackTrace As New StackTrace()
            Dim oStackFrame As StackFrame = oStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & oStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & oStackFrame.GetMethod().Name

        End Try

    End Function


    ''' <summary>
    ''' スプレッドの初期設定
    ''' </summary>
    ''' <returns>0:成功,0以外:失敗</returns>
    ''' <remarks></remarks>
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer

        ' Same convention as SpdMakeNamedStyle: -255 unless the whole setup completes, with the
        ' reason in PO_ErrMsg.
        SetSpdInfo = -255

        Try

            PO_ErrMsg = ""

            '-------------------------------------------------------------------
            'スプレッドの基本情報（1明細1行、1項目1列で列番号＝FieldId）
            '-------------------------------------------------------------------
            With m_SpdInfo
                ' One grid row per record, and column counts equal field counts because each field
                ' has exactly one column.
                .DanSuu = 1
                .FldCnt_Dsp = FieldId.Count_Dsp
                .FldCnt_All = FieldId.Count_All
                .ColCnt_Dsp = FieldId.Count_Dsp
                .ColCnt_All = FieldId.Count_All
                ' Fld gets indices 0 to Count_All - 1. For example, a Count_All of 30 gives Fld(0)
                ' to Fld(29), matching the loop below.
                ReDim .Fld(.FldCnt_All - 1)
                ' Blank cells are shown as empty text in the plain text style.
                .BlankCellStyleNm = C_STYLENAME_TEXT
                .BlankCellValue = ""
            End With

            '-------------------------------------------------------------------
            'スプレッドの項目情報（表示項目の後に非表示項目 DATA_NO, LINE_NO）
            '-------------------------------------------------------------------
            For i As Integer = 0 To FieldId.Count_All - 1
                With m_SpdInfo.Fld(i)
                    .Initialize()
                    ' The name is the FieldId member name. An index with no member would give its
                    ' number as text.
                    .Nm = CType(i, FieldId).ToString
                    .Dan = 0    '1段なので固定値
                    ' The column index equals the FieldId value, which is what lets Tag values and
                    ' column numbers be used interchangeably.
                    .Retu = i
                    ' The first Count_Dsp fields are displayed and the rest are hidden.
                    .IsDisp = (i < FieldId.Count_Dsp)
                    .IsSkip = True      '入力項目のスキップは運用設定（ChangeFromSettei_Skip）で決まる
                    .CanEditAsNewRow = False
                    .ValueAsNewRow = ""

                    ' Numeric fields get a numeric style and a new-row value of Decimal 0. All
                    ' other fields keep "" from above. For example, SUR gets the quantity style
                    ' and 0D, and DEN_NO gets right-aligned text.
                    Select Case i
                        Case FieldId.DEN_NO, FieldId.JYU_NO
                            .CellStyleNm = C_STYLENAME_TEXT_RIGHT
                        Case FieldId.KIKAN_KARA, FieldId.HOSYO_KIKAN_KARA, FieldId.OFF_YMD_Btn
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                        Case FieldId.DEN_YMD, FieldId.SIME_YMD, FieldId.KIKAN_FROM, FieldId.KIKAN_TO, FieldId.HOSYO_KIKAN_FROM, FieldId.HOSYO_KIKAN_TO
                            .CellStyleNm = C_STYLENAME_YMD
                        Case FieldId.SUR
                            .CellStyleNm = C_STYLENAME_SUR : .ValueAsNewRow = 0D
                        ' DATA_NO and LINE_NO are hidden but still get the integer style and a 0
                        ' new-row value.
                        Case FieldId.TUKISU, FieldId.NISSU, FieldId.HOSYO_NISSU, FieldId.DATA_NO, FieldId.LINE_NO
                            .CellStyleNm = C_STYLENAME_INTEGER : .ValueAsNewRow = 0D
                        Case FieldId.TANKA, FieldId.KIHON_TANKA, FieldId.HOSYO_TANKA
                            .CellStyleNm = C_STYLENAME_TANKA : .ValueAsNewRow = 0D
                        Case FieldId.KIN, FieldId.KIHON_KIN, FieldId.HOSYO_KIN
                            .CellStyleNm = C_STYLENAME_KIN : .ValueAsNewRow = 0D
                        ' Any field not listed falls back to left-aligned text.
                        Case Else
                            .CellStyleNm = C_STYLENAME_TEXT
                    End Select
                End With
            Next

            SetSpdInfo = 0

        Catch ex As Exception
            Dim oStackTrace As New StackTrace()
            Dim oStackFrame As StackFrame = oStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & oStackFrame.GetMethod().ReflectedType.ToString & vbCrLf & oStackFrame.GetMethod().Name
        End Try

    End Function

#End Region


End Class
