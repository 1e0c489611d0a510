' Shows the return history of one shipment entry from MDL_D13_001.g_SyukkaData in the spd1 grid.
' Each history row is read-only apart from a delete checkbox, and a totals row sits at the bottom.
' The constructor builds the named cell styles and the column layout in m_SpdInfo. Load then
' applies them to spd1, restores the window geometry from the ini file and fills the rows. Ticking
' a delete box greys the row, renumbers the row headers and recomputes the total. OK (button or
' F5) writes the delete flags back into the shared list, recomputes the returned and remaining
' quantities, and closes with DialogResult OK; the cell-editor events share m_curRow, m_curCol and
' m_curEditor.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

''' <summary>
''' The caller's constructor arguments decide whether the delete column can be edited and which
''' shipment entry is shown. m_SpdInfo is filled in the constructor and must be complete before Load
''' runs SpdInitialize and SetSpdFromList.
''' </summary>
Public Class FRM_D13_002
#Region " VB の DLL Import 定義 "
#End Region

#Region " VB の Enum 型 定義 "
#End Region

#Region " 定数(固定値) "
    ''' <summary>
    ''' Caption for every message box on this form, including the exception text that each Catch
    ''' block assembles.
    ''' </summary>
    Private Const C_GAMEN_NAME As String = "返却入力－返却履歴"
#End Region

#Region " 定数(Spread列対応) "
    '%%%% 共通
    Private Const C_STYLENAME_CHK = "styChk"                 'CheckBox 中央揃え
    ''' <summary>
    ''' These names are the keys registered on spd1 by SpdMakeNamedStyle. SetSpdInfo and
    ''' SetSpdFromList refer to styles only by these strings, so any style name they use must also
    ''' be registered there.
    ''' </summary>
    Private Const C_STYLENAME_TEXT = "styText"               'Text 左寄せ
    Private Const C_STYLENAME_TEXT_MID = "styTextMid"        'Text 中央揃え
    Private Const C_STYLENAME_TEXT_RIGHT = "styTextRight"    'Text 右寄せ
    Private Const C_STYLENAME_YMD = "styYmd"                 'Text 中央揃え YYYY/MM/DD
    Private Const C_STYLENAME_KIN = "styKin"                 '数値　-99,999,999,999～99,999,999,999　右寄せ
    Private Const C_STYLENAME_INTEGER = "styNum"             '数値　小数点第０位　-999,999,999～999,999,999　右寄せ
    Private Const C_STYLENAME_SUR = "stySur"                 '数量（数値）
    Private Const C_STYLENAME_JUR = "styJur"                 '重量（数値）
    Private Const C_STYLENAME_TANKA = "styTanka"             '単価（数値）
#End Region

#Region " 変数(データ項目) "
#End Region

