' Inserts, updates or deletes one order slip: a D06 header row plus D07 body lines, each of which
' may carry a base-purchase sub-line and a warranty sub-line. All three functions follow the same
' path. They check DEN_YMD against the global min/max input dates, open a transaction only when
' PI_CanCommit is True, and adjust the linked estimate header (D01) when MDATA_NO is non-zero.
' They then write the slip rows, add D06/D07 log rows when gunyRIREKI_KBN is Yes, and commit. A
' transaction flag shared with each Finally block makes every exit before the commit roll back, so
' callers get 0 with all changes applied, or a non-zero code with this call's own transaction
' undone.
Imports MiteRio.FK01

Partial Public Class CLS_D06_Jyu

#Region "定数・変数定義"

#End Region

#Region "担当一伝票の追加/更新［受発注入力担当用］"

    ''' <summary>
    ''' 担当一伝票の追加を行う［受発注入力担当用］
    ''' </summary>
    ''' <param name="PI_HdStruct">追加対象伝票のヘッダー部・明細部情報［IN］</param>
    ''' <param name="PI_MntYmd">メンテ年月日［IN］</param>
    ''' <param name="PI_CanCommit">コミットする場合はtrue</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ［OUT］</param>
    ''' <param name="PO_SaiWrnMsg">採番警告メッセージ（要連絡）［OUT］</param>
    ''' <returns>0:正常　それ以外：エラー</returns>
    ''' <remarks></remarks>
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypJyuHd _
                                  , ByVal PI_MntYmd As String _
                                  , ByVal PI_CanCommit As Boolean _
                                  , ByRef PO_ErrMsg As String _
                                  , ByRef PO_SaiWrnMsg As String _
                                    ) As Integer

        ' Slip-category code passed to FK01_GetSaiban. It selects which number series the new slip
        ' draws its data number from.
        Const RTN_BUNRUI_CD As String = "4"         '伝票分類
        ' True only between a successful BeginTrans and a successful Commit. Finally reads it to
        ' decide whether this call must roll back its own transaction.
        Dim PW_TranStartFlg As Boolean = False

        ' Every Return inside this Try, including the early validation returns, still passes
        ' through Finally, so no exit path leaves an open transaction behind.
        Try

            '-------------------------------------------------------------
            '   初期処理
            '-------------------------------------------------------------
            '--- 変数初期化
            PO_ErrMsg = ""
            ' Cleared up front so callers can test for an empty warning on success. It is only
            ' filled at the end, after the commit has succeeded.
            PO_SaiWrnMsg = ""

            '---［入力条件チェック］受注日（受発注入力可能年月日）※Insertは2005/4/1以降
            If Trim(gunyINP_MIN_YMD_JYUHTU) <> "" Then
                ' Both bounds are inclusive. A DEN_YMD equal to the minimum makes this strict
                ' comparison false, so the slip passes. A blank setting skips the check entirely.
                If gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "受注日には、受発注入力可能年月日" _
                              & "自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の" _
                              & "日付のみ指定可能です。"
                    ' Validation fails before any transaction is opened, so there is nothing to
                    ' roll back here.
                    Return -255
                End If
            End If
            '---［入力条件チェック］受注日（受発注入力可能年月日）
            If Trim(gunyINP_MAX_YMD_JYUHTU) <> "" Then
                ' Mirrors the minimum check. Only a DEN_YMD strictly greater than the configured
                ' maximum is rejected, and a blank maximum means no upper limit.
                If PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD_JYUHTU Then
                    PO_ErrMsg = "受注日には、受発注入力可能年月日" _
                              & "至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の" _
                              & "日付のみ指定可能です。"
                    Return -255
                End If
            End If

            '-------------------------------------------------------------
            '   登録・修正処理
            '-------------------------------------------------------------
            '---トランザクションスタート
            If PI_CanCommit Then
                ' When PI_CanCommit is False, no transaction is opened here. The caller must
                ' already hold one, because every write below goes through the same m_Com01.
                If m_Com01.BeginTrans() <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Return -255
                End If
                ' Set only after BeginTrans returns 0. A failed start therefore never triggers a
                ' rollback in Finally.
                PW_TranStartFlg = True
            End If

            '---採番
            Dim TYPW_SAI As FKDef.typSaiban

            ' The numbering call fills the TYPW_SAI fields through its ByRef arguments and may set
            ' PO_ErrMsg. Both failure branches return -255, so the caller tells them apart only by
            ' the message left in PO_ErrMsg.
            Select Case FK01_GetSaiban(True, RTN_BUNRUI_CD, PI_HdStruct.DEN_YMD _
                                     , TYPW_SAI.SAIBANHOU _
                                     , TYPW_SAI.DATA_NO _
                                     , TYPW_SAI.DEN_NO _
                                     , PO_ErrMsg _
                                     , TYPW_SAI.MIN_NO _
                                     , TYPW_SAI.MAX_NO)
                Case 0   ' 採番成功
                ' A numbering lock failure is folded into the generic -255 here, unlike the
                ' estimate-lock failures below, which are passed back unchanged.
                Case -150 'データ取得（Lock）失敗
                    Return -255
                Case Else 'その他エラー
                    Return -255
            End Select

            ' PI_HdStruct is ByRef, so the new data number goes back to the caller. The header
            ' insert, every body-line insert and the log calls below also depend on it.
            PI_HdStruct.JDATA_NO = TYPW_SAI.DATA_NO
            ' For the input-style numbering method, the slip number the caller already put in
            ' JYU_NO is kept. For any other method, it is overwritten with the generated number.
            If TYPW_SAI.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then    '両方向①or会社別連番②の場合は、伝票NOを採番しておく
                PI_HdStruct.JYU_NO = CStr(TYPW_SAI.DEN_NO)
            End If

            '--- D01_MIT_HD.JyuRelayFlを変更（受注を作成できることを示す）
            If PI_HdStruct.MDATA_NO <> 0 Then

                '---ロック処理
                Dim RecStatus As Integer = Lock_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER_Mit)
                ' The estimate header is locked with the counter value the caller read earlier
                ' (CNTER_Mit). This comes before the update that marks it as having an order.
                Select Case RecStatus
                    Case 0   ' 処理成功
                    ' Lock codes -150 and -100 are returned unchanged instead of -255, so the
                    ' caller can tell that the estimate row is gone. Finally still rolls back the
                    ' numbering already done.
                    Case Is = -150, -100 'データ取得失敗（既に削除されている場合）
                        Return RecStatus

                    Case Else 'その他エラー
                        Return -255
                End Select

                ' Marks the estimate header as having an order (JyuRelayFl = Ari). It runs only
                ' for slips created from an estimate, that is, when MDATA_NO is non-zero.
                Select Case Update_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, FKDef.genmJyuRelayFl.Ari, PI_MntYmd, PO_ErrMsg)
                    Case 0   ' 処理成功
                    Case Else 'その他エラー
                        Return -255
                End Select
            End If

            ''---売上実績チェック
            ''  前提条件：削除データには出荷実績データが存在しない（比較的、売上データ関連ファイルのデータ整合性は担保されているという認識）
            '必要な項目は揃っておらず、チェックは出来ない。ヘッダー単位のカウントだから、突合できない。　2011.12.01


            '---登録処理
            Select Case Insert_D06_JYU_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
                ' The header row must exist before the body lines are written. The lines are keyed
                ' by the same KAISYA_CD and JDATA_NO.
                Case 0   ' 登録成功
                Case Else 'その他エラー
                    Return -255
            End Select

            ' An empty Bd list runs zero times and yields a header-only slip. Any failing line
            ' stops the loop and the whole slip is rolled back.
            For IL_L = 0 To PI_HdStruct.Bd.Count - 1

                '--- 受注明細(行)追加
                Select Case PI_HdStruct.Bd(IL_L).KousinSiji
                    ' For a new slip, only lines marked Add are written. Lines marked Upd or Del
                    ' fall to the empty Case Else and are skipped silently.
                    Case enmKouSiji.Add
                        '---登録処理
                        Select Case Insert_D07_JYU_BD_NrmLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, PI_HdStruct.Bd(IL_L), PI_MntYmd, PO_ErrMsg)
                            Case 0   ' 登録成功
                            Case Else 'その他エラー
                                Return -255
                        End Select

                        ' The base-purchase sub-line is written right after its parent line and
                        ' shares that line's data. It is only inserted when its own KousinSiji is
                        ' Add, and any other value is ignored.
                        Select Case PI_HdStruct.Bd(IL_L).KihonLine.KousinSiji
                            '----------------------------  '基本仕入(行)追加
                            Case enmKouSiji.Add
                                '---登録処理
                                Select Case Insert_D07_JYU_BD_SubLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, PI_HdStruct.Bd(IL_L), FKDef.genmGyoSyuFl.KihonSire, PI_HdStruct.Bd(IL_L).KihonLine, PI_MntYmd, PO_ErrMsg)
                                    Case 0   ' 登録成功
                                    Case Else 'その他エラー
                                        Return -255
                                End Select
                        End Select

                        ' The warranty sub-line follows the same rule as the base-purchase
                        ' sub-line, but passes HosyouMei as the line kind.
                        Select Case PI_HdStruct.Bd(IL_L).HosyoLine.KousinSiji
                            '----------------------------  '保証明細(行)追加
                            Case enmKouSiji.Add
                                '---登録処理
                                Select Case Insert_D07_JYU_BD_SubLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, PI_HdStruct.Bd(IL_L), FKDef.genmGyoSyuFl.HosyouMei, PI_HdStruct.Bd(IL_L).HosyoLine, PI_MntYmd, PO_ErrMsg)
                                    Case 0   ' 登録成功
                                    Case Else 'その他エラー
                                        Return -255
                                End Select
                        End Select

                        ' Done last for each line so that the estimate line is marked as ordered
                        ' only after the order line and its sub-lines were stored.
                        With PI_HdStruct.Bd(IL_L)
                            ' Zero or a negative value means the line is not linked to an estimate
                            ' line. The update uses the line's own MDATA_NO, not the header's.
                            If .MMEI_SEQ_for_JyuSumiFlUpd > 0 Then
                                '受注済フラグ更新
                                Select Case Update_D02_MIT_BD(PI_HdStruct.KAISYA_CD, .MDATA_NO, .MMEI_SEQ_for_JyuSumiFlUpd _
                                                              , FKDef.genmJyuSumiFl.JyutyuZumi, PI_MntYmd, PO_ErrMsg)
                                    Case 0   ' 登録成功
                                    Case Else 'その他エラー
                                        Return -255
                                End Select
                            End If
                        End With


                    ' Upd and Del lines have nothing to update or delete in a slip that is only
                    ' now being created.
                    Case Else

                End Select
            Next IL_L


            '-------------------------------------------------------------
            '   履歴処理
            '-------------------------------------------------------------
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then

                '--- 履歴テーブル（D06_JYU_HD_LOG）
                Select Case Insert_DR06_JYU_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, FKDef.genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)
                    ' The log calls pass only the company and data number, so they run after all
                    ' rows for this JDATA_NO have been written.
                    Case 0   ' 登録成功
                    Case Else 'その他エラー
                        Return -255
                End Select
                ''--- 履歴テーブル（D07_JYU_BD_LOG)
                Select Case Insert_DR07_JYU_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO _
                                                     , FKDef.genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)

                    Case 0   ' 登録成功
                    Case Else 'その他エラー
                        Return -255
                End Select
            End If

            '-------------------------------------------------------------
            '   終了処理
            '-------------------------------------------------------------
            If PI_CanCommit Then
                ' Clearing the flag after the commit keeps Finally from rolling back committed
                ' work. A failed commit returns -255 and leaves the flag set for Finally.
                If m_Com01.Commit() <> 0 Then
                    ' The flag stays True here, so Finally rolls back the failed commit.
                    PO_ErrMsg = "コミットに失敗しました。"
                    Return -255
                End If
                PW_TranStartFlg = False
            End If

            '--- 採番残少警告メッセージ生成
            If TYPW_SAI.MAX_NO <> 0 Then                                            '採番結果に値がある場合
                ' This is evaluated after the commit, so the warning only accompanies a successful
                ' insert. Example: MAX_NO 9,999,999 and DATA_NO 9,960,000 leave 39,999, which is
                ' below 50,000, so the message reports "39,999" (Format "#,##0").
                If TYPW_SAI.MAX_NO - TYPW_SAI.DATA_NO < 50000 Then '残りが5万件を下回っていた場合
                    PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & vbCrLf _
                                 & "伝票分類＝" & "受注" & "のデータNoが、" & vbCrLf _
                                 & "あと " & Format(TYPW_SAI.MAX_NO - TYPW_SAI.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf & vbCrLf _
                                 & "システム担当者に連絡して下さい。"
                End If
            End If

            ' Success returns 0 even when a warning was built. Callers must check PO_SaiWrnMsg
            ' separately.
            Return 0

        Catch oExcept As Exception

            ' GetFrame(0) of a fresh StackTrace is the current method. The message therefore names
            ' the exception, then this class and this function.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString _
                      & vbNewLine & st.GetMethod.Name
            Return -255

        Finally

            '*****バックアウト*****
            If PI_CanCommit Then
                ' The rollback happens only when this call opened the transaction and it is still
                ' uncommitted. With PI_CanCommit False, any partial writes stay in the caller's
                ' transaction for the caller to undo.
                If PW_TranStartFlg = True Then
                    m_Com01.RollBack()
                    PW_TranStartFlg = False
                End If
            End If

        End Try

    End Function

    ''' <summary>
    ''' 担当一伝票の変更登録を行う［受発注入力担当用］
    ''' </summary>
    ''' <param name="PI_HdStruct">追加対象伝票のヘッダー部・明細部情報［IN］</param>
    ''' <param name="PI_MntYmd">メンテ年月日［IN］</param>
    ''' <param name="PI_CanCommit">コミットする場合はtrue</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ［OUT］</param>
    ''' <returns>0:正常　それ以外：エラー</returns>
    ''' <remarks></remarks>
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypJyuHd _
                                  , ByVal PI_MntYmd As String _
                                  , ByVal PI_CanCommit As Boolean _
                                  , ByRef PO_ErrMsg As String _
                                    ) As Integer

        '-------------------------------------------------------------
        '   初期処理
        '-------------------------------------------------------------
        '---変数初期化
        Dim RTN_CD As Integer = -255
        ' True only while this call's own transaction is open. Finally uses it to roll back every
        ' exit that happens before the commit.
        Dim TranStartFlg As Boolean = False
        ' Holds the lock results so that a -150/-100 status can be copied into RTN_CD before
        ' jumping to LOOP_END.
        Dim RecStatus As Integer = 0

        ' Failures after the transaction starts jump to LOOP_END instead of returning directly.
        ' Both routes end in Finally, which performs the rollback.
        Try

            '-------------------------------------------------------------
            '   初期処理
            '-------------------------------------------------------------
            '--- 変数初期化
            PO_ErrMsg = ""

            '---［入力条件チェック］受注日（受発注入力可能年月日）※Update：2005/4/1より前のデータもある
            If Trim(gunyINP_MIN_YMD_JYUHTU) <> "" Then
                ' The same inclusive bounds as the insert check, applied to the stored order date.
                ' A slip outside the input window cannot be changed at all.
                If gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "指定されたデータは、受注日が受発注入力可能年月日" _
                              & "自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。"
                    Return -255
                End If
            End If
            '---［入力条件チェック］受注日（受発注入力可能年月日）
            If Trim(gunyINP_MAX_YMD_JYUHTU) <> "" Then
                If PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD_JYUHTU Then
                    PO_ErrMsg = "指定されたデータは、受注日が受発注入力可能年月日" _
                              & "至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、修正できません。"
                    Return -255
                End If
            End If


            '-------------------------------------------------------------
            '   登録処理
            '-------------------------------------------------------------
            'トランザクションスタート
            If PI_CanCommit Then

                ' As in the insert, this transaction is owned here only when PI_CanCommit is True.
                ' Otherwise the caller's transaction is used.
                If m_Com01.BeginTrans() <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Return -255

                End If
                TranStartFlg = True
            End If

            '--- D01_MIT_HD.JyuRelayFlを変更（受注を作成できることを示す）
            If PI_HdStruct.MDATA_NO <> 0 Then

                '---ロック処理
                RecStatus = Lock_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER_Mit)
                ' On the update path, a missing estimate aborts the whole update, whereas the
                ' delete path ignores the same lock codes.
                Select Case RecStatus
                    Case 0   ' 処理成功
                    Case Is = -150, -100 'データ取得失敗（既に削除されている場合）
                        ' RTN_CD starts at -255, and only these two lock codes replace it. Every
                        ' other GoTo LOOP_END therefore returns -255.
                        RTN_CD = RecStatus
                        GoTo LOOP_END
                    Case Else 'その他エラー
                        GoTo LOOP_END
                End Select

                ' Sets the estimate's order flag to Ari again, even on an update. This keeps the
                ' estimate marked for as long as this order exists.
                Select Case Update_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, FKDef.genmJyuRelayFl.Ari, PI_MntYmd, PO_ErrMsg)
                    Case 0   ' 処理成功
                    Case Else 'その他エラー
                        GoTo LOOP_END
                End Select
            End If


            ''---売上実績チェック
            ''  前提条件：削除データには出荷実績データが存在しない（比較的、売上データ関連ファイルのデータ整合性は担保されているという認識）
            '必要な項目は揃っておらず、チェックは出来ない。ヘッダー単位のカウントだから、突合できない。　2011.12.01

            '--- 受注データ（ヘッダー）
            'ロック処理
            RecStatus = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            ' The header is locked with the counter the caller read (CNTER) before anything in
            ' D06/D07 changes. A -150/-100 result is passed back the same way as for the estimate
            ' lock.
            Select Case RecStatus
                Case 0   ' 処理成功
                Case Is = -150, -100 'データ取得失敗（既に削除されている場合）
                    RTN_CD = RecStatus
                    GoTo LOOP_END
                Case Else 'その他エラー
                    GoTo LOOP_END
            End Select

            '更新処理
            Select Case Update_D06_JYU_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
                Case 0   ' 更新成功
                Case Else 'その他エラー
                    GoTo LOOP_END
            End Select

            ''--- 受注データ（ボディー:行）
            For IL_L = 0 To PI_HdStruct.Bd.Count - 1    '明細（行）数分繰り返し

                ' Each line's KousinSiji picks the action: Add inserts the line, Upd rewrites it
                ' and then handles its sub-lines independently, and Del removes it. Lines with any
                ' other value are left as they are.
                Select Case PI_HdStruct.Bd(IL_L).KousinSiji

                    '----------------------------  '新規（行）追加
                    Case enmKouSiji.Add
                        '登録処理
                        Select Case Insert_D07_JYU_BD_NrmLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, PI_HdStruct.Bd(IL_L), PI_MntYmd, PO_ErrMsg)
                            Case 0   ' 登録成功
                            Case Else 'その他エラー
                                GoTo LOOP_END
                        End Select

                        Select Case PI_HdStruct.Bd(IL_L).KihonLine.KousinSiji
                            '----------------------------  '基本仕入(行)追加
                            Case enmKouSiji.Add
                                '---登録処理
                                Select Case Insert_D07_JYU_BD_SubLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, PI_HdStruct.Bd(IL_L), FKDef.genmGyoSyuFl.KihonSire, PI_HdStruct.Bd(IL_L).KihonLine, PI_MntYmd, PO_ErrMsg)
                                    Case 0   ' 登録成功
                                    Case Else 'その他エラー
                                        GoTo LOOP_END
                                End Select
                        End Select

                        Select Case PI_HdStruct.Bd(IL_L).HosyoLine.KousinSiji
                            '----------------------------  '保証明細(行)追加
                            Case enmKouSiji.Add
                                '---登録処理
                                Select Case Insert_D07_JYU_BD_SubLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, PI_HdStruct.Bd(IL_L), FKDef.genmGyoSyuFl.HosyouMei, PI_HdStruct.Bd(IL_L).HosyoLine, PI_MntYmd, PO_ErrMsg)
                                    Case 0   ' 登録成功
                                    Case Else 'その他エラー
                                        GoTo LOOP_END
                                End Select
                        End Select

                        With PI_HdStruct.Bd(IL_L)
                            If .MMEI_SEQ_for_JyuSumiFlUpd > 0 Then
                                '受注済フラグ更新
                                Select Case Update_D02_MIT_BD(PI_HdStruct.KAISYA_CD, .MDATA_NO, .MMEI_SEQ_for_JyuSumiFlUpd _
                                                              , FKDef.genmJyuSumiFl.JyutyuZumi, PI_MntYmd, PO_ErrMsg)
                                    Case 0   ' 更新成功
                                    Case Else 'その他エラー
                                        GoTo LOOP_END
                                End Select
                            End If
                        End With

                    ' For an existing line, the sub-lines may be added, updated or deleted on
                    ' their own, based on their own KousinSiji. Example: Upd on the line with Del
                    ' on its warranty sub-line rewrites the line and removes only the warranty
                    ' row.
                    Case enmKouSiji.Upd
                        '更新処理
                        Select Case Update_D07_JYU_BD_NrmLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, PI_HdStruct.Bd(IL_L), PI_MntYmd, PO_ErrMsg)

                            Case 0   ' 更新成功
                            Case Else 'その他エラー
                                GoTo LOOP_END
                        End Select
                        ' Sub-line actions are chosen by the sub-line's own flag, not the
                        ' parent's. A base-purchase row can therefore appear or disappear while
                        ' the parent line is only updated.
                        Select Case PI_HdStruct.Bd(IL_L).KihonLine.KousinSiji
                            '----------------------------  '基本仕入(行)追加
                            Case enmKouSiji.Add
                                '---登録処理
                                Select Case Insert_D07_JYU_BD_SubLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, PI_HdStruct.Bd(IL_L), FKDef.genmGyoSyuFl.KihonSire, PI_HdStruct.Bd(IL_L).KihonLine, PI_MntYmd, PO_ErrMsg)
                                    Case 0   ' 登録成功
                                    Case Else 'その他エラー
                                        GoTo LOOP_END
                                End Select
                                '--------------------------- '基本仕入(行)更新
                            Case enmKouSiji.Upd
                                Select Case Update_D07_JYU_BD_SubLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, PI_HdStruct.Bd(IL_L), FKDef.genmGyoSyuFl.KihonSire, PI_HdStruct.Bd(IL_L).KihonLine, PI_MntYmd, PO_ErrMsg)
                                    Case 0   ' 更新成功
                                    Case Else 'その他エラー
                                        GoTo LOOP_END
                                End Select
                                '---------------------------  '基本仕入(行)削除
                            Case enmKouSiji.Del
                                ' Deletes only the sub-line of this kind under the parent's
                                ' JMEI_SEQ. The parent line stays in place.
                                Select Case Delete_D07_JYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_HdStruct.Bd(IL_L).JMEI_SEQ, FKDef.genmGyoSyuFl.KihonSire)
                                    Case 0   ' 削除成功
                                    Case Else 'その他エラー
                                        GoTo LOOP_END
                                End Select

                        End Select
                        Select Case PI_HdStruct.Bd(IL_L).HosyoLine.KousinSiji
                            '----------------------------  '保証明細(行)追加
                            Case enmKouSiji.Add
                                '---登録処理
                                Select Case Insert_D07_JYU_BD_SubLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, PI_HdStruct.Bd(IL_L), FKDef.genmGyoSyuFl.HosyouMei, PI_HdStruct.Bd(IL_L).HosyoLine, PI_MntYmd, PO_ErrMsg)
                                    Case 0 ' 更新成功
                                    Case Else 'その他エラー
                                        GoTo LOOP_END
                                End Select
                                '----------------------------   '保証明細(行)更新
                            Case enmKouSiji.Upd

                                Select Case Update_D07_JYU_BD_SubLine(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, PI_HdStruct.Bd(IL_L), FKDef.genmGyoSyuFl.HosyouMei, PI_HdStruct.Bd(IL_L).HosyoLine, PI_MntYmd, PO_ErrMsg)

                                    Case 0 ' 更新成功
                                    Case Else 'その他エラー
                                        GoTo LOOP_END
                                End Select

                            Case enmKouSiji.Del   '-----------------------  '保証明細(行)削除
                                Select Case Delete_D07_JYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_HdStruct.Bd(IL_L).JMEI_SEQ, FKDef.genmGyoSyuFl.HosyouMei)
                                    Case 0 ' 更新成功
                                    Case Else 'その他エラー
                                        GoTo LOOP_END
                                End Select
                        End Select

                        ' Only updated lines that already have shipments, a DENKU_CD of "410" or
                        ' "420", and a HIN_SYU_BNR above 100 get their shipping rows rewritten.
                        ' For example, "410" with 101 qualifies, while "410" with 100 does not.
                        If PI_HdStruct.Bd(IL_L).SyukkaCnt > 0 Then  '明細更新の場合、まだ売に立っていない修理なら、出荷データを更新する
                            'レンタル商品の出荷の場合
                            If PI_HdStruct.Bd(IL_L).DENKU_CD = "410" OrElse
                                PI_HdStruct.Bd(IL_L).DENKU_CD = "420" Then
                                If PI_HdStruct.Bd(IL_L).HIN_SYU_BNR > 100 Then
                                    Select Case Update_D08_JYU_SYUKKA_Rental(PI_HdStruct, PI_HdStruct.Bd(IL_L), PI_MntYmd, PO_ErrMsg)
                                        Case 0 ' 更新成功
                                        Case Else 'その他エラー
                                            GoTo LOOP_END
                                    End Select
                                End If
                            End If
                        End If

                    ' Whole-line deletion passes -1 as the line kind. The sub-line deletions above
                    ' pass KihonSire or HosyouMei instead.
                    Case enmKouSiji.Del   '-----------------------  '新規（行）削除
                        Select Case Delete_D07_JYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_HdStruct.Bd(IL_L).JMEI_SEQ, -1)
                            Case 0 ' 更新成功
                            Case Else 'その他エラー
                                GoTo LOOP_END
                        End Select


                End Select
            Next IL_L


            '-------------------------------------------------------------
            '   履歴処理
            '-------------------------------------------------------------
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                '--- 履歴テーブル（D06_JYU_HD_LOG）
                Select Case Insert_DR06_JYU_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                    ' The log rows are written after every line change, so they capture the slip
                    ' as it stands after the update, within the same transaction.
                    Case 0   ' 登録成功
                    Case Else 'その他エラー
                        GoTo LOOP_END
                End Select
                ''--- 履歴テーブル（D07_JYU_BD_LOG)
                Select Case Insert_DR07_JYU_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO _
                                                     , FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)

                    Case 0   ' 登録成功
                    Case Else 'その他エラー
                        GoTo LOOP_END
                End Select
            End If

            '-------------------------------------------------------------
            '   終了処理
            '-------------------------------------------------------------
            If PI_CanCommit Then
                ' A failed commit returns -255 with the flag still True, so Finally rolls back.
                If m_Com01.Commit() <> 0 Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Return -255
                End If
                TranStartFlg = False
            End If

            ' RTN_CD is set to 0 only here. LOOP_END can therefore never report success.
            RTN_CD = 0
            Return RTN_CD

' This is the common exit for the GoTo jumps. It returns -255 or a preserved lock code, and
' Finally then rolls back this call's transaction.
LOOP_END:
            Return RTN_CD

        Catch oExcept As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString _
                      & vbNewLine & st.GetMethod.Name
            Return -255

        Finally

            '*****バックアウト*****
            If PI_CanCommit Then
                If TranStartFlg = True Then
                    m_Com01.RollBack()
                    TranStartFlg = False
                End If
            End If

        End Try

    End Function

#End Region

#Region "担当一伝票の削除［受発注入力担当用］"
    ''' <summary>
    ''' 担当一伝票の削除を行う［受発注入力担当用］
    ''' </summary>
    ''' <param name="PI_HdStruct">削除対象伝票のヘッダー部・明細部情報［IN］</param>
    ''' <param name="PI_MntYmd">メンテ年月日［IN］</param>
    ''' <param name="PI_CanCommit">コミットする場合はtrue</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ［OUT］</param>
    ''' <returns>0:正常　それ以外：エラー</returns>
    ''' <remarks>
    ''' 別メソッドからトランザクション内で使用する場合はPI_CanCommit=Falseとして呼び出し元でトランザクション処理を行うこと</remarks>
    Public Function DeleteOneDenpyo(ByRef PI_clsUri As CLS_D11_Uri _
                                  , ByRef PI_HdStruct As gtypJyuHd _
                                  , ByRef PI_DeleteUriDenLst As List(Of CLS_D11_Uri.gtypUriHd) _
                                  , ByVal PI_MntYmd As String _
                                  , ByVal PI_CanCommit As Boolean _
                                  , ByRef PO_ErrMsg As String _
                                    ) As Integer

        '-------------------------------------------------------------
        '   初期処理
        '-------------------------------------------------------------
        Dim RTN_CD As Integer = -255
        ' Tracks whether this call owns an open transaction, so Finally can roll back every exit
        ' that happens before the commit.
        Dim TranStartFlg As Boolean = False
        Dim RecStatus As Integer = 0

        Try
            PO_ErrMsg = ""

            '---［入力条件チェック］受注日（受発注入力可能年月日）※Delete：2005/4/1より前のデータもある
            If Trim(gunyINP_MIN_YMD_JYUHTU) <> "" Then
                If gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "指定されたデータは、受注日が受発注入力可能年月日" _
                              & "自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、削除できません。"
                    Return -255
                End If
            End If
            '---［入力条件チェック］受注日（受発注入力可能年月日）
            If Trim(gunyINP_MAX_YMD_JYUHTU) <> "" Then
                If PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD_JYUHTU Then
                    PO_ErrMsg = "指定されたデータは、受注日が受発注入力可能年月日" _
                              & "至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、削除できません。"
                    Return -255
                End If
            End If

            '-------------------------------------------------------------
            '   登録処理
            '-------------------------------------------------------------
            'トランザクションスタート
            If PI_CanCommit Then

                ' Callers that combine this deletion with other work pass PI_CanCommit = False and
                ' manage the transaction themselves, as the remarks require.
                If m_Com01.BeginTrans() <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Return -255
                End If
                TranStartFlg = True
            End If

            '---D01_MIT_HD.JyuRelayFlを変更（残っている受注データがなくなった場合"なし"にする）
            If PI_HdStruct.MDATA_NO <> 0 Then

                '---ロック処理
                RecStatus = Lock_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER_Mit)

                ' Unlike the insert and update paths, a missing estimate (-150/-100) is tolerated
                ' here and the deletion continues. Only other lock results stop the delete.
                Select Case RecStatus
                    Case 0   ' 処理成功
                        '---見積データヘッダーの受注関連フラグ更新
                        Dim PW_JyuRelayFl As FKDef.genmJyuRelayFl = FKDef.genmJyuRelayFl.Nasi
                        'すでに入荷まで進んでいるのが残っていたら在にする
                        If PI_HdStruct.OtherRelayCnt_as_MDATA_NO > 0 Then PW_JyuRelayFl = FKDef.genmJyuRelayFl.Ari

                        ' The flag falls back to Nasi unless OtherRelayCnt_as_MDATA_NO shows that
                        ' other records for the same estimate remain. In that case it stays Ari.
                        Select Case Update_D01_MIT_HD(PI_HdStruct.KAISYA_CD,
                                                      PI_HdStruct.MDATA_NO,
                                                      PW_JyuRelayFl,
                                                      PI_MntYmd, PO_ErrMsg)
                            Case 0   ' 登録成功
                            Case Else 'その他エラー
                                Return -255
                        End Select
                    ' The empty branch lets the delete carry on when the estimate row is already
                    ' gone.
                    Case Is = -150, -100 'データ取得失敗（既に削除されている場合）
                    Case Else 'その他エラー
                        Return -255
                End Select
            End If

            '-------------------------------------------------------------
            '   物理削除処理
            '-------------------------------------------------------------

            '--- 受注データ（ヘッダー）
            '---ロック処理
            RecStatus = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)

            ' The header lock uses the counter the caller read (CNTER). If the slip is already
            ' gone, the lock code is returned and the estimate flag change above is rolled back.
            Select Case RecStatus
                Case 0   ' 処理成功
                Case Is = -150, -100 'データ取得失敗（既に削除されている場合）
                    RTN_CD = RecStatus
                    GoTo LOOP_END
                Case Else 'その他エラー
                    GoTo LOOP_END
            End Select


            '-------------------------------------------------------------
            '   履歴処理
            '-------------------------------------------------------------
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then

                '--- 履歴テーブル（D06_JYU_HD_LOG）（D07_JYU_BD_LOGも）
                Select Case Insert_DR06_JYU_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                    Case 0   ' 登録成功
                    Case Else 'その他エラー
                        Return -255
                End Select
                ''--- 履歴テーブル（D07_JYU_BD_LOG)
                Select Case Insert_DR07_JYU_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO _
                                                     , FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                    Case 0   ' 登録成功
                    Case Else 'その他エラー
                        Return -255
                End Select

            End If

            '出荷売伝削除
            If PI_DeleteUriDenLst Is Nothing Then
                ' When the caller passes Nothing, the list is built here and handed back through
                ' the ByRef parameter. The query is limited to sales slips whose JDataNo range is
                ' exactly this slip's JDATA_NO.
                PI_DeleteUriDenLst = New List(Of CLS_D11_Uri.gtypUriHd)

                ' Initialize clears any criteria left on the shared m_Joken before the range is
                ' set. Without it, earlier filters would narrow the query.
                With PI_clsUri.m_Joken
                    .Initialize()
                    .JDataNo_Fr = PI_HdStruct.JDATA_NO
                    .JDataNo_To = PI_HdStruct.JDATA_NO
                End With
                'この後、売渡しレイアウトに一度戻すのだから、ボディーデータの取得はいらない　2012.02.27
                Select Case PI_clsUri.GetDenpyoLst(PI_DeleteUriDenLst, PO_ErrMsg, False)
                    ' Both 0 and 15 are accepted as usable results. Any other code keeps the
                    ' lower-level message but prefixes it with context.
                    Case 0, 15
                    Case Else
                        PO_ErrMsg = "削除対象の売上データ取得に失敗しました" & vbNewLine & vbNewLine & PO_ErrMsg
                        Return -255
                End Select
            End If

            ' Shipment cancellation runs before the header, body and shipping rows are deleted,
            ' and it works from the sales list gathered above. Any non-zero result aborts the
            ' delete, and Finally rolls it back.
            Select Case SyukkaTorikesiProc(PI_clsUri _
                                         , PI_HdStruct _
                                         , -1 _
                                         , PI_DeleteUriDenLst _
                                         , PI_MntYmd _
                                         , False _
                                         , PO_ErrMsg)

                Case 0
                Case Else
                    Return -255
            End Select


            '--- 受注データ（ヘッダー）
            Select Case Delete_D06_JYU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg)
                ' The header, body and shipping deletions each abort on the first failure. Finally
                ' then rolls back the log rows and all earlier changes in this call's transaction.
                Case 0 ' 更新成功
                Case Else 'その他エラー
                    Return -255
            End Select

            '--- 受注データ（ボディー）
            Select Case Delete_D07_JYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg, -1, -1)
                ' Passing -1 in both the line-sequence and line-kind positions removes every body
                ' row for this JDATA_NO. The line and sub-line deletes in the update path pass
                ' specific values here.
                Case 0 ' 更新成功
                Case Else 'その他エラー
                    Return -255
            End Select

            '--- 出荷データ
            Select Case Delete_D08_JYU_SYUKKA_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg)
                ' Shipping rows are removed last. By this point the header and body rows for this
                ' JDATA_NO are gone.
                Case 0 ' 更新成功
                Case Else 'その他エラー
                    Return -255
            End Select


            '-------------------------------------------------------------
            '   終了処理
            '-------------------------------------------------------------
            If PI_CanCommit Then
                ' A failed commit returns -255 with the flag still True, and Finally undoes the
                ' delete.
                If m_Com01.Commit() <> 0 Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Return -255
                End If
                TranStartFlg = False
            End If

            ' Success is reported only after the commit, or after all writes when the caller owns
            ' the transaction.
            RTN_CD = 0
            Return RTN_CD

' Reached only from the header-lock failures. It returns the preserved lock code or -255, and
' Finally then rolls back the estimate flag change.
LOOP_END:
            Return RTN_CD

        Catch oExcept As Exception

            ' Frame 0 of a fresh StackTrace is this method, so the message appends this class and
            ' function name to the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = oExcept.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString _
                      & vbNewLine & st.GetMethod.Name
            Return -255

        Finally

            '*****バックアウト*****
            If PI_CanCommit Then
                ' With PI_CanCommit False, nothing is rolled back here. A caller-owned transaction
                ' must be undone by the caller whenever this returns non-zero.
                If TranStartFlg = True Then
                    m_Com01.RollBack()
                    TranStartFlg = False
                End If
            End If

        End Try

    End Function

#End Region


End Class
