' Saves product exchanges entered in the item grid and keeps one floating editor control
' positioned over the grid's current cell. F5 checks the rows, collects them into a list of
' exchange records and passes the list on for saving, then returns the screen to its initial mode.
' Grid events share the current row and column, the current editor and a mouse-down flag.
' ShowEditor picks and places an editor and HideEditor writes its value back to the cell. Every
' edit moves through that pair, so a cell is always written back before focus moves on.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class ProductExchangeForm
    Inherits CommonBaseForm

#Region "定数"

#End Region

#Region " グローバル変数 "

    '選択中のセル位置を保持

    'アクティブコントロール

#End Region

#Region " コントロール "

#End Region

#Region " デリゲート処理 "

    '************************************************************************************************
    '　機能：F5処理
    '　引数：なし
    '　戻値：なし
    '************************************************************************************************
    Protected Overrides Sub SubF5Syori()

        ' Row and column start at -1, meaning no error cell. Finally reopens the editor at a cell
        ' only when both have been set.
        Dim strErrMsg As String = ""
        Dim intErrRow As Integer = -1
        Dim intErrClm As Integer = -1
        '変数定義
        Dim ListTanpinKokan As New List(Of ProductExchangeModule.typHinKokan)
        Dim usrTanpinKokan As New ProductExchangeModule.typHinKokan
        Dim usrHin_Rec_Ato As New FK02.gtypHin_Rec

        Dim usrHin_Rec As FK02.gtypHin_Rec

        Dim strHinCd_Before As String
        Dim strKikakuKanrNo_Before As String
        Dim strHinCd_post As String
        Dim strKikakuKanrNo_Post As String

        ' Every Exit Sub inside this Try still runs Finally, which re-enables the form, restores
        ' the cursor and shows any message that was set.
        Try
            '処理開始
            Call FK01_WriteOpeLog("更新", "受注No:" & OrderNoBox.Text.Trim & ", 受注行No:" & lblJyuLineNo.Text & ", 得意先コード: " & txtTokskCd.Text.Trim)

            'アクティブコントロールを非表示にする
            Call HideEditor(True)

            'ステータスバー
            Me.Enabled = False '操作不可
            Me.Cursor = Cursors.WaitCursor 'カーソルを砂時計に
            ' strErrMsg is passed in here, so any text this call leaves in it is shown by Finally
            ' even if the save goes ahead.
            Call FK01_GetUnyoInfoComm(strErrMsg)

            'スプレッド入力チェック
            '20210820↓↓↓
            For R As Integer = 0 To spd1_Sheet1.RowCount - 1
                ' The first row whose delete check is set is collected and the loop stops there,
                ' so rows after it are not collected.
                If CBool(spd1_Sheet1.Cells(R, enmCol.DelChk).Value) Then
                    ' Initialize clears the record before SetToStruct fills it from row R, so no
                    ' field from the previously collected row carries over.
                    usrTanpinKokan.Initialize()
                    Call SetToStruct(R, usrTanpinKokan)
                    ListTanpinKokan.Add(usrTanpinKokan)
                    Exit For
                Else
                    ' Only the last row is validated. Earlier unchecked rows go straight to the
                    ' Else branch and are collected as they are.
                    If R = spd1_Sheet1.RowCount - 1 Then
                        ' Each failed check stores its message and cell and then leaves the
                        ' method. Finally then focuses that cell and shows the message once.
                        If spd1_Sheet1.Cells(R, enmCol.KokanYmd).Text.Trim = "" Then
                            '交換日未入力
                            strErrMsg = "交換日を入力してください"
                            intErrRow = R
                            intErrClm = enmCol.KokanYmd
                            Exit Sub
                        End If

                        '返却倉庫の必須チェック
                        Dim strSearchHinCdBefore As String = spd1_Sheet1.Cells(R, enmCol.HinCd_Mae).Text.Trim
                        Dim strTanpinFl_BEFORE As Boolean = False
                        ' The item record for the before-exchange code is read from
                        ' FK02.gusrFK02_Hin, which the search call fills.
                        Call FK02_Search_Hin(strSearchHinCdBefore, strTanpinFl_BEFORE, Nothing, FK02.FK02Siyokbn.SiyoAll)
                        usrHin_Rec = FK02.gusrFK02_Hin
                        ' A return warehouse is required only when the before item is
                        ' stock-managed (ZAIKO_YOUHI = 1).
                        If usrHin_Rec.ZAIKO_YOUHI = 1 Then
                            'ZAIKO_YOUHI[在庫管理要否]が1:在庫管理ありの場合
                            If spd1_Sheet1.Cells(R, enmCol.SoukoCd_MaeNyuko).Text.Trim = "" Then
                                '返却倉庫未入力
                                strErrMsg = "返却倉庫を入力してください"
                                intErrRow = R
                                intErrClm = enmCol.SoukoCd_MaeNyuko
                                Exit Sub
                            End If
                        End If

                        ' The after-item code is checked for blank before it is looked up, so the
                        ' search below never runs with an empty code.
                        If spd1_Sheet1.Cells(R, enmCol.HinCd_Ato).Text.Trim = "" Then
                            '交換後商品ｺｰﾄﾞ
                            strErrMsg = "交換後商品ｺｰﾄﾞを入力してください"
                            intErrRow = R
                            intErrClm = enmCol.HinCd_Ato
                            Exit Sub
                        End If

                        'スプレッド交換後のチェック
                        Dim strSearchHinCdPost As String = spd1_Sheet1.Cells(R, enmCol.HinCd_Ato).Text.Trim
                        Dim strTanpinFl_POST As Boolean = False
                        Call FK02_Search_Hin(strSearchHinCdPost, strTanpinFl_POST, Nothing, FK02.FK02Siyokbn.SiyoAll)
                        usrHin_Rec_Ato = FK02.gusrFK02_Hin

                        Dim strKikakuKanriNo_POST As String = spd1_Sheet1.Cells(R, enmCol.KanriNo_Ato).Text.Trim
                        ' When the after item is a single-unit item, its management number becomes
                        ' mandatory.
                        If usrHin_Rec_Ato.TANPIN_FL = True Then
                            '単品商品「TANPIN_FL：単品商品フラグ ◇=1」の場合
                            If strKikakuKanriNo_POST = "" Then
                                '単品未入力
                                strErrMsg = "交換後" & MainGlobals.gstrKIKAKU_TITLE & "を入力してください"
                                intErrRow = R
                                intErrClm = enmCol.KanriNo_Ato
                                Exit Sub
                            End If
                        End If
                        ' The after item has its own stock check, which is separate from the
                        ' return warehouse check above: a stock-managed after item needs a
                        ' shipping warehouse.
                        If usrHin_Rec_Ato.ZAIKO_YOUHI = 1 Then
                            '交換後の商品が在庫管理ありの場合、出庫倉庫の必須

                            If spd1_Sheet1.Cells(R, enmCol.SoukoCd_AtoSyukko).Text.Trim = "" Then
                                '出庫倉庫未入力
                                strErrMsg = "出庫倉庫を入力してください"
                                intErrRow = R
                                intErrClm = enmCol.SoukoCd_AtoSyukko
                                Exit Sub
                            End If
                        End If

                        '***************************************************
                        '交換前交換後の商品がいっしょだった場合、アラート表示でエラー
                        strHinCd_Before = spd1_Sheet1.Cells(R, enmCol.HinCd_Mae).Text.Trim
                        strKikakuKanrNo_Before = spd1_Sheet1.Cells(R, enmCol.KanriNo_Mae).Text.Trim
                        strHinCd_post = spd1_Sheet1.Cells(R, enmCol.HinCd_Ato).Text.Trim
                        strKikakuKanrNo_Post = spd1_Sheet1.Cells(R, enmCol.KanriNo_Ato).Text.Trim
                        ' An error needs both the code and the management number to match. For
                        ' example, the same code with numbers "A1" and "A2" is accepted as a real
                        ' exchange.
                        If (strHinCd_Before = strHinCd_post) AndAlso (strKikakuKanrNo_Before = strKikakuKanrNo_Post) Then
                            '交換前と交換後の商品が同じです。
                            strErrMsg = "交換前と交換後の商品が同じです。違う商品または単品を指定してください"
                            intErrRow = R
                            intErrClm = enmCol.HinCd_Ato
                            Exit Sub
                        End If
                        '***************************************************

                        usrTanpinKokan.Initialize()
                        Call SetToStruct(R, usrTanpinKokan)
                        ListTanpinKokan.Add(usrTanpinKokan)

                    Else
                        ' Rows before the last one are collected without any of the checks above.
                        usrTanpinKokan.Initialize()
                        Call SetToStruct(R, usrTanpinKokan)
                        ListTanpinKokan.Add(usrTanpinKokan)
                    End If
                End If
            Next
            '20210820↑↑↑
            If FncErrCheck2(ListTanpinKokan, intErrClm, intErrRow) < 0 Then
                ' When the second check over the whole list fails, leaving here lets Finally use
                ' whatever error row and column are then held.
                Exit Sub
            End If

            ' The form's order header and detail are saved together with the collected rows. A
            ' negative result stops processing, and any text placed in strErrMsg is shown by
            ' Finally.
            If TanpinKokanProc(_orderHeader, _orderDetail,
                            ListTanpinKokan,
                            strErrMsg) < 0 Then
                Exit Sub
            End If

            '--------------------------------------
            'コントロールのアクティブ状態チェック
            '--------------------------------------
            '新規・計上ボタン指定
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)

            '操作可
            Me.Enabled = True

            'カーソルを戻す
            Me.Cursor = Cursors.Default

            '非表示のコントロールにフォーカスが行ってしまうため必須
            '操作可
            Me.Enabled = True
            'カーソルを戻す
            Me.Cursor = Cursors.Default

            ' Only a successful save reaches here. After F5 is disabled, the screen is reset to
            ' its initial mode.
            Call SubChangeMode(MyMode.Init)


        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method itself, so the message names this
            ' class and SubF5Syori.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & st.GetMethod().Name
        Finally
            '操作可
            Me.Enabled = True
            'カーソルを戻す
            Me.Cursor = Cursors.Default

            ' The editor is reopened on the failing cell before the message box, so the user
            ' returns to the field that needs fixing.
            If intErrClm <> -1 And intErrRow <> -1 Then
                '操作可
                Me.Enabled = True
                Me.ItemSpread.Focus()
                Call ShowEditor(intErrRow, intErrClm)
                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' The message is cleared after it is shown so the general check below does not
                    ' display it a second time.
                    strErrMsg = ""
                End If

            End If
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Protected Overrides Sub SubF6Syori()
        Dim strErrMsg As String = ""

        Try
            'アクティブコントロールを非表示にする
            Call HideEditor(True)


            ' An enabled F5 button means unsaved changes exist, so the user is asked before the
            ' reload discards them.
            If btnF5.Enabled = True Then
                If (MessageBox.Show("入力内容を破棄し、再読み込みを行います。よろしいですか？", "商品交換入力", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) _
                     = System.Windows.Forms.DialogResult.No) Then
                    '前回の最終セル位置を取得
                    If m_curRow < 0 Then
                        ' With no remembered cell, for example before any cell was entered, the
                        ' editor falls back to row 0, after-exchange management number column.
                        Call ShowEditor(0, enmCol.KanriNo_Ato)
                    Else
                        Call ShowEditor(m_curRow, m_curCol)
                    End If
                    Exit Sub
                End If
            End If

            ' Confirming, or having nothing to save, returns the screen to its initial mode.
            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F7 through F11 are overridden with empty bodies, so this form adds no processing for those
    ''' keys.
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

#Region "関数"

    'iniファイルの読込み処理（C_IniFile_Path読込み）
    '戻り：-1：失敗、0：成功
    Private Function ReadIni() As Integer

        Dim strErrMsg As String = ""
        ' The -255 default is returned only if something throws before the success value is
        ' assigned.
        Dim intRtn As Integer = -255

        Try
            '処理終了
            intRtn = 0
            ' Exit Try jumps to Finally and then to the Return, so this function returns 0.
            Exit Try

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn

    End Function

    'iniファイルへの書込み処理（C_IniFile_Path書込み）
    '戻り：-1：失敗、0：成功
    Private Function WriteIni() As Integer

        Dim strErrMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            '処理終了
            intRtn = 0
            Exit Try

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn

    End Function

#End Region

#Region " イベント処理 "

    Private Sub spdMaster_ButtonClicked(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles ItemSpread.ButtonClicked
        ' Rows are handled in pairs: the clicked row and the row right below it. On the last row
        ' this index equals RowCount.
        Dim intNextRow As Integer = e.Row + 1

        ' Setting the change flag and coloring the row header mark the row as edited.
        spd1_Sheet1.Cells(e.Row, enmCol.HenkoFlg).Value = 1
        spd1_Sheet1.RowHeader.Rows(e.Row).BackColor = gcolorChangeRow

        '削除行はスキップ
        If CBool(spd1_Sheet1.Cells(e.Row, enmCol.DelChk).Value) Then
            ' When the row is marked for deletion, its partner row is made wholly uneditable and
            ' skipped by navigation. Both rows, from column 3 onward on the clicked row, are
            ' painted in the deleted color.
            Call SpdComm.SetCellState(spd1_Sheet1, intNextRow, 0, intNextRow, spd1_Sheet1.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
            '削除行
            spd1_Sheet1.Cells(e.Row, 3, e.Row, spd1_Sheet1.ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor
            spd1_Sheet1.Cells(intNextRow, 0, intNextRow, spd1_Sheet1.ColumnCount - 1).BackColor = SpdComm.spdDeathRowBackColor
        Else
            ' Otherwise, columns from 3 onward on the clicked row are locked.
            Call SpdComm.SetCellState(spd1_Sheet1, e.Row, 3, e.Row, spd1_Sheet1.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
            ' The whole partner row is locked first so that only the columns reopened below can be
            ' edited. Reversing the order would leave them locked.
            Call SpdComm.SetCellState(spd1_Sheet1, intNextRow, 0, intNextRow, spd1_Sheet1.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)
            ' Exchange date, both warehouses, after-exchange management number and memo are opened
            ' on the partner row. The after-item code column is not opened here.
            Call SpdComm.SetCellState(spd1_Sheet1, intNextRow, enmCol.KokanYmd, SpdComm.genmCellState.Editable_NoSkip)
            Call SpdComm.SetCellState(spd1_Sheet1, intNextRow, enmCol.SoukoCd_MaeNyuko, SpdComm.genmCellState.Editable_NoSkip)
            Call SpdComm.SetCellState(spd1_Sheet1, intNextRow, enmCol.KanriNo_Ato, SpdComm.genmCellState.Editable_NoSkip)
            Call SpdComm.SetCellState(spd1_Sheet1, intNextRow, enmCol.SoukoCd_AtoSyukko, SpdComm.genmCellState.Editable_NoSkip)
            Call SpdComm.SetCellState(spd1_Sheet1, intNextRow, enmCol.Memo, SpdComm.genmCellState.Editable_NoSkip)
        End If
        ' Any click counts as an edit, so the F5 save button becomes usable.
        Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)

    End Sub

    ''' <summary>
    ''' Resizing a column or row moves the cell, so the editor is placed again over it.
    ''' </summary>
    Private Sub spdSub_ColumnWidthChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles ItemSpread.ColumnWidthChanged

        Call ResizeEditor()

    End Sub

    Private Sub spdSub_RowHeightChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.RowHeightChangedEventArgs) Handles ItemSpread.RowHeightChanged

        Call ResizeEditor()

    End Sub

    Private Sub spdSub_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ItemSpread.Enter

        ' Focus moves back to the editor only when the grid was entered without a mouse click. A
        ' click sets the flag first, so the clicked cell wins over the old editor.
        If Not m_SpdMouseDownFlg AndAlso Not m_curEditor Is Nothing AndAlso m_curEditor.Visible AndAlso m_curEditor.Enabled Then Me.ActiveControl = m_curEditor
        m_SpdMouseDownFlg = False

    End Sub

    Private Sub spdSub_EnterCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) Handles ItemSpread.EnterCell

        m_SpdMouseDownFlg = False
        ' Entering a cell always goes through ShowEditor, which decides whether that cell gets an
        ' editor.
        Call ShowEditor(e.Row, e.Column)

    End Sub

    Private Sub spdSub_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ItemSpread.KeyDown

        Call FncItiranKeyDown(sender, e)
    End Sub

    Private Sub spdSub_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles ItemSpread.LeaveCell

        m_SpdMouseDownFlg = False
        ' Leaving a cell hides the editor, and HideEditor writes the editor's value back into the
        ' cell first.
        Call HideEditor()

    End Sub

    ''' <summary>
    ''' Frozen columns do not move on horizontal scroll, so the editor is moved only when the
    ''' current column is past them. TopChange does the same for frozen rows.
    ''' </summary>
    Private Sub spdSub_LeftChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles ItemSpread.LeftChange

        '固定列がスクロールするときに影響を受けるFPスプレッド用
        If Not m_curEditor Is Nothing AndAlso m_curCol >= ItemSpread.ActiveSheet.FrozenColumnCount Then Call ResizeEditor()

    End Sub

    Private Sub spdSub_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ItemSpread.MouseDown

        ' Set here and cleared by Enter, EnterCell and LeaveCell, this flag tells spdSub_Enter
        ' that the grid got focus by a mouse click.
        m_SpdMouseDownFlg = True

    End Sub

    Private Sub spdSub_TopChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) Handles ItemSpread.TopChange

        '固定行がスクロールするときに影響を受けるFPスプレッド用
        If Not m_curEditor Is Nothing AndAlso m_curRow >= ItemSpread.ActiveSheet.FrozenRowCount Then Call ResizeEditor()

    End Sub

    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        Dim strErrMsg As String = ""

        Try
            ' Out-of-range positions, such as -1, are ignored without a message, which makes the
            ' method safe to call with an unset position.
            If PI_Row < 0 Or spd1_Sheet1.RowCount <= PI_Row Or PI_Col < 0 Or spd1_Sheet1.ColumnCount <= PI_Col Then Exit Sub

            '選択中のセル位置を保持
            If Not (m_curCol = PI_Col And m_curRow = PI_Row) Then
                '行、列それぞれでもチェック必要の時に使用
                m_curCol = PI_Col
                m_curRow = PI_Row
            End If

            'アクティブコントロールを初期化
            m_curEditor = Nothing

            'スプレッドが開始時に選択していたセルを選択状態にするため必須
            spd1_Sheet1.SetActiveCell(PI_Row, PI_Col)
            '選択セルが見える状態にする
            ItemSpread.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            'エディタ表示
            Call SetEditor()

            'エディタが指定された場合のみ処理
            If m_curEditor Is Nothing Then Exit Sub

            'エディタへの値セット
            If Not TypeOf m_curEditor Is GrapeCity.Win.Editors.GcComboBox Then
                ' CDec turns the cell value into the number editor's Decimal value.
                If TypeOf m_curEditor Is GrapeCity.Win.Editors.GcNumber Then
                    DirectCast(m_curEditor, GrapeCity.Win.Editors.GcNumber).Value = CDec(spd1_Sheet1.Cells(PI_Row, PI_Col).Value)
                ElseIf TypeOf m_curEditor Is GrapeCity.Win.Editors.GcDateTime Then
                    ' Slashes are stripped from the date text before it is handed to the date
                    ' editor, so the editor receives digits only.
                    DirectCast(m_curEditor, GrapeCity.Win.Editors.GcDateTime).Text = Replace(spd1_Sheet1.Cells(PI_Row, PI_Col).Text, "/", "")
                Else
                    m_curEditor.Text = spd1_Sheet1.Cells(PI_Row, PI_Col).Text
                End If
            End If

            'エディタの位置調整
            Dim R As System.Drawing.Rectangle = SpdComm.GetCellRectangle(ItemSpread, spd1_Sheet1, PI_Row, PI_Col)

            ' The editor sits 3 px inside the cell. For example, a cell at (100, 40) sized 80×20
            ' gives an editor at (103, 43) sized 77×17.
            m_curEditor.Top = R.Top + 3
            m_curEditor.Left = R.Left + 3
            m_curEditor.Width = R.Width - 3
            m_curEditor.Height = R.Height - 3

            'コントロール表示
            m_curEditor.BringToFront()
            ' Combo boxes skip the value copy above because SetEditor has already selected the
            ' matching item.
            m_curEditor.Show()

            '値セット後にアクティブコントロールへフォーカスセット
            Me.ActiveControl = m_curEditor

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & st.GetMethod().Name
        Finally
            ' Finally also runs after an exception or an early exit. Focus goes to the editor if
            ' one was chosen, and to the grid if not.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            'エラー時もここを通るため最後にチェックが必要
            If Not m_curEditor Is Nothing Then
                '編集可能セル時はエディタにフォーカスセット
                Me.ActiveControl = m_curEditor
            Else
                'それ以外はスプレッドにフォーカスセット
                Me.ActiveControl = ItemSpread
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Places the current editor again after a scroll or a resize, and hides it when its cell
    ''' leaves the visible area.
    ''' </summary>
    Private Sub ResizeEditor()

        '----------------------------------------------------------------------------------
        '別途CellTypeにマスタ選択のボタンを持たせるので影響を受けるが特に必須
        '----------------------------------------------------------------------------------

        'エディタの位置調整
        Dim R As System.Drawing.Rectangle = SpdComm.GetCellRectangle(ItemSpread, ItemSpread.ActiveSheet, m_curRow, m_curCol)

        '列、行が広げられた後の選択セルが画面に表示されていない時用
        If R.Left <= 0 Or R.Top <= 0 Then
            ' A rectangle at or before the grid's left or top edge means the cell has scrolled out
            ' of view, so the editor is hidden and cleared.
            Call HideEditor()
            Exit Sub
        End If

        ' A cleared editor, for example after the cell scrolled away, is rebuilt through
        ' ShowEditor once the cell is visible again.
        If m_curEditor Is Nothing Then
            Call ShowEditor(m_curRow, m_curCol)
            Exit Sub
        End If

        ' The same offsets as in ShowEditor keep the editor 3 px inside the cell.
        m_curEditor.Top = R.Top + 3
        m_curEditor.Left = R.Left + 3
        m_curEditor.Width = R.Width - 3
        m_curEditor.Height = R.Height - 3

    End Sub

    ''' <summary>
    ''' Chooses and configures the editor for the current cell. It is called only from ShowEditor,
    ''' after the current position is stored.
    ''' </summary>
    Private Sub SetEditor()
        Dim strKokanYmd As String
        Dim strHinCd_POST As String = ""
        Dim strKanriNo As String = ""
        Dim strKanriNo_BEFORE As String

        '編集不可セルはエディタを表示しない
        If Not SpdComm.GetCellState_Editable(ItemSpread.ActiveSheet, m_curRow, m_curCol) Then
            ' Locked cells get no editor, so ShowEditor exits and focus stays on the grid.
            m_curEditor = Nothing
            Exit Sub
        End If

        ' Exchange date and after-item code are read from the current row because they decide
        ' which management numbers the combo lists.
        strKokanYmd = spd1_Sheet1.Cells(m_curRow, enmCol.KokanYmd).Text.Trim.Replace("/", "")
        strKanriNo_BEFORE = spd1_Sheet1.Cells(m_curRow, enmCol.KanriNo_Mae).Text.Trim
        strHinCd_POST = spd1_Sheet1.Cells(m_curRow, enmCol.HinCd_Ato).Text.Trim()
        strKanriNo = spd1_Sheet1.Cells(m_curRow, enmCol.KanriNo_Ato).Text.Trim

        Select Case m_curCol
            Case enmCol.KokanYmd
                '交換日
                m_curEditor = Me.txtItiranYmd

            Case enmCol.HinCd_Ato
                '交換後商品ｺｰﾄﾞ
                With Me.txtItiranCd
                    ' The code box is shared with the warehouse columns, so its target master and
                    ' filters are set every time it is chosen.
                    .orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
                    .orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
                    .orgNeedHinSyokeihiFl = 0
                End With
                m_curEditor = Me.txtItiranCd

            Case enmCol.KanriNo_Ato
                ' The combo is reset, with no selection, before it is refilled so nothing from the
                ' previous row stays visible.
                With CType(Me.cboItiranKanriNo, Ctl_GcColorCombo)
                    .MaxLength = 20
                    .ContentAlignment = ContentAlignment.MiddleLeft
                    .Format = ""
                    .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                    .ImeMode = System.Windows.Forms.ImeMode.Off
                    .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                    .ReadOnly = False
                    .SelectedIndex = -1
                    ' The list is built from this row's after-item code and exchange date.
                    Call FK04_SetCombo_KanriNo(strHinCd_POST, strKokanYmd, cboItiranKanriNo, Nothing, "")
                    ' The entry whose text matches the cell's current value is selected. With no
                    ' match the selection stays at -1.
                    If Me.cboItiranKanriNo.Items.Count > 0 Then
                        For i As Integer = 0 To Me.cboItiranKanriNo.Items.Count - 1
                            If cboItiranKanriNo.Items.Item(i).Text.Trim = strKanriNo.Trim Then
                                cboItiranKanriNo.SelectedIndex = i
                                Exit For
                            End If
                        Next
                    End If
                End With
                m_curEditor = Me.cboItiranKanriNo


            Case enmCol.SoukoCd_MaeNyuko, enmCol.SoukoCd_AtoSyukko
                '返却倉庫、出庫倉庫
                With CType(Me.txtItiranCd, Ctl_GcCdBox)
                    ' The same code box is switched to the warehouse master for both the return
                    ' and the shipping warehouse columns.
                    .orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
                    .orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
                End With
                m_curEditor = Me.txtItiranCd

            Case enmCol.Memo
                With Me.txtItiranMemo
                    .ImeMode = System.Windows.Forms.ImeMode.Hiragana
                    .MaxLength = 40
                End With
                m_curEditor = Me.txtItiranMemo

            Case Else
                ' Any other editable column gets no floating editor.
                m_curEditor = Nothing

        End Select
    End Sub

    ''' <summary>
    ''' Writes the editor's value back to its cell, hides the editor and clears the current editor
    ''' so the next ShowEditor starts fresh.
    ''' </summary>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)

        Dim strErrMsg As String = ""

        Try
            ' With no active editor there is nothing to write back, so repeated calls do nothing.
            If m_curEditor Is Nothing Then Exit Sub

            'スプレッドの値更新
            Call CellUpdateFromEditor()

            ' Focus moves to the grid before Hide so that hiding the focused editor does not send
            ' focus to some other control.
            Me.ActiveControl = Me.ItemSpread
            m_curEditor.Hide()

            ' The flag decides only whether focus is set to the grid once more. The earlier move
            ' already happened in every case.
            If PI_SpdFocus Then
                'm_curEditorが初期化される前に必須
                Me.ActiveControl = Me.ItemSpread
            End If

            'アクティブコントロールを初期化
            m_curEditor = Nothing
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region


End Class
