' Validates the grid of return entries before saving, then runs the save and the follow-up launch
' of the return-slip program on background workers. ErrCheck_2 checks each grid row's return
' against dates, stock, remaining quantity and exchanges. It calls SeiqZumiCheck to record in
' m_SeiqWrnLst each billing customer whose billing close or confirmation date a return falls on or
' before. ErrCheck_2_KakuteiHen is a separate check whose messages concern returns on
' already-confirmed billing: it matches each row to an existing sales slip and collects those
' slips in g_lstUriDenKakutei. bgwKousin performs the update, and its completion raises
' AfterBgwKousin, whose handler may call Sokuden_Henk to start the external program that
' bgwKick_NoWait then polls for.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Subsets.Windows.Forms.Spread
Imports System.Windows.Forms
Imports System.ComponentModel

Partial Public Class FRM_D13_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Validates every grid row with a non-zero return count and stops at the first failure,
    ''' filling PO_ErrRow with the grid row (not the data index), PO_ErrCol with the offending
    ''' column and PO_ErrMsg with the text. It returns MSG_NO_ERR only when all rows pass. Any early
    ''' exit through Exit_Function keeps the initial -255.
    ''' </summary>
    Private Function ErrCheck_2(ByRef PO_FocusCtl As System.Windows.Forms.Control,
                                ByRef PO_ErrRow As Integer, ByRef PO_ErrCol As Integer, ByRef PO_ErrMsg As String) As Integer
        Const ThisProcName As String = "ErrCheck_2"
        ErrCheck_2 = -255

        Dim ix_Syukka As Integer
        Dim typWarnLog As New typWrnLog

        Try
            PO_FocusCtl = Nothing
            PO_ErrRow = -1 : PO_ErrCol = -1 : PO_ErrMsg = ""

            ' Called once before the row loop, ahead of any use of the gunyINP_MIN_YMD and
            ' gunyINP_MAX_YMD bounds in the range check below.
            Call FK01_GetUnyoInfoComm(PO_ErrMsg)

            For idx_Spd = 0 To g_SyukkaData.Count - 1
                ' Grid rows can be ordered differently from g_SyukkaData, so the data index is
                ' read from the row's SyukkaLstIdx cell. The row offset is shifted by that field's
                ' Dan value.
                ix_Syukka = SpdComm.GetCellValue_Integer(spd1_Main, idx_Spd + m_SpdInfo.Fld(fldId.SyukkaLstIdx).Dan, m_SpdInfo.Fld(fldId.SyukkaLstIdx).Retu)

                ' Rows with nothing being returned skip all field checks, but they still go
                ' through the deleted-return loop further down.
                If g_SyukkaData(ix_Syukka).KON_HENK_SUR = 0 Then
                    'No Action
                Else
                    '終了日
                    If g_SyukkaData(ix_Syukka).KON_END_YMD.Trim = "" Then
                        PO_ErrRow = idx_Spd
                        PO_ErrCol = m_SpdInfo.Fld(fldId.KON_END_YMD).Retu
                        PO_ErrMsg = "終了日を入力して下さい。"
                        GoTo Exit_Function
                    End If
                    ' Dates are compared as strings, so both values need the same fixed-width
                    ' year-month-day layout for string order to match date order.
                    If g_SyukkaData(ix_Syukka).KON_END_YMD < g_SyukkaData(ix_Syukka).JyuHd.START_YMD Then
                        PO_ErrRow = idx_Spd
                        PO_ErrCol = m_SpdInfo.Fld(fldId.KON_END_YMD).Retu
                        PO_ErrMsg = "終了日には開始日" &
                                    "(" & Com06.ToYMDFormat(g_SyukkaData(ix_Syukka).JyuHd.START_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")" &
                                    "以降の日付を入力して下さい。"
                        GoTo Exit_Function
                    End If
                    ' Each bound applies only when it is non-blank. With a blank minimum and a set
                    ' maximum, only the upper side is checked.
                    If (gunyINP_MIN_YMD.Trim <> "" AndAlso g_SyukkaData(ix_Syukka).KON_END_YMD < gunyINP_MIN_YMD) OrElse
                       (gunyINP_MAX_YMD.Trim <> "" AndAlso g_SyukkaData(ix_Syukka).KON_END_YMD > gunyINP_MAX_YMD) Then
                        PO_ErrRow = idx_Spd
                        PO_ErrCol = m_SpdInfo.Fld(fldId.KON_END_YMD).Retu
                        PO_ErrMsg = "終了日に入力可能年月日範囲(" & Com06_DayFmt(gunyINP_MIN_YMD) & "～" & Com06_DayFmt(gunyINP_MAX_YMD) & ")" &
                                     "外の日付は入力できません。（終了日で金額が再計算されるため）"
                        GoTo Exit_Function
                    End If

                    '今回返却
                    If g_SyukkaData(ix_Syukka).KON_HENK_YMD.Trim = "" Then
                        PO_ErrRow = idx_Spd
                        PO_ErrCol = m_SpdInfo.Fld(fldId.KON_HENK_YMD).Retu
                        PO_ErrMsg = "今回返却日を入力して下さい。"
                        GoTo Exit_Function
                    End If
                    ' Stock is enforced only when the product is marked as needing stock
                    ' management (M52_ZAIKO_YOUHI = Need). The error points at the warehouse name
                    ' column rather than the code.
                    If g_SyukkaData(ix_Syukka).KON_SOUKO_CD.Trim = "" And g_SyukkaData(ix_Syukka).M52_ZAIKO_YOUHI = genmZaikoYouhi.Need Then
                        PO_ErrRow = idx_Spd
                        PO_ErrCol = m_SpdInfo.Fld(fldId.SOUKO_RM).Retu
                        PO_ErrMsg = "在庫管理必要商品のため今回返却倉庫を入力して下さい。"
                        GoTo Exit_Function
                    End If
                    If g_SyukkaData(ix_Syukka).KON_HENK_YMD < g_SyukkaData(ix_Syukka).JyuHd.START_YMD Then
                        PO_ErrRow = idx_Spd
                        PO_ErrCol = m_SpdInfo.Fld(fldId.KON_HENK_YMD).Retu
                        PO_ErrMsg = "今回返却日には開始日" &
                                    "(" & Com06.ToYMDFormat(g_SyukkaData(ix_Syukka).JyuHd.START_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")" &
                                    "以降の日付を入力して下さい。"
                        GoTo Exit_Function
                    End If
                    ' A return date on or before the earliest exchange date fails the check, so
                    ' the return date must be strictly later than any recorded exchange.
                    If g_SyukkaData(ix_Syukka).KOKAN_YMD_Min.Trim <> "" AndAlso
                       g_SyukkaData(ix_Syukka).KON_HENK_YMD.Trim <= g_SyukkaData(ix_Syukka).KOKAN_YMD_Min Then
                        PO_ErrRow = idx_Spd
                        PO_ErrCol = m_SpdInfo.Fld(fldId.KON_HENK_YMD).Retu
                        PO_ErrMsg = "この商品は交換入力されています。交換日以前の日付を返却日に指定することはできません。" & vbCrLf &
                                    "入力された日付で返却する場合は先に交換データを削除してください"
                        GoTo Exit_Function
                    End If

                    ' Over-return check. With HENK_ZAN_SUR = 5, a return of 6 fails here, while a
                    ' return of 3 passes and later adds a warning that the counts differ.
                    If g_SyukkaData(ix_Syukka).KON_HENK_SUR > g_SyukkaData(ix_Syukka).HENK_ZAN_SUR Then
                        PO_ErrRow = idx_Spd
                        PO_ErrCol = m_SpdInfo.Fld(fldId.HENK_ZAN_SUR).Retu
                        PO_ErrMsg = "返却残数を超える返却（過返却）はできません。"
                        GoTo Exit_Function
                    End If

                    'Add Start 2009/10/05
                    If g_SyukkaData(ix_Syukka).HIN_SYU_BNR <> genmHinSyuBnr.Rent_Ikkatu AndAlso
                       g_SyukkaData(ix_Syukka).HIN_SYU_BNR <> genmHinSyuBnr.Rent_HigimeIkkatu Then
                        '一括以外のとき
                        '請求済チェック
                        Dim r As Integer
                        ' SeiqZumiCheck only returns non-zero when it caught an exception, in
                        ' which case PO_ErrMsg already carries that exception text.
                        With g_SyukkaData(ix_Syukka)
                            r = SeiqZumiCheck(g_SyukkaData(ix_Syukka), .KON_SIME_YMD, PO_ErrMsg)
                        End With
                        If r <> 0 Then
                            PO_ErrRow = idx_Spd
                            PO_ErrCol = m_SpdInfo.Fld(fldId.KON_END_YMD).Retu
                            GoTo Exit_Function
                        End If
                    End If

                    ' Uses the end odometer column as the error cell, since that is the value the
                    ' user normally corrects.
                    If g_SyukkaData(ix_Syukka).ODOMETER_START > g_SyukkaData(ix_Syukka).ODOMETER_END Then
                        PO_ErrRow = idx_Spd                                                                         'コントロールがあるスプレッド（行）
                        PO_ErrCol = m_SpdInfo.Fld(fldId.ODOMETER_END).Retu                                     'コントロールがあるスプレッド（列）
                        PO_ErrMsg = "入庫時距離には出庫時距離より大きい値を入力してください"                       'エラーメッセージ
                        GoTo Exit_Function                                                                          'チェック終了
                    End If

                    'エラーにしないポイント検査
                    'Mod Start 2017/10/16
                    typWarnLog.Initialize()
                    ' These conditions never block the save. They are gathered per row and
                    ' appended to m_WrnLogLst together with the data index, only when at least one
                    ' message was added.
                    With g_SyukkaData(ix_Syukka)
                        If .JyuBd.HENK_YMD.Trim <> "" Then
                            If .KON_HENK_YMD <> .JyuBd.HENK_YMD Then
                                typWarnLog.MsgLst.Add("今回返却日が受注明細の返却予定日と異なります。")
                            End If
                        End If
                        If .KON_HENK_SUR < .HENK_ZAN_SUR Then
                            typWarnLog.MsgLst.Add("今回返却数が返却残数と異なります。")
                        End If
                    End With

                    If typWarnLog.MsgLst.Count > 0 Then
                        typWarnLog.SyukkaIdx = ix_Syukka
                        m_WrnLogLst.Add(typWarnLog)
                    End If
                    'Mod End    2017/10/16
                End If

                '取消返却変更後、請求済みチェック
                'Add Start 2013/03/27
                For idx_H As Integer = 0 To g_SyukkaData(ix_Syukka).HenkLst.Count - 1 '返却リスト行数に応じて以下の処理を実施
                    ' For return-history lines marked for deletion, SeiqZumiCheck is run with that
                    ' line's close date purely for its effect on m_SeiqWrnLst. The empty string
                    ' literal means its message output is discarded.
                    If g_SyukkaData(ix_Syukka).HenkLst(idx_H).DelChk = True Then
                        '削除チェックあり
                        If g_SyukkaData(ix_Syukka).HIN_SYU_BNR <> genmHinSyuBnr.Rent_Ikkatu AndAlso
                            g_SyukkaData(ix_Syukka).HIN_SYU_BNR <> genmHinSyuBnr.Rent_HigimeIkkatu Then
                            '一括レンタル以外の時
                            With g_SyukkaData(ix_Syukka).HenkLst(idx_H)
                                Call SeiqZumiCheck(g_SyukkaData(ix_Syukka), .D11Henk_SIME_YMD, "")
                            End With
                        End If
                    End If
                Next idx_H
                'Add End 2013/03/27
            Next idx_Spd

            '-----------------------------------------------
            ErrCheck_2 = MSG_NO_ERR

Exit_Function:
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' Records in m_SeiqWrnLst, keyed by SEQSK_CD, each billing customer whose billing close or
    ''' confirmation falls on or after PI_KonSimeYmd. It returns MSG_NO_ERR on every path except an
    ''' exception, where it keeps -255 and puts the exception text in PO_ErrMsg.
    ''' </summary>
    Private Function SeiqZumiCheck(PI_Syukka As gtypSyukkaData, PI_KonSimeYmd As String, ByRef PO_ErrMsg As String) As Integer
        Const ThisProcName As String = "SeiqZumiCheck"
        SeiqZumiCheck = -255

        Dim w_Str As String

        Try
            PO_ErrMsg = ""

            ' Customers with SIME_TYPE Tudo are skipped with success and leave m_SeiqWrnLst
            ' unchanged.
            If PI_Syukka.JyuHd.SIME_TYPE = genmSimeType.Tudo Then
                '月締以外はチェック対象としない
                SeiqZumiCheck = MSG_NO_ERR : GoTo Exit_Function
            End If

            With PI_Syukka
                ' Confirmation pass: when the close date is on or before the confirmation date,
                ' the customer's entry ends up with SEIQ_KAKUTEI_FL = Sumi. An existing entry is
                ' flipped from Mi, and a missing one is added already set to Sumi.
                If .Toksk.SEIQ_KAKUTEI_YMD.Trim <> "" Then
                    '請求確定
                    w_Str = Com06.Com06_99toDD(.Toksk.SEIQ_KAKUTEI_YMD)
                    Com06.ToYMDFormat(w_Str, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                    'Add 2010/01/19
                    If PI_KonSimeYmd <= w_Str Then
                        Dim lngKaisyu As Integer = -1
                        Dim typSeiqWarn As typSeiqWrn
                        ' Linear search that stops at the first entry with the same SEQSK_CD, so
                        ' the list holds at most one entry per billing customer when added only
                        ' through this method.
                        For i As Integer = 0 To m_SeiqWrnLst.Count - 1
                            If m_SeiqWrnLst(i).SEQSK_CD = .Toksk.SEQSK_CD Then lngKaisyu = i : Exit For
                        Next
                        '2010/02/02 取消したレコードに係わる請求確定の数を戻す
                        If lngKaisyu >= 0 Then
                            If m_SeiqWrnLst(lngKaisyu).SEIQ_KAKUTEI_FL = genmSeiqFl.Mi Then '請求確定フラグ
                                ' The element is read into a local, changed and written back at
                                ' the same index so that the change lands in the list.
                                typSeiqWarn = m_SeiqWrnLst(lngKaisyu)
                                typSeiqWarn.SEIQ_KAKUTEI_FL = genmSeiqFl.Sumi
                                m_SeiqWrnLst(lngKaisyu) = typSeiqWarn
                            End If
                        Else
                            typSeiqWarn.Initialize()
                            typSeiqWarn.SEQSK_CD = .Toksk.SEQSK_CD
                            typSeiqWarn.TOKSK_RM = .Toksk.TOKSK_RM
                            typSeiqWarn.SEIQ_SIM_YMD = Com06.Com06_99toDD(.Toksk.SEIQ_SIM_YMD)
                            typSeiqWarn.SEIQ_KAKUTEI_YMD = Com06.Com06_99toDD(.Toksk.SEIQ_KAKUTEI_YMD)
                            typSeiqWarn.SEIQ_KAKUTEI_FL = genmSeiqFl.Sumi
                            typSeiqWarn.SEK_PRN_FL = .Toksk.SEK_PRN_FL
                            typSeiqWarn.KonSimeYmd_Min = PI_KonSimeYmd
                            m_SeiqWrnLst.Add(typSeiqWarn)
                        End If
                    End If
                End If

                ' Close-date pass: this runs after the confirmation pass, so an entry added there
                ' is found here. It only lowers KonSimeYmd_Min when the new close date is earlier,
                ' keeping the earliest close date seen for the customer.
                If .Toksk.SEIQ_SIM_YMD.Trim <> "" Then
                    '請求締
                    w_Str = Com06.Com06_99toDD(.Toksk.SEIQ_SIM_YMD)
                    Com06.ToYMDFormat(w_Str, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    If PI_KonSimeYmd <= w_Str Then
                        Dim i As Integer = 0
                        Dim lngKaisyu As Integer = -1
                        Dim typSeiqWarn As typSeiqWrn
                        For i = 0 To m_SeiqWrnLst.Count - 1
                            If m_SeiqWrnLst(i).SEQSK_CD = .Toksk.SEQSK_CD Then lngKaisyu = i : Exit For
                        Next
                        If lngKaisyu >= 0 Then
                            If m_SeiqWrnLst(lngKaisyu).KonSimeYmd_Min > PI_KonSimeYmd Then
                                'add 2010/02/02
                                typSeiqWarn = m_SeiqWrnLst(lngKaisyu)
                                typSeiqWarn.KonSimeYmd_Min = PI_KonSimeYmd
                                m_SeiqWrnLst(lngKaisyu) = typSeiqWarn
                            End If
                        Else
                            ' Entries first created in this pass keep whatever SEIQ_KAKUTEI_FL
                            ' Initialize sets, because only the confirmation pass assigns Sumi.
                            typSeiqWarn.Initialize()
                            typSeiqWarn.SEQSK_CD = .Toksk.SEQSK_CD
                            typSeiqWarn.TOKSK_RM = .Toksk.TOKSK_RM
                            typSeiqWarn.SEIQ_SIM_YMD = Com06.Com06_99toDD(.Toksk.SEIQ_SIM_YMD)
                            typSeiqWarn.SEIQ_KAKUTEI_YMD = Com06.Com06_99toDD(.Toksk.SEIQ_KAKUTEI_YMD)
                            typSeiqWarn.SEK_PRN_FL = .Toksk.SEK_PRN_FL
                            typSeiqWarn.KonSimeYmd_Min = PI_KonSimeYmd
                            m_SeiqWrnLst.Add(typSeiqWarn)
                        End If
                    End If
                End If
            End With

            '-----------------------------------------------
            SeiqZumiCheck = MSG_NO_ERR

Exit_Function:
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' Checks a return against billing that is already confirmed. The customer's confirmation date
    ''' must be unchanged since the search, and each returning row needs a sales slip dated on that
    ''' confirmation date. Matching slips are collected in g_lstUriDenKakutei. Output parameters and
    ''' the -255/MSG_NO_ERR result follow the same pattern as ErrCheck_2.
    ''' </summary>
    Private Function ErrCheck_2_KakuteiHen(ByRef PO_FocusCtl As System.Windows.Forms.Control,
                            ByRef PO_ErrRow As Integer, ByRef PO_ErrCol As Integer, ByRef PO_ErrMsg As String) As Integer
        Const ThisProcName As String = "ErrCheck_2_KakuteiHen"
        ErrCheck_2_KakuteiHen = -255

        Dim ix_Syukka As Integer                           '出荷データＩｄｘ
        Dim w_Ret As Integer

        Dim lst_Uridata As New List(Of CLS_D11_Uri.gtypUriHd)
        Dim w_UriIdx As Integer

        Dim items As New CLS_D11_Uri.gtypUriHd

        Try
            PO_FocusCtl = Nothing
            PO_ErrRow = -1 : PO_ErrCol = -1 : PO_ErrMsg = ""

            ' Cleared first, so the list only ever holds slips from the latest run, even one that
            ' fails partway.
            g_lstUriDenKakutei.Clear()

            '得意先マスタから情報を取得
            '----得意先マスタと請求
            w_Ret = FK02_Search_Toksk(txtTokskCd.Text.Trim, False, FK02Siyokbn.SiyoOn, "")
            If w_Ret <> MSG_NO_ERR Then
                If w_Ret < MSG_NO_ERR Then
                    PO_ErrMsg = "得意先情報の取得に失敗しました。"
                Else
                    PO_ErrMsg = "得意先情報が取得できませんでした。得意先が削除されていないか、使用区分が「使用する」になっているか確認してください、"
                End If
                GoTo Exit_Function
            End If

            'チェックの時点でいれたのと、レコードがあるか先、確定ボタンで請求を更新する
            If gusrFK02_Toksk.SEIQ_KAKUTEI_YMD <> g_SyukkaData(0).Toksk.SEIQ_KAKUTEI_YMD Then
                PO_ErrMsg = "検索後に得意先の請求確定日が変更されました。再度検索＆入力を行ってください"
                GoTo Exit_Function
            End If

            ' The query is limited to this customer's slips whose initial close date equals the
            ' confirmation date on both ends of the range, with HenkYmdIsNasi set.
            g_clsUri.m_Joken.Initialize()
            g_clsUri.m_Joken.TokskCd_Fr = txtTokskCd.Text.Trim
            g_clsUri.m_Joken.TokskCd_To = txtTokskCd.Text.Trim
            g_clsUri.m_Joken.SimeYmdInit_Fr = g_SyukkaData(0).Toksk.SEIQ_KAKUTEI_YMD
            g_clsUri.m_Joken.SimeYmdInit_To = g_SyukkaData(0).Toksk.SEIQ_KAKUTEI_YMD
            g_clsUri.m_Joken.HenkYmdIsNasi = True
            lst_Uridata.Clear()
            ' Negative means the read failed; positive is treated as no slips found. Only zero
            ' continues.
            w_Ret = g_clsUri.GetDenpyoLst(lst_Uridata, PO_ErrMsg, False)
            If w_Ret < 0 Then
                PO_ErrMsg = "既存売上伝票の取得に失敗しました"
                GoTo Exit_Function                                  'チェック終了
            Else
                If w_Ret > 0 Then                                                                 'ErrCheck結果による分岐
                    PO_ErrMsg = "更新対象の売上伝票が存在しません"
                    GoTo Exit_Function                              'チェック終了
                Else
                End If
            End If

            For idx_Spd = 0 To g_SyukkaData.Count - 1
                ix_Syukka = SpdComm.GetCellValue_Integer(spd1_Main, idx_Spd + m_SpdInfo.Fld(fldId.SyukkaLstIdx).Dan, m_SpdInfo.Fld(fldId.SyukkaLstIdx).Retu)

                If g_SyukkaData(ix_Syukka).KON_HENK_SUR = 0 Then
                    'No Action
                Else
                    '一旦こっち処理
                    '出荷ドキュメントがあるか？
                    w_UriIdx = FindUriden_BySyukkaNo(g_SyukkaData(ix_Syukka).SYUKKA_DATA_NO, lst_Uridata)
                    If w_UriIdx < 0 Then
                        'エラー
                        PO_ErrMsg = "更新対象の売上伝票が存在しません（受注No=" & g_SyukkaData(ix_Syukka).JYU_NO.Trim &
                                    "、商品ｺｰﾄﾞ=" & g_SyukkaData(ix_Syukka).HIN_CD.Trim & "）"
                        GoTo Exit_Function                              'チェック終了
                    Else
                        '出荷データに紐づく売上伝票が存在する
                    End If

                    items.Initialize()
                    items = lst_Uridata(w_UriIdx)
                    '出荷の数量と売上の数量一致チェック
                    For w_UriMeiIdx As Integer = 0 To items.Bd.Count - 1
                        ' Only the first detail line (MEI_SEQ = 1) is compared with the return
                        ' count.
                        If items.Bd(w_UriMeiIdx).MEI_SEQ = 1 Then
                            If g_SyukkaData(ix_Syukka).HIN_SYU_BNR = genmHinSyuBnr.Rent_Ikkatu OrElse 'Rentalのときは数量のチェックはしないので追加
                                 g_SyukkaData(ix_Syukka).HIN_SYU_BNR = genmHinSyuBnr.Rent_HigimeIkkatu Then
                                ' For the two bulk rental kinds, a slip with KEIZOKU_FL = 0 is
                                ' collected without the quantity check. Other slips of those kinds
                                ' still go through it.
                                If items.KEIZOKU_FL = 0 Then
                                    g_lstUriDenKakutei.Add(items)
                                    Continue For
                                End If
                            End If
                            ' The quantity must match exactly. For example, a slip quantity of 4
                            ' with a return of 3 fails and points the user to the normal return
                            ' route.
                            If items.Bd(w_UriMeiIdx).SUR <> g_SyukkaData(ix_Syukka).KON_HENK_SUR Then
                                PO_ErrRow = idx_Spd
                                PO_ErrCol = m_SpdInfo.Fld(fldId.HENK_ZAN_SUR).Retu          'コントロールがあるスプレッド（列）
                                PO_ErrMsg = "請求確定済み返却は請求確定日の売上伝票の数量と返却数量が同じときのみ可能です。" & vbCrLf &
                                             "異なる数量を返却する場合は、請求確定済みの日付を戻して通常の返却処理を行ってください。"
                                GoTo Exit_Function                                  'チェック終了
                            End If

                            g_lstUriDenKakutei.Add(items)
                        End If
                    Next

                    '自分より後に返却しているデータが存在する際そのままだと辻褄が合わない
                    w_Ret = Check_ExistAterHenk(g_SyukkaData(ix_Syukka).SYUKKA_DATA_NO, g_SyukkaData(0).Toksk.SEIQ_KAKUTEI_YMD, PO_ErrMsg)
                    If w_Ret < 0 Then
                        'エラー
                        GoTo Exit_Function   'チェック終了
                    ElseIf w_Ret = 0 Then
                        'エラー
                        PO_ErrRow = idx_Spd
                        PO_ErrCol = m_SpdInfo.Fld(fldId.HENK_ZAN_SUR).Retu          'コントロールがあるスプレッド（列）
                        PO_ErrMsg = "この商品は請求確定日より後の日付で返却されているため、請求確定済み返却はできません"

                        GoTo Exit_Function   'チェック終了
                    End If

                End If
            Next idx_Spd

            '-----------------------------------------------
            ErrCheck_2_KakuteiHen = MSG_NO_ERR

Exit_Function:
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' Worker-thread body: chkKakuteiHen selects the update routine. Its numeric result is turned
    ''' into m_BgKousin.Result for the completion handler, since the worker passes nothing back
    ''' through e.Result.
    ''' </summary>
    Private Sub bgwKousin_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwKousin.DoWork
        Const ThisProcName As String = "bgwKousin_DoWork"
        Dim w_Ret As Integer

        '請求確定部分と売上更新は別プログラムで行う

        If chkKakuteiHen.Checked Then
            '売上と請求の更新
            w_Ret = UpdateDbFromList_KakuteiHen(m_BgKousin.MntYmd, m_BgKousin.ErrMsg)
        Else
            w_Ret = UpdateDbFromList_CallFK28(m_BgKousin.MntYmd, m_BgKousin.ErrMsg)
        End If

        ' Fixed mapping: MSG_NO_ERR gives Ok, -150 gives UriDeleted, -100 gives UriUpdated, -50
        ' gives Cancel, and any other value gives Err.
        Select Case w_Ret
            Case MSG_NO_ERR
                m_BgKousin.Result = bgKousinResult.Ok

            Case -150
                m_BgKousin.Result = bgKousinResult.UriDeleted

            Case -100
                m_BgKousin.Result = bgKousinResult.UriUpdated

            Case -50
                m_BgKousin.Result = bgKousinResult.Cancel

            Case Else
                m_BgKousin.Result = bgKousinResult.Err
        End Select
    End Sub

    Private Sub bgwKousin_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKousin.ProgressChanged
    End Sub

    ''' <summary>
    ''' Runs back on the UI thread and hands off to RaiseEvent_AfterBgwKousin. This form handles the
    ''' AfterBgwKousin event in the method below.
    ''' </summary>
    Private Sub bgwKousin_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKousin.RunWorkerCompleted
        RaiseEvent_AfterBgwKousin()
    End Sub

    ''' <summary>
    ''' Post-update step: it supplies a default message for failures other than Cancel. On success
    ''' with chkSokudenHenk checked, it starts the return-slip program.
    ''' </summary>
    Private Sub FRM_D13_001_AfterBgwKousin(ByRef sender As Object) Handles Me.AfterBgwKousin
        Const ThisProcName As String = "FRM_D13_001_AfterBgwKousin"

        Dim w_Msg As String = ""
        Dim w_onlieHenkExist As Boolean = False

        Try
            If m_BgKousin.Result <> bgKousinResult.Ok Then
                'バックグラウンド処理失敗
                If m_BgKousin.Result <> bgKousinResult.Cancel Then
                    If m_BgKousin.ErrMsg = "" Then m_BgKousin.ErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
            Else
                If chkSokudenHenk.Checked Then
                    Call Sokuden_Henk()
                End If
            End If

            '-----------------------------------------------
            ' 終了処理
            '-----------------------------------------------

        Catch ex As Exception
            w_Msg = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If w_Msg <> "" Then
                ' Exceptions from this handler are appended to m_BgKick_NoWait.ErrMsg, separated
                ' by a blank line from any text already there, not to m_BgKousin.ErrMsg.
                If m_BgKick_NoWait.ErrMsg <> "" Then m_BgKick_NoWait.ErrMsg &= vbCrLf & vbCrLf
                m_BgKick_NoWait.ErrMsg &= w_Msg
            End If

            ' The flag is only initialised to False in this method, so SubAfterKousinBtn runs on
            ' every path, including after an exception or a failed update.
            If Not (w_onlieHenkExist) Then '確定処理を実行しなかったら
                SubAfterKousinBtn() '更新処理完了直後処理
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Launches the external return-slip program for the just-saved data, then starts
    ''' bgwKick_NoWait to wait for it. Permission is checked first, then the program is registered
    ''' as running, then the executable is started. Any failure before the worker starts is reported
    ''' in Finally.
    ''' </summary>
    Private Sub Sokuden_Henk()
        Const ThisProcName As String = "Sokuden_Henk"
        Dim w_Msg As String = ""
        Dim w_Ret As Integer
        Dim w_PreProcessName As String = ""
        Dim w_PrePID As String = ""
        Dim w_ExecFlg As Boolean = False
        Dim w_IniFkStp As Boolean = False                         'FK処理管理にINSERT済？
        Dim w_InvokedBgTask As Boolean = False

        Try
            With m_BgKick_NoWait
                .Initialize()
                .TaskType = bgKickType.KickHenkLst
                .TargetPgId = C_HENKLST_PGID
                .TargetPgNm = "返却書"
                .TargetExeNm = C_HENKLST_EXENAME
                Call Com05_PathBuild(gstrExeDirNm, m_BgKick_NoWait.TargetExeNm, m_BgKick_NoWait.ExeFullPath)

                'コマンドライン
                m_BgKick_NoWait.ExeCmdLine = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName _
                        & " " & CInt(Me.Handle) & " " & "返却即伝" _
                        & " " & Replace(m_BgKousin.MntYmd, " ", "_")
                '------------------------------------------
                '　相手先機能の利用権限が無ければ exit
                '------------------------------------------
                w_Ret = CheckHyojiPG(.TargetPgId, .TargetPgNm, .TargetPgNm & "の即時発行", w_Msg)
                If w_Ret <> MSG_NO_ERR Then
                    'メッセージ表示済みのため終了
                    GoTo Exit_Function
                End If

                '前処理の判定
                w_Ret = FK01_FncEntry_PGID(.TargetPgId, w_PrePID, w_PreProcessName, w_Msg, False)
                If w_Ret <> MSG_NO_ERR Then
                    If w_Ret > MSG_NO_ERR Then
                        w_Msg = "他端末もしくは自端末で 『" & w_PreProcessName & "』 が起動されているため、" & vbCrLf &
                                "この端末で 『" & .TargetPgNm & "』 を起動することはできません。"
                    End If
                    w_Msg &= vbCrLf & vbCrLf & "即時発行できませんので、後で[メニュー]→[" & .TargetPgNm & "]で処理して下さい。"
                    GoTo Exit_Function
                End If
                ' Set only after a successful registration, so Finally knows whether a
                ' registration must be undone.
                w_IniFkStp = True

                '別PGの起動
                Dim w_Process As System.Diagnostics.Process = System.Diagnostics.Process.Start(m_BgKick_NoWait.ExeFullPath, m_BgKick_NoWait.ExeCmdLine)
                If w_Process Is Nothing Then
                    w_Msg = "『" & m_BgKick_NoWait.TargetPgNm & "』の起動に失敗しました。"
                    GoTo Exit_Function
                End If
                ' Disposing only releases this process object; the started program keeps running.
                w_Process.Dispose()
                w_ExecFlg = True

                '操作LOG
                FK01_WriteOpeLog("発行", "返却書")

                ' w_InvokedBgTask becomes True only after the worker starts, so the cleanup and messages in
                ' Finally are skipped on success.
                bgwKick_NoWait.RunWorkerAsync()
                w_InvokedBgTask = True
            End With

            '-----------------------------------------------
            ' 終了処理
            '-----------------------------------------------
Exit_Function:

        Catch ex As Exception
            w_Msg = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' Cleanup only happens when the worker was never started. If the program was
            ' registered but never launched, the registration is cleared so a later launch is not
            ' blocked.
            If w_InvokedBgTask = False Then
                If w_Msg <> "" Then MessageBox.Show(w_Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                If w_IniFkStp = True AndAlso w_ExecFlg = False Then
                    w_Ret = FK01_FncClear_PGID(m_BgKick_NoWait.TargetPgId, w_Msg)
                    If w_Ret <> MSG_NO_ERR Then MessageBox.Show(w_Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Polls ReadPgHandle every 100 ms until the launched program is detected. e.Result stays -255
    ''' if an unexpected code or an exception ends the wait.
    ''' </summary>
    Private Sub bgwKick_NoWait_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick_NoWait.DoWork
        Const ThisProcName As String = "bgwKick_NoWait_DoWork"

        Try
            '変数の初期化
            e.Result = -255
            m_BgKick_NoWait.ErrMsg = ""

            Dim i As Integer = 0
            Do Until (False)
                Sleep(100)
                ' A result of 15 is retried. After 500 retries, about 50 seconds, the loop ends
                ' and e.Result is set to MSG_NO_ERR just as on detection. Any other code leaves
                ' through Exit Sub with the message ReadPgHandle wrote.
                Select Case ReadPgHandle(m_BgKick_NoWait.TargetPgId, m_BgKick_NoWait.ErrMsg)
                    Case MSG_NO_ERR
                        Exit Do
                    Case 15
                        i += 1
                        If i > 500 Then
                            Exit Do
                        End If
                    Case Else
                        Exit Sub
                End Select
            Loop
            '-----------------------------------------------
            ' 終了処理
            '-----------------------------------------------
            e.Result = MSG_NO_ERR

        Catch ex As Exception
            m_BgKick_NoWait.ErrMsg = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try
    End Sub

    Private Sub bgwKick_NoWait_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick_NoWait.ProgressChanged
    End Sub
End Class
