' Loads the individual-unit rows for the product code in txtHinCd into the spdMaster grid, checks
' the edited grid, and turns each row into an add, update or delete record. Loading runs in three
' steps: FncShowItiran disables the form and starts bgWorkerHyoji; DoWork fills m_TpData through
' m_clsTanpin.GetTanpin; RunWorkerCompleted copies m_TpData into the grid, appends an entry row,
' switches to Kakutei mode and re-enables the form. F5 closes the editor, runs FncErrCheck and
' only then starts bgWorkerKousin. FncErrCheck and KousinTanpin both read row state from the grid:
' a blank TrkYmd cell marks a new row, DelBtn marks a deleted row and HenkoFlg = 1 marks a changed
' row.
Option Strict On

Partial Public Class FRM_M57_001
    Inherits FRM_COM01_001

#Region " 宣言 "

    'ヘッダーの商品情報

#End Region

#Region " 共通関数 "
    ''' <summary>
    ''' 一覧を表示するの部分
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncShowItiran() As Integer

        Dim strMsg As String = ""
        ' Stays -255 unless the worker is started; 0 only means the load began, because the query
        ' result arrives later in RunWorkerCompleted.
        Dim intRtn As Integer = -255

        Try

            'スプレッドを初期化する

            'すでに一覧が表示されている場合はクリアする
            lblSetumei.Text = ""
            ' The form stays disabled until the Finally block of bgWorkerHyoji_RunWorkerCompleted,
            ' or until the Catch below if the worker never starts.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Me.Ani_ProgressRev1.StartDsp()

            ' Setting RowCount to 0 removes any rows from a previous display before the new data
            ' is loaded.
            spdMaster.ActiveSheet.RowCount = 0

            ' BackgroundWorker.RunWorkerAsync throws if the worker is already busy; the Catch then
            ' restores the UI, because no completion event will come.
            Me.bgWorkerHyoji.RunWorkerAsync()

            intRtn = 0

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is the current method, so the message names this class
            ' and method after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

            ' The completion handler will not run on this path, so the disabled state set above
            ' has to be undone here.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Only runs when an exception was caught, so the screen switches to the InitErr
                ' mode after the message.
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' 一覧表示用DB検索のワーカー
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub bgWorkerHyoji_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork

        ' Filled either by GetTanpin on failure or by the Catch below; any text in it is shown in
        ' Finally.
        Dim strMsg As String = ""

        Try
            '処理結果を設定
            e.Result = -255

            ' A negative return leaves e.Result at -255; Exit Sub still runs Finally, which shows
            ' the message that GetTanpin wrote into strMsg.
            If MDL_M57_Main.m_clsTanpin.GetTanpin(Me.txtHinCd.Text, Me.m_TpData, strMsg) < 0 Then
                Exit Sub
            End If

            ' 0 tells RunWorkerCompleted that m_TpData now holds the loaded rows.
            e.Result = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 一覧表示を変更するワーカー 進捗が変わった場合
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub bgWorkerHyoji_ProgressChanged(sender As System.Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged
    End Sub

    ''' <summary>
    ''' 一覧表示用DB検索のワーカーが終了した
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub bgWorkerHyoji_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted

        Dim strMsg As String = ""

        Try
            'DoWork処理でエラーが合った場合は終了する
            If CInt(e.Result) < 0 Then
                ' Every failure path in DoWork leaves e.Result at -255, so this branch handles
                ' both a failed query and a caught exception.
                SubChangeMode(MyMode.InitErr)

                'エラー画面へ遷移と同時に処理終了
                Call FK01.FK01_FncToTopGamenEx(Me.Handle, strMsg)

                ' Exit Sub inside Try still runs Finally, so the form is re-enabled and the
                ' progress animation stops.
                Exit Sub
            End If

            '権限が閲覧もないならメッセージを表示する
            If Not MDL_M57_Main.m_kengenHyj And
               Not MDL_M57_Main.m_kengenEdt And
               Not MDL_M57_Main.m_kengenDel Then
                MessageBox.Show("権限がないのでデータを表示できません", "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else

                With Me.spdMaster.ActiveSheet
                    ' The column count is fixed at 36 so that the enmCol indexes used below are in
                    ' range.
                    .ColumnCount = 36
                    .RowCount = m_TpData.Count

                    '機材ﾌﾗｸﾞによって設定できない部分をロックする
                    If m_hinRec.KIZAI_FL <> FKDef.genmKizaiFl.Car Then
                        '車両以外 チェックロック
                        .Columns(18, 26).Visible = False

                    Else
                        .Columns(18, 26).Visible = True

                        '保険、点検を隠す
                        .Columns(enmCol.CarSyuFl).Visible = False
                        ' For cars, the code columns CarSyuFl and CarKeiFl are hidden while their
                        ' name columns stay visible.
                        .Columns(enmCol.CarKeiFl).Visible = False

                    End If

                    'フィールドにあったスタイルを設定

                    If .RowCount <> 0 Then

                        .Cells(0, enmCol.DelBtn, .RowCount - 1, enmCol.DelBtn).StyleName = C_STYLENAME_DELCHK

                        ' Applies the text style to column 2 through the last column first; the
                        ' column-specific styles after it overwrite this one, so this line must
                        ' stay before them.
                        .Cells(0, 2, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                        .Cells(0, enmCol.ZaikoKin, .RowCount - 1, enmCol.ZaikoKin).StyleName = C_STYLENAME_KIN
                        .Cells(0, C_NEW_ROW_COUNT, .RowCount - 1, C_NEW_ROW_COUNT).StyleName = C_STYLENAME_SYUTOKU_KIN
                        .Cells(0, enmCol.TaiyoNensu, .RowCount - 1, enmCol.TaiyoNensu).StyleName = C_STYLENAME_TAIYONEN

                        .Cells(0, enmCol.Cnter, .RowCount - 1, enmCol.Cnter).StyleName = C_STYLENAME_INTEGER

                        .Cells(0, enmCol.UriSumiFl, .RowCount - 1, enmCol.UriSumiFl).StyleName = C_STYLENAME_DELCHK

                        ' Each m_TpData entry maps to the grid row with the same index, so grid
                        ' row n always matches m_TpData(n) right after loading.
                        For intRow As Integer = 0 To m_TpData.Count - 1

                            '基本情報部分
                            .Cells(intRow, enmCol.KanriNo).Text = Trim(m_TpData(intRow).KANRI_NO)
                            ' Dates are formatted by Com06_DayFmt for display; KousinTanpin
                            ' removes "/" from these cells before saving.
                            .Cells(intRow, enmCol.StKaznYmd).Text = Com06.Com06_DayFmt(Trim(m_TpData(intRow).ST_KAZN_YMD))
                            .Cells(intRow, enmCol.SoukoCd).Text = Trim(m_TpData(intRow).SOUKO_CD)
                            .Cells(intRow, enmCol.SoukoRm).Text = Trim(m_TpData(intRow).SOUKO_RM)
                            .Cells(intRow, enmCol.KensaYmdZenkai).Text = Com06.Com06_DayFmt(Trim(m_TpData(intRow).KENSA_YMD_ZENKAI))
                            .Cells(intRow, enmCol.KensaYmdYotei).Text = Com06.Com06_DayFmt(Trim(m_TpData(intRow).KENSA_YMD_YOTEI))
                            .Cells(intRow, enmCol.ZaikoKin).Value = CType(m_TpData(intRow).ZAIKO_KIN, Decimal)
                            .Cells(intRow, enmCol.SyutokuYmd).Text = Com06.Com06_DayFmt(Trim(m_TpData(intRow).SYUTOKU_YMD))
                            .Cells(intRow, C_NEW_ROW_COUNT).Value = m_TpData(intRow).SYUTOKU_KIN
                            .Cells(intRow, enmCol.TaiyoNensu).Value = CType(m_TpData(intRow).TAIYO_NENSU, Decimal)
                            .Cells(intRow, enmCol.JokyakuYmd).Text = Com06.Com06_DayFmt(Trim(m_TpData(intRow).JOKYAKU_YMD))
                            ' The boolean sold flag goes into a column styled as a check box by
                            ' the style assignment above.
                            .Cells(intRow, enmCol.UriSumiFl).Value = m_TpData(intRow).URI_SUMI_FL

                            .Cells(intRow, enmCol.MakerNm).Text = m_TpData(intRow).MAKER_NM
                            .Cells(intRow, enmCol.ModelNm).Text = m_TpData(intRow).MODEL_NM
                            .Cells(intRow, enmCol.SerialNo).Text = m_TpData(intRow).SERIAL_NO
                            .Cells(intRow, enmCol.ShopNm).Text = m_TpData(intRow).SHOP_NM

                            .Cells(intRow, enmCol.SyozokuJigyouCd).Text = m_TpData(intRow).SYOZOKU_JIGYOU_CD
                            .Cells(intRow, enmCol.SyozokuJigyouRm).Text = m_TpData(intRow).SYOZOKU_JIGYOU_RM

                            '車
                            .Cells(intRow, enmCol.CarSyuFl).Text = CStr(m_TpData(intRow).CAR_SYU_FL)
                            ' Stores the numeric code in the hidden code cell and the name looked
                            ' up by GetValListNm from m_listCarSyuFl in the visible cell.
                            .Cells(intRow, enmCol.CarSyuFlNm).Text = MstDef.GetValListNm(MDL_M57_Main.m_listCarSyuFl, CInt(m_TpData(intRow).CAR_SYU_FL))

                            .Cells(intRow, enmCol.CarKeiFl).Text = CStr(m_TpData(intRow).CAR_KEI_FL)
                            .Cells(intRow, enmCol.CarKeiFlNm).Text = MstDef.GetValListNm(MDL_M57_Main.m_listCarKeiFl, CInt(m_TpData(intRow).CAR_KEI_FL))

                            .Cells(intRow, enmCol.CarLisenceNo).Text = Trim(m_TpData(intRow).CAR_LISENCE_NO)
                            .Cells(intRow, enmCol.CarName).Text = Trim(m_TpData(intRow).CAR_NAME)
                            .Cells(intRow, enmCol.CarColor).Text = Trim(m_TpData(intRow).CAR_COLOR)

                            .Cells(intRow, enmCol.Comment).Text = Trim(m_TpData(intRow).COMMENT)

                            .Cells(intRow, enmCol.SoukoCdNow).Text = Trim(m_TpData(intRow).SOUKO_CD_NOW)
                            .Cells(intRow, enmCol.SoukoRmNow).Text = Trim(m_TpData(intRow).SOUKO_RM_NOW)
                            .Cells(intRow, enmCol.SoukoCdSeki).Text = Trim(m_TpData(intRow).SOUKO_CD_SEKI)
                            .Cells(intRow, enmCol.SoukoRmSeki).Text = Trim(m_TpData(intRow).SOUKO_RM_SEKI)

                            ' Loaded rows take their registration date from the database;
                            ' FncErrCheck and KousinTanpin treat any row where this cell is blank
                            ' as a new row.
                            .Cells(intRow, enmCol.TrkYmd).Value = m_TpData(intRow).TRK_YMD
                            .Cells(intRow, enmCol.MntYmd).Value = m_TpData(intRow).MNT_YMD
                            .Cells(intRow, enmCol.Inpman).Text = Trim(m_TpData(intRow).INPMAN)
                            ' The counter read from the database is written back by KousinTanpin
                            ' into CNTER for update and delete records.
                            .Cells(intRow, enmCol.Cnter).Value = m_TpData(intRow).CNTER

                        Next

                        ' Locks cells for all loaded rows; on failure Exit Sub skips the entry row
                        ' and the mode change, and Finally shows strMsg.
                        If SetSpdCellLock(0, .RowCount - 1, strMsg) < 0 Then
                            Exit Sub
                        End If
                    End If

                End With
            End If

            '新規入力用行を追加する
            If Me.SpdAddRow(C_NEW_ROW_COUNT) < 0 Then Exit Sub


            '一覧に行があるならアクティブセルを設定する
            If Me.spdMaster.ActiveSheet.RowCount > 0 Then

                ' Moves first to the first unfrozen column and scrolls to top-left so that the
                ' horizontal scroll position is reset before the final cell is chosen.
                If Me.spdMaster.ActiveSheet.FrozenColumnCount > 0 Then Me.spdMaster.ActiveSheet.SetActiveCell(0, Me.spdMaster.ActiveSheet.FrozenColumnCount)

                'アクティブになるセルのある行へスクロールする
                Me.spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)

                ' The final active cell is row 0, column 1; ShowActiveCell with Nearest then
                ' scrolls only as far as needed.
                Me.spdMaster.ActiveSheet.SetActiveCell(0, 1)

                'アクティブになるセルのある行へスクロールする
                Me.spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

                '一覧の入力Dispを設定する
                Call Me.ShowEditor(0, 2)

                'メッセージの表示
                Call Me.ShowSetumei(0, 2)
            End If

            '確定後の画面にする
            Call SubChangeMode(MyMode.Kakutei)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally

            ' Runs on every path, including the Exit Sub branches, so the form is never left
            ' disabled after a load.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region " テキストボックス "
    ''' <summary>
    ''' 商品コード部分でEnterKeyが押された
    ''' 商品の存在チェックを行う
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtHinCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtHinCd.KeyDown

        ' Only Enter is handled; Handled = True stops the key from being processed any further.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            Call txtHinCd.CdCheck()

            ' After CdCheck, a non-empty code moves focus to the next control, and an empty box
            ' opens the lookup as if F4 had been pressed.
            If txtHinCd.Text <> "" Then
                Call SelectNextControl(txtHinCd, True, True, True, True)
            Else
                txtHinCd.ShowSansyo(New KeyEventArgs(Keys.F4))
            End If
        End If

    End Sub

    ''' <summary>
    ''' 商品選択画面で一覧が選択されたとき
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtHinCd_SansyoSelected(ByRef sender As Object, Cd As String) Handles txtHinCd.SansyoSelected

        ' Choosing a code in the lookup acts the same as pressing the confirm button, passing
        ' Nothing for both arguments.
        Call btnKakutei_Click(Nothing, Nothing)

    End Sub

#End Region

#Region " F5処理関連 "

    ''' <summary>
    ''' SubF5Syori オーバーライド
    ''' 登録の実行
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF5Syori()

        Dim strMsg As String = ""
        ' True once the update worker has been started, so that Finally leaves the UI disabled for
        ' the worker's completion handler to restore.
        Dim blnBgRun As Boolean = False

        Try
            'エディターを閉じる
            HideEditor(True)

            'すでに一覧が表示されている場合はクリアする
            lblSetumei.Text = ""
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Me.Ani_ProgressRev1.StartDsp()


            '画面の入力チェック
            If Me.FncErrCheck() < 0 Then Exit Sub

            ' Set just before the worker starts, so every path up to this point restores the UI in
            ' Finally.
            blnBgRun = True
            Me.bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If blnBgRun = False Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Me.Ani_ProgressRev1.EndDsp()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' SubF6Syori オーバーライド
    ''' 取消の実行
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF6Syori()

        Dim strMsg As String = ""

        Try
            'エディター系は中止を押された場合の復旧があるので
            'エディターを閉じる
            Call HideEditor(True)

            ' Asks before discarding only while F5 is enabled; otherwise the screen returns to
            ' Init mode without a prompt.
            If btnF5.Enabled Then
                If MessageBox.Show("表示内容を破棄してよろしいですか？", "単品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                    'いいえ

                    If m_curRow < 0 Then
                        'エディターのセルが無ければアクティブセルを設定
                        Call ShowEditor(0, 2)

                    Else

                        'エディターを再度開く
                        Call ShowEditor(m_curRow, m_curCol)
                    End If

                    Exit Sub
                End If
            End If

            'モード変更
            SubChangeMode(MyMode.Init)

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' F7 to F9 and F11 are overridden with empty bodies, so pressing them does nothing on this
    ''' screen.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()
        '無し
    End Sub

    Protected Overrides Sub SubF8Syori()
        '無し
    End Sub

    Protected Overrides Sub SubF9Syori()
        '無し
    End Sub

    Protected Overrides Sub SubF10Syori()
        ' FRM_M57_002 is shown modally; the F10 button is marked InUse while it is open and set
        ' back to CanUse afterwards.
        Dim frmChild As New FRM_M57_002

        Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.InUse)
        frmChild.ShowDialog(Me)
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' explicitly.
        frmChild.Dispose()
        Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)

    End Sub

    Protected Overrides Sub SubF11Syori()
    End Sub

