' Fills in default values for one imported detail row. Values come from the cached master lists
' (customer, site, staff, summary, item, item category), which are located through the *LstIdx
' columns already stored on the row. Most defaults are written only when IsKoumokuSelected returns
' False for that column, so columns reporting True keep their value. The order of steps matters:
' GENKAKE_FL is set before DENKU_CD is chosen from it, DENKU_CD before HAIT_KBN, and KAZEI_CD
' before the tax rate lookup. The function returns 0 when every step completes, and -255 on an
' exception or when AddToTanLst reports anything other than 0 or 15.
Namespace MiteRio
Partial Module ImportJyuHelpers

    '-----------------------------------------------------------------------------
    '機能：取込行の既定値設定
    '     （データ取り込みの取込ボタン押下後の共通処理部）
    '引数： 0)PO_newRow         : (  I/O) 明細エリアテーブルの取込行
    '       1)PO_ImpErrLst      : (I or O)取込エラーリスト
    '       2)PI_Row            : (   In) 処理対象行(エラーリスト用)
    '       3)PO_blnErrFlg      : (   Out)エラー有りフラグ
    '       4)PO_ErrMsg         : (   Out)システムエラーメッセージ
    'rtn : --- : 0=正常, -255=異常
    '-----------------------------------------------------------------------------
    Private Function SetImportDataDefault(ByRef PO_newRow As System.Data.DataRow _
                                                 , ByRef PO_ImpErrLst As System.Collections.Generic.List(Of typImpErr) _
                                                 , ByVal PI_Row As Integer _
                                                 , ByRef PO_blnErrFlg As Boolean _
                                                 , ByRef PO_ErrMsg As String _
                                                 ) As Integer
        '----<<ローカル変数>>---------------------------------
        Dim rtn As Integer = -255                        '関数戻り値
        ' Holds the AddToTanLst result: 0 lets processing continue, 15 flags the row as erroneous
        ' but carries on, and any other value aborts.
        Dim intRtn As Integer = 0                        '共通関数rtn
        ' Receives the staff list index from AddToTanLst. It stays -1 when no customer is
        ' resolved, so TanLstIdx is then written as -1.
        Dim retIdx As Integer = -1                       '担当者リストidx
        '-----------------------------------------------------

        Try
            With PO_newRow
                ' Delivery date defaults to the start date. Each lookup below uses the same
                ' pattern: a column is left untouched when IsKoumokuSelected returns True.
                If IsKoumokuSelected("HAIT_YMD") = False Then
                    .Item("HAIT_YMD") = .Item("START_YMD").ToString.Trim '配送日
                End If

                ' Reformats a four-digit time as HH:MM, for example "0930" becomes "09:30". The
                ' time is reformatted whether or not the column was selected. A non-empty value
                ' shorter than four characters makes Substring throw, and the Catch then returns
                ' -255.
                If .Item("HAIT_TIME").ToString <> "" Then
                    .Item("HAIT_TIME") = .Item("HAIT_TIME").ToString.Substring(0, 2) & ":" & .Item("HAIT_TIME").ToString.Substring(2, 2)
                End If

                If IsKoumokuSelected("TOKSK_NM1") = False Then
                    ' A customer index of -1 means no matching customer entry, so the name is left
                    ' as it is. The same -1 check guards every master lookup in this function.
                    If CInt(.Item("TokskLstIdx")) >= 0 Then
                        .Item("TOKSK_NM1") = g_TokskLst(CInt(.Item("TokskLstIdx"))).TokskMst.NM1.Trim()
                    End If
                End If
                If IsKoumokuSelected("TOKSK_NM2") = False Then
                    If CInt(.Item("TokskLstIdx")) >= 0 Then
                        .Item("TOKSK_NM2") = g_TokskLst(CInt(.Item("TokskLstIdx"))).TokskMst.NM2.Trim()
                    End If
                End If

                If IsKoumokuSelected("GENBA_NM1") = False Then
                    ' Site names, telephone number and contact person come from the site entry
                    ' found through GenbaLstIdx.
                    If CInt(.Item("GenbaLstIdx")) >= 0 Then
                        .Item("GENBA_NM1") = g_GenbaLst(CInt(.Item("GenbaLstIdx"))).GenbaMst.GENBA_NM1.Trim()
                    End If
                End If
                If IsKoumokuSelected("GENBA_NM2") = False Then
                    If CInt(.Item("GenbaLstIdx")) >= 0 Then
                        .Item("GENBA_NM2") = g_GenbaLst(CInt(.Item("GenbaLstIdx"))).GenbaMst.GENBA_NM2.Trim()
                    End If
                End If


                If IsKoumokuSelected("TELNO") = False Then
                    If CInt(.Item("GenbaLstIdx")) >= 0 Then
                        .Item("TELNO") = g_GenbaLst(CInt(.Item("GenbaLstIdx"))).GenbaMst.TELNO.Trim() '現場電話番号
                    End If
                End If


                If IsKoumokuSelected("GOTANTOU") = False Then
                    '御担当(名前)
                    If CInt(.Item("GenbaLstIdx")) >= 0 Then
                        .Item("GOTANTOU") = g_GenbaLst(CInt(.Item("GenbaLstIdx"))).GenbaMst.GOTANTOU.Trim()
                    End If
                    ' If the site gives no contact person, or no site was found, the customer's
                    ' contact person is used instead.
                    If .Item("GOTANTOU").ToString.Trim = "" Then
                        If CInt(.Item("TokskLstIdx")) >= 0 Then
                            .Item("GOTANTOU") = g_TokskLst(CInt(.Item("TokskLstIdx"))).TokskMst.GOTANTOU.Trim()
                        End If
                    End If
                End If

                ' GENKAKE_FL is copied even when the column was selected, because the DENKU_CD
                ' default further down depends on it.
                If CInt(.Item("TokskLstIdx")) >= 0 Then
                    .Item("GENKAKE_FL") = g_TokskLst(CInt(.Item("TokskLstIdx"))).TokskMst.GENKAKE_FL '原価
                End If
                If IsKoumokuSelected("SIME_TYPE") = False Then
                    If CInt(.Item("TokskLstIdx")) >= 0 Then
                        .Item("SIME_TYPE") = g_TokskLst(CInt(.Item("TokskLstIdx"))).TokskMst.SIME_TYPE 'しめタイプ
                    End If
                End If
                If IsKoumokuSelected("TAX_PROC_FL") = False Then
                    If CInt(.Item("TokskLstIdx")) >= 0 Then
                        .Item("TAX_PROC_FL") = g_TokskLst(CInt(.Item("TokskLstIdx"))).TokskMst.TAX_PROC_FL
                    End If
                End If

                If IsKoumokuSelected("TAN_CD") = False Then
                    ' When the staff member is taken from the sales record, the customer's sales
                    ' staff code is used and then resolved in g_TanLst. Otherwise the logged-in
                    ' user's staff, department and division settings are used.
                    If InputScreen.gunyINP_TAN_KBN = Definitions.genmINP_TAN_KBN.Record Then
                        '売上担当者レコードの場合：得意先マスタの営担コード
                        If CInt(.Item("TokskLstIdx")) >= 0 Then
                            .Item("TAN_CD") = g_TokskLst(CInt(.Item("TokskLstIdx"))).TokskMst.EIG_TNT_CD
                            ' AddToTanLst receives the error list, the row number and PO_ErrMsg,
                            ' so it can record errors itself. It returns the staff member's
                            ' position in g_TanLst through retIdx.
                            intRtn = AddToTanLst(.Item("TAN_CD").ToString, g_TanLst, retIdx, PO_ImpErrLst, PI_Row, PO_ErrMsg)
                            If intRtn = 0 Then
                            ElseIf intRtn = 15 Then
                                ' Code 15 only marks the row as erroneous. The remaining defaults
                                ' are still filled in.
                                PO_blnErrFlg = True
                            Else
                                ' Exit Try skips rtn = 0, so the function returns -255. PO_ErrMsg
                                ' is left as AddToTanLst set it.
                                Exit Try
                            End If
                        End If
                        ' Stores the resolved staff index, or -1, on the row. BUKA_CD and
                        ' JIGYOU_CD are then derived from that staff entry.
                        .Item("TanLstIdx") = retIdx
                        retIdx = -1
                        If CInt(.Item("TanLstIdx")) >= 0 Then
                            .Item("BUKA_CD") = g_TanLst(CInt(.Item("TanLstIdx"))).TanMst.BUKA_CD.Trim()
                            .Item("JIGYOU_CD") = g_TanLst(CInt(.Item("TanLstIdx"))).TanMst.JIGYOU_CD.Trim()
                        End If

                    Else
                        '売上担当者レコードでない場合：システム設定の初期値（ログインユーザの所属システム担当＆所属部署）
                        .Item("TAN_CD") = InputScreen.gstrInpMan
                        .Item("BUKA_CD") = InputScreen.gstrInpBuka
                        .Item("JIGYOU_CD") = InputScreen.gstrInpJigyou
                    End If
                Else
                    ' When TAN_CD was imported, the row's existing TanLstIdx is used to fill in
                    ' department and division.
                    If CInt(.Item("TanLstIdx")) >= 0 Then
                        .Item("BUKA_CD") = g_TanLst(CInt(.Item("TanLstIdx"))).TanMst.BUKA_CD.Trim()
                        .Item("JIGYOU_CD") = g_TanLst(CInt(.Item("TanLstIdx"))).TanMst.JIGYOU_CD.Trim()
                    End If
                End If

                If IsKoumokuSelected("TEKI_NM") = False Then
                    '摘要名
                    If CInt(.Item("TekiyouLstIdx")) >= 0 Then
                        .Item("TEKI_NM") = g_TekiyouLst(CInt(.Item("TekiyouLstIdx"))).TekiyouMst.TEKI_NM.Trim()
                    End If
                End If

                If IsKoumokuSelected("HOSYO_FROM_FL") = False Then
                    ' The module-level flag decides whether the warranty start is based on the
                    ' delivery date or on the start date.
                    If m_KinouCom_HOSYO_FROM_FL = True Then
                        .Item("HOSYO_FROM_FL") = Definitions.genmHosyoFromFl.Haitatu_Bi '保証開始基準日=配達日
                    Else
                        .Item("HOSYO_FROM_FL") = Definitions.genmHosyoFromFl.Kaishi_Bi '保証開始基準日=開始日
                    End If
                End If
                If IsKoumokuSelected("DENKU_CD") = False Then
                    ' The slip type is chosen from GENKAKE_FL: Cash gives "420", any other value
                    ' gives "410".
                    If (CInt(.Item("GENKAKE_FL")) = Definitions.genmGenKakeFl.Cash) Then
                        .Item("DENKU_CD") = "420"
                    Else
                        .Item("DENKU_CD") = "410"
                    End If
                End If

                If IsKoumokuSelected("HIN_NM1") = False Then
                    '品名名1
                    If CInt(.Item("HinLstIdx")) >= 0 Then
                        .Item("HIN_NM1") = g_HinLst(CInt(.Item("HinLstIdx"))).HinMst.NM1.Trim()
                    End If
                End If

                ' KAZEI_CD must be settled here, because the tax rate is looked up from it and
                ' START_YMD right after this block.
                If IsKoumokuSelected("KAZEI_CD") = False Then
                    '課税
                    If CInt(.Item("HinLstIdx")) >= 0 Then
                        .Item("KAZEI_CD") = g_HinLst(CInt(.Item("HinLstIdx"))).HinMst.KAZEI_URICD.Trim()
                    End If
                End If
                '消費税率
                .Item("ZEIRIT") = FK14_GetZeirit(g_KazeiAll, CStr(.Item("KAZEI_CD")).Trim, CStr(.Item("START_YMD")).Trim)

                If IsKoumokuSelected("TANI_NM") = False Then
                    '単位名
                    If CInt(.Item("HinLstIdx")) >= 0 Then
                        .Item("TANI_NM") = g_HinLst(CInt(.Item("HinLstIdx"))).HinMst.TANI_NM.Trim()
                    End If
                End If

                If IsKoumokuSelected("HAIT_KBN") = False Then
                    ' Delivery type "1000" is set only for slip types 410 and 420. An imported
                    ' DENKU_CD with any other value leaves HAIT_KBN unset.
                    If .Item("DENKU_CD").ToString = "410" OrElse .Item("DENKU_CD").ToString = "420" Then
                        .Item("HAIT_KBN") = "1000" '配達
                    End If
                End If
                If IsKoumokuSelected("HENK_KBN") = False Then
                    If CInt(.Item("HinSyuLstIdx")) >= 0 Then
                        ' This relies on the ordering of genmHinSyuBnr: every category at or above
                        ' Rent_Higime defaults HENK_KBN to "1000".
                        If g_HinSyuLst(CInt(.Item("HinSyuLstIdx"))).HinSyuMst.HIN_SYU_BNR >= Definitions.genmHinSyuBnr.Rent_Higime Then
                            .Item("HENK_KBN") = "1000" '返却
                        End If
                    End If
                End If

                If IsKoumokuSelected("HOSYO_NISSU") = False Then
                    '保証日数 保証日数＝品名マスタの保証日数を初期表示として設定すること
                    If CInt(.Item("HinLstIdx")) >= 0 Then
                        ' Starts at 0, so categories not listed below, or a master value out of
                        ' range, leave the warranty days at 0.
                        .Item("HOSYO_NISSU") = 0
                        Dim hosyoNissu As Decimal = g_HinLst(CInt(.Item("HinLstIdx"))).HinMst.HOSYO_NISSU

                        If CInt(.Item("HinSyuLstIdx")) >= 0 Then
                            Select Case g_HinSyuLst(CInt(.Item("HinSyuLstIdx"))).HinSyuMst.HIN_SYU_BNR
                                Case Definitions.genmHinSyuBnr.Rent_Higime
                                    ' Each category has its own allowed range: Rent_Higime 0–99,
                                    ' Rent_TukigimeHiwariNew 0–30, Rent_TukigimeKirikae 0 to
                                    ' gunyTUKI_KIRIKAE_NISSU. For example, a master value of 45 is
                                    ' kept under Rent_Higime but becomes 0 under
                                    ' Rent_TukigimeHiwariNew.
                                    If hosyoNissu >= 0 AndAlso hosyoNissu <= 99 Then
                                        .Item("HOSYO_NISSU") = hosyoNissu
                                    End If
                                Case Definitions.genmHinSyuBnr.Rent_TukigimeHiwariNew
                                    If hosyoNissu >= 0 AndAlso hosyoNissu <= 30 Then
                                        .Item("HOSYO_NISSU") = hosyoNissu
                                    End If
                                Case Definitions.genmHinSyuBnr.Rent_TukigimeKirikae
                                    If hosyoNissu >= 0 AndAlso hosyoNissu <= InputScreen.gunyTUKI_KIRIKAE_NISSU Then
                                        .Item("HOSYO_NISSU") = hosyoNissu
                                    End If
                            End Select
                        End If
                    Else
                        ' With no matching item, the warranty days are 0.
                        .Item("HOSYO_NISSU") = 0
                    End If
                End If

                If IsKoumokuSelected("SIRSK_CD") = False Then
                    'コードNo.の(その他契約)
                    If CInt(.Item("HinLstIdx")) >= 0 Then
                        ' The supplier code defaults from the item master.
                        .Item("SIRSK_CD") = g_HinLst(CInt(.Item("HinLstIdx"))).HinMst.SIRSK_CD.Trim
                    End If
                End If
                ' The warranty tax code ignores column selection and is filled whenever it is
                ' blank: first from the item's sales tax code, otherwise from the system default.
                If .Item("[Hosyo]KAZEI_CD").ToString.Trim = "" Then
                    If CInt(.Item("HinLstIdx")) >= 0 Then
                        .Item("[Hosyo]KAZEI_CD") = g_HinLst(CInt(.Item("HinLstIdx"))).HinMst.KAZEI_URICD.Trim
                    Else
                        .Item("[Hosyo]KAZEI_CD") = InputScreen.gunyKAZEI_URI_CD
                    End If
                End If
            End With
            ' Reached only when all steps finish without an exception or an Exit Try.
            rtn = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with the module's type name and this
            ' function's name.
            Dim StackF As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                            & StackF.GetMethod().ReflectedType.ToString() & vbCrLf _
                            & StackF.GetMethod().Name
        End Try

        ' Returns -255 unless rtn was set to 0 above.
        Return rtn

    End Function
End Module
End Namespace