#Region " 変数(変数項目) "
    ''' <summary>
    ''' Field indices of the grid, one per logical item; SetSpdInfo maps each to a sheet column
    ''' through Fld(i).Retu. Counting from zero, END_YMD..DelChk are 0..5, Count_Dsp is 6, Dummy is
    ''' also 6 and Count_All is 7.
    ''' </summary>
    Private Enum fldId
        END_YMD                         '終了日
        HENK_YMD                        '返却日
        HENK_SUR                        '返却数
        HENK_SOUKO                      '返却先倉庫
        HOSYO_TO_FL                     '補償終了日区分
        DelChk                          '削除
        Count_Dsp                       '表示項目数
        ''' <summary>
        ''' Giving Dummy the value of Count_Dsp makes the first hidden field start right after the
        ''' last displayed one. Count_All then becomes one more than Dummy, so FldCnt_All is 7 and
        ''' Fld is sized 0..6.
        ''' </summary>
        Dummy = Count_Dsp               'ダミーフィールド（Grid非表示カラム項目設定用）
        Count_All                       '全項目数
    End Enum

    ''' <summary>
    ''' Layout shared by every grid routine: row blocks (DanSuu), visible and total column counts,
    ''' and per-field column, style, skip and editability settings. SpdComm2 helpers also read it to
    ''' map cells to fields and to search for the next cell.
    ''' </summary>
    Private m_SpdInfo As SpdComm2.gtypSpdInfo

    ''' <summary>
    ''' Current cell used by the editor overlay, with -1 meaning none. ShowEditor sets both values;
    ''' ResizeEditor, EditorUpdateFromCell and FncItiranKeyDown read them.
    ''' </summary>
    Private m_curRow As Integer = -1
    Private m_curCol As Integer = -1
    ''' <summary>
    ''' Editor control laid over the current cell, or Nothing. HideEditor commits its content and
    ''' then resets this to Nothing, so later scroll and focus events ignore a stale editor.
    ''' </summary>
    Private m_curEditor As Control = Nothing        'アクティブなエディタ

    ''' <summary>
    ''' Set by MouseDown and cleared by Enter, EnterCell and LeaveCell. spd1_Enter uses it to tell a
    ''' mouse click on the grid apart from keyboard focus arriving.
    ''' </summary>
    Private m_SpdMouseDownFlg As Boolean = False

    ''' <summary>
    ''' Set once in the constructor. It becomes the delete field's CanEditAsNewRow, and
    ''' ChangeOkBtnState refuses to enable OK while it is False.
    ''' </summary>
    Private m_bCanEdit As Boolean = False               '編集可能フラグ
    ''' <summary>
    ''' Index into MDL_D13_001.g_SyukkaData used for every read of the return list and for the
    ''' write-back in ReadSpdToList. It must stay valid for as long as the dialog is open.
    ''' </summary>
    Private m_nSyukkaLstIdx As Integer                  '出荷リストのインデックス
#End Region

#Region " 宣言 "
#End Region

#Region " 構造体定義 "
#End Region

    ''' <summary>
    ''' 起動処理
    ''' </summary>
    ''' <param name="PI_CanEdit">編集可能か否か</param>
    ''' <param name="PI_SyukkaLstIdx">編集中の納品書</param>
    Public Sub New(ByVal PI_CanEdit As Boolean, ByVal PI_SyukkaLstIdx As Integer)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim WW_ERRMSG As String = ""                                        'エラーメッセージ

        ' An Exit Sub inside this Try still runs the Finally block. A helper failure, whose
        ' message arrives through the ByRef WW_ERRMSG, is therefore shown and marks the form with
        ' DialogResult Abort.
        Try
            ' Must be stored before SetSpdInfo runs, because SetSpdInfo copies this flag into the
            ' delete field's CanEditAsNewRow.
            m_bCanEdit = PI_CanEdit                                         '編集可能フラグ
            m_nSyukkaLstIdx = PI_SyukkaLstIdx                               '出荷リストのインデックス

            '名前付きスタイル生成
            If SpdMakeNamedStyle(WW_ERRMSG) <> 0 Then
                ' The failing helper has already filled WW_ERRMSG; Finally shows it and SetSpdInfo
                ' is not attempted.
                Exit Sub
            End If

            'スプレッド項目情報の設定
            If SetSpdInfo(WW_ERRMSG) <> 0 Then
                ' Only style names are recorded in m_SpdInfo here, so the styles themselves must
                ' already exist on spd1. SpdInitialize uses both in Load.
                Exit Sub
            End If


        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method. The message therefore names the
            ' class and method where the exception was caught, not where it was thrown; the same
            ' pattern repeats in every Catch below.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERRMSG = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        Finally
            If WW_ERRMSG <> "" Then
                MessageBox.Show(WW_ERRMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort is the only failure signal the constructor leaves, because the form object
                ' itself is still created.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_D13_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim WW_ERRMSG As String = ""        'エラーメッセージ
        Dim WW_FromIni As String = ""       'iniファイル入力値格納

        Dim WW_InitCtrl As Control = Nothing    'フォーム呼び出し時の初期フォーカスコントロール
        ' Becomes True only after shortcuts, grid setup, geometry and data loading have all
        ' succeeded. Finally uses it to hide the panel and disable OK, so a partly filled grid
        ' cannot be confirmed.
        Dim WW_InitFlg As Boolean = False       'イベント落ち回避用フラグ

        ' Each Exit Sub below still passes through Finally, where the error is shown and the form
        ' is locked down.
        Try
            'ショートカットキー設定
            If SetShortcutsAll(WW_ERRMSG) <> 0 Then
                Exit Sub
            End If

            'スプレッド初期設定
            If SpdInitialize(WW_ERRMSG) <> 0 Then
                Exit Sub
            End If

            'フォームサイズ・位置初期設定
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", WW_FromIni) = 0 AndAlso IsNumeric(WW_FromIni) Then
                Select Case CInt(WW_FromIni)
                    Case FormWindowState.Minimized
                    Case FormWindowState.Maximized
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", WW_FromIni) = 0 AndAlso IsNumeric(WW_FromIni) Then
                            Me.Left = CInt(WW_FromIni)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", WW_FromIni) = 0 AndAlso IsNumeric(WW_FromIni) Then
                            Me.Top = CInt(WW_FromIni)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", WW_FromIni) = 0 AndAlso IsNumeric(WW_FromIni) Then
                            Me.Width = CInt(WW_FromIni)
                        End If
                        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", WW_FromIni) = 0 AndAlso IsNumeric(WW_FromIni) Then
                            Me.Height = CInt(WW_FromIni)
                        End If
                End Select
            Else
                ' Centering happens only when WindowState is missing or not numeric, which is
                ' normally the first time the form opens.
                Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Center, Com09.Com09_PosV.Center)   '初期表示は画面中央に表示
            End If

            'スプレッドへのデータセット
            If SetSpdFromList(WW_ERRMSG) <> 0 Then
                Exit Sub
            End If

            ' SetSpdFromList opened the first editor without focus. Focus is given to the grid
            ' here, after the form is shown, and reaches the editor through spd1_Enter.
            WW_InitCtrl = spd1
            WW_InitFlg = True

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERRMSG = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        Finally
            ' On any failure the grid panel is disabled and hidden, and OK is disabled, leaving
            ' Cancel as the way out.
            If Not WW_InitFlg Then
                With Me.pnl1
                    .Enabled = False
                    .Visible = False
                End With
                btnOk.Enabled = False
            End If
            Try
                '２度Showが継続稼働される場合、２度目からの呼出時にショートカットキーが正常に行かない現象(関連付けが行われていない)があるため修正
                MyBase.Show()

                ' If spd1 cannot take focus, focus goes to the next tab stop after pnlTitle. Any
                ' exception while focusing is swallowed so that the error message below is still
                ' shown.
                If WW_InitCtrl IsNot Nothing AndAlso WW_InitCtrl.Enabled Then
                    WW_InitCtrl.Focus()
                Else
                    Me.SelectNextControl(Me.pnlTitle, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If

                WW_InitCtrl = Nothing
            Catch ex As Exception
            End Try
            ' Show is called again so the message box appears with this form already visible.
            If WW_ERRMSG <> "" Then
                MyBase.Show()
                MessageBox.Show(WW_ERRMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' SubOkSyori disables the form while it saves. This handler turns that into a wait cursor and
    ''' the Ani_ProgressRev1 animation, and undoes both when the form is enabled again, so any code
    ''' that sets Me.Enabled gets the same feedback.
    ''' </summary>
    Private Sub FRM_D13_002_EnabledChanged(sender As Object, e As EventArgs) Handles MyBase.EnabledChanged
        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    ''' <summary>
    ''' F5 and Esc act only when their buttons are enabled, following the same rules as a click.
    ''' Focus moves to the button first, so Leave handlers of the control that loses focus run
    ''' before saving or closing.
    ''' </summary>
    Private Sub FRM_D13_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                If btnOk.Enabled Then
                    e.Handled = True
                    btnOk.Focus()
                    Call SubOkSyori()
                End If
            Case Keys.Escape
                If btnCancel.Enabled Then
                    e.Handled = True
                    btnCancel.Focus()
                    Me.Close()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Saves the geometry on every close, OK or Cancel, under the keys that Load reads. WindowState
    ''' is stored as its integer value (Normal 0, Minimized 1, Maximized 2) to match Load's Select
    ''' Case. Errors are ignored so a failed ini write never blocks closing.
    ''' </summary>
    Private Sub FRM_D13_002_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            'フォームサイズ・位置保持
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Enter、ESCキーでのフォーカス移動等の制御、チェック処理、共通情報表示の読み込みは、
    ''' VS定義キーではタイミングにバラツキあり確実なところが無いため
    ''' KeyDownではなくGotFocusにて実装
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NrmCtl_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles _
         btnOk.GotFocus, btnCancel.GotFocus
        ' Only a Ctl_GcColorDate sender continues. An empty date keeps the default selection;
        ' otherwise the two characters starting at zero-based offset 4 are selected, so typing
        ' replaces exactly that part.
        If Not (TypeOf sender Is Ctl_GcColorDate) Then Exit Sub '以下Ctl_GcColorDateカスタムコントロール対応

        Dim DtxT As Ctl_GcColorDate = CType(sender, Ctl_GcColorDate)

        If IsNothing(DtxT.Value) Then Exit Sub

        DtxT.SelectionStart = 4
        DtxT.SelectionLength = 2
    End Sub

#Region " スプレッド・エディタコントロールイベント処理 "
    ''' <summary>
    ''' Raised when the checkbox cell is clicked. GetSpdFldIdx converts the sheet row and column
    ''' into a field index and a row-block number, and that block number is then used as the first
    ''' row of the record.
    ''' </summary>
    Private Sub spd1_ButtonClicked(sender As Object, e As EditorNotifyEventArgs) Handles spd1.ButtonClicked
        Dim WW_DanNo As Integer
        Dim WW_FldIdx As Integer

        'クリックされたセル位置から共通情報を取得
        SpdComm2.GetSpdFldIdx(m_SpdInfo, e.Row, e.Column, WW_FldIdx, WW_DanNo)

        Select Case WW_FldIdx
            ' Only the delete column reacts. Its handler recolours the row, renumbers the headers
            ' and refreshes the total. OK is then requested, which ChangeOkBtnState still refuses
            ' in read-only mode.
            Case fldId.DelChk   '削除
                '削除チェックボックス onクリック
                SpdInput_On_DelChk(WW_DanNo)

                '削除フラグが変わっているので「更新する」ボタンの表示を変更
                Call ChangeOkBtnState(True)

            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Same selection rule as NrmCtl_GotFocus, applied to a date editor overlaying a cell: when a
    ''' value exists, two characters from offset 4 are selected.
    ''' </summary>
    Private Sub txtEditor_GotFocus(sender As Object, e As EventArgs)
        If Not (TypeOf sender Is Ctl_GcColorDate) Then Exit Sub '以下Ctl_GcColorDateカスタムコントロール対応

        Dim DtxT As Ctl_GcColorDate = CType(sender, Ctl_GcColorDate)

        If IsNothing(DtxT.Value) Then Exit Sub

        DtxT.SelectionStart = 4
        DtxT.SelectionLength = 2
    End Sub

    ''' <summary>
    ''' When focus reaches the grid without a mouse press and an editor is visible and enabled,
    ''' focus is forwarded into the editor so keyboard users land in it. A mouse press keeps focus
    ''' on the grid. The flag is reset afterwards in either case.
    ''' </summary>
    Private Sub spd1_Enter(sender As Object, e As EventArgs) Handles spd1.Enter
        If Not m_SpdMouseDownFlg AndAlso m_curEditor IsNot Nothing AndAlso m_curEditor.Visible AndAlso m_curEditor.Enabled Then
            m_curEditor.Focus()
        End If
        m_SpdMouseDownFlg = False
    End Sub

    ''' <summary>
    ''' Every cell entry, whether by mouse, keyboard or code, opens the editor for that cell.
    ''' ShowEditor decides whether the cell actually gets one.
    ''' </summary>
    Private Sub spd1_EnterCell(sender As Object, e As EnterCellEventArgs) Handles spd1.EnterCell
        m_SpdMouseDownFlg = False
        ShowEditor(e.Row, e.Column)
    End Sub

    ''' <summary>
    ''' All grid key handling (Enter, arrows) is shared with the editor path through
    ''' FncItiranKeyDown.
    ''' </summary>
    Private Sub spd1_KeyDown(sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spd1.KeyDown
        FncItiranKeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' The editor's content is committed and the overlay hidden before the grid moves to another
    ''' cell, so its value lands in the cell it belongs to.
    ''' </summary>
    Private Sub spd1_LeaveCell(sender As Object, e As LeaveCellEventArgs) Handles spd1.LeaveCell
        m_SpdMouseDownFlg = False
        HideEditor()
    End Sub

    ''' <summary>
    ''' Horizontal scrolling moves cells under the overlay. Frozen columns do not scroll, so the
    ''' editor is repositioned only when the current column lies in the scrolling part.
    ''' </summary>
    Private Sub spd1_LeftChange(sender As Object, e As LeftChangeEventArgs) Handles spd1.LeftChange
        If m_curEditor IsNot Nothing AndAlso m_curCol >= spd1_Main.FrozenColumnCount Then
            ResizeEditor()
        End If
    End Sub

    ''' <summary>
    ''' Marks that the next Enter comes from a mouse click, so spd1_Enter leaves focus where the
    ''' click put it.
    ''' </summary>
    Private Sub spd1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles spd1.MouseDown
        m_SpdMouseDownFlg = True
    End Sub

    ''' <summary>
    ''' Vertical counterpart of spd1_LeftChange: the overlay is repositioned only when the current
    ''' row lies below the frozen rows.
    ''' </summary>
    Private Sub spd1_TopChange(sender As Object, e As TopChangeEventArgs) Handles spd1.TopChange
        If m_curEditor IsNot Nothing AndAlso m_curRow >= spd1_Main.FrozenRowCount Then
            ResizeEditor()
        End If
    End Sub

    ''' <summary>
    ''' Me.ActiveControl is passed as the control to refocus. CellUpdateFromEditor moves focus away
    ''' temporarily to force a commit, and this lets it return focus to where the user was going.
    ''' </summary>
    Private Sub pnlBd_Spd_Leave(sender As Object, e As EventArgs) Handles pnlDenpyo_Spd.Leave
        '編集中ならば、反映しフォーカスは失わない
        CellUpdateFromEditor(Me.ActiveControl)
    End Sub
#End Region

#Region " 終了ボタン処理 "
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Call SubOkSyori()
    End Sub
    ''' <summary>
    ''' Cancel closes without calling ReadSpdToList, so delete ticks made in this dialog never reach
    ''' g_SyukkaData.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
#End Region

#Region "【関数】スプレッドの見出しに対する共通設定"


    ''' <summary>
    ''' 名前付きスタイル追加
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:   正常、
    '''          0以外：異常</returns>
    ''' <remarks></remarks>
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer
        ' The result starts as NG and becomes OK only after every style is registered. The first
        ' registration that fails stops the function, leaving the callee's text in PO_ErrMsg.
        SpdMakeNamedStyle = C_RTN_NG

        Try
            PO_ErrMsg = ""

            'スプレッド初期設定(項目数分設定する必要あり)
            '   名前付きスタイル生成用
            If SpdComm.AddNamedStyle_CheckBox(spd1, C_STYLENAME_CHK, PO_ErrMsg, False,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Center,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center) <> C_RTN_OK Then
                Exit Function
            End If
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, PO_ErrMsg, 255, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Left,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> C_RTN_OK Then
                Exit Function
            End If
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Center,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> C_RTN_OK Then
                Exit Function
            End If
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> C_RTN_OK Then
                Exit Function
            End If
            ' Date style used by both date columns, with the LongDate format flag and centred
            ' text.
            If SpdComm.AddNamedStyle_DateTime(spd1, C_STYLENAME_YMD, PO_ErrMsg, FarPoint.Win.Spread.CellType.DateTimeFormat.LongDate, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Center,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center) <> C_RTN_OK Then
                Exit Function
            End If
            ' Amount style with no decimals in the range ±99,999,999,999. The integer style below
            ' differs in its range (±999,999,999) and its sixth argument.
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KIN, 0, -99999999999.0R, 99999999999.0R, True, PO_ErrMsg, True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center, LeadingZero.Yes) <> C_RTN_OK Then
                Exit Function
            End If
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, -999999999.0R, 999999999.0R, False, PO_ErrMsg, True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center, LeadingZero.Yes) <> C_RTN_OK Then
                Exit Function
            End If
            ' Decimal places for quantity and weight come from the FK01 display settings, so their
            ' precision follows those globals. Both allow ±9,999,999.
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999.0R, 9999999.0R,
                                              True, PO_ErrMsg, True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center, LeadingZero.Yes) <> C_RTN_OK Then
                Exit Function
            End If
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -9999999.0R, 9999999.0R,
                                              True, PO_ErrMsg, True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center, LeadingZero.Yes) <> C_RTN_OK Then
                Exit Function
            End If
            ' Unit-price style with decimals from FK01 and a range of ±999,999,999.
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999.0R, 999999999.0R,
                                              True, PO_ErrMsg, True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center, LeadingZero.Yes) <> C_RTN_OK Then
                Exit Function
            End If

            SpdMakeNamedStyle = C_RTN_OK

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    '''     スプレッド項目情報を設定する関数
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:   正常、
    '''          0以外：異常</returns>
    ''' <remarks></remarks>
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer
        ' Builds m_SpdInfo from fldId. It returns NG with a mismatch message if fldId gains a
        ' field this Select Case does not handle.
        SetSpdInfo = C_RTN_NG

        Try
            PO_ErrMsg = ""

            'スプレッド項目数、一項目の行数の設定
            With m_SpdInfo
                ' One sheet row per record, so a record's first row equals its list index.
                ' SpdInput_On_DelChk and SetSpdFromList rely on that.
                .DanSuu = 1                  '一項目の段数
                ' Both column counts start at zero and grow to the highest column a field reaches
                ' in the loops below.
                .ColCnt_Dsp = 0              '表示項目数
                .ColCnt_All = 0              '全項目数
                .FldCnt_Dsp = fldId.Count_Dsp '表示項目数
                .FldCnt_All = fldId.Count_All '項目数
            End With

            '表示する項目数分のオブジェクト設定
            ReDim m_SpdInfo.Fld(m_SpdInfo.FldCnt_All - 1)

            '空行セル設定
            m_SpdInfo.BlankCellStyleNm = C_STYLENAME_TEXT
            ' Style and value used for blank cells in the shared grid helpers.
            m_SpdInfo.BlankCellValue = ""

            '列情報設定
            '   空行は"" or 0
            For WW_I As Integer = 0 To fldId.DelChk
                ' Covers the displayed fields 0..5. Each one starts as displayed, skipped by
                ' navigation and not editable; the Case below fixes its column and style.
                With m_SpdInfo.Fld(WW_I)
                    .Initialize()
                    .Nm = CType(WW_I, fldId).ToString
                    .Dan = 0
                    .IsDisp = True
                    ' Skip is the default, so every displayed field except DelChk is passed over
                    ' by Enter and arrow navigation.
                    .IsSkip = True
                    .CanEditAsNewRow = False
                    Select Case WW_I
                        Case fldId.END_YMD          '終了日
                            .Retu = 0
                            .CellStyleNm = C_STYLENAME_YMD
                            .ValueAsNewRow = ""
                        Case fldId.HENK_YMD         '返却日
                            .Retu = 1
                            .CellStyleNm = C_STYLENAME_YMD
                            .ValueAsNewRow = ""
                        Case fldId.HENK_SUR         '返却数
                            .Retu = 2
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0
                        Case fldId.HENK_SOUKO       '返却先倉庫
                            .Retu = 3
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = 0
                        Case fldId.HOSYO_TO_FL     '補償終了日区分
                            .Retu = 4
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = 0
                        Case fldId.DelChk           '削除
                            .Retu = 5
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False
                            .IsSkip = False
                            ' The delete checkbox is the only field navigation stops at. It is
                            ' editable exactly when the dialog was opened with PI_CanEdit True.
                            .CanEditAsNewRow = m_bCanEdit
                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" + vbCrLf +
                                        "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Function
                    End Select

                    ' Tracks the rightmost column end. If Initialize leaves ColSpan at 1, the
                    ' field in column 5 gives ColCnt_Dsp = 6, and ColCnt_All matches it until
                    ' hidden fields are added.
                    If .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then
                        m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                        m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                    End If

                End With
            Next

            '非表示項目設定
            Dim WW_DspIdx As Integer = m_SpdInfo.ColCnt_Dsp - 1
            ' Places the hidden fields after the displayed ones. Only Dummy exists, so this loop
            ' runs once and anything else hits the mismatch branch.
            For WW_I As Integer = fldId.Dummy To fldId.Count_All - 1
                WW_DspIdx = WW_DspIdx + 1

                With m_SpdInfo.Fld(WW_I)
                    .Initialize()
                    .Nm = CType(WW_I, fldId).ToString
                    ' WW_DspIdx started one before ColCnt_Dsp, so the first hidden field lands at
                    ' column ColCnt_Dsp; with 6 visible columns, Dummy goes to column 6.
                    .Retu = WW_DspIdx
                    .Dan = 0
                    .IsDisp = False
                    .IsSkip = True
                    .CanEditAsNewRow = False

                    If WW_I = fldId.Dummy Then
                        'dummy
                        .CellStyleNm = C_STYLENAME_INTEGER
                        .ValueAsNewRow = 0
                    Else
                        PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" + vbCrLf +
                                    "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                        Exit Function
                    End If

                    'ColCnt_All用（ColCnt_Dspと同じものを設定）
                    If .Retu + 1 > m_SpdInfo.ColCnt_All Then
                        m_SpdInfo.ColCnt_All = .Retu + 1
                    End If

                End With
            Next

            SetSpdInfo = C_RTN_OK

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' ショートカットキーの設定処理
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:   正常、
    '''          0以外：異常</returns>
    ''' <remarks></remarks>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        ' No shortcut keys are registered here. F5 and Esc are handled in FRM_D13_002_KeyDown
        ' instead.
        SetShortcutsAll = C_RTN_NG

        Dim WW_ShortcutKey As New List(Of String)
        Try
            PO_ErrMsg = ""

            WW_ShortcutKey.Clear()

            ' An empty key array is passed, so GcShortcut1 is configured for this form with no
            ' entries.
            CtlDef.SetShortcuts(Me, GcShortcut1, WW_ShortcutKey.ToArray, False)

            SetShortcutsAll = C_RTN_OK

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' スプレッド初期設定
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:   正常、
    '''          0以外：異常</returns>
    ''' <remarks></remarks>
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer
        ' Relies on m_SpdInfo from the constructor. The column count, the hidden range and each
        ' column's style all come from it.
        SpdInitialize = C_RTN_NG

        Try
            PO_ErrMsg = ""

            'スプレッド全体の設定
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            spd1.Dock = DockStyle.Fill
            SpdComm.SetFocusIndicator(spd1)
            SpdComm.ChangeInputmap(spd1, New Keys() {})
            spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            'シートの設定
            With spd1_Main
                ' R1C1 references, single-cell selection and no block selection keep exactly one
                ' active cell, which the editor overlay follows.
                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                .OperationMode = FarPoint.Win.Spread.OperationMode.Normal
                .Columns(-1).Resizable = False
                .RowHeader.Columns(-1).Resizable = False
                ' Rows are fixed at 20 units high, and neither rows nor columns can be resized by
                ' the user.
                CType(.Rows.Default, FarPoint.Win.Spread.Row).Height = 20.0!
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False

                '列数の設定（非表示項目は隠す）
                .ColumnCount = m_SpdInfo.ColCnt_All
                ' Hides columns ColCnt_Dsp through ColCnt_All-1, which is column 6 (the Dummy
                ' field) with the counts above.
                .Columns(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False
            End With

            '列ごとのスタイル設定
            For WW_I As Integer = 0 To m_SpdInfo.FldCnt_All - 1
                With m_SpdInfo.Fld(WW_I)
                    ' Each field's style is applied to its whole column. SetSpdFromList later
                    ' overrides individual cells in the totals row.
                    spd1_Main.Columns(.Retu).StyleName = .CellStyleNm
                    ' Every column except the checkbox style is locked, so clicking can toggle
                    ' only the delete column.
                    spd1_Main.Columns(.Retu).Locked = (.CellStyleNm <> C_STYLENAME_CHK)
                End With
            Next

            SpdInitialize = C_RTN_OK

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        End Try

    End Function

    '*** 関数：指定コントロールコレクションの、Enabledプロパティ値を設定する関数（再帰対応）
    '*** 　   ※コントロールコレクションを再帰的に解析し、
    '***      指定された種別のコントロールに対して、引数で指定されたEnabledプロパティの値を設定する。
    ''' <summary>
    ''' コントロールコレクション内の指定の種類コントロールに対しEnabledプロパティを設定
    ''' コントロールコレクションに含まれるコントロールが、コントロールコレクションを持つ場合を再帰的に解析
    ''' </summary>
    ''' <param name="PI_Container">対象コントロールコレクション</param>
    ''' <param name="PI_ChildEnabled">設定値</param>
    ''' <remarks>通常使用は、開始指定のコントロールコレクションの指定のみ。（パネル全体に対し編集不可設定等）
    ''' （他フォームからの Visible設定は、Control指定のみが必要）
    ''' </remarks>
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, ByVal PI_ChildEnabled As Boolean)
        ' Walks the container tree and sets Enabled only on the listed input types and buttons.
        ' Panels and GroupBoxes are recursed into rather than disabled themselves, and other
        ' controls such as labels are left untouched.
        For Each WW_Child As Control In PI_Container.Controls
            Select Case True
                Case TypeOf WW_Child Is Ctl_GcColorText
                    WW_Child.Enabled = PI_ChildEnabled
                Case TypeOf WW_Child Is Ctl_GcColorNum
                    WW_Child.Enabled = PI_ChildEnabled
                Case TypeOf WW_Child Is Ctl_GcColorDate
                    WW_Child.Enabled = PI_ChildEnabled
                Case TypeOf WW_Child Is Ctl_GcColorCombo
                    WW_Child.Enabled = PI_ChildEnabled

                Case TypeOf WW_Child Is Ctl_GcCdBox
                    WW_Child.Enabled = PI_ChildEnabled

                Case TypeOf WW_Child Is Ctl_ColorCheck
                    WW_Child.Enabled = PI_ChildEnabled
                Case TypeOf WW_Child Is Ctl_ColorRadio
                    WW_Child.Enabled = PI_ChildEnabled

                Case TypeOf WW_Child Is Button
                    WW_Child.Enabled = PI_ChildEnabled

                ' Recursion only enters Panel and GroupBox children that actually hold controls.
                Case TypeOf WW_Child Is Panel,
                     TypeOf WW_Child Is GroupBox
                    '子がコントロールコレクションを持っていたら、再帰的にメソッドを呼び出し
                    If WW_Child.HasChildren Then
                        Call SetChildCtrlEnabled(WW_Child, PI_ChildEnabled)
                    End If

            End Select
        Next

    End Sub

    '*** 関数：指定コントロールコレクションの、Modifiedプロパティ値をFalseにする関数（再帰対応）
    '*** 　   ※コントロールコレクションを再帰的に解析し、
    '***      Modifiedプロパティで値更新を検出可能なコントロールに対し、
    '***      Modifiedプロパティをfalseにする。
    ''' <summary>
    ''' コントロールコレクション内の指定の種類コントロールに対しModifiedプロパティをFalseに
    ''' コントロールコレクションに含まれるコントロールが、コントロールコレクションを持つ場合を再帰的に解析
    ''' </summary>
    ''' <param name="PI_Container">対象コントロールコレクション</param>
    ''' <remarks></remarks>
    Private Sub InitChildCtrlModified(ParamArray PI_Container() As Control)
        ' Accepts several containers at once. It clears Modified on the editor types that expose
        ' it, recursing through Panels and GroupBoxes, so later change checks count only edits
        ' made after this call.
        For WW_CtlIdx As Integer = 0 To PI_Container.Length - 1
            For Each WW_Child As Control In PI_Container(WW_CtlIdx).Controls
                Select Case True
                    Case TypeOf WW_Child Is Ctl_GcColorText
                        DirectCast(WW_Child, Ctl_GcColorText).Modified = False
                    Case TypeOf WW_Child Is Ctl_GcColorNum
                        DirectCast(WW_Child, Ctl_GcColorNum).Modified = False
                    Case TypeOf WW_Child Is Ctl_GcColorDate
                        DirectCast(WW_Child, Ctl_GcColorDate).Modified = False
                    Case TypeOf WW_Child Is Ctl_GcColorCombo
                        DirectCast(WW_Child, Ctl_GcColorCombo).Modified = False

                    Case TypeOf WW_Child Is Ctl_GcCdBox
                        DirectCast(WW_Child, Ctl_GcCdBox).Modified = False

                    Case TypeOf WW_Child Is Panel,
                        TypeOf WW_Child Is GroupBox
                        '子がコントロールコレクションを持っていたら、再帰的にメソッドを呼び出し
                        If WW_Child.HasChildren Then
                            Call InitChildCtrlModified(WW_Child)
                        End If
                End Select
            Next
        Next

    End Sub

    ''' <summary>
    ''' 「更新する｣ボタン表示を制御する
    ''' </summary>
    ''' <param name="PI_Enabled">表示状態</param>
    ''' <remarks></remarks>
    Private Sub ChangeOkBtnState(ByVal PI_Enabled As Boolean)
        ' Enabling requires the grid panel to be enabled and the dialog to be editable, so
        ' read-only mode never turns OK on. Disabling happens unconditionally.
        If PI_Enabled Then
            If pnlDenpyo_Spd.Enabled AndAlso
                m_bCanEdit AndAlso
                Not btnOk.Enabled Then
                btnOk.Enabled = True
            End If
        Else
            btnOk.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' スプレッド処理用エディタ表示処理
    ''' </summary>
    ''' <param name="PI_Row">スプレッド項目情報（縦方向）</param>
    ''' <param name="PI_Col">スプレッド項目情報（横方向）</param>
    ''' <param name="PI_EditorFocus">エディタフォーカス設定有無</param>
    ''' <param name="PI_AutoSansyo">自動参照有無</param>
    ''' <remarks></remarks>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer, Optional PI_EditorFocus As Boolean = True, Optional PI_AutoSansyo As Boolean = False)
        Dim WW_ERRMSG As String = ""        'エラーメッセージ

        Try
            ' The current position is recorded even when no editor ends up being shown. Navigation
            ' and scroll handlers read it afterwards.
            m_curCol = PI_Col
            m_curRow = PI_Row
            m_curEditor = Nothing
            ' Negative indices mean no cell, so activation and scrolling are skipped.
            If m_curRow >= 0 AndAlso m_curCol >= 0 Then
                With spd1
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)

                    ' Nearest scrolls only as far as needed to bring the cell into view.
                    .ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                End With
            End If

            'カレントセルに該当するエディタ設定
            SetEditor()
            ' Cells without an editor stay as plain grid cells. Value loading, sizing and display
            ' are skipped for them.
            If m_curEditor Is Nothing Then
                Exit Sub
            End If
            'エディタの表示内容設定
            EditorUpdateFromCell()
            'エディタのサイズ設定
            ResizeEditor()
            '対象エディタを表示、フォーカスオン
            m_curEditor.Show()
            ' The overlay must be brought in front of spd1, or the grid would paint over it. Focus
            ' is optional so that SetSpdFromList can open an editor before the form is visible.
            m_curEditor.BringToFront()
            If PI_EditorFocus Then
                m_curEditor.Focus()
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERRMSG = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        Finally
            If WW_ERRMSG <> "" Then
                MessageBox.Show(WW_ERRMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' スプレッド項目情報に対し適切なエディタを設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetEditor()
        Dim WW_EditorName As String = ""    'エディタの名称

        Dim WW_FldIdx As Integer

        Dim WW_ERRMSG As String = ""        'エラーメッセージ

        Try
            'カレントセルが編集可能ならば、カレントセルのエディタ設定
            If m_curRow >= 0 AndAlso m_curCol >= 0 Then
                ' Only cells the grid reports as editable get an editor. Any other cell leaves
                ' m_curEditor as Nothing.
                If SpdComm.GetCellState_Editable(spd1_Main, m_curRow, m_curCol) Then
                    SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, WW_FldIdx, 0)
                    m_curEditor = Nothing
                Else
                    m_curEditor = Nothing
                End If
            Else
                m_curEditor = Nothing
            End If

            'タグ情報にスプレッド項目Idxを設定
            If m_curEditor IsNot Nothing Then
                ' The field index goes into Tag. CellUpdateFromEditor reads it back and treats a
                ' non-numeric Tag as a missing field.
                m_curEditor.Tag = WW_FldIdx
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERRMSG = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        Finally
            If WW_ERRMSG <> "" Then
                MessageBox.Show(WW_ERRMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' スプレッドの状態によりエディタ内容を変更する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EditorUpdateFromCell()
        Dim WW_ERRMSG As String = ""        'エラーメッセージ

        Dim WW_DanNo As Integer
        Dim WW_FldIdx As Integer

        Dim WW_S_decimalWK As Decimal       '数値の仮退避先(符号分離前)
        Dim WW_Decimal As Decimal           '数値の仮退避先(符号分離＆ゼロ埋め後)
        Dim WW_Sign As ValueSignControl = 0 '数値の符号

        Try
            ' Loads the current cell's value into whichever editor type is active. Modified is
            ' reset afterwards, so only the user's later edits count as changes.
            If m_curEditor Is Nothing Then
                Exit Sub
            End If


            '編集行、列と、編集情報格納先であるm_curEditor.Tagから、情報を読出し、適切なエディタへの設定を行う
            SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, WW_FldIdx, WW_DanNo)

            Select Case True
                Case TypeOf m_curEditor Is Ctl_GcColorText
                    DirectCast(m_curEditor, Ctl_GcColorText).Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                    DirectCast(m_curEditor, Ctl_GcColorText).Modified = False

                Case TypeOf m_curEditor Is Ctl_GcColorNum
                    ' The cell's decimal is split into a sign and a magnitude, because
                    ' Ctl_GcColorNum takes them separately as ValueSign and Value.
                    WW_S_decimalWK = SpdComm.GetCellValue_Decimal(spd1_Main, m_curRow, m_curCol)
                    '符号分離（表示処理では常に符号を分離する）
                    FncMoneyKigouSep(WW_S_decimalWK, 0, WW_Decimal, WW_Sign)

                    DirectCast(m_curEditor, Ctl_GcColorNum).ValueSign = WW_Sign
                    DirectCast(m_curEditor, Ctl_GcColorNum).Value = WW_Decimal
                    DirectCast(m_curEditor, Ctl_GcColorNum).Modified = False

                Case TypeOf m_curEditor Is Ctl_GcColorDate
                    ' Date cells are transferred as text through GetCellValue_Date.
                    DirectCast(m_curEditor, Ctl_GcColorDate).Text = SpdComm.GetCellValue_Date(spd1_Main, m_curRow, m_curCol)
                    DirectCast(m_curEditor, Ctl_GcColorDate).Modified = False
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERRMSG = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        Finally
            If WW_ERRMSG <> "" Then
                MessageBox.Show(WW_ERRMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' エディタサイズを設定する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResizeEditor()
        Dim WW_Rect As New Rectangle

        ' The editor is positioned from the cell rectangle on every call. Scroll events call this
        ' too, so the overlay follows the cell.
        If m_curEditor IsNot Nothing Then
            WW_Rect = SpdComm.GetCellRectangle(spd1, spd1_Main, m_curRow, m_curCol)
            ' A button editor fills the cell exactly.
            If TypeOf m_curEditor Is Button Then
                Dim WW_Editor As Control = m_curEditor
                WW_Editor.Width = WW_Rect.Width
                WW_Editor.Height = WW_Rect.Height
                WW_Editor.Left = WW_Rect.Left
                WW_Editor.Top = WW_Rect.Top
            Else
                Dim WW_Editor As Control = m_curEditor
                ' Other editors are inset by 2 pixels on each side. A 100×20 cell at (10,40) gives
                ' an editor of 96×16 at (12,42), leaving the cell's border visible.
                WW_Editor.Width = WW_Rect.Width - 4
                WW_Editor.Height = WW_Rect.Height - 4
                WW_Editor.Left = WW_Rect.Left + 2
                WW_Editor.Top = WW_Rect.Top + 2
            End If
        End If

    End Sub

    ''' <summary>
    ''' 現在表示しているエディタを隠す
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HideEditor(Optional PI_SpdFocus As Boolean = True)
        Dim WW_ERRMSG As String = ""        'エラーメッセージ

        Try
            ' Does nothing when no editor is open, so LeaveCell can call it unconditionally.
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            'エディタの内容をスプレッドに反映
            '   呼び出し先（親コントロール）実施に応じ、PI_NewFocusCtlは異なる動作となる為、直値は設定しない
            CellUpdateFromEditor()

            ' The commit above runs before the hide so the editor's value is saved. m_curEditor is
            ' cleared last, and scroll and Enter handlers then stop touching the hidden control.
            m_curEditor.Hide()
            If PI_SpdFocus Then
                spd1.Focus()
            End If
            m_curEditor = Nothing

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERRMSG = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        Finally
            If WW_ERRMSG <> "" Then
                MessageBox.Show(WW_ERRMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 現在のエディタの内容を、スプレッドに反映する
    ''' </summary>
    ''' <param name="PI_NewFocusCtl">エディタ反映後にフォーカス設定したいコントロール</param>
    ''' <remarks></remarks>
    Private Sub CellUpdateFromEditor(Optional ByVal PI_NewFocusCtl As Control = Nothing)
        Dim WW_ERRMSG As String = ""                    'エラーメッセージ

        Dim WW_FldIdx As Integer = -1               '対象列インデックス
        Dim WW_TextModifyFlg As Boolean = False     '対象項目変更フラグ
        Dim WW_Flg1_IsChanged As Boolean = False    '対象項目変更フラグ

        Try
            ' With no editor there is nothing to commit; grid navigation alone reaches this path.
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            'エディタからフォーカスを切り離す（DateEditorコントロール等の操作により値の更新を強制する）
            Me.ActiveControl = btnCancel

            'スプレッドへ反映後にフォーカスを設定したいコントロールへフォーカス設定
            If PI_NewFocusCtl Is Nothing Then
                ' Moving ActiveControl to btnCancel and back makes the editor lose and regain
                ' focus, which forces editors such as date boxes to commit typed text. With no
                ' target given, focus returns to the editor itself.
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = PI_NewFocusCtl
            End If


            '編集した結果、DirtyFlagがONとならなかったか
            If IsNumeric(m_curEditor.Tag) Then
                ' Tag holds the field index set by SetEditor. A missing or non-numeric Tag leaves
                ' -1, which is reported and stops processing.
                WW_FldIdx = CInt(m_curEditor.Tag)
            End If
            If WW_FldIdx = -1 Then
                WW_ERRMSG = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" + vbCrLf +
                            "m_curEditor.Tag = " + CStr(m_curEditor.Tag)
                Exit Sub
            End If

            ' Each editor type reports through Modified whether the user changed it since
            ' EditorUpdateFromCell last loaded it.
            Select Case True
                Case TypeOf m_curEditor Is Ctl_GcColorText
                    With DirectCast(m_curEditor, Ctl_GcColorText)
                        'エディタの対象項目が変更されていたか
                        WW_TextModifyFlg = DirectCast(m_curEditor, EditBase).Modified

                        'Textの末尾/先頭スペース除去
                        Dim WW_TextWK As String = Trim(.Text)
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorNum
                    With DirectCast(m_curEditor, Ctl_GcColorNum)
                        'エディタの対象項目が変更されていたか
                        WW_TextModifyFlg = DirectCast(m_curEditor, EditBase).Modified

                        '値の取得
                        Dim WW_NumWK As Decimal = .Value.Value
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorDate
                    With DirectCast(m_curEditor, Ctl_GcColorDate)
                        'エディタの対象項目が変更されていたか
                        WW_TextModifyFlg = DirectCast(m_curEditor, EditBase).Modified

                        'Textの末尾/先頭スペース除去
                        If .Value.HasValue Then
                            Dim WW_TextWK As String = Trim(.Text)
                        End If
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorCombo
                    With DirectCast(m_curEditor, Ctl_GcColorCombo)
                        'エディタの対象項目が変更されていたか
                        WW_TextModifyFlg = DirectCast(m_curEditor, EditBase).Modified

                        If .DropDownStyle = ComboBoxStyle.DropDownList Then
                            '値の取得
                            Dim WW_SelectedIdx As Integer = .SelectedIndex
                            Dim WW_SelectedValue As String = CType(.SelectedItem.Tag, String)
                            Dim WW_SelectedStr_Name As String = .SelectedItem.Text
                        Else
                            'Textの末尾/先頭スペース除去
                            Dim WW_TextWK As String = Trim(.Text)
                        End If
                    End With
            End Select

            '変更がない場合、処理終了
            If Not WW_TextModifyFlg Then
                ' An unchanged editor leaves the cell as it is.
                Exit Sub
            End If

            WW_ERRMSG = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" + vbCrLf +
                        "m_curEditor.Tag = " + CStr(m_curEditor.Tag)
            Exit Sub

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERRMSG = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        Finally
            If WW_ERRMSG <> "" Then
                MessageBox.Show(WW_ERRMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' フォーカス制御
    ''' </summary>
    ''' <param name="keyData"></param>
    ''' <returns></returns>
    ''' <remarks>編集中(エディタコントロールの対象列以外ではフォーカスを変更する)</remarks>
    Protected Overrides Function ProcessDialogKey(keyData As System.Windows.Forms.Keys) As Boolean
        ' Checks whether characters 4 to 9 of the active control's name read "Editor"; for a
        ' control named "txtEditor", Mid gives "Editor". In that case Tab moves to the next
        ' control after spd1 instead of cycling inside the grid, and True marks the key as
        ' consumed.
        If Mid(Me.ActiveControl.Name, 4, 6) = "Editor" Then
            If keyData = Keys.Tab Then
                Me.SelectNextControl(spd1, True, True, True, True)
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            ' All other controls and keys keep the standard dialog handling.
            Return MyBase.ProcessDialogKey(keyData)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Enterキー押下時、次項目にキーフォーカス移動する制御
    ''' エディタコントロールPreviewKeyDownイベント発生後に実行
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean

        Dim WW_ERRMSG As String = ""        'エラーメッセージ

        Dim WW_NewRow As Integer = -1       '移動行
        Dim WW_NewCol As Integer = -1       '移動列

        Try
            '現在処理中のコントロールがドロップダウンされていたなら処理終了
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then
                Exit Try
            End If

            Select Case e.KeyCode
                ' Enter without modifiers commits the editor first, because a value not yet
                ' committed might otherwise be lost when the editor is hidden.
                Case Keys.Enter
                    'Ctrlキー、Altキー、Shiftキーが押されていない場合
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        'フォーカスを失うと値が更新されない場合があるため、エディタ内容をスプレッドに反映する
                        CellUpdateFromEditor()

                        '(先行検索にて)
                        '次項目が現在の項目と同じなら処理終了
                        '次項目が現在の項目と異なる場合、エディタを隠す
                        '次項目にかかわらず次項目を指定し、現在のエディタ非表示処理を実施
                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, WW_NewRow, WW_NewCol)
                        ' When no other editable, non-skipped cell exists, the position stays.
                        ' Only a button sender has Enter swallowed; other editors still receive
                        ' the key.
                        If WW_NewRow = m_curRow AndAlso WW_NewCol = m_curCol Then
                            'ボタンコントロールEnterキーの場合はキー処理をエディタに渡さない。その他ならばエディタにキー処理を渡す。
                            If TypeOf sender Is Button Then
                                e.Handled = True
                            End If
                            Exit Try
                        Else
                            ' Moving to the found cell follows a fixed order: hide (which
                            ' commits), activate the new cell, then show its editor with focus.
                            e.Handled = True
                            'エディタの非表示
                            HideEditor()

                            '次項目にスプレッドのカレントセル位置を設定する（Tab除く選択済み）
                            spd1_Main.SetActiveCell(WW_NewRow, WW_NewCol)

                            '対象行・列においてエディタが編集可能であるか確認
                            'エディタの表示と、エディタへのフォーカス設定を行う
                            ShowEditor(WW_NewRow, WW_NewCol, True, True)
                        End If
                    End If

                ' Up on row 0 is left to the default handling.
                Case Keys.Up
                    'Ctrlキー、Altキー、Shiftキーが押されていない場合
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        '一行目は処理なし
                        If m_curRow = 0 Then
                            Exit Try
                        End If

                        '次項目が現在の項目と同じなら処理終了
                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Up, WW_NewRow, WW_NewCol)
                        If WW_NewRow = m_curRow AndAlso WW_NewCol = m_curCol Then
                            Exit Try
                        Else
                            e.Handled = True

                            'エディタの非表示
                            HideEditor()

                            '次項目にスプレッドのカレントセル位置を設定する（Tab除く選択済み）
                            spd1_Main.SetActiveCell(WW_NewRow, WW_NewCol)

                            '対象行・列においてエディタが編集可能であるか確認
                            'エディタの表示と、エディタへのフォーカス設定を行う
                            ShowEditor(WW_NewRow, WW_NewCol, True)
                        End If
                    End If

                ' The last row is the totals row, so Down stops there.
                Case Keys.Down
                    'Ctrlキー、Altキー、Shiftキーが押されていない場合
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        '最終行は処理なし
                        If m_curRow = spd1_Main.RowCount - 1 Then
                            Exit Try
                        End If

                        '次項目が現在の項目と同じなら処理終了
                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Down, WW_NewRow, WW_NewCol)
                        If WW_NewRow = m_curRow AndAlso WW_NewCol = m_curCol Then
                            Exit Try
                        Else
                            e.Handled = True

                            'エディタの非表示
                            HideEditor()

                            '次項目にスプレッドのカレントセル位置を設定する（Tab除く選択済み）
                            spd1_Main.SetActiveCell(WW_NewRow, WW_NewCol)

                            '対象行・列においてエディタが編集可能であるか確認
                            'エディタの表示と、エディタへのフォーカス設定を行う
                            ShowEditor(WW_NewRow, WW_NewCol)
                        End If
                    End If

                ' Left in column 0 is left to the default handling.
                Case Keys.Left
                    'Ctrlキー、Altキー、Shiftキーが押されていない場合
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        '一列目は処理なし
                        If m_curCol = 0 Then
                            Exit Try
                        End If

                        'Textエディタへのキー操作補完（カーソル位置が先頭の場合のみ遷移を行う）
                        If TypeOf sender Is GcTextBox Then
                            With DirectCast(sender, GcTextBox)
                                ' A text or number editor gives up the key unless it is read-only
                                ' or its caret sits at position 0 with nothing selected, so Left
                                ' moves the caret inside the text first.
                                If Not (.ReadOnly OrElse (.SelectionStart = 0 And .SelectionLength = 0)) Then
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GcNumber Then
                            With DirectCast(sender, GcNumber)
                                If Not (.ReadOnly OrElse (.SelectionStart = 0 And .SelectionLength = 0)) Then
                                    Exit Try
                                End If
                            End With
                        End If

                        '次項目が現在の項目と同じなら処理終了
                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Left, WW_NewRow, WW_NewCol)
                        If WW_NewRow = m_curRow AndAlso WW_NewCol = m_curCol Then
                            Exit Try
                        Else
                            e.Handled = True

                            'エディタの非表示
                            HideEditor()

                            '次項目にスプレッドのカレントセル位置を設定する（Tab除く選択済み）
                            spd1_Main.SetActiveCell(WW_NewRow, WW_NewCol)

                            '対象行・列においてエディタが編集可能であるか確認
                            'エディタの表示と、エディタへのフォーカス設定を行う
                            ShowEditor(WW_NewRow, WW_NewCol)
                        End If
                    End If

                ' The boundary is the last visible column, ColCnt_Dsp - 1. The hidden Dummy column
                ' is never reached.
                Case Keys.Right
                    'Ctrlキー、Altキー、Shiftキーが押されていない場合
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        '最終列は処理なし
                        If m_curCol = m_SpdInfo.ColCnt_Dsp - 1 Then
                            Exit Try
                        End If

                        'Textエディタへのキー操作補完（カーソル位置が最後尾の場合のみ遷移を行う）
                        If TypeOf sender Is GcTextBox Then
                            With DirectCast(sender, GcTextBox)
                                ' Right leaves the cell only when the caret is at the end; for
                                ' "ABC" that means SelectionStart 3 with no selection. A read-only
                                ' editor always leaves.
                                If Not (.ReadOnly OrElse (.SelectionStart = .Text.Length And .SelectionLength = 0)) Then
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GcNumber Then
                            With DirectCast(sender, GcNumber)
                                If Not (.ReadOnly OrElse (.SelectionStart = .Text.Length And .SelectionLength = 0)) Then
                                    Exit Try
                                End If
                            End With
                        End If

                        '次項目が現在の項目と同じなら処理終了
                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Right, WW_NewRow, WW_NewCol)
                        If WW_NewRow = m_curRow AndAlso WW_NewCol = m_curCol Then
                            Exit Try
                        Else
                            e.Handled = True

                            'エディタの非表示
                            HideEditor()

                            '次項目にスプレッドのカレントセル位置を設定する（Tab除く選択済み）
                            spd1_Main.SetActiveCell(WW_NewRow, WW_NewCol)

                            '対象行・列においてエディタが編集可能であるか確認
                            'エディタの表示と、エディタへのフォーカス設定を行う
                            ShowEditor(WW_NewRow, WW_NewCol)
                        End If
                    End If

            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERRMSG = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        Finally
            If WW_ERRMSG <> "" Then
                MessageBox.Show(WW_ERRMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' The caller can tell from the return value whether this routine consumed the key.
        Return e.Handled
    End Function


    ''' <summary>
    ''' 出荷商品データから、スプレッドにデータセット
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:   正常、
    '''          0以外：異常</returns>
    ''' <remarks></remarks>
    Private Function SetSpdFromList(ByRef PO_ErrMsg As String) As Integer
        ' Fills the grid from the return list of entry m_nSyukkaLstIdx, then adds the totals row.
        ' At the end the first editable cell is made current.
        SetSpdFromList = C_RTN_NG

        Dim WW_SeqNo As Integer = 0         '連番用ワーク
        Try
            PO_ErrMsg = ""

            With spd1_Main
                ' Setting RowCount to 0 first discards earlier rows and their cell settings. The
                ' count then becomes list count + 1, the extra row holding the totals, so an empty
                ' list yields just the totals row.
                .RowCount = 0
                .RowCount = MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst.Count + 1
            End With

            With m_SpdInfo
                '行別列別セル属性設定
                For WW_I As Integer = 0 To .FldCnt_All - 1
                    ' Column-wide states come from each field's flags. Because CInt(True) is -1 in
                    ' VB, each term is either the negated flag constant or 0 before the Or
                    ' combines them.
                    SpdComm.SetCellState(spd1_Main, 0, .Fld(WW_I).Retu, spd1_Main.RowCount - 1, .Fld(WW_I).Retu, (CInt(.Fld(WW_I).CanEditAsNewRow) * SpdComm.genmCellState.Editable) Or (CInt(Not .Fld(WW_I).IsSkip) * SpdComm.genmCellState.SkipOnly))
                Next
            End With

            With m_SpdInfo
                For WW_I As Integer = 0 To MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst.Count - 1
                    ' Deleted entries get a blank row header, and the rest are numbered 1, 2, 3 in
                    ' order. Flags True, False, True give "", 1, "".
                    If MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst(WW_I).DelChk Then
                        spd1_Main.RowHeader.Cells(WW_I, 0).Value = ""
                    Else
                        WW_SeqNo += 1
                        spd1_Main.RowHeader.Cells(WW_I, 0).Value = WW_SeqNo
                    End If

                    '******************************************************************
                    '     データを設定する
                    '******************************************************************

                    '終了日
                    With .Fld(fldId.END_YMD)
                        SpdComm.SetCellValue_Date(spd1_Main, WW_I, .Retu, MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst(WW_I).END_YMD, False)
                    End With

                    '返却日
                    With .Fld(fldId.HENK_YMD)
                        SpdComm.SetCellValue_Date(spd1_Main, WW_I, .Retu, MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst(WW_I).HENK_YMD, False)
                    End With

                    '返却数
                    With .Fld(fldId.HENK_SUR)
                        SpdComm.SetCellValue_Decimal(spd1_Main, WW_I, .Retu, MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst(WW_I).HENK_SUR, False)
                    End With

                    '返却先倉庫
                    With .Fld(fldId.HENK_SOUKO)
                        SpdComm.SetCellValue_String(spd1_Main, WW_I, .Retu, MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst(WW_I).SOUKO_RM, False)
                    End With

                    '補償終了日区分
                    With .Fld(fldId.HOSYO_TO_FL)
                        ' The end-of-compensation label appears only when the hosho type is
                        ' TeiGaku and HIN_SYU_BNR is above 102. It reads as return date or end
                        ' date depending on HOSYO_TO_FL; any other row gets an empty cell.
                        If MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst(WW_I).M52_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku AndAlso
                            MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst(WW_I).HIN_SYU_BNR > 102 Then
                            If MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst(WW_I).HOSYO_TO_FL = FKDef.genmHosyoToFl.Henkyaku_Bi Then
                                SpdComm.SetCellValue_String(spd1_Main, WW_I, .Retu, " 返却日", False)
                            Else
                                SpdComm.SetCellValue_String(spd1_Main, WW_I, .Retu, "終了日", False)
                            End If
                        Else
                            SpdComm.SetCellValue_String(spd1_Main, WW_I, .Retu, "", False)
                        End If
                    End With

                    '削除
                    With .Fld(fldId.DelChk)
                        SpdComm.SetCellValue_Boolean(spd1_Main, WW_I, .Retu, MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst(WW_I).DelChk, False)
                    End With

                    '削除チェック時処理
                    If MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst(WW_I).DelChk Then
                        ' Entries already flagged for deletion are greyed and locked here.
                        ' Renumbering and the total refresh inside that call then run once per
                        ' such row.
                        SpdInput_On_DelChk(WW_I)
                    End If

                    '入力可能期間によるロック設定
                    If ((FK01.gunyINP_MIN_YMD.Trim <> "" AndAlso
                        MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst(WW_I).END_YMD < FK01.gunyINP_MIN_YMD) OrElse
                    (FK01.gunyINP_MAX_YMD.Trim <> "" AndAlso
                        MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst(WW_I).END_YMD > FK01.gunyINP_MAX_YMD)) Then
                        ' An END_YMD before FK01.gunyINP_MIN_YMD or after gunyINP_MAX_YMD locks
                        ' this row's checkbox. A blank bound is not checked, so the deletion
                        ' cannot be changed outside the permitted input period.
                        With .Fld(fldId.DelChk)
                            spd1_Main.Cells(WW_I, .Retu).Locked = True
                            SpdComm.SetCellState_Editable(spd1_Main, WW_I, .Retu, False)
                        End With
                    End If

                Next

                '行ヘッダ記号設定
                With spd1_Main
                    ' The totals row carries no number in its row header.
                    .RowHeader.Cells(.RowCount - 1, 0).Value = ""
                End With

                '合計行データ設定
                With .Fld(fldId.END_YMD)
                    ' The totals row sits at index HenkLst.Count. Its label spans the two date
                    ' columns and can neither be edited nor stopped on.
                    With spd1_Main.Cells(MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst.Count, .Retu)
                        .ColumnSpan = 2
                        .StyleName = C_STYLENAME_TEXT_MID
                        .Value = "合  計"
                    End With
                    SpdComm.SetCellState(spd1_Main, MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst.Count, .Retu, SpdComm.genmCellState.UnEditable_Skip)
                End With

                '返却数
                With .Fld(fldId.HENK_SUR)
                    ' The total shown on load comes from the stored Zen_HENK_SUR_Total, replacing
                    ' any sum RefreshTotal wrote during the loop above.
                    SpdComm.SetCellValue_Decimal(spd1_Main, MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst.Count, .Retu, MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).Zen_HENK_SUR_Total, False)
                End With

                '返却先倉庫
                With .Fld(fldId.HENK_SOUKO)
                    With spd1_Main.Cells(MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst.Count, .Retu)
                        .StyleName = C_STYLENAME_TEXT
                        .Value = ""
                    End With
                    SpdComm.SetCellState(spd1_Main, MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst.Count, .Retu, SpdComm.genmCellState.UnEditable_Skip)
                End With

                '補償終了日区分
                With .Fld(fldId.HOSYO_TO_FL)
                    With spd1_Main.Cells(MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst.Count, .Retu)
                        .StyleName = C_STYLENAME_TEXT_MID
                        .Value = ""
                    End With
                    SpdComm.SetCellState(spd1_Main, MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst.Count, .Retu, SpdComm.genmCellState.UnEditable_Skip)
                End With

                '削除
                With .Fld(fldId.DelChk)
                    With spd1_Main.Cells(MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst.Count, .Retu)
                        .StyleName = C_STYLENAME_TEXT_MID
                        .Value = ""
                    End With
                    SpdComm.SetCellState(spd1_Main, MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst.Count, .Retu, SpdComm.genmCellState.UnEditable_Skip)
                End With

            End With

            '最終行色設定
            With spd1_Main
                ' The whole visible part of the totals row gets label colours, then the quantity
                ' cell is recoloured as a total.
                With .Cells(.RowCount - 1, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1)
                    .BackColor = FK01.gcolorLabelBack
                    .ForeColor = FK01.gcolorLabelFore
                End With

                With .Cells(.RowCount - 1, m_SpdInfo.Fld(fldId.HENK_SUR).Retu)
                    .BackColor = FK01.gcolorGokeiBack
                    .ForeColor = FK01.gcolorGokeiFore
                End With
            End With


            'カレントセル設定
            If spd1_Main.RowCount > 0 Then
                ' RowCount is at least 1 here, since it was set to list count + 1.
                With spd1
                    Dim WW_ActiveRow As Integer = 0
                    Dim WW_ActiveCol As Integer = 0


                    'アクティブ状態では見出し・合計行部の列位置を設定
                    With .ActiveSheet
                        ' The first active cell is placed just past any frozen rows and columns,
                        ' and the view is scrolled to the top left.
                        If .FrozenRowCount > 0 Then
                            WW_ActiveRow = .FrozenRowCount
                        End If
                        If .FrozenColumnCount > 0 Then
                            WW_ActiveCol = .FrozenColumnCount
                        End If
                        .SetActiveCell(WW_ActiveRow, WW_ActiveCol)
                    End With
                    .ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                End With

                With spd1
                    'エディタによるカレントセル設定は次項目(編集が可能な項目)とする
                    SpdComm2.SearchNextCell(m_SpdInfo, .ActiveSheet, 0, 0, SpdComm2.SearchDirection.NextEditableNoSkip, m_curRow, m_curCol)
                    ' SearchNextCell starts at (0,0) and writes the first editable, non-skipped
                    ' cell directly into m_curRow and m_curCol, which are then activated.
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                End With

                ' No focus is set yet because the form is still loading. Load focuses spd1 after
                ' Show.
                ShowEditor(m_curRow, m_curCol, False)
            End If

            SetSpdFromList = C_RTN_OK

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        End Try

    End Function

#Region "【サブ】"

    ''' <summary>
    ''' スプレッド削除チェック時処理
    ''' </summary>
    ''' <param name="PI_FirstRow">チェック変更された行番号（一項目が２行以上あるデータの場合は最初の行指定）</param>
    ''' <remarks></remarks>
    Private Sub SpdInput_On_DelChk(ByVal PI_FirstRow As Integer)
        ' Applies the delete state of one record. The row is greyed and locked, or ungreyed, then
        ' row numbers and the total are refreshed.
        Dim WW_ERRMSG As String = ""        'エラーメッセージ

        Try
            With m_SpdInfo
                With .Fld(fldId.DelChk)
                    ' The check state is read from the grid cell, not from the list. This works
                    ' both for a user click and for the initial load, where the cell was set
                    ' first.
                    If SpdComm.GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Dan, .Retu) Then
                        '編集不可
                        For WW_I As Integer = PI_FirstRow To PI_FirstRow + m_SpdInfo.DanSuu - 1
                            ' Every visible column of the record's rows except the delete column
                            ' becomes non-editable. The checkbox therefore stays usable for
                            ' unticking.
                            For WW_J As Integer = 0 To m_SpdInfo.ColCnt_Dsp - 1
                                If WW_J <> m_SpdInfo.Fld(fldId.DelChk).Retu Then
                                    SpdComm.SetCellState_Editable(spd1_Main, WW_I, WW_J, False)
                                End If
                            Next
                        Next

                        '背景色設定
                        With spd1_Main.Cells(PI_FirstRow, 0, PI_FirstRow + m_SpdInfo.DanSuu - 1, m_SpdInfo.Fld(fldId.DelChk).Retu - 1)
                            ' Colouring covers columns 0 to DelChk.Retu-1, which is 0..4 with the
                            ' current layout, so the checkbox cell keeps its own colour.
                            .BackColor = SpdComm.spdDeathRowBackColor
                        End With
                    Else
                        '背景色設定
                        With spd1_Main.Cells(PI_FirstRow, 0, PI_FirstRow + m_SpdInfo.DanSuu - 1, m_SpdInfo.Fld(fldId.DelChk).Retu - 1)
                            ' An unticked row returns to the standard locked background colour.
                            .BackColor = CtlDef.lockedBackColor
                        End With
                    End If
                End With
            End With

            'スプレッド削除チェック時 再採番処理
            Call SpdReNumber()

            '返却数合計再計算
            Call RefreshTotal()

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERRMSG = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        Finally
            If WW_ERRMSG <> "" Then
                MessageBox.Show(WW_ERRMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' スプレッド削除チェック時 再採番処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SpdReNumber()
        Dim WW_ERRMSG As String = ""        'エラーメッセージ
        Dim WW_Rows As Integer = 0         'データ行数取得

        Try
            With m_SpdInfo
                'データがある分ループする
                For WW_I As Integer = 0 To MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst.Count - 1

                    '削除チェックなしの行のみ連番を採番
                    With .Fld(fldId.DelChk)
                        If SpdComm.GetCellValue_Boolean(spd1_Main, WW_I, .Retu) Then
                            spd1_Main.RowHeader.Cells(WW_I, 0).Value = ""
                        Else
                            WW_Rows = WW_Rows + 1

                            spd1_Main.RowHeader.Cells(WW_I, 0).Value = WW_Rows
                        End If
                    End With
                Next
            End With

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERRMSG = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        Finally
            If WW_ERRMSG <> "" Then
                MessageBox.Show(WW_ERRMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 合計再計算処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RefreshTotal()
        Dim WW_ERRMSG As String = ""        'エラーメッセージ

        Dim WW_Hen_sur As Decimal
        Dim WW_Hen_sur_Total As Decimal = 0

        Try
            With m_SpdInfo
                '数量合計の再計算を行う
                'データがある分ループする
                For WW_I As Integer = 0 To MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst.Count - 1
                    Dim WW_DelChk_Flg As Boolean
                    With .Fld(fldId.DelChk)
                        WW_DelChk_Flg = SpdComm.GetCellValue_Boolean(spd1_Main, WW_I, .Retu)
                    End With
                    With .Fld(fldId.HENK_SUR)
                        WW_Hen_sur = SpdComm.GetCellValue_Decimal(spd1_Main, WW_I, .Retu)
                    End With
                    If Not WW_DelChk_Flg Then
                        WW_Hen_sur_Total = WW_Hen_sur_Total + WW_Hen_sur
                    End If
                Next
                '合計行の数量を更新する
                With .Fld(fldId.HENK_SUR)
                    ' The sum goes into the totals row at index HenkLst.Count, the same cell
                    ' SetSpdFromList filled on load.
                    SpdComm.SetCellValue_Decimal(spd1_Main, MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx).HenkLst.Count, .Retu, WW_Hen_sur_Total, False)
                End With
            End With

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERRMSG = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        Finally
            If WW_ERRMSG <> "" Then
                MessageBox.Show(WW_ERRMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 確定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubOkSyori()
        Dim WW_ERRMSG As String = ""                    'エラーメッセージ
        Dim WW_FocusCtrl As Control = Nothing           'フォーカス設定コントロール

        Dim WW_curRowBfEdit As Integer = -1             '編集前最終フォーカス対象行（スプレッド行）
        Dim WW_curColBfEdit As Integer = -1             '編集前最終フォーカス対象列（スプレッド列）

        Dim WW_ExitFlg As Boolean = False               '終了フラグ

        Try
            ' Disabling the form triggers the wait cursor and progress display through
            ' FRM_D13_002_EnabledChanged, and blocks input while saving.
            Me.Enabled = False

            'スプレッドデータ読み込み・格納 読込み処理
            If ReadSpdToList(WW_ERRMSG) <> C_RTN_OK Then
                Exit Try
            End If

            ' Set only after ReadSpdToList succeeds. Finally closes the form with OK only in that
            ' case.
            WW_ExitFlg = True
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERRMSG = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        Finally
            ' The form is re-enabled before refocusing and before any error message, so the user
            ' can act on the message.
            Me.Enabled = True
            Try
                If WW_curRowBfEdit <> -1 Then
                    'フォーカス設定を求められている場合、エディタを閉じ設定を行う
                    Call HideEditor(False)
                    spd1.Focus()

                    'エディタの表示と、エディタへのフォーカス設定を行う
                    Call ShowEditor(WW_curRowBfEdit, WW_curColBfEdit, True)

                ElseIf WW_FocusCtrl IsNot Nothing AndAlso WW_FocusCtrl.Enabled Then
                    WW_FocusCtrl.Focus()
                End If
                WW_FocusCtrl = Nothing
            Catch ex As Exception
            End Try
            If WW_ERRMSG <> "" Then
                MessageBox.Show(WW_ERRMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            '別関数で成否を判定させる為、最後に実施
            If WW_ExitFlg Then
                ' The caller sees OK only after g_SyukkaData has been updated.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' スプレッドデータ読み込み・格納 読込み処理
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:   正常、
    '''          0以外：異常</returns>
    ''' <remarks></remarks>
    Private Function ReadSpdToList(ByRef PO_ErrMsg As String) As Integer
        ' Copies the grid's delete ticks into the return list of entry m_nSyukkaLstIdx. It then
        ' recomputes the returned total and the remaining quantity, and stores the entry back into
        ' MDL_D13_001.g_SyukkaData.
        ReadSpdToList = C_RTN_NG

        Dim WW_SyukkaDataWk As New MDL_D13_001.gtypSyukkaData
        Dim WW_HenkLstWk As MDL_D13_001.gtypHenkyak = Nothing

        Try
            PO_ErrMsg = ""

            WW_SyukkaDataWk = MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx)
            ' The total is rebuilt from scratch, so earlier values do not accumulate.
            WW_SyukkaDataWk.Zen_HENK_SUR_Total = 0

            'スプレッドに入力した内容をリストに反映する
            With m_SpdInfo
                For WW_I As Integer = 0 To WW_SyukkaDataWk.HenkLst.Count - 1
                    ' Each list entry is taken into a working variable, its DelChk is replaced by
                    ' the grid's checkbox, and the entry is written back at the same index.
                    WW_HenkLstWk = WW_SyukkaDataWk.HenkLst(WW_I)

                    '削除チェック
                    WW_HenkLstWk.DelChk = SpdComm.GetCellValue_Boolean(spd1_Main, WW_I, .Fld(fldId.DelChk).Retu)

                    '返却数をトータル
                    If Not WW_HenkLstWk.DelChk Then
                        ' Quantities come from the list's HENK_SUR, not from the grid cells, and
                        ' only entries without a delete flag count.
                        WW_SyukkaDataWk.Zen_HENK_SUR_Total += WW_HenkLstWk.HENK_SUR
                    End If

                    WW_SyukkaDataWk.HenkLst(WW_I) = WW_HenkLstWk

                Next

                ' Remaining quantity is the sold quantity minus what is returned. With URI_SUR 10
                ' and undeleted returns of 3 and 2, the total is 5 and HENK_ZAN_SUR is 5.
                WW_SyukkaDataWk.HENK_ZAN_SUR = WW_SyukkaDataWk.URI_SUR - WW_SyukkaDataWk.Zen_HENK_SUR_Total

                ' The updated entry replaces the global one. The calling screen reads the new
                ' flags and totals from there after DialogResult OK.
                MDL_D13_001.g_SyukkaData(m_nSyukkaLstIdx) = WW_SyukkaDataWk

            End With

            ReadSpdToList = C_RTN_OK

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + st.GetMethod.ReflectedType.ToString + vbNewLine + st.GetMethod.Name
        End Try

    End Function

#End Region

#End Region

End Class
