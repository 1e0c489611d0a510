' Moves return-entry data between the grid spd1_Main and the list g_SyukkaData, and drives the
' screen's actions: clearing this-time return fields, opening the history dialog, launching the
' order-entry program, and validating before starting the update. Each grid row holds, in the
' SyukkaLstIdx column, the index of its g_SyukkaData entry, so the grid order need not match the
' list order. ReadSpdToList copies grid edits into the list, and RefreshSpdFromList copies the
' list back into the grid. SubDataUpdate calls ReadSpdToList before any checks, so the checks see
' the latest edits. The chkKakuteiHen state changes clearing, history display and validation. The
' helpers return 0 on success and -255 on failure, with the message passed back through PO_ErrMsg.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D13_001
    Inherits FRM_COM01_001

#Region "定数宣言"

#End Region

#Region "構造体定義"
#End Region

#Region "変数定義"

#End Region

#Region "クリア処理"
    ''' <summary>
    ''' Resets this-time return input on every row, then redraws the grid from the list. When
    ''' chkKakuteiHen is checked, only KON_HENK_SUR is zeroed; otherwise KON_END_YMD, KON_HENK_YMD
    ''' and KON_HENK_TIME are also blanked. Returns 0 on success and -255 otherwise.
    ''' </summary>
    Private Function ClearKonHenk_AllRow() As Integer

        ClearKonHenk_AllRow = -255

        Dim strErrMsg As String = ""
        Dim tmpData As gtypSyukkaData
        tmpData = New gtypSyukkaData()

        Try
            ' The cell editor is hidden before the rows are rewritten. It is reopened at
            ' m_curRow/m_curCol only on success, so after a failure it stays hidden.
            HideEditor(True)

            '明細部クリア
            For RowIndex As Integer = 0 To g_SyukkaData.Count - 1
                tmpData = g_SyukkaData(RowIndex)

                ' In the checked mode the dates and time are kept, so only the quantity is reset.
                If chkKakuteiHen.Checked = True Then
                    tmpData.KON_HENK_SUR = 0
                Else
                    tmpData.KON_END_YMD = ""
                    tmpData.KON_HENK_YMD = ""
                    tmpData.KON_HENK_TIME = ""
                    tmpData.KON_HENK_SUR = 0
                End If

                ' The edited record is assigned back to the same list index.
                g_SyukkaData(RowIndex) = tmpData
            Next

            ' On failure, RefreshSpdFromList fills strErrMsg, so the Finally block shows that
            ' message and the function still returns -255.
            If RefreshSpdFromList(strErrMsg) <> 0 Then
                Exit Function
            End If

            ShowEditor(m_curRow, m_curCol, False)

            ClearKonHenk_AllRow = 0

        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim SF As StackFrame = ST.GetFrame(0)
            ' The message holds the exception text, a blank line, then the declaring type and
            ' method name. Frame 0 of a freshly built StackTrace is the current method.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & SF.GetMethod.Name
        Finally
            ' A message is shown only when one was set, so a successful run is silent.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function
#End Region

#Region "Spd、List更新関連処理"
    ''' <summary>
    ''' リストデータをSpd更新
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>-255:失敗/0:成功</returns>
    ''' <remarks></remarks>
    Private Function RefreshSpdFromList(ByRef PO_ErrMsg As String) As Integer

        ' For each grid row, reads the list index stored in the row and writes that entry's end
        ' date, return date, return time and return quantity into the row. For example, a grid row
        ' whose index cell holds 3 gets the values of g_SyukkaData(3). It then runs the per-row
        ' recalculation.
        RefreshSpdFromList = -255

        Dim lngSyukkaDataIndex As Integer
        Dim blnUpdChk As Boolean

        Try

            ' Cleared first, so a caller that sees 0 also sees an empty message.
            PO_ErrMsg = ""

            With m_SpdInfo
                For RowIdx As Integer = 0 To g_SyukkaData.Count - 1

                    '行番号取得
                    lngSyukkaDataIndex = SpdComm.GetCellValue_Integer(spd1_Main, RowIdx + .Fld(fldId.SyukkaLstIdx).Dan, .Fld(fldId.SyukkaLstIdx).Retu)

                    '返却入力終了日を設定
                    SpdComm.SetCellValue_Date(spd1_Main, RowIdx, .Fld(fldId.KON_END_YMD).Retu, g_SyukkaData(lngSyukkaDataIndex).KON_END_YMD)
                    '返却入力日を設定
                    SpdComm.SetCellValue_Date(spd1_Main, RowIdx, .Fld(fldId.KON_HENK_YMD).Retu, g_SyukkaData(lngSyukkaDataIndex).KON_HENK_YMD)
                    '返却入力時間を設定
                    SpdComm.SetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.KON_HENK_TIME).Retu, g_SyukkaData(lngSyukkaDataIndex).KON_HENK_TIME)
                    '今回返却数量を設定
                    SpdComm.SetCellValue_Decimal(spd1_Main, RowIdx, .Fld(fldId.KON_HENK_SUR).Retu, g_SyukkaData(lngSyukkaDataIndex).KON_HENK_SUR, blnUpdChk)
                    ' SetCellValue_Decimal reports through blnUpdChk. SpdInput_On_KonHenkSur runs
                    ' only for rows where that flag comes back True, while
                    ' SpdInput_On_KonEndYmd_KonSur below runs for every row.
                    If blnUpdChk = True Then
                        SpdInput_On_KonHenkSur(RowIdx)
                    End If

                    '[入力『返却残数量』、算出項目再計算]
                    SpdInput_On_KonEndYmd_KonSur(RowIdx)
                Next
            End With

            ' Reached only when every row has been written; an exception leaves the -255 set at
            ' the top.
            RefreshSpdFromList = 0

        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim SF As StackFrame = ST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & SF.GetMethod.Name
        End Try
    End Function
