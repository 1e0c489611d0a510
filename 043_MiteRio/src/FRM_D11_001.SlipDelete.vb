' Holds the sales slip screen's save and delete paths for the bulk tax correction case and its
' ordinary delete, plus the step that copies header controls into m_UriNew. Each of the three Sub
' routines follows the same order: it disables the form, writes an operation log, runs the billing
' confirmation and closing checks, and asks a Yes/No question. Only then does it fill m_BgKousin
' and start bgwKousin. Any early exit or exception before the worker starts goes through the
' Finally block, which marks m_BgKousin as an error and calls SubAfterKousinBtn.
' ReadHdControlsToStruct returns 0 on success and -255 otherwise, with the reason in its ByRef
' message.
Option Explicit On
Option Strict On
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FSI = FarPoint.Win.Spread.InputMap

Partial Public Class FRM_D11_001
    Inherits MiteRio.FRM_COM01_001

    '''''''''''''''''''''''''''
    'バックグラウンドタスク

    '-------------------------------------------------------------------------------
    '　　一括税修正処理（[F5]終了）
    '-------------------------------------------------------------------------------
    Private Sub SubDataUpdate_IkkatuZei()
        ' strErrMes holds a blocking error and ends up in m_BgKousin.ErrMsg; strConfMes gathers
        ' warnings for the single Yes/No dialog. The focus row, column and control stay at -1 and
        ' Nothing here.
        Dim strErrMes As String = ""
        Dim strConfMes As String = ""
        Dim objErrCtl As Control = Nothing
        Dim iErrRow As Integer = -1
        Dim iErrCol As Integer = -1

        ' Set to True only after RunWorkerAsync returns, so the Finally block can tell a started
        ' update from every other way out.
        Dim bStarted As Boolean = False

        ' Each Exit Sub inside this Try still runs the Finally block, so a failed check, a No
        ' answer and an exception all end in SubAfterKousinBtn with an Err result.
        Try
            Const FUNCTION_NAME As String = "SubDataUpdate_IkkatuZei"

            '速伝納品書発行フラグをクリアする
            m_bLetSokudenNouhin = False

            ' Runs before ReadSpdToList_IkkatuZei reads the spread, and before the form is
            ' disabled.
            Call CellUpdateFromEditor(btnF5)

            '背景処理中は操作禁止
            Me.Enabled = False

            'Ｋeep Ｌog
            Call FK01_WriteOpeLog("修正", "売上No: " & _
                                      txtDenNo.Text & ", " & _
                                      "得意先コード: " & _
                                      txtTokskCd.Text & ", " & _
                                      "伝票日付: " & _
                                      txtDenYmd.Text.Trim & ", " & _
                                      "締切形式: " & _
                                      Me.cboSimeType.SelectedItem.Text & ", " & _
                                      "税処理区分: " & _
                                      m_Target.TAX_PROC_FL & "(" & cboTaxProcFl.SelectedItem.Text & ")")

            'SPREADから値を取得
            If ReadSpdToList_IkkatuZei(strErrMes) <> 0 Then
                ' ReadSpdToList_IkkatuZei puts its reason in strErrMes, which the Finally block
                ' passes on.
                Exit Sub
            End If

            '排他制御もあるので、常に最新データを取得
            If UpdateUriNewStruct_IkkatuZei(strErrMes) <> 0 Then
                ' A non-zero return leaves its message in strErrMes; m_UriNew is only adjusted
                ' below once this succeeds.
                Exit Sub
            End If

            ' Clears the receivable schedule settings on the new record: no automatic generation,
            ' a zero total and an initialized master record, so this update carries none of them
            ' forward.
            With m_UriNew
                .AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.None
                .GokeiKin_for_KaisyuYoteiData = 0
                Call .KaisyuMstRec.Initialize()
            End With

            '☆☆請求確定のチェック<ここから>
            If m_bGenkaOnlyEdit = False AndAlso Trim(m_Seqsk.SEIQ_KAKUTEI_YMD) <> "" Then
                ' The confirmed date is converted with Com06_99toDD, but the screen's closing date
                ' is compared as typed. The string comparison orders them as dates only while both
                ' are eight-digit yyyyMMdd strings.
                Dim strSekYmt_yyyyMMDD As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD)
                Dim strUriYmt_yyyyMMDD As String = txtSimeYmd.Text
                Dim strUriYmt_sla As String = Com06.ToYMDFormat(txtSimeYmd.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                ' Greater or equal blocks the update, so a slip whose closing day is the confirmed
                ' day itself is refused, not only earlier ones.
                If strSekYmt_yyyyMMDD >= strUriYmt_yyyyMMDD Then
                    strErrMes &= strUriYmt_sla & "の請求確定済みのため、修正できません。"
                    Exit Sub
                End If
            End If
            '☆☆請求確定のチェック<ここまで>

            '☆締切チェック<ここから>
            If Trim(m_Seqsk.SEIQ_SIM_YMD) <> "" Then
                Dim strSimeYmt_yyyyMMDD As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_SIM_YMD)
                Dim strUriYmt_yyyyMMDD As String = Com06.Com06_99toDD(m_UriOld.SIME_YMD)
                Dim strUriYmt_sla As String = Com06.ToYMDFormat(strUriYmt_yyyyMMDD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                ' Select Case True runs only the first Case whose expression is True. The three
                ' branches split on whether the customer's closing date is before, equal to or
                ' after the old slip's closing date.
                Select Case True
                    ' Closing date still earlier than the slip's closing date: the slip is not yet
                    ' covered by a closing, so nothing is added.
                    Case strSimeYmt_yyyyMMDD < strUriYmt_yyyyMMDD     '売上日
                    ' Same day: the wording depends on SEIQ_FL (1 means closed) and on whether an
                    ' invoice has been printed (SEK_PRN_FL).
                    Case strSimeYmt_yyyyMMDD = strUriYmt_yyyyMMDD
                        Select Case True
                            Case m_Seqsk.SEIQ_FL = 1    '請求締切済み時
                                If CBool(m_Seqsk.SEK_PRN_FL) = False Then
                                    strConfMes &= strUriYmt_sla & "の請求締切済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理を行って下さい。）" & vbCrLf
                                Else
                                    strConfMes &= strUriYmt_sla & "の請求締切済み、請求書発行済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理及び請求書発行を行って下さい。）" & vbCrLf
                                End If

                            Case Else '未締切時
                                If CBool(m_Seqsk.SEK_PRN_FL) = False Then
                                    strConfMes &= strUriYmt_sla & "の請求締切済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理を行って下さい。）" & vbCrLf
                                Else
                                    strConfMes &= strUriYmt_sla & "の請求締切済み、請求書未発行です。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理を行って下さい。）" & vbCrLf
                                End If
                        End Select

                    ' Closing date later than the slip's: the slip lies inside an already closed
                    ' period. The message asks for re-closing, plus reprinting when SEK_PRN_FL is
                    ' set.
                    Case Else     '売上日＜請求締日
                        If CBool(m_Seqsk.SEK_PRN_FL) = False Then
                            strConfMes &= strUriYmt_sla & "の請求締切済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理を行って下さい。）" & vbCrLf
                        Else
                            strConfMes &= strUriYmt_sla & "の請求締切済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理及び請求書発行を行って下さい。）" & vbCrLf
                        End If
                End Select
            End If
            '☆締切チェック<ここまで>

            If strConfMes <> "" Then
                ' In this method each closing message ends with one line break, so a blank line is
                ' added here to separate it from the transfer warning.
                strConfMes &= vbCrLf
            End If

            '済データの場合、メッセージを追加する
            If m_UriOld.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                strConfMes &= "転記済みのデータを更新しようとしています。" & vbCrLf
                ' With red/black posting enabled the warning says a reversing slip and a new slip
                ' will be issued; otherwise the user is told to correct the accounting data by
                ' hand.
                If FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                    strConfMes &= "（[はい]を選択した場合は修正前赤伝と修正後黒伝を発行します。）" & vbCrLf
                Else
                    strConfMes &= "（[はい]を選択した場合は会計データの修正もして下さい。）" & vbCrLf
                End If
                strConfMes &= vbCrLf
            End If

            ' The update asks for confirmation only when at least one warning was gathered; with
            ' no warnings it starts straight away.
            If strConfMes <> "" Then
                ' Button2 makes No the default, so pressing Enter cancels. Any answer other than
                ' Yes exits, and the Finally block reports an Err with an empty message.
                If MessageBox.Show(strConfMes & "この内容で更新してもよろしいですか？", _
                                   C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If
            End If


            '更新開始
            With Me.m_BgKousin
                ' Initialize clears any earlier task's state before the task type and server
                ' timestamp are set for the worker.
                .Initialize()
                .TaskType = bgKousinType.DataUpdate_IkkatuZei
                ' The maintenance timestamp is taken from the server connection, not the local
                ' clock.
                .MntYmd = gcnnMain.GetSvrTime(False)
            End With

            '終了待ち無し
            Me.m_BgKick_WithWait.Initialize()

            ' If this call throws, bStarted stays False and the exception message reaches
            ' SubAfterKousinBtn through the Catch and Finally blocks.
            Me.bgwKousin.RunWorkerAsync()

            bStarted = True

            '----------------------
            Exit Try
            '----------------------

        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is this method, so the message gains this class
            ' and method name under the exception text.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strErrMes = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            '----------------------
            Exit Try
            '----------------------
        Finally
            ' Runs for every exit before the worker started: failed checks, a No answer and
            ' exceptions alike. After a successful start, m_BgKousin is left to the background
            ' task.
            If bStarted = False Then
                '開始していない

                With Me.m_BgKousin
                    .Initialize()
                    .TaskType = bgKousinType.DataUpdate_IkkatuZei
                    .Result = bgKousinResult.Err
                    .ErrMsg = strErrMes
                    .FocusRow = iErrRow
                    .FocusCol = iErrCol
                    .FocusCtl = objErrCtl
                End With

                ' Reached with the form still disabled; this is the only hand-back path when no
                ' background task runs.
                Call SubAfterKousinBtn()
            End If

        End Try
    End Sub

    '-------------------------------------------------------------------------------
    'F8削除
    '-------------------------------------------------------------------------------
    Private Sub SubDataDelete()
        Dim strErrMes As String = ""
        Dim strConfMes As String = ""
        Dim objErrCtl As Control = Nothing
        Dim iErrRow As Integer = -1
        Dim iErrCol As Integer = -1
        Dim bStarted As Boolean = False

        Try
            Const FUNCTION_NAME As String = "SubDataDelete"

            '速伝納品書発行フラグをクリアする
            m_bLetSokudenNouhin = False

            '背景処理中は操作禁止
            Me.Enabled = False

            'Ｋeep Ｌog
            Call FK01_WriteOpeLog("削除", "売上No: " & txtDenNo.Text & ", " & _
                                  "得意先コード: " & txtTokskCd.Text & ", " & _
                                  "伝票日付: " & txtDenYmd.Text.Trim & ", " & _
                                  "締切形式: " & Me.cboSimeType.SelectedItem.Text & ", " & _
                                  "税処理区分: " & m_Target.TAX_PROC_FL & "(" & cboTaxProcFl.SelectedItem.Text & ")")

            ' Marks the loaded slip for deletion before any check. The flag stays set even when a
            ' later check or a No answer stops the deletion.
            m_UriOld.KousinSiji = CLS_D11_Uri.enmKouSiji.Del

            '削除時のチェック
            If m_UriOld.KESSAN_SETL_YMD.Trim <> "" Then

                strConfMes &= "決算伝票なので通常は削除すべきではありません。再度会社決算処理を行うと不要な伝票は削除されます" & vbCrLf & vbCrLf

            ElseIf m_UriOld.KEIZOKU_FL = 0 AndAlso m_UriOld.DEN_FL = 1 Then
                ' The settlement slip and the issued lending document only add warnings; the
                ' ElseIf means at most one of the two appears, and neither blocks deletion.
                strConfMes &= "貸渡書発行済みですので、通常は削除すべきではありません。" & vbCrLf & vbCrLf
            End If

            '☆請求確定のチェック<ここから>
            If m_UriOld.SIME_TYPE <> FKDef.genmSimeType.Tudo AndAlso m_bGenkaOnlyEdit = False AndAlso Trim(m_Seqsk.SEIQ_KAKUTEI_YMD) <> "" Then
                ' Entered only when the old slip's closing type is not Tudo, original-cost-only
                ' editing is off and a confirmed date exists. A confirmed date on or after the
                ' screen's closing date refuses the deletion.
                Dim strSekYmt_yyyyMMDD As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD)
                Dim strUriYmt_yyyyMMDD As String = txtSimeYmd.Text
                Dim strUriYmt_sla As String = Com06.ToYMDFormat(txtSimeYmd.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                If strSekYmt_yyyyMMDD >= strUriYmt_yyyyMMDD Then
                    strErrMes &= strUriYmt_sla & "の請求確定済みのため、削除できません。"
                    Exit Sub
                End If
            End If
            '☆請求確定のチェック<ここまで>


            '☆締切チェック<ここから>
            If m_UriNew.SIME_TYPE <> FKDef.genmSimeType.Tudo OrElse m_UriOld.SIME_TYPE <> FKDef.genmSimeType.Tudo Then
                ' The closing check runs if either the new or the old record has a closing type
                ' other than Tudo; only when both are Tudo is it skipped.
                If Trim(m_Seqsk.SEIQ_SIM_YMD) <> "" Then
                    Dim strSimeYmt_yyyyMMDD As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_SIM_YMD)
                    ' Compares against the slip's stored closing date from m_UriOld, not the
                    ' screen value, so a date edited on screen does not move the slip out of a
                    ' closed period.
                    Dim strUriYmt_yyyyMMDD As String = Com06.Com06_99toDD(m_UriOld.SIME_YMD)
                    Dim strUriYmt_sla As String = Com06.ToYMDFormat(strUriYmt_yyyyMMDD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                    Select Case True
                        Case strSimeYmt_yyyyMMDD < strUriYmt_yyyyMMDD     '売上日
                        Case strSimeYmt_yyyyMMDD = strUriYmt_yyyyMMDD
                            Select Case True
                                Case m_Seqsk.SEIQ_FL = 1    '請求締切済み時
                                    If CBool(m_Seqsk.SEK_PRN_FL) = False Then
                                        ' Here each message carries its own blank line, so no
                                        ' separator is added after the Select.
                                        strConfMes &= strUriYmt_sla & "の請求締切済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                    Else
                                        strConfMes &= strUriYmt_sla & "の請求締切済み、請求書発行済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理及び請求書発行を行って下さい。）" & vbCrLf & vbCrLf
                                    End If

                                Case Else '未締切時
                                    If CBool(m_Seqsk.SEK_PRN_FL) = False Then
                                        strConfMes &= strUriYmt_sla & "の請求締切済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                    Else
                                        strConfMes &= strUriYmt_sla & "の請求締切済み、請求書未発行です。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                    End If
                            End Select

                        Case Else     '売上日＜請求締日
                            If CBool(m_Seqsk.SEK_PRN_FL) = False Then
                                strConfMes &= strUriYmt_sla & "の請求締切済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理を行って下さい。）" & vbCrLf & vbCrLf
                            Else
                                strConfMes &= strUriYmt_sla & "の請求締切済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理及び請求書発行を行って下さい。）" & vbCrLf & vbCrLf
                            End If
                    End Select
                End If
            End If
            '☆締切チェック<ここまで>

            '済データの場合、メッセージを追加する
            If m_UriOld.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                strConfMes &= "転記済みのデータを削除しようとしています。" & vbCrLf
                If FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                    strConfMes &= "（[はい]を選択した場合は削除前赤伝を発行します。）" & vbCrLf
                Else
                    strConfMes &= "（[はい]を選択した場合は会計データの削除もして下さい。）" & vbCrLf
                End If
                strConfMes &= vbCrLf
            End If

            ' Unlike the update, the delete dialog is always shown, even with no warnings, with No
            ' as the default.
            If MessageBox.Show(strConfMes & "この伝票を削除してもよろしいですか？", _
                               C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If

            '更新開始
            With Me.m_BgKousin
                .Initialize()
                ' DataDelete tells the background task to run the ordinary delete, as distinct
                ' from DataDelete_IkkatuZei.
                .TaskType = bgKousinType.DataDelete
                .MntYmd = gcnnMain.GetSvrTime(False)
            End With

            '終了待ち無し
            Me.m_BgKick_WithWait.Initialize()

            Me.bgwKousin.RunWorkerAsync()
            ' From here on the Finally block leaves m_BgKousin untouched.
            bStarted = True

            '----------------------
            Exit Try
            '----------------------

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strErrMes = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            '----------------------
            Exit Try
            '----------------------
        Finally
            If bStarted = False Then
                '開始していない

                With Me.m_BgKousin
                    ' Same error hand-off as the update path, tagged DataDelete so
                    ' SubAfterKousinBtn can tell which operation failed.
                    .Initialize()
                    .TaskType = bgKousinType.DataDelete
                    .Result = bgKousinResult.Err
                    .ErrMsg = strErrMes
                    .FocusRow = iErrRow
                    .FocusCol = iErrCol
                    .FocusCtl = objErrCtl
                End With

                Call SubAfterKousinBtn()
            End If
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    'F8削除　一括税修正
    '-------------------------------------------------------------------------------
    Private Sub SubDataDelete_IkkatuZei()
        Dim strErrMes As String = ""
        Dim strConfMes As String = ""
        Dim objErrCtl As Control = Nothing
        Dim iErrRow As Integer = -1
        Dim iErrCol As Integer = -1
        Dim bStarted As Boolean = False

        Try
            Const FUNCTION_NAME As String = "SubDataDelete_IkkatuZei"

            '速伝納品書発行フラグをクリアする
            m_bLetSokudenNouhin = False

            'Ｋeep Ｌog
            Call FK01_WriteOpeLog("削除", "売上No: " & txtDenNo.Text & ", " & _
                                  "得意先コード: " & txtTokskCd.Text & ", " & _
                                  "伝票日付: " & txtDenYmd.Text.Trim & ", " & _
                                  "締切形式: " & Me.cboSimeType.SelectedItem.Text & ", " & _
                                  "税処理区分: " & m_Target.TAX_PROC_FL & "(" & cboTaxProcFl.SelectedItem.Text & ")")

            '背景処理中は操作禁止
            Me.Enabled = False

            ' The bulk tax delete also sets the delete flag before checking. It differs from
            ' SubDataDelete in writing the log before disabling the form and in skipping the Tudo
            ' conditions on both checks.
            m_UriOld.KousinSiji = CLS_D11_Uri.enmKouSiji.Del

            '☆請求確定のチェック<ここから>
            If m_bGenkaOnlyEdit = False AndAlso Trim(m_Seqsk.SEIQ_KAKUTEI_YMD) <> "" Then
                Dim strSekYmt_yyyyMMDD As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD)
                Dim strUriYmt_yyyyMMDD As String = txtSimeYmd.Text
                Dim strUriYmt_sla As String = Com06.ToYMDFormat(txtSimeYmd.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                ' Same blocking rule as the update: a confirmed date equal to or later than the
                ' screen closing date stops the deletion with an error.
                If strSekYmt_yyyyMMDD >= strUriYmt_yyyyMMDD Then
                    strErrMes &= strUriYmt_sla & "の請求確定済みのため、削除できません。"
                    Exit Sub
                End If
            End If
            '☆請求確定のチェック<ここまで>


            '☆締切チェック<ここから>
            If Trim(m_Seqsk.SEIQ_SIM_YMD) <> "" Then
                ' Runs whenever the customer has a closing date, whatever the closing type.
                Dim strSimeYmt_yyyyMMDD As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_SIM_YMD)
                Dim strUriYmt_yyyyMMDD As String = Com06.Com06_99toDD(m_UriOld.SIME_YMD)
                Dim strUriYmt_sla As String = Com06.ToYMDFormat(strUriYmt_yyyyMMDD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                Select Case True
                    Case strSimeYmt_yyyyMMDD < strUriYmt_yyyyMMDD     '売上日
                    Case strSimeYmt_yyyyMMDD = strUriYmt_yyyyMMDD
                        Select Case True
                            Case m_Seqsk.SEIQ_FL = 1    '請求締切済み時
                                If CBool(m_Seqsk.SEK_PRN_FL) = False Then
                                    strConfMes &= strUriYmt_sla & "の請求締切済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                Else
                                    strConfMes &= strUriYmt_sla & "の請求締切済み、請求書発行済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理及び請求書発行を行って下さい。）" & vbCrLf & vbCrLf
                                End If

                            Case Else '未締切時
                                If CBool(m_Seqsk.SEK_PRN_FL) = False Then
                                    strConfMes &= strUriYmt_sla & "の請求締切済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                Else
                                    strConfMes &= strUriYmt_sla & "の請求締切済み、請求書未発行です。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                End If
                        End Select

                    Case Else     '売上日＜請求締日
                        If CBool(m_Seqsk.SEK_PRN_FL) = False Then
                            strConfMes &= strUriYmt_sla & "の請求締切済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理を行って下さい。）" & vbCrLf & vbCrLf
                        Else
                            strConfMes &= strUriYmt_sla & "の請求締切済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & strUriYmt_sla & "の請求締切処理及び請求書発行を行って下さい。）" & vbCrLf & vbCrLf
                        End If
                End Select
            End If
            '☆締切チェック<ここまで>

            If m_UriOld.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                strConfMes &= "転記済みのデータを削除しようとしています。" & vbCrLf
                If FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                    strConfMes &= "（[はい]を選択した場合は削除前赤伝を発行します。）" & vbCrLf
                Else
                    strConfMes &= "（[はい]を選択した場合は会計データの削除もして下さい。）" & vbCrLf
                End If
                strConfMes &= vbCrLf
            End If

            ' Always asks, with No as the default; a No answer ends in the Finally block with an
            ' empty error message.
            If MessageBox.Show(strConfMes & "この伝票を削除してもよろしいですか？", _
                               C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If

            '呼び出しもとでF5KEYキャンセルしているためここに追加。------------------------------------
            '更新開始
            With Me.m_BgKousin
                ' The task type is what separates this bulk tax delete from the ordinary delete
                ' when the worker runs.
                .Initialize()
                .TaskType = bgKousinType.DataDelete_IkkatuZei
                .MntYmd = gcnnMain.GetSvrTime(False)
            End With

            '終了待ち無し
            Me.m_BgKick_WithWait.Initialize()

            '------------------------------------

            Me.bgwKousin.RunWorkerAsync()
            ' Setting this after RunWorkerAsync keeps a failed start on the error path.
            bStarted = True

            '----------------------
            Exit Try
            '----------------------

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strErrMes = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            '----------------------
            Exit Try
            '----------------------
        Finally
            If bStarted = False Then
                '開始していない

                With Me.m_BgKousin
                    ' Reports the failure as DataDelete_IkkatuZei with no focus target.
                    .Initialize()
                    .TaskType = bgKousinType.DataDelete_IkkatuZei
                    .Result = bgKousinResult.Err
                    .ErrMsg = strErrMes
                    .FocusRow = iErrRow
                    .FocusCol = iErrCol
                    .FocusCtl = objErrCtl
                End With

                ' Even without the worker, this call is the single place the screen learns the
                ' operation ended.
                Call SubAfterKousinBtn()
            End If
            '（※F5はCloseイベントまで行きませんのでFunctionを抜けてfinally処理に入ります。）
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    'ヘッダー部のデータを構造体にセット
    '　・(GCHP00203)GrapeCityの変更部分　Master->Gotantou
    '-------------------------------------------------------------------------------
    Private Function ReadHdControlsToStruct(ByRef PO_ErrMsg As String) As Integer
        Const FUNCTION_NAME As String = "ReadHdControlsToStruct"

        ' Stays -255 unless the whole copy finishes, so every Exit Try before the end returns
        ' failure.
        Dim iRESULT As Integer = -255

        Try
            PO_ErrMsg = ""

            Dim iRtn As Integer

            With m_UriNew
                .KAISYA_CD = FK01.gstrKaiCd
                ' Derives the settlement date from the slip date. -100 gets a specific message;
                ' any other non-zero code returns -255 with PO_ErrMsg left empty.
                iRtn = FK01.FK01_CalcKessanYmd(txtDenYmd.Text, .SETL_YMD)
                If iRtn <> 0 Then
                    If iRtn = -100 Then
                        PO_ErrMsg = "登録されている販売年度情報の最古の決算期より古い日付を" & vbCrLf & "売上日に入力することはできません。"
                    End If
                    Exit Try
                End If
                ' The return value is not checked, unlike the settlement date calculation above.
                Call FK01.FK01_CalcMonSimYmd(txtDenYmd.Text, .MON_SIMYMD)
                .DEN_YMD = txtDenYmd.Text
                .HAIT_YMD = txtHaitYmd.Text
                ' An empty time box is stored as an empty string, not the control's Text.
                If txtHaitTime.Value.HasValue = True Then
                    .HAIT_TIME = txtHaitTime.Text
                Else
                    .HAIT_TIME = ""
                End If
                .SEQSK_CD = m_Seqsk.CD
                .TOKSK_CD = Me.txtTokskCd.Text
                .TOKSK_NM1 = Me.txtTokskNm1.Text
                .TOKSK_NM2 = Me.txtTokskNm2.Text
                .GENBA_CD = Me.txtGenbaCd.Text
                .GENBA_NM1 = Me.txtGenbaNm1.Text
                .GENBA_NM2 = Me.txtGenbaNm2.Text
                '住所・郵便番号は、現場があれば現場の、なければ得意先のもの
                If m_GenbaRec.GENBA_CD <> "" Then
                    ' A non-empty site code takes the postal code and address from the site
                    ' record; otherwise all three come from the customer record, never a mix.
                    .POST_NO = m_GenbaRec.POST_NO : .ADR1 = m_GenbaRec.ADR1 : .ADR2 = m_GenbaRec.ADR2
                Else
                    .POST_NO = m_Toksk.POST_NO : .ADR1 = m_Toksk.ADR1 : .ADR2 = m_Toksk.ADR2
                End If
                .GOTANTOU = Me.txtGotantou.Text
                .GENKAKE_FL = m_Target.GENKAKE_FL
                ' The closing type comes from the selected combo item's Tag, so every item must
                ' carry an FKDef.genmSimeType tag or the CType throws and the Catch reports it.
                .SIME_TYPE = CType(Me.cboSimeType.SelectedItem.Tag, FKDef.genmSimeType)
                .TAX_PROC_FL = m_Target.TAX_PROC_FL
                .JDATA_NO = m_Target.JDATA_NO
                .JYU_NO = Me.txtJyuNo.Text

                .TOKSK_TNO = Me.txtTokskTno.Text
                .TAN_CD = Me.txtTanCd.Text
                .BUKA_CD = m_Tanto.BUKA_CD
                .JIGYOU_CD = m_Tanto.JIGYOU_CD
                .KENMEI = Me.txtKenmei.Text
                .TELNO = Me.txtTelNo.Text
                ' Stored through Com06_DDto99, the inverse of the Com06_99toDD conversion used by
                ' the closing checks.
                .SIME_YMD = Com06.Com06_DDto99(txtSimeYmd.Text)
                If Me.chkKeijoFl.Checked = True Then
                    .KEIJO_FL = FKDef.genmKeijoFl.Sumi
                Else
                    .KEIJO_FL = FKDef.genmKeijoFl.Mi
                End If

                .TEKI_CD = Me.txtTekiCd.Text
                .TEKI_NM = Me.txtTekiNm.Text
                .MEMO = m_Target.MEMO
                .INPMAN = gstrInpMan

                .M32_TAN_CD = m_Toksk.EIG_TNT_CD.Trim
                .M32_KNG_HSU_FL = m_Toksk.KNG_HSU_FL
                .M32_TAX_HSU_FL = m_Toksk.TAX_HSU_FL
                .TOKSK_RM = m_Toksk.RM.Trim
                .TAN_RM = Me.lblTanRm.Text
                .JIGYOU_RM = Me.lblJigyouRm.Text

                ' Only Add_2 and Edit_2 set the key, transfer and update fields; in any other mode
                ' these fields keep whatever m_UriNew held before.
                Select Case m_Mode
                    Case MyMode.Add_2
                        .DATA_NO = 0
                        ' A non-numeric slip number makes CType throw, which the Catch turns into
                        ' PO_ErrMsg with a -255 result.
                        .DEN_NO = CType(Me.txtDenNo.Text, Integer)
                        .TENSO_FL = FKDef.genmTensoFl.Mi
                        .SEIQ_FL = 0
                        .M32_CNTER = m_Toksk.CNTER
                        .KousinSiji = CLS_D11_Uri.enmKouSiji.Add
                        .IsGenkaOnlyEdit = False

                    Case MyMode.Edit_2
                        .DATA_NO = m_UriOld.DATA_NO
                        .DEN_NO = m_UriOld.DEN_NO
                        ' A slip already transferred is set to Henko only when red/black posting
                        ' is enabled; otherwise its old transfer state is copied unchanged.
                        If gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari AndAlso m_UriOld.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                            .TENSO_FL = FKDef.genmTensoFl.Henko
                        Else
                            .TENSO_FL = m_UriOld.TENSO_FL
                        End If
                        ' The billing flag is reset to 0 on both add and edit.
                        .SEIQ_FL = 0
                        .KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                        .IsGenkaOnlyEdit = Me.m_bGenkaOnlyEdit
                End Select
            End With

            ' Reached only after every field was copied without an early exit.
            iRESULT = 0
            '----------------------
            Exit Try
            '----------------------

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            ' The message gains the class and method name from frame 0, as in the Sub routines.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            '----------------------
            Exit Try
            '----------------------
        End Try

        ' 0 means m_UriNew is filled; -255 means PO_ErrMsg holds the reason, or is empty when the
        ' settlement calculation failed without returning -100.
        Return iRESULT
    End Function

End Class
