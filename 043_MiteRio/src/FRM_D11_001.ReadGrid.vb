Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region " 画面共通処理 "

#End Region

    ''' <summary>
    ''' ＳＰＲの画面項目をリストにコピーする関数（登録処理用）
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ（戻り値）</param>
    ''' <returns>0:正常終了、0以外：異常終了</returns>
    ''' <remarks>自機能フォーム内の関数として利用</remarks>
    Private Function ReadSpdToList(ByRef PO_ErrMsg As String) As Integer

        ' Preset to the failure code so that every early Exit Function and the Catch path return
        ' -255; only the assignment after the loop turns the result into 0.
        ReadSpdToList = -255


        Dim lngRow As Integer
        Dim lngSpdRow As Integer
        Dim HideFld As typSpdHideFld = Nothing
        ' Working record reused by every loop iteration; a new row resets it with Initialize, and
        ' any other row replaces it with the matching old detail before fields are written.
        Dim udtUriBd As CLS_D11_Uri.gtypUriBd = Nothing
        Try
            PO_ErrMsg = ""

            ' Cleared first so a repeated call does not append to rows from an earlier read; if
            ' the function fails partway, the list holds only the rows read before the error.
            m_UriNew.Bd.Clear()

            Dim LastRow As Integer = spd1_Main.RowCount - 1
            ' When adding rows is allowed, the last DanSuu grid rows form the entry block for a
            ' new line and are left out of the read.
            If m_GamenKyoka.RowAdd = True Then
                LastRow = LastRow - m_SpdInfo.DanSuu
            End If
            With m_SpdInfo
                ' Each detail spans DanSuu grid rows, so i is always the first row of a block;
                ' e.g. RowCount 9, DanSuu 3, RowAdd on: LastRow = 8 - 3 = 5, the loop runs to 3,
                ' and i takes 0 and 3 while rows 6 to 8 are skipped.
                For i As Integer = 0 To LastRow - .DanSuu + 1 Step .DanSuu
                    lngSpdRow = i
                    ' A hidden cell in each block holds the row's position in m_SpdHideFldLst;
                    ' every cell is addressed as block start plus the field's Dan offset, in the
                    ' field's Retu column.
                    lngRow = GetCellValue_Integer(spd1_Main, lngSpdRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
                    ' An index outside the list throws here, which the Catch turns into a -255
                    ' result with the exception text.
                    HideFld = m_SpdHideFldLst.Item(lngRow)

                    Dim lngNewMeiSEQ As Integer = HideFld.MEI_SEQ
                    Dim lngOldDtlIndex As Integer
                    ' A MEI_SEQ of 0 marks a line added on this screen, which has no old detail to
                    ' start from.
                    If lngNewMeiSEQ = 0 Then
                        udtUriBd.Initialize()
                    Else
                        '追加明細以外
                        Dim lngDtlMax As Integer
                        lngDtlMax = m_UriOld.Bd.Count - 1
                        lngOldDtlIndex = -1
                        ' Linear search that takes the first old detail with the same MEI_SEQ.
                        For idx As Integer = 0 To lngDtlMax
                            If m_UriOld.Bd(idx).MEI_SEQ = lngNewMeiSEQ Then
                                'New と Old の明細をリンク
                                lngOldDtlIndex = idx
                                Exit For
                            End If
                        Next
                        ' An existing line whose MEI_SEQ is not in m_UriOld stops the whole read;
                        ' the rows already added stay in m_UriNew.Bd and the result stays -255.
                        If lngOldDtlIndex = -1 Then
                            PO_ErrMsg = "明細内容の読み込み処理でエラーが発生しました。" & vbCrLf & "明細SEQ＝" & CStr(lngNewMeiSEQ) & "のデータが読み込み時のリスト内に見つかりません。"
                            Exit Function  '<<<<<<<<<<<<<<<<<<<<エラー
                        End If
                        ' Starting from the old detail keeps every field that the steps below do
                        ' not assign.
                        udtUriBd = m_UriOld.Bd(lngOldDtlIndex)
                    End If
                    ' The delete tick is read for every row because it later decides the row's
                    ' update instruction and those of its sub-lines.
                    udtUriBd.DelChk = GetCellValue_Boolean(spd1_Main, lngSpdRow + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu)

                    Dim celX As FarPoint.Win.Spread.Cell
                    ' The row header of the block's first row carries the line number; a value
                    ' that is not numeric, such as a blank header, gives 0.
                    celX = spd1_Main.RowHeader.Cells(i, 0)
                    If IsNumeric(celX.Value) = True Then
                        udtUriBd.LINE_NO = CInt(celX.Value)
                    Else
                        udtUriBd.LINE_NO = 0
                    End If
                    celX = Nothing

                    ' Values with no editable column come from the hidden-field entry, while
                    ' visible columns are read from the grid.
                    udtUriBd.DENKU_CD = HideFld.DENKU_CD                                            'DENKU_CD
                    udtUriBd.SYUKKA_FL = HideFld.SYUKKA_FL                                          'SYUKKA_FL

                    udtUriBd.HIN_CD = GetCellValue_String(spd1_Main, lngSpdRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu)         'HIN_CD
                    udtUriBd.HIN_NM1 = GetCellValue_String(spd1_Main, lngSpdRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu)        'HIN_NM1
                    udtUriBd.KIKAKU = GetCellValue_String(spd1_Main, lngSpdRow + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu)         'KIKAKU
                    ' Warehouse fields are only refreshed when warehouse use is enabled; otherwise
                    ' they keep the values from Initialize or the old detail.
                    If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                        udtUriBd.SOUKO_CD = HideFld.SOUKO_CD                                        'SOUKO_CD
                        udtUriBd.SOUKO_RM = GetCellValue_String(spd1_Main, lngSpdRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu)    'SOUKO_RM
                    End If

                    udtUriBd.SUR = GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu)        'SUR
                    udtUriBd.TANI_NM = GetCellValue_String(spd1_Main, lngSpdRow + .Fld(fldId.TANI_NM).Dan, .Fld(fldId.TANI_NM).Retu)    'TANI_NM

                    udtUriBd.HIN_SYU_CD = HideFld.HIN_SYU_CD                                            'HIN_SYU_CD
                    udtUriBd.HIN_SYU_RM = GetCellValue_String(spd1_Main, lngSpdRow + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu)   'HIN_SYU_RM
                    udtUriBd.HIN_SYU_BNR = HideFld.HIN_SYU_BNR

                    udtUriBd.KIKAN_FROM = GetCellValue_Date(spd1_Main, lngSpdRow + .Fld(fldId.KIKAN_FROM).Dan, .Fld(fldId.KIKAN_FROM).Retu)     'KIKAN_FROM
                    udtUriBd.KIKAN_TO = GetCellValue_Date(spd1_Main, lngSpdRow + .Fld(fldId.KIKAN_TO).Dan, .Fld(fldId.KIKAN_TO).Retu)                'KIKAN_TO
                    udtUriBd.HAIT_KBN = HideFld.HAIT_KBN_CD

                    udtUriBd.TUKISU = GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(fldId.TUKISU).Dan, .Fld(fldId.TUKISU).Retu)              'TUKISU
                    udtUriBd.NISSU = GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(fldId.NISSU).Dan, .Fld(fldId.NISSU).Retu)               'NISSU

                    udtUriBd.GENTANKA = GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu)            'GENTANKA
                    udtUriBd.GENKA = GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu)               'GENKA
                    udtUriBd.TANKA = GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu)               'TANKA
                    udtUriBd.KIN = GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu)                 'KIN

                    udtUriBd.SIRSK_CD = HideFld.SIRSK_CD   'SIRSK_CD
                    udtUriBd.SIRSK_RM = GetCellValue_String(spd1_Main, lngSpdRow + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu)         'SIRSK_RM
                    udtUriBd.BIKOU = GetCellValue_String(spd1_Main, lngSpdRow + .Fld(fldId.BIKOU).Dan, .Fld(fldId.BIKOU).Retu)              'BIKOU

                    If GetCellValue_Boolean(spd1_Main, lngSpdRow + .Fld(fldId.CHECK_MK).Dan, .Fld(fldId.CHECK_MK).Retu) = True Then
                        udtUriBd.CHECK_MK = 1
                    Else
                        udtUriBd.CHECK_MK = 0
                    End If

                    udtUriBd.SET_OYAKO_FL = HideFld.SET_OYAKO_FL
                    udtUriBd.KAZEI_CD = HideFld.KAZEI_CD
                    udtUriBd.KAZEI_RM = GetCellValue_String(spd1_Main, lngSpdRow + .Fld(fldId.KAZEI_RM).Dan, .Fld(fldId.KAZEI_RM).Retu)       'KAZEI_RM
                    ' The guarantee period is read into HosyoLine for every row, including rows
                    ' whose guarantee line is later skipped or deleted.
                    udtUriBd.HosyoLine.KIKAN_FROM = GetCellValue_Date(spd1_Main, lngSpdRow + .Fld(fldId.HOSYO_KIKAN_FROM).Dan, .Fld(fldId.HOSYO_KIKAN_FROM).Retu)    'KIKAN_FROM
                    udtUriBd.HosyoLine.KIKAN_TO = GetCellValue_Date(spd1_Main, lngSpdRow + .Fld(fldId.HOSYO_KIKAN_TO).Dan, .Fld(fldId.HOSYO_KIKAN_TO).Retu)      'KIKAN_TO
                    udtUriBd.HosyoLine.NISSU = GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(fldId.HOSYO_NISSU).Dan, .Fld(fldId.HOSYO_NISSU).Retu)     'NISSU

                    udtUriBd.JDATA_NO = HideFld.JDATA_NO
                    udtUriBd.JYU_NO = HideFld.JYU_NO
                    udtUriBd.CNTER_Jyu = HideFld.JCNTER
                    udtUriBd.JMEI_SEQ = HideFld.JMEI_SEQ
                    udtUriBd.JLINE_NO = HideFld.JLINE_NO
                    udtUriBd.SYUKKA_DATA_NO = HideFld.SYUKKA_DATA_NO
                    udtUriBd.HENK_YMD = HideFld.HENK_YMD
                    udtUriBd.RENTAL_FL = HideFld.RENTAL_FL
                    udtUriBd.RENT_MEIS_TYPE = HideFld.RENT_MEIS_TYPE
                    udtUriBd.TUKITANKA_KOTEI_FL = HideFld.TUKITANKA_KOTEI_FL
                    udtUriBd.ZEIRIT = HideFld.ZEIRIT
                    udtUriBd.ZEIOFF = HideFld.ZEIOFF
                    udtUriBd.ZEI = HideFld.ZEI
                    udtUriBd.Hin_TANPIN_FL = HideFld.Hin_TANPIN_FL

                    ' The lump tax mirrors ZEI only under the GyoSoto tax mode taken from
                    ' m_Target; e.g. ZEI 80 gives IKKATUZEI 80 in that mode and 0 in any other.
                    If m_Target.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                        udtUriBd.IKKATUZEI = udtUriBd.ZEI
                    Else
                        udtUriBd.IKKATUZEI = 0
                    End If
                    udtUriBd.GEN_ZEIOFF = HideFld.GEN_ZEIOFF
                    udtUriBd.GEN_ZEI = HideFld.GEN_ZEI
                    udtUriBd.OFF_YMD = HideFld.OFF_YMD
                    ' OFF_YMD is a space-separated string, and its split form is stored next to it
                    ' so both hold the same dates.
                    udtUriBd.OFF_YMD_Lst = Com06_StrToList(udtUriBd.OFF_YMD, " ")
                    udtUriBd.NISSU_HOSYO_NASI = HideFld.NISSU_HOSYO_NASI

                    udtUriBd.SyukkaCnt_Other = HideFld.SyukkaCnt_Other    '出荷数（利用不可日以外）
                    udtUriBd.SyukkaSur_Other = HideFld.SyukkaSur_Other    '出荷数量（利用不可日以外）
                    udtUriBd.SyukkaKin_Other = HideFld.SyukkaKin_Other    '出荷金額（利用不可日以外）
                    udtUriBd.Syukka_OFF_YMD = HideFld.Syukka_OFF_YMD    '出荷日（利用不可日）

                    udtUriBd.JyuHinSyuCd = HideFld.JyuHinSyuCd          ' 品種コード(受注)
                    udtUriBd.JyuSur = HideFld.JyuSur                    ' 数量(受注)
                    udtUriBd.JyuTanka = HideFld.JyuTanka                ' 単価レート(受注)
                    udtUriBd.JyuGentanka = HideFld.JyuGenTanka          ' 現単価レート(受注)
                    udtUriBd.JyuTankaHiwari = HideFld.JyuTankaHiwari    ' 単価日割（品）
                    udtUriBd.JyuGenka = HideFld.JyuGenka                ' 現原価レート(受注)
                    udtUriBd.JyuKin = HideFld.JyuKin                    ' 金額(受注)
                    udtUriBd.JyuStartYmd = HideFld.JyuStartYmd          ' レンタル開始日
                    udtUriBd.Hin_JIGYOU_CD = HideFld.Hin_JIGYOU_CD      ' 事業所コード
                    udtUriBd.Hin_KAZEI_URICD_HOSYO = HideFld.Hin_KAZEI_URICD_HOSYO      ' 保証対象品課税売上コード
                    udtUriBd.Hin_TANI_JUR = HideFld.Hin_TANI_JUR   ' 品エンドユーザー情報 単位数量
                    udtUriBd.Hin_HOSYO_TYPE_FL = HideFld.Hin_HOSYO_TYPE_FL  ' 保証分ユーザー情報 保証分タイプフラグ
                    udtUriBd.Hin_HOSYO_RITU = HideFld.Hin_HOSYO_RITU ' 保証分ユーザー情報 保証分利率
                    udtUriBd.Hin_HGEN_TNK_NUKI_RENT = HideFld.Hin_HGEN_TNK_NUKI_RENT   ' 保証分ユーザー情報 保証分原単価抜き レンタル料
                    udtUriBd.Hin_HGEN_TNK_NUKI_HI = HideFld.Hin_HGEN_TNK_NUKI_HI     ' 保証分ユーザー情報 保証分原単価抜き 費目
                    udtUriBd.Hin_HGEN_TNK_NUKI_TUKI = HideFld.Hin_HGEN_TNK_NUKI_TUKI    ' 保証分ユーザー情報 保証分原単価抜き 月数
                    udtUriBd.Hin_HGEN_TNK_NUKI_KIHON = HideFld.Hin_HGEN_TNK_NUKI_KIHON   ' 保証分ユーザー情報 保証分原単価抜き 基本料
                    udtUriBd.Hin_HGEN_TNK_NUKI_HOSYO = HideFld.Hin_HGEN_TNK_NUKI_HOSYO   ' 保証分ユーザー情報 保証分原単価抜き 保証料
                    udtUriBd.Hin_HURI_TNK_NUKI_KIHON = HideFld.Hin_HURI_TNK_NUKI_KIHON   ' 保証分ユーザー情報 付替単価抜き 基本料
                    udtUriBd.Hin_MESSON_TNK_NUKI = HideFld.Hin_MESSON_TNK_NUKI   ' 品エンドユーザー情報 目粗し単価抜き
                    udtUriBd.Hin_ZAIKO_YOUHI = HideFld.Hin_ZAIKO_YOUHI    ' 品エンドユーザー情報 在庫要否
                    udtUriBd.Hin_GENKA_HOU = HideFld.Hin_GENKA_HOU    ' 品エンドユーザー情報 原価方法

                    ' Every row is stamped with the current input operator, including unchanged
                    ' and deleted rows.
                    udtUriBd.INPMAN = gstrInpMan
                    udtUriBd.CNTER = -1  '登録時に採番する
                    ' Update instruction from two inputs: new and ticked gives Skip, new and
                    ' unticked gives Add, existing and ticked gives Del, existing and unticked
                    ' gives Upd.
                    If lngNewMeiSEQ = 0 Then
                        '明細の追加
                        If udtUriBd.DelChk = True Then
                            udtUriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Skip
                        Else
                            udtUriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
                        End If
                    Else
                        '明細の更新
                        If udtUriBd.DelChk = True Then
                            udtUriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
                        Else
                            udtUriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                        End If
                    End If
                    '2xx(掛売上)最終郵送月も変更できる  2014/02/17
                    If m_UriOld.HENK_YMD = "" OrElse
                       (udtUriBd.HIN_SYU_BNR <> genmHinSyuBnr.Rent_Ikkatu AndAlso
                        udtUriBd.HIN_SYU_BNR <> genmHinSyuBnr.Rent_HigimeIkkatu) Then
                        '一括請求ではない場合
                        Select Case udtUriBd.KousinSiji
                            ' This Select only runs when the old header has no HENK_YMD or the row
                            ' is outside the two lump rental categories; otherwise KihonLine and
                            ' HosyoLine keep the instructions they had from the old detail or from
                            ' Initialize.
                            Case CLS_D11_Uri.enmKouSiji.Add, CLS_D11_Uri.enmKouSiji.Upd
                                '追加・変更
                                Dim bolHosyoLine As Boolean
                                bolHosyoLine = False
                                ' The basic and guarantee sub-lines apply only when DENKU_CD is
                                ' 510 or 520 and the category is one of three rental sales types;
                                ' e.g. 510 with Rent_Uri sets the flag, while 510 with another
                                ' category or any other DENKU_CD leaves it False.
                                Select Case udtUriBd.DENKU_CD
                                    Case "510", "520"
                                        'レンタル区分による画面判定
                                        Select Case udtUriBd.HIN_SYU_BNR
                                            Case FKDef.genmHinSyuBnr.Rent_Uri
                                                bolHosyoLine = True  'レンタル売上
                                            Case FKDef.genmHinSyuBnr.Rent_KariUri
                                                bolHosyoLine = True  'レンタル売上（掛売上） 
                                            Case FKDef.genmHinSyuBnr.Rent_HarauUri
                                                bolHosyoLine = True  'レンタル売上（現金売上）
                                        End Select
                                    Case Else
                                End Select
                                If bolHosyoLine = True Then
                                    'レンタル売上明細の場合
                                    '課税売上コード
                                    udtUriBd.KihonLine.KAZEI_CD = udtUriBd.KAZEI_CD
                                    '課税売上理由
                                    udtUriBd.KihonLine.KAZEI_RM = udtUriBd.KAZEI_RM
                                    '課税売上コードの税率
                                    udtUriBd.KihonLine.ZEIRIT = udtUriBd.ZEIRIT
                                    ' The basic line takes its tax code, reason and rate from the
                                    ' parent detail set above, and its price and amount from the
                                    ' grid columns of the basic line.
                                    udtUriBd.KihonLine.TANKA = GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(fldId.KIHON_TANKA).Dan, .Fld(fldId.KIHON_TANKA).Retu)                 'TANKA
                                    udtUriBd.KihonLine.KIN = GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(fldId.KIHON_KIN).Dan, .Fld(fldId.KIHON_KIN).Retu)                   'AMOUNT
                                    '消費税エリア
                                    udtUriBd.KihonLine.ZEIOFF = HideFld.KIHON_ZEIOFF       '消費税
                                    udtUriBd.KihonLine.ZEI = HideFld.KIHON_ZEI             '消費税（外税専用）
                                    ' The mode check here reads m_UriNew.TAX_PROC_FL, and under
                                    ' GyoSoto the lump tax equals the basic line's ZEI.
                                    If m_UriNew.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                                        udtUriBd.KihonLine.IKKATUZEI = udtUriBd.KihonLine.ZEI
                                    Else
                                        udtUriBd.KihonLine.IKKATUZEI = 0
                                    End If

                                    udtUriBd.KihonLine.GENTANKA = GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(fldId.KIHON_GENTANKA).Dan, .Fld(fldId.KIHON_GENTANKA).Retu)   'GENTANKA
                                    udtUriBd.KihonLine.GENKA = GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(fldId.KIHON_GENKA).Dan, .Fld(fldId.KIHON_GENKA).Retu)     'GENKA
                                    udtUriBd.KihonLine.GEN_ZEIOFF = HideFld.KIHON_GEN_ZEIOFF       '消費税（原価）
                                    udtUriBd.KihonLine.GEN_ZEI = HideFld.KIHON_GEN_ZEI             '消費税（原価外税専用）

                                    udtUriBd.KihonLine.CNTER = -1  '登録時に採番する
                                    With udtUriBd.KihonLine
                                        ' The basic line's instruction is set only while
                                        ' KESSAN_SETL_YMD is blank after Trim; otherwise it keeps
                                        ' the instruction it already had.
                                        If m_UriNew.KESSAN_SETL_YMD.Trim = "" Then
                                            If .ExistLine = True Then
                                                .KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                                            Else
                                                .KousinSiji = CLS_D11_Uri.enmKouSiji.Add
                                            End If
                                        End If
                                    End With

                                    ' With no stored guarantee tax code, the product is looked up
                                    ' and the code is read from the module-level FK02.gusrFK02_Hin
                                    ' rather than from ud_Hin, and the rate is resolved against
                                    ' m_KazeiAll for the old header's DEN_YMD; in this branch the
                                    ' guarantee tax reason is not read from the grid.
                                    If HideFld.HOSYO_KAZEI_CD.Trim = "" Then
                                        'ＤＢに課税コードが存在しない場合は保証品マスタより課税コードを取得し税率を求める

                                        '2012/10/18 追加
                                        Dim strHIN_CD As String = udtUriBd.HIN_CD      '品コード
                                        Dim bolChkTantouSiire As Boolean = False       '担当者仕入から取得
                                        Dim ud_Hin As New FK02.gtypFK02_SearchCondHin
                                        FK02.FK02_Search_Hin(strHIN_CD, bolChkTantouSiire, ud_Hin, FK02.FK02Siyokbn.SiyoAll)

                                        Dim bytZeirit As Integer = MDL_FK14.FK14_GetZeirit(m_KazeiAll, FK02.gusrFK02_Hin.KAZEI_URICD_HOSYO, m_UriOld.DEN_YMD)
                                        udtUriBd.HosyoLine.KAZEI_CD = FK02.gusrFK02_Hin.KAZEI_URICD_HOSYO    'HOSYO_KAZEI_CD
                                        udtUriBd.HosyoLine.ZEIRIT = bytZeirit                'HOSYO_ZEIRIT
                                    Else
                                        ' With a stored code, the code and rate come from the
                                        ' hidden entry and only the reason comes from the grid.
                                        udtUriBd.HosyoLine.KAZEI_CD = HideFld.HOSYO_KAZEI_CD    'HOSYO_KAZEI_CD
                                        udtUriBd.HosyoLine.KAZEI_RM = GetCellValue_String(spd1_Main, lngSpdRow + .Fld(fldId.HOSYO_KAZEI_RM).Dan, .Fld(fldId.HOSYO_KAZEI_RM).Retu)   '課税売上理由
                                        udtUriBd.HosyoLine.ZEIRIT = HideFld.HOSYO_ZEIRIT               'HOSYO_ZEIRIT
                                    End If
                                    udtUriBd.HosyoLine.TANKA = GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(fldId.HOSYO_TANKA).Dan, .Fld(fldId.HOSYO_TANKA).Retu)  'TANKA
                                    udtUriBd.HosyoLine.KIN = GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(fldId.HOSYO_KIN).Dan, .Fld(fldId.HOSYO_KIN).Retu)    'AMOUNT
                                    '消費税エリア
                                    udtUriBd.HosyoLine.ZEIOFF = HideFld.HOSYO_ZEIOFF       '消費税
                                    udtUriBd.HosyoLine.ZEI = HideFld.HOSYO_ZEI             '消費税（外税専用）
                                    If m_UriNew.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                                        udtUriBd.HosyoLine.IKKATUZEI = udtUriBd.HosyoLine.ZEI
                                    Else
                                        udtUriBd.HosyoLine.IKKATUZEI = 0
                                    End If

                                    udtUriBd.HosyoLine.GENTANKA = GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(fldId.HOSYO_GENTANKA).Dan, .Fld(fldId.HOSYO_GENTANKA).Retu)    'GENTANKA
                                    udtUriBd.HosyoLine.GENKA = GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(fldId.HOSYO_GENKA).Dan, .Fld(fldId.HOSYO_GENKA).Retu)       'GENKA
                                    udtUriBd.HosyoLine.GEN_ZEIOFF = HideFld.HOSYO_GEN_ZEIOFF       '消費税（原価）
                                    udtUriBd.HosyoLine.GEN_ZEI = HideFld.HOSYO_GEN_ZEI             '消費税（原価外税専用）

                                    udtUriBd.HosyoLine.CNTER = -1  '登録時に採番する
                                    With udtUriBd.HosyoLine
                                        ' Unlike the basic line, the guarantee line's instruction
                                        ' is always set here, Upd when the line already exists and
                                        ' Add when it does not, whatever KESSAN_SETL_YMD holds.
                                        If .ExistLine = True Then
                                            .KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                                        Else
                                            .KousinSiji = CLS_D11_Uri.enmKouSiji.Add
                                        End If
                                    End With

                                Else
                                    '通常おこらない
                                    With udtUriBd.KihonLine
                                        ' An added or updated row that is not a rental sale drops
                                        ' its sub-lines: an existing line is deleted and a missing
                                        ' one skipped.
                                        If .ExistLine = True Then
                                            .KousinSiji = CLS_D11_Uri.enmKouSiji.Del
                                        Else
                                            .KousinSiji = CLS_D11_Uri.enmKouSiji.Skip
                                        End If
                                    End With
                                    With udtUriBd.HosyoLine
                                        If .ExistLine = True Then
                                            .KousinSiji = CLS_D11_Uri.enmKouSiji.Del
                                        Else
                                            .KousinSiji = CLS_D11_Uri.enmKouSiji.Skip
                                        End If
                                    End With
                                End If
                            ' A deleted parent takes its sub-lines with it; lines that never
                            ' existed are skipped so no delete is issued for them.
                            Case CLS_D11_Uri.enmKouSiji.Del
                                With udtUriBd.KihonLine
                                    If .ExistLine = True Then
                                        .KousinSiji = CLS_D11_Uri.enmKouSiji.Del
                                    Else
                                        .KousinSiji = CLS_D11_Uri.enmKouSiji.Skip
                                    End If
                                End With
                                With udtUriBd.HosyoLine
                                    If .ExistLine = True Then
                                        .KousinSiji = CLS_D11_Uri.enmKouSiji.Del
                                    Else
                                        .KousinSiji = CLS_D11_Uri.enmKouSiji.Skip
                                    End If
                                End With
                            ' Only Skip reaches here, which is a new row ticked for deletion, so
                            ' neither sub-line is written.
                            Case Else
                                udtUriBd.KihonLine.KousinSiji = CLS_D11_Uri.enmKouSiji.Skip
                                udtUriBd.HosyoLine.KousinSiji = CLS_D11_Uri.enmKouSiji.Skip
                        End Select

                    End If

                    ' Rows are appended in grid order, so the list order follows the screen.
                    m_UriNew.Bd.Add(udtUriBd)
                Next
            End With

            ReadSpdToList = 0
        Catch ex As Exception
            ' Frame 0 of a trace built here is this method, so the message names its class and
            ' method; the result stays -255.
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With

        End Try

    End Function


    ''' <summary>
    ''' Narrow read for lump tax rows: only existing details are allowed, and each takes a few grid
    ''' values on top of its old record, with the instruction always set to update.
    ''' </summary>
    Private Function ReadSpdToList_IkkatuZei(ByRef PO_ErrMsg As String) As Integer

        Dim lngRow As Integer
        Dim lngSpdRow As Integer
        Dim udtUriBd As CLS_D11_Uri.gtypUriBd = Nothing
        Dim HideFld As typSpdHideFld = Nothing
        Dim lngNewMeiSEQ As Integer
        Dim lngOldDtlIndex As Integer

        ReadSpdToList_IkkatuZei = -255
        Try
            PO_ErrMsg = ""

            m_UriNew.Bd.Clear()

            Dim LastRow As Integer = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd = True Then
                LastRow = LastRow - m_SpdInfo.DanSuu
            End If
            With m_SpdInfo
                ' Same block walk as the full read; the new-line entry block is left out when row
                ' adding is allowed.
                For i As Integer = 0 To LastRow - .DanSuu + 1 Step .DanSuu
                    lngSpdRow = i
                    lngRow = GetCellValue_Integer(spd1_Main, lngSpdRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
                    HideFld = m_SpdHideFldLst.Item(lngRow)

                    lngNewMeiSEQ = HideFld.MEI_SEQ
                    ' New lines are not allowed in this mode, so any row with MEI_SEQ 0 ends the
                    ' read with -255.
                    If lngNewMeiSEQ = 0 Then
                        PO_ErrMsg = "明細内容の読み込み処理でエラーが発生しました。" & vbCrLf & "明細SEQ＝0のデータが検出されました。"
                        Exit Function  '<<<<<<<<<<<<<<<<<<<<エラー
                    Else
                        '追加明細以外
                        lngOldDtlIndex = -1
                        ' First old detail with the same MEI_SEQ wins; a missing one ends the read
                        ' with -255.
                        For idx As Integer = 0 To m_UriOld.Bd.Count - 1
                            If m_UriOld.Bd(idx).MEI_SEQ = lngNewMeiSEQ Then
                                'New と Old の明細をリンク
                                lngOldDtlIndex = idx
                                Exit For
                            End If
                        Next

                        If lngOldDtlIndex = -1 Then
                            PO_ErrMsg = "明細内容の読み込み処理でエラーが発生しました。" & vbCrLf & "明細SEQ＝" & CStr(lngNewMeiSEQ) & "のデータが読み込み時のリスト内に見つかりません。"
                            Exit Function  '<<<<<<<<<<<<<<<<<<<<エラー
                        End If
                        ' All fields not set below, including both sub-lines and their
                        ' instructions, stay as loaded.
                        udtUriBd = m_UriOld.Bd(lngOldDtlIndex)
                    End If

                    udtUriBd.HIN_NM1 = GetCellValue_String(spd1_Main, lngSpdRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu)           'HIN_NM1
                    udtUriBd.KIKAKU = GetCellValue_String(spd1_Main, lngSpdRow + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu)           'KIKAKU
                    ' In this mode the amount column holds the lump tax, so its value goes into
                    ' IKKATUZEI and not into KIN.
                    udtUriBd.IKKATUZEI = GetCellValue_Decimal(spd1_Main, lngSpdRow + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu)      'IKKATUZEI

                    udtUriBd.ZEIRIT = HideFld.ZEIRIT                               'ZEIRIT
                    udtUriBd.KAZEI_CD = HideFld.KAZEI_CD    'KAZEI_CD

                    udtUriBd.BIKOU = GetCellValue_String(spd1_Main, lngSpdRow + .Fld(fldId.BIKOU).Dan, .Fld(fldId.BIKOU).Retu)            'BIKOU
                    If GetCellValue_Boolean(spd1_Main, lngSpdRow + .Fld(fldId.CHECK_MK).Dan, .Fld(fldId.CHECK_MK).Retu) = True Then
                        udtUriBd.CHECK_MK = 1
                    Else
                        udtUriBd.CHECK_MK = 0
                    End If

                    ' ZEI is cleared so only IKKATUZEI carries the tax; the delete tick is not
                    ' read, so every row is updated and none is deleted.
                    udtUriBd.ZEI = 0
                    udtUriBd.INPMAN = gstrInpMan
                    udtUriBd.CNTER = -1
                    udtUriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd

                    ' The updated copy is appended in grid order, the same as in the full read.
                    m_UriNew.Bd.Add(udtUriBd)
                Next
            End With

            ReadSpdToList_IkkatuZei = 0
        Catch ex As Exception
            ' Same error text as the full read, naming this method; the result stays -255.
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With

        End Try

    End Function


End Class
