Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "共通入力項目のチェック関連項目宣言"

#End Region

#Region "アクセス関連宣言"
#End Region


    ''' <summary>
    ''' 一覧のキー操作処理
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        ' strErrMsg collects error text from two sources: ChangeMenuEnabled in the Ctrl shortcut
        ' branches and the Catch block. The Finally block shows it only when it is not empty.
        Dim strErrMsg As String = ""
        ' NowRow and NowCol are passed to SearcBackCell or SearchNextCell and read back as the
        ' target cell. Each branch compares them with m_curRow and m_curCol to decide whether a
        ' move happens.
        Dim NowRow As Integer
        Dim NowCol As Integer

        ' The function returns e.Handled, which tells the caller whether the key was consumed. Any
        ' Exit Try taken before e.Handled is set leaves it at the value it had on entry, so the
        ' key goes on to the control as usual.
        Try
            ' While a combo list inside the grid is open, arrow and Enter keys must stay with the
            ' list, so nothing here runs.
            If GetCustomControlIsDroppedDown(sender) Then
                'コンボボックス選択中の場合、スルー
                Exit Try
            End If

            ' Only Enter, the four arrow keys and Ctrl+I, Ctrl+U and Ctrl+D are examined. Any
            ' other key passes through with e.Handled unchanged.
            Select Case e.KeyCode

                ' Enter is not filtered by Alt. Only Ctrl or Shift selects the backward branch, so
                ' Alt+Enter or plain Enter goes to the forward branch.
                Case Keys.Enter
                    ' Ctrl+Enter or Shift+Enter moves back through the grid with SearcBackCell.
                    ' Plain Enter moves forward to the next editable cell.
                    If e.Control = True OrElse e.Shift = True Then
                        '明細部→明細部
                        CellUpdateFromEditor(Nothing)
                        ' CellUpdateFromEditor runs before the search, so the current editor value
                        ' is applied before the cursor leaves the cell.
                        SearcBackCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, NowRow, NowCol)
                        ' No other cell was found, for example at the first or last editable cell.
                        ' The key is left unhandled and the editor stays where it is.
                        If NowRow = m_curRow AndAlso NowCol = m_curCol Then
                            ' Leaving here skips e.Handled and the editor switch, but the value
                            ' was already applied by CellUpdateFromEditor above.
                            Exit Try
                        End If
                        ' e.Handled is set only once a different cell has been found. That way the
                        ' host control still sees Enter when no move is possible.
                        e.Handled = True
                        '1セルずつ操作
                        HideEditor(True)
                        ' Every successful move uses the same three steps: close the old editor,
                        ' move the grid's active cell, then open an editor on the new cell.
                        ' Opening the new editor before moving the active cell would place it on
                        ' the wrong cell.
                        spd1_Main.SetActiveCell(NowRow, NowCol)
                        ' Enter moves pass True as the last ShowEditor argument, while the arrow
                        ' keys pass False. What that flag changes is decided inside ShowEditor.
                        ShowEditor(NowRow, NowCol, True, True)
                    Else
                        '明細部→明細部
                        CellUpdateFromEditor(Nothing)
                        ' Plain Enter searches with SearchDirection.NextEditableNoSkip. The arrow
                        ' keys use Up, Down, Left and Right instead, so Enter follows editable
                        ' cells while arrows move by grid geometry.
                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.NextEditableNoSkip, NowRow, NowCol)
                        ' As in the backward branch, an unchanged position means no further
                        ' editable cell was found. The editor stays on the current cell and the
                        ' key is not marked handled.
                        If NowRow = m_curRow AndAlso NowCol = m_curCol Then
                            Exit Try
                        End If
                        e.Handled = True
                        '1セルずつ操作
                        HideEditor(True)
                        spd1_Main.SetActiveCell(NowRow, NowCol)
                        ShowEditor(NowRow, NowCol, True, True)
                    End If

                Case Keys.Up
                    ' Arrow keys act only with no modifier pressed. Ctrl, Alt or Shift with an
                    ' arrow is left entirely to the control or grid.
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        '上キー（単一セルへ遷移）
                        If m_curRow = 0 Then
                            ' Row 0 is the top row, so Up there skips the search and leaves the
                            ' key unhandled.
                            Exit Try
                        End If
                        ' Unlike Enter, the arrow branches do not call CellUpdateFromEditor before
                        ' moving. Whatever HideEditor(True) does with the pending value is decided
                        ' there.
                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.Up, NowRow, NowCol)
                        ' The search can also return the same cell from a middle row, for example
                        ' when no eligible cell lies above. This check covers both cases.
                        If NowRow = m_curRow AndAlso NowCol = m_curCol Then
                            Exit Try
                        End If
                        e.Handled = True
                        '1セルずつ操作
                        HideEditor(True)
                        spd1_Main.SetActiveCell(NowRow, NowCol)
                        ShowEditor(NowRow, NowCol, True, False)
                    End If

                Case Keys.Down
                    ' Same modifier rule as Up: only an unmodified Down key moves the editor.
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        '下キー（単一セルへ遷移）
                        If m_curRow = spd1_Main.RowCount - 1 Then
                            ' RowCount - 1 is the last row index. For example, with 10 rows, Down
                            ' on row 9 exits here without searching.
                            Exit Try
                        End If
                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.Down, NowRow, NowCol)
                        ' An unchanged result leaves the key unhandled, so the grid's own handling
                        ' of Down still applies.
                        If NowRow = m_curRow AndAlso NowCol = m_curCol Then
                            Exit Try
                        End If
                        e.Handled = True
                        '1セルずつ操作
                        HideEditor(True)
                        spd1_Main.SetActiveCell(NowRow, NowCol)
                        ShowEditor(NowRow, NowCol, True, False)
                    End If

                Case Keys.Left
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        '左キー（単一セルへ遷移）
                        If m_curCol = 0 Then
                            ' Column 0 is the left edge, so Left there is left to the editor
                            ' without a search.
                            Exit Try
                        ElseIf TypeOf (sender) Is GrapeCity.Win.Editors.GcTextBox Then
                            ' In a GcTextBox, Left leaves the cell only when the box is read-only
                            ' or the caret is at position 0 with nothing selected. For example,
                            ' with "ABCDE" and the caret at 3, Exit Try lets the editor move the
                            ' caret to 2 instead.
                            With DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)
                                If .ReadOnly = True OrElse _
                                    (.SelectionStart = 0 And .SelectionLength = 0) Then
                                    'スルー
                                Else
                                    'テキスト選択中の場合、スルー
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf (sender) Is GrapeCity.Win.Editors.GcNumber Then
                            ' GcNumber gets the same caret test as GcTextBox. Editors of any other
                            ' type skip the caret test and always try to move to the next cell.
                            With DirectCast(sender, GrapeCity.Win.Editors.GcNumber)
                                If .ReadOnly = True OrElse _
                                    (.SelectionStart = 0 And .SelectionLength = 0) Then
                                    'スルー
                                Else
                                    'テキスト選択中の場合、スルー
                                    Exit Try
                                End If
                            End With
                        End If
                        ' The search starts from m_curRow and m_curCol, not from the sender. These
                        ' fields must already point at the cell being edited.
                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.Left, NowRow, NowCol)
                        If NowRow = m_curRow AndAlso NowCol = m_curCol Then
                            Exit Try
                        End If
                        ' Marking the key handled here keeps the editor from also moving its caret
                        ' after the cell has changed.
                        e.Handled = True
                        '1セルずつ操作
                        HideEditor(True)
                        spd1_Main.SetActiveCell(NowRow, NowCol)
                        ShowEditor(NowRow, NowCol, True, False)
                    End If

                Case Keys.Right
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        '右キー（単一セルへ遷移）
                        If m_curCol = m_SpdInfo.ColCnt_Dsp - 1 Then
                            ' The right edge comes from m_SpdInfo.ColCnt_Dsp. For example, with 20
                            ' displayed columns, Right on column 19 exits here and the key stays
                            ' with the editor.
                            Exit Try
                        ElseIf TypeOf (sender) Is GrapeCity.Win.Editors.GcTextBox Then
                            With DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)
                                ' Right leaves the cell only when the caret is at the end of the
                                ' text with nothing selected, or when the editor is read-only.
                                If .ReadOnly = True OrElse _
                                    (.SelectionStart = .Text.Length And .SelectionLength = 0) Then
                                    'スルー
                                Else
                                    'テキスト選択中の場合、スルー
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf (sender) Is GrapeCity.Win.Editors.GcNumber Then
                            ' Same end-of-text test for GcNumber. With text "1234", the caret at 4
                            ' and nothing selected, Right moves to the next cell. With the caret
                            ' at 2, the editor keeps the key and moves the caret to 3.
                            With DirectCast(sender, GrapeCity.Win.Editors.GcNumber)
                                If .ReadOnly = True OrElse _
                                    (.SelectionStart = .Text.Length And .SelectionLength = 0) Then
                                    'スルー
                                Else
                                    'テキスト選択中の場合、スルー
                                    Exit Try
                                End If
                            End With
                        End If
                        ' The caret tests above have already passed, so the search runs only when
                        ' Right would otherwise do nothing inside the text.
                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.Right, NowRow, NowCol)
                        If NowRow = m_curRow AndAlso NowCol = m_curCol Then
                            Exit Try
                        End If
                        e.Handled = True
                        '1セルずつ操作
                        HideEditor(True)
                        spd1_Main.SetActiveCell(NowRow, NowCol)
                        ShowEditor(NowRow, NowCol, True, False)
                    End If

                ' Ctrl+I, Ctrl+U and Ctrl+D call the click handlers of mnuRowIns, mnuRowUp and
                ' mnuRowDown, always for m_curRow. Alt or Shift together with Ctrl disables the
                ' shortcut.
                Case Keys.I
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        ' e.Handled is set before any check. The shortcut key is therefore
                        ' consumed even when ChangeMenuEnabled fails or the menu item turns out to
                        ' be disabled.
                        e.Handled = True
                        ' ChangeMenuEnabled runs before the Enabled check, so the check sees menu
                        ' states for the current row. A nonzero result ends the shortcut.
                        If Me.ChangeMenuEnabled(m_curRow, strErrMsg) <> 0 Then
                            ' strErrMsg was passed to ChangeMenuEnabled, so any text it left there
                            ' is shown by the Finally block after this exit.
                            Exit Try
                        End If
                        ' The handler runs only when the item is enabled, so the keyboard path
                        ' follows the same enabled state as the menu itself.
                        If mnuRowIns.Enabled = True Then
                            ' The handler is called directly with Nothing as its event arguments,
                            ' so it must not read them.
                            mnuRowIns_Click(mnuRowIns, Nothing)
                        End If
                    End If
                Case Keys.U
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If Me.ChangeMenuEnabled(m_curRow, strErrMsg) <> 0 Then
                            Exit Try
                        End If
                        If mnuRowUp.Enabled = True Then
                            mnuRowUp_Click(mnuRowUp, Nothing)
                        End If
                    End If
                Case Keys.D
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If Me.ChangeMenuEnabled(m_curRow, strErrMsg) <> 0 Then
                            Exit Try
                        End If
                        If mnuRowDown.Enabled = True Then
                            mnuRowDown_Click(mnuRowUp, Nothing)
                        End If
                    End If
            End Select

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this form's type
            ' and method.
            Dim st As New System.Diagnostics.StackTrace
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' strErrMsg is shown only if it holds text. Moves and shortcuts that finish normally
            ' show nothing.
            If strErrMsg <> "" Then
                ' C_GAMEN_NAME is the dialog title. The box is modal, so the key event finishes
                ' only after the user closes it.
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        ' The return comes after Finally. When an exception is caught, the caller gets whatever
        ' e.Handled held at the moment it was thrown.
        Return e.Handled
    End Function

    ''' <summary>
    ''' 説明表示処理
    ''' </summary>
    ''' <param name="PI_CtrlName">コントロール名</param>
    ''' <remarks></remarks>
    Private Sub ShowSetumei(PI_CtrlName As String, Optional PI_Row As Integer = -1, Optional PI_Col As Integer = -1)
        ' FldIdx is filled only in the Case Else branch, by GetSpdFldIdx from PI_Row and PI_Col.
        ' Two Select blocks then read it: one to choose the text, one to blank it.
        Dim FldIdx As Integer

        ' The label is cleared first, so a control or column without a case here ends up with no
        ' text.
        Me.lblSetumei.Text = ""

        ' Matching is by the control's Name string. A control with no case here, including the
        ' grid editor, falls to Case Else and is treated as a grid cell.
        Select Case PI_CtrlName
            Case Me.txtDenNo.Name
                Me.lblSetumei.Text = "【伝票No】新規時は自動採番されます。修正・削除時は対象の伝票Noを入力します"
            Case Me.txtJyuNo.Name
                Me.lblSetumei.Text = "【受注No】入力はできません。受注からのリレー売上伝票の作成は一括出荷処理で行います"
            Case Me.txtTokskCd.Name
                Me.lblSetumei.Text = "【得意先】新規時のみ必須項目です。伝票登録後の変更はできません。F3=得意先登録"
            Case Me.txtGenbaCd.Name
                Me.lblSetumei.Text = "【現場コード】登録済みの現場コードを入力します。現場コード入力無し、現場名を入力ありの場合、伝票登録時に現場マスタに自動登録もできます。F3=現場登録"
            ' Both site name boxes share one help text.
            Case Me.txtGenbaNm1.Name, Me.txtGenbaNm2.Name
                Me.lblSetumei.Text = "【現場名１～２】現場コード入力時にマスタの内容で自動設定されます。伝票削除時以外は訂正入力も可能です"
            Case Me.cboSimeType.Name
                ' The closing-type and tax-processing help texts end with the same sentence about
                ' combinations that cannot be registered. Changing one should keep them
                ' consistent.
                Me.lblSetumei.Text = "【締切形式】得意先の設定が初期表示されます。" &
                                     "締切形式＝都度で税処理区分＝請求時外税、締切形式＝月締で税処理区分＝伝票毎外税　の登録はできません"
            Case Me.cboTaxProcFl.Name
                Me.lblSetumei.Text = "【税処理区分】得意先の設定が（または見積伝票の値）初期表示されます。" &
                                     "締切形式＝都度で税処理区分＝請求時外税、締切形式＝月締で税処理区分＝伝票毎外税　の登録はできません"

            Case Me.btnGenkaOnly.Name
                Me.lblSetumei.Text = "【原価のみ変更】請求締切後に原価だけ後追い入力したい場合等に利用して下さい"
            Case Me.chkKeijoFl.Name
                Me.lblSetumei.Text = "【売上計上】チェックONで売上として計上されます"
            Case Me.txtDenYmd.Name
                Me.lblSetumei.Text = "【売上日】必須項目です"
            Case Me.txtSimeYmd.Name
                Me.lblSetumei.Text = "【請求締日】売上日に応じて自動設定されます。必須項目です"
            Case Me.txtHaitYmd.Name
                Me.lblSetumei.Text = "【配達日】必須項目です"
            Case Me.txtHaitTime.Name
                Me.lblSetumei.Text = "【配達時刻】任意項目です"
            Case Me.txtTanCd.Name
                Me.lblSetumei.Text = "【担当者】新規時は運用設定により得意先の担当者か、ログオン担当者の何れかが初期設定されます。必須項目です"
            Case Me.txtGotantou.Name
                Me.lblSetumei.Text = "【先方担当者】先方(得意先)の担当者の名前を入力します"
            Case Me.txtTelNo.Name
                Me.lblSetumei.Text = "【TEL】マスタの内容で自動設定されます。訂正入力も可能です"
            Case Me.txtTokskTno.Name
                Me.lblSetumei.Text = "【先方注文No】先方(得意先)側で管理している注文番号を入力します"
            Case Me.txtKenmei.Name
                Me.lblSetumei.Text = "【件名】入力しておくことで伝票検索時の条件にして絞り込むことができます"
            Case Me.txtTekiCd.Name
                Me.lblSetumei.Text = "【摘要コード】事前に摘要マスタで登録しておいたコードを入力することで摘要文の入力の手間を省きます"
            Case Me.txtTekiNm.Name
                Me.lblSetumei.Text = "【摘要名】摘要コード入力時にマスタの内容で自動設定されます"
            Case Me.btnMemo.Name
                Me.lblSetumei.Text = "【メモ】メモ入力用の小画面が表示されます"
            Case Me.txtZeiSum.Name
                Me.lblSetumei.Text = "【内/外税計】伝票毎消費税額が自動計算されます。伝票外税の場合のみ訂正入力可能です"
            Case Me.chkSokudenNhn.Name
                Me.lblSetumei.Text = "【納品書同時発行】チェックONで、売上伝票の納品書を即時発行します"

            ' The F5 to F12 buttons are matched by name like any other control, so focusing a
            ' function-key button shows its help text.
            Case Me.btnF5.Name
                Me.lblSetumei.Text = "【更新】伝票の新規登録 / 伝票の修正更新 / 伝票の削除 を行います。" & _
                                     "最終的にこのボタンを押さない限り、システムには反映されません"
            Case Me.btnF6.Name
                Me.lblSetumei.Text = "【取消】入力/変更内容を破棄して伝票指定に戻ります"
            Case Me.btnF7.Name
                Me.lblSetumei.Text = "【新規】新たな伝票を入力するためのモードに移行します"
            Case Me.btnF8.Name
                Me.lblSetumei.Text = "【修正】既存の伝票を修正するためのモードに移行します"
            Case Me.btnF9.Name
                Me.lblSetumei.Text = "【削除】既存の伝票を削除するためのモードに移行します"
            Case Me.btnF10.Name
                Me.lblSetumei.Text = "【伝票複写】この伝票をコピーして新規伝票の入力作業を行います"
            Case Me.btnF11.Name
                Me.lblSetumei.Text = "【明細拡大】基本情報を小さくして明細情報を広げます"
            Case Me.btnF12.Name
                Me.lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"
            Case Else
                ' Names not listed above are taken as grid cells. The field index comes from the
                ' row and column, not from the control name.
                GetSpdFldIdx(m_SpdInfo, PI_Row, PI_Col, FldIdx, 0)
                ' A field index with no case below keeps the empty text set at the top of the
                ' method.
                Select Case FldIdx
                    Case fldId.DelChk
                        Me.lblSetumei.Text = "【行削除】この行を削除する場合はチェックをつけて下さい。レンタル系の明細は行削除できません"
                    Case fldId.DENKU_RM
                        Me.lblSetumei.Text = "【伝区】リストから選択して下さい"
                    Case fldId.SYUKKA_RM
                        Me.lblSetumei.Text = "【出荷区分】受注明細に紐付く明細の場合のみ入力可能です。売上数量の入力時に自動変更されますので、通常は入力不要です"
                    Case fldId.HIN_CD
                        Me.lblSetumei.Text = "【商品コード】摘要以外の伝区で必須入力です。入力することで他の項目を入力できるようになります。F3=商品登録"
                    Case fldId.HIN_NM1
                        Me.lblSetumei.Text = "【品名】商品コード入力時にマスタの品名が自動設定されます"
                    ' The case order does not matter here, because each field index appears in
                    ' only one case of this block.
                    Case fldId.KIKAKU
                        ' The title comes from gstrKIKAKU_TITLE, so the label follows that
                        ' setting.
                        Me.lblSetumei.Text = "【" & gstrKIKAKU_TITLE & "】単品管理する商品のみ入力できます。単品管理する商品の場合、指定必須です"
                    Case fldId.SOUKO_RM
                        ' The warehouse text is shown only when warehouse use is enabled.
                        ' Otherwise the label stays blank.
                        If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                            Me.lblSetumei.Text = "【倉庫】商品コード入力時に担当者の所属する事業所の倉庫が自動設定されます。" &
                                "ただし、レンタルの返却明細は返却倉庫が設定されます。継続明細には倉庫は設定されません。" &
                                "F3=貸出機材確認表(単品管理する商品)/商品予定表(単品管理しない商品)、F4(space)=倉庫参照画面"
                        End If
                    Case fldId.SUR
                        Me.lblSetumei.Text = "【売上数量】入力すると原価および金額が自動的に再計算されます"
                    Case fldId.TANI_NM
                        Me.lblSetumei.Text = "【単位】商品コード入力時にマスタの単位が自動設定されます"
                    Case fldId.HIN_SYU_RM
                        Me.lblSetumei.Text = "【商品種別】商品コード入力時にマスタの商品種別が自動設定されます"
                    Case fldId.HAIT_KBN_NM
                        Me.lblSetumei.Text = "【配達区分】リストから選択して下さい"
                    Case fldId.OFF_YMD_Btn
                        Me.lblSetumei.Text = "【休止日ボタン】クリックで休止日設定画面が表示されます"
                    Case fldId.TUKISU
                        Me.lblSetumei.Text = "【月数】請求期間の月数が自動表示されます"
                    Case fldId.NISSU
                        Me.lblSetumei.Text = "【日数】請求期間から休止日を引いた日数が自動表示されます"
                    Case fldId.GENTANKA
                        Me.lblSetumei.Text = "【売上原単価】商品コード入力時にマスタの原価計算法に応じて自動設定されます"
                    Case fldId.GENKA
                        Me.lblSetumei.Text = "【売上原価】自動的に計算されますので基本的には入力不要です"
                    Case fldId.TANKA
                        Me.lblSetumei.Text = "【売上単価】商品コード入力時に運用設定や得意先の単価種類などに応じて自動設定されます。" &
                                             "F3=売上単価履歴画面、F4(space)=売上単価計算画面"
                    Case fldId.KIN
                        Me.lblSetumei.Text = "【売上金額】自動的に計算されますので基本的には入力不要です"
                    ' The four base-fee columns share one text, and so do the four compensation
                    ' columns below. Columns must be added in pairs with the list in the second
                    ' Select block.
                    Case fldId.KIHON_GENTANKA, fldId.KIHON_GENKA, fldId.KIHON_TANKA, fldId.KIHON_KIN
                        Me.lblSetumei.Text = "【基本料原単価～基本料金額】基本料に関する各種金額を入力します"
                    Case fldId.HOSYO_GENTANKA, fldId.HOSYO_GENKA, fldId.HOSYO_TANKA, fldId.HOSYO_KIN
                        Me.lblSetumei.Text = "【補償料原単価～補償料金額】補償料に関する各種金額を入力します"
                    Case fldId.SIRSK_RM
                        Me.lblSetumei.Text = "【仕入先】この明細の商品の仕入先ｺｰﾄﾞを入力します（カーソルが離れると仕入先略名が表示されます）。仕入先を入力することで明細表で仕入先別原価を集計できます。売上内訳表ではWﾚﾝﾀﾙ(ﾚﾝﾀﾙのみ)に集計されます"
                    Case fldId.BIKOU
                        Me.lblSetumei.Text = "【備考】この明細に関するコメント等を入力します"
                    Case fldId.CHECK_MK
                        Me.lblSetumei.Text = "【チェックマーク】付箋代わりとして利用します"
                    Case fldId.HenkSumi
                        Me.lblSetumei.Text = "【返却】全数返却済みの場合「済」が表示されます"
                    Case fldId.KAZEI_RM
                        Me.lblSetumei.Text = "【課税区分】商品コード入力時にマスタの売上用課税区分が自動設定されます"
                    Case fldId.HOSYO_KAZEI_RM
                        Me.lblSetumei.Text = "【補償料課税区分】商品コード入力時にマスタの補償料用課税区分が自動設定されます"
                    Case fldId.HOSYO_KIKAN_FROM
                        Me.lblSetumei.Text = "【補償請求期間】補償料タイプが定額の場合に限り、補償請求期間の開始日を変更できます。"
                    Case fldId.HOSYO_KIKAN_TO
                        Me.lblSetumei.Text = "【補償請求期間】補償料タイプが定額の場合に限り、補償請求期間の終了日を変更できます。"
                    ' The three per-line tax columns share one text.
                    Case fldId.GYO_ZEI, fldId.KIHON_GYO_ZEI, fldId.HOSYO_GYO_ZEI
                        Me.lblSetumei.Text = "【消費税】行毎外税のみ入力可能。各行の消費税です"
                    Case fldId.ODOMETER_START
                        Me.lblSetumei.Text = "【出庫時距離（km）】機材タイプが車両で単品管理する商品の場合に受注入力の出庫時距離を表示します"
                    Case fldId.ODOMETER_END
                        Me.lblSetumei.Text = "【入庫時距離（km）】機材タイプが車両で単品管理する商品の場合に返却伝票の入庫時距離を表示します"
                End Select
                ' This second pass runs after the text is set. It blanks the text for columns that
                ' display settings hide, so help never describes a column the user cannot see.
                Select Case FldIdx
                    Case fldId.GENTANKA, fldId.GENKA, fldId.KIHON_GENTANKA, fldId.KIHON_GENKA _
                        , fldId.HOSYO_GENTANKA, fldId.HOSYO_GENKA
                        ' Cost columns lose their text when the D11_Genka display item is off.
                        If g_Settei.Hyoji_ItemValue(kbn_Hyoji.D11_Genka) = False Then
                            Me.lblSetumei.Text = ""
                        End If
                    Case fldId.SIRSK_RM
                        ' The supplier column depends on the D11_Sirsk display item, not on
                        ' D11_Genka.
                        If g_Settei.Hyoji_ItemValue(kbn_Hyoji.D11_Sirsk) = False Then
                            Me.lblSetumei.Text = ""
                        End If
                    ' The price and amount columns keep the text set above, whatever the display
                    ' settings are. Only the cost and supplier columns are blanked.
                    Case fldId.TANKA, fldId.KIN, _
                         fldId.KIHON_TANKA, fldId.KIHON_KIN, _
                         fldId.HOSYO_TANKA, fldId.HOSYO_KIN
                        'OKのままとする
                End Select
        End Select

    End Sub


    ''' <summary>
    ''' 共通処理後のモード変更処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubModeAdd_1()

        ' strErrMsg is passed to FK01_GetSaiban, so that call's error text can reach the message
        ' box in Finally.
        Dim strErrMsg As String = ""
        ' DenNo holds the value written into txtDenNo. It stays empty under the input numbering
        ' method.
        Dim DenNo As String = ""
        ' objNextControl is the control Finally tries to focus. It remains Nothing when
        ' FK01_GetSaiban fails or an exception occurs before it is assigned.
        Dim objNextControl As Control = Nothing

        ' The numbering call runs first. On a nonzero result the method exits before any field is
        ' cleared and before SubChangeMode, so the form keeps its previous mode and data and only
        ' the focus fallback and message run.
        Try
            '採番取得データ削除
            If FK01_GetSaiban(False, "5", m_KjnDate.DefaultDenYmd, m_Saiban.SAIBANHOU,
                        m_Saiban.DATA_NO, m_Saiban.DEN_NO, strErrMsg, m_Saiban.MIN_NO, m_Saiban.MAX_NO) <> 0 Then
                'error
                Exit Try
            End If

            '伝票Noの設定
            If m_Saiban.SAIBANHOU = genmSaibanHou.Nyuryoku Then
                ' With the input numbering method the slip number is typed by the user, so the
                ' field is left blank and gets focus. Otherwise the number from m_Saiban is filled
                ' in and focus goes to the customer code.
                DenNo = ""
                objNextControl = txtDenNo
            Else
                ' DEN_NO is read after FK01_GetSaiban, so it holds whatever that call left in
                ' m_Saiban.
                DenNo = m_Saiban.DEN_NO
                ' Focus goes to the customer code because the slip number is already filled in.
                objNextControl = txtTokskCd
            End If

            'アクセス関連データの初期化
            m_Target.Initialize()

#Region "共通項目制御用データの初期化"

            With Me.txtDenNo
                .Text = DenNo
                ' Modified is reset after Text is assigned, so the set value is not treated as
                ' user input.
                .Modified = False
            End With

            With Me.txtJyuNo
                ' The order number and customer code are cleared with the same Text-then-Modified
                ' order as the slip number.
                .Text = ""
                .Modified = False
            End With

            With Me.txtTokskCd
                .Text = ""
                .Modified = False
            End With
            ' The two customer name boxes get only their Text cleared, with no Modified reset.
            Me.txtTokskNm1.Text = ""
            Me.txtTokskNm2.Text = ""

            'データ格納部の初期化
            m_SimeYmdChkArgs.Initialize()

            m_sKaisyuCd = ""

            ' Customer, billing-to and site records are cleared together with their fields, so a
            ' value from the previous slip is never used on the new one.
            m_Toksk.Initialize(False)
            ' The billing-to record is cleared together with the customer record, so no value from
            ' the previous slip's customer carries over.
            m_Seqsk.Initialize(False)
            m_GenbaRec.Initialize()

            'クリアしながら検証できないようにして登録するルールあり 2015.2.4
            SetSelectedIndex_CboTaxProcFl(genmTaxProcFl.SeiqSoto)


            ' SubChangeMode runs after this call, once every field and record above has been
            ' reset, so the new mode starts from blank data. SubModeEdit_1 makes the same two
            ' combo calls in the same order.
            FK04_GetComboSelectIndex(cboSimeType, 0, True, 0, 0)

#End Region


            'モード変更
            SubChangeMode(MyMode.Add_1)

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Focus errors are swallowed here, so they cannot stop the strErrMsg message below from
            ' being shown.
            Try
                ' Me.Show runs before Focus because a control on a form that is not shown cannot
                ' take focus.
                Me.Show()
                ' If the chosen control is unset or disabled, for example after an early exit,
                ' focus goes to the next control in pnlKey instead.
                If objNextControl IsNot Nothing _
                    AndAlso objNextControl.Enabled = True Then
                    objNextControl.Focus()
                Else
                    ' SetFocusToNextControl is the fallback when the chosen control is Nothing or
                    ' disabled.
                    Call SetFocusToNextControl(Me, pnlKey, True, True, True)
                End If
                ' The reference is cleared inside the inner Try so that it is dropped even on the
                ' normal path.
                objNextControl = Nothing
            Catch ex As Exception
            End Try

            ' The message box comes last, after the mode change and focus handling. A failure in
            ' either one still ends with the message.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 共通処理後のモード変更処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubModeEdit_1(ByVal PI_Mode As MyMode)

        ' strErrMsg is filled only by the Catch block here, because no numbering call is made in
        ' this method.
        Dim strErrMsg As String = ""
        Dim objNextControl As Control = Nothing

        ' The reset runs only when the current mode is neither Edit_1 nor Delete_1. Switching from
        ' Edit_1 to Delete_1 or back therefore keeps the values already entered, while coming from
        ' Add_1 clears them.
        Try
            '修正モードと削除モードならスルー
            If m_Mode <> MyMode.Edit_1 AndAlso _
               m_Mode <> MyMode.Delete_1 Then
                'アクセス関連データの初期化
                m_Target.Initialize()

#Region "共通項目制御用データの初期化"

                ' Unlike SubModeAdd_1, no number is taken from numbering, so txtDenNo is always
                ' cleared when the reset runs.
                With Me.txtDenNo
                    .Text = ""
                    .Modified = False
                End With

                With Me.txtJyuNo
                    .Text = ""
                    .Modified = False
                End With

                With Me.txtTokskCd
                    .Text = ""
                    .Modified = False
                End With
                Me.txtTokskNm1.Text = ""
                Me.txtTokskNm2.Text = ""

                'データ格納部の初期化
                m_SimeYmdChkArgs.Initialize()

                m_sKaisyuCd = ""

                ' Customer, billing-to and site records are cleared here with the same calls
                ' SubModeAdd_1 uses.
                m_Toksk.Initialize(False)
                m_Seqsk.Initialize(False)
                m_GenbaRec.Initialize()

                'クリアしながら検証できないようにして登録するルールあり 2015.2.4
                SetSelectedIndex_CboTaxProcFl(genmTaxProcFl.SeiqSoto)

                ' The two combo resets run in the same order as in SubModeAdd_1, tax processing
                ' first.
                FK04_GetComboSelectIndex(cboSimeType, 0, True, 0, 0)

#End Region

            End If

            ' Focus goes to txtDenNo in both modes, because the slip to edit or delete is chosen
            ' by its number.
            objNextControl = Me.txtDenNo

            'モード変更
            SubChangeMode(PI_Mode)

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                Me.Show()
                ' If txtDenNo is disabled after SubChangeMode, focus falls back to the next
                ' control in pnlKey.
                If objNextControl IsNot Nothing _
                    AndAlso objNextControl.Enabled = True Then
                    objNextControl.Focus()
                Else
                    Call SetFocusToNextControl(Me, pnlKey, True, True, True)
                End If
                objNextControl = Nothing
            Catch ex As Exception
            End Try

            ' The message is shown only after SubChangeMode and the focus handling have finished,
            ' or after they were cut short by an exception.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
