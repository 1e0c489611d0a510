' Runs the search side of the sales slip list edit form. SubModeJokenInp clears the condition
' inputs and switches to condition mode. SubModeResult validates them with ErrCheck_Joken, fills
' m_clsUri.m_Joken, fetches slip headers into m_uriDenList, flattens them into one m_UriMei entry
' per detail line, writes that list to the spread through SetSpdFromList and switches to result
' mode. SubModeInit goes back from result mode to condition mode. Errors are not rethrown: they
' come back as a message, with 0 or -255 from the functions, or are shown in a message box by the
' two Subs.
Partial Public Class SalesListEditForm
    Inherits BaseEditForm

#Region "コントロール"
#End Region

#Region "変数"

    '現在データ

    '現在の表示モード

    '売上ビジネスクラス

    '表示明細

    '検索で取得した全履歴

#End Region

#Region "検索～データサーチ"
    ''' <summary>
    ''' 検索条件入力モードの初期化
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0(正常)、-255(エラー)</returns>
    ''' <remarks>検索条件をクリアし、条件入力モードへ移行する</remarks>
    Private Function SubModeJokenInp(ByRef PO_ErrMsg As String) As Integer
        Const _C_MYSUB_NAME As String = "SubModeJokenInp"

        ' Starts as the error code, so an exception at any step leaves -255; it becomes 0 only
        ' after every reset and the mode switch succeed.
        Dim RtnVal As Integer = -255

        Try
            ' Cleared first so that a caller sees an empty message on success.
            PO_ErrMsg = ""

            '得意先
            txtTokskCd.Text = ""
            lblTokskRm.Text = ""

            '事業所
            If AppCommon.gstrInpJigyou.Trim <> "" Then
                ' A preset input branch is selected in the combo through the FK04 helper; without
                ' one, the first combo entry is selected.
                FK04.FK04_GetComboSelectIndex(CObj(BranchCombo), AppCommon.gstrInpJigyou, True, -1, 0)
            Else
                BranchCombo.SelectedIndex = 0
            End If

            '現場
            txtGenbaCd.Text = ""
            lblGenbaNm.Text = ""
            txtGenbaNm.Text = ""

            '請求締日
            With txtSimeYmd
                .Text = ""
                ' Resetting Modified as well as Text makes the blank value count as not edited by
                ' the user.
                .Modified = False
            End With

            '変更日付
            With txtHenkYmd
                .Text = ""
                .Modified = False
            End With

            '伝票No
            With txtDenNo
                .Text = ""
                .Modified = False
            End With

            '受注No
            With OrderNo
                .Text = ""
                .Modified = False
            End With

            '売上日
            With txtDenYmdFr
                .Text = ""
                .Modified = False
            End With
            With txtDenYmdTo
                .Text = ""
                .Modified = False
            End With

            '変更日
            With UpdateDate
                .Text = ""
                .Modified = False
            End With

            ' The mode switch comes after the clearing, so condition mode opens on blank inputs.
            SubChangeMode(MyMode.Joken)

            RtnVal = 0

        Catch ex As Exception
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            ' Frame 0 of a new StackTrace is the method running this line, so the message ends
            ' with this class and method name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

        End Try

        Return RtnVal
    End Function

    ''' <summary>
    ''' 検索～データサーチ
    ''' </summary>
    ''' <remarks>F6押下時の処理</remarks>
    Private Sub SubModeResult()
        Const _C_MYSUB_NAME As String = "SubModeResult"

        Dim intDBRes As Integer
        Dim strErrMsg As String = ""
        Dim focusCtl As Control = Nothing

        Try
            ' The form is disabled so nothing can be entered while the search runs; every exit
            ' path passes through Finally, which enables it again.
            Me.Enabled = False

            '前回の検索結果を破棄
            spd1_Main.RowCount = 0
            ' The current cell is reset to -1 and any open in-cell editor is dropped, so a failed
            ' search leaves no stale rows or editor from the previous result.
            m_curRow = -1
            m_curCol = -1
            If Not (m_curEditor Is Nothing) Then
                m_curEditor.Hide()
                m_curEditor = Nothing
            End If

            '①エラーチェック
            If ErrCheck_Joken(focusCtl, strErrMsg) <> 0 Then
                ''エラー有
                Exit Try
            End If

            'ログ出力
            FK01_WriteOpeLog("検索", _
                             "得意先コード: " & txtTokskCd.Text.Trim & ", " & _
                             "現場コード: " & txtGenbaCd.Text.Trim & ", " & _
                             "請求締日: " & txtSimeYmd.Text.Trim)

            Dim strUnyouInfo As String = ""
            FK01_GetUnyoInfoComm(strUnyouInfo)

            '②伝票ヘッダテーブル（表示検索条件クラスセット
            With m_clsUri.m_Joken
                ' Resets the shared condition object so values from an earlier search do not carry
                ' over into fields set below.
                .Initialize()

                '入力された得意先が検索条件
                .TokskCd_Fr = txtTokskCd.Text
                ' The same text is used as From and To, so a typed code becomes a single-value
                ' range.
                .TokskCd_To = txtTokskCd.Text

                '事業所
                .JigyouCd = CStr(BranchCombo.SelectedItem.Tag).Trim

                '入力された現場が検索条件
                .GenbaCd_Fr = txtGenbaCd.Text
                .GenbaCd_To = txtGenbaCd.Text
                .GenbaNm_Like = txtGenbaNm.Text.Trim

                '入力された売上伝票日付が検索条件
                .DenYmd_Fr = AppCommon.gunyINP_MIN_YMD.Trim
                ' The range starts at the operational limits. From takes the input only when it
                ' compares later than the minimum, and To takes it only when it compares earlier
                ' than the maximum. The comparison is ordinal on strings, so it orders correctly
                ' only for digit strings of equal length.
                .DenYmd_To = AppCommon.gunyINP_MAX_YMD.Trim
                If .DenYmd_Fr < txtDenYmdFr.Text.Trim Then .DenYmd_Fr = txtDenYmdFr.Text.Trim
                If txtDenYmdTo.Text.Trim < .DenYmd_To Then .DenYmd_To = txtDenYmdTo.Text.Trim

                '入力された請求締め日が検索条件
                .SimeYmd_Fr = txtSimeYmd.Text.Trim
                .SimeYmd_To = txtSimeYmd.Text.Trim

                '入力された変更日付が検索条件
                .HenkYmd = txtHenkYmd.Text.Trim

                '入力された伝票No、受注No
                .DenNo_Fr = txtDenNo.Text.Trim
                .DenNo_To = txtDenNo.Text.Trim
                .JyuNo_Fr = OrderNo.Text.Trim
                .JyuNo_To = OrderNo.Text.Trim

                '入力された変更日付が検索条件
                .Chg_Ymd_Fr = UpdateDate.Text.Trim
                .Chg_Ymd_To = UpdateDate.Text.Trim

                '決算が確定の伝票を除外
                .Kessan_Jogai = True
                '請求確定を除外して検索
                .SeiqKakuteiZumi_Jogai = True

                .SimeType = 0
            End With

            '売上伝票データ取得
            m_uriDenList = New List(Of CLS_D11_Uri.gtypUriHd)
            ' The condition object must be filled before this call. A result of 0 means the list
            ' was filled.
            intDBRes = m_clsUri.GetDenpyoLst(m_uriDenList, strErrMsg, False)
            If intDBRes <> 0 Then
                ' Only code 15 gets the no-match message and focus on the customer code; any other
                ' nonzero code keeps the message set by GetDenpyoLst.
                If intDBRes = 15 Then
                    strErrMsg = "この条件に該当する売上伝票はありません。"
                    focusCtl = txtTokskCd
                End If
                Exit Try
            End If

            '明細をクリア
            m_UriMei.Clear()
            '取得できた伝票数でスーパーループ
            For intHedCnt As Integer = 0 To m_uriDenList.Count - 1
                '事業所が入力されていれば、一致するものだけを対象とする
                If (AppCommon.gstrInpYaku = SalesDefinitions.genmYaku.OtherJigyoOK) OrElse (AppCommon.gstrInpJigyou.Trim = "") OrElse (m_uriDenList(intHedCnt).JIGYOU_CD.Trim = "") OrElse (AppCommon.gstrInpJigyou.Trim = m_uriDenList(intHedCnt).JIGYOU_CD.Trim) Then
                    '仮伝票（無名取引時生成する伝票番号999999999は表示から除外）
                    If m_uriDenList(intHedCnt).DEN_NO <> 999999999 Then
                        ' Skips continuing slips (KEIZOKU_FL = 1) whose first detail line is a
                        ' rental bulk type and whose total is 0. Bd(0) is read only after the flag
                        ' test passes, so a flagged slip with no detail lines raises an exception,
                        ' which the Catch turns into a message.
                        If Not ((m_uriDenList(intHedCnt).KEIZOKU_FL = 1) AndAlso (m_uriDenList(intHedCnt).Bd(0).HIN_SYU_BNR = SalesDefinitions.genmHinSyuBnr.Rent_Ikkatu Or m_uriDenList(intHedCnt).Bd(0).HIN_SYU_BNR = SalesDefinitions.genmHinSyuBnr.Rent_HigimeIkkatu) AndAlso (m_uriDenList(intHedCnt).TOTAL_KIN = 0)) Then
                            '取得できた明細数でスーパーループ
                            For intMeiCnt As Integer = 0 To m_uriDenList(intHedCnt).Bd.Count - 1
                                '消費税行は消す
                                If m_uriDenList(intHedCnt).Bd(intMeiCnt).LINE_NO < AppCommon.gunyTAX_LAST_LINE_NO Then
                                    '該当ヘッダ情報を格納
                                    Dim stmUri As gtypUriMei = Nothing
                                    ' A fresh entry is initialized for each detail line, so no
                                    ' fields leak from the previous line.
                                    stmUri.Initialize()

                                    '画面出力ロジックを動かすために必要なデータをセット
                                    stmUri.UriHd = m_uriDenList(intHedCnt)
                                    ' The header is copied into every entry, so each spread row
                                    ' can show header columns next to its own detail line.
                                    stmUri.UriBd = m_uriDenList(intHedCnt).Bd(intMeiCnt)

                                    'カラム出力用得意先データは表示用リストの最後を取得
                                    '明細に得意先名称がなくてはいけない為（通常の請求事業所変更明細は得意先コード等は表示しないため）
                                    If (m_UriMei.Count > 0) AndAlso (m_UriMei(m_UriMei.Count - 1).TokskRec.TOKSK_CD = stmUri.UriHd.TOKSK_CD) Then
                                        'クラスの中身が壊れるのでポインタ渡しではなく複写すること
                                        stmUri.TokskRec = m_UriMei(m_UriMei.Count - 1).TokskRec
                                    Else
                                        ' The master lookup runs only when the customer differs
                                        ' from the last added entry. Consecutive lines of one
                                        ' customer reuse that record, while a customer that comes
                                        ' back after another one is looked up again.
                                        CustomerMaster.FK02_Search_Toksk(stmUri.UriHd.TOKSK_CD, False, CustomerMaster.FK02Siyokbn.SiyoAll, "")
                                        ' The lookup result is read from a shared CustomerMaster
                                        ' field, so it must be taken before any other FK02 call
                                        ' replaces it.
                                        stmUri.TokskRec = CustomerMaster.gusrFK02_Toksk
                                    End If

                                    '旧版02/03以前で出荷停止明細が作成された場合、データがない為ここで再計算
                                    If (stmUri.UriBd.JDATA_NO <> 0) AndAlso (stmUri.UriBd.HIN_SYU_BNR = SalesDefinitions.genmHinSyuBnr.Rent_TukigimeKirikae) Then
                                        ' For lines with a nonzero JDATA_NO and the monthly switch
                                        ' type, both derived dates are recomputed from the stop
                                        ' date, start date and switch day count, replacing
                                        ' whatever the slip held.
                                        stmUri.UriBd.KirikaeYmd_addOffYmd = FK23Uri.Calc_KirikaeYmd_addOffYmd(stmUri.UriBd.Syukka_OFF_YMD, stmUri.UriBd.JyuStartYmd, stmUri.UriBd.JyuKirikaeNissu)
                                        stmUri.UriBd.OutouYmd_addOffYmd = FK23Uri.Calc_OutouYmd_addOffYmd(stmUri.UriBd.Syukka_OFF_YMD, stmUri.UriBd.JyuStartYmd)
                                    End If

                                    '準備の出来た明細を表示リストへ追加
                                    m_UriMei.Add(stmUri)
                                End If
                            Next
                        End If
                    End If
                End If
            Next

            ' The filters above can drop every slip, so an empty display list gets the same
            ' message as a no-match result from the query.
            If m_UriMei.Count = 0 Then
                strErrMsg = "この条件に該当する売上伝票はありません。"
                focusCtl = txtTokskCd
                Exit Try
            End If

            '表示明細をスプレッドに書き込み
            intDBRes = SetSpdFromList(strErrMsg)
            ' On failure, the message set by SetSpdFromList is shown from Finally.
            If intDBRes <> 0 Then
                '書き込み失敗
                Exit Try
            End If

            '検索結果画面へ移行
            SubChangeMode(MyMode.Kekka)
            ' Focus moves to the spread only on the success path; each error path keeps the
            ' control it set, or Nothing.
            focusCtl = Spread

            Exit Try

        Catch ex As Exception
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

            Exit Try

        Finally
            '終了処理
            '空検索や例外終了の時にメッセージが出るため、スプレッドに入力できなくなり焦る。サブルーチンの最後なのでEnableはここでTrueにしてよい
            Me.Enabled = True
            'フォーカスセット
            Try
                ' Focuses the control chosen by the failing step. When there is none, or it is
                ' disabled, focus moves to the next tab stop after pnlDenpyo_Spd. Errors here are
                ' swallowed so the message below is still shown.
                If (focusCtl IsNot Nothing) AndAlso focusCtl.Enabled = True Then
                    focusCtl.Focus()
                Else
                    Me.SelectNextControl(pnlDenpyo_Spd, True, True, True, True)

                    Me.ActiveControl.Focus()
                End If
                focusCtl = Nothing
            Catch ex As Exception

            End Try

            'ここで失敗の場合にメッセージ
            If strErrMsg <> "" Then
                ' The message is shown after the form is enabled and focused, so the user can act
                ' on it right away.
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 条件入力時の入力チェック
    ''' </summary>
    ''' <param name="PO_FocusCtl"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0(正常)、-255(エラー)</returns>
    ''' <remarks>条件入力時の入力チェックを行う</remarks>
    Private Function ErrCheck_Joken(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer
        Const _C_MYSUB_NAME As String = "ErrCheck_Joken"

        Dim RtnVal As Integer = -255

        Try
            ' Both outputs are reset, so a caller sees Nothing and an empty message unless a check
            ' fails.
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '売上日入力された範囲が成立している
            If Trim(txtDenYmdFr.Text) <> "" And Trim(txtDenYmdTo.Text) <> "" Then
                ' The untrimmed texts are compared as strings. A From value later than To puts
                ' focus on the To field.
                If txtDenYmdFr.Text > txtDenYmdTo.Text Then
                    PO_FocusCtl = txtDenYmdTo
                    PO_ErrMsg = "売上日の範囲指定が不正です"
                    Exit Try
                End If
            End If

            '事業所以外の条件に入力があるか(bm=Trueで入力あり)
            Dim bm As Boolean = False
            ' The branch combo is not counted, so a branch alone does not make a valid search.
            ' Text fields count when their trimmed text is not empty; date fields count when Value
            ' has a value.
            If txtTokskCd.Text.Trim() <> "" Then bm = True '得意先の入力があればTrue
            If txtGenbaCd.Text.Trim() <> "" Then bm = True '現場の入力があればTrue
            If txtGenbaNm.Text.Trim() <> "" Then bm = True '現場名称の入力があればTrue
            If txtSimeYmd.Value.HasValue = True Then bm = True '請求締日の入力があればTrue
            If txtHenkYmd.Value.HasValue = True Then bm = True '変更日付の入力があればTrue
            If txtDenNo.Text.Trim <> "" Then bm = True '伝票Noの入力があればTrue
            If OrderNo.Text.Trim <> "" Then bm = True '受注Noの入力があればTrue
            If txtDenYmdFr.Value.HasValue = True Then bm = True '売上日FROMの入力があればTrue
            If txtDenYmdTo.Value.HasValue = True Then bm = True '売上日TOの入力があればTrue
            If UpdateDate.Value.HasValue = True Then bm = True '変更日の入力があればTrue

            ' With no condition other than the branch, focus goes to the customer code.
            If bm = False Then
                PO_FocusCtl = txtTokskCd
                PO_ErrMsg = "伝票の事業所以外のいずれかの条件を指定してください。"
                Exit Try
            End If

            ' Reached only when both checks pass.
            RtnVal = 0

            Exit Try

        Catch ex As Exception
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

            Exit Try

        End Try

        Return RtnVal
    End Function

    ''' <summary>
    ''' 各モードの画面をクリアする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubModeInit()
        Const _C_MYSUB_NAME As String = "SubModeInit"
        Dim strErrMsg As String = ""
        Dim focusCtl As Control = Nothing

        Try
            ' Only result mode is handled; in any other mode nothing changes and only the focus
            ' fallback in Finally runs.
            Select Case m_Mode
                Case MyMode.Kekka   '検索結果表示中
                    ' Confirmation is asked only while btnF5 is enabled. Answering No exits with
                    ' the mode unchanged and no focus target.
                    If btnF5.Enabled = True Then
                        If MessageBox.Show("入力内容を破棄し、検索条件指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Try
                    End If
                    ' This method clears no condition fields itself; that is done only by
                    ' SubModeJokenInp.
                    SubChangeMode(MyMode.Joken)
                    focusCtl = txtTokskCd
            End Select

            Exit Try

        Catch ex As Exception
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name

            Exit Try

        Finally
            'フォーカスセット
            Try
                If (focusCtl IsNot Nothing) AndAlso focusCtl.Enabled = True Then
                    focusCtl.Focus()
                Else
                    ' The fallback starts the tab order after pnlTitle, and errors while focusing
                    ' are swallowed.
                    Me.SelectNextControl(pnlTitle, True, True, True, True)

                    Me.ActiveControl.Focus()
                End If
                focusCtl = Nothing
            Catch ex As Exception

            End Try

            'ここで失敗の場合にメッセージ
            If strErrMsg <> "" Then
                ' Only an exception sets this message; declining the confirmation shows nothing.
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
#End Region

End Class