#End Region

#Region " エラーチェック "

    ''' <summary>
    ''' 単品一覧の入力チェックを行う
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncErrCheck() As Integer

        Dim strMsg As String = ""
        Dim intReturn As Integer

        'エラー表示行
        Dim intDspRow As Integer = -1

        'エラー表示列
        Dim intDspCol As Integer = -1
        ' Only receives the result of GetOneTanpin during the existence check; its contents are
        ' not used afterwards.
        Dim aTanpin As New CLS_M57_Tanpin.gtypTanpin

        Dim blnMst As Boolean
        Dim blnFlgCheck As Boolean

        ' Collects the KanriNo of each new row that has already passed the checks, to catch
        ' duplicates among rows not yet saved.
        Dim lstNewRow As New List(Of String)

        Dim intRtn As Integer = -255

        Try
            '画面表示内容のエラーチェックを行う

            With Me.spdMaster.ActiveSheet

                'まず選択されている行があればそれは未削除とみなし削除されている場合は削除
                For intRow As Integer = 0 To .RowCount - 1
                    'フォーカスが外れて選択されている行の処理
                    If .Cells(intRow, enmCol.TrkYmd).Text = "" AndAlso .Cells(intRow, enmCol.KanriNo).Text.Trim = "" Then
                        .Cells(intRow, enmCol.DelBtn).Value = True
                        Call SetLineBackColor(intRow)
                    End If
                Next


                ' Second pass: checks row by row and stops at the first error through GoTo
                ' END_PROC, after recording the row and column to focus.
                For intRow As Integer = 0 To .RowCount - 1
                    blnMst = False
                    blnFlgCheck = False

                    ' Rows with a blank TrkYmd were never saved; deleted new rows are skipped
                    ' because there is nothing to remove from the database.
                    If .Cells(intRow, enmCol.TrkYmd).Text = "" Then
                        '新規登録用の行
                        If CType(.Cells(intRow, enmCol.DelBtn).Value, Boolean) = True Then
                            '新規行はまだ登録されていないので、
                            '削除された場合はエラーチェックは行わない
                        Else
                            'マスタチェックの必要があり
                            blnMst = True

                            '登録日が入っておらず、さらに値が入っている分はマスタの検索が必要
                            If .Cells(intRow, enmCol.KanriNo).Text = "" Then
                                strMsg = FK01.gstrKIKAKU_TITLE & "を入力して下さい。"
                                intDspRow = intRow
                                intDspCol = enmCol.KanriNo

                                GoTo END_PROC
                            Else
                                '一旦削除した後に同じコードにした場合の存在チェック
                                intReturn = MDL_M57_Main.m_clsTanpin.GetOneTanpin(Me.txtHinCd.Text, .Cells(intRow, enmCol.KanriNo).Text, aTanpin, strMsg)
                                If intReturn < 0 Then
                                    GoTo END_PROC
                                ElseIf intReturn = 0 Then
                                    'データが有る場合はエラー
                                    strMsg = "指定された" & FK01.gstrKIKAKU_TITLE & "は既に登録されています。" & vbCrLf &
                                             "同じ値で登録する事は出来ません。" & vbCrLf & vbCrLf &
                                             "画面に同じ" & FK01.gstrKIKAKU_TITLE & "が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf &
                                              "一旦取り消しを行い、再度表示をしてください"

                                    intDspRow = intRow
                                    intDspCol = enmCol.KanriNo
                                    GoTo END_PROC
                                End If

                                '2重登録チェック 関数追加 大文字小文字が違うだけで同じ物を登録済みならエラーとする

                                intReturn = MDL_M57_Main.m_clsTanpin.CheckCd_Lower(Me.txtHinCd.Text, .Cells(intRow, enmCol.KanriNo).Text, strMsg)
                                If intReturn < 0 Then
                                    If intReturn = -100 Then
                                        '大文字・小文字が異なる場合のエラーに戻ったら表示を行う
                                        strMsg = "大文字・小文字違いの同じ" & FK01.gstrKIKAKU_TITLE & "が登録済みのため、この値は登録できません"
                                        intDspRow = intRow
                                        intDspCol = enmCol.KanriNo
                                    End If
                                    GoTo END_PROC
                                End If

                                'その後追加で入れたコード+一覧に今のところあるコードを持って大文字小文字区別しないで同じ物が重複する場合はエラー
                                '追加したら配列に追加
                                For intdCheck As Integer = 0 To lstNewRow.Count - 1
                                    If lstNewRow(intdCheck).Trim.ToLower = .Cells(intRow, enmCol.KanriNo).Text.Trim.ToLower Then
                                        strMsg = "指定されたｺｰﾄﾞの前に同じ" & FK01.gstrKIKAKU_TITLE & "が指定されています。" & vbCrLf & "同じ値で登録する事は出来ません。"

                                        intDspRow = intRow
                                        intDspCol = enmCol.KanriNo
                                        GoTo END_PROC
                                    End If
                                Next
                                ' Adds the raw cell text only after the row passes all the
                                ' duplicate checks; the comparison above does the trimming and
                                ' lower-casing.
                                lstNewRow.Add(.Cells(intRow, enmCol.KanriNo).Text)
                            End If
                        End If

                    Else

                        If CType(.Cells(intRow, enmCol.DelBtn).Value, Boolean) = True Then

                            '既存行、削除の状態

                        Else

                            ' HenkoFlg 1 marks an edited row; unchanged existing rows and deleted
                            ' existing rows skip the required-field checks.
                            If CInt(.Cells(intRow, enmCol.HenkoFlg).Value) = 1 Then
                                '値が更新されていた場合は0:何もしない、１：更新の状態のため
                                '全項目の入力チェックを行う

                                'DB登録する必要あり

                                '更新のあった行の必須項目チェック必要
                                blnFlgCheck = True

                            Else
                                '何もされていない場合はチェックをパスする
                            End If
                        End If
                    End If

                    ' The required-field checks run only for new rows that are not deleted and for
                    ' changed existing rows.
                    If blnMst = True Or blnFlgCheck = True Then

                        '必須項目の入力チェックをする

                        '版管理番号入力チェック
                        If .Cells(intRow, enmCol.KanriNo).Text = "" Then
                            strMsg = FK01.gstrKIKAKU_TITLE & "を指定してください"
                            intDspRow = intRow
                            intDspCol = enmCol.SoukoCd
                            GoTo END_PROC
                        End If


                        ' ①初期倉庫
                        If .Cells(intRow, enmCol.SoukoCd).Text = "" Then
                            strMsg = "初期倉庫を指定してください"
                            intDspRow = intRow
                            intDspCol = enmCol.SoukoCd
                            GoTo END_PROC
                        End If

                        ' ②前回検査日
                        ' ③検査予定日

                        ' ②＜③のチェック
                        If .Cells(intRow, enmCol.KensaYmdZenkai).Text <> "" And .Cells(intRow, enmCol.KensaYmdYotei).Text <> "" Then

                            ' The dates are compared as text, so the order depends on the
                            ' displayed date format sorting the same way as the dates.
                            If .Cells(intRow, enmCol.KensaYmdZenkai).Text > .Cells(intRow, enmCol.KensaYmdYotei).Text Then

                                ' The default button is Yes, which continues; No stops with focus
                                ' on the previous-inspection cell, and because strMsg is empty no
                                ' second message appears.
                                If MessageBox.Show("前回検査日が検査予定日を超えています。" & vbCrLf & vbCrLf & "このまま続行してもよろしいですか？", "単品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                                    'デフォルトは「はい」
                                    intDspRow = intRow
                                    intDspCol = enmCol.KensaYmdZenkai
                                    GoTo END_PROC
                                End If
                            End If
                        End If

                        ' ⑨取得日
                        If .Cells(intRow, enmCol.SyutokuYmd).Text.Trim <> "" Then
                            ' ④開始稼働日
                            If .Cells(intRow, enmCol.StKaznYmd).Text < .Cells(intRow, enmCol.SyutokuYmd).Text Then
                                strMsg = "取得日は倉庫登録日以前の日付を指定してください"
                                intDspRow = intRow
                                intDspCol = enmCol.SyutokuYmd
                                GoTo END_PROC
                            End If

                            ' ⑫除却日
                            If .Cells(intRow, enmCol.JokyakuYmd).Text.Trim <> "" Then
                                ' A disposal date that sorts before the acquisition date is
                                ' rejected.
                                If .Cells(intRow, enmCol.JokyakuYmd).Text < .Cells(intRow, enmCol.SyutokuYmd).Text Then
                                    strMsg = "除却日は取得日以降の日付を指定してください"
                                    intDspRow = intRow
                                    intDspCol = enmCol.SyutokuYmd
                                    GoTo END_PROC
                                End If

                            End If

                        End If
                        ' ⑭売上済
                        If CType(.Cells(intRow, enmCol.UriSumiFl).Value, Boolean) = True Then
                            ' ⑫除却日
                            If .Cells(intRow, enmCol.JokyakuYmd).Text.Trim = "" Then
                                strMsg = "売上済をチェックONで更新するときは除却日を指定してください"
                                intDspRow = intRow
                                intDspCol = enmCol.JokyakuYmd
                                GoTo END_PROC
                            End If
                        End If

                    End If


                Next

            End With

            ' Only reached when every row passes; each error path jumps to END_PROC with intRtn
            ' still at -255.
            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally

            ' When a cell was recorded, the form is re-enabled so the editor can open on that
            ' cell, the message is shown once, and strMsg is cleared so the check below does not
            ' show it again.
            If intDspRow <> -1 And intDspCol <> -1 Then
                Me.Enabled = True
                Me.spdMaster.Focus()
                Me.ShowEditor(intDspRow, intDspCol)
                If strMsg <> "" Then
                    MessageBox.Show(strMsg, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    strMsg = ""
                End If
            End If

            ' Shows messages that have no cell to focus, such as lookup errors and caught
            ' exceptions.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

' GoTo END_PROC leaves the Try block, so Finally runs before this label is reached.
END_PROC:
        Return intRtn

    End Function

#End Region

#Region "単品の更新"

    Private Function KousinTanpin() As Integer


        Dim strMsg As String = ""
        Dim intRow As Integer

        ' Collects one record per row that needs writing; TanpinWriteList receives the whole list
        ' at once.
        Dim lstKousinTP As New List(Of CLS_M57_Tanpin.gtypTanpin)
        ' One record is reused for every row and reset by Initialize at the start of each loop
        ' pass.
        Dim aTanpin As New CLS_M57_Tanpin.gtypTanpin

        Dim intRtn As Integer = -255

        Try

            With Me.spdMaster.ActiveSheet

                For intRow = 0 To .RowCount - 1

                    aTanpin.Initialize()
                    ' Every record carries the header item's KIZAI_FL, whatever action the row
                    ' ends up with.
                    aTanpin.KIZAI_FL = m_hinRec.KIZAI_FL

                    ' New + deleted gives 0 (nothing to do); new gives Add; saved + deleted gives
                    ' Del; saved + HenkoFlg 1 gives Upd; any other saved row keeps 0.
                    If .Cells(intRow, enmCol.TrkYmd).Text = "" Then
                        '新規(仮)行の場合 取消だけは行わない

                        If CType(.Cells(intRow, enmCol.DelBtn).Value, Boolean) = True Then
                            'すぐ削除の場合

                        Else
                            '追加だけ行う
                            aTanpin.KousinSiji = MstDef.defKousin.Add


                        End If

                    Else
                        If CType(.Cells(intRow, enmCol.DelBtn).Value, Boolean) = True Then
                            '削除ならフラグを立てる
                            aTanpin.KousinSiji = MstDef.defKousin.Del

                        Else

                            If CInt(.Cells(intRow, enmCol.HenkoFlg).Value) = 1 Then
                                '値が更新されていた場合は0:何もしない、１：更新の状態のため

                                aTanpin.KousinSiji = MstDef.defKousin.Upd
                            End If
                        End If

                    End If


                    ' Rows whose action is still 0 add nothing to the list and write nothing to
                    ' the log.
                    If aTanpin.KousinSiji <> 0 Then

                        '更新の場合に書き込む情報

                        '情報の収集、格納
                        '商品コード(キー)1
                        aTanpin.HIN_CD = Me.txtHinCd.Text

                        '管理番号(キー)1
                        aTanpin.KANRI_NO = .Cells(intRow, enmCol.KanriNo).Text

                        '更新の時と新規の時に書き込む項目
                        If aTanpin.KousinSiji = MstDef.defKousin.Add Or
                           aTanpin.KousinSiji = MstDef.defKousin.Upd Then

                            '開始稼働日
                            aTanpin.ST_KAZN_YMD = .Cells(intRow, enmCol.StKaznYmd).Text.Replace("/", "")

                            '初期倉庫CD
                            aTanpin.SOUKO_CD = .Cells(intRow, enmCol.SoukoCd).Text

                            '前回検査日
                            aTanpin.KENSA_YMD_ZENKAI = .Cells(intRow, enmCol.KensaYmdZenkai).Text.Replace("/", "")

                            '検査予定日
                            aTanpin.KENSA_YMD_YOTEI = .Cells(intRow, enmCol.KensaYmdYotei).Text.Replace("/", "")

                            '在庫金額
                            aTanpin.ZAIKO_KIN = CDec(.Cells(intRow, enmCol.ZaikoKin).Value)

                            '取得日
                            aTanpin.SYUTOKU_YMD = .Cells(intRow, enmCol.SyutokuYmd).Text.Replace("/", "")

                            '取得金額
                            aTanpin.SYUTOKU_KIN = CDec(.Cells(intRow, enmCol.SyutokuKin).Value)

                            '耐用年数
                            aTanpin.TAIYO_NENSU = CInt(.Cells(intRow, enmCol.TaiyoNensu).Value)

                            '除却日
                            aTanpin.JOKYAKU_YMD = .Cells(intRow, enmCol.JokyakuYmd).Text.Replace("/", "")

                            '売上済FLG
                            aTanpin.URI_SUMI_FL = CType(.Cells(intRow, enmCol.UriSumiFl).Value, Boolean)

                            'メーカー名
                            aTanpin.MAKER_NM = .Cells(intRow, enmCol.MakerNm).Text

                            '型式
                            aTanpin.MODEL_NM = .Cells(intRow, enmCol.ModelNm).Text

                            'シリアル番号
                            aTanpin.SERIAL_NO = .Cells(intRow, enmCol.SerialNo).Text

                            '販売会社
                            aTanpin.SHOP_NM = .Cells(intRow, enmCol.ShopNm).Text

                            '事業所コード
                            aTanpin.SYOZOKU_JIGYOU_CD = .Cells(intRow, enmCol.SyozokuJigyouCd).Text

                            '車種区分
                            aTanpin.CAR_SYU_FL = CType(.Cells(intRow, enmCol.CarSyuFl).Value, FKDef.genmCarSyuFl)

                            '形態
                            aTanpin.CAR_KEI_FL = CType(.Cells(intRow, enmCol.CarKeiFl).Value, FKDef.genmCarKeiFl)

                            'ナンバー
                            aTanpin.CAR_LISENCE_NO = .Cells(intRow, enmCol.CarLisenceNo).Text

                            '呼称
                            aTanpin.CAR_NAME = .Cells(intRow, enmCol.CarName).Text

                            '色
                            aTanpin.CAR_COLOR = .Cells(intRow, enmCol.CarColor).Text

                            '情報備考
                            aTanpin.COMMENT = .Cells(intRow, enmCol.Comment).Text

                            '登録日時は現在
                            aTanpin.MNT_YMD = ""

                            '更新者はログインしているユーザー
                            aTanpin.INPMAN = FK01.gstrInpMan

                            'データベースから読んだコンカレンシーコントロール
                            aTanpin.CNTER = CInt(.Cells(intRow, enmCol.Cnter).Value)
                        End If

                        ' Writes one operation-log entry for each collected row, with the action,
                        ' product code and unit number, before the list is written.
                        Select Case aTanpin.KousinSiji
                            Case MstDef.defKousin.Del

                                '操作履歴書き込み
                                FK01.FK01_WriteOpeLog("登録", "削除, " & "商品コード：" & aTanpin.HIN_CD & ", " & "単品管理番号:" & aTanpin.KANRI_NO)

                            Case MstDef.defKousin.Upd

                                '操作履歴書き込み
                                FK01.FK01_WriteOpeLog("登録", "更新, " & "商品コード：" & aTanpin.HIN_CD & ", " & "単品管理番号:" & aTanpin.KANRI_NO)

                            Case MstDef.defKousin.Add

                                '操作履歴書き込み
                                FK01.FK01_WriteOpeLog("登録", "追加, " & "商品コード：" & aTanpin.HIN_CD & ", " & "単品管理番号:" & aTanpin.KANRI_NO)

                        End Select

                        '書き込む項目終了

                        lstKousinTP.Add(aTanpin)

                    End If
                Next

            End With

            '単品リストの更新を行う
            If Me.TanpinWriteList(lstKousinTP, strMsg) < 0 Then
                Return intRtn
            End If


            intRtn = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn

    End Function

#End Region


End Class
