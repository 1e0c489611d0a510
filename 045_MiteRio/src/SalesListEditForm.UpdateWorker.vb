' Checks edited sales rows and a list of sales slip headers, then writes slip updates in one
' database transaction on a BackgroundWorker and restores the form afterwards. ValidateSalesLines
' tests each changed grid row, and ValidateUpdateTargets prunes a header list against the customer
' master's billing confirmation and closing dates. bgwKousin_DoWork calls UpdateOneDenpyo for each
' entry of m_UpdUriList, and the AfterBgwKousin handler hands off to SubAfterKousinBtn, which
' switches mode, restores focus and shows messages. m_BgKousin is the shared state between worker
' and UI: Result, ErrMsg, WarikomiMsg, FocusRow/FocusCol and FocusCtl. The file also builds the
' title menu and applies display settings to grid columns.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class SalesListEditForm
	Inherits BaseEditForm

    ''' <summary>
    ''' Returns 0 only when every changed row passes, and -255 otherwise, including when the user
    ''' declines a confirmation or an exception occurs. On failure PO_ErrRow is the grid row index
    ''' and PO_ErrCol the column from SpdInfo_Retu, so the caller can put the editor there.
    ''' PO_FocusCtl is reset to Nothing and not set again here.
    ''' </summary>
    Private Function ValidateSalesLines(ByRef PO_FocusCtl As Control, ByRef PO_ErrRow As Integer, ByRef PO_ErrCol As Integer,
                                ByRef PO_ErrMsg As String) As Integer
        ' The -255 default makes every Exit Function before the final assignment report failure
        ' without setting the return value again.
        ValidateSalesLines = -255

        Try
            PO_FocusCtl = Nothing
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = ""


            For curRow As Integer = 0 To m_UriMei.Count - 1
                With m_UriMei(curRow)
                    ' Rows the user has not changed are not validated at all.
                    If .HenkoAri = False Then
                        Continue For
                    End If

                    ' Header fields (sales date, closing date) are checked only on LINE_NO 1, so
                    ' each slip's header is validated once, on its first line, while the
                    ' guarantee-period check below runs on every changed line.
                    If .UriBd.LINE_NO = 1 Then
                        If .UriHd.DEN_YMD.Trim = "" Then
                            PO_ErrRow = curRow
                            PO_ErrCol = SpdInfo_Retu(FieldId.DEN_YMD)
                            PO_ErrMsg = "売上日を入力して下さい。"
                            Exit Function
                        Else
                            '入力可能年月日（自）より前の日付を入れたとき、エラー
                            If Trim(AppCommon.gunyINP_MIN_YMD) <> "" AndAlso _
                                AppCommon.gunyINP_MIN_YMD > .UriHd.DEN_YMD.Trim Then
                                PO_ErrRow = curRow
                                PO_ErrCol = SpdInfo_Retu(FieldId.DEN_YMD)
                                PO_ErrMsg = "売上日には、入力可能年月日自(" & DateConvert.ToYMDFormat(AppCommon.gunyINP_MIN_YMD, DateConvert.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                                Exit Function
                            End If
                            '入力可能年月日（至）より後の日付を入れたとき、エラー
                            If Trim(AppCommon.gunyINP_MAX_YMD) <> "" AndAlso _
                                .UriHd.DEN_YMD.Trim > AppCommon.gunyINP_MAX_YMD Then
                                PO_ErrRow = curRow
                                PO_ErrCol = SpdInfo_Retu(FieldId.DEN_YMD)
                                PO_ErrMsg = "売上日には、入力可能年月日至(" & DateConvert.ToYMDFormat(AppCommon.gunyINP_MAX_YMD, DateConvert.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                                Exit Function
                            End If
                            '売上日が        本日 より３年以上前  の場合はメッセージ"売上日が本日より３年以上前です。登録を続行しますか［はい］［いいえ］"
                            '                                      ３年より後  の場合はメッセージ"売上日が本日より３年以上先です。登録を続行しますか［はい］［いいえ］"
                            Dim wkstr As String = ""
                            ' The ±3-year test is only a warning: Now is shifted and formatted as
                            ' yyyyMMdd with the invariant culture so the string compare lines up
                            ' with DEN_YMD. A date exactly three years back or ahead gives equal
                            ' strings and passes without a prompt.
                            Dim yr3 As DateTime = Now
                            yr3 = yr3.AddYears(-3)
                            If yr3.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) > .UriHd.DEN_YMD.Trim Then
                                wkstr = "売上日が本日より３年以上前です"
                            Else
                                yr3 = Now
                                yr3 = yr3.AddYears(3)
                                If yr3.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) < .UriHd.DEN_YMD.Trim Then
                                    wkstr = "売上日が本日より３年以上先です"
                                End If
                            End If
                            If wkstr <> "" Then
                                ' No is the default button; any answer other than Yes fails the
                                ' check with row and column set but PO_ErrMsg left empty, so the
                                ' caller gets -255 with no text.
                                If MessageBox.Show(wkstr & vbCrLf & "登録を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                                    PO_ErrRow = curRow
                                    PO_ErrCol = SpdInfo_Retu(FieldId.DEN_YMD)
                                    Exit Function
                                End If
                            End If
                        End If

                        If .UriHd.SIME_YMD.Trim = "" Then
                            PO_ErrRow = curRow
                            PO_ErrCol = SpdInfo_Retu(FieldId.SIME_YMD)
                            PO_ErrMsg = "請求締日を入力して下さい。"
                            Exit Function
                        Else
                            ' A closing date equal to the sales date is accepted; only an earlier
                            ' one is rejected.
                            If .UriHd.DEN_YMD > .UriHd.SIME_YMD Then
                                PO_ErrRow = curRow
                                PO_ErrCol = SpdInfo_Retu(FieldId.SIME_YMD)
                                PO_ErrMsg = "請求締日には売上日以降の日付を入力して下さい。"
                                Exit Function
                            End If
                            '締日として存在する日付のみを受け付ける
                            Dim DateArg As New AppCommon.gtypSimeYmdChkArgs
                            ' The check arguments come from the customer record: slot 1 holds the
                            ' first closing day padded to two digits (7 becomes "07"), slots 2 and
                            ' 3 are "00", and KET_MD takes CHUKET_MD and HONKET_MD.
                            DateArg.Initialize()
                            DateArg.SIME_YMD(1) = CStr(.TokskRec.SIME_YMD1).PadLeft(2, "0"c)
                            DateArg.SIME_YMD(2) = "00"
                            DateArg.SIME_YMD(3) = "00"
                            DateArg.KET_MD(0) = .TokskRec.CHUKET_MD
                            DateArg.KET_MD(1) = .TokskRec.HONKET_MD
                            ' AndAlso means FK01_CheckSimeYmd runs only for SIME_TYPE 0; its
                            ' message is written straight into PO_ErrMsg.
                            If .UriHd.SIME_TYPE = 0 AndAlso
                                AppCommon.FK01_CheckSimeYmd(.UriHd.SIME_YMD, .UriHd.SIME_TYPE, DateArg, "", "", PO_ErrMsg) <> 0 Then
                                PO_ErrRow = curRow
                                PO_ErrCol = SpdInfo_Retu(FieldId.SIME_YMD)
                                Exit Function
                            End If
                        End If

                    End If

                    ' Applies only to fixed-amount guarantee lines with HIN_SYU_BNR of 101 or more
                    ' and both period ends filled; a To equal to From is accepted.
                    If .UriBd.Hin_HOSYO_TYPE_FL = SalesDefinitions.genmHosyoTypeFl.TeiGaku AndAlso
                        .UriBd.HIN_SYU_BNR >= 101 AndAlso
                        .UriBd.HosyoLine.KIKAN_FROM.Trim <> "" AndAlso
                        .UriBd.HosyoLine.KIKAN_TO.Trim <> "" AndAlso
                        .UriBd.HosyoLine.KIKAN_TO < .UriBd.HosyoLine.KIKAN_FROM Then
                        PO_ErrRow = curRow
                        PO_ErrCol = SpdInfo_Retu(FieldId.HOSYO_KIKAN_TO)
                        PO_ErrMsg = "補償料請求期間Toには補償料請求期間From以降の日付を入力して下さい"
                        Exit Function
                    End If
                End With
            Next

            ValidateSalesLines = 0
        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is this method, so the message ends with this
            ' class and method name; the return value stays -255.
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Removes entries from PI_UriList in place, so the caller's list shrinks: slips whose customer
    ''' cannot be read and slips closed on or before the customer's billing confirmation date. Slips
    ''' closed on or before the customer's last closing date stay but are listed in one Yes/No
    ''' warning. Returns 0 to proceed, even if the list ends up empty, and -255 if the user declines
    ''' or an exception occurs.
    ''' </summary>
    Private Function ValidateUpdateTargets(ByRef PI_UriList As List(Of CLS_D11_Uri.gtypUriHd), ByRef PO_ErrMsg As String) As Integer
        ValidateUpdateTargets = -255

        Try

            PO_ErrMsg = ""
            Dim i As Integer = 0
            Dim strWk As String
            Dim warnKey As New List(Of String)
            Dim kakuteiKey As New List(Of String)
            ' A manual index is used because RemoveAt shifts later items down; the removal
            ' branches Continue Do without incrementing i. Example: with 3 slips and slip 1
            ' removed, Count becomes 2, i stays 1 and the former slip 2 is checked next.
            Do While i < PI_UriList.Count
                strWk = "売上伝票No「" & PI_UriList(i).DEN_NO & "」（得意先：" & PI_UriList(i).TOKSK_CD & " " & PI_UriList(i).TOKSK_RM & "）"
                ' A zero return leaves the customer in m_clsToksk.OyaData, which the date checks
                ' below read; any nonzero return drops just this slip after a message, and code 15
                ' is reported as a missing customer.
                Dim iRtn As Integer = m_clsToksk.GetOneToksk(PI_UriList(i).TOKSK_CD, PO_ErrMsg, MasterDefinitions.defFindSiyoKbn.All)
                If iRtn <> 0 Then
                    If iRtn = 15 Then
                        PO_ErrMsg = "得意先が得意先マスタに見つかりません"
                    End If
                    MessageBox.Show(strWk & " " & PO_ErrMsg & vbCrLf & "エラーが発生したためこの伝票は更新されません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    PI_UriList.RemoveAt(i)
                    ' Cleared so a per-slip error does not remain in PO_ErrMsg when the method
                    ' returns 0.
                    PO_ErrMsg = ""
                    Continue Do
                Else
                    'チェック 得意先マスタに "請求確定日" が設定されているなら、それ以降・
                    '              売上伝票の "請求締日" は、更新しない
                    If Trim(m_clsToksk.OyaData.SEIQ_KAKUTEI_YMD) <> "" Then
                        '得意先マスタ 請求確定日
                        Dim SeiqKakuteiYmd As String = DateConvert.Com06_99toDD(m_clsToksk.OyaData.SEIQ_KAKUTEI_YMD)
                        '売上伝票  請求締日
                        Dim SimeYmd As String = DateConvert.Com06_99toDD(PI_UriList(i).SIME_YMD)
                        Dim DspSimeYmd As String = DateConvert.ToYMDFormat(SimeYmd, DateConvert.FORMAT_DATE_TYPE.SLASH_YMD)
                        ' Both dates go through Com06_99toDD before the string comparison, so they
                        ' are normalised the same way; a closing date equal to the confirmation
                        ' date is also refused.
                        If SeiqKakuteiYmd >= SimeYmd Then
                            ' DspMsg serves as a de-duplication key, so the message box appears
                            ' once per customer and confirmation date even though every matching
                            ' slip is removed.
                            Dim DspMsg As String = PI_UriList(i).TOKSK_CD & " : " & PI_UriList(i).TOKSK_RM.PadRight(12, "　"c) & "請求確定日 ： " & SeiqKakuteiYmd
                            If Not kakuteiKey.Contains(DspMsg) Then
                                kakuteiKey.Add(DspMsg)
                                PO_ErrMsg = PI_UriList(i).TOKSK_CD & " : " & PI_UriList(i).TOKSK_RM & "　は　" & DateConvert.Com06_DayFmt(SeiqKakuteiYmd) & "　の請求確定済みです。 " & vbCrLf & "請求締日が請求確定日以前の伝票は更新されません"
                                MessageBox.Show(PO_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                            PI_UriList.RemoveAt(i)
                            PO_ErrMsg = ""
                            Continue Do
                        End If
                    End If

                    If Trim(m_clsToksk.OyaData.SEIQ_SIM_YMD) <> "" Then
                        '得意先マスタ 請求締日
                        Dim SeiqSimeYmd As String = DateConvert.Com06_99toDD(m_clsToksk.OyaData.SEIQ_SIM_YMD)
                        '売上伝票  請求締日
                        Dim SimeYmd As String = DateConvert.Com06_99toDD(PI_UriList(i).SIME_YMD)
                        Dim DspSimeYmd As String = DateConvert.ToYMDFormat(SimeYmd, DateConvert.FORMAT_DATE_TYPE.SLASH_YMD)

                        ' These slips are kept for update; only the warning line is collected,
                        ' once per customer and closing date.
                        If SeiqSimeYmd >= SimeYmd Then
                            Dim DspMsg As String = PI_UriList(i).TOKSK_CD & " : " & PI_UriList(i).TOKSK_RM.PadRight(12, "　"c) & "請求締日 ： " & DspSimeYmd
                            If Not warnKey.Contains(DspMsg) Then
                                warnKey.Add(DspMsg)
                            End If
                        End If
                    End If

                End If
                i = i + 1
            Loop
            ' One combined prompt lists every warned customer; No is the default, and declining
            ' returns -255 with an empty message while the removals already made stay in the list.
            If warnKey.Count <> 0 Then
                Dim DspMsg As String = ""
                For j As Integer = 0 To warnKey.Count - 1
                    DspMsg = DspMsg & warnKey(j) & vbCrLf
                Next
                If MessageBox.Show("請求締切済みデータの更新があります。更新処理の後に再度請求締切処理を実行してください" & vbCrLf &
                    vbCrLf & DspMsg, C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                    Exit Function
                End If
            End If

            ValidateUpdateTargets = 0
        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Runs on the worker thread and touches no controls; results travel back only through
    ''' m_BgKousin. Conflict codes -100 and -150 skip that slip and processing continues, any other
    ''' nonzero code aborts the whole batch, and every slip is committed or rolled back together.
    ''' </summary>
    Private Sub bgwKousin_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKousin.DoWork

        ' Marks an open transaction so the Finally block knows whether to roll back.
        Dim bTran As Boolean = False
        Dim iRtn As Integer
        Dim strMsg As String = ""
        Try
            strMsg = ""
            If AppCommon.gcnnMain.BeginTrans() <> 0 Then
                strMsg = "トランザクションの開始に失敗しました。"
                Exit Sub
            End If
            bTran = True

            For curRow As Integer = 0 To m_UpdUriList.Count - 1
                iRtn = m_clsUri.UpdateOneDenpyo(m_UpdUriList(curRow), m_BgKousin.MntYmd, False, m_BgKousin.ErrMsg, False, False, True, True)
                Select Case iRtn
                    Case -150, -100
                        'ロックビジー・バージョン不一致に対応 
                        If iRtn = -100 Then
                            m_BgKousin.WarikomiMsg &= "売上伝票No＝" & m_UpdUriList(curRow).DEN_NO & "：他処理からの更新あり" & vbCrLf
                        Else
                            m_BgKousin.WarikomiMsg &= "売上伝票No＝" & m_UpdUriList(curRow).DEN_NO & "：他処理から削除済み" & vbCrLf
                        End If
                        ' The conflict message is dropped so a skipped slip does not appear as an
                        ' error; it is reported through WarikomiMsg instead.
                        m_BgKousin.ErrMsg = ""
                    Case Is <> 0
                        ' GoTo leaves the Try, so Finally runs first and rolls back; strMsg is
                        ' still empty there, so ERR_EXIT sets Result to Err while ErrMsg keeps
                        ' UpdateOneDenpyo's text.
                        GoTo ERR_EXIT
                    Case Else
                        m_BgKousin.Result = bgKousinResult.Ok
                End Select
            Next

            ' The final result is chosen after the loop: Warikomi if any slip conflicted,
            ' otherwise Ok, so an empty m_UpdUriList commits nothing and reports Ok.
            If m_BgKousin.WarikomiMsg <> "" Then
                m_BgKousin.Result = bgKousinResult.Warikomi
            Else
                m_BgKousin.Result = bgKousinResult.Ok
            End If


            ' On a failed commit bTran is still True, so Finally rolls back and sets Result to Err
            ' with this message.
            If AppCommon.gcnnMain.Commit() <> 0 Then
                strMsg = "コミットに失敗しました。"
                Exit Sub
            End If
            bTran = False
            ' Exiting here skips ERR_EXIT; that label is reached only through the GoTo in the
            ' loop.
            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Sub
        Finally
            ' bTran is still True whenever Commit was not reached or failed, so the whole batch
            ' rolls back. After a successful Commit nothing is undone.
            If bTran Then
                AppCommon.gcnnMain.RollBack()
                bTran = False
            End If
            If strMsg <> "" Then
                ' Appended after a line break so any message already placed in ErrMsg by
                ' UpdateOneDenpyo is kept.
                m_BgKousin.ErrMsg &= vbCrLf & strMsg
                m_BgKousin.Result = bgKousinResult.Err
            End If

        End Try
ERR_EXIT:
        m_BgKousin.Result = bgKousinResult.Err
        Exit Sub
    End Sub

    Private Sub bgwKousin_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKousin.ProgressChanged
    End Sub

    Private Sub bgwKousin_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKousin.RunWorkerCompleted
        ' The post-update work runs in the AfterBgwKousin handler below rather than here.
        RaiseEvent_AfterBgwKousin()
    End Sub


    ''' <summary>
    ''' Ensures a failed result carries some message, then Finally calls SubAfterKousinBtn on every
    ''' path, because bSousa_Ok stays False throughout.
    ''' </summary>
    Private Sub SalesListEditForm_AfterBgwKousin(ByRef sender As System.Object) Handles Me.AfterBgwKousin
        Dim strKeepErr As String = ""
        Dim bSousa_Ok As Boolean = False
        Try
            ' A Result other than 0, Cancel or Warikomi with an empty ErrMsg gets a generic text,
            ' so the message box in SubAfterKousinBtn has something to show.
            If m_BgKousin.Result <> 0 AndAlso
                m_BgKousin.Result <> bgKousinResult.Cancel AndAlso
                m_BgKousin.Result <> bgKousinResult.Warikomi AndAlso
                m_BgKousin.ErrMsg = "" Then
                m_BgKousin.ErrMsg = "バックグラウンド処理でエラーが発生しました。"
            End If

            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace(0)
            strKeepErr = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Sub
        Finally
            If strKeepErr <> "" Then m_BgKousin.ErrMsg &= vbCrLf & strKeepErr
            If bSousa_Ok = False Then
                'バックグラウンド処理後の処理が実行されていないならばここで
                Call SubAfterKousinBtn()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Ok and Warikomi both return to Joken mode with txtTokskCd as the focus target; Warikomi
    ''' first lists the skipped slips. Other results leave the mode unchanged. Finally re-shows and
    ''' enables the form, restores focus, then shows ErrMsg and any error raised here.
    ''' </summary>
    Private Sub SubAfterKousinBtn()
        Dim StrKeepErr As String = ""

        Try

            Select Case m_BgKousin.Result
                Case bgKousinResult.Ok
                    SubChangeMode(MyMode.Joken)
                    m_BgKousin.FocusCtl = txtTokskCd
                Case bgKousinResult.Warikomi
                    MessageBox.Show("表示から更新までの間に他の処理で更新または削除されたため、下記の売上伝票は更新できませんでした。" &
                    "再度表示して確認してください。" & vbCrLf &
                    "下記以外の売上伝票は更新に成功しています" & vbCrLf & vbCrLf &
                    m_BgKousin.WarikomiMsg, "更新失敗", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    SubChangeMode(MyMode.Joken)
                    m_BgKousin.FocusCtl = txtTokskCd

            End Select
            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace(0)
            StrKeepErr = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
            Exit Sub
        Finally

            FK01_FncToTopGamen(Handle, "")  '一応念の為

            Me.Show()
            Me.Enabled = True
            ' Focus errors are swallowed here so the error messages below are still shown.
            Try
                ' A saved grid position takes precedence: the grid gets focus and the editor
                ' reopens at FocusRow/FocusCol; otherwise FocusCtl is focused only if it is
                ' enabled.
                If m_BgKousin.FocusRow <> -1 Then
                    HideEditor(False)   'フォーカスは後処理
                    Spread.Focus()
                    ShowEditor(m_BgKousin.FocusRow, m_BgKousin.FocusCol, True)
                Else
                    If Not m_BgKousin.FocusCtl Is Nothing AndAlso
                        m_BgKousin.FocusCtl.Enabled = True Then
                        m_BgKousin.FocusCtl.Focus()
                    End If
                End If
                ' Cleared so a later update run does not focus a stale control.
                m_BgKousin.FocusCtl = Nothing
            Catch ex As Exception
            End Try

            If m_BgKousin.ErrMsg <> "" Then
                MessageBox.Show(m_BgKousin.ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If StrKeepErr <> "" Then MessageBox.Show(StrKeepErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try
    End Sub
#Region "メニュー・サブメニューの実装"
    ''' <summary>
    ''' メニュー・サブメニューの実装
    ''' </summary>
    Private Sub SetMyTitleMenu()
        ' Sets up the base menu first, appends その他 with four items, then attaches
        ' TitleMenuItem_Click to each top-level menu item and to each item directly in its
        ' drop-down; deeper levels get no handler from this loop.
        Dim StrKeepErr As String = ""

        Try
            '基底クラスのメニューを設定する 'そうしないとこれより親が消えちゃう。
            FK01_SetTitleMenu(titleMenu)

            'その他メニュー アイテムの生成
            Dim mnuOthers As New ToolStripMenuItem
            mnuOthers.Text = "その他(&O)"
            titleMenu.Items.Add(mnuOthers)

            Dim mnuSettei As New ToolStripMenuItem
            mnuSettei.Text = "伝票設定(&D)"
            mnuOthers.DropDownItems.Add(mnuSettei)

            Dim mnuBigFont As New ToolStripMenuItem
            mnuBigFont.Text = "フォントサイズ大(&B)"
            mnuOthers.DropDownItems.Add(mnuBigFont)

            Dim mnuSmallFont As New ToolStripMenuItem
            mnuSmallFont.Text = "フォントサイズ小(&S)"
            mnuOthers.DropDownItems.Add(mnuSmallFont)

            Dim mnuClearW As New ToolStripMenuItem
            mnuClearW.Text = "明細列幅クリア(&W)"
            mnuOthers.DropDownItems.Add(mnuClearW)

            'クリックイベントの設定 
            For i As Integer = 0 To titleMenu.Items.Count - 1
                ' Top-level items that are not ToolStripMenuItem are skipped; the inner loop needs
                ' no such test because Click exists on every ToolStripItem.
                If TypeOf (titleMenu.Items(i)) Is ToolStripMenuItem Then
                    ' Top-level items get the handler as well; clicking その他 itself reaches
                    ' TitleMenuItem_Click with no Tag and a Text matching no Case, so nothing
                    ' happens.
                    AddHandler CType(titleMenu.Items(i), ToolStripMenuItem).Click, AddressOf TitleMenuItem_Click
                    Dim tmpMenu As ToolStripMenuItem = CType(titleMenu.Items(i), ToolStripMenuItem)
                    'ドロップダウンメニューのクリックイベント も同じ関数に設定
                    For j As Integer = 0 To tmpMenu.DropDownItems.Count - 1
                        AddHandler tmpMenu.DropDownItems(j).Click, AddressOf TitleMenuItem_Click
                    Next
                End If
            Next


        Catch ex As Exception
            Dim st As New StackTrace(0)
            StrKeepErr = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If StrKeepErr <> "" Then MessageBox.Show(StrKeepErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' メニュークリック
    ''' </summary>
    Private Sub TitleMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim StrKeepErr As String = ""

        Try
            ' A Tag is treated as a program identifier string for FK01_OpenPg; untagged items are
            ' dispatched by Text, so each Case string must match the text set in SetMyTitleMenu
            ' exactly, including the &-accelerator.
            Dim mnuClicked As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            If Not mnuClicked.Tag Is Nothing Then
                Me.Cursor = Cursors.WaitCursor
                FK01_OpenPg(CType(mnuClicked.Tag, String))
                ' Blocks the UI thread for one second with the wait cursor showing before it is
                ' reset.
                System.Threading.Thread.Sleep(1000)    '暫定対応
                Me.Cursor = Cursors.Default
            Else
                'その他
                Select Case mnuClicked.Text
                    Case "伝票設定(&D)"
                        ' The editor is closed and the active cell moved to the current row's
                        ' first field column before the dialog opens.
                        Call HideEditor(True)
                        Spread.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld(0).Retu)
                        Using frm As New DisplaySettingsForm
                            ' Settings apply only on OK; ChangeFromSettei_Hyoji is called with its
                            ' default, so the visibility choices are also saved.
                            If frm.ShowDialog() = DialogResult.OK Then
                                '親画面の項目反映
                                Call ChangeFromSettei_Hyoji()
                                Call ChangeFromSettei_Skip(True)
                            End If
                        End Using
                    Case "フォントサイズ大(&B)"
                        ' Steps the current form font size by one point either way; no bound is
                        ' enforced here.
                        Call ChangeFromSettei_FontSize(Font.Size + 1)
                    Case "フォントサイズ小(&S)"
                        Call ChangeFromSettei_FontSize(Font.Size - 1)
                    Case "明細列幅クリア(&W)"
                        SetspdWidthClear()
                End Select
            End If

        Catch ex As Exception
            Dim st As New StackTrace(0)
            StrKeepErr = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If StrKeepErr <> "" Then MessageBox.Show(StrKeepErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' Maps setting indexes 0 to 5 to fixed grid columns and, when PI_isNeed_Save is True, stores
    ''' each value as "1" or "0" under key Hyoji_ItemName(i) in section "D18". Indexes above 5
    ''' change no column but are still saved. Hyoji_ItemValue is read by the same index, so it must
    ''' be at least as long as Hyoji_ItemName.
    ''' </summary>
    Private Sub ChangeFromSettei_Hyoji(Optional ByVal PI_isNeed_Save As Boolean = True)
        Dim StrKeepErr As String = ""

        Try

            With g_Settei
                For i As Integer = 0 To .Hyoji_ItemName.Count - 1
                    Dim WkHyoji As Boolean = .Hyoji_ItemValue(i)
                    Select Case i
                        Case 0
                            spd1_Main.Columns(m_SpdInfo.Fld(FieldId.GENBA_CD).Retu).Visible = WkHyoji
                        Case 1
                            spd1_Main.Columns(m_SpdInfo.Fld(FieldId.GENBA_NM1).Retu).Visible = WkHyoji
                        Case 2
                            spd1_Main.Columns(m_SpdInfo.Fld(FieldId.GENBA_NM2).Retu).Visible = WkHyoji
                        Case 3
                            spd1_Main.Columns(m_SpdInfo.Fld(FieldId.HIN_CD).Retu).Visible = WkHyoji
                        Case 4
                            spd1_Main.Columns(m_SpdInfo.Fld(FieldId.KIKAKU).Retu).Visible = WkHyoji
                        Case 5
                            spd1_Main.Columns(m_SpdInfo.Fld(FieldId.SIME_YMD).Retu).Visible = WkHyoji
                    End Select

                    If PI_isNeed_Save Then
                        Dim wkKEY As String = .Hyoji_ItemName(i)
                        ' When gunyHYOJI_SETTEI_TANTO is Ari, the setting is stored under the
                        ' operator code gstrInpMan, giving each operator their own; otherwise it
                        ' is stored under "9999", shared by everyone.
                        Select Case gunyHYOJI_SETTEI_TANTO
                            Case SalesDefinitions.genmKyokaKbn.Ari
                                FK01_WriteUnyoInfo("D18", gstrInpMan, wkKEY, If(WkHyoji, "1", "0"), "", True, True, "", "", "", "")
                            Case Else
                                FK01_WriteUnyoInfo("D18", "9999", wkKEY, If(WkHyoji, "1", "0"), "", True, True, "", "", "", "")
                        End Select
                    End If
                Next

            End With


        Catch ex As Exception
            Dim st As New StackTrace(0)
            StrKeepErr = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If StrKeepErr <> "" Then MessageBox.Show(StrKeepErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub


#End Region

End Class
