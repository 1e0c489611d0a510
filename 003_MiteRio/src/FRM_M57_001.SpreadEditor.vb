' Handles the grid of single-item records on this entry form. SetSpdDefine builds the grid's
' styles and columns once, and SubModeKakutei checks the product code and starts the background
' load. SetSpdCellLock then locks or unlocks each row range according to the add, edit and delete
' permissions and whether the row's TrkYmd cell is filled. Editing does not happen in the grid
' cells: EnterCell calls ShowEditor, which lets SetEditor pick and configure a shared form control
' and lays it over the active cell, and LeaveCell calls HideEditor, which writes the value back
' through CellUpdateFromEditor. m_curRow, m_curCol, m_curEditor and m_SpdMouseDownFlg hold the
' cell and editor being worked on, and the scroll and resize handlers read them to keep the editor
' aligned.
Partial Public Class FRM_M57_001
    Inherits FRM_COM01_001

#Region "スプレッド関連処理"

    ''' <summary>スプレッドの初期定義</summary>
    Private Function SetSpdDefine() As Integer
        ' Error text shown by the Finally block; it stays empty on success.
        Dim WW_ERR_MES As String = ""

        ' Stays -255 unless every step below succeeds, so any Exit Try or exception leaves the
        ' failure code as the result.
        SetSpdDefine = -255

        Try

            'タブの幅をスプレッド項目編集タブ以外非表示に
            spdMaster.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Never

            'フォーカスインジケータセット
            SpdComm.SetFocusIndicator(spdMaster)
            '入力キー設定
            SpdComm.ChangeInputmap(spdMaster)

            'デフォルトの行・列選択を禁止に
            spdMaster.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
            ' With R1C1 references and single-cell selection, the selection stays on the one cell
            ' that ShowEditor tracks through m_curRow and m_curCol.
            spdMaster.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

            '複数行選択モードを無効
            With spdMaster.ActiveSheet.Models.Selection
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
            End With

            spdMaster.ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

            '-----------------------
            '標準のスタイルをセット
            '-----------------------
            'チェックボックススタイル
            If SpdComm.AddNamedStyle_CheckBox(spdMaster, C_STYLENAME_DELCHK, WW_ERR_MES, False,
                                      FarPoint.Win.Spread.CellHorizontalAlignment.Center,
                                      FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                ' Exit Try skips the rest of the setup but still runs Finally, so any text the
                ' style helper put into WW_ERR_MES is shown and the result stays -255.
                Exit Try
            End If
            '文字列スタイル
            If SpdComm.AddNamedStyle_Text(spdMaster, C_STYLENAME_TEXT, WW_ERR_MES, 255, True,
                                          FarPoint.Win.Spread.CellHorizontalAlignment.Left,
                                          FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then
                Exit Try
            End If
            '文字列スタイル　右寄せ
            If SpdComm.AddNamedStyle_Text(spdMaster, C_STYLENAME_TEXT_RIGHT, WW_ERR_MES, 255,
                                          True, FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                          FarPoint.Win.Spread.CellVerticalAlignment.Center, "") <> 0 Then
                Exit Try
            End If
            '日付スタイル YYYY/MM/DD
            If SpdComm.AddNamedStyle_DateTime(spdMaster, C_STYLENAME_YMD, WW_ERR_MES, FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDate,
                                              True, FarPoint.Win.Spread.CellHorizontalAlignment.Center,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            '金額スタイル 数量(集計)
            If SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_INTEGER, 0,
                                              0, 999999999, True, WW_ERR_MES,
                                              True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                              FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If
            '金額スタイル 金額(集計)
            If SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_KIN, 0,
                                              0, 99999999999, True, WW_ERR_MES,
                                              True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                              FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If
            '金額スタイル
            If SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_SYUTOKU_KIN, 0,
                                              0, 999999999, True, WW_ERR_MES,
                                              True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                              FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If
            '金額スタイル
            If SpdComm.AddNamedStyle_Currency(spdMaster, C_STYLENAME_TAIYONEN, 0,
                                              0, 100, True, WW_ERR_MES,
                                              True, True, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                              FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            With spdMaster.ActiveSheet
                ' A fixed 36 columns gives indexes 0 to 35, which SetSpdCellLock relies on when it
                ' locks columns 28 through 35 and uses ColumnCount - 1 as the last column.
                .ColumnCount = 36
                ' The grid starts with no rows; the background load adds rows later.
                .RowCount = 0

                ' The management-number column takes its header text from FK01 instead of a fixed
                ' label.
                .Columns(enmCol.KanriNo).Label = FK01.gstrKIKAKU_TITLE

                '非表示列
                .Columns(enmCol.HenkoFlg).Visible = False
                .Columns(enmCol.CarSyuFl).Visible = False
                .Columns(enmCol.CarKeiFl).Visible = False
            End With

            ' This line is reached only after every style was added without an error.
            SetSpdDefine = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the class and the
            ' method where the exception was caught.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERR_MES = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        Finally
            ' Shows one message box for either a style-helper failure or an exception, then
            ' returns the current result code.
            If WW_ERR_MES <> "" Then
                MessageBox.Show(WW_ERR_MES, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>セルをロックする</summary>
    ''' <param name="PI_FirstRow">開始行番号</param>
    ''' <param name="PI_LastRow">最終行番号</param>
    ''' <param name="PO_ErrMsg">ログ出力用エラーメッセージ</param>
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer

        ' First and last column of the block that is always read-only.
        Dim WW_ColS, WW_ColE As Integer

        ' Returns -255 if an exception occurs; the caller gets the details in PO_ErrMsg, and no
        ' message box is shown here.
        SetSpdCellLock = -255

        Try
            ' PO_ErrMsg is cleared first, so an empty string after the call means no exception
            ' occurred.
            PO_ErrMsg = ""

            '削除フラグのセル編集可能制御
            If m_kengenDel = True Or spdMaster.ActiveSheet.Cells(PI_FirstRow, enmCol.TrkYmd).Text = "" Then
                ' Only the first row's TrkYmd decides the state for the whole range from
                ' PI_FirstRow to PI_LastRow. Column 1 and the delete button stay editable when the
                ' user has delete permission or the row has no TrkYmd value yet.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.Editable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, enmCol.DelBtn, PI_LastRow, enmCol.DelBtn).Locked = False
            Else
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, enmCol.DelBtn, PI_LastRow, enmCol.DelBtn).Locked = True
            End If

            '単品管理項目制御
            If (m_kengenAdd = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, enmCol.TrkYmd).Text = "") Or
                (m_kengenEdt = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, enmCol.TrkYmd).Text <> "") Then

                ' Editable rows get columns 2 through the last column unlocked first, and then
                ' selected columns are locked again below. For example, a new row (empty TrkYmd)
                ' with add permission keeps column 2 open but loses columns 5, 19 and 28 to 35.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip)

                ' Once a row has a TrkYmd value, column 2 becomes read-only even for users with
                ' edit permission, which matches the KanriNo rule in ShowEditor.
                If spdMaster.ActiveSheet.Cells(PI_FirstRow, enmCol.TrkYmd).Text <> "" Then
                    SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, 2, SpdComm.genmCellState.UnEditable_Skip)
                End If

                '企画書内の項目は集計時に自動で更新
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 5, PI_LastRow, 5, SpdComm.genmCellState.UnEditable_Skip)
                ' Columns 5 and 19 are read-only for every editable row, because the summary step
                ' fills them in.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 19, PI_LastRow, 19, SpdComm.genmCellState.UnEditable_Skip)

                ' Columns 28 to 35 are the last eight of the 36 defined columns, and they are
                ' always read-only.
                WW_ColS = 28
                WW_ColE = 35

                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, WW_ColS, PI_LastRow, WW_ColE, SpdComm.genmCellState.UnEditable_Skip)


            Else
                ' Without the matching permission, every column from 2 onward is locked and
                ' skipped.
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
            End If

            ' Reached only when no exception was thrown.
            SetSpdCellLock = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name

        End Try

    End Function

    ''' <summary>モードを一括して切り替える</summary>
    ''' <param name="PI_Mode">切替後の状態</param>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        ' A non-empty message at the end means either an unknown mode or an exception.
        Dim WW_ErrorMES As String = ""

        Try
            ' Each mode sets the panels, the key input and the F5 to F11 buttons; a button not set
            ' by a case keeps its previous state.
            Select Case PI_Mode
                Case MyMode.InitErr
                    '初期化エラー時の制御
                    pnl1.Visible = False

                    ' InitErr disables F5 to F11, including F10, and hides pnl1, so the screen
                    ' cannot be used after a failed start.
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                ' Init shows only the key area, unlocks the product code box and focuses it; F10
                ' is the only function key left usable.
                Case MyMode.Init
                    '初期値：キー項目入力
                    grpKey.Visible = True
                    grpMeisai.Visible = False

                    btnKakutei.Enabled = True
                    txtHinCd.ReadOnly = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = txtHinCd
                ' Kakutei shows the detail area and locks the product code box, so SubModeKakutei
                ' returns early until Init unlocks it again. F6 and F10 become usable.
                Case MyMode.Kakutei
                    '商品コード確定
                    grpMeisai.Visible = True

                    btnKakutei.Enabled = False
                    txtHinCd.ReadOnly = True

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                ' After any grid change, F5 is enabled only if the user has add, edit or delete
                ' permission; no other button is touched.
                Case MyMode.KakuteiChangeed
                    If m_kengenAdd Or m_kengenEdt Or m_kengenDel Then
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    End If
                Case Else
                    ' m_mode is still set to PI_Mode after the Select, including in this case
                    ' where only the message is built.
                    WW_ErrorMES = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & CInt(PI_Mode) & "  SubChangeModeプロシージャ"
            End Select

            '実行中の操作状態を代入
            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ErrorMES = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        Finally
            If WW_ErrorMES <> "" Then
                MessageBox.Show(WW_ErrorMES, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "コントロールイベント"

    ''' <summary>
    ''' The confirm button and any other caller use the same path through SubModeKakutei.
    ''' </summary>
    Private Sub btnKakutei_Click(sender As Object, e As EventArgs) Handles btnKakutei.Click
        'クリックしたときと同じ動作を行う
        SubModeKakutei()

    End Sub

    ''' <summary>
    ''' Checks the product code, keeps a copy of its product record, clears the grid and starts
    ''' bgWorkerHyoji. The form stays disabled with a wait cursor, because only the Catch path below
    ''' turns that state back.
    ''' </summary>
    Private Sub SubModeKakutei()

        Dim WW_ERRMES As String = ""

        Try
            '操作モード制御
            If txtHinCd.ReadOnly = True Then Exit Sub

            '入力値チェック
            txtHinCd.CdCheck()
            ' When the code is empty after CdCheck, the lookup opens as if F4 had been pressed,
            ' and the method returns without an error.
            If txtHinCd.Text = "" Then
                txtHinCd.ShowSansyo(New KeyEventArgs(Keys.F4))
                Exit Sub
            End If

            '単品管理する商品のみに限定
            If txtHinCd.usrHin.TANPIN_FL = False Then
                ' Products whose TANPIN_FL is False are rejected: the code and its name are
                ' cleared so the user must enter the code again.
                txtHinCd.Text = ""
                lblHinNm.Text = ""
                MessageBox.Show("単品管理する商品を指定してください", "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            FK01.FK01_WriteOpeLog("表示", "商品コード: " & txtHinCd.Text)

            '画面に表示されてる商品情報を保持　削除フラグを付けて-の場合に誤動作を起こしかねないので
            m_hinRec.Initialize()
            ' m_hinRec keeps the record that was confirmed, so later steps use it instead of the
            ' live value of txtHinCd.usrHin.
            m_hinRec = txtHinCd.usrHin

            lblSetumei.Text = ""
            ' The form is disabled before the load starts, so the user cannot act on the grid
            ' while the background work runs.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            '初期化
            spdMaster.ActiveSheet.RowCount = 0
            ' RunWorkerAsync throws InvalidOperationException if the worker is still busy; the
            ' Catch below then turns the form back on and Finally returns to Init mode.
            bgWorkerHyoji.RunWorkerAsync()

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERRMES = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
            ' Undoes the disable, the wait cursor and the progress animation, because the
            ' background work never started.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Finally
            If WW_ERRMES <> "" Then
                MessageBox.Show(WW_ERRMES, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Any failure returns the screen to key-entry mode so the user can try again.
                SubChangeMode(MyMode.Init)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' コンボボックス型カラム　クリック時のEvent
    ''' </summary>
    ''' <param name="sender">sender</param>
    ''' <param name="e">[EditorNotifyEventArgs]</param>
    ''' <remarks></remarks>
    Private Sub spdMaster_ButtonClicked(sender As Object, e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spdMaster.ButtonClicked
        ' Any button click in a cell marks its row as changed: the row header is colored and the
        ' hidden HenkoFlg column is set to "1".
        spdMaster.ActiveSheet.RowHeader.Rows(e.Row).BackColor = FK01.gcolorChangeRow
        spdMaster.ActiveSheet.Cells(e.Row, enmCol.HenkoFlg).Value = "1"   '書き換えをした場合、処理フラグに1を設定

        ' Only the delete button column also recolors the whole row through SetLineBackColor.
        If e.Column = enmCol.DelBtn Then
            SetLineBackColor(e.Row)
        End If

        ' Turns on F5 for users with at least one permission, as SubChangeMode handles
        ' KakuteiChangeed.
        SubChangeMode(MyMode.KakuteiChangeed)

    End Sub

    ''' <summary>
    ''' 列幅を変えた時の挙動
    ''' </summary>
    ''' <param name="sender">sender</param>
    ''' <param name="e">[Spread.ColumnWidthChangedEventArgs]</param>
    ''' <remarks></remarks>
    Private Sub spdMaster_ColumnWidthChanged(sender As Object, e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spdMaster.ColumnWidthChanged
        ' A column width change can move or resize the active cell, so the editor's rectangle is
        ' computed again.
        ResizeEditor()
    End Sub

    ''' <summary>
    ''' 行幅を変えた時の挙動
    ''' </summary>
    ''' <param name="sender">sender</param>
    ''' <param name="e">[Spread.RowHeightChangedEventArgs]</param>
    ''' <remarks></remarks>
    Private Sub spdMaster_RowHeightChanged(sender As Object, e As FarPoint.Win.Spread.RowHeightChangedEventArgs) Handles spdMaster.RowHeightChanged
        ResizeEditor()
    End Sub

    ''' <summary>
    ''' スプレッドフォーカス時に入力制御したエディタを可視化する
    ''' </summary>
    ''' <param name="sender">SENDER</param>
    ''' <param name="e">EventArgs</param>
    ''' <remarks></remarks>
    Private Sub spdMaster_Enter(sender As Object, e As EventArgs) Handles spdMaster.Enter
        ' Focus moves to the floating editor only when the grid was entered without a mouse press
        ' and the editor is visible and enabled; otherwise the grid keeps focus.
        If m_SpdMouseDownFlg = False AndAlso m_curEditor IsNot Nothing AndAlso m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
            Me.ActiveControl = m_curEditor
        End If
        ' The mouse flag is used once and then cleared, so the next focus entry is judged fresh.
        m_SpdMouseDownFlg = False

        '説明欄表示処理
        ShowSetumei(m_curRow, m_curCol)
    End Sub

    ''' <summary>
    ''' エディタの表示
    ''' </summary>
    ''' <param name="sender">Sender</param>
    ''' <param name="e">Event</param>
    ''' <remarks></remarks>
    Private Sub spdMaster_EnterCell(sender As Object, e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spdMaster.EnterCell
        ' Entering a cell clears the mouse flag and rebuilds the editor for the new cell.
        m_SpdMouseDownFlg = False
        ShowEditor(e.Row, e.Column)
    End Sub

    ''' <summary>
    ''' スプレッドキーダウンイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub spdMaster_KeyDown(sender As Object, e As KeyEventArgs) Handles spdMaster.KeyDown
        'Enterキー動作、End、Homeなどの制御
        '特殊キー制御
        FncItiranKeyDown(sender, e)
    End Sub

    Private Sub spdMaster_LeaveCell(sender As Object, e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spdMaster.LeaveCell
        '入力規制を掛けたエディタを削除
        m_SpdMouseDownFlg = False
        ' Hiding the editor writes its value back to the cell that is being left, before EnterCell
        ' moves to the next cell.
        HideEditor()
    End Sub

    ''' <summary>
    ''' スクロールした時の挙動
    ''' </summary>
    ''' <param name="sender">sender</param>
    ''' <param name="e">[Spread.LeftChangeEventArgs]</param>
    ''' <remarks></remarks>
    Private Sub spdMaster_LeftChange(sender As Object, e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spdMaster.LeftChange
        '横スクロール時のエディタずれ防止処理
        If m_curEditor Is Nothing Then Exit Sub

        ' Frozen columns do not move on horizontal scroll, so the editor is moved only when the
        ' current column is beyond them.
        If m_curCol >= spdMaster.ActiveSheet.FrozenColumnCount Then
            ResizeEditor()
        End If
    End Sub

    Private Sub spdMaster_MouseDown(sender As Object, e As MouseEventArgs) Handles spdMaster.MouseDown
        ' Set on every mouse press over the grid; Enter, EnterCell and LeaveCell clear it.
        m_SpdMouseDownFlg = True
    End Sub

    ''' <summary>
    ''' スクロールした時の挙動
    ''' </summary>
    ''' <param name="sender">sender</param>
    ''' <param name="e">[Spread.TopChangeEventArgs]</param>
    ''' <remarks></remarks>
    Private Sub spdMaster_TopChange(sender As Object, e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spdMaster.TopChange
        '縦スクロール時のエディタずれ防止処理
        If m_curEditor Is Nothing Then Exit Sub

        ' Same rule as horizontal scrolling: the editor is moved only when the current row is not
        ' a frozen row.
        If m_curRow >= spdMaster.ActiveSheet.FrozenRowCount Then
            ResizeEditor()
        End If
    End Sub

#End Region

#Region "セル内エディタデータ制御"

    ''' <summary>
    ''' セル内エディタの表示
    ''' </summary>
    ''' <param name="PI_Row">表示するエディタのrow</param>
    ''' <param name="PI_Col">表示するエディタのcolumn</param>
    ''' <remarks></remarks>
    Private Sub ShowEditor(PI_Row As Integer, PI_Col As Integer)

        Dim WW_ERRMES As String = ""

        Try
            '行・列の値チェック
            If PI_Row < 0 Or spdMaster.ActiveSheet.RowCount <= PI_Row Or
                PI_Col < 0 Or spdMaster.ActiveSheet.ColumnCount <= PI_Col Then
                ' Out-of-range coordinates, including any cell when the grid has no rows, are
                ' ignored. Finally still runs and puts focus back on the grid.
                Exit Sub
            End If

            ' The description text is refreshed only when the cell really changes, and the tracked
            ' position is updated before anything else uses it.
            If m_curCol <> PI_Col Or m_curRow <> PI_Row Then
                m_curCol = PI_Col
                m_curRow = PI_Row
                '説明欄表示処理
                ShowSetumei(PI_Row, PI_Col)
            End If

            '入力項目制御用変数初期化
            m_curEditor = Nothing

            'スプレッドのセルをアクティブに設定
            spdMaster.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            ' m_curEditor is cleared first, so any early return below leaves no editor and Finally
            ' gives focus to the grid.
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            '権限チェック
            If spdMaster.ActiveSheet.Cells(PI_Row, enmCol.TrkYmd).Text = "" Then
                'ないとき
                If m_kengenAdd = False Then Exit Sub
            Else
                'あるとき
                If m_kengenEdt = False Then Exit Sub
                '修正権限があったとしても、企画書内項目は書き換えできない
                '企画書内項目へ移動はありうる
                If PI_Col = enmCol.KanriNo Then
                    ' A row without TrkYmd needs add permission, and a row with TrkYmd needs edit
                    ' permission. Even with edit permission, KanriNo of a row with TrkYmd cannot
                    ' be edited, although the cursor may still move onto it.
                    Exit Sub
                End If
            End If

            'セルの状態(アクティブに設定されていること、かつ入力許可)をチェック
            SetEditor()

            'アクティブなセルが更新不可の場合は終了
            If m_curEditor Is Nothing = True Then
                ' SetEditor leaves m_curEditor as Nothing for locked cells and for columns without
                ' an editor, so no editor is shown.
                Exit Sub
            End If

            ' The cell value is copied into the editor in the form that each editor type expects.
            Select Case True
                Case TypeOf (m_curEditor) Is GrapeCity.Win.Editors.GcComboBox
                    '種類がコンボボックスの場合
                    If m_curEditor.Name = "cboItiranTaniNm" Then
                        '隠し項目の単位コードを元にコンボボックス生成
                        m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
                    End If

                ' CDec turns an empty cell value (Nothing) into 0, so the number editor opens at 0
                ' instead of failing.
                Case TypeOf (m_curEditor) Is GrapeCity.Win.Editors.GcNumber
                    '種類が数値エディタの場合
                    CType(m_curEditor, GrapeCity.Win.Editors.GcNumber).Value = CDec(spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Value)

                ' Slashes are removed before the value is handed to the date editor; for example,
                ' a cell showing "yyyy/MM/dd" becomes "yyyyMMdd".
                Case TypeOf (m_curEditor) Is GrapeCity.Win.Editors.GcDateTime
                    '日付の場合
                    CType(m_curEditor, GrapeCity.Win.Editors.GcDateTime).Text = Replace(spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text.Trim, "/", "")

                ' Text boxes and code boxes take the cell's display text unchanged.
                Case Else
                    m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text

            End Select

            '選択されたセルの場所に該当エディタを移動
            Dim WW_Rect As Rectangle = SpdComm.GetCellRectangle(spdMaster, spdMaster.ActiveSheet, PI_Row, PI_Col)

            ' The editor is drawn 2 pixels inside the cell on each side. For example, a cell at
            ' left 100, top 40, width 80 and height 20 gives an editor at 102, 42 with size 76 by
            ' 16.
            m_curEditor.Top = WW_Rect.Top + 2
            m_curEditor.Left = WW_Rect.Left + 2
            m_curEditor.Width = WW_Rect.Width - 4
            m_curEditor.Height = WW_Rect.Height - 4

            'エディタを可視化
            m_curEditor.BringToFront()
            m_curEditor.Show()
            Me.ActiveControl = m_curEditor

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERRMES = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name

        Finally
            If WW_ERRMES <> "" Then
                MessageBox.Show(WW_ERRMES, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Every exit, early or not, ends with focus on the editor if one was chosen, or on the
            ' grid otherwise.
            If m_curEditor IsNot Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMaster
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 入力値制御したエディタをリサイズする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResizeEditor()

        'エディタをリサイズ
        Dim WW_Rect As Rectangle = SpdComm.GetCellRectangle(spdMaster, spdMaster.ActiveSheet, m_curRow, m_curCol)

        ' A rectangle whose left or top is at or below 0 is treated as a cell that cannot be
        ' shown, so the editor is hidden, which also writes its value back.
        If WW_Rect.Left <= 0 Or WW_Rect.Top <= 0 Then
            HideEditor()
            Exit Sub
        End If

        ' If the cell becomes visible again with no editor (for example, after scrolling it back
        ' into view), the editor is fully rebuilt and its value loaded from the cell.
        If m_curEditor Is Nothing Then
            ShowEditor(m_curRow, m_curCol)
            Exit Sub
        End If

        ' Same 2-pixel inset as in ShowEditor, but the editor's current value is kept.
        m_curEditor.Top = WW_Rect.Top + 2
        m_curEditor.Left = WW_Rect.Left + 2
        m_curEditor.Width = WW_Rect.Width - 4
        m_curEditor.Height = WW_Rect.Height - 4

    End Sub

    ''' <summary>
    ''' セルの状態を判定し、入力許可であれば入力規制をセットする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetEditor()

        Dim WW_Flag As Boolean
        ' The lock state set by SetSpdCellLock is checked first; a locked cell gets no editor
        ' whatever the column is.
        WW_Flag = SpdComm.GetCellState_Editable(spdMaster.ActiveSheet, m_curRow, m_curCol)

        '更新不能の場合は制御を終了
        If WW_Flag = False Then
            m_curEditor = Nothing
            Exit Sub
        End If

        '入力規制セット
        Select Case m_curCol
            ' KanriNo is editable only while the row's TrkYmd is empty, which repeats the check
            ' made in ShowEditor.
            Case enmCol.KanriNo
                With txtItiranCd
                    .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                    .MaxLength = 20
                    .ImeMode = Windows.Forms.ImeMode.Off
                    .Format = ""
                End With
                m_curEditor = txtItiranCd

                If spdMaster.ActiveSheet.Cells(m_curRow, enmCol.TrkYmd).Text = "" Then
                    m_curEditor = txtItiranCd
                Else
                    m_curEditor = Nothing
                End If

            ' Every date column uses the same shared date editor, which gets no extra setup.
            Case enmCol.StKaznYmd, enmCol.KensaYmdZenkai, enmCol.KensaYmdYotei, enmCol.SyutokuYmd, enmCol.JokyakuYmd
                m_curEditor = txtItiranDate

            Case enmCol.MakerNm, enmCol.ModelNm, enmCol.SerialNo, enmCol.ShopNm
                With txtItiranStr
                    .MaxLength = 20
                    .ImeMode = Windows.Forms.ImeMode.Hiragana
                    .Format = ""
                End With
                m_curEditor = txtItiranStr

            ' One code box serves both master columns; orgTargetMaster is switched each time
            ' before it is used.
            Case enmCol.SyozokuJigyouCd
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Jigyou
                m_curEditor = txtItiranMstCd

            Case enmCol.SoukoCd
                txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
                m_curEditor = txtItiranMstCd

            ' txtItiranNum is shared by three columns and fully set up again on each use, so
            ' limits from one column never carry over to another. ZaikoKin allows 11 integer
            ' digits up to 99999999999.
            Case enmCol.ZaikoKin
                With txtItiranNum
                    .orgMaxValue = 99999999999
                    .orgMinValue = 0
                    .SetDisplayFields(0, ",")
                    .SetInputFields(11, 0, "")
                    .ImeMode = Windows.Forms.ImeMode.Off
                End With
                m_curEditor = txtItiranNum
            ' SyutokuKin allows 9 integer digits up to 999999999.
            Case enmCol.SyutokuKin
                With txtItiranNum
                    .orgMaxValue = 999999999
                    .orgMinValue = 0
                    .SetDisplayFields(0, ",")
                    .SetInputFields(9, 0, "")
                    .ImeMode = Windows.Forms.ImeMode.Off
                End With
                m_curEditor = txtItiranNum

            ' TaiyoNensu allows 3 digits, but orgMaxValue caps the value at 100.
            Case enmCol.TaiyoNensu
                With txtItiranNum
                    .orgMaxValue = 100
                    .orgMinValue = 0
                    .SetDisplayFields(0, ",")
                    .SetInputFields(3, 0, "")
                    .ImeMode = Windows.Forms.ImeMode.Off
                End With
                m_curEditor = txtItiranNum


            ' Both combo columns rebuild the list for the current row and column before the shared
            ' combo box is used.
            Case enmCol.CarSyuFlNm
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case enmCol.CarKeiFlNm
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            Case enmCol.CarLisenceNo
                With txtItiranStr
                    .MaxLength = 20
                    .Format = ""
                End With
                m_curEditor = txtItiranStr

            Case enmCol.CarName
                With txtItiranStr
                    .MaxLength = 20
                    .ImeMode = Windows.Forms.ImeMode.Hiragana
                    .Format = ""
                End With
                m_curEditor = txtItiranStr

            Case enmCol.CarColor
                With txtItiranStr
                    .MaxLength = C_NEW_ROW_COUNT
                    .ImeMode = Windows.Forms.ImeMode.Hiragana
                    .Format = ""
                End With
                m_curEditor = txtItiranStr

            Case enmCol.Comment
                With txtItiranStr
                    .MaxLength = 500
                    .ImeMode = Windows.Forms.ImeMode.Hiragana
                    .Format = ""
                End With
                m_curEditor = txtItiranStr

            ' Any other column, including hidden ones, gets no editor, so ShowEditor leaves focus
            ' on the grid.
            Case Else
                m_curEditor = Nothing

        End Select

    End Sub

    ''' <summary>
    ''' 入力規制を掛けたエディタを可視化された場所から削除する
    ''' </summary>
    ''' <param name="PI_SpdFocus">スプレッドにフォーカスを戻すかどうかを規定するFlag</param>
    ''' <remarks>
    ''' True:スプレッドにフォーカスを戻す
    ''' False:スプレッドのフォーカスは操作しない
    ''' </remarks>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)

        ' Both exceptions from the write-back and exceptions from hiding are reported in one
        ' message box.
        Dim WW_ErrorMES As String = ""

        Try
            ' With no active editor there is nothing to write back, and the method returns without
            ' showing a message.
            If m_curEditor Is Nothing Then Exit Sub

            ' The editor's value is written to the grid while the editor is still visible and
            ' still tied to m_curRow and m_curCol.
            CellUpdateFromEditor()

            'エディタの値をスプレッドに書戻し
            If PI_SpdFocus = True Then Me.ActiveControl = spdMaster
            'エディタ非表示
            m_curEditor.Hide()
            ' With PI_SpdFocus set to False, focus is left where the caller put it.
            If PI_SpdFocus = True Then
                '次のエディタ表示に備え、スプレッドをアクティブ
                Me.ActiveControl = spdMaster
            End If
            ' Clearing m_curEditor makes a second call a no-op and tells the scroll handlers that
            ' there is no editor to move.
            m_curEditor = Nothing

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ErrorMES = ex.Message & vbCrLf & vbCrLf &
                          st.GetMethod.ReflectedType.ToString & vbCrLf &
                          st.GetMethod.Name
        Finally
            If WW_ErrorMES <> "" Then
                MessageBox.Show(WW_ErrorMES, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


#End Region


End Class