#End Region

#Region "履歴用画面表示処理"
    ''' <summary>
    ''' 出荷、返却済数量の表示ボタン押下
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubShowRireki()

        ' Opens the FRM_D13_002 dialog for the current row, passing it the list index and the
        ' row's product code and name. After an OK result, HENK_ZAN_SUR at that index is written
        ' back into the grid and the update button is enabled. Nothing happens when chkKakuteiHen
        ' is checked.
        Dim strErrMsg As String = ""
        Dim frmSubWindow As FRM_D13_002 = Nothing

        Try
            '確定返却時は表示処理を行わない
            If chkKakuteiHen.Checked = True Then
                ' Leaving here skips both the log entry and the dialog.
                Exit Sub
            End If

            '行インデックスを取得
            Dim intGamenIdx As Integer = SpdComm.GetCellValue_Integer(spd1_Main, m_curRow, m_SpdInfo.Fld(fldId.SyukkaLstIdx).Retu)

            ' The log entry uses JYU_NO and HIN_CD from the list entry, with trailing and leading
            ' spaces removed.
            FK01.FK01_WriteOpeLog("履歴表示", _
            "受注No: " & g_SyukkaData(intGamenIdx).JYU_NO.Trim & _
            ", 商品コード: " & g_SyukkaData(intGamenIdx).HIN_CD.Trim)

            '該当行から品名を取得
            Dim strHinCd As String = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_SpdInfo.Fld(fldId.HIN_CD).Retu)
            ' The code and name shown in the dialog come from the grid cells, not from the list
            ' entry.
            Dim strHinNm As String = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_SpdInfo.Fld(fldId.HIN_NM1).Retu)

            'サブウィンドウを表示
            frmSubWindow = New FRM_D13_002(m_Kengen.Excute, intGamenIdx)
            frmSubWindow.lblHinCd.Text = strHinCd
            frmSubWindow.lblHinNm1.Text = strHinNm
            ' Modal, so the lines below run only after the dialog closes.
            frmSubWindow.ShowDialog(Me)

            'OK以外の時は処理を行わない
            If frmSubWindow.DialogResult <> Windows.Forms.DialogResult.OK Then
                ' On Cancel or any non-OK close, the dialog is still disposed by the Finally
                ' block.
                Exit Sub
            End If

            ' Setting the variable to Nothing after disposing keeps the Finally block from
            ' disposing the dialog a second time.
            frmSubWindow.Dispose()
            frmSubWindow = Nothing

            '確認画面で返却入力が行われた時、返却残数量をSpdに再設定
            SpdComm.SetCellValue_Decimal(spd1_Main, m_curRow, m_SpdInfo.Fld(fldId.HENK_ZAN_SUR).Retu, g_SyukkaData(intGamenIdx).HENK_ZAN_SUR)

            ' Runs only after an OK result, so a cancelled dialog leaves the update button's state
            ' unchanged.
            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim SF As StackFrame = ST.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & SF.GetMethod.Name
        Finally
            'サブウィンドウのリソース解放
            If Not frmSubWindow Is Nothing Then
                Try
                    ' Any failure while disposing is swallowed, so the error message below is
                    ' still shown.
                    frmSubWindow.Dispose()
                    frmSubWindow = Nothing
                Catch ex As Exception
                End Try
            End If

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

