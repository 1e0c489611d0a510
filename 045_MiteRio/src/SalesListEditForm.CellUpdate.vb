' Writes edits from the floating editor control back into the sales-detail grid and its row data,
' moves that editor between cells from the keyboard, and shows help text for the focused item.
' ProcessDialogKey catches Tab and, while btnEditor has focus, passes the key to FncItiranKeyDown.
' FncItiranKeyDown commits with CellUpdateFromEditor on Enter and moves with the arrow keys. Each
' move hides the editor, activates the target cell and shows the editor there.
' CellUpdateFromEditor relies on m_curEditor, m_curRow and m_curCol already naming the edited
' cell. ShowSetumei fills lblSetumei from a control name or, for grid cells, from the field found
' at a row and column.
Option Explicit On
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class SalesListEditForm
    Inherits BaseEditForm

    'Spread情報

    'データ

    '---------------------------------------------------------------------------
    'セルからのEDIT戻し処理
    '   引数：PI_NewFocusCtl = 次のフォーカスコントロール
    '---------------------------------------------------------------------------
    Private Sub CellUpdateFromEditor(Optional ByVal PI_NewFocusCtl As Control = Nothing)
        Const THIS_METHOD_NAME As String = C_GAMEN_NAME & ".CellUpdateFromEditor" '現在のメソッド名 
        Dim strMsg As String = ""

        ' Stays -1 unless the editor's Tag is numeric, so -1 marks "no field id" and stops the
        ' update with a message.
        Dim intEditorIdx As Integer = -1
        ' First grid row of the record (dan) holding the current row; with DanSuu = 2 and m_curRow
        ' = 5 it is 5 - (5 Mod 2) = 4, and every field's row is this value plus its own
        ' SpdInfo_Dan offset.
        Dim intDan As Integer '段インデックス
        Dim blnModified As Boolean = False '内容を更新？
        Dim curstr As String = ""
        ' Holds the value of numeric editors only; text and date editors leave it at zero.
        Dim curdbl As Decimal = 0.0
        ' Filled only for a combo in DropDownList style: the selected index addresses m_Hinsyu and
        ' the selected item's Tag is compared with the stored category code.
        Dim curSelIdx As Integer = 0, curSelStr As String = ""
        ' Passed to each SpdComm setter and tested right after it; only a true value writes the
        ' row data, runs the follow-up recalculation and, at the end, enables the update button.
        Dim blnVarChanged As Boolean = False

        Try
            ' With no active editor the method ends without a message and changes nothing.
            If m_curEditor Is Nothing Then Exit Try '基本ありえない

            '-----------------------------------------------------------------------
            '操作されたスプレッドセル情報を設定（フォーカスはもうセルに移っている）
            '-----------------------------------------------------------------------
            '操作している段（行）のインデックス（以後、行ではなく、段インデックスで操作）
            intDan = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            '-----------------------------------------------------------------------
            'スプレッドセルタグよりスプレッドフィールドインデックス設定
            '-----------------------------------------------------------------------
            If IsNumeric(m_curEditor.Tag) Then intEditorIdx = CInt(m_curEditor.Tag)
            ' The editor's Tag must hold a numeric FieldId; a missing or non-numeric Tag is
            ' reported through the message shown in Finally.
            If intEditorIdx = -1 Then
                strMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf & _
                         "m_curEditor.Tag = " & m_curEditor.Tag
                Exit Try
            End If

            '-----------------------------------------------------------------------
            '値取得（表示値）・変更フラグを見る・検証チェック
            '-----------------------------------------------------------------------
            Select Case True
                ' Select Case True takes the first branch whose type test passes, so the order of
                ' the type checks decides which reader handles a given editor. Text is trimmed, so
                ' an input of only spaces is stored as an empty string.
                Case TypeOf m_curEditor Is Ctl_GcColorText
                    With CType(m_curEditor, Ctl_GcColorText)
                        blnModified = CType(m_curEditor, Ctl_GcColorText).Modified
                        curstr = Trim(CType(m_curEditor, Ctl_GcColorText).Text)
                    End With

                ' A numeric editor gives its value in curdbl and leaves curstr empty.
                Case TypeOf m_curEditor Is Ctl_GcColorNum
                    With CType(m_curEditor, Ctl_GcColorNum)
                        blnModified = CType(m_curEditor, Ctl_GcColorNum).Modified
                        curdbl = CType(m_curEditor, Ctl_GcColorNum).Value
                    End With

                ' When the date editor has no value, curstr stays empty, so clearing a date writes
                ' an empty string to the cell and the row data.
                Case TypeOf m_curEditor Is Ctl_GcColorDate
                    With CType(m_curEditor, Ctl_GcColorDate)
                        blnModified = CType(m_curEditor, Ctl_GcColorDate).Modified
                        If CType(m_curEditor, Ctl_GcColorDate).Value Is Nothing = False Then
                            curstr = Trim(CType(m_curEditor, Ctl_GcColorDate).Text)
                        End If
                    End With
                ' Handled like the formatted date editor: the displayed text is used only when a
                ' value is present.
                Case TypeOf m_curEditor Is Ctl_GcColorDate_NoFormat
                    With CType(m_curEditor, Ctl_GcColorDate_NoFormat)
                        blnModified = CType(m_curEditor, Ctl_GcColorDate_NoFormat).Modified
                        If CType(m_curEditor, Ctl_GcColorDate_NoFormat).Value Is Nothing = False Then
                            curstr = Trim(CType(m_curEditor, Ctl_GcColorDate_NoFormat).Text)
                        End If
                    End With

                ' A DropDownList combo gives an index and a Tag code for the category field; any
                ' other combo style is read as free text, which may be empty.
                Case TypeOf m_curEditor Is Ctl_GcColorCombo
                    With CType(m_curEditor, Ctl_GcColorCombo)
                        blnModified = CType(m_curEditor, Ctl_GcColorCombo).Modified
                        If CType(m_curEditor, Ctl_GcColorCombo).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList Then
                            curSelIdx = CType(m_curEditor, Ctl_GcColorCombo).SelectedIndex
                            curSelStr = CStr(CType(m_curEditor, Ctl_GcColorCombo).SelectedItem.Tag)
                            Dim curSelText As String = CType(m_curEditor, Ctl_GcColorCombo).SelectedItem.Text
                        Else
                            curstr = Trim(CType(m_curEditor, GrapeCity.Win.Editors.GcComboBox).Text)      '空に対応
                        End If
                    End With
            End Select
            ' An editor the user did not modify ends here, before the row header is coloured or
            ' any value is written.
            If blnModified = False Then Exit Try

            '画面の変更行に色を設定
            spd1_Main.RowHeader.Rows(m_curRow).BackColor = AppCommon.gcolorChangeRow

            '-----------------------------------------------------
            '個別セット処理
            '-----------------------------------------------------
            Select Case intEditorIdx
                ' A site code entered as digits is zero-padded to six characters, the site is
                ' looked up for the row's customer, and the code and both site names are written
                ' to the grid and the row data.
                Case FieldId.GENBA_CD
                    '前OKなら、現場データを取得
                    If curstr.Trim <> "" Then
                        ' "123" parses and becomes "000123"; "AB1" fails Integer.Parse and is used
                        ' as typed; "1234567" parses and stays seven characters, because PadLeft
                        ' never shortens a string.
                        Try
                            Integer.Parse(curstr.Trim)
                            curstr = curstr.PadLeft(6, "0"c)
                        Catch ex As Exception
                        End Try
                    End If
                    ' The lookup fills CustomerMaster.gusrFK02_Genba, whose fields are read on the
                    ' following lines; the code written back is therefore the one from the lookup,
                    ' not the raw input.
                    CustomerMaster.FK02_Search_Genba(m_UriMei(m_curRow).UriHd.TOKSK_CD, curstr, False, CustomerMaster.FK02Siyokbn.SiyoOn)
                    'セット
                    SpdComm.SetCellValue_String(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), CustomerMaster.gusrFK02_Genba.GENBA_CD, blnVarChanged)
                    ' The name cells and name data are refreshed only when the site code cell
                    ' actually changed.
                    If blnVarChanged = True Then
                        'データ更新
                        SetUrimeiListValue(intDan, "GENBA_CD", CustomerMaster.gusrFK02_Genba.GENBA_CD)
                        '名称欄更新
                        SpdComm.SetCellValue_String(spd1_Main, intDan + SpdInfo_Dan(FieldId.GENBA_NM1), SpdInfo_Retu(FieldId.GENBA_NM1), CustomerMaster.gusrFK02_Genba.GENBA_NM1, True)
                        SetUrimeiListValue(intDan, "GENBA_NM1", CustomerMaster.gusrFK02_Genba.GENBA_NM1)

                        SpdComm.SetCellValue_String(spd1_Main, intDan + SpdInfo_Dan(FieldId.GENBA_NM2), SpdInfo_Retu(FieldId.GENBA_NM2), CustomerMaster.gusrFK02_Genba.GENBA_NM2, True)
                        SetUrimeiListValue(intDan, "GENBA_NM2", CustomerMaster.gusrFK02_Genba.GENBA_NM2)
                    End If
                ' Plain text fields write the trimmed text to their cell, then to the row data
                ' under the same field name when the cell changed.
                Case FieldId.GENBA_NM1
                    SpdComm.SetCellValue_String(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), curstr, blnVarChanged)
                    If blnVarChanged = True Then
                        'データ更新
                        SetUrimeiListValue(intDan, "GENBA_NM1", curstr)
                    End If

                Case FieldId.GENBA_NM2
                    SpdComm.SetCellValue_String(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), curstr, blnVarChanged)
                    If blnVarChanged = True Then
                        'データ更新
                        SetUrimeiListValue(intDan, "GENBA_NM2", curstr)
                    End If

                Case FieldId.HIN_NM
                    SpdComm.SetCellValue_String(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), curstr, blnVarChanged)
                    If blnVarChanged = True Then
                        'データ更新
                        SetUrimeiListValue(intDan, "HIN_NM", curstr)
                    End If

                ' The category name comes from m_Hinsyu at the combo's selected index, so the
                ' combo's item order must match m_Hinsyu.
                Case FieldId.HIN_SYU_RM
                    '種別名称の変更
                    SpdComm.SetCellValue_String(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), m_Hinsyu(curSelIdx).HIN_SYU_RM, blnVarChanged)
                    If blnVarChanged = True Then
                        SetUrimeiListValue(intDan, "HIN_SYU_RM", m_Hinsyu(curSelIdx).HIN_SYU_RM)
                    End If
                    '種別コード又は種別（売上種別区分）がかわっている場合「請求期間開始-終了」のセット
                    'フックするので、変更は注意[2014.02.20]
                    If curSelStr <> m_UriMei(intDan).UriBd.HIN_SYU_CD Then
                        SetUrimeiListValue(intDan, "HIN_SYU_CD", m_Hinsyu(curSelIdx).HIN_SYU_CD)
                        SetUrimeiListValue(intDan, "HIN_SYU_BNR", m_Hinsyu(curSelIdx).HIN_SYU_BNR)
                        ' Category class values of 101 or more also run
                        ' SpdInput_On_HinSyuBnr_Rental for this record.
                        If m_Hinsyu(curSelIdx).HIN_SYU_BNR >= 101 Then
                            'リースになった場合、請求期間の再計算（日付関連だけしかなる場所がなし。
                            SpdInput_On_HinSyuBnr_Rental(intDan)
                        End If
                    End If
                ' Date fields go through SetCellValue_Date with the displayed text; the row data
                ' is written and the follow-up processing runs only when the cell value changed.
                Case FieldId.DEN_YMD
                    SpdComm.SetCellValue_Date(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), curstr, blnVarChanged)
                    If blnVarChanged = True Then
                        SetUrimeiListValue(intDan, "DEN_YMD", curstr)
                        SpdInput_On_DenYmd(intDan) '売上日が変わったときの伝票全体に波及する処理
                    End If
                Case FieldId.SIME_YMD
                    SpdComm.SetCellValue_Date(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), curstr, blnVarChanged)
                    If blnVarChanged = True Then
                        SetUrimeiListValue(intDan, "SIME_YMD", curstr)
                        SpdInput_On_SimeYmd(intDan) '請求締日が変わったときの伝票全体に波及する処理
                    End If
                ' Both billing-period ends run the same SpdInput_On_Kikan recalculation, so a
                ' change to either end refreshes the values derived from the period.
                Case FieldId.KIKAN_FROM
                    SpdComm.SetCellValue_Date(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), curstr, blnVarChanged)
                    If blnVarChanged = True Then
                        SetUrimeiListValue(intDan, "KIKAN_FROM", curstr) '月
                        SpdInput_On_Kikan(intDan) '請求期間のいずれかが変わったときの算定処理"
                    End If
                Case FieldId.KIKAN_TO
                    SpdComm.SetCellValue_Date(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), curstr, blnVarChanged)
                    If blnVarChanged = True Then
                        SetUrimeiListValue(intDan, "KIKAN_TO", curstr) '月
                        SpdInput_On_Kikan(intDan) '請求期間のいずれかが変わったときの算定処理"
                    End If

                ' Days and unit price share SpdInput_On_Tanka, so a change to either one triggers
                ' the same amount recalculation.
                Case FieldId.NISSU
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), curdbl, blnVarChanged)
                    If blnVarChanged = True Then
                        SetUrimeiListValue(intDan, "NISSU", curdbl)
                        SpdInput_On_Tanka(intDan) '単価
                    End If

                Case FieldId.TANKA
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), curdbl, blnVarChanged)
                    If blnVarChanged = True Then
                        SetUrimeiListValue(intDan, "TANKA", curdbl) '単価
                        SpdInput_On_Tanka(intDan) '単価
                    End If

                ' A hand-entered amount is stored as typed, then SpdInput_On_Kin recomputes the
                ' remaining values.
                Case FieldId.KIN
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), curdbl, blnVarChanged)
                    If blnVarChanged = True Then
                        SetUrimeiListValue(intDan, "KIN", curdbl) '金額
                        SpdInput_On_Kin(intDan) '金額手入力後の残額表示
                    End If

                ' The base-fee price and base-fee amount each have their own follow-up routine.
                Case FieldId.KIHON_TANKA
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), curdbl, blnVarChanged)
                    If blnVarChanged = True Then
                        SetUrimeiListValue(intDan, "KIHON_TANKA", curdbl) '単価
                        SpdInput_On_Kihon_Tanka(intDan)
                    End If

                Case FieldId.KIHON_KIN
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), curdbl, blnVarChanged)
                    If blnVarChanged = True Then
                        SetUrimeiListValue(intDan, "KIHON_KIN", curdbl)
                        SpdInput_On_KihonKin(intDan) '基本料金額手入力後の残額算出処理"
                    End If

                ' The compensation price and both compensation-period dates all run
                ' SpdInput_On_Hosyo_Nissu_Tanka, while a hand-entered compensation amount runs
                ' SpdInput_On_HosyoKin instead.
                Case FieldId.HOSYO_TANKA
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), curdbl, blnVarChanged)
                    If blnVarChanged = True Then
                        SetUrimeiListValue(intDan, "HOSYO_TANKA", curdbl)
                        SpdInput_On_Hosyo_Nissu_Tanka(intDan) '補償料単価及び補償料日数の手入力による金額算出処理"
                    End If

                Case FieldId.HOSYO_KIN
                    SpdComm.SetCellValue_Decimal(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), curdbl, blnVarChanged)
                    If blnVarChanged = True Then
                        SetUrimeiListValue(intDan, "HOSYO_KIN", curdbl) '数量×補償日数(固定値)×補償料単価(手入力)
                        SpdInput_On_HosyoKin(intDan) '補償料金額手入力後の残額算出処理
                    End If

                Case FieldId.BIKOU
                    SpdComm.SetCellValue_String(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), curstr, blnVarChanged)
                    If blnVarChanged = True Then
                        'データ更新
                        SetUrimeiListValue(intDan, "BIKOU", curstr)
                    End If

                Case FieldId.HOSYO_KIKAN_FROM
                    SpdComm.SetCellValue_Date(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), curstr, blnVarChanged)
                    If blnVarChanged = True Then
                        SetUrimeiListValue(intDan, "HOSYO_KIKAN_FROM", curstr)    '月
                        SpdInput_On_Hosyo_Nissu_Tanka(intDan) '補償料単価及び補償料日数の手入力による金額算出処理"
                    End If

                Case FieldId.HOSYO_KIKAN_TO
                    SpdComm.SetCellValue_Date(spd1_Main, intDan + SpdInfo_Dan(intEditorIdx), SpdInfo_Retu(intEditorIdx), curstr, blnVarChanged)
                    If blnVarChanged = True Then
                        SetUrimeiListValue(intDan, "HOSYO_KIKAN_TO", curstr)      '月
                        SpdInput_On_Hosyo_Nissu_Tanka(intDan) '補償料単価及び補償料日数の手入力による金額算出処理"
                    End If

                ' A numeric Tag that matches none of the editable fields is reported, and the cell
                ' state refresh below is skipped.
                Case Else
                    strMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf & _
                             "m_curEditor.Tag = " & m_curEditor.Tag
                    Exit Try
            End Select
            ' The update button is enabled only when the last setter reported a real change, not
            ' merely because the editor was marked modified.
            If blnVarChanged Then ChangeKosinBtnStateToCanUse()
            ' The state of every cell in the record is refreshed, even when nothing changed,
            ' because one edit can change several cells of the record.
            SpdSetCellState_OneLine(intDan) ' 更新系処理は日付項目でもそうだが、１度の処理だけで２セル以上にまたがるイベントが発生する処理があらわれており
            ' 自信がない場合は丸まとめで処理してしまう。
            ' でないと、中間で表示が狂う場合があり影響範囲の明確化が外部からではつづらいから。
            Exit Try
        Catch ex As Exception
            ' A new StackTrace's frame 0 is this method, so its type and name are appended to the
            ' exception text.
            Dim trace As New System.Diagnostics.StackTrace
            Dim frame As System.Diagnostics.StackFrame = trace.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & frame.GetMethod.ReflectedType.ToString() & vbCrLf & frame.GetMethod.Name
        Finally
            ' Finally shows one dialog for both the guard messages and caught exceptions; an empty
            ' message means success and shows nothing.
            If strMsg <> "" Then MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    '---------------------------------------------------------------------------
    '画面独自のプロセスダイヤログキー処理
    '---------------------------------------------------------------------------
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        'IME制御不能の場合の処理（TABキーの時エディタが反応しないので応急処置）
        If TypeOf (Me.ActiveControl) Is Button Then
            '[2016.02.19 がんばれ 試しにアクティブではないボタンへのタブキー制御を追加してみたりして参照]'
            If Me.ActiveControl Is btnEditor Then
                '一覧のボタンにフォーカスが来ている場合の対応を追加&修正

                'IME制御不能の場合の処理（一覧キー操作関数に流し込む）
                Dim e As New System.Windows.Forms.KeyEventArgs(keyData)
                ' The key is wrapped in a new KeyEventArgs whose Handled starts false, so a true
                ' result means FncItiranKeyDown moved the editor or consumed the key.
                If FncItiranKeyDown(btnEditor, e) = True Then Return True
                ' Tab from the editor button moves focus to the control after Spread in tab order,
                ' wrapping, and True stops default handling.
                If keyData = Keys.Tab Then
                    Me.SelectNextControl(Spread, True, True, True, True)
                    Return True
                End If
                Return MyBase.ProcessDialogKey(keyData)
            End If
            ' Buttons other than btnEditor keep the standard dialog-key behaviour.
            Return MyBase.ProcessDialogKey(keyData)
        ElseIf Mid(Me.ActiveControl.Name, 4, 6) = "Editor" Then
            If keyData = Keys.Tab Then
                Me.SelectNextControl(Spread, True, True, True, True)
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
        ' Reached only for Tab in an Editor-named control, where True marks the key as already
        ' handled.
        Return True
    End Function

    '---------------------------------------------------------------------------
    'スプレッド内編集一覧エディタのキーダウンイベント
    '   機能：エンターキー・↑・↓キーによる移動処理
    '-----------------------------------------------------------------------
    Private Function FncItiranKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        Const THIS_METHOD_NAME As String = C_GAMEN_NAME & ".FncItiranKeyDown" '現在のメソッド名
        Dim strMsg As String = ""

        ' While a combo's list is dropped down the method leaves at once, so Enter and the arrows
        ' stay with the list, and the returned Handled is left unchanged.
        Try
            'コンボの場合ドロップダウンしていたらなにもしない
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then Exit Try

            ' Filled by SearchNextCell; when they equal m_curRow and m_curCol no move is possible
            ' and the editor stays where it is.
            Dim intNewRow As Integer, intNewCol As Integer

            'キー処理
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Enter combined with Ctrl, Alt or Shift is left to other handlers, and
                    ' nothing is committed.
                    If e.Control = True Or e.Alt = True Or e.Shift = True Then Exit Try

                    'セルへのEDITモド設定処理
                    CellUpdateFromEditor()

                    'Enter押されたものとして処理
                    SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, intNewRow, intNewCol)
                    '移動せず、ボタンの場合はぬける
                    If intNewRow = m_curRow AndAlso intNewCol = m_curCol Then
                        ' When the editor cannot move, the Enter key counts as handled only for a
                        ' button, which then returns True to ProcessDialogKey; other editors get
                        ' the key back.
                        If TypeOf sender Is Button Then e.Handled = True
                        Exit Try
                    End If

                    ' The order is fixed: mark the key handled, hide the editor, activate the new
                    ' cell, then show the editor over it so that m_curRow and m_curCol follow the
                    ' new cell.
                    e.Handled = True
                    HideEditor(True)
                    spd1_Main.SetActiveCell(intNewRow, intNewCol)
                    ShowEditor(intNewRow, intNewCol, True)

                ' Only the Enter branch calls CellUpdateFromEditor; the arrow branches start the
                ' move directly with HideEditor(True).
                Case Keys.Up
                    If e.Control = True Or e.Alt = True Or e.Shift = True Then Exit Try
                    ' Row 0 has nothing above it, so the key is left unhandled there.
                    If m_curRow = 0 Then Exit Try '上へ行けない

                    SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Up, intNewRow, intNewCol)
                    '移動せず、ボタンの場合はぬける
                    If intNewRow = m_curRow AndAlso intNewCol = m_curCol Then Exit Try
                    e.Handled = True
                    HideEditor(True)
                    spd1_Main.SetActiveCell(intNewRow, intNewCol)
                    ShowEditor(intNewRow, intNewCol, True)

                Case Keys.Down
                    If e.Control = True Or e.Alt = True Or e.Shift = True Then Exit Try
                    ' The bottom limit is the grid's RowCount, not the display-column count used
                    ' by the Right key.
                    If m_curRow = (spd1_Main.RowCount - 1) Then Exit Try '下へ行けない

                    SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Down, intNewRow, intNewCol)
                    '移動せず、ボタンの場合はぬける
                    If intNewRow = m_curRow AndAlso intNewCol = m_curCol Then Exit Try
                    e.Handled = True
                    HideEditor(True)
                    spd1_Main.SetActiveCell(intNewRow, intNewCol)
                    ShowEditor(intNewRow, intNewCol, True)

                Case Keys.Left
                    If e.Control = True Or e.Alt = True Or e.Shift = True Then Exit Try
                    ' Column 0 cannot move left; the key is left to the editor.
                    If m_curCol = 0 Then Exit Try '左へ行けない

                    '最左端でない場合は、カーソル位置が左端でない場合は何もしない。
                    If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                        With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                            If .ReadOnly = True OrElse (.SelectionStart = 0 And .SelectionLength = 0) Then

                            Else
                                Exit Try
                            End If
                        End With
                    ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                        With CType(sender, GrapeCity.Win.Editors.GcNumber)
                            If .ReadOnly = True OrElse (.SelectionStart = 0 And .SelectionLength = 0) Then

                            Else
                                Exit Try
                            End If
                        End With
                    Else
                        'GcTextBox,GcNumber以外のエディタが使われていたら、無視
                    End If

                    ' Editors other than GcTextBox and GcNumber skip the caret test above and
                    ' always try to move left.
                    SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Left, intNewRow, intNewCol)
                    '移動せず、ボタンの場合はぬける
                    If intNewRow = m_curRow AndAlso intNewCol = m_curCol Then Exit Try
                    e.Handled = True
                    HideEditor(True)
                    spd1_Main.SetActiveCell(intNewRow, intNewCol)
                    ShowEditor(intNewRow, intNewCol, True)
                Case Keys.Right
                    If e.Control = True Or e.Alt = True Or e.Shift = True Then Exit Try
                    ' The rightmost limit is ColCnt_Dsp - 1, the last displayed column.
                    If m_curCol = (m_SpdInfo.ColCnt_Dsp - 1) Then Exit Try '右へ行けない

                    '最右端でない場合は、カーソル位置が右端でない場合は何もしない。
                    If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                        With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                            ' Mirror of the Left test: with "123" the caret must be at 3 with
                            ' nothing selected before the editor leaves the cell.
                            If .ReadOnly = True OrElse (.SelectionStart = .Text.Length And .SelectionLength = 0) Then

                            Else
                                Exit Try
                            End If
                        End With
                    ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                        With CType(sender, GrapeCity.Win.Editors.GcNumber)
                            If .ReadOnly = True OrElse (.SelectionStart = .Text.Length And .SelectionLength = 0) Then

                            Else
                                Exit Try
                            End If
                        End With
                    Else
                        'GcTextBox,GcNumber以外のエディタが使われていたら、無視
                    End If

                    SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Right, intNewRow, intNewCol)
                    '移動せず、ボタンの場合はぬける
                    If intNewRow = m_curRow AndAlso intNewCol = m_curCol Then Exit Try
                    e.Handled = True
                    HideEditor(True)
                    spd1_Main.SetActiveCell(intNewRow, intNewCol)
                    ShowEditor(intNewRow, intNewCol, True)
            End Select

            Exit Try
        Catch ex As Exception
            Dim trace As New System.Diagnostics.StackTrace
            Dim frame As System.Diagnostics.StackFrame = trace.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & frame.GetMethod.ReflectedType.ToString() & vbCrLf & frame.GetMethod.Name
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        ' Returns Handled even after an exception, so a failure part-way can still report the key
        ' as consumed if Handled was already set.
        Return e.Handled
    End Function

    '---------------------------------------------------------------------------
    '機能：説明メッセージ表示
    '引数：PI_CtrlName = GUIのコントロール名
    '　　：PI_Row      = Spreadの行インデックス
    '　　：PI_Col      = Spreadの列インデックス
    'Spreadのコントロールの場合、行可列が必須。
    '　　：行、列インデックス は、通常表示の行/列インデックス(０から)を指定
    '---------------------------------------------------------------------------
    Private Sub ShowSetumei(ByVal PI_CtrlName As String, Optional ByVal PI_Row As Integer = -1, _
                                                         Optional ByVal PI_Col As Integer = -1)
        Const THIS_METHOD_NAME As String = C_GAMEN_NAME & ".ShowSetumei" '現在のメソッド名

        ' Filled by GetSpdFldIdx for grid cells; only intField selects the text.
        Dim intCol As Integer
        Dim intField As Integer

        ' Clearing first means any name or field without a case below, such as F7 to F11, leaves
        ' the label empty.
        lblSetumei.Text = ""    'いったんクリア 

        Select Case PI_CtrlName
            Case txtTokskCd.Name
                lblSetumei.Text = "【得意先】検索する売上伝票の得意先を指定します"

            Case BranchCombo.Name
                lblSetumei.Text = "【伝票の事業所】検索する売上伝票の事業所を入力します。他事業所データの変更権限がない場合は変更できません"

            Case txtSimeYmd.Name
                lblSetumei.Text = "【請求締日】検索する売上伝票の請求締日を指定します"

            Case txtHenkYmd.Name
                lblSetumei.Text = "【返却日】検索する売上伝票の返却日を指定します"

            Case txtDenNo.Name
                lblSetumei.Text = "【伝票No】検索する売上伝票の伝票Noを指定します"

            Case OrderNo.Name
                lblSetumei.Text = "【受注No】検索する売上伝票の受注Noを指定します"

            Case txtDenYmdFr.Name, txtDenYmdTo.Name
                lblSetumei.Text = "【売上日】検索する売上伝票の売上日を指定します"

            Case UpdateDate.Name
                lblSetumei.Text = "【更新日】検索する売上伝票の更新日を指定します"

            Case btnSearch.Name
                lblSetumei.Text = "【検索】指定された条件に該当する売上伝票を検索し表示します"

            Case btnF5.Name
                lblSetumei.Text = "【更新】入力された情報を登録します。最終的にこのボタンを押さない限りシステムには反映されません"

            Case btnF6.Name
                lblSetumei.Text = "【取消】入力/変更内容を破棄して検索条件指定に戻ります"

            Case btnF7.Name
            Case btnF8.Name
            Case btnF9.Name
            Case btnF10.Name
            Case btnF11.Name


            Case btnF12.Name
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"

            ' Any control name not listed is treated as the grid, so PI_Row and PI_Col must then
            ' be the displayed row and column, starting at 0.
            Case Else    'スプレッド系の場合行列なし
                'スプレッドフィールドインデックス取得
                SpdComm2.GetSpdFldIdx(m_SpdInfo, PI_Row, PI_Col, intField, intCol)

                Select Case intField
                    Case FieldId.DEN_NO
                        lblSetumei.Text = "【伝票No】売上伝票の内容を表示しています。この画面では変更できません"

                    Case FieldId.JYU_NO
                        lblSetumei.Text = "【受注No】売上伝票の内容を表示しています。この画面では変更できません"

                    Case FieldId.TOKSK_CD, FieldId.TOKSK_RM
                        lblSetumei.Text = "【得意先】売上伝票の内容を表示しています。この画面では変更できません"

                    Case FieldId.GENBA_CD, FieldId.GENBA_NM1, FieldId.GENBA_NM2
                        lblSetumei.Text = "【現場】伝票の１行目のみ変更可能です。現場コードを指定すると現場名が表示されます"

                    Case FieldId.HIN_CD
                        lblSetumei.Text = "【商品ｺｰﾄﾞ】売上伝票の内容を表示しています。この画面では変更できません"

                    Case FieldId.HIN_NM
                        lblSetumei.Text = "【品名】商品名を変更できます"

                    Case FieldId.KIKAKU
                        lblSetumei.Text = "【" & AppCommon.gstrKIKAKU_TITLE & "】売上伝票の内容を表示しています。この画面では変更できません"


                    Case FieldId.HIN_SYU_RM
                        ' Only the heading is shown for the category field.
                        lblSetumei.Text = "【種別】"  ' : 0=一般商品, 1=日極、4=月極日割, 5=月極切替, 10:リース売上, 11:月決基本料'

                    Case FieldId.DEN_YMD
                        lblSetumei.Text = "【売上日】伝票の１行目のみ変更可能です"

                    Case FieldId.SIME_YMD
                        lblSetumei.Text = "【請求締日】伝票の１行目のみ変更可能です。請求確定されている期間を指定すると、この伝票は更新されません"

                    Case FieldId.SUR
                        lblSetumei.Text = "【売上数量】売上伝票の内容を表示しています。この画面では変更できません"

                    ' A range case matches every FieldId value from KIKAN_FROM to KIKAN_TO
                    ' inclusive, so it depends on the enum order.
                    Case FieldId.KIKAN_FROM To FieldId.KIKAN_TO
                        lblSetumei.Text = "【請求期間】売上伝票の内容を表示しています。種別がリース売上の場合のみ入力可能です"

                    Case FieldId.OFF_YMD_Btn
                        lblSetumei.Text = "【休止】休止日を変更できる場合はボタンクリックで表示される画面から指定できます。日極、月極日割、月極切替、リース売上のみ休止日を指定できます。ただし、受注で保証日数が指定されている場合は休止日を指定できません"

                    Case FieldId.TUKISU, FieldId.NISSU
                        lblSetumei.Text = "【月数/日数】休止日を変更すると算出されます。種別がリース売上のみ、請求期間、休止を指定すると自動セットされますが手入力可能です"

                    Case FieldId.TANKA
                        lblSetumei.Text = "【単価】レンタル（または販売）単価です。変更すると金額が再計算されます"

                    Case FieldId.KIN
                        lblSetumei.Text = "【金額】単価、数量、種別などからの計算結果が表示されますが、直接入力もできます"

                    Case FieldId.KIHON_TANKA
                        lblSetumei.Text = "【基本料単価】レンタル行のみ変更できます。初回の売上伝票のみ入力できます"

                    Case FieldId.KIHON_KIN
                        lblSetumei.Text = "【基本料金額】レンタル行のみ変更できます。初回の売上伝票のみ入力できます。「数量×基本料単価」が表示されますが、直接入力もできます"""

                    Case FieldId.HOSYO_TANKA
                        lblSetumei.Text = "【補償料単価】レンタル行のみ変更できます"

                    Case FieldId.HOSYO_KIN
                        lblSetumei.Text = "【補償料金額】レンタル行のみ変更できます。「数量×補償日数×補償料単価」が表示されますが、直接入力もできます"

                    Case FieldId.BIKOU
                        lblSetumei.Text = "【備考】売上明細の備考を入力します"

                    ' Same range rule for the compensation period: every field id between the two
                    ' ends gets this text.
                    Case FieldId.HOSYO_KIKAN_FROM To FieldId.HOSYO_KIKAN_TO
                        lblSetumei.Text = "【補償料請求期間】レンタル行のみ変更できます。期間を変更すると補償日数が変更されます"

                    Case FieldId.HOSYO_NISSU
                        lblSetumei.Text = "【補償日数】補償料金額の算出に使用されます"

                End Select
        End Select
    End Sub

End Class
