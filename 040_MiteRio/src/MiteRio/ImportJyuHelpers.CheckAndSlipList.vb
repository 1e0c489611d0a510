' Checks imported order rows and turns them into order slips. ImportDataErrChk_Jyu checks one row
' against master entries that earlier code has already resolved into the row's "...LstIdx" columns
' (-1 when unresolved). It appends each problem to an error list and clears fields that do not
' apply to the row's kind. MakeJyuLst sorts the "JyuImp" table by IMP_KEY and treats each key as
' one slip. For each slip it builds a header and details through the SetJyu... functions, then
' either adds the finished slip to _orderHeaderList or copies the slip's source lines into
' m_ImpDataErrLst. Both return 0 on success and -255 on an exception, with the message in
' PO_ErrMsg; MakeJyuLst also returns 100 when the user cancels.
Option Strict Off
Option Explicit On

Namespace MiteRio
    Partial Module ImportJyuHelpers

        '---------------------------------------------------------------------------------------------------------------

        '********************************************************************************
        '*　機能：   受注の取込時エラーチェック                                          *
        '*　引数：   PO_newRow     - (INP)チェック行データ                              *
        '*            PO_ImpErrLst  - (I/O)エラーリスト                                  *
        '*              IMP_ROW_NO    - 取込行データＮＯ                                 *
        '*              IMP_ERR_MSG   - エラーメッセージ                                 *
        '*            PI_Row        - (INP)チェック対象行番号                            *
        '*            PO_blnErrFlg  - (OUT)エラーフラグ                                  *
        '*            PO_ErrMsg     - (OUT)エラーメッセージ                              *
        '*                                                                              *
        '*　戻値：   0 - 正常                                                           *
        '*          -255 - 異常終了                                                     *
        '*********************************************************************************
        Private Function ImportDataErrChk_Jyu(ByRef PO_newRow As DataRow, ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByRef PO_blnErrFlg As Boolean, ByRef PO_ErrMsg As String) As Integer

            ' Stays -255 unless every check runs to the end of the Try block, so any exception
            ' (for example CInt on a non-numeric cell) reports failure to the caller.
            Dim rtn As Integer = -255

            Try

                '締切形式 - 税処理区分のチェック
                If CInt(PO_newRow("SIME_TYPE")) = Definitions.genmSimeType.Getuji Then
                    ' Here and in the next two checks, the message goes into the list but
                    ' PO_blnErrFlg is left as it was. The caller sees these problems only through
                    ' PO_ImpErrLst.
                    If CInt(PO_newRow("TAX_PROC_FL")) = CInt(Definitions.genmTaxProc_FL.Per_Slip) Then
                        ' The list always receives PI_Row + 1, so a row passed in as 0 is reported
                        ' as row 1.
                        Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "締切形式が月締の場合、税処理区分が伝票毎外税での登録できません")
                    End If

                ElseIf CInt(PO_newRow("SIME_TYPE")) = Definitions.genmSimeType.Tudo Then
                    If CInt(PO_newRow("TAX_PROC_FL")) = CInt(Definitions.genmTaxProc_FL.Per_Invoice) Then
                        Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "締切形式が都度の場合、税処理区分が請求時外税での登録できません")
                    End If
                End If

                '得意先の締切形式が都度の場合、月締は指定できない。
                If CInt(PO_newRow("TokskLstIdx")) >= 0 AndAlso g_TokskLst(PO_newRow("TokskLstIdx")).TokskMst.SIME_TYPE = Definitions.genmSimeType.Tudo Then
                    ' This check runs only when the customer lookup succeeded (index >= 0). The
                    ' index guard comes first, and AndAlso short-circuits, so g_TokskLst is never
                    ' indexed with -1.
                    If CInt(PO_newRow("SIME_TYPE")) = Definitions.genmSimeType.Getuji Then
                        Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "得意先の締切形式が「都度」の場合、締切形式「月締」は指定できません")
                    End If
                End If

                If PO_newRow("HAIT_YMD").ToString.Trim < PO_newRow("START_YMD").ToString.Trim Then
                End If

                ' The office check is skipped when the login role equals OtherJigyoOK. It is also
                ' skipped when the login office is blank, when the staff member is unresolved, or
                ' when the staff member has no office code. An error is raised only when both
                ' offices are known and differ after trimming.
                If InputScreen.gstrInpYaku <> Definitions.genmYaku.OtherJigyoOK Then
                    If InputScreen.gstrInpJigyou.Trim = "" Then
                    Else
                        If CInt(PO_newRow("TanLstIdx")) < 0 OrElse g_TanLst(PO_newRow("TanLstIdx")).TanMst.JIGYOU_CD.Trim = "" Then
                        Else
                            If InputScreen.gstrInpJigyou.Trim <> g_TanLst(PO_newRow("TanLstIdx")).TanMst.JIGYOU_CD.Trim Then
                                Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "担当者[" & g_TanLst(PO_newRow("TanLstIdx")).TanCd & "]の事業所は、ログイン担当者の事業所と異なるため、この伝票を登録／修正できません。")
                                PO_blnErrFlg = True
                            End If
                        End If
                    End If
                End If


                ' The cash/credit flag limits which slip-kind codes are allowed. 490 is accepted
                ' under both flags. Any flag value other than Kake or Cash skips this check
                ' entirely.
                Select Case CInt(PO_newRow("GENKAKE_FL"))
                    Case Definitions.genmGenKakeFl.Kake
                        Select Case PO_newRow("DENKU_CD").ToString
                            Case "410", "412", "413", "490"
                            Case Else
                                Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝票ヘッダの現掛区分が【掛】のため、伝区コード【" & PO_newRow("DENKU_CD").ToString & "】は指定できません。")
                                PO_blnErrFlg = True
                        End Select
                    Case Definitions.genmGenKakeFl.Cash
                        Select Case PO_newRow("DENKU_CD").ToString
                            Case "420", "422", "423", "490"
                            Case Else
                                Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "伝票ヘッダの現掛区分が【現金】のため、伝区コード【" & PO_newRow("DENKU_CD").ToString & "】は指定できません。")
                                PO_blnErrFlg = True
                        End Select
                End Select

                '商品コード のチェック
                If PO_newRow("HIN_CD").ToString = "" Then
                    ' Code 490 rows are exempt from requiring a product code, as they are in the
                    ' tax-code and warehouse checks below.
                    Select Case PO_newRow("DENKU_CD").ToString
                        Case "490"
                        Case Else
                            Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "商品コードが指定されていません。")
                            PO_blnErrFlg = True
                    End Select
                End If

                '単品管理の商品の場合、規格の指定とマスタ登録をチェック
                If PO_newRow("DENKU_CD").ToString = "410" OrElse PO_newRow("DENKU_CD").ToString = "420" Then

                    ' Only codes 410 and 420 with a resolved product whose TANPIN_FL is True need
                    ' a spec value and a resolved spec entry. Every other product under these
                    ' codes has its spec cleared in the Else branch.
                    If CInt(PO_newRow("HinLstIdx")) >= 0 AndAlso g_HinLst(PO_newRow("HinLstIdx")).HinMst.TANPIN_FL = True Then

                        If PO_newRow("KIKAKU").ToString.Trim = "" Then
                            '単品管理の商品は規格の指定が必要です
                            Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "単品管理する商品は" & InputScreen.gstrKIKAKU_TITLE & "を指定してください。")
                            PO_blnErrFlg = True

                        ElseIf CInt(PO_newRow("TanpinLstIdx")) = -1 Then
                            Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "指定された" & InputScreen.gstrKIKAKU_TITLE & "はマスタに登録されていません。")
                            PO_blnErrFlg = True

                        End If

                    Else
                        ' Clearing both the text and the index keeps the two fields consistent, so
                        ' later steps see "no spec" rather than an unresolved one.
                        PO_newRow("KIKAKU") = ""          '単品管理しない商品は規格を持たない
                        PO_newRow("TanpinLstIdx") = -1

                    End If

                End If
                ' Codes 410 and 420 require a resolved product kind. Code 490 has its kind
                ' cleared. Any other code requires a kind below 101, since 101 and above are the
                ' rental kinds.
                Select Case PO_newRow("DENKU_CD").ToString
                    ' 売上　410
                    ' 返品　420
                    Case "410", "420"
                        If CInt(PO_newRow("HinSyuLstIdx")) = -1 Then
                            Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "商品種別が指定されていません（またはマスタに登録されていません）。")
                            PO_blnErrFlg = True
                        End If
                    Case "490"

                        ' HinSyuLstIdx is set to -1 here, before every later block that tests
                        ' HinSyuLstIdx >= 0. So a 490 row skips all of the kind-based checks and
                        ' clearing below.
                        PO_newRow("HIN_SYU_CD") = ""              '商品種別を持たない伝票データの取込
                        PO_newRow("HinSyuLstIdx") = -1

                    Case Else
                        If CInt(PO_newRow("HinSyuLstIdx")) = -1 Then
                            Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "商品種別が指定されていません（またはマスタに登録されていません）。")
                            PO_blnErrFlg = True

                        Else
                            ' A kind value of 101 or more counts as rental. For example, a row
                            ' with code 412 and kind value 101 is rejected, while kind value 100
                            ' passes.
                            If g_HinSyuLst(PO_newRow("HinSyuLstIdx")).HinSyuMst.HIN_SYU_BNR >= 101 Then  '101-／レンタル系
                                Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "受注伝区以外ではレンタル系の商品種別を指定できません。")
                                PO_blnErrFlg = True
                            End If
                        End If

                End Select

                '共通部分
                'SUR のチェック
                If PO_newRow("SUR").ToString <> "" Then
                    If CInt(PO_newRow("HinLstIdx")) >= 0 Then
                        ' The quantity limit applies only to products with TANPIN_FL True under
                        ' codes 410 and 420. A quantity of 0 or 1 passes; 2 or 0.5 is rejected. A
                        ' blank SUR skips the check entirely.
                        If g_HinLst(PO_newRow("HinLstIdx")).HinMst.TANPIN_FL = True Then      '単品管理の商品以外は数量チェックしない

                            '単品管理する商品の数量は０，１のみ指定できます。
                            Select Case PO_newRow("DENKU_CD").ToString
                                Case "410", "420"
                                    If CDec(PO_newRow("SUR")) <> 0 AndAlso CDec(PO_newRow("SUR")) <> 1 Then
                                        Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "単品管理する商品の数量は０，１のみ指定できます。")
                                        PO_blnErrFlg = True
                                    End If
                            End Select
                        End If
                    End If
                End If

                '課税区分コードは必須入力
                If PO_newRow("KAZEI_CD").ToString.Trim = "" Then     ' 必須項目
                    Select Case PO_newRow("DENKU_CD").ToString
                        Case "490"
                        Case Else
                            Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "課税区分コードが指定されていません。")
                            PO_blnErrFlg = True
                    End Select
                Else
                    ' A non-blank tax code that did not resolve (index -1) raises no error here. A
                    ' resolved code must have ZEIBUN equal to Sotozei.
                    If CInt(PO_newRow("KazeiLstIdx")) >= 0 Then
                        If g_KazeiLst(PO_newRow("KazeiLstIdx")).KazeiMst.ZEIBUN <> Definitions.genmZeibun.Sotozei Then
                            Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "課税区分コードが不正です。")
                            PO_blnErrFlg = True
                        End If
                    End If

                End If

                '売上・返品の場合、在庫管理要の商品は倉庫が必須入力
                Select Case PO_newRow("DENKU_CD").ToString
                    ' For codes 410, 412, 420 and 422, the warehouse is required only when the
                    ' resolved product needs stock control. Rows with any other code have their
                    ' warehouse cleared.
                    Case "410", "412", "420", "422"
                        If CInt(PO_newRow("HinLstIdx")) >= 0 Then
                            If g_HinLst(PO_newRow("HinLstIdx")).HinMst.ZAIKO_YOUHI = Definitions.genmZaikoYouhi.Need Then    '在庫管理要の時チェック

                                If PO_newRow("SOUKO_CD").ToString = "" Then   '倉庫
                                    Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "在庫管理要の商品は倉庫の指定が必須です。")
                                    PO_blnErrFlg = True
                                End If
                            End If
                        End If
                    Case Else
                        PO_newRow("SOUKO_CD") = ""             '倉庫を持たない伝票データの取込
                End Select


                ' " 切替日単価 "　の必須入力
                If CInt(PO_newRow("HinSyuLstIdx")) >= 0 Then
                    ' For the monthly-switch kind, the check is on whether the TANKA_HIWARI item
                    ' is selected (via IsKoumokuSelected), not on a value in this row.
                    If g_HinSyuLst(PO_newRow("HinSyuLstIdx")).HinSyuMst.HIN_SYU_BNR = Definitions.genmHinSyuBnr.Rent_TukigimeKirikae Then    '月極切替
                        If IsKoumokuSelected("TANKA_HIWARI") = False Then
                            Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "商品種別が「月極切替」の場合、切替日単価は指定必須です。")
                            PO_blnErrFlg = True
                        End If
                    End If
                End If

                '**レンタル以外の場合、返却予定日の取込を行わない。
                If CInt(PO_newRow("HinSyuLstIdx")) >= 0 Then
                    ' Non-rental kinds (below 101) have their return date cleared. For rental
                    ' kinds, a non-blank return date must not sort before the start date.
                    If CInt(g_HinSyuLst(PO_newRow("HinSyuLstIdx")).HinSyuMst.HIN_SYU_BNR) < 101 Then    '101-／レンタル系
                        PO_newRow("HENK_YMD") = ""
                    ElseIf PO_newRow("HENK_YMD").ToString.Trim <> "" Then
                        ' Dates are compared as trimmed strings, so the order is right only when
                        ' both values have the same fixed-width digit format.
                        If PO_newRow("HENK_YMD").ToString.Trim < PO_newRow("START_YMD").ToString.Trim Then
                            Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "返却予定日には開始日以降の日付を指定して下さい。")
                            PO_blnErrFlg = True
                        End If
                    End If
                End If


                '**月極以外の場合、月数の取込を行わない。
                If CInt(PO_newRow("HinSyuLstIdx")) >= 0 Then
                    ' The month count is kept only for the three monthly kinds: Rent_TukigimeOnly,
                    ' Rent_TukigimeKirikae and Rent_TukigimeHiwariNew. For every other kind it is
                    ' forced to 0.
                    If g_HinSyuLst(PO_newRow("HinSyuLstIdx")).HinSyuMst.HIN_SYU_BNR <> Definitions.genmHinSyuBnr.Rent_TukigimeOnly AndAlso g_HinSyuLst(PO_newRow("HinSyuLstIdx")).HinSyuMst.HIN_SYU_BNR <> Definitions.genmHinSyuBnr.Rent_TukigimeKirikae AndAlso g_HinSyuLst(PO_newRow("HinSyuLstIdx")).HinSyuMst.HIN_SYU_BNR <> Definitions.genmHinSyuBnr.Rent_TukigimeHiwariNew Then
                        PO_newRow("TUKISU") = 0
                    End If
                End If

                '月極のみ、およびレンタル以外の場合、レンタル日数の取込を行わない。
                If CInt(PO_newRow("HinSyuLstIdx")) >= 0 Then

                    ' The day count is zeroed for the plain monthly kind and for non-rental kinds.
                    ' Other rental kinds keep the imported value.
                    If (g_HinSyuLst(PO_newRow("HinSyuLstIdx")).HinSyuMst.HIN_SYU_BNR = Definitions.genmHinSyuBnr.Rent_TukigimeOnly) OrElse (CInt(g_HinSyuLst(PO_newRow("HinSyuLstIdx")).HinSyuMst.HIN_SYU_BNR) < 101) Then
                        PO_newRow("NISSU") = 0 '使用しないので強制的にクリア
                    End If


                    '保証日数の範囲チェック
                    If CInt(PO_newRow("HinSyuLstIdx")) >= 0 Then
                        Select Case g_HinSyuLst(PO_newRow("HinSyuLstIdx")).HinSyuMst.HIN_SYU_BNR
                            Case Definitions.genmHinSyuBnr.Rent_Higime
                                ' For the daily kind, 0 to 99 is accepted; -1 and 100 are
                                ' rejected.
                                If CInt(PO_newRow("HOSYO_NISSU")) < 0 OrElse 99 < CInt(PO_newRow("HOSYO_NISSU")) Then
                                    Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "保証日数が無効です。日極は　0～" & 99 & " が指定可能です")
                                    PO_blnErrFlg = True
                                End If
                            Case Definitions.genmHinSyuBnr.Rent_TukigimeHiwariNew
                                ' For the new monthly-prorated kind, 0 to 27 and 30 are accepted.
                                ' For example, 27 passes, 28 and 29 are rejected, 30 passes and 31
                                ' is rejected.
                                If CInt(PO_newRow("HOSYO_NISSU")) < 0 OrElse 30 < CInt(PO_newRow("HOSYO_NISSU")) OrElse CInt(PO_newRow("HOSYO_NISSU")) = 28 OrElse CInt(PO_newRow("HOSYO_NISSU")) = 29 Then
                                    Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "保証日数が無効です。月極日割は　0～27および30 が指定可能です")
                                    PO_blnErrFlg = True
                                End If
                            Case Definitions.genmHinSyuBnr.Rent_TukigimeKirikae
                                ' The upper bound comes from gunyTUKI_KIRIKAE_NISSU and is
                                ' exclusive. If that setting were 15, then 0 to 14 would pass and
                                ' the message would read 0 to 14.
                                If CInt(PO_newRow("HOSYO_NISSU")) < 0 OrElse InputScreen.gunyTUKI_KIRIKAE_NISSU <= CInt(PO_newRow("HOSYO_NISSU")) Then
                                    Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "保証日数が無効です。月極切替は　0～" & InputScreen.gunyTUKI_KIRIKAE_NISSU - 1 & " が指定可能です")
                                    PO_blnErrFlg = True
                                End If
                        End Select

                    End If
                End If

                '***************************************************************************
                '* レンタル系の場合、補償料課税コードは必須入力
                '***************************************************************************
                If CInt(PO_newRow("HinSyuLstIdx")) >= 0 Then
                    ' Rental kinds (101 and above) need a compensation tax code. As with the main
                    ' tax code, an unresolved code is not reported; a resolved one must be
                    ' Sotozei.
                    If g_HinSyuLst(PO_newRow("HinSyuLstIdx")).HinSyuMst.HIN_SYU_BNR >= 101 Then

                        '補償料課税必須入力チェック
                        If PO_newRow("[Hosyo]KAZEI_CD").ToString.Trim = "" Then
                            Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "補償料課税コードが指定されていません。")
                            PO_blnErrFlg = True
                        Else
                            If CInt(PO_newRow("HosyoKazeiLstIdx")) >= 0 Then
                                If g_HosyoKazeiLst(PO_newRow("HosyoKazeiLstIdx")).KazeiMst.ZEIBUN <> Definitions.genmZeibun.Sotozei Then
                                    Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "補償料課税コードが不正です。")
                                    PO_blnErrFlg = True
                                End If
                            End If
                        End If


                    End If
                End If


                '出庫時距離のチェック
                If PO_newRow("ODOMETER_START").ToString <> "" Then
                    '機材タイプが車両で単品管理する商品のみ指定可能
                    If CInt(PO_newRow("HinLstIdx")) >= 0 Then
                        ' A non-zero start odometer is allowed only for a resolved product with
                        ' TANPIN_FL True and KIZAI_FL Car. An explicit 0 always passes.
                        If g_HinLst(PO_newRow("HinLstIdx")).HinMst.TANPIN_FL = False OrElse g_HinLst(PO_newRow("HinLstIdx")).HinMst.KIZAI_FL <> Definitions.genmKizaiFl.Car Then
                            If CInt(PO_newRow("ODOMETER_START")) <> 0 Then
                                Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "出庫時距離は機材タイプが車両で単品管理する商品のみ指定可能です")
                                PO_blnErrFlg = True
                            End If
                        End If

                    End If

                    'レンタル以外の商品種別では出庫時距離は指定できない
                    If CInt(PO_newRow("HinSyuLstIdx")) >= 0 Then
                        ' This check is independent of the product check above, so a row can
                        ' receive both odometer messages.
                        If CInt(g_HinSyuLst(PO_newRow("HinSyuLstIdx")).HinSyuMst.HIN_SYU_BNR) < 101 AndAlso CInt(PO_newRow("ODOMETER_START")) <> 0 Then
                            Call AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "出庫時距離はレンタル種別のみ指定可能です")
                            PO_blnErrFlg = True
                        End If
                    End If


                End If

                rtn = 0

            Catch ex As Exception
                Dim st As StackFrame = New StackTrace().GetFrame(0)
                ' GetFrame(0) of a new StackTrace is the current method, so the message ends with
                ' this module's type and method name.
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            End Try

            Return rtn


        End Function

        '********************************************************************************
        '*  機能：   取込データより受注構造体のリストを作成                              *
        '*  引数：   PI_frmSyori   - (I/O)スレッド処理中ダイアログ                        *
        '*           PO_sLineArray - (INP)ＣＳＶファイルの行                              *
        '*           PI_IsIncludeHeader - (INP)ヘッダ行を含むか                           *
        '*           PO_ErrMsg     - (OUT)エラーメッセージ                                *
        '*                                                                              *
        '*   戻値：   0 - 正常                                                          *
        '*         -255 - 異常終了                                                      *
        '*          100 - ユーザキャンセル                                              *
        '********************************************************************************
        Private Function MakeJyuLst(ByRef PI_frmSyori As ProgressDialog, ByRef PO_sLineArray() As String, ByVal PI_IsIncludeHeader As Boolean, ByRef PO_ErrMsg As String) As Integer

            ' Stays -255 if an exception reaches the Catch, because the Catch falls through to
            ' ExitFunction without changing it.
            Dim rtn As Integer = -255
            Dim ret As Integer
            Dim wJyuHd As CLS_D06_Jyu.gtypJyuHd = Nothing   '伝票ヘッダ構造体
            Dim wJyuBd As CLS_D06_Jyu.gtypJyuBd = Nothing   '伝票明細構造体

            ' wIMP_KEY holds the key of the last slip whose header was built. A row enters the
            ' slip-building block only when its key differs from this value.
            Dim wIMP_KEY As String = ""
            Dim wDetailNo As Integer = 1
            Dim drSelected As DataRow()
            Dim ds_ImpJyu_sameIMP_KEY As New DataTable

            Dim blnBdErr As Boolean = False


            Try
                ' The list is emptied on each call. After an early exit, it keeps the slips that
                ' were added before the exit.
                _orderHeaderList.Clear()
                '初期化
                PO_ErrMsg = ""

                ' Sorting by IMP_KEY puts all rows of one slip next to each other. Both the
                ' counting loop and the per-row loop below depend on this.
                drSelected = _importDataSet.Tables("JyuImp").Select(Nothing, "IMP_KEY ASC ")
                Dim pre_impkey As String = ""
                ' Clone copies only the schema. The rows are imported in sorted order in the next
                ' loop, so this table's row order is the sorted order.
                ds_ImpJyu_sameIMP_KEY = _importDataSet.Tables("JyuImp").Clone

                For Each dr As DataRow In drSelected
                    ds_ImpJyu_sameIMP_KEY.ImportRow(dr)
                    ' Counts distinct keys by comparing each row with the previous one. For
                    ' example, keys A, A, B add 2 to ReadCnt.
                    If pre_impkey <> dr("IMP_KEY").ToString Then
                        m_SyoriCnt.ReadCnt += 1

                        pre_impkey = dr("IMP_KEY").ToString
                    End If
                Next
                PI_frmSyori.ShowProgress(1, 0, ds_ImpJyu_sameIMP_KEY.Rows.Count)
                For i As Integer = 0 To ds_ImpJyu_sameIMP_KEY.Rows.Count - 1


                    ' Only the first row of a newly built slip does work here; later rows of the
                    ' same slip just update progress. wIMP_KEY is not updated when a key is
                    ' skipped below. So each row of a skipped slip re-enters this block and is
                    ' handled on its own.
                    If ds_ImpJyu_sameIMP_KEY.Rows(i)("IMP_KEY").ToString <> wIMP_KEY Then
                        'エラーチェック
                        For count As Integer = 0 To m_ImpDataErrLst_Den.Count - 1
                            ' For a slip already flagged in m_ImpDataErrLst_Den, every one of its
                            ' rows reaches this point in turn. Each row adds its own source line
                            ' to the error list.
                            If ds_ImpJyu_sameIMP_KEY.Rows(i)("IMP_KEY").ToString = m_ImpDataErrLst_Den(count).Imp_Key Then
                                If PI_IsIncludeHeader = True AndAlso m_ImpDataErrLst.Count = 0 Then
                                    Call AddToImpErrLst(m_ImpDataErrLst, 1, PO_sLineArray(0).ToString)
                                End If
                                Call AddToImpErrLst(m_ImpDataErrLst, CInt(ds_ImpJyu_sameIMP_KEY.Rows(i)("RowIdxInTxtFile")), PO_sLineArray(CInt(ds_ImpJyu_sameIMP_KEY.Rows(i)("RowIdxInTxtFile")) - 1).ToString)
                                GoTo NextRowProcess
                            End If
                        Next

                        ' If errors exist and the setting is AllErr, no further slip is built.
                        ' Rows after the first error only advance the progress bar.
                        If m_ImpDataErrLst.Count = 0 OrElse m_joken.TorikomiErrType <> enmTorikomiErrType.AllErr Then
                        Else
                            GoTo NextRowProcess
                        End If


                        '***************************************************************************
                        '* 伝票ヘッダ構造体のセット
                        '***************************************************************************
                        ret = SetJyuStructForAdd(ds_ImpJyu_sameIMP_KEY.Rows(i), wJyuHd, PO_ErrMsg)
                        ' A header failure ends the whole import with the header function's code,
                        ' not a per-slip error.
                        If ret <> 0 Then
                            GoTo ExitFunction
                        End If


                        wIMP_KEY = ds_ImpJyu_sameIMP_KEY.Rows(i)("IMP_KEY").ToString
                        ' The detail number restarts at 1 for each slip and increases once for
                        ' each detail row handled, including rows that return -50.
                        wDetailNo = 1
                        blnBdErr = False

                        ' Doubling single quotes escapes them in the DataTable filter syntax. For
                        ' example, a key of O'1 is matched as 'O''1'.
                        drSelected = ds_ImpJyu_sameIMP_KEY.Select("IMP_KEY = '" & wIMP_KEY.Replace("'", "''") & "'", "")

                        For iRow As Integer = 0 To drSelected.Length - 1


                            '***************************************************************************
                            '* 伝票明細構造体のセット
                            '***************************************************************************
                            '伝区ごとに明細構造体をセット
                            Select Case drSelected(iRow)("DENKU_CD").ToString.Trim
                                Case "490"                       '摘要
                                    ret = SetJyuBdStructForAdd_Tekiyou(drSelected(iRow), wJyuHd, wJyuBd, wDetailNo, PO_ErrMsg)
                                Case "412", "422"                     '値引
                                    ret = SetJyuBdStructForAdd_Nebiki(drSelected(iRow), wJyuHd, wJyuBd, wDetailNo, PO_ErrMsg)
                                Case "413"                  '経費
                                    ret = SetJyuBdStructForAdd_Keihi(drSelected(iRow), wJyuHd, wJyuBd, wDetailNo, PO_ErrMsg)
                                Case Else
                                    ret = SetJyuBdStructForAdd(drSelected(iRow), wJyuHd, wJyuBd, wDetailNo, PO_ErrMsg)
                            End Select

                            ' -50 marks a detail-level data error. The loop continues so every
                            ' detail of the slip is still processed. Any other non-zero code
                            ' aborts the whole import.
                            If ret = -50 Then
                                blnBdErr = True
                            ElseIf ret <> 0 Then
                                GoTo ExitFunction
                            End If


                            wJyuHd.Bd.Add(wJyuBd)
                            wDetailNo += 1
                        Next

                        ' After the loop, wDetailNo is the detail count plus 1; for example, three
                        ' detail rows pass 4. The customer master comes from the slip's first row.
                        ret = UpdateJyuStruct(wJyuHd, g_TokskLst(ds_ImpJyu_sameIMP_KEY.Rows(i)("TokskLstIdx")).TokskMst, wDetailNo, PO_ErrMsg)
                        If ret <> 0 Then
                            GoTo ExitFunction
                        End If

                        ' A slip with any failed detail is not added to the list. Instead, all of
                        ' its rows are copied into m_ImpDataErrLst, with the header line written
                        ' first if needed.
                        If blnBdErr Then
                            For count As Integer = 0 To ds_ImpJyu_sameIMP_KEY.Rows.Count - 1
                                If ds_ImpJyu_sameIMP_KEY.Rows(count)("IMP_KEY").ToString = wIMP_KEY Then
                                    If PI_IsIncludeHeader = True AndAlso m_ImpDataErrLst.Count = 0 Then
                                        Call AddToImpErrLst(m_ImpDataErrLst, 1, PO_sLineArray(0).ToString)
                                    End If
                                    Call AddToImpErrLst(m_ImpDataErrLst, CInt(ds_ImpJyu_sameIMP_KEY.Rows(count)("RowIdxInTxtFile")), PO_sLineArray(CInt(ds_ImpJyu_sameIMP_KEY.Rows(count)("RowIdxInTxtFile")) - 1).ToString)
                                End If
                            Next
                            GoTo NextRowProcess
                        End If

                        _orderHeaderList.Add(wJyuHd)

                    End If

    ' Every row, including rows that were skipped, advances the progress bar. This keeps the bar
    ' in line with the row count given to ShowProgress.
    NextRowProcess:
                    PI_frmSyori.ShowProgress(1, i + 1, ds_ImpJyu_sameIMP_KEY.Rows.Count)
                    ' DoEvents lets the dialog process a cancel click while this loop runs on the
                    ' same thread. Without it, CancelClicked could not change during the loop.
                    Application.DoEvents()
                    If PI_frmSyori.CancelClicked = True Then
                        ' Cancelling returns 100 and keeps the slips built so far in
                        ' _orderHeaderList.
                        rtn = 100
                        PO_ErrMsg = "処理を中止しました。"
                        GoTo ExitFunction
                    End If
                Next i
                rtn = 0

            Catch ex As Exception
                Dim st As StackFrame = New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            End Try

    ' Every early exit from inside the Try block jumps here with rtn still -255 (or 100 on
    ' cancel), so this is the single return point.
    ExitFunction:

            Return rtn

        End Function
    End Module
End Namespace