#Region "受注入力画面呼出し処理"
    ''' <summary>
    ''' 受注入力画面呼出しボタン押下処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub KickJyuInp()

        ' Launches the external order-entry program for the current row's JDATA_NO without waiting
        ' for it. The steps are: set up m_BgKick_NoWait, disable the form, check the row, build
        ' the path and arguments, check display permission, bring this window to the top, take the
        ' program lock, start the process, then start bgwKick_NoWait. Three flags record how far
        ' it got, so the Finally block undoes only what was done.
        Dim strErrMsg As String = ""
        Dim lngRtn As Integer
        Dim strUsrId As String = ""
        Dim strNetNm As String = ""
        Dim blnTgtPgInvoked As Boolean = False
        Dim blnTgtPgStarted As Boolean = False
        Dim blnInvokedBgTask As Boolean = False

        Try

            ' TaskType, program ID, name and exe name are set after Initialize. Every later step,
            ' including the lock calls, reads them from this object.
            With m_BgKick_NoWait
                .Initialize()

                .TaskType = bgKickType.KickJyuInp
                .TargetPgId = C_JYUINP_PGID
                .TargetPgNm = "受注入力"
                .TargetExeNm = C_JYUINP_EXENAME
            End With

            '入力クリア以降、本処理終了まで、ボタン等操作を不能にする
            Enabled = False

            ' The current row must lie within 0..Count-1. For example, with Count 3 and m_curRow 3
            ' the method exits. The Finally block then re-enables the form, and no message is
            ' shown.
            If (g_SyukkaData.Count = 0) OrElse (m_curRow < 0) OrElse (g_SyukkaData.Count - 1 < m_curRow) Then
                Exit Sub
            End If

            Dim intGamenIndex As Integer = SpdComm.GetCellValue_Integer(spd1_Main, m_curRow + m_SpdInfo.Fld(fldId.SyukkaLstIdx).Dan, m_SpdInfo.Fld(fldId.SyukkaLstIdx).Retu)
            Dim strJDataNo As String = CStr(g_SyukkaData(intGamenIndex).JDATA_NO)

            ' Builds the full exe path from the exe directory. The command line is then the
            ' company code, input person, terminal, terminal name, 0, a mode word and JDATA_NO,
            ' separated by single spaces.
            Com05.Com05_PathBuild(FK01.gstrExeDirNm, m_BgKick_NoWait.TargetExeNm, m_BgKick_NoWait.ExeFullPath)

            '受注入力
            m_BgKick_NoWait.ExeCmdLine = FK01.gstrKaiCd & _
                                            " " & FK01.gstrInpMan & _
                                            " " & FK01.gstrTanmatu & _
                                            " " & FK01.gstrTanmatuName & _
                                            " " & CStr(0) & _
                                            " " & _
                                            "即時修正" & " " & _
                                            strJDataNo

            '伝票表示権限チェック
            lngRtn = CheckHyojiPG(m_BgKick_NoWait.TargetPgId, m_BgKick_NoWait.TargetPgNm, "受注伝票表示", strErrMsg)
            ' A nonzero result ends the method here; the message set by CheckHyojiPG is shown in
            ' the Finally block.
            If lngRtn <> 0 Then
                Exit Sub
            End If

            '自分が存在する一番上のSTEPに移動
            If FK01.FK01_FncToTopGamen(Me.Handle, strErrMsg) < 0 Then
                ' The same call is made again in the Finally block whenever no background task was
                ' started.
                Exit Sub
            End If

            '起動ロック状態を取得
            lngRtn = FK01.FK01_FncEntry_PGID(m_BgKick_NoWait.TargetPgId, strUsrId, strNetNm, strErrMsg, False)
            ' A positive result means the program is already running somewhere, so the message is
            ' replaced by one naming strNetNm. A negative result keeps the message from the call.
            ' In both cases a hint is added to run the program later from the menu.
            If lngRtn <> 0 Then
                If lngRtn > 0 Then
                    strErrMsg = "他端末もしくは自端末で 『" & strNetNm & "』 が起動されているため、" & vbCrLf & _
                                "この端末で 『" & m_BgKick_NoWait.TargetPgNm & "』 を起動することはできません。"
                End If
                ' No lock was taken on this path, so blnTgtPgInvoked is still False and the
                ' Finally block does not clear the lock.
                strErrMsg = strErrMsg & vbCrLf & vbCrLf & "即時発行できませんので、後で[メニュー]→[" & m_BgKick_NoWait.TargetPgNm & "]で処理して下さい。"
                Exit Sub
            End If

            '起動したことを記録
            blnTgtPgInvoked = True
            ' blnTgtPgInvoked is set before Process.Start. If Start throws or returns Nothing, the
            ' Finally block sees invoked without started and releases the lock.
            Dim prcTgtPg As Process = Process.Start(m_BgKick_NoWait.ExeFullPath, m_BgKick_NoWait.ExeCmdLine)
            If prcTgtPg Is Nothing Then
                strErrMsg = "『" & m_BgKick_NoWait.TargetPgNm & "』の起動に失敗しました。"
                Exit Sub
            End If
            ' Disposing the Process object releases only this process's handle to it; the started
            ' program keeps running.
            prcTgtPg.Dispose()
            blnTgtPgStarted = True

            '処理結果を監視する非同期処理をキック
            Me.bgwKick_NoWait.RunWorkerAsync()
            ' Once this flag is True, the Finally block skips all cleanup, so the form stays
            ' disabled after this method returns.
            blnInvokedBgTask = True

            ' Leaving here still runs the Finally block, but every step in it depends on
            ' blnInvokedBgTask being False.
            Exit Sub

        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim SF As StackFrame = ST.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & SF.GetMethod.Name
        Finally
            '本関数終了時に非同期処理をキックできていない場合、後処理を行う
            If blnInvokedBgTask = False Then
                Dim strMsg As String

                strMsg = ""
                ' A separate strMsg is used so that a failure here does not overwrite the error
                ' about to be shown.
                FK01.FK01_FncToTopGamen(Me.Handle, strMsg)

                Enabled = True

                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

                '起動したPGのレコードロックを解除する
                If blnTgtPgInvoked = True AndAlso blnTgtPgStarted = False Then
                    ' Runs only when the lock was taken but the process did not start. A failure
                    ' to clear the lock is shown as a second message.
                    lngRtn = FK01.FK01_FncClear_PGID(m_BgKick_NoWait.TargetPgId, strErrMsg)
                    If lngRtn <> 0 Then
                        MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
        End Try

    End Sub
