'------------------------------------------------------------------------------------------------------------
' CLS_D11_Uri : 売上伝票の登録・更新・削除
'------------------------------------------------------------------------------------------------------------

Partial Public Class CLS_D11_Uri

    ''' <summary>
    ''' Passed to FK01_GetSaiban to choose the numbering series.
    ''' </summary>
    Private Const C_BUNRUI_URI As String = "5"      '伝票分類（売上）

#Region "一伝票の追加"
    ''' <summary>
    ''' 売上伝票１件を追加する（DATA_NO・DEN_NO を採番して PI_HdStruct に返す）
    ''' </summary>
    ''' <param name="PI_CanCommit">Trueの時は自分でトランザクションを開始・確定する</param>
    ''' <param name="PI_ChkInpYmd">入力可能年月日のチェックをする</param>
    ''' <param name="PI_ChkSeiqKakutei">請求確定済のチェックをする</param>
    ''' <param name="PI_SokudenMark">即伝マーク（出荷と同時に作成した伝票）</param>
    ''' <param name="PI_SetSimeYmdInit">作成時締年月日に締年月日を記録する</param>
    ''' <returns>0:正常 -150,-100:他で更新・削除済 -255:エラー</returns>
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypUriHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean _
                                  , ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String _
                                  , ByVal PI_ChkInpYmd As Boolean, ByVal PI_ChkSeiqKakutei As Boolean _
                                  , ByVal PI_SokudenMark As Decimal, ByVal PI_SetSimeYmdInit As Boolean) As Integer
        ' True only while this method owns an open transaction; Finally rolls back whenever it is
        ' still True, so every Exit Try after BeginTrans undoes the writes.
        Dim blnTran As Boolean = False
        Dim intRtn As Integer = -255
        Dim typSai As FKDef.typSaiban = Nothing

        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""
            ' The checks run before the transaction, so a date or billing failure locks nothing.
            If ChkDenpyo(PI_HdStruct, PI_ChkInpYmd, PI_ChkSeiqKakutei, PO_ErrMsg) <> 0 Then Exit Try

            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If

            ' A new slip has no header row to lock, so only the customer and order header are
            ' locked, with the order counter compared.
            intRtn = LockRelation(PI_HdStruct, True, PO_ErrMsg)
            If intRtn <> 0 Then Exit Try
            ' Reset so that any later Exit Try returns an error rather than LockRelation's 0.
            intRtn = -255

            '---採番
            If FK01.FK01_GetSaiban(True, C_BUNRUI_URI, PI_HdStruct.DEN_YMD, typSai.SAIBANHOU, typSai.DATA_NO, typSai.DEN_NO _
                                 , PO_ErrMsg, typSai.MIN_NO, typSai.MAX_NO) <> 0 Then Exit Try
            ' DATA_NO always comes from numbering; DEN_NO is kept as entered only when the method
            ' is Nyuryoku.
            PI_HdStruct.DATA_NO = typSai.DATA_NO
            If typSai.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then PI_HdStruct.DEN_NO = typSai.DEN_NO
            If PI_HdStruct.KAISYA_CD = "" Then PI_HdStruct.KAISYA_CD = FK01.gstrKaiCd
            ' Records the closing date at creation, when requested.
            If PI_SetSimeYmdInit Then PI_HdStruct.SIME_YMD_INIT = PI_HdStruct.SIME_YMD

            ' The header is written before the detail rows; Insert_D11_URI_HD computes TOTAL_KIN
            ' from Bd.
            If Insert_D11_URI_HD(PI_HdStruct, PI_SokudenMark, PI_MntYmd, PO_ErrMsg) <> 0 Then Exit Try
            If WriteBdList(PI_HdStruct, PI_MntYmd, PO_ErrMsg) <> 0 Then Exit Try

            If PI_CanCommit Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Try
                End If
                blnTran = False
            End If

            '--- 採番残少警告メッセージ生成
            If typSai.MAX_NO <> 0 AndAlso typSai.MAX_NO - typSai.DATA_NO < 50000 Then
                PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & vbCrLf _
                             & "伝票分類＝売上のデータNoが、" & vbCrLf _
                             & "あと " & Format(typSai.MAX_NO - typSai.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf & vbCrLf _
                             & "システム担当者に連絡して下さい。"
            End If
            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            intRtn = -255
        Finally
            ' When PI_CanCommit is False this never fires, so the caller's transaction is left to
            ' the caller.
            If blnTran Then m_Com01.RollBack()
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' 決算伝票の追加（呼び出し側のトランザクション内、チェックなし）
    ''' </summary>
    Public Function InsertOneDenpyo_Kessan(ByRef PI_HdStruct As gtypUriHd, ByVal PI_MntYmd As String _
                                         , ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer
        ' No own transaction and no date or billing checks, a mark of 0, and the initial closing
        ' date is recorded.
        Return InsertOneDenpyo(PI_HdStruct, PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, False, False, 0D, True)
    End Function
#End Region

#Region "一伝票の更新"
    ''' <summary>
    ''' 売上伝票１件を更新する（明細は KousinSiji に従って追加・更新・削除）
    ''' </summary>
    ''' <param name="PI_IgnoreJyuCnter">Trueの時は受注ヘッダの読込後の更新有無（CNTER）を確かめない（呼出側でロック済・一括更新）</param>
    ''' <returns>0:正常 -150:他で削除済 -100:他で更新済 -255:エラー</returns>
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypUriHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean _
                                  , ByRef PO_ErrMsg As String _
                                  , ByVal PI_ChkInpYmd As Boolean, ByVal PI_ChkSeiqKakutei As Boolean _
                                  , ByVal PI_IgnoreJyuCnter As Boolean, ByVal PI_SetSimeYmdInit As Boolean) As Integer
        Dim blnTran As Boolean = False
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            If ChkDenpyo(PI_HdStruct, PI_ChkInpYmd, PI_ChkSeiqKakutei, PO_ErrMsg) <> 0 Then Exit Try

            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If

            ' The header counter is compared first; the related locks follow only when it matches.
            intRtn = Lock_D11_URI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_HdStruct.CNTER, PO_ErrMsg)
            ' With PI_IgnoreJyuCnter set, the order header is still locked but its counter is not
            ' compared.
            If intRtn = 0 Then intRtn = LockRelation(PI_HdStruct, Not PI_IgnoreJyuCnter, PO_ErrMsg)
            If intRtn <> 0 Then Exit Try
            ' Reset so later failures report -255.
            intRtn = -255

            If PI_SetSimeYmdInit Then PI_HdStruct.SIME_YMD_INIT = PI_HdStruct.SIME_YMD
            If Update_D11_URI_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg) <> 0 Then Exit Try
            If WriteBdList(PI_HdStruct, PI_MntYmd, PO_ErrMsg) <> 0 Then Exit Try

            If PI_CanCommit Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Try
                End If
                blnTran = False
            End If
            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            intRtn = -255
        Finally
            If blnTran Then m_Com01.RollBack()
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' 一括消費税伝票の更新（請求確定チェックなし）
    ''' </summary>
    Public Function UpdateOneDenpyo_IkkatuZei(ByRef PI_HdStruct As gtypUriHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean _
                                            , ByRef PO_ErrMsg As String, ByVal PI_ChkInpYmd As Boolean) As Integer
        ' No billing check, the order counter is compared, and SIME_YMD_INIT is not set.
        Return UpdateOneDenpyo(PI_HdStruct, PI_MntYmd, PI_CanCommit, PO_ErrMsg, PI_ChkInpYmd, False, False, False)
    End Function
#End Region

#Region "一伝票の削除"
    ''' <summary>
    ''' 売上伝票１件を削除する
    ''' </summary>
    ''' <returns>0:正常 -150:他で削除済 -100:他で更新済 -255:エラー</returns>
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypUriHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean _
                                  , ByRef PO_ErrMsg As String _
                                  , ByVal PI_ChkInpYmd As Boolean, ByVal PI_ChkSeiqKakutei As Boolean) As Integer
        ' The single-slip delete is the list delete with no extra slips.
        Return DeleteDenpyoLst(PI_HdStruct, Nothing, PI_MntYmd, PI_CanCommit, PO_ErrMsg, PI_ChkInpYmd, PI_ChkSeiqKakutei)
    End Function

    ''' <summary>
    ''' 一括レンタル伝票を、継続して作成された伝票（PI_DeleteUriDenLst）とともに削除する
    ''' </summary>
    Public Function DeleteOneDenpyo_IkkatuRental(ByRef PI_HdStruct As gtypUriHd, ByRef PI_DeleteUriDenLst As List(Of gtypUriHd) _
                                               , ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String _
                                               , ByVal PI_ChkInpYmd As Boolean, ByVal PI_ChkSeiqKakutei As Boolean) As Integer
        Return DeleteDenpyoLst(PI_HdStruct, PI_DeleteUriDenLst, PI_MntYmd, PI_CanCommit, PO_ErrMsg, PI_ChkInpYmd, PI_ChkSeiqKakutei)
    End Function

    ''' <summary>
    ''' 一括消費税伝票の削除（請求確定チェックなし）
    ''' </summary>
    Public Function DeleteOneDenpyo_IkkatuZei(ByRef PI_HdStruct As gtypUriHd, ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean _
                                            , ByRef PO_ErrMsg As String, ByVal PI_ChkInpYmd As Boolean) As Integer
        Return DeleteDenpyoLst(PI_HdStruct, Nothing, PI_MntYmd, PI_CanCommit, PO_ErrMsg, PI_ChkInpYmd, False)
    End Function

    ''' <summary>
    ''' 決算伝票の削除（呼び出し側のトランザクション内、データNo指定）
    ''' </summary>
    Public Function DeleteOneDenpyo_Kessan(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_MntYmd As String _
                                         , ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' No checks, locks or transaction of its own; the caller must already hold them.
        Return Delete_D11_D12(PI_KaisyaCd, PI_DataNo, PO_ErrMsg)
    End Function

    Private Function DeleteDenpyoLst(ByRef PI_HdStruct As gtypUriHd, ByVal PI_AddLst As List(Of gtypUriHd) _
                                   , ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String _
                                   , ByVal PI_ChkInpYmd As Boolean, ByVal PI_ChkSeiqKakutei As Boolean) As Integer
        Dim blnTran As Boolean = False
        Dim intRtn As Integer = -255
        Dim lstDel As New List(Of gtypUriHd)

        Try
            PO_ErrMsg = ""
            ' The main slip is handled first; extra entries with the main DATA_NO are skipped so
            ' it is not deleted twice.
            lstDel.Add(PI_HdStruct)
            If PI_AddLst IsNot Nothing Then
                For Each typHd As gtypUriHd In PI_AddLst
                    If typHd.DATA_NO <> PI_HdStruct.DATA_NO Then lstDel.Add(typHd)
                Next
            End If
            For Each typHd As gtypUriHd In lstDel
                ' Every slip is checked before any lock is taken, and one failure stops the whole
                ' delete.
                If ChkDenpyo(typHd, PI_ChkInpYmd, PI_ChkSeiqKakutei, PO_ErrMsg) <> 0 Then Exit Try
            Next

            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If

            ' Slips are locked and deleted one at a time; with an own transaction, any failure
            ' rolls back all of them.
            For Each typHd As gtypUriHd In lstDel
                intRtn = Lock_D11_URI_HD(typHd.KAISYA_CD, typHd.DATA_NO, typHd.CNTER, PO_ErrMsg)
                '受注ヘッダは削除元で先にロック・更新していることがあるため、レコード№は比べない
                If intRtn = 0 Then intRtn = LockRelation(typHd, False, PO_ErrMsg)
                If intRtn <> 0 Then Exit Try
                intRtn = -255
                If Delete_D11_D12(typHd.KAISYA_CD, typHd.DATA_NO, PO_ErrMsg) <> 0 Then Exit Try
            Next

            If PI_CanCommit Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Try
                End If
                blnTran = False
            End If
            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            intRtn = -255
        Finally
            If blnTran Then m_Com01.RollBack()
        End Try

        Return intRtn
    End Function
#End Region

#Region "チェック・ロック"
    ''' <summary>
    ''' 入力可能年月日・請求確定のチェック
    ''' </summary>
    Private Function ChkDenpyo(ByRef PI_Hd As gtypUriHd, ByVal PI_ChkInpYmd As Boolean, ByVal PI_ChkSeiqKakutei As Boolean _
                             , ByRef PO_ErrMsg As String) As Integer
        If PI_ChkInpYmd Then
            ' Dates are compared as strings, and a blank limit disables that side of the check.
            If Trim(FK01.gunyINP_MIN_YMD) <> "" AndAlso FK01.gunyINP_MIN_YMD > PI_Hd.DEN_YMD Then
                PO_ErrMsg = "売上日には、入力可能年月日自(" & FK01.gunyINP_MIN_YMD & ")以降の日付のみ指定可能です。" _
                          & "（伝票No[" & PI_Hd.DEN_NO & "]）"
                Return -255
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" AndAlso PI_Hd.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                PO_ErrMsg = "売上日には、入力可能年月日至(" & FK01.gunyINP_MAX_YMD & ")以前の日付のみ指定可能です。" _
                          & "（伝票No[" & PI_Hd.DEN_NO & "]）"
                Return -255
            End If
        End If

        '原価のみ変更は請求確定後でも登録できる
        If PI_ChkSeiqKakutei AndAlso Not PI_Hd.IsGenkaOnlyEdit AndAlso PI_Hd.SEQSK_CD.Trim <> "" AndAlso PI_Hd.SIME_YMD.Trim <> "" Then
            Dim ds As DataSet = Nothing
            Try
                Select Case BizSql_Select(m_Com01, "SELECT ISNULL(SEIQ_KAKUTEI_YMD, '') AS SEIQ_KAKUTEI_YMD FROM M32_TOKSK " _
                                                 & "WHERE KAISYA_CD = @p0 AND TOKSK_CD = @p1", ds, FK01.gstrKaiCd, PI_Hd.SEQSK_CD)
                    Case Com01Def.Com01Err.Ok
                        Dim strKakutei As String = CStr(ds.Tables(0).Rows(0)("SEIQ_KAKUTEI_YMD")).Trim
                        ' A closing date on or before the confirmed billing date blocks the save.
                        If strKakutei <> "" AndAlso PI_Hd.SIME_YMD <= strKakutei Then
                            PO_ErrMsg = "請求確定済（請求確定年月日[" & strKakutei & "]）のため、登録できません。" _
                                      & "（伝票No[" & PI_Hd.DEN_NO & "]）"
                            Return -255
                        End If
                    ' A missing customer passes the check.
                    Case Com01Def.Com01Err.Inv
                    Case Else
                        PO_ErrMsg = "得意先マスタの読み込みに失敗しました。"
                        Return -255
                End Select
            Finally
                If ds IsNot Nothing Then ds.Dispose()
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' 関連する得意先・受注ヘッダのロック（CNTER が -1 の時はロックしない）
    ''' </summary>
    ''' <param name="PI_ChkJyuCnter">Trueの時は受注ヘッダの読込時のレコード№と比べる</param>
    Private Function LockRelation(ByRef PI_Hd As gtypUriHd, ByVal PI_ChkJyuCnter As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer
        ' A counter of -1 means the caller asked for no customer lock.
        If PI_Hd.M32_CNTER <> -1 Then
            intRtn = Lock_M32_TOKSK(PI_Hd.KAISYA_CD, PI_Hd.TOKSK_CD, False, PI_Hd.SIME_TYPE, PO_ErrMsg, PI_Hd.M32_CNTER, "")
            If intRtn <> 0 Then Return intRtn
        End If
        ' The order header is handled only when the slip is linked to one (JDATA_NO ≠ 0) and its
        ' counter is not -1.
        If PI_Hd.CNTER_Jyu <> -1 AndAlso PI_Hd.JDATA_NO <> 0 Then
            ' Passing -1 locks the row without comparing the counter.
            intRtn = Lock_D06_JYU_HD(PI_Hd.KAISYA_CD, PI_Hd.JDATA_NO, PO_ErrMsg, If(PI_ChkJyuCnter, PI_Hd.CNTER_Jyu, -1))
            If intRtn <> 0 Then Return intRtn
            ' The order header is updated right after its lock, within the same transaction.
            intRtn = Update_D06_JYU_HD(PI_Hd.KAISYA_CD, PI_Hd.JDATA_NO, PO_ErrMsg)
            If intRtn <> 0 Then Return intRtn
        End If
        Return 0
    End Function

    ''' <summary>
    ''' 売上データヘッダのロック
    ''' </summary>
    ''' <param name="PI_OldCnter">読込時のレコード№（-1:比べない）</param>
    ''' <returns>0:正常 -150:削除済 -100:他で更新済 -255:エラー</returns>
    Private Function Lock_D11_URI_HD(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_OldCnter As Integer _
                                   , ByRef PO_ErrMsg As String) As Integer
        ' UPDLOCK keeps the row locked until the transaction ends, so the lock holds across the
        ' writes that follow.
        Return LockRec("SELECT CNTER FROM D11_URI_HD WITH (UPDLOCK) WHERE KAISYA_CD = @p0 AND DATA_NO = @p1", PI_OldCnter _
                     , "売上データヘッダ　データNo[" & PI_DataNo & "]", PO_ErrMsg, PI_KaisyaCd, PI_DataNo)
    End Function

    ''' <summary>
    ''' 行ロック共通（CNTER を読み、読込時の値と比べる）
    ''' </summary>
    Private Function LockRec(ByVal PI_Sql As String, ByVal PI_OldCnter As Integer, ByVal PI_RecNm As String _
                           , ByRef PO_ErrMsg As String, ByVal ParamArray PI_Prm() As Object) As Integer
        Dim ds As DataSet = Nothing
        Try
            Select Case BizSql_Select(m_Com01, PI_Sql, ds, PI_Prm)
                Case Com01Def.Com01Err.Ok
                    ' Rows(0) exists because Ok is returned only when a row was found; -1 disables
                    ' the comparison.
                    If PI_OldCnter <> -1 AndAlso PI_OldCnter <> CInt(ds.Tables(0).Rows(0)("CNTER")) Then
                        PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。" & vbCrLf & "(" & PI_RecNm & ")"
                        Return -100
                    End If
                    Return 0
                ' Inv means the row is gone, reported as -150.
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理により削除されています。" & vbCrLf & "(" & PI_RecNm & ")"
                    Return -150
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。" & vbCrLf & "(" & PI_RecNm & ")"
                    Return -255
                Case Else
                    PO_ErrMsg = "ロックに失敗しました。" & vbCrLf & "(" & PI_RecNm & ")"
                    Return -255
            End Select
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function
#End Region

#Region "D11_URI_HD / D12_URI_BD 書き込み"
    ''' <summary>税抜金額＋一括税の合計（削除行を除く）</summary>
    Private Shared Function CalcTotalKin(ByRef PI_Hd As gtypUriHd) As Decimal
        Dim decTotal As Decimal = 0
        For Each typBd As gtypUriBd In PI_Hd.Bd
            If typBd.DelChk OrElse typBd.KousinSiji = enmKouSiji.Del Then Continue For
            ' ZEI is left out; each line adds its tax-exclusive amount plus the slip-level tax, so
            ' ZEIOFF 1000, a base-fee line of 200 and a guarantee line of 50 total 1250.
            decTotal += typBd.ZEIOFF + typBd.IKKATUZEI + typBd.KihonLine.ZEIOFF + typBd.KihonLine.IKKATUZEI _
                      + typBd.HosyoLine.ZEIOFF + typBd.HosyoLine.IKKATUZEI
        Next
        Return decTotal
    End Function

    Private Shared ReadOnly C_HD_COLS() As String = {"DEN_NO", "DEN_YMD", "SETL_YMD", "START_YMD", "HAIT_YMD", "HAIT_TIME", "HENK_YMD",
        "JDATA_NO", "JYU_NO", "JMEI_SEQ", "SYUKKA_DATA_NO", "HENK_DATA_NO", "TOKSK_CD", "TOKSK_NM1", "TOKSK_NM2", "SEQSK_CD",
        "GENBA_CD", "GENBA_NM1", "GENBA_NM2", "POST_NO", "ADR1", "ADR2", "TELNO", "GOTANTOU", "TOKSK_TNO", "GENKAKE_FL", "SIME_TYPE", "SIME_YMD", "SIME_YMD_INIT",
        "MON_SIMYMD", "KESSAN_SETL_YMD", "TAX_PROC_FL", "TAN_CD", "BUKA_CD", "JIGYOU_CD", "KENMEI", "TEKI_CD", "TEKI_NM", "MEMO",
        "CHECK_FL", "DEN_FL", "KEIJO_FL", "KEIZOKU_FL", "TENSO_FL", "RENTAL_FL", "SEIQ_FL", "IMPORT_FL", "TOTAL_KIN", "INPMAN"}

    Private Shared Function HdValues(ByRef PI_Hd As gtypUriHd) As Object()
        With PI_Hd
            Return New Object() {.DEN_NO, .DEN_YMD, .SETL_YMD, .START_YMD, .HAIT_YMD, .HAIT_TIME, .HENK_YMD,
                .JDATA_NO, .JYU_NO, .JMEI_SEQ, .SYUKKA_DATA_NO, .HENK_DATA_NO, .TOKSK_CD, .TOKSK_NM1, .TOKSK_NM2, .SEQSK_CD,
                .GENBA_CD, .GENBA_NM1, .GENBA_NM2, .POST_NO, .ADR1, .ADR2, .TELNO, .GOTANTOU, .TOKSK_TNO, .GENKAKE_FL, .SIME_TYPE, .SIME_YMD, .SIME_YMD_INIT,
                .MON_SIMYMD, .KESSAN_SETL_YMD, .TAX_PROC_FL, .TAN_CD, .BUKA_CD, .JIGYOU_CD, .KENMEI, .TEKI_CD, .TEKI_NM, .MEMO,
                .CHECK_FL, .DEN_FL, .KEIJO_FL, .KEIZOKU_FL, .TENSO_FL, .RENTAL_FL, .SEIQ_FL, .IMPORT_FL, .TOTAL_KIN,
                If(.INPMAN = "", FK01.gstrInpMan, .INPMAN)}
        End With
    End Function

    Private Function Insert_D11_URI_HD(ByRef PI_Hd As gtypUriHd, ByVal PI_SokudenMark As Decimal, ByVal PI_MntYmd As String _
                                     , ByRef PO_ErrMsg As String) As Integer
        PI_Hd.TOTAL_KIN = CalcTotalKin(PI_Hd)
        Dim lstVal As New List(Of Object)(HdValues(PI_Hd))
        Dim sql As New System.Text.StringBuilder
        sql.Append("INSERT INTO D11_URI_HD (" & String.Join(", ", C_HD_COLS) & ", KAISYA_CD, DATA_NO, SOKUDEN_MARK, TRK_YMD, MNT_YMD, CHG_YMD, CNTER) VALUES (")
        For i As Integer = 0 To C_HD_COLS.Length - 1
            sql.Append("@p" & i & ", ")
        Next
        Dim n As Integer = C_HD_COLS.Length
        ' With 49 columns this gives KAISYA_CD=@p49, DATA_NO=@p50, SOKUDEN_MARK=@p51 and @p52 for
        ' all three dates, and CNTER starts at literal 1.
        sql.Append("@p" & n & ", @p" & (n + 1) & ", @p" & (n + 2) & ", @p" & (n + 3) & ", @p" & (n + 3) & ", @p" & (n + 3) & ", 1)")
        lstVal.AddRange(New Object() {PI_Hd.KAISYA_CD, PI_Hd.DATA_NO, PI_SokudenMark, PI_MntYmd})
        ' Mirrors the CNTER of 1 that is inserted.
        PI_Hd.CNTER = 1
        Return RunWrite(sql.ToString, lstVal.ToArray, "売上データヘッダの追加", "データNo[" & PI_Hd.DATA_NO & "]", PO_ErrMsg)
    End Function

    Private Function Update_D11_URI_HD(ByRef PI_Hd As gtypUriHd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        PI_Hd.TOTAL_KIN = CalcTotalKin(PI_Hd)
        Dim lstVal As New List(Of Object)(HdValues(PI_Hd))
        Dim sql As New System.Text.StringBuilder("UPDATE D11_URI_HD SET ")
        For i As Integer = 0 To C_HD_COLS.Length - 1
            sql.Append(C_HD_COLS(i) & " = @p" & i & ", ")
        Next
        Dim n As Integer = C_HD_COLS.Length
        ' No counter in the WHERE clause: the comparison was made in Lock_D11_URI_HD under
        ' UPDLOCK.
        sql.Append("MNT_YMD = @p" & n & ", CHG_YMD = @p" & n & ", CNTER = CNTER + 1 ")
        sql.Append("WHERE KAISYA_CD = @p" & (n + 1) & " AND DATA_NO = @p" & (n + 2))
        lstVal.AddRange(New Object() {PI_MntYmd, PI_Hd.KAISYA_CD, PI_Hd.DATA_NO})
        ' Mirrors the database increment.
        PI_Hd.CNTER += 1
        Return RunWrite(sql.ToString, lstVal.ToArray, "売上データヘッダの更新", "データNo[" & PI_Hd.DATA_NO & "]", PO_ErrMsg)
    End Function

    Private Function Delete_D11_D12(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Detail rows are deleted before their header.
        Dim intRtn As Integer = RunWrite("DELETE FROM D12_URI_BD WHERE KAISYA_CD = @p0 AND DATA_NO = @p1", New Object() {PI_KaisyaCd, PI_DataNo} _
                                       , "売上データボディの削除", "データNo[" & PI_DataNo & "]", PO_ErrMsg)
        If intRtn <> 0 Then Return intRtn
        Return RunWrite("DELETE FROM D11_URI_HD WHERE KAISYA_CD = @p0 AND DATA_NO = @p1", New Object() {PI_KaisyaCd, PI_DataNo} _
                      , "売上データヘッダの削除", "データNo[" & PI_DataNo & "]", PO_ErrMsg)
    End Function

    ''' <summary>
    ''' 明細を KousinSiji に従って書き込む（Add:追加 Upd:更新 Del:削除、基本料行・補償料行は各行の指示）
    ''' </summary>
    Private Function WriteBdList(ByRef PI_Hd As gtypUriHd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        ' New sequence numbers start above both the recorded maximum and any number in the list,
        ' so they never collide with saved rows.
        Dim intMaxSeq As Integer = PI_Hd.Max_MEI_SEQ
        For Each typBd As gtypUriBd In PI_Hd.Bd
            If intMaxSeq < typBd.MEI_SEQ Then intMaxSeq = typBd.MEI_SEQ
        Next

        For i As Integer = 0 To PI_Hd.Bd.Count - 1
            Dim typBd As gtypUriBd = PI_Hd.Bd(i)
            Select Case typBd.KousinSiji
                Case enmKouSiji.Add
                    ' An added row that was then ticked for deletion is never written.
                    If typBd.DelChk Then Continue For
                    If typBd.MEI_SEQ = 0 Then
                        intMaxSeq += 1
                        typBd.MEI_SEQ = intMaxSeq
                    End If
                    If WriteBdLine(PI_Hd, typBd, FKDef.genmGyoSyuFl.StdLine, enmKouSiji.Add, PI_MntYmd, PO_ErrMsg) <> 0 Then Return -255
                    ' Sub-lines are inserted only when their own instruction is Add.
                    If typBd.KihonLine.KousinSiji = enmKouSiji.Add Then
                        If WriteBdLine(PI_Hd, typBd, FKDef.genmGyoSyuFl.KihonLine, enmKouSiji.Add, PI_MntYmd, PO_ErrMsg) <> 0 Then Return -255
                    End If
                    If typBd.HosyoLine.KousinSiji = enmKouSiji.Add Then
                        If WriteBdLine(PI_Hd, typBd, FKDef.genmGyoSyuFl.HosyoLine, enmKouSiji.Add, PI_MntYmd, PO_ErrMsg) <> 0 Then Return -255
                    End If
                Case enmKouSiji.Del
                    ' Deleting by MEI_SEQ alone removes the main, base-fee and guarantee rows
                    ' together.
                    If RunWrite("DELETE FROM D12_URI_BD WHERE KAISYA_CD = @p0 AND DATA_NO = @p1 AND MEI_SEQ = @p2" _
                              , New Object() {PI_Hd.KAISYA_CD, PI_Hd.DATA_NO, typBd.MEI_SEQ} _
                              , "売上データボディの削除", "データNo[" & PI_Hd.DATA_NO & "]　明細SEQ[" & typBd.MEI_SEQ & "]", PO_ErrMsg) <> 0 Then Return -255
                Case Else
                    ' The main line is written only for Upd; the sub-lines follow their own
                    ' instructions, and WriteBdLine ignores instructions other than Add, Upd and
                    ' Del.
                    If typBd.KousinSiji = enmKouSiji.Upd Then
                        If WriteBdLine(PI_Hd, typBd, FKDef.genmGyoSyuFl.StdLine, enmKouSiji.Upd, PI_MntYmd, PO_ErrMsg) <> 0 Then Return -255
                    End If
                    If WriteBdLine(PI_Hd, typBd, FKDef.genmGyoSyuFl.KihonLine, typBd.KihonLine.KousinSiji, PI_MntYmd, PO_ErrMsg) <> 0 Then Return -255
                    If WriteBdLine(PI_Hd, typBd, FKDef.genmGyoSyuFl.HosyoLine, typBd.HosyoLine.KousinSiji, PI_MntYmd, PO_ErrMsg) <> 0 Then Return -255
            End Select
            ' Stored back so the assigned MEI_SEQ reaches the caller's list.
            PI_Hd.Bd(i) = typBd
        Next
        ' Kept so later saves number above it.
        PI_Hd.Max_MEI_SEQ = intMaxSeq
        Return 0
    End Function

    ''' <summary>
    ''' 46 columns; WriteBdLine's fixed offsets (o+7 KAZEI_CD … o+25 NISSU) depend on this order.
    ''' </summary>
    Private Shared ReadOnly C_BD_COLS() As String = {"LINE_NO", "DENKU_CD", "SOUKO_CD", "HIN_CD", "HIN_NM1", "KIKAKU", "HIN_SYU_CD",
        "KAZEI_CD", "ZEIRIT", "SUR", "TANI_NM", "TANKA", "KIN", "ZEIOFF", "ZEI", "IKKATUZEI", "GENTANKA", "GENKA", "GEN_ZEIOFF", "GEN_ZEI",
        "HAIT_KBN", "HENK_YMD", "KIKAN_FROM", "KIKAN_TO", "TUKISU", "NISSU", "NISSU_HOSYO_NASI", "OFF_YMD", "ODOMETER_START", "ODOMETER_END",
        "BIKOU", "SIRSK_CD", "SIR_DATA_NO", "SET_OYAKO_FL", "CHECK_MK", "JDATA_NO", "JYU_NO", "JMEI_SEQ", "JLINE_NO", "SYUKKA_DATA_NO",
        "HENK_DATA_NO", "KEIZOKU_FL", "RENTAL_FL", "RENT_MEIS_TYPE", "TUKITANKA_KOTEI_FL", "INPMAN"}

    ''' <summary>
    ''' 明細１行（通常行・基本料行・補償料行）を追加・更新・削除する
    ''' </summary>
    Private Function WriteBdLine(ByRef PI_Hd As gtypUriHd, ByRef PI_Bd As gtypUriBd, ByVal PI_GyoSyu As FKDef.genmGyoSyuFl _
                               , ByVal PI_Siji As enmKouSiji, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        Dim strKey As String = "データNo[" & PI_Hd.DATA_NO & "]　明細SEQ[" & PI_Bd.MEI_SEQ & "]　行種類[" & CInt(PI_GyoSyu) & "]"
        Dim objKey() As Object = {PI_Hd.KAISYA_CD, PI_Hd.DATA_NO, PI_Bd.MEI_SEQ, PI_GyoSyu}
        Const C_WHERE As String = " WHERE KAISYA_CD = @p0 AND DATA_NO = @p1 AND MEI_SEQ = @p2 AND GYO_SYU_FL = @p3"

        If PI_Siji = enmKouSiji.Del Then
            ' Deletes only this line type of the row.
            Return RunWrite("DELETE FROM D12_URI_BD" & C_WHERE, objKey, "売上データボディの削除", strKey, PO_ErrMsg)
        End If
        ' Other instructions, such as Skip, write nothing and count as success.
        If PI_Siji <> enmKouSiji.Add AndAlso PI_Siji <> enmKouSiji.Upd Then Return 0

        '通常行の値に、基本料行・補償料行は金額・税の項目を置き換える
        Dim lstVal As New List(Of Object)(objKey)
        With PI_Bd
            lstVal.AddRange(New Object() {.LINE_NO, .DENKU_CD, .SOUKO_CD, .HIN_CD, .HIN_NM1, .KIKAKU, .HIN_SYU_CD,
                .KAZEI_CD, .ZEIRIT, .SUR, .TANI_NM, .TANKA, .KIN, .ZEIOFF, .ZEI, .IKKATUZEI, .GENTANKA, .GENKA, .GEN_ZEIOFF, .GEN_ZEI,
                .HAIT_KBN, .HENK_YMD, .KIKAN_FROM, .KIKAN_TO, .TUKISU, .NISSU, .NISSU_HOSYO_NASI,
                If(.OFF_YMD_Lst IsNot Nothing AndAlso .OFF_YMD_Lst.Count > 0, String.Join(" ", .OFF_YMD_Lst), .OFF_YMD),
                .ODOMETER_START, .ODOMETER_END, .BIKOU, .SIRSK_CD, .SIR_DATA_NO, .SET_OYAKO_FL, .CHECK_MK,
                .JDATA_NO, .JYU_NO, .JMEI_SEQ, .JLINE_NO, .SYUKKA_DATA_NO, .HENK_DATA_NO, .KEIZOKU_FL, .RENTAL_FL,
                .RENT_MEIS_TYPE, .TUKITANKA_KOTEI_FL, If(.INPMAN = "", FK01.gstrInpMan, .INPMAN)})
        End With
        ' Sub-lines copy the main line's descriptive values and replace the tax class, rate,
        ' price, amount, tax and cost values; the period and days are replaced only when the
        ' sub-line has them.
        If PI_GyoSyu <> FKDef.genmGyoSyuFl.StdLine Then
            Dim typSub As gtypUriBd2 = If(PI_GyoSyu = FKDef.genmGyoSyuFl.KihonLine, PI_Bd.KihonLine, PI_Bd.HosyoLine)
            Dim o As Integer = objKey.Length
            lstVal(o + 7) = typSub.KAZEI_CD : lstVal(o + 8) = typSub.ZEIRIT
            lstVal(o + 11) = typSub.TANKA : lstVal(o + 12) = typSub.KIN : lstVal(o + 13) = typSub.ZEIOFF
            lstVal(o + 14) = typSub.ZEI : lstVal(o + 15) = typSub.IKKATUZEI : lstVal(o + 16) = typSub.GENTANKA
            lstVal(o + 17) = typSub.GENKA : lstVal(o + 18) = typSub.GEN_ZEIOFF : lstVal(o + 19) = typSub.GEN_ZEI
            If typSub.KIKAN_FROM <> "" Then lstVal(o + 22) = typSub.KIKAN_FROM
            If typSub.KIKAN_TO <> "" Then lstVal(o + 23) = typSub.KIKAN_TO
            If typSub.NISSU <> 0 Then lstVal(o + 25) = typSub.NISSU
        End If
        lstVal.Add(PI_MntYmd)
        ' With 4 keys and 46 columns, n is 50: INSERT binds @p0..@p49 and @p50 for the three
        ' dates, and UPDATE binds the columns to @p4..@p49 and keys them on @p0..@p3.
        Dim n As Integer = lstVal.Count - 1

        Dim sql As New System.Text.StringBuilder
        If PI_Siji = enmKouSiji.Add Then
            sql.Append("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, GYO_SYU_FL, " & String.Join(", ", C_BD_COLS) & ", TRK_YMD, MNT_YMD, CHG_YMD, CNTER) VALUES (")
            For i As Integer = 0 To n - 1
                sql.Append("@p" & i & ", ")
            Next
            sql.Append("@p" & n & ", @p" & n & ", @p" & n & ", 1)")
            Return RunWrite(sql.ToString, lstVal.ToArray, "売上データボディの追加", strKey, PO_ErrMsg)
        End If

        sql.Append("UPDATE D12_URI_BD SET ")
        For i As Integer = 0 To C_BD_COLS.Length - 1
            sql.Append(C_BD_COLS(i) & " = @p" & (i + objKey.Length) & ", ")
        Next
        sql.Append("MNT_YMD = @p" & n & ", CHG_YMD = @p" & n & ", CNTER = CNTER + 1" & C_WHERE)
        Dim intCnt As Integer
        Dim intRtn As Integer = RunWrite(sql.ToString, lstVal.ToArray, "売上データボディの更新", strKey, PO_ErrMsg, intCnt)
        ' Updating zero rows means the line was deleted elsewhere, so -150 is returned.
        If intRtn = 0 AndAlso intCnt = 0 Then
            PO_ErrMsg = "他の端末または他の処理により削除されています。" & vbCrLf & "(売上データボディ　" & strKey & ")"
            Return -150
        End If
        Return intRtn
    End Function

    ''' <summary>
    ''' 更新系SQLの実行とエラーメッセージ作成
    ''' </summary>
    Private Function RunWrite(ByVal PI_Sql As String, ByVal PI_Prm() As Object, ByVal PI_Syori As String, ByVal PI_Key As String _
                            , ByRef PO_ErrMsg As String, Optional ByRef PO_Cnt As Integer = 0) As Integer
        ' PO_Cnt is optional and returns the affected row count for callers that need it.
        Select Case BizSql_Run(m_Com01, PI_Sql, PO_Cnt, PI_Prm)
            Case Com01Def.Com01Err.Ok
                Return 0
            Case Com01Def.Com01Err.PrKeyErr
                ' A duplicate key is reported as a concurrency conflict (-100).
                PO_ErrMsg = "他の端末または他の処理で同じキーのデータが登録されています。" & vbCrLf & "(" & PI_Syori & "　" & PI_Key & ")"
                Return -100
            Case Com01Def.Com01Err.LockErr
                PO_ErrMsg = "他の端末または他の処理で処理中のため、処理ができませんでした。" & vbCrLf & "(" & PI_Syori & "　" & PI_Key & ")"
                Return -255
            Case Else
                ' Other failures append the connection's own error text.
                PO_ErrMsg = PI_Syori & "に失敗しました。" & vbCrLf & "(" & PI_Key & ")" & vbCrLf & m_Com01.ErrMsg
                Return -255
        End Select
    End Function
#End Region

End Class
