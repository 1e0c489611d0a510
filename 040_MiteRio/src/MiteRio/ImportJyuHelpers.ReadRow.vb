' Validates one imported order-entry column and writes it into a new DataRow, picking the target
' column from the field definition's ID. Each case trims the text, stores it, then applies that
' field's checks: presence, date validity, byte-length limits through Com06_StrCut, numeric
' ranges, fixed code sets, or lookups through the AddTo…Lst helpers, which also store a list index
' in a matching …LstIdx column. Validation failures are added to the shared error list and set the
' by-reference error flag, yet the function still returns 0; it returns -255 only on an exception
' or when a helper returns an abort code. It handles one column per call, so a row is built by
' calling it for each column in turn. The site and spec lookups read the customer and product
' codes already stored in the row, so those columns must be handled first.
Namespace MiteRio
Partial Module ImportJyuHelpers

    ''' <summary>インポート取込処理（受注）</summary>
    ''' <param name="PI_OneKmk">項目定義体</param>
    ''' <param name="PO_newRow">新規行オブジェクト</param>
    ''' <param name="PI_sImpCol">検証対象文字列</param>
    ''' <param name="PO_ImpErrLst">エラーリスト</param>
    ''' <param name="PI_Row">行番号</param>
    ''' <param name="PO_blnErrFlg">エラーフラグ</param>
    ''' <param name="PO_strImpKey">キー項目文字列（出力用）</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:成功、0以外失敗</returns>
    Public Function ReadImportDataToNewRow_Jyu(ByVal PI_OneKmk As KoumokuDef, _
                                               ByRef PO_newRow As DataRow, _
                                               ByVal PI_sImpCol As String, _
                                               ByRef PO_ImpErrLst As List(Of typImpErr), _
                                               ByVal PI_Row As Integer, _
                                               ByRef PO_blnErrFlg As Boolean, _
                                               ByRef PO_strImpKey As String, _
                                               ByRef PO_ErrMsg As String _
                                               ) As Integer

        '戻り値初期化
        Dim RtnVal As Integer = -255

        '処理結果判定用変数
        Dim w_iSrcRow As Integer = 0

        '一覧リスト番号
        Dim w_iLstIdx As Integer = -1

        ' Every case runs inside this Try. A helper result that is neither 0 nor a handled code
        ' leaves through Exit Try, which skips both the header-key append and the RtnVal = 0
        ' assignment. The caller then gets -255, and PO_ErrMsg holds only whatever the helper
        ' wrote into it, because the Catch block does not run on that path.
        Try

            '対応項目のみコード
            Select Case PI_OneKmk.ID

                ' Order number. An empty value is an error only when the numbering method
                ' g_Saiban.SaibanHou_Jyu is Nyuryoku. Under any other numbering method an empty
                ' order number is accepted and left blank in the row.
                Case "JYU_NO" '受注No
                    PO_newRow("JYU_NO") = PI_sImpCol.Trim()
                    If g_Saiban.SaibanHou_Jyu = Definitions.genmSaibanHou.Nyuryoku AndAlso _
                       PO_newRow("JYU_NO").ToString = "" Then
                        '採番方法が入力で受注Noが指定されていない場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "受注Noが指定されていません。")
                        ' PO_blnErrFlg is only ever set to True in this function and never
                        ' cleared, so it builds up over all the calls for one row. Messages go to
                        ' the list with PI_Row + 1, while the helper checks below receive PI_Row
                        ' unchanged.
                        PO_blnErrFlg = True
                    End If
                    ' An empty number leaves the case here under every numbering method, so
                    ' CheckJyuHtuNo runs only on supplied values. A nonzero result from it only
                    ' flags the row and never aborts the call.
                    If PO_newRow("JYU_NO").ToString = "" Then Exit Select
                    '受注No項目数チェック
                    w_iSrcRow = CheckJyuHtuNo(CStr(PO_newRow("JYU_NO")), PO_ImpErrLst, PI_Row, "受注No", PO_ErrMsg)
                    If w_iSrcRow <> 0 Then PO_blnErrFlg = True

                ' Order date is required. The checks form an If/ElseIf chain, so the input-range
                ' checks are reached only for a date that is present and passes Com06_CheckYmd. An
                ' empty or invalid date therefore produces exactly one message.
                Case "DEN_YMD" '受注日
                    PO_newRow("DEN_YMD") = PI_sImpCol.Trim()
                    ' The stored value is the trimmed text, not a parsed date. Every later
                    ' comparison in this case therefore works on that string.
                    If PO_newRow("DEN_YMD").ToString = "" Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "受注日が指定されていません。")
                        PO_blnErrFlg = True
                    ElseIf Com06_CheckYmd(PO_newRow("DEN_YMD").ToString()) <> 0 Then
                        '受注日が不正の場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "受注日が不正です。")
                        PO_blnErrFlg = True
                    Else
                        '#### 20120126 BEGIN 不具合No.19 受発注入力可能年月範囲外ならインポートエラー
                        If Trim(InputScreen.gunyINP_MIN_YMD_JYUHTU) <> "" Then
                            '受発注入力可能年月日自が設定されている場合、確認する。
                            If InputScreen.gunyINP_MIN_YMD_JYUHTU > PO_newRow("DEN_YMD").ToString() Then
                                '入力可能年月日自より過去なら入力エラーにする
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "受注日が受発注入力可能年月日自(" & ToYMDFormat(InputScreen.gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、取込処理できません。")
                                ' The lower bound rejects only dates strictly before it, so a date
                                ' equal to InputScreen.gunyINP_MIN_YMD_JYUHTU passes. The bound
                                ' appears in the message after conversion by ToYMDFormat with the
                                ' slash format.
                                PO_blnErrFlg = True
                            End If
                        End If

                        ' Both bounds are compared as strings with the ordinary relational
                        ' operators. The ordering is therefore correct only when each bound and
                        ' the imported date use the same fixed-width, year-first digit layout. A
                        ' bound that is blank after Trim switches off that side of the check, and
                        ' both sides can report for one row only if the bounds are set
                        ' inconsistently.
                        If Trim(InputScreen.gunyINP_MAX_YMD_JYUHTU) <> "" Then
                            '受発注入力可能年月日至が設定されている場合、確認する。
                            If PO_newRow("DEN_YMD").ToString() > InputScreen.gunyINP_MAX_YMD_JYUHTU Then
                                '入力可能年月日至より未来なら入力エラーにする
                                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "受注日が受発注入力可能年月日至(" & ToYMDFormat(InputScreen.gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、取込処理できません。")
                                PO_blnErrFlg = True
                            End If
                        End If
                        '#### 20120126 END
                    End If

                ' Start date is required and must pass Com06_CheckYmd. An empty value gets only
                ' the "not specified" message, because the Exit Select test below checks for empty
                ' first.
                Case "START_YMD" '開始日
                    PO_newRow("START_YMD") = PI_sImpCol.Trim()
                    If PO_newRow("START_YMD").ToString = "" Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "開始日が指定されていません。")
                        PO_blnErrFlg = True
                    End If
                    ' OrElse short-circuits, so Com06_CheckYmd is never called with an empty
                    ' string. A non-empty date that the function accepts (returns 0) leaves the
                    ' case, and any other result falls through to the "invalid" message.
                    If PO_newRow("START_YMD").ToString = "" OrElse Com06_CheckYmd(PO_newRow("START_YMD").ToString()) = 0 Then Exit Select
                    '開始日が不正の場合
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "開始日が不正です。")
                    PO_blnErrFlg = True

                ' Delivery date follows the same required-and-valid pattern as the start date: one
                ' message when empty, one message when Com06_CheckYmd rejects it.
                Case "HAIT_YMD" '配達日
                    PO_newRow("HAIT_YMD") = PI_sImpCol.Trim()
                    If PO_newRow("HAIT_YMD").ToString = "" Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "配達日が指定されていません。")
                        PO_blnErrFlg = True
                    End If
                    If PO_newRow("HAIT_YMD").ToString = "" OrElse Com06_CheckYmd(PO_newRow("HAIT_YMD").ToString()) = 0 Then Exit Select
                    '配達日が不正の場合
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "配達日が不正です。")
                    PO_blnErrFlg = True

                ' Delivery time is optional, and an empty value is kept as an empty string.
                ' CheckTime receives the label used in its own messages together with PO_ErrMsg.
                ' Any nonzero result only flags the row and never aborts.
                Case "HAIT_TIME" '配達時刻
                    PO_newRow("HAIT_TIME") = PI_sImpCol.Trim()
                    If PO_newRow("HAIT_TIME").ToString = "" Then Exit Select
                    w_iSrcRow = CheckTime(CStr(PO_newRow("HAIT_TIME")), PO_ImpErrLst, PI_Row, "配達時刻", PO_ErrMsg)
                    If w_iSrcRow <> 0 Then PO_blnErrFlg = True

                ' Customer code is required. When present it goes through three independent steps:
                ' format check by CheckCode, a 14-byte limit, then registration in g_TokskLst. All
                ' three run even if an earlier one failed, so a single bad code can add several
                ' messages.
                Case "TOKSK_CD" '得意先コード
                    PO_newRow("TOKSK_CD") = PI_sImpCol.Trim()
                    If CStr(PO_newRow("TOKSK_CD")) = "" Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "得意先コードが指定されていません。")
                        PO_blnErrFlg = True
                    Else
                        ' CheckCode reports its own problems into PO_ImpErrLst, so this case only
                        ' raises the flag from its result.
                        w_iSrcRow = CheckCode(CStr(PO_newRow("TOKSK_CD")), PO_ImpErrLst, PI_Row, "得意先", PO_ErrMsg)
                        If w_iSrcRow <> 0 Then PO_blnErrFlg = True

                        '指定長さを超えた場合エラー
                        If Com06_StrCut(CStr(PO_newRow("TOKSK_CD")), 14, "L", False) <> CStr(PO_newRow("TOKSK_CD")) Then
                            ' The length rule compares Com06_StrCut(value, 14, "L", False) with
                            ' the original value. If the cut result differs, the value exceeded
                            ' the limit, which the message states in bytes. Every other length
                            ' check in this function uses the same pattern with its own limit.
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "得意先コードが" & 14 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        ' AddToTokskLst returns a status and sets w_iLstIdx by reference. Status
                        ' 15 only flags the row and keeps the customer code as imported. Any other
                        ' nonzero status aborts the whole call.
                        w_iSrcRow = AddToTokskLst(CStr(PO_newRow("TOKSK_CD")), _
                                                  g_TokskLst, _
                                                  w_iLstIdx, _
                                                  PO_ImpErrLst, _
                                                  PI_Row, _
                                                  PO_ErrMsg _
                                                  )
                        If w_iSrcRow <> 0 Then
                            If w_iSrcRow = 15 Then
                                PO_blnErrFlg = True
                            Else
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    End If

                    ' The index is written even when the code was empty. In that case w_iLstIdx
                    ' still holds its initial -1, so TokskLstIdx is -1. Resetting the local
                    ' afterwards only restores that starting value, since one call runs exactly
                    ' one case.
                    PO_newRow("TokskLstIdx") = w_iLstIdx
                    w_iLstIdx = -1

                    ' OrElse keeps g_TokskLst from being indexed with -1. The usage check
                    ' therefore runs only when a list entry was found. Example: an index of 3
                    ' whose TokskMst.SIYO_KBN is not SiyoOn adds the message and sets the flag,
                    ' while an index of -1 skips the check.
                    If CInt(PO_newRow("TokskLstIdx")) < 0 OrElse _
                       g_TokskLst(CInt(PO_newRow("TokskLstIdx"))).TokskMst.SIYO_KBN = Definitions.genmSiyoKbn.SiyoOn Then Exit Select
                    '得意先マスタが存在し、その得意先マスタの使用区分が「1:使用する」ではなかった場合
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "得意先の使用区分が「使用する」ではありません。")
                    PO_blnErrFlg = True

                ' Customer name 1 has no presence check, only the 100-byte limit. A value within
                ' the limit leaves the case through Exit Select.
                Case "TOKSK_NM1" '得意先名１
                    PO_newRow("TOKSK_NM1") = PI_sImpCol.Trim()
                    If Com06_StrCut(CStr(PO_newRow("TOKSK_NM1")), 100, "L", False) = CStr(PO_newRow("TOKSK_NM1")) Then Exit Select
                    '指定長さを超えた場合エラー
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "得意先名１が" & 100 & "バイトを超えています。")
                    PO_blnErrFlg = True

                ' Customer name 2 uses the same 100-byte rule as name 1, and again there is no
                ' presence check.
                Case "TOKSK_NM2" '得意先名２
                    PO_newRow("TOKSK_NM2") = PI_sImpCol.Trim()
                    If Com06_StrCut(CStr(PO_newRow("TOKSK_NM2")), 100, "L", False) = CStr(PO_newRow("TOKSK_NM2")) Then Exit Select
                    '指定長さを超えた場合エラー
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "得意先名２が" & 100 & "バイトを超えています。")
                    PO_blnErrFlg = True

                ' Site code is optional. When present it follows the customer-code steps with a
                ' 6-byte limit. An empty site code skips all checks and leaves GenbaLstIdx at -1.
                Case "GENBA_CD" '現場コード
                    PO_newRow("GENBA_CD") = PI_sImpCol.Trim()
                    If CStr(PO_newRow("GENBA_CD")) <> "" Then
                        w_iSrcRow = CheckCode(CStr(PO_newRow("GENBA_CD")), PO_ImpErrLst, PI_Row, "現場", PO_ErrMsg)
                        If w_iSrcRow <> 0 Then PO_blnErrFlg = True

                        '指定長さを超えた場合エラー
                        If Com06_StrCut(CStr(PO_newRow("GENBA_CD")), 6, "L", False) <> CStr(PO_newRow("GENBA_CD")) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "現場コードが" & 6 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        ' AddToGenbaLst is keyed by the customer and site pair, and it reads
                        ' TOKSK_CD from the row. That column must therefore be stored by an
                        ' earlier call for the same row, and whatever value was stored there is
                        ' the one passed.
                        w_iSrcRow = AddToGenbaLst(CStr(PO_newRow("TOKSK_CD")), _
                                                  CStr(PO_newRow("GENBA_CD")), _
                                                  g_GenbaLst, _
                                                  w_iLstIdx, _
                                                  PO_ImpErrLst, _
                                                  PI_Row, _
                                                  PO_ErrMsg _
                                                  )
                        ' Status handling matches the customer lookup: 15 flags the row and keeps
                        ' the site code, and any other nonzero status aborts with -255.
                        If w_iSrcRow <> 0 Then
                            If w_iSrcRow = 15 Then
                                PO_blnErrFlg = True
                            Else
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    End If

                    PO_newRow("GenbaLstIdx") = w_iLstIdx
                    w_iLstIdx = -1

                    ' The usage check against GenbaMst.SIYO_KBN runs only for a found entry. An
                    ' index of -1, from an empty code or an unregistered pair, short-circuits past
                    ' it.
                    If CInt(PO_newRow("GenbaLstIdx")) < 0 OrElse _
                       g_GenbaLst(CInt(PO_newRow("GenbaLstIdx"))).GenbaMst.SIYO_KBN = Definitions.genmSiyoKbn.SiyoOn Then Exit Select
                    '現場マスタが存在し、その現場マスタの使用区分が「1:使用する」ではなかった場合
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "現場の使用区分が「使用する」ではありません。")
                    PO_blnErrFlg = True

                ' Site name 1 is limited to 100 bytes and has no presence check.
                Case "GENBA_NM1" '現場名１
                    PO_newRow("GENBA_NM1") = PI_sImpCol.Trim()
                    If Com06_StrCut(CStr(PO_newRow("GENBA_NM1")), 100, "L", False) = CStr(PO_newRow("GENBA_NM1")) Then Exit Select
                    '指定長さを超えた場合エラー
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "現場名１が" & 100 & "バイトを超えています。")
                    PO_blnErrFlg = True

                ' Site name 2 uses the same 100-byte rule as site name 1.
                Case "GENBA_NM2" '現場名２
                    PO_newRow("GENBA_NM2") = PI_sImpCol.Trim()
                    If Com06_StrCut(CStr(PO_newRow("GENBA_NM2")), 100, "L", False) = CStr(PO_newRow("GENBA_NM2")) Then Exit Select
                    '指定長さを超えた場合エラー
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "現場名２が" & 100 & "バイトを超えています。")
                    PO_blnErrFlg = True

                ' Phone number is checked only against the 15-byte limit. No character or format
                ' check is applied.
                Case "TELNO" '電話番号
                    PO_newRow("TELNO") = PI_sImpCol.Trim()
                    If Com06_StrCut(CStr(PO_newRow("TELNO")), 15, "L", False) = CStr(PO_newRow("TELNO")) Then Exit Select
                    '指定長さを超えた場合エラー
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "電話番号が" & 15 & "バイトを超えています。")
                    PO_blnErrFlg = True

                ' The other party's contact person is limited to 20 bytes. An empty value is
                ' accepted.
                Case "GOTANTOU" '先方担当者
                    PO_newRow("GOTANTOU") = PI_sImpCol.Trim()
                    If Com06_StrCut(CStr(PO_newRow("GOTANTOU")), 20, "L", False) = CStr(PO_newRow("GOTANTOU")) Then Exit Select
                    '指定長さを超えた場合エラー
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "先方担当者が" & 20 & "バイトを超えています。")
                    PO_blnErrFlg = True

                ' Billing cycle accepts only "0" (mapped to Tuki) and "2" (mapped to Tudo) after
                ' trimming. For example, " 2 " becomes Tudo. Empty input counts as invalid here.
                ' An invalid value stores -1 in the column, which later code can tell apart from
                ' both enum values.
                Case "SIME_TYPE" '締め形式
                    Select Case PI_sImpCol.Trim()
                        Case "0"
                            PO_newRow("SIME_TYPE") = Definitions.genmSimeType.Tuki
                        Case "2"
                            PO_newRow("SIME_TYPE") = Definitions.genmSimeType.Tudo
                        Case Else
                            '規定外の値が指定された場合
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "締切形式が不正です。")
                            PO_newRow("SIME_TYPE") = -1
                            PO_blnErrFlg = True
                    End Select

                ' Tax handling maps "0" to SeiqSoto, "1" to DenSoto and "9" to Nasi. Every other
                ' value, empty included, is reported and stored as -1.
                Case "TAX_PROC_FL" '税処理区分
                    Select Case PI_sImpCol.Trim()
                        Case "0"
                            PO_newRow("TAX_PROC_FL") = Definitions.genmTaxProcFl.SeiqSoto
                        Case "1"
                            PO_newRow("TAX_PROC_FL") = Definitions.genmTaxProcFl.DenSoto
                        Case "9"
                            PO_newRow("TAX_PROC_FL") = Definitions.genmTaxProcFl.Nasi
                        Case Else
                            '規定外の値が指定された場合
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "税処理区分が不正です。")
                            PO_newRow("TAX_PROC_FL") = -1
                            PO_blnErrFlg = True
                    End Select

                ' The customer's order number is limited to 20 bytes. An empty value is accepted.
                Case "TOKSK_TNO" '先方注文No
                    PO_newRow("TOKSK_TNO") = PI_sImpCol.Trim()
                    If Com06_StrCut(CStr(PO_newRow("TOKSK_TNO")), 20, "L", False) = CStr(PO_newRow("TOKSK_TNO")) Then Exit Select
                    '指定長さを超えた場合エラー
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "先方注文Noが" & 20 & "バイトを超えています。")
                    PO_blnErrFlg = True

                ' Sales staff code is required, checked against a 4-byte limit and registered in
                ' g_TanLst. It gets the same format, length and lookup sequence as the customer
                ' code.
                Case "TAN_CD" '営業担当コード
                    PO_newRow("TAN_CD") = PI_sImpCol.Trim()
                    If CStr(PO_newRow("TAN_CD")) = "" Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "営業担当コードが指定されていません。")
                        PO_blnErrFlg = True
                    Else
                        w_iSrcRow = CheckCode(CStr(PO_newRow("TAN_CD")), PO_ImpErrLst, PI_Row, "営業担当", PO_ErrMsg)
                        If w_iSrcRow <> 0 Then PO_blnErrFlg = True

                        '指定長さを超えた場合エラー
                        If Com06_StrCut(CStr(PO_newRow("TAN_CD")), 4, "L", False) <> CStr(PO_newRow("TAN_CD")) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "営業担当コードが" & 4 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        ' AddToTanLst sets w_iLstIdx by reference. Status 15 flags the row and
                        ' keeps the code. Any other nonzero status aborts the call.
                        w_iSrcRow = AddToTanLst(CStr(PO_newRow("TAN_CD")), _
                                                g_TanLst, _
                                                w_iLstIdx, _
                                                PO_ImpErrLst, _
                                                PI_Row, _
                                                PO_ErrMsg)
                        If w_iSrcRow <> 0 Then
                            If w_iSrcRow = 15 Then
                                PO_blnErrFlg = True
                            Else
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    End If

                    ' TanLstIdx is -1 when the code was empty, or when the lookup did not set the
                    ' index. It is then used for the usage check that follows.
                    PO_newRow("TanLstIdx") = w_iLstIdx
                    w_iLstIdx = -1

                    ' The usage check is skipped for -1, and otherwise runs against
                    ' TanMst.SIYO_KBN of the registered entry.
                    If CInt(PO_newRow("TanLstIdx")) < 0 OrElse _
                       g_TanLst(CInt(PO_newRow("TanLstIdx"))).TanMst.SIYO_KBN = Definitions.genmSiyoKbn.SiyoOn Then Exit Select
                    '担当マスタが存在し、その担当マスタの使用区分が「1:使用する」ではなかった場合
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "担当者の使用区分が「使用する」ではありません。")
                    PO_blnErrFlg = True

                ' Subject is limited to 40 bytes and may be empty.
                Case "KENMEI" '件名
                    PO_newRow("KENMEI") = PI_sImpCol.Trim()
                    If Com06_StrCut(CStr(PO_newRow("KENMEI")), 40, "L", False) = CStr(PO_newRow("KENMEI")) Then Exit Select
                    '指定長さを超えた場合エラー
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "件名が" & 40 & "バイトを超えています。")
                    PO_blnErrFlg = True

                ' Description code is optional and limited to 7 bytes. Unlike customer, site,
                ' staff, warehouse, product and supplier codes, it gets no usage-flag check after
                ' registration in g_TekiyouLst.
                Case "TEKI_CD" '摘要コード
                    PO_newRow("TEKI_CD") = PI_sImpCol.Trim()
                    If CStr(PO_newRow("TEKI_CD")) <> "" Then
                        w_iSrcRow = CheckCode(CStr(PO_newRow("TEKI_CD")), PO_ImpErrLst, PI_Row, "摘要", PO_ErrMsg)
                        If w_iSrcRow <> 0 Then PO_blnErrFlg = True

                        If Com06_StrCut(CStr(PO_newRow("TEKI_CD")), 7, "L", False) <> CStr(PO_newRow("TEKI_CD")) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "摘要コードが" & 7 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        w_iSrcRow = AddToTekiyouLst(CStr(PO_newRow("TEKI_CD")), _
                                                    g_TekiyouLst, _
                                                    w_iLstIdx, _
                                                    PO_ImpErrLst, _
                                                    PI_Row, _
                                                    PO_ErrMsg)
                        ' Status 15 only flags the row and keeps the code. Other nonzero statuses
                        ' abort the call.
                        If w_iSrcRow <> 0 Then
                            If w_iSrcRow = 15 Then
                                PO_blnErrFlg = True
                            Else
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    End If

                    ' The index is stored as -1 when the code was empty, so the row always has a
                    ' value in TekiyouLstIdx after this case.
                    PO_newRow("TekiyouLstIdx") = w_iLstIdx
                    w_iLstIdx = -1

                ' Description name is limited to 40 bytes.
                Case "TEKI_NM" '摘要名
                    PO_newRow("TEKI_NM") = PI_sImpCol.Trim()
                    If Com06_StrCut(CStr(PO_newRow("TEKI_NM")), 40, "L", False) = CStr(PO_newRow("TEKI_NM")) Then Exit Select
                    '指定長さを超えた場合エラー
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "摘要名が" & 40 & "バイトを超えています。")
                    PO_blnErrFlg = True

                ' Memo has the largest text limit in this function, 200 bytes.
                Case "MEMO" 'メモ
                    PO_newRow("MEMO") = PI_sImpCol.Trim()
                    If Com06_StrCut(CStr(PO_newRow("MEMO")), 200, "L", False) = CStr(PO_newRow("MEMO")) Then Exit Select
                    '指定長さを超えた場合エラー
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "メモが" & 200 & "バイトを超えています。")
                    PO_blnErrFlg = True

                ' Compensation start type: an empty value takes a default chosen by
                ' m_KinouCom_HOSYO_FROM_FL, Haitatu_Bi when that is True and Kaishi_Bi otherwise.
                ' "0" and "1" are stored as given. Anything else is reported and stored as 0.
                Case "HOSYO_FROM_FL" '補償開始日区分
                    Select Case PI_sImpCol.Trim()
                        Case ""
                            If m_KinouCom_HOSYO_FROM_FL Then
                                '補償使用する場合は補償開始日は配達日をデフォルトとする
                                PO_newRow("HOSYO_FROM_FL") = Definitions.genmHosyoFromFl.Haitatu_Bi
                            Else
                                PO_newRow("HOSYO_FROM_FL") = Definitions.genmHosyoFromFl.Kaishi_Bi
                            End If
                        Case "0", "1"
                            ' The trimmed text itself is assigned, not an enum value. Conversion
                            ' to the column type is left to the DataRow, as ADO.NET does on
                            ' assignment.
                            PO_newRow("HOSYO_FROM_FL") = PI_sImpCol.Trim()
                        Case Else
                            '規定外の値が指定された場合
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "補償開始日区分が不正です。")
                            PO_newRow("HOSYO_FROM_FL") = 0
                            PO_blnErrFlg = True
                    End Select

                ' Slip category code is required. The test trims again, though the stored value is
                ' already trimmed.
                Case "DENKU_CD" '伝区コード
                    PO_newRow("DENKU_CD") = PI_sImpCol.Trim()
                    If CStr(PO_newRow("DENKU_CD")).Trim = "" Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝区コードが指定されていません。")
                        PO_blnErrFlg = True
                    Else
                        ' FK07_GetDenkuIdx searches g_DenkuAll, and here w_iSrcRow holds an index,
                        ' not a status. -1 means no match, so the code is cleared and reported. No
                        ' index column is stored for this field.
                        w_iSrcRow = SlipCategoryModule.FK07_GetDenkuIdx(g_DenkuAll, PO_newRow("DENKU_CD").ToString)
                        If w_iSrcRow = -1 Then
                            '伝区マスタが存在しない場合エラー
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝区コードが不正です。")
                            PO_newRow("DENKU_CD") = ""
                            PO_blnErrFlg = True
                        End If
                    End If

                ' Warehouse code is optional and limited to 4 bytes. An empty code skips every
                ' check and leaves SoukoLstIdx at -1.
                Case "SOUKO_CD" '倉庫コード
                    PO_newRow("SOUKO_CD") = PI_sImpCol.Trim()
                    If CStr(PO_newRow("SOUKO_CD")) <> "" Then
                        w_iSrcRow = CheckCode(CStr(PO_newRow("SOUKO_CD")), PO_ImpErrLst, PI_Row, "倉庫", PO_ErrMsg)
                        If w_iSrcRow <> 0 Then PO_blnErrFlg = True

                        '指定長さを超えた場合エラー
                        If Com06_StrCut(CStr(PO_newRow("SOUKO_CD")), 4, "L", False) <> CStr(PO_newRow("SOUKO_CD")) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "倉庫コードが" & 4 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        w_iSrcRow = AddToSoukoLst(CStr(PO_newRow("SOUKO_CD")), _
                                                  g_SoukoLst, _
                                                  w_iLstIdx, _
                                                  PO_ImpErrLst, _
                                                  PI_Row, _
                                                  PO_ErrMsg _
                                                  )
                        ' Status 15 clears the warehouse code as well as flagging the row.
                        ' Customer, site and staff codes are kept on status 15, but warehouse,
                        ' product, spec, product type, tax and supplier codes are blanked. A
                        ' blanked code in a header column also ends up empty in the import key.
                        If w_iSrcRow <> 0 Then
                            If w_iSrcRow = 15 Then
                                '値をクリア
                                PO_newRow("SOUKO_CD") = ""
                                PO_blnErrFlg = True
                            Else
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    End If

                    PO_newRow("SoukoLstIdx") = w_iLstIdx
                    w_iLstIdx = -1

                    ' The usage check runs against SoukoMst.SIYO_KBN only for a found entry.
                    If CInt(PO_newRow("SoukoLstIdx")) < 0 OrElse _
                       g_SoukoLst(CInt(PO_newRow("SoukoLstIdx"))).SoukoMst.SIYO_KBN = Definitions.genmSiyoKbn.SiyoOn Then Exit Select
                    '倉庫マスタが存在し、その倉庫マスタの使用区分が「1:使用する」ではなかった場合
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "倉庫の使用区分が「使用する」ではありません。")
                    PO_blnErrFlg = True

                ' Product code is optional and limited to 14 bytes. Clearing it on status 15 also
                ' matters later: a KIKAKU call for the same row then reads an empty product code.
                Case "HIN_CD" '商品コード
                    PO_newRow("HIN_CD") = PI_sImpCol.Trim()
                    If PO_newRow("HIN_CD").ToString <> "" Then
                        w_iSrcRow = CheckCode(CStr(PO_newRow("HIN_CD")), PO_ImpErrLst, PI_Row, "商品", PO_ErrMsg)
                        If w_iSrcRow <> 0 Then PO_blnErrFlg = True

                        '指定長さを超えた場合エラー
                        If Com06_StrCut(CStr(PO_newRow("HIN_CD")), 14, "L", False) <> CStr(PO_newRow("HIN_CD")) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "商品コードが" & 14 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        ' AddToHinLst sets w_iLstIdx by reference, and its result is handled just
                        ' below with the same 15-or-abort rule.
                        w_iSrcRow = AddToHinLst(CStr(PO_newRow("HIN_CD")), _
                                                g_HinLst, _
                                                w_iLstIdx, _
                                                PO_ImpErrLst, _
                                                PI_Row, _
                                                PO_ErrMsg _
                                                )

                        If w_iSrcRow <> 0 Then
                            If w_iSrcRow = 15 Then
                                '値をクリア
                                PO_newRow("HIN_CD") = ""
                                PO_blnErrFlg = True
                            Else
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    End If

                    PO_newRow("HinLstIdx") = w_iLstIdx
                    w_iLstIdx = -1

                    ' The product's HinMst.SIYO_KBN is checked only when HinLstIdx points at a
                    ' list entry.
                    If CInt(PO_newRow("HinLstIdx")) < 0 OrElse _
                       g_HinLst(CInt(PO_newRow("HinLstIdx"))).HinMst.SIYO_KBN = Definitions.genmSiyoKbn.SiyoOn Then Exit Select
                    '品名マスタが存在し、その品名マスタの使用区分が「1:使用する」ではなかった場合
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "商品の使用区分が「使用する」ではありません。")
                    PO_blnErrFlg = True

                ' Product name 1 is limited to 40 bytes.
                Case "HIN_NM1" '品名１
                    PO_newRow("HIN_NM1") = PI_sImpCol.Trim()
                    If Com06_StrCut(CStr(PO_newRow("HIN_NM1")), 40, "L", False) = CStr(PO_newRow("HIN_NM1")) Then Exit Select
                    '指定長さを超えた場合エラー
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "品名１が" & 40 & "バイトを超えています。")
                    PO_blnErrFlg = True

                ' Spec is optional and limited to 20 bytes. The length message takes its field
                ' label from InputScreen.gstrKIKAKU_TITLE.
                Case "KIKAKU" '規格
                    PO_newRow("KIKAKU") = PI_sImpCol.Trim()
                    If PO_newRow("KIKAKU").ToString <> "" Then

                        '指定長さを超えた場合エラー
                        If Com06_StrCut(CStr(PO_newRow("KIKAKU")), 20, "L", False) <> CStr(PO_newRow("KIKAKU")) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, InputScreen.gstrKIKAKU_TITLE & "が" & 20 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        ' AddToTanpinLst is keyed by the product code and spec pair and reads
                        ' HIN_CD from the row. HIN_CD must therefore be handled before KIKAKU, and
                        ' a product code cleared there is passed as empty.
                        w_iSrcRow = AddToTanpinLst(CStr(PO_newRow("HIN_CD")), _
                                                   CStr(PO_newRow("KIKAKU")), _
                                                   g_TanpinLst, _
                                                   w_iLstIdx, _
                                                   PO_ImpErrLst, _
                                                   PI_Row, _
                                                   PO_ErrMsg _
                                                   )
                        If w_iSrcRow <> 0 Then
                            If w_iSrcRow = 15 Then
                                '値をクリア
                                PO_newRow("KIKAKU") = ""
                                PO_blnErrFlg = True
                            Else
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    End If

                    ' TanpinLstIdx is stored without a usage check. It stays -1 for an empty spec.
                    PO_newRow("TanpinLstIdx") = w_iLstIdx
                    w_iLstIdx = -1

                ' Product type code is optional and limited to 3 bytes.
                Case "HIN_SYU_CD" '商品種別コード
                    PO_newRow("HIN_SYU_CD") = PI_sImpCol.Trim()
                    If CStr(PO_newRow("HIN_SYU_CD")) <> "" Then
                        w_iSrcRow = CheckCode(CStr(PO_newRow("HIN_SYU_CD")), PO_ImpErrLst, PI_Row, "商品種別", PO_ErrMsg)
                        If w_iSrcRow <> 0 Then PO_blnErrFlg = True

                        '指定長さを超えた場合エラー
                        If Com06_StrCut(CStr(PO_newRow("HIN_SYU_CD")), 3, "L", False) <> CStr(PO_newRow("HIN_SYU_CD")) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "商品種別コードが" & 3 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        w_iSrcRow = AddToHinSyuLst(CStr(PO_newRow("HIN_SYU_CD")), _
                                                   g_HinSyuLst, _
                                                   w_iLstIdx, _
                                                   PO_ImpErrLst, _
                                                   PI_Row, _
                                                   PO_ErrMsg _
                                                   )
                        ' Status 0 reads g_HinSyuLst at w_iLstIdx, so this relies on
                        ' AddToHinSyuLst having set the index when it succeeds. A type whose
                        ' HIN_SYU_BNR is Rent_Uri is rejected for order import, but the code stays
                        ' in the row. Status 15 clears the code, and any other status aborts the
                        ' call.
                        Select Case w_iSrcRow
                            Case 0
                                If g_HinSyuLst(w_iLstIdx).HinSyuMst.HIN_SYU_BNR = Definitions.genmHinSyuBnr.Rent_Uri Then
                                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "受注インポートではﾘｰｽ売上の商品種別コードは指定できません。")
                                    PO_blnErrFlg = True
                                End If
                            Case 15
                                PO_newRow("HIN_SYU_CD") = ""
                                PO_blnErrFlg = True
                            Case Else
                                '例外が発生した比較
                                Exit Try
                        End Select
                    End If

                    PO_newRow("HinSyuLstIdx") = w_iLstIdx
                    w_iLstIdx = -1

                    ' The usage check here compares with genmHinSyuSiyo.SiyoOn, not the
                    ' genmSiyoKbn enum used by the other masters.
                    If CInt(PO_newRow("HinSyuLstIdx")) < 0 OrElse _
                       g_HinSyuLst(CInt(PO_newRow("HinSyuLstIdx"))).HinSyuMst.SIYO_KBN = Definitions.genmHinSyuSiyo.SiyoOn Then Exit Select
                    '商品種別マスタが存在し、その商品種別マスタの使用区分が「1:使用する」ではなかった場合
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "商品種別の使用区分が「使用する」ではありません。")
                    PO_blnErrFlg = True

                ' Tax category code is optional and limited to 3 bytes. It is registered in
                ' g_KazeiLst with no usage check afterwards.
                Case "KAZEI_CD" '課税区分コード
                    PO_newRow("KAZEI_CD") = PI_sImpCol.Trim()
                    If CStr(PO_newRow("KAZEI_CD")) <> "" Then
                        w_iSrcRow = CheckCode(CStr(PO_newRow("KAZEI_CD")), PO_ImpErrLst, PI_Row, "課税区分", PO_ErrMsg)
                        If w_iSrcRow <> 0 Then PO_blnErrFlg = True

                        '指定長さを超えた場合エラー
                        If Com06_StrCut(CStr(PO_newRow("KAZEI_CD")), 3, "L", False) <> CStr(PO_newRow("KAZEI_CD")) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "課税区分コードが" & 3 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        w_iSrcRow = AddToKazeiLst(CStr(PO_newRow("KAZEI_CD")), _
                                                  g_KazeiLst, _
                                                  w_iLstIdx, _
                                                  PO_ImpErrLst, _
                                                  PI_Row, _
                                                  PO_ErrMsg _
                                                  )
                        ' Status 15 clears the tax code, and other nonzero statuses abort the
                        ' call.
                        If w_iSrcRow <> 0 Then
                            If w_iSrcRow = 15 Then
                                PO_newRow("KAZEI_CD") = ""
                                PO_blnErrFlg = True
                            Else
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    End If

                    ' KazeiLstIdx is -1 when the tax code was empty.
                    PO_newRow("KazeiLstIdx") = w_iLstIdx
                    w_iLstIdx = -1

                ' Quantity: IsNumeric tests the raw text and CDec converts the trimmed text.
                ' Values from -9999999 to 9999999 inclusive pass. For example, "12345678" exceeds
                ' 9999999 and is rejected. An out-of-range value stays in the row, and Exit Select
                ' skips the decimal-place check.
                Case "SUR" '数量
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("SUR") = CDec(PI_sImpCol.Trim())
                        If CDec(PO_newRow("SUR")) > 9999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "数量が" & 9999999D & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        ElseIf CDec(PO_newRow("SUR")) < -9999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "数量が" & -9999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        End If

                        ' CheckDecimalPointValue receives the decimal's string form and the field
                        ' ID. CDec keeps the input's scale, so "1.50" arrives as "1.50". A result
                        ' of -255 aborts the call, while any other nonzero result only flags the
                        ' row.
                        w_iSrcRow = CheckDecimalPointValue(PO_newRow("SUR").ToString().Trim(), PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If w_iSrcRow <> 0 Then
                            PO_blnErrFlg = True
                            If w_iSrcRow = -255 Then
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    Else
                        ' Empty text is not numeric, so it falls here and is stored as 0 with no
                        ' error. Non-numeric text is reported, and the column is not written by
                        ' this call.
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("SUR") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "数量が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

                ' Unit name has a 4-byte limit.
                Case "TANI_NM" '単位名称
                    PO_newRow("TANI_NM") = PI_sImpCol.Trim()
                    If Com06_StrCut(CStr(PO_newRow("TANI_NM")), 4, "L", False) = CStr(PO_newRow("TANI_NM")) Then Exit Select
                    '指定長さを超えた場合エラー
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "単位名称が" & 4 & "バイトを超えています。")
                    PO_blnErrFlg = True

                ' Unit price accepts -999999999 to 999999999 inclusive. It follows the same
                ' convert, range-check, decimal-check pattern as quantity.
                Case "TANKA" '単価
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("TANKA") = CDec(PI_sImpCol.Trim())
                        If CDec(PO_newRow("TANKA")) > 999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "単価が" & 999999999D & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        ElseIf CDec(PO_newRow("TANKA")) < -999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "単価が" & -999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        End If

                        w_iSrcRow = CheckDecimalPointValue(PO_newRow("TANKA").ToString().Trim(), PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If w_iSrcRow <> 0 Then
                            PO_blnErrFlg = True
                            If w_iSrcRow = -255 Then
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    Else
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("TANKA") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "単価が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

                ' Switch-date unit price uses the same bounds and steps as the unit price.
                Case "TANKA_HIWARI" '切替日単価
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("TANKA_HIWARI") = CDec(PI_sImpCol.Trim())
                        If CDec(PO_newRow("TANKA_HIWARI")) > 999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "切替日単価が" & 999999999D & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        ElseIf CDec(PO_newRow("TANKA_HIWARI")) < -999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "切替日単価が" & -999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        End If

                        w_iSrcRow = CheckDecimalPointValue(PO_newRow("TANKA_HIWARI").ToString().Trim(), PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If w_iSrcRow <> 0 Then
                            PO_blnErrFlg = True
                            If w_iSrcRow = -255 Then
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    Else
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("TANKA_HIWARI") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "切替日単価が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

                ' Amount accepts up to eleven digits on either side of zero, from -99999999999 to
                ' 99999999999. The steps are otherwise the same as unit price.
                Case "KIN" '金額
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("KIN") = CDec(PI_sImpCol.Trim())
                        If CDec(PO_newRow("KIN")) > 99999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "金額が" & 99999999999D & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        ElseIf CDec(PO_newRow("KIN")) < -99999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "金額が" & -99999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        End If

                        w_iSrcRow = CheckDecimalPointValue(PO_newRow("KIN").ToString().Trim(), PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If w_iSrcRow <> 0 Then
                            PO_blnErrFlg = True
                            If w_iSrcRow = -255 Then
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    Else
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("KIN") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "金額が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

                ' Cost unit price uses the unit-price bounds.
                Case "GENTANKA" '原単価
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("GENTANKA") = CDec(PI_sImpCol.Trim())
                        If CDec(PO_newRow("GENTANKA")) > 999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "原単価が" & 999999999D & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        ElseIf CDec(PO_newRow("GENTANKA")) < -999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "原単価が" & -999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        End If

                        w_iSrcRow = CheckDecimalPointValue(PO_newRow("GENTANKA").ToString().Trim(), PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If w_iSrcRow <> 0 Then
                            PO_blnErrFlg = True
                            If w_iSrcRow = -255 Then
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    Else
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("GENTANKA") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "原単価が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

                ' Cost uses the amount bounds.
                Case "GENKA" '原価
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("GENKA") = CDec(PI_sImpCol.Trim())
                        If CDec(PO_newRow("GENKA")) > 99999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "原価が" & 99999999999D & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        ElseIf CDec(PO_newRow("GENKA")) < -99999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "原価が" & -99999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        End If

                        w_iSrcRow = CheckDecimalPointValue(PO_newRow("GENKA").ToString().Trim(), PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If w_iSrcRow <> 0 Then
                            PO_blnErrFlg = True
                            If w_iSrcRow = -255 Then
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    Else
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("GENKA") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "原価が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

                ' Delivery type is optional. A value must equal one of the four listed strings
                ' exactly. The comparison is on text, so "01000" is rejected although it is
                ' numerically 1000.
                Case "HAIT_KBN" '配達区分
                    PO_newRow("HAIT_KBN") = PI_sImpCol.Trim()
                    If CStr(PO_newRow("HAIT_KBN")) = "" Then Exit Select
                    Select Case CStr(PO_newRow("HAIT_KBN"))
                        Case "1000", "2000", "4000", "9000"
                            '何もしない
                        Case Else
                            '規定外が指定されている場合
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "配達区分に規定外の値が指定されたため、インポートできません。")
                            PO_blnErrFlg = True
                    End Select

                ' Return type uses the same four allowed strings as delivery type. Empty is
                ' accepted.
                Case "HENK_KBN" '返却区分
                    PO_newRow("HENK_KBN") = PI_sImpCol.Trim()
                    If CStr(PO_newRow("HENK_KBN")) = "" Then Exit Select
                    Select Case CStr(PO_newRow("HENK_KBN"))
                        Case "1000", "2000", "4000", "9000"
                            '何もしない
                        Case Else
                            '規定外が指定されている場合
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "返却区分に規定外の値が指定されたため、インポートできません。")
                            PO_blnErrFlg = True
                    End Select

                ' Return due date is optional and is checked with Com06_CheckYmd only when
                ' present.
                Case "HENK_YMD" '返却予定日
                    PO_newRow("HENK_YMD") = PI_sImpCol.Trim()
                    If PO_newRow("HENK_YMD").ToString = "" OrElse _
                       Com06_CheckYmd(PO_newRow("HENK_YMD").ToString()) = 0 Then Exit Select
                    '返却予定日が不正の場合
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "返却予定日が不正です。")
                    PO_blnErrFlg = True

                ' Months: CInt rounds a fractional value to the nearest integer, halves to even,
                ' so "2.5" becomes 2 and passes. A number outside the Integer range makes CInt
                ' throw, which the Catch turns into -255. The accepted range is 0 to 9999.
                Case "TUKISU" '月数
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("TUKISU") = CInt(PI_sImpCol.Trim())
                        If CInt(PO_newRow("TUKISU")) >= 0 AndAlso _
                           CInt(PO_newRow("TUKISU")) <= 9999 Then Exit Select
                        '定義外の場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "月数が0～9999の範囲ではないため、取込できません。")
                        PO_blnErrFlg = True
                    Else
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("TUKISU") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "月数が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

                ' Days uses the same CInt conversion and the same 0–9999 range as months. Empty is
                ' stored as 0.
                Case "NISSU" '日数
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("NISSU") = CInt(PI_sImpCol.Trim())
                        If CInt(PO_newRow("NISSU")) >= 0 AndAlso _
                           CInt(PO_newRow("NISSU")) <= 9999 Then Exit Select
                        '定義外の場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "日数が0～9999の範囲ではないため、取込できません。")
                        PO_blnErrFlg = True
                    Else
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("NISSU") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "日数が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

                ' Guarantee days is limited to 0–99. The upper bound is built into the message
                ' text.
                Case "HOSYO_NISSU" '保証日数
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("HOSYO_NISSU") = CInt(PI_sImpCol.Trim())
                        If CInt(PO_newRow("HOSYO_NISSU")) >= 0 AndAlso _
                           CInt(PO_newRow("HOSYO_NISSU")) <= 99 Then Exit Select
                        '定義外の場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "保証日数が0～" & 99 & "の範囲ではないため、取込できません。")
                        PO_blnErrFlg = True
                    Else
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("HOSYO_NISSU") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "保証日数が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

                ' Remarks is limited to 40 bytes.
                Case "BIKOU" '備考
                    PO_newRow("BIKOU") = PI_sImpCol.Trim()
                    If Com06_StrCut(CStr(PO_newRow("BIKOU")), 40, "L", False) = CStr(PO_newRow("BIKOU")) Then Exit Select
                    '指定長さを超えた場合エラー
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "備考が" & 40 & "バイトを超えています。")
                    PO_blnErrFlg = True

                ' Odometer at dispatch accepts 0 to 999999 after CInt conversion. Negative
                ' readings are rejected.
                Case "ODOMETER_START" '出庫時距離
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("ODOMETER_START") = CInt(PI_sImpCol.Trim())
                        If CInt(PO_newRow("ODOMETER_START")) >= 0 AndAlso _
                           CInt(PO_newRow("ODOMETER_START")) <= 999999 Then Exit Select
                        '定義外の場合
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "出庫時距離が0～999,999の範囲ではないため、取込できません。")
                        PO_blnErrFlg = True
                    Else
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("ODOMETER_START") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "出庫時距離が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

                ' Supplier code is optional and limited to 14 bytes. It is registered in
                ' g_SirskLst and then checked for usage.
                Case "SIRSK_CD" '仕入れ先CD
                    PO_newRow("SIRSK_CD") = PI_sImpCol.Trim()
                    If CStr(PO_newRow("SIRSK_CD")) <> "" Then
                        w_iSrcRow = CheckCode(CStr(PO_newRow("SIRSK_CD")), PO_ImpErrLst, PI_Row, "仕入先", PO_ErrMsg)
                        If w_iSrcRow <> 0 Then PO_blnErrFlg = True
                        '指定長さを超えた場合エラー
                        If Com06_StrCut(CStr(PO_newRow("SIRSK_CD")), 14, "L", False) <> CStr(PO_newRow("SIRSK_CD")) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "仕入先コードが" & 14 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If
                        w_iSrcRow = AddToSirskLst(CStr(PO_newRow("SIRSK_CD")), _
                                                  g_SirskLst, _
                                                  w_iLstIdx, _
                                                  PO_ImpErrLst, _
                                                  PI_Row, _
                                                  PO_ErrMsg _
                                                  )
                        ' Status 15 clears the supplier code and flags the row.
                        If w_iSrcRow <> 0 Then
                            If w_iSrcRow = 15 Then
                                '値をクリア
                                PO_newRow("SIRSK_CD") = ""
                                PO_blnErrFlg = True
                            Else
                                '例外が発生した比較
                                PO_newRow("SIRSK_CD") = ""
                                ' Only for this field is the code cleared before the abort, so the
                                ' row does not keep it when the call returns -255.
                                Exit Try
                            End If
                        End If
                    End If

                    PO_newRow("SirskLstIdx") = w_iLstIdx
                    w_iLstIdx = -1

                    ' SirskMst.SIYO_KBN is checked only for a found entry, skipped for an index of
                    ' -1.
                    If CInt(PO_newRow("SirskLstIdx")) < 0 OrElse _
                       g_SirskLst(CInt(PO_newRow("SirskLstIdx"))).SirskMst.SIYO_KBN = Definitions.genmSiyoKbn.SiyoOn Then Exit Select
                    '仕入れ先マスタが存在し、その仕入れ先マスタの使用区分が「使用する」ではなかった場合
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "仕入先の使用区分が「使用する」ではありません。")
                    PO_blnErrFlg = True

                ' Check mark: empty becomes 0, and "0" or "1" is stored as text. Any other value
                ' is reported and reset to 0, so the column is never left unset.
                Case "CHECK_MK" 'チェックマーク
                    Select Case PI_sImpCol.Trim()
                        Case ""
                            PO_newRow("CHECK_MK") = 0

                        Case "0", "1"
                            PO_newRow("CHECK_MK") = PI_sImpCol.Trim()

                        Case Else
                            '存在しないチェックマークが設定されている場合
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "チェックマークが不正です。")
                            PO_newRow("CHECK_MK") = 0
                            PO_blnErrFlg = True
                    End Select

