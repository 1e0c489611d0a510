' Runs the search side of a bulk shipping screen: it sets up the spread grid, switches the form
' between an init-error, a condition-entry and a result mode, shows help text for the focused
' item, and fills the grid from a search. SubSearchData checks the conditions with ErrCheck_1,
' builds a condition structure, reads the data into the shared m_ds dataset, passes its first
' table to SetSpdFromDs and only then calls SubChangeMode(MyMode.Kekka). The editor, key and
' help-text methods share the current cell in m_curRow and m_curCol, and the open editor in
' m_curEditor. Most methods catch exceptions and report them in a message box titled with
' C_GAMEN_NAME.
Imports FarPoint.Win.Spread
Partial Public Class FRM_F32_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Title used for every message box raised from this part of the class.
    ''' </summary>
    Private Const C_GAMEN_NAME As String = "一括出荷処理"


    ''' <summary>
    ''' Shows nothing itself. It returns 0 on success and -255 if any setting throws, and then puts
    ''' the exception message, declaring type and method name in PO_ErrMsg. The caller must check
    ''' the result.
    ''' </summary>
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer

        ' Failure value is preset, so only a Try block that runs to its end turns the result into
        ' 0.
        SpdInitialize = -255

        Try
            PO_ErrMsg = ""

            With Me.spd1
                '**** シート一覧初期設定
                .TabStripPolicy = TabStripPolicy.Always
                .Dock = DockStyle.Fill
                'フォーカス時にセル範囲選択とする
                SpdComm.SetFocusIndicator(Me.spd1)
                SpdComm.ChangeInputmap(Me.spd1)    'Enter押下時に右隣へ移動する処理に含まないキーを設定
                .SelectionBlockOptions = SelectionBlockOptions.None
            End With

            With Me.spd1_Main
                .ReferenceStyle = Model.ReferenceStyle.A1  'セル位置をアルファベットで表示する
                .SelectionPolicy = Model.SelectionPolicy.Single    '1つのセルのみ選択
                .SelectionUnit = Model.SelectionUnit.Cell
                .OperationMode = OperationMode.Normal  '**固定**

                '行の高さ
                .Rows.Default.Height = 20
                ' Index -1 addresses all rows in FarPoint Spread, so no data row or column-header
                ' row height can be dragged by the user.
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False

                ' Column 0 is hidden. ShowSetumei reads column 1 of a row: 0 there marks an order
                ' header row and any other value marks a detail row.
                spd1_Main.Columns(0).Visible = False

            End With
            SpdInitialize = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + st.GetMethod().ReflectedType.ToString + ControlChars.CrLf + st.GetMethod().Name
        End Try
    End Function


    ''' <summary>
    ''' Sets group visibility, group enablement and function-key states for the requested mode, then
    ''' records the mode in m_Mode. Errors are collected in strErrMsg and shown once, in Finally.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim strErrMsg As String = ""

        Try

            Select Case PI_Mode
                ' Initialisation failed: both groups are hidden and disabled, and F5 to F11 are
                ' all out of use.
                Case MyMode.InitErr
                    With Me.grpJoken
                        .Enabled = False
                        .Visible = False
                    End With

                    With Me.grpKekka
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

                ' Condition entry: every input in pnlJoken is editable and the result group is
                ' hidden.
                Case MyMode.Joken
                    With Me.grpJoken
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(Me.pnlJoken, True)
                    ' The office combo is locked when an item other than the first is selected and
                    ' the user's role is not the one allowed to choose other offices. For example,
                    ' index 2 with another role disables it, while index 0 leaves it enabled.
                    If Me.cboJigyou.SelectedIndex <> 0 _
                        AndAlso gstrInpYaku <> FKDef.genmYaku.OtherJigyoOK Then
                        Me.cboJigyou.Enabled = False
                    End If

                    With Me.grpKekka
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

                ' Result mode keeps the conditions visible but read-only, so they still show what
                ' was searched.
                Case MyMode.Kekka
                    With Me.grpJoken
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(Me.pnlJoken, False)

                    With Me.grpKekka
                        .Enabled = True
                        .Visible = True
                    End With
                    '貸出明細の発行権限
                    If Not (FK01_Kengen_CanUse(m_nKyokaKbn_KasiLst)) Then
                        ' Without permission for the lending statement, the box is unchecked as
                        ' well as disabled, so a value left checked earlier cannot request that
                        ' output.
                        With Me.chkSokudenKasiwatasi
                            .Enabled = False
                            .Checked = False
                        End With
                    End If
                    '納品書の発行権限
                    If Not (FK01_Kengen_CanUse(m_nKyokaKbn_NhnLst)) Then
                        ' The delivery-note box follows the same permission rule as the
                        ' lending-statement box above.
                        With Me.chkSokudenNouhin
                            .Enabled = False
                            .Checked = False
                        End With
                    End If

                    ' In result mode only F5 (execute) and F6 can be used.
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' An unknown mode changes no control. The message built here is shown in Finally.
                Case Else
                    strErrMsg = "入力パラメータが不正です。" + ControlChars.CrLf _
                              + "PI_Mode = " + CStr(PI_Mode) + "  SubChangeModeプロシージャ"

            End Select

            m_Mode = PI_Mode

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + st.GetMethod().ReflectedType.ToString + ControlChars.CrLf + st.GetMethod().Name
        Finally
            ' Shows both the invalid-mode message and any caught exception.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '----------------------------------------------------------------------------------------------------
    '   機能：   指定したコントロールの子コントロールのEnable/Disabledを切り替える処理
    '----------------------------------------------------------------------------------------------------
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, ByVal PI_ChildEnabled As Boolean)
        Dim objChildCtrl As Control
        Dim strCtrlName As String

        ' Walks the direct children. Input controls and buttons are toggled. Panels and group
        ' boxes are not toggled themselves but are searched recursively, so nested inputs follow
        ' the setting while the containers keep their own state. Other control types, such as
        ' labels, are left unchanged.
        For Each objChildCtrl In PI_Container.Controls
            Select Case True
                Case TypeOf objChildCtrl Is Ctl_GcColorText _
                   , TypeOf objChildCtrl Is Ctl_GcColorNum _
                   , TypeOf objChildCtrl Is Ctl_GcColorDate _
                   , TypeOf objChildCtrl Is Ctl_GcColorDate_NoFormat _
                   , TypeOf objChildCtrl Is Ctl_GcColorCombo _
                   , TypeOf objChildCtrl Is Ctl_GcCdBox _
                   , TypeOf objChildCtrl Is Ctl_ColorCheck _
                   , TypeOf objChildCtrl Is Ctl_ColorRadio _
                   , TypeOf objChildCtrl Is Button

                    objChildCtrl.Enabled = PI_ChildEnabled

                Case TypeOf objChildCtrl Is Panel _
                   , TypeOf objChildCtrl Is GroupBox

                    strCtrlName = objChildCtrl.Name

                    ' Recursion only happens for containers that have children, so empty panels
                    ' are skipped.
                    If objChildCtrl.HasChildren = True Then
                        SetChildCtrlEnabled(objChildCtrl, PI_ChildEnabled)
                    End If

            End Select
        Next
    End Sub

    ''' <summary>
    ''' Disabling paints the panel with the locked background colour. Enabling restores a
    ''' transparent background, so the look always matches the Enabled state.
    ''' </summary>
    Private Sub ChangeEnabled_Panel(ByRef PI_Panel As Panel, ByVal PI_Enabled As Boolean)

        With PI_Panel
            If PI_Enabled Then
                .Enabled = True
                .BackColor = Color.Transparent
            Else
                .Enabled = False
                .BackColor = CtlDef.lockedBackColor
            End If
        End With

    End Sub

    ''' <summary>
    ''' Records the target cell in m_curRow and m_curCol. ResizeEditor uses that cell to place the
    ''' editor, and FncItiranKeyDown moves down from it.
    ''' </summary>
    Private Sub ShowEditor(ByVal PI_Row As Integer,
                           ByVal PI_Col As Integer,
                           Optional PI_EditorFocus As Boolean = True)

        Dim strErrMsg As String = ""

        Try
            m_curCol = PI_Col
            m_curRow = PI_Row

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + st.GetMethod().ReflectedType.ToString + ControlChars.CrLf + st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub SetEditor()

    End Sub

    Private Sub EditorUpdateFromCell()

    End Sub

    ''' <summary>
    ''' スプレッドのセルの大きさ、位置にエディタコントロールの大きさ、位置を合わせます
    ''' </summary>
    Private Sub ResizeEditor()
        Dim aRect As New Rectangle

        ' With no editor open there is nothing to position.
        If m_curEditor Is Nothing Then Exit Sub

        aRect = SpdComm.GetCellRectangle(Me.spd1, Me.spd1_Main, m_curRow, m_curCol)

        With m_curEditor
            ' The editor is inset 2 pixels on each side of the cell. A 100x20 cell at (50,40)
            ' gives a 96x16 editor at (52,42), so the cell border stays visible.
            .Width = aRect.Width - 4
            .Height = aRect.Height - 4
            .Left = aRect.Left + 2
            .Top = aRect.Top + 2
        End With
    End Sub

    ''' <summary>
    ''' Closes the open editor: writes its value back to the cell first, hides it, optionally
    ''' returns focus to the spread, and clears m_curEditor so a second call returns at once.
    ''' </summary>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Dim strErrMsg As String = ""

        Try


            ' Exit Sub inside Try still runs Finally, but strErrMsg is empty there, so no message
            ' appears.
            If m_curEditor Is Nothing Then Exit Sub

            'セルへの転記処理
            CellUpdateFromEditor()

            m_curEditor.Hide()

            If PI_SpdFocus Then Me.spd1.Focus()

            ' Cleared last, so the write-back and hide above still reach the editor.
            m_curEditor = Nothing

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + st.GetMethod().ReflectedType.ToString + ControlChars.CrLf + st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub CellUpdateFromEditor(Optional ByVal PI_NewFocusCtl As Control = Nothing)

    End Sub

    ''' <summary>
    ''' When the active control's name has "Editor" starting at its 4th character (for example
    ''' "txtEditorA", where Mid gives characters 4 to 9), Tab moves focus to the control after the
    ''' spread and the key is consumed. Every other key or control goes to the base handling.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean

        If Mid(Me.ActiveControl.Name, 4, 6) = "Editor" Then
            Select Case keyData

                Case Keys.Tab
                    SetFocusToNextControl(Me, Me.spd1, True, True, True)
                    Return True

                Case Else
                    Return MyBase.ProcessDialogKey(keyData)
            End Select
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If

    End Function

    ''' <summary>
    ''' Handles a plain Enter in the grid, with no Ctrl, Alt or Shift held, by moving the active
    ''' cell down one row in the same column. It returns e.Handled so the caller knows whether the
    ''' key was consumed.
    ''' </summary>
    Private Function FncItiranKeyDown(sender As Object, e As KeyEventArgs) As Boolean
        Dim strErrMsg As String = ""
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    '----------------------------------------------------------------
                    'Enter押下で 下へ移動 (右へ移動は無効)
                    If e.Control = False _
                       AndAlso e.Alt = False _
                       AndAlso e.Shift = False Then

                        ' Marked as handled so the key is reported as consumed and the move below
                        ' replaces the default Enter navigation.
                        e.Handled = True

                        ' The last row is a floor. With RowCount 5, row 4 stays at 4, while row 2
                        ' moves to 3.
                        If spd1_Main.RowCount - 1 <> m_curRow Then
                            m_curRow = m_curRow + 1
                        End If

                        spd1_Main.SetActiveCell(m_curRow, m_curCol)

                    End If

            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + st.GetMethod().ReflectedType.ToString + ControlChars.CrLf + st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return e.Handled
    End Function

    ''' <summary>
    ''' Sets the help label. Named condition controls and buttons get fixed texts; any other name
    ''' falls through to a text chosen by grid column. For columns 5, 6, 8 and 15, column 1 of the
    ''' row picks header text (0) or detail text.
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_CtrlName As String,
                            Optional PI_Row As Integer = -1,
                            Optional PI_Col As Integer = -1)


        ' Cleared first, so a control or column with no case leaves the label blank, as F6 to F11
        ' and columns 1 and 2 do.
        Me.lblSetumei.Text = ""

        Select Case PI_CtrlName
            Case Me.txtHaitYmd_Fr.Name, Me.txtHaitYmd_To.Name
                Me.lblSetumei.Text = "【配達日】" + "出荷対象の受注伝票の配達日の範囲を入力します"
            Case Me.txtTanCd.Name
                Me.lblSetumei.Text = "【担当者】" + "出荷対象の受注伝票の担当者を入力します"
            Case Me.txtJyuNo.Name
                Me.lblSetumei.Text = "【受注No】" + "出荷対象の受注伝票の受注Noを入力します"
            Case Me.txtTokskCd.Name
                Me.lblSetumei.Text = "【得意先】" + "出荷対象の受注伝票の得意先を入力します"
            Case Me.txtGenbaCd.Name
                Me.lblSetumei.Text = "【現場】" + "出荷対象の受注伝票の現場を入力します"
            Case Me.cboJigyou.Name
                Me.lblSetumei.Text = "【伝票の事業所】" + "出荷対象の受注伝票の事業所を入力します"

            Case Me.btnSearch.Name
                Me.lblSetumei.Text = "【検索】" + "検索条件に該当する受注残伝票を検索し検索結果に表示します"

            Case Me.chkSokudenNouhin.Name
                Me.lblSetumei.Text = "【同時発行 - 納品書】" + "チェックONで、自動作成した売上伝票の納品書を即時発行します"

            Case Me.btnAllZensuu.Name
                Me.lblSetumei.Text = "【全数出荷】" + "検索結果の全明細を出荷対象にします"
            Case Me.btnAllClear.Name
                Me.lblSetumei.Text = "【全数解除】" + "検索結果の全明細を出荷対象外にします"

            Case Me.btnF5.Name
                Me.lblSetumei.Text = "【実行】" + "一括出荷処理を行います"
            Case Me.btnF6.Name, Me.btnF7.Name, Me.btnF8.Name, Me.btnF9.Name, Me.btnF10.Name, Me.btnF11.Name

            Case Me.btnF12.Name
                Me.lblSetumei.Text = "【終了】" + "この画面を終了します"

            Case Else
                Select Case PI_Col
                    Case 1, 2
                        'なにもしない
                    Case 3
                        Me.lblSetumei.Text = "【出荷対象】" + "出荷する場合はチェックONにします"
                    Case 4
                        Me.lblSetumei.Text = "【受注No】" + "受注伝票の受注Noです"
                    Case 5
                        ' CInt of an empty cell value gives 0, so a row without a value in column
                        ' 1 is treated as an order header.
                        If CInt(Me.spd1_Main.Cells(PI_Row, 1).Value) = 0 Then
                            Me.lblSetumei.Text = "【得意先略名】" + "受注伝票の得意先略名です"
                        Else
                            Me.lblSetumei.Text = "【商品コード】" + "受注残明細行の商品コードです"
                        End If
                    Case 6
                        If CInt(Me.spd1_Main.Cells(PI_Row, 1).Value) = 0 Then
                            Me.lblSetumei.Text = "【現場名】" + "受注伝票の現場名１と現場名２です"
                        Else
                            Me.lblSetumei.Text = "【品名】" + "受注残明細行の品名です"
                        End If
                    Case 7
                        ' The column 7 title comes from gstrKIKAKU_TITLE, so the label follows
                        ' that shared setting.
                        Me.lblSetumei.Text = "【" + gstrKIKAKU_TITLE + "】" + "受注残明細行の" + gstrKIKAKU_TITLE + "です。単品管理しない商品は空白です"
                    Case 8
                        If CInt(Me.spd1_Main.Cells(PI_Row, 1).Value) = 0 Then
                            Me.lblSetumei.Text = "【現場住所】" + "受注伝票の現場住所１と現場住所２です"
                        Else
                            Me.lblSetumei.Text = "【倉庫略名】" + "受注残明細行の倉庫略名です"
                        End If
                    Case 9
                        Me.lblSetumei.Text = "【商品種別略名】" + "受注残明細行の商品種別略名です"
                    Case 10
                        Me.lblSetumei.Text = "【受注残数量】" + "受注残明細行の受注残数量です"
                    Case 11
                        Me.lblSetumei.Text = "【ﾚﾝﾀﾙ単価】" + "受注残明細行の単価です。レンタルの行の場合はレンタル単価です"
                    Case 12
                        Me.lblSetumei.Text = "【基本料単価】" + "受注残明細行の基本料単価です。レンタルの行のみ表示されます"
                    Case 13
                        Me.lblSetumei.Text = "【補償料単価】" + "受注残明細行の補償料単価です。レンタルの行で、補償料単価を指定する商品のみ表示されます"
                    Case 14
                        Me.lblSetumei.Text = "【備考】" + "受注残明細行の備考です"
                    Case 15
                        If CInt(Me.spd1_Main.Cells(PI_Row, 1).Value) = 0 Then
                            Me.lblSetumei.Text = "【開始日】" + "受注伝票の開始日です"
                        Else
                            Me.lblSetumei.Text = "【仕入先略名】" + "受注残明細行の仕入先略名です"
                        End If

                End Select

        End Select

    End Sub

    ''' <summary>
    ''' 検索処理
    ''' </summary>
    Private Sub SubSearchData()
        ' The error text and the focus target are filled during the search and acted on only in
        ' Finally, after the form has been re-enabled.
        Dim strErrMsg As String = ""
        Dim objFocusCtl As Control = Nothing
        Dim udtJoken As MDL_F32_001.gtypSijiJoken = New MDL_F32_001.gtypSijiJoken()

        Try
            ' The whole form is disabled during the search. Finally re-enables it on every exit
            ' path, including early Exit Sub.
            Me.Enabled = False
            ' The grid is emptied before validation, so a failed, empty or cancelled search leaves
            ' no stale rows.
            Me.spd1_Main.RowCount = 0

            ' On a validation error the method exits. Finally then focuses the control ErrCheck_1
            ' returned and shows its message.
            If ErrCheck_1(objFocusCtl, strErrMsg) <> 0 Then
                Exit Sub
            End If

            FK01.FK01_WriteOpeLog("検索", "配達日: " + Me.txtHaitYmd_Fr.Text.Trim _
                                  + "～" + Me.txtHaitYmd_To.Text.Trim + ", 事業所: " + Me.cboJigyou.Text _
                                  + " , 得意先コード: " + Me.txtTokskCd.Text.Trim)

            ' Progress dialog with two steps, reading and display. It also provides the Cancel
            ' check below.
            m_frmSyori = New FRM_COM09_001(Me,
                                           True,
                                           New String() {"受注残データの読み込み",
                                                         "受注残データの表示"})

            '検索条件から選択した行のJOKEN作成
            udtJoken.Initialize()
            udtJoken.HAIT_YMD_Fr = Me.txtHaitYmd_Fr.Text.Trim
            udtJoken.HAIT_YMD_To = Me.txtHaitYmd_To.Text.Trim
            udtJoken.TAN_CD = Me.txtTanCd.Text.Trim
            udtJoken.JYU_NO = Me.txtJyuNo.Text.Trim
            udtJoken.TOKSK_CD = Me.txtTokskCd.Text.Trim
            udtJoken.GENBA_CD = Me.txtGenbaCd.Text.Trim
            ' The office code is the Tag of the selected combo item, trimmed, so an item must be
            ' selected here.
            udtJoken.JIGYOU_CD = CStr(Me.cboJigyou.SelectedItem.Tag).Trim

            m_frmSyori.ShowProgress(0, 0, 1)

            m_ds = New DataSet()

            '受注残データの読み込み
            Select Case gcnnMain.ExecuteAdapter(MDL_F32_001.MakeSqlRead(udtJoken), m_ds, "")
                Case Com01Def.Com01Err.Inv
                    strErrMsg = "この条件では、出荷対象となる受注データはありませんでした。"
                    Exit Sub

                Case Is <> 0
                    strErrMsg = "受注データの読み込みに失敗しました。"
                    Exit Sub
            End Select

            m_frmSyori.CountUp(0)
            ' DoEvents lets the progress dialog process a pending Cancel click before
            ' CancelClicked is read.
            System.Windows.Forms.Application.DoEvents()

            'キャンセルされた？
            If m_frmSyori.CancelClicked = True Then
                ' Cancelling leaves the grid empty and the mode unchanged, and shows no message.
                Exit Sub
            End If

            ' SetSpdFromDs fills the grid from the first table and, on a nonzero result, supplies
            ' strErrMsg.
            If SetSpdFromDs(m_ds.Tables(0), strErrMsg) <> 0 Then
                Exit Sub
            End If


            ' The switch to result mode happens only after reading and display both succeed.
            SubChangeMode(MyMode.Kekka)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + st.GetMethod().ReflectedType.ToString + ControlChars.CrLf + st.GetMethod().Name
        Finally
            ' The dialog is closed in its own Try, so a failure there cannot stop the form from
            ' being re-enabled.
            Try
                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            ' Re-enabled before focusing, because controls on a disabled form cannot take focus.
            Me.Enabled = True

            Try
                If objFocusCtl IsNot Nothing Then
                    If objFocusCtl.Enabled Then
                        objFocusCtl.Focus()
                    End If
                Else
                    ' With no error control to focus, focus moves forward from pnlJoken in tab
                    ' order, using tab stops only, nested containers and wrap-around.
                    Me.SelectNextControl(Me.pnlJoken, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                objFocusCtl = Nothing
            Catch ex As Exception

            End Try

            ' The message is shown last, after the form is usable and focus is placed.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Sub

    ''' <summary>
    ''' Returns 0 when the conditions are acceptable and -255 otherwise. PO_ErrMsg holds the message
    ''' and PO_FocusCtl the control to correct, or Nothing.
    ''' </summary>
    Private Function ErrCheck_1(ByRef PO_FocusCtl As Control _
                              , ByRef PO_ErrMsg As String) As Integer                'エラーメッセージ
        '****************************************************************************
        '*  機能：   エラーチェック処理
        '****************************************************************************
        ErrCheck_1 = -255

        Try
            '****************************************************************************
            '* 初期処理
            PO_FocusCtl = Nothing       '利用しない場合は初期化
            PO_ErrMsg = ""


            ' The delivery-date range is checked only when both ends hold a value. If either end
            ' is blank, the check is skipped and the search runs open-ended on that side.
            If Me.txtHaitYmd_Fr.Value IsNot Nothing Then
                If Me.txtHaitYmd_To.Value IsNot Nothing Then
                    ' The two ends are compared as text strings, not as parsed values.
                    If Me.txtHaitYmd_Fr.Text > Me.txtHaitYmd_To.Text Then
                        PO_FocusCtl = Me.txtHaitYmd_To
                        PO_ErrMsg = "配達日の範囲指定が不正です。"
                        ' Exit Try skips the assignment of 0, so the preset -255 is returned with
                        ' the message.
                        Exit Try
                    End If
                End If
            End If

            ErrCheck_1 = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + st.GetMethod().ReflectedType.ToString + ControlChars.CrLf + st.GetMethod().Name
        End Try
    End Function

End Class