#End Region

#Region "更新処理"
    ''' <summary>
    ''' Fold[更新]ボタン押下時の処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubDataUpdate()
        ' Handles the update button. It commits the open cell edit, disables the form, logs,
        ' copies the grid into the list and runs the checks. Outside the chkKakuteiHen mode, it
        ' then asks about each billing warning. Only then does it start bgwKousin. Every early
        ' exit, including the user answering No, goes through the Finally block into
        ' SubAfterKousinBtn with an Err result.
        Dim strErrMsg As String = ""
        Dim objErrCtrl As Control = Nothing
        Dim intErrRow As Integer = -1
        Dim intErrCol As Integer = -1

        Dim blnKickBgTask As Boolean = False
        Try
            ' Commits any value still in the cell editor, so ReadSpdToList reads the edited value.
            CellUpdateFromEditor(btnF5)

            '同時に複数の更新ロジックが走るのを防ぐ
            Me.Enabled = False

            'ログ出力
            FK01.FK01_WriteOpeLog("更新", _
                                  "得意先コード: " & Me.txtTokskCd.Text.Trim & _
                                  ", 現場コード: " & Me.txtGenbaCd.Text.Trim & _
                                  ", 商品コード: " & Me.txtHinCd.Text.Trim)

            '確認一覧表示ロジックでためた請求関連エラーログを初期化
            m_SeiqWrnLst.Clear()
            ' Both warning lists are emptied here, so the loop below sees only entries added
            ' during this run.
            m_WrnLogLst.Clear()

            'Spdの内容をリストへ反映
            If ReadSpdToList(strErrMsg) <> 0 Then
                ' Grid values must be in g_SyukkaData before ErrCheck_2 runs.
                Exit Sub
            End If

            'エラーチェック
            If ErrCheck_2(objErrCtrl, intErrRow, intErrCol, strErrMsg) <> 0 Then
                ' ErrCheck_2 sets the control, row and column to focus. The Finally block passes
                ' these to SubAfterKousinBtn.
                Exit Sub
            End If

            ' In the checked mode, the extra check replaces the confirmation loop entirely, so no
            ' Yes/No questions are asked.
            If chkKakuteiHen.Checked = True Then
                '請求カレンダーチェック
                If ErrCheck_2_KakuteiHen(objErrCtrl, intErrRow, intErrCol, strErrMsg) <> 0 Then
                    Exit Sub
                End If
            Else
                '確認一覧表示
                For i As Integer = 0 To m_SeiqWrnLst.Count - 1
                    Dim strMsg As String = ""

                    With m_SeiqWrnLst(i)
                        ' A warning marked as Sumi (billing settled) is a hard stop: it shows an
                        ' error, and the loop ends without asking.
                        If .SEIQ_KAKUTEI_FL = FKDef.genmSeiqFl.Sumi Then
                            strMsg = "請求先【" & .SEQSK_CD & " " & .TOKSK_RM & "】は、" & Com06.ToYMDFormat(.SEIQ_KAKUTEI_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) _
                                       & "の請求確定済みです。請求確定日以前の日付の返却入力および返却取消はできません。"
                            MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        Else
                            strMsg = "請求先【" & .SEQSK_CD & " " & .TOKSK_RM & "】は、" & Com06.ToYMDFormat(.SEIQ_SIM_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) _
                                   & "の請求締切済みです。" & vbCrLf & _
                                   "（[はい]を押下した場合は、再度"
                            ' If KonSimeYmd_Min equals SEIQ_SIM_YMD, one date is shown. Otherwise
                            ' a range from KonSimeYmd_Min to SEIQ_SIM_YMD is shown, with wording
                            ' for each closing date in that range.
                            If (.KonSimeYmd_Min = .SEIQ_SIM_YMD) Then
                                strMsg = strMsg & Com06.ToYMDFormat(.SEIQ_SIM_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                            Else
                                strMsg = strMsg & Com06.ToYMDFormat(.KonSimeYmd_Min, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & "～" & Com06.ToYMDFormat(.SEIQ_SIM_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & "の各締日"
                            End If
                            strMsg = strMsg & "の請求締切処理"
                            ' A nonzero SEK_PRN_FL adds the invoice-issuing clause to the
                            ' requested rework.
                            If .SEK_PRN_FL <> 0 Then
                                strMsg = strMsg & "および請求書発行"
                            End If
                            strMsg = strMsg & "を行って下さい。）"
                        End If
                    End With

                    '[はい]以外は処理を中断
                    If MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                        Exit Sub
                    End If
                Next
            End If

            With m_BgKousin
                .Initialize()

                ' MntYmd is read once from the server connection before the worker starts, so all
                ' rows written in this update share one timestamp.
                .MntYmd = FK01.gcnnMain.GetSvrTime
            End With

            'DB関連処理を非同期で開始する
            bgwKousin.RunWorkerAsync()
            ' Set only after RunWorkerAsync returns. If that call throws, the Finally block still
            ' does the after-processing.
            blnKickBgTask = True

            Exit Sub

        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim SF As StackFrame = ST.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & SF.GetMethod.Name

            '更新スレッドがKickされていなければ、スレッドから返ってこないため、ここで表示
        Finally
            ' Fills m_BgKousin exactly as an error result, so that SubAfterKousinBtn handles every
            ' early exit the same way.
            If blnKickBgTask = False Then
                With m_BgKousin
                    .Initialize()

                    .Result = bgKousinResult.Err
                    .ErrMsg = strErrMsg
                    .FocusRow = intErrRow
                    .FocusCol = intErrCol
                    .FocusCtl = objErrCtrl
                End With
                SubAfterKousinBtn()
            End If
        End Try
    End Sub
#End Region

#Region "SpdよりDataTableへ行反映"
    ''' <summary>
    ''' Spdより、Listへの行反映処理
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:成功/-255:失敗</returns>
    ''' <remarks></remarks>
    Private Function ReadSpdToList(ByRef PO_ErrMsg As String) As Integer

        ' The reverse of RefreshSpdFromList. For each grid row it finds the list entry through the
        ' stored index and copies the editable cells into it. It then rebuilds AddLineLst from the
        ' three fixed slots and writes the entry back. Rows processed before an exception keep
        ' their new values.
        ReadSpdToList = -255

        Dim lngSyukkaDataIndex As Integer
        Dim tmpData As gtypSyukkaData
        tmpData = New gtypSyukkaData
        Dim tmpAddLine As gtypAddLine
        tmpAddLine = New gtypAddLine

        Try
            PO_ErrMsg = ""

            With m_SpdInfo
                For RowIdx As Integer = 0 To g_SyukkaData.Count - 1

                    '行番号取得
                    lngSyukkaDataIndex = SpdComm.GetCellValue_Integer(spd1_Main, RowIdx + .Fld(fldId.SyukkaLstIdx).Dan, .Fld(fldId.SyukkaLstIdx).Retu)

                    tmpData = g_SyukkaData(lngSyukkaDataIndex)

                    '返却残数量を取得
                    tmpData.HENK_ZAN_SUR = SpdComm.GetCellValue_Decimal(spd1_Main, RowIdx, .Fld(fldId.HENK_ZAN_SUR).Retu)

                    '今回返却日を取得
                    tmpData.KON_HENK_YMD = SpdComm.GetCellValue_Date(spd1_Main, RowIdx, .Fld(fldId.KON_HENK_YMD).Retu)

                    '現在の返却終了日を取得
                    tmpData.KON_END_YMD = SpdComm.GetCellValue_Date(spd1_Main, RowIdx, .Fld(fldId.KON_END_YMD).Retu)

                    '今回返却時間を取得
                    tmpData.KON_HENK_TIME = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.KON_HENK_TIME).Retu)
                    ' A time with fewer than five characters after trimming is stored as blank.
                    ' For example, "9:3" becomes "" while "09:30" is kept.
                    If tmpData.KON_HENK_TIME.Trim.Length < 5 Then
                        tmpData.KON_HENK_TIME = ""
                    End If

                    '今回返却数量を取得
                    tmpData.KON_HENK_SUR = SpdComm.GetCellValue_Decimal(spd1_Main, RowIdx, .Fld(fldId.KON_HENK_SUR).Retu)

                    '返却予定オフ日を取得
                    tmpData.KON_OFF_YMD = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.OFF_YMD_KONKAI).Retu)

                    ' The same SOUKO_CD cell also fills the warehouse code of each kept additional
                    ' line below.
                    tmpData.KON_SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.SOUKO_CD).Retu)
                    '返却備考
                    tmpData.HENK_BIKOU = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.BIKOU).Retu)

                    '出荷系メータ取得
                    tmpData.ODOMETER_START = SpdComm.GetCellValue_Integer(spd1_Main, RowIdx, .Fld(fldId.ODOMETER_START).Retu)
                    '出荷系メータ終了
                    tmpData.ODOMETER_END = SpdComm.GetCellValue_Integer(spd1_Main, RowIdx, .Fld(fldId.ODOMETER_END).Retu)
                    '保証区分取得
                    If SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.HOSYO_TO_FL_NM).Retu) = "返却日" Then
                        ' The displayed text is mapped to an enum value. Any text other than the
                        ' two labels, including blank, falls back to Henkyaku_Bi.
                        tmpData.KON_HOSYO_TO_FL = FKDef.genmHosyoToFl.Henkyaku_Bi
                    ElseIf SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.HOSYO_TO_FL_NM).Retu) = "終了日" Then
                        tmpData.KON_HOSYO_TO_FL = FKDef.genmHosyoToFl.ShuRyo_Bi
                    Else
                        tmpData.KON_HOSYO_TO_FL = FKDef.genmHosyoToFl.Henkyaku_Bi
                    End If

                    '出荷数量のセット
                    tmpData.AddLineLst.Clear()

                    '1件目
                    tmpAddLine.Initialize()

                    tmpAddLine.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine1_HIN_CD).Retu)
                    tmpAddLine.SUR = SpdComm.GetCellValue_Decimal(spd1_Main, RowIdx, .Fld(fldId.AddLine1_SUR).Retu)

                    ' A slot is kept only when both its product code is non-blank and its quantity
                    ' is nonzero. For example, code present with quantity 0 drops the slot, and
                    ' the rest of its cells are not read.
                    If tmpAddLine.HIN_CD.Trim <> "" AndAlso tmpAddLine.SUR <> 0 Then
                        tmpAddLine.HIN_NM1 = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine1_HIN_NM1).Retu)
                        tmpAddLine.KIKAKU = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine1_KIKAKU).Retu)
                        tmpAddLine.TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, RowIdx, .Fld(fldId.AddLine1_TANKA).Retu)
                        tmpAddLine.BIKOU = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine1_BIKOU).Retu)
                        tmpAddLine.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.SOUKO_CD).Retu)
                        tmpAddLine.TANI_NM = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine1_TANI_NM).Retu)
                        tmpAddLine.KAZEI_CD = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine1_KAZEI_CD).Retu)

                        tmpData.AddLineLst.Add(tmpAddLine)
                    End If

                    '2件目
                    tmpAddLine.Initialize()

                    tmpAddLine.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine2_HIN_CD).Retu)
                    tmpAddLine.SUR = SpdComm.GetCellValue_Decimal(spd1_Main, RowIdx, .Fld(fldId.AddLine2_SUR).Retu)

                    ' Same rule as slot 1, applied to the second slot's columns.
                    If tmpAddLine.HIN_CD.Trim <> "" AndAlso tmpAddLine.SUR <> 0 Then
                        tmpAddLine.HIN_NM1 = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine2_HIN_NM1).Retu)
                        tmpAddLine.KIKAKU = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine2_KIKAKU).Retu)
                        tmpAddLine.TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, RowIdx, .Fld(fldId.AddLine2_TANKA).Retu)
                        tmpAddLine.BIKOU = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine2_BIKOU).Retu)
                        tmpAddLine.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.SOUKO_CD).Retu)
                        tmpAddLine.TANI_NM = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine2_TANI_NM).Retu)
                        tmpAddLine.KAZEI_CD = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine2_KAZEI_CD).Retu)

                        tmpData.AddLineLst.Add(tmpAddLine)
                    End If

                    '3件目
                    tmpAddLine.Initialize()

                    tmpAddLine.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine3_HIN_CD).Retu)
                    tmpAddLine.SUR = SpdComm.GetCellValue_Decimal(spd1_Main, RowIdx, .Fld(fldId.AddLine3_SUR).Retu)

                    ' Same rule as slot 1, applied to the third slot's columns.
                    If tmpAddLine.HIN_CD.Trim <> "" AndAlso tmpAddLine.SUR <> 0 Then
                        tmpAddLine.HIN_NM1 = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine3_HIN_NM1).Retu)
                        tmpAddLine.KIKAKU = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine3_KIKAKU).Retu)
                        tmpAddLine.TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, RowIdx, .Fld(fldId.AddLine3_TANKA).Retu)
                        tmpAddLine.BIKOU = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine3_BIKOU).Retu)
                        tmpAddLine.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.SOUKO_CD).Retu)
                        tmpAddLine.TANI_NM = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine3_TANI_NM).Retu)
                        tmpAddLine.KAZEI_CD = SpdComm.GetCellValue_String(spd1_Main, RowIdx, .Fld(fldId.AddLine3_KAZEI_CD).Retu)

                        tmpData.AddLineLst.Add(tmpAddLine)
                    End If

                    ' The entry is written back at the stored index, not at RowIdx, so the list
                    ' keeps its own order.
                    g_SyukkaData(lngSyukkaDataIndex) = tmpData
                Next
            End With

            ' Reached only after every row is copied; an exception leaves -255 with the message in
            ' PO_ErrMsg.
            ReadSpdToList = 0

        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim SF As StackFrame = ST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & SF.GetMethod.Name
        End Try
    End Function
#End Region

End Class