#Region "【基本料】"

                ' Basic-fee unit price repeats the unit-price rules. The bracketed ID is passed to
                ' CheckDecimalPointValue as the field key.
                Case "[Kihon]TANKA"
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("[Kihon]TANKA") = CDec(PI_sImpCol.Trim())
                        If CDec(PO_newRow("[Kihon]TANKA")) > 999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "基本料単価が" & 999999999D & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        ElseIf CDec(PO_newRow("[Kihon]TANKA")) < -999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "基本料単価が" & -999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        End If

                        w_iSrcRow = CheckDecimalPointValue(PO_newRow("[Kihon]TANKA").ToString().Trim(), PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If w_iSrcRow <> 0 Then
                            PO_blnErrFlg = True
                            If w_iSrcRow = -255 Then
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    Else
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("[Kihon]TANKA") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "基本料単価が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

                ' Basic-fee amount uses the amount bounds, and empty input becomes 0.
                Case "[Kihon]KIN"
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("[Kihon]KIN") = CDec(PI_sImpCol.Trim())
                        If CDec(PO_newRow("[Kihon]KIN")) > 99999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "基本料金額が" & 99999999999D & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        ElseIf CDec(PO_newRow("[Kihon]KIN")) < -99999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "基本料金額が" & -99999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        End If

                        w_iSrcRow = CheckDecimalPointValue(PO_newRow("[Kihon]KIN").ToString().Trim(), PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If w_iSrcRow <> 0 Then
                            PO_blnErrFlg = True
                            If w_iSrcRow = -255 Then
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    Else
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("[Kihon]KIN") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "基本料金額が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

                ' Basic-fee cost unit price uses the unit-price bounds.
                Case "[Kihon]GENTANKA"
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("[Kihon]GENTANKA") = CDec(PI_sImpCol.Trim())
                        If CDec(PO_newRow("[Kihon]GENTANKA")) > 999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "基本料原単価が" & 999999999D & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        ElseIf CDec(PO_newRow("[Kihon]GENTANKA")) < -999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "基本料原単価が" & -999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        End If

                        w_iSrcRow = CheckDecimalPointValue(PO_newRow("[Kihon]GENTANKA").ToString().Trim(), PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If w_iSrcRow <> 0 Then
                            PO_blnErrFlg = True
                            If w_iSrcRow = -255 Then
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    Else
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("[Kihon]GENTANKA") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "基本料原単価が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

                ' Basic-fee cost uses the amount bounds.
                Case "[Kihon]GENKA"
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("[Kihon]GENKA") = CDec(PI_sImpCol.Trim())
                        If CDec(PO_newRow("[Kihon]GENKA")) > 99999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "基本料原価が" & 99999999999D & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        ElseIf CDec(PO_newRow("[Kihon]GENKA")) < -99999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "基本料原価が" & -99999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        End If

                        w_iSrcRow = CheckDecimalPointValue(PO_newRow("[Kihon]GENKA").ToString().Trim(), PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If w_iSrcRow <> 0 Then
                            PO_blnErrFlg = True
                            If w_iSrcRow = -255 Then
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    Else
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("[Kihon]GENKA") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "基本料原価が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

#End Region

#Region "【補償料】"

                ' Compensation-fee unit price uses the unit-price bounds and the same decimal
                ' check.
                Case "[Hosyo]TANKA"
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("[Hosyo]TANKA") = CDec(PI_sImpCol.Trim())
                        If CDec(PO_newRow("[Hosyo]TANKA")) > 999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "補償料単価が" & 999999999D & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        ElseIf CDec(PO_newRow("[Hosyo]TANKA")) < -999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "補償料単価が" & -999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        End If

                        w_iSrcRow = CheckDecimalPointValue(PO_newRow("[Hosyo]TANKA").ToString().Trim(), PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If w_iSrcRow <> 0 Then
                            PO_blnErrFlg = True
                            If w_iSrcRow = -255 Then
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    Else
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("[Hosyo]TANKA") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "補償料単価が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

                ' Compensation-fee amount uses the amount bounds.
                Case "[Hosyo]KIN"
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("[Hosyo]KIN") = CDec(PI_sImpCol.Trim())
                        If CDec(PO_newRow("[Hosyo]KIN")) > 99999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "補償料金額が" & 99999999999D & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        ElseIf CDec(PO_newRow("[Hosyo]KIN")) < -99999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "補償料金額が" & -99999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        End If

                        w_iSrcRow = CheckDecimalPointValue(PO_newRow("[Hosyo]KIN").ToString().Trim(), PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If w_iSrcRow <> 0 Then
                            PO_blnErrFlg = True
                            If w_iSrcRow = -255 Then
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    Else
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("[Hosyo]KIN") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "補償料金額が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

                ' Compensation-fee cost unit price uses the unit-price bounds.
                Case "[Hosyo]GENTANKA"
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("[Hosyo]GENTANKA") = CDec(PI_sImpCol.Trim())
                        If CDec(PO_newRow("[Hosyo]GENTANKA")) > 999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "補償料原単価が" & 999999999D & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        ElseIf CDec(PO_newRow("[Hosyo]GENTANKA")) < -999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "補償料原単価が" & -999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        End If

                        w_iSrcRow = CheckDecimalPointValue(PO_newRow("[Hosyo]GENTANKA").ToString().Trim(), PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If w_iSrcRow <> 0 Then
                            PO_blnErrFlg = True
                            If w_iSrcRow = -255 Then
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    Else
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("[Hosyo]GENTANKA") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "補償料原単価が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

                ' Compensation-fee cost uses the amount bounds.
                Case "[Hosyo]GENKA"
                    If IsNumeric(PI_sImpCol) Then
                        PO_newRow("[Hosyo]GENKA") = CDec(PI_sImpCol.Trim())
                        If CDec(PO_newRow("[Hosyo]GENKA")) > 99999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "補償料原価が" & 99999999999D & "を超えているため、取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        ElseIf CDec(PO_newRow("[Hosyo]GENKA")) < -99999999999D Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "補償料原価が" & -99999999999D & "未満のため取込できません。")
                            PO_blnErrFlg = True
                            Exit Select
                        End If

                        w_iSrcRow = CheckDecimalPointValue(PO_newRow("[Hosyo]GENKA").ToString().Trim(), PI_OneKmk.ID, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                        If w_iSrcRow <> 0 Then
                            PO_blnErrFlg = True
                            If w_iSrcRow = -255 Then
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    Else
                        If PI_sImpCol.Trim() = "" Then
                            PO_newRow("[Hosyo]GENKA") = 0
                        Else
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "補償料原価が数値ではないため、インポートできません。")
                            PO_blnErrFlg = True
                        End If
                    End If

                ' The compensation-fee tax code has the same rules as KAZEI_CD. It is registered
                ' in the separate list g_HosyoKazeiLst through the same AddToKazeiLst, and its
                ' index goes to HosyoKazeiLstIdx.
                Case "[Hosyo]KAZEI_CD"
                    PO_newRow("[Hosyo]KAZEI_CD") = PI_sImpCol.Trim()
                    If CStr(PO_newRow("[Hosyo]KAZEI_CD")) <> "" Then
                        w_iSrcRow = CheckCode(CStr(PO_newRow("[Hosyo]KAZEI_CD")), PO_ImpErrLst, PI_Row, "補償料課税コード", PO_ErrMsg)
                        If w_iSrcRow <> 0 Then PO_blnErrFlg = True

                        '指定長さを超えた場合エラー
                        If Com06_StrCut(CStr(PO_newRow("[Hosyo]KAZEI_CD")), 3, "L", False) <> CStr(PO_newRow("[Hosyo]KAZEI_CD")) Then
                            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "補償料課税コードが" & 3 & "バイトを超えています。")
                            PO_blnErrFlg = True
                        End If

                        w_iSrcRow = AddToKazeiLst(CStr(PO_newRow("[Hosyo]KAZEI_CD")), _
                                                  g_HosyoKazeiLst, _
                                                  w_iLstIdx, _
                                                  PO_ImpErrLst, _
                                                  PI_Row, _
                                                  PO_ErrMsg _
                                                  )
                        ' Status 15 clears the compensation tax code, and other nonzero statuses
                        ' abort the call.
                        If w_iSrcRow <> 0 Then
                            If w_iSrcRow = 15 Then
                                PO_newRow("[Hosyo]KAZEI_CD") = ""
                                PO_blnErrFlg = True
                            Else
                                '例外が発生した比較
                                Exit Try
                            End If
                        End If
                    End If

                    PO_newRow("HosyoKazeiLstIdx") = w_iLstIdx
                    w_iLstIdx = -1

#End Region

            End Select

            ' Header columns add the stored value, not the raw input, to PO_strImpKey, with no
            ' separator. For example, "A1" then "B2" give "A1B2". Because of this, values cleared
            ' or replaced above (such as -1 or empty) become part of the key. This step also runs
            ' after any Exit Select, but not after an Exit Try.
            If PI_OneKmk.isHdCol Then
                PO_strImpKey = PO_strImpKey & PO_newRow(PI_OneKmk.ID).ToString()
            End If

            '戻り値を更新
            RtnVal = 0

        Catch ex As Exception
            '各キャッチ共通処理
            '例外が発生した時の処理
            Dim st As New StackTrace()
            ' GetFrame(0) of a StackTrace built inside this handler is this function's own frame.
            ' The message therefore names this module and this method.
            Dim sf As StackFrame = st.GetFrame(0)

            ' The exception text replaces anything a helper wrote into PO_ErrMsg earlier in the
            ' call. RtnVal is not touched, so the function returns -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try

        '戻り値を返す
        Return RtnVal

    End Function

End Module
End Namespace
