' Rebuilds the detail grid from a list of detail records: the grid and its parallel list of hidden
' per-row data are cleared, then each record gets a new block of sheet rows. Each record's visible
' values go into cells, and the values the grid does not show are copied into its entry in
' m_SpdHideFldLst. After the loop it may add one blank entry row, lock the whole grid when editing
' is not allowed, and place the active cell and editor on the first record. The function returns 0
' on success and -255 on any exception, with the message and method name in PO_ErrMsg.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' 入力画面クラスの明細SPREADセットメソッド（リストから）
    ''' </summary>
    ''' <param name="PI_Bd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Private Function SetSpdFromList(ByVal PI_Bd As List(Of CLS_D11_Uri.gtypUriBd), ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless the whole fill reaches the end of the Try block, so callers can treat
        ' any nonzero result as failure.
        SetSpdFromList = -255

        Dim i, ii, spdRow As Integer
        Dim hHideFld As typSpdHideFld = Nothing

        Try

            PO_ErrMsg = ""

            'SPREADセット処理
            '------------------------
            'Clear
            spd1_Main.RowCount = 0                     'SPDクリア
            ' The hidden-field list is cleared together with the rows, because row blocks and list
            ' entries are linked only through the index stored in each block's hidden cell.
            m_SpdHideFldLst.Clear()

            ' With an empty list the loop does nothing, and the grid ends up empty or holding only
            ' the blank entry row added below.
            For i = 0 To PI_Bd.Count - 1

                ' Appends a fresh block at the current end. The code relies on this call to create
                ' the hidden-field entry and write its index into the block's SpdHideFldLstIdx
                ' cell, which is read right after.
                SpdAddNewRow(spd1_Main.RowCount)

                ' Each record spans DanSuu sheet rows, and a field's cell is at row ii + Dan,
                ' column Retu. For example, with DanSuu = 3, record i = 2 starts at row 6, and a
                ' field with Dan = 1 lands on row 7.
                ii = i * m_SpdInfo.DanSuu
                '非表示項目格納
                spdRow = SpdComm.GetCellValue_Integer(spd1_Main, ii + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)

                ' The index read from the hidden cell must point at an existing entry of
                ' m_SpdHideFldLst, or Item throws and the whole fill fails.
                hHideFld = m_SpdHideFldLst.Item(spdRow)

                With m_SpdInfo
                    ' The line number goes into the row header of the block's first sheet row
                    ' only.
                    spd1_Main.RowHeader.Cells(ii, 0).Value = PI_Bd(i).LINE_NO

                    'チェック
                    SpdComm.SetCellValue_Boolean(spd1_Main, ii + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu, False)

                    '伝区
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(fldId.DENKU_RM).Dan, .Fld(fldId.DENKU_RM).Retu, PI_Bd(i).DENKU_RM)

                    '出荷
                    Dim SyukkaName As String = ""
                    ' Maps the shipment flag to a display word: All gives "全数", Itibu gives "一部",
                    ' and any other value leaves the cell blank.
                    Select Case PI_Bd(i).SYUKKA_FL

                        Case genmSyukkaFl.All
                            SyukkaName = "全数"
                        Case genmSyukkaFl.Itibu
                            SyukkaName = "一部"
                        Case Else
                            SyukkaName = ""

                    End Select
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(fldId.SYUKKA_RM).Dan, .Fld(fldId.SYUKKA_RM).Retu, SyukkaName)

                    '品番
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, PI_Bd(i).HIN_CD)
                    '品名
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, PI_Bd(i).HIN_NM1)

                    '規格
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu, PI_Bd(i).KIKAKU)

                    ' The warehouse cell is filled only when warehouses are in use; otherwise it
                    ' keeps whatever SpdAddNewRow put there.
                    If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                        '倉庫
                        SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, PI_Bd(i).SOUKO_RM)
                    End If

                    '数量
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu, PI_Bd(i).SUR)

                    '単位名
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(fldId.TANI_NM).Dan, .Fld(fldId.TANI_NM).Retu, PI_Bd(i).TANI_NM)
                    '品種略称
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, PI_Bd(i).HIN_SYU_RM)
                    '開始
                    SpdComm.SetCellValue_Date(spd1_Main, ii + .Fld(fldId.KIKAN_FROM).Dan, .Fld(fldId.KIKAN_FROM).Retu, PI_Bd(i).KIKAN_FROM)
                    '　ー
                    '終了
                    SpdComm.SetCellValue_Date(spd1_Main, ii + .Fld(fldId.KIKAN_TO).Dan, .Fld(fldId.KIKAN_TO).Retu, PI_Bd(i).KIKAN_TO)

                    '廃変区分
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(fldId.HAIT_KBN_NM).Dan, .Fld(fldId.HAIT_KBN_NM).Retu, m_HaitKbn(FK07_GetHaiHenIdx(m_HaitKbn, PI_Bd(i).HAIT_KBN, 0)).HAIHEN_NM)

                    '月数
                    Dim sGetsu As String = ""

                    ' The off-day count shows only for certain product classes. Day rental and the
                    ' two monthly rental kinds need RENTAL_FL = 1 and a type other than AkaMeis.
                    ' Rent_Uri always shows it. For example, three off dates give "3日"; all other
                    ' classes leave the button text blank.
                    Select Case PI_Bd(i).HIN_SYU_BNR
                        Case genmHinSyuBnr.Rent_Higime, genmHinSyuBnr.Rent_TukigimeHiwariNew, genmHinSyuBnr.Rent_TukigimeKirikae
                            If PI_Bd(i).RENTAL_FL = 1 AndAlso PI_Bd(i).RENT_MEIS_TYPE <> genmRentMeisType.AkaMeis Then
                                'レンタル品 かつ 一括返却予約明細でない場合
                                sGetsu = PI_Bd(i).OFF_YMD_Lst.Count & "日"
                            End If
                        Case genmHinSyuBnr.Rent_Uri
                            sGetsu = PI_Bd(i).OFF_YMD_Lst.Count & "日"
                    End Select

                    ' Despite the 月数 heading above, this cell is the off-day button, and it
                    ' receives the day-count text built just above.
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(fldId.OFF_YMD_Btn).Dan, .Fld(fldId.OFF_YMD_Btn).Retu, sGetsu)

                    '月数
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.TUKISU).Dan, .Fld(fldId.TUKISU).Retu, PI_Bd(i).TUKISU)
                    '日数
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.NISSU).Dan, .Fld(fldId.NISSU).Retu, PI_Bd(i).NISSU)

                    ' Cost unit price, cost and selling unit price of the main line; the amount
                    ' cell follows.
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, PI_Bd(i).GENTANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, PI_Bd(i).GENKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, PI_Bd(i).TANKA)
                    '金額
                    'GRI-D12-JPカスタマイズ 20170519


                    '一括入力時のみ一括税込利益額を表示する
                    '入力時は金額を表示します。
                    If m_UriNew.DEN_NO = 999999999 Then
                        ' When DEN_NO is 999999999, the amount cell shows IKKATUZEI in place of
                        ' KIN. The same condition zeroes the hidden ZEI and locks the delete
                        ' checkbox further down.
                        SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu, PI_Bd(i).IKKATUZEI)
                    Else
                        SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu, PI_Bd(i).KIN)
                    End If


                    ' The base-charge (KihonLine) and guarantee (HosyoLine) sub-lines get their
                    ' own cost, price and amount cells, filled from the record's nested lines.
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.KIHON_GENTANKA).Dan, .Fld(fldId.KIHON_GENTANKA).Retu, PI_Bd(i).KihonLine.GENTANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.KIHON_GENKA).Dan, .Fld(fldId.KIHON_GENKA).Retu, PI_Bd(i).KihonLine.GENKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.KIHON_TANKA).Dan, .Fld(fldId.KIHON_TANKA).Retu, PI_Bd(i).KihonLine.TANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.KIHON_KIN).Dan, .Fld(fldId.KIHON_KIN).Retu, PI_Bd(i).KihonLine.KIN)
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.HOSYO_GENTANKA).Dan, .Fld(fldId.HOSYO_GENTANKA).Retu, PI_Bd(i).HosyoLine.GENTANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.HOSYO_GENKA).Dan, .Fld(fldId.HOSYO_GENKA).Retu, PI_Bd(i).HosyoLine.GENKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.HOSYO_TANKA).Dan, .Fld(fldId.HOSYO_TANKA).Retu, PI_Bd(i).HosyoLine.TANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.HOSYO_KIN).Dan, .Fld(fldId.HOSYO_KIN).Retu, PI_Bd(i).HosyoLine.KIN)

                    '仕入先
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, PI_Bd(i).SIRSK_RM)

                    '備考
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(fldId.BIKOU).Dan, .Fld(fldId.BIKOU).Retu, PI_Bd(i).BIKOU)

                    'チェックマーク
                    SpdComm.SetCellValue_Boolean(spd1_Main, ii + .Fld(fldId.CHECK_MK).Dan, .Fld(fldId.CHECK_MK).Retu, PI_Bd(i).CHECK_MK <> 0)

                    '赤明細返済済
                    If PI_Bd(i).RENT_MEIS_TYPE = genmRentMeisType.Henzumi Then
                        ' The returned mark "済" is set only for type Henzumi. Every other type
                        ' writes an empty string, so the cell never keeps a stale value.
                        SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(fldId.HenkSumi).Dan, .Fld(fldId.HenkSumi).Retu, "済")
                    Else
                        SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(fldId.HenkSumi).Dan, .Fld(fldId.HenkSumi).Retu, "")
                    End If
                    '課税区分
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(fldId.KAZEI_RM).Dan, .Fld(fldId.KAZEI_RM).Retu, PI_Bd(i).KAZEI_RM)

                    '保証課税区分名
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(fldId.HOSYO_KAZEI_RM).Dan, .Fld(fldId.HOSYO_KAZEI_RM).Retu, PI_Bd(i).HosyoLine.KAZEI_RM)
                    ' The guarantee line carries its own period and day count, separate from the
                    ' main line's KIKAN_FROM and KIKAN_TO.
                    SpdComm.SetCellValue_Date(spd1_Main, ii + .Fld(fldId.HOSYO_KIKAN_FROM).Dan, .Fld(fldId.HOSYO_KIKAN_FROM).Retu, PI_Bd(i).HosyoLine.KIKAN_FROM)
                    SpdComm.SetCellValue_Date(spd1_Main, ii + .Fld(fldId.HOSYO_KIKAN_TO).Dan, .Fld(fldId.HOSYO_KIKAN_TO).Retu, PI_Bd(i).HosyoLine.KIKAN_TO)

                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.HOSYO_NISSU).Dan, .Fld(fldId.HOSYO_NISSU).Retu, PI_Bd(i).HosyoLine.NISSU)

                    'Odometer Start
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.ODOMETER_START).Dan, .Fld(fldId.ODOMETER_START).Retu, PI_Bd(i).ODOMETER_START)
                    'Odometer End
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.ODOMETER_END).Dan, .Fld(fldId.ODOMETER_END).Retu, PI_Bd(i).ODOMETER_END)

                    ' These date cells are written only when the record has billing data (JDATA_NO
                    ' not 0). Otherwise they are left as the new row set them.
                    If PI_Bd(i).JDATA_NO <> 0 Then
                        '請求データがある場合
                        With .Fld(fldId.KirikaeYmd_addOffYmd)
                            ' Only monthly switch-over rentals get a computed date, from the
                            ' shipment off dates, the order start date in m_UriOld and the
                            ' switch-over day count. Other classes get an empty date.
                            If PI_Bd(i).HIN_SYU_BNR = genmHinSyuBnr.Rent_TukigimeKirikae Then
                                Dim sHenkyakuBi As String = FK23Uri.Calc_KirikaeYmd_addOffYmd(PI_Bd(i).Syukka_OFF_YMD, m_UriOld.JyuStartYmd, PI_Bd(i).JyuKirikaeNissu)
                                SpdComm.SetCellValue_Date(spd1_Main, ii + .Dan, .Retu, sHenkyakuBi)
                            Else
                                SpdComm.SetCellValue_Date(spd1_Main, ii + .Dan, .Retu, "")
                            End If
                        End With

                        '追加請求分の出来事もセット
                        With .Fld(fldId.OutouYmd_addOffYmd)
                            ' This is the same rule as the switch-over date above, but
                            ' FK23Uri.Calc_OutouYmd_addOffYmd is called without the switch-over
                            ' day count.
                            If PI_Bd(i).HIN_SYU_BNR = genmHinSyuBnr.Rent_TukigimeKirikae Then
                                Dim sHenkyakuBi As String = FK23Uri.Calc_OutouYmd_addOffYmd(PI_Bd(i).Syukka_OFF_YMD, m_UriOld.JyuStartYmd)
                                SpdComm.SetCellValue_Date(spd1_Main, ii + .Dan, .Retu, sHenkyakuBi)
                            Else
                                SpdComm.SetCellValue_Date(spd1_Main, ii + .Dan, .Retu, "")
                            End If
                        End With
                    End If

                    '外税区分の場合のみ金額に消費税額を加算する
                    If m_Target.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                        'GRI-D12-JPカスタマイズ 20170626

                        '消費税額(通常)をスプレッドにセットします
                        SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.GYO_ZEI).Dan, .Fld(fldId.GYO_ZEI).Retu, PI_Bd(i).ZEI)

                        '消費税額(基本料金)をスプレッドにセットします
                        SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.KIHON_GYO_ZEI).Dan, .Fld(fldId.KIHON_GYO_ZEI).Retu, PI_Bd(i).KihonLine.ZEI)

                        '消費税額(保証料)をスプレッドにセットします
                        SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(fldId.HOSYO_GYO_ZEI).Dan, .Fld(fldId.HOSYO_GYO_ZEI).Retu, PI_Bd(i).HosyoLine.ZEI)

                    End If

                    '非表示項目格納
                    hHideFld.MEI_SEQ = PI_Bd(i).MEI_SEQ
                    ' From here on, values the grid does not display are copied into the hidden
                    ' record, which the rest of the form reads per row through the block's list
                    ' index.
                    hHideFld.JDATA_NO = PI_Bd(i).JDATA_NO                           'NO
                    hHideFld.JYU_NO = PI_Bd(i).JYU_NO                               'NO
                    hHideFld.JCNTER = PI_Bd(i).CNTER_Jyu                            'CNTER
                    hHideFld.JMEI_SEQ = PI_Bd(i).JMEI_SEQ                           'MEI_SEQ@請求用
                    hHideFld.JLINE_NO = PI_Bd(i).JLINE_NO                           'LINE_NO@請求用
                    hHideFld.SYUKKA_DATA_NO = PI_Bd(i).SYUKKA_DATA_NO               'SYUKKA_DATA_NO
                    hHideFld.HENK_YMD = PI_Bd(i).HENK_YMD                           '返却処理行う年月日
                    hHideFld.RENTAL_FL = PI_Bd(i).RENTAL_FL                         'レンタル品フラグ
                    hHideFld.RENT_MEIS_TYPE = PI_Bd(i).RENT_MEIS_TYPE               'レンタル明細区分
                    hHideFld.TUKITANKA_KOTEI_FL = PI_Bd(i).TUKITANKA_KOTEI_FL       '月単価固定フラグ
                    hHideFld.DENKU_CD = PI_Bd(i).DENKU_CD
                    ' The warehouse code is kept only when warehouses are in use. This matches the
                    ' visible warehouse cell filled earlier.
                    If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                        hHideFld.SOUKO_CD = PI_Bd(i).SOUKO_CD
                    End If
                    hHideFld.KAZEI_CD = PI_Bd(i).KAZEI_CD
                    hHideFld.ZEIRIT = PI_Bd(i).ZEIRIT
                    hHideFld.ZEIOFF = PI_Bd(i).ZEIOFF
                    ' Under the 999999999 document number the stored tax is forced to 0, while
                    ' ZEIOFF and the base-charge and guarantee taxes are still copied unchanged.
                    If m_UriNew.DEN_NO = 999999999 Then
                        hHideFld.ZEI = 0
                    Else
                        hHideFld.ZEI = PI_Bd(i).ZEI
                    End If
                    ' The cost-side tax-exclusive amount and tax of the main line are stored next
                    ' to the selling-side ones.
                    hHideFld.GEN_ZEIOFF = PI_Bd(i).GEN_ZEIOFF
                    hHideFld.GEN_ZEI = PI_Bd(i).GEN_ZEI

                    '基本料金用非表示項目格納
                    hHideFld.KIHON_ZEIOFF = PI_Bd(i).KihonLine.ZEIOFF
                    ' Base-charge tax values are stored whatever the tax processing flag is, even
                    ' though the visible tax cells are filled only for GyoSoto.
                    hHideFld.KIHON_ZEI = PI_Bd(i).KihonLine.ZEI
                    hHideFld.KIHON_GEN_ZEIOFF = PI_Bd(i).KihonLine.GEN_ZEIOFF
                    hHideFld.KIHON_GEN_ZEI = PI_Bd(i).KihonLine.GEN_ZEI

                    '保証料用非表示項目格納
                    hHideFld.HOSYO_KAZEI_CD = PI_Bd(i).HosyoLine.KAZEI_CD
                    ' The guarantee line's tax code, rate, amounts and cost-side tax are stored
                    ' separately from the main line's.
                    hHideFld.HOSYO_ZEIRIT = PI_Bd(i).HosyoLine.ZEIRIT
                    hHideFld.HOSYO_ZEIOFF = PI_Bd(i).HosyoLine.ZEIOFF
                    hHideFld.HOSYO_ZEI = PI_Bd(i).HosyoLine.ZEI
                    hHideFld.HOSYO_GEN_ZEIOFF = PI_Bd(i).HosyoLine.GEN_ZEIOFF
                    hHideFld.HOSYO_GEN_ZEI = PI_Bd(i).HosyoLine.GEN_ZEI

                    ' The product class code and class division are stored here; the class
                    ' division is the same value that chose the off-day and switch-over display
                    ' above.
                    hHideFld.HIN_SYU_CD = PI_Bd(i).HIN_SYU_CD                       '品種コード
                    hHideFld.HIN_SYU_BNR = PI_Bd(i).HIN_SYU_BNR                     '品種分類区分
                    hHideFld.HAIT_KBN_CD = PI_Bd(i).HAIT_KBN
                    hHideFld.OFF_YMD = PI_Bd(i).OFF_YMD
                    ' The off-day list is rebuilt by splitting the stored OFF_YMD string on
                    ' spaces, rather than copied from the record's own OFF_YMD_Lst.
                    hHideFld.OFF_YMD_Lst = Com06_StrToList(hHideFld.OFF_YMD, " ")   'オフ日リスト
                    hHideFld.NISSU_HOSYO_NASI = PI_Bd(i).NISSU_HOSYO_NASI           'GR052001 保証無し日数

                    ' Supplier code, set flag, shipment flag and shipment figures from other
                    ' shipments are kept for the row.
                    hHideFld.SIRSK_CD = PI_Bd(i).SIRSK_CD
                    hHideFld.SET_OYAKO_FL = PI_Bd(i).SET_OYAKO_FL
                    hHideFld.SYUKKA_FL = PI_Bd(i).SYUKKA_FL
                    hHideFld.SyukkaCnt_Other = PI_Bd(i).SyukkaCnt_Other
                    hHideFld.SyukkaSur_Other = PI_Bd(i).SyukkaSur_Other
                    hHideFld.SyukkaKin_Other = PI_Bd(i).SyukkaKin_Other

                    'GRMWY-1764対応
                    hHideFld.Syukka_OFF_YMD = PI_Bd(i).Syukka_OFF_YMD

                    'GRI-D12-JPカスタマイズフィールド 20170517
                    hHideFld.JyuHinSyuCd = PI_Bd(i).JyuHinSyuCd '伝票発注品種コード
                    ' The order-side values are kept next to the detail's own quantity, price and
                    ' amount, so that both sets are available for the row later.
                    hHideFld.JyuSur = PI_Bd(i).JyuSur '伝票発注数量
                    hHideFld.JyuTanka = PI_Bd(i).JyuTanka '伝票発注単価
                    hHideFld.JyuGenTanka = PI_Bd(i).JyuGentanka '伝票発注原単価
                    hHideFld.JyuTankaHiwari = PI_Bd(i).JyuTankaHiwari '伝票発注単価日割
                    hHideFld.JyuGenka = PI_Bd(i).JyuGenka '伝票発注原価
                    hHideFld.JyuKin = PI_Bd(i).JyuKin '伝票発注金額
                    hHideFld.JyuStartYmd = PI_Bd(i).JyuStartYmd '発注データの計上開始年月日
                    hHideFld.JyuNissu = PI_Bd(i).JyuNissu '伝票発注日数
                    hHideFld.JyuHosyoNissu = PI_Bd(i).JyuHosyoNissu '伝票発注保証期間日数
                    hHideFld.JyuKirikaeNissu = PI_Bd(i).JyuKirikaeNissu '発注データの月切替レンタル日数
                    ' The item master attributes copied below (office, guarantee type and rate,
                    ' tax-exclusive unit prices per rental kind, stock and cost-method flags) let
                    ' the row work without another master lookup.
                    hHideFld.Hin_JIGYOU_CD = PI_Bd(i).Hin_JIGYOU_CD '品目マスタ事業所コード
                    hHideFld.Hin_KAZEI_URICD_HOSYO = PI_Bd(i).Hin_KAZEI_URICD_HOSYO '品目マスタ課税売上コード(保証)
                    hHideFld.Hin_TANI_JUR = PI_Bd(i).Hin_TANI_JUR '品目マスタ最小入数
                    hHideFld.Hin_HOSYO_TYPE_FL = PI_Bd(i).Hin_HOSYO_TYPE_FL '品目マスタ保証料種別フラグ
                    hHideFld.Hin_HOSYO_RITU = PI_Bd(i).Hin_HOSYO_RITU '品目マスタ保証料率
                    hHideFld.Hin_HGEN_TNK_NUKI_RENT = PI_Bd(i).Hin_HGEN_TNK_NUKI_RENT '品目マスタ消費税を抜いたレンタル品の売上単価
                    hHideFld.Hin_HGEN_TNK_NUKI_HI = PI_Bd(i).Hin_HGEN_TNK_NUKI_HI '品目マスタ消費税を抜いた日レンタル品の売上単価
                    hHideFld.Hin_HGEN_TNK_NUKI_TUKI = PI_Bd(i).Hin_HGEN_TNK_NUKI_TUKI '品目マスタ消費税を抜いた月レンタル品の売上単価
                    hHideFld.Hin_HGEN_TNK_NUKI_KIHON = PI_Bd(i).Hin_HGEN_TNK_NUKI_KIHON '品目マスタ消費税を抜いた基本料金売上単価
                    hHideFld.Hin_HGEN_TNK_NUKI_HOSYO = PI_Bd(i).Hin_HGEN_TNK_NUKI_HOSYO '品目マスタ消費税を抜いた保証料売上単価
                    hHideFld.Hin_HURI_TNK_NUKI_KIHON = PI_Bd(i).Hin_HURI_TNK_NUKI_KIHON '品目マスタ消費税を抜いた振替(基本、保証共通)売上単価
                    hHideFld.Hin_MESSON_TNK_NUKI = PI_Bd(i).Hin_MESSON_TNK_NUKI '品目マスタ消費税を抜いた錆損・紛失売上単価
                    hHideFld.Hin_ZAIKO_YOUHI = PI_Bd(i).Hin_ZAIKO_YOUHI '品目マスタ在庫参照区分
                    hHideFld.Hin_TANPIN_FL = PI_Bd(i).Hin_TANPIN_FL '品目マスタ短納品種別フラグ
                    hHideFld.Hin_GENKA_HOU = PI_Bd(i).Hin_GENKA_HOU '品目マスタ原価計算方法
                    ' These are the three candidate cost unit prices: the standard price, the last
                    ' purchase price and the warehouse average.
                    hHideFld.GenTnk_Standard = PI_Bd(i).GenTnk_Standard '単価マスタ標準原単価
                    hHideFld.GenTnk_LastSir = PI_Bd(i).GenTnk_LastSir '単価マスタ前回仕入単価
                    hHideFld.GenTnk_SoukoAvg = PI_Bd(i).GenTnk_SoukoAvg '在庫データ在庫平均単価

                    ' The edited hHideFld is written back into the list. If typSpdHideFld is a
                    ' structure, the changes made above exist only in this local copy until this
                    ' assignment.
                    m_SpdHideFldLst.Item(spdRow) = hHideFld

                    '受注品・新規品／対象外行以降は削除出来ない様に
                    With m_SpdInfo
                        ' The delete checkbox is locked under any of these conditions: the screen
                        ' does not allow row deletion, the document number is 999999999, or the
                        ' record is a rental (RENTAL_FL = 1) of type Mihen or Henzumi. Otherwise
                        ' it is unlocked.
                        If m_GamenKyoka.RowDel = False _
                            OrElse m_UriNew.DEN_NO = 999999999 _
                            OrElse (PI_Bd(i).RENTAL_FL = 1 And PI_Bd(i).RENT_MEIS_TYPE = genmRentMeisType.Mihen) _
                            OrElse (PI_Bd(i).RENTAL_FL = 1 And PI_Bd(i).RENT_MEIS_TYPE = genmRentMeisType.Henzumi) Then
                            ' Both the cell's Locked property and the SpdComm editable state are
                            ' set, so the two stay in step in both branches.
                            spd1_Main.Cells(ii + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu).Locked = True
                            SpdComm.SetCellState_Editable(spd1_Main, ii + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu, (False))
                        Else
                            spd1_Main.Cells(ii + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu).Locked = False
                            ' This is the unlocked branch: the same two settings as above, with
                            ' the opposite values.
                            SpdComm.SetCellState_Editable(spd1_Main, ii + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu, (True))
                        End If
                    End With

                    '行の入力可不可を更新
                    SpdSetCellState_OneLine(ii)

                End With

            Next i

            '空行を一行（新規・登録権限無し時は非表示）
            '------------------
            If m_GamenKyoka.RowAdd = True Then 'GR052001 レンタル一覧起動時
                ' One empty block is added after the records only when row addition is allowed.
                ' With an empty input list this may be the only row in the grid.
                SpdAddNewRow(spd1_Main.RowCount)
            End If

            '更新不可の場合スプレッドロック
            If m_GamenKyoka.EditValue = False Then
                ' When values may not be edited, every row is locked, including the blank row just
                ' added. The lock covers columns 0 to ColCnt_Dsp - 1 and uses the UnEditable_Skip
                ' state.
                With spd1_Main
                    ' The RowCount check avoids building a range ending at row -1 when the grid is
                    ' empty.
                    If .RowCount > 0 Then
                        .Cells(0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1).Locked = True
                        SpdComm.SetCellState(spd1_Main, 0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1, SpdComm.genmCellState.UnEditable_Skip)
                    End If
                End With
            End If

            'SPREADのアクティブセルを左上にする
            If spd1_Main.RowCount > 0 Then

                'GRIMD-3566
                Dim iFreezeRow As Integer = 0
                ' The active cell is first placed at the first unfrozen row and column. For
                ' example, with 1 frozen row and 2 frozen columns it goes to (1, 2), and with none
                ' it goes to (0, 0).
                Dim iFreezeColumn As Integer = 0


                With spd1
                    '固定行があったらその先頭にセットする
                    If .ActiveSheet.FrozenRowCount > 0 Then
                        iFreezeRow = .ActiveSheet.FrozenRowCount
                    End If

                    '固定列があったらその先頭にセットする
                    If .ActiveSheet.FrozenColumnCount > 0 Then
                        iFreezeColumn = .ActiveSheet.FrozenColumnCount
                    End If

                    ' Scrolls so that this cell is at the top-left of the view before the final
                    ' position is chosen.
                    .ActiveSheet.SetActiveCell(iFreezeRow, iFreezeColumn)
                    .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                End With

                ' The cursor is then moved to the 伝区 field of the first record's block, which
                ' starts at row 0, so the row is simply that field's Dan offset.
                m_curRow = 0 + m_SpdInfo.Fld(fldId.DENKU_RM).Dan
                m_curCol = m_SpdInfo.Fld(fldId.DENKU_RM).Retu

                With spd1
                    ' This position replaces the frozen-boundary cell set above. m_curRow and
                    ' m_curCol hold it for the editor call that follows.
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                End With

                '先頭行が編集対象行なら入力可にしてエディターを表示
                ShowEditor(m_curRow, m_curCol, False, False)

            End If

            '処理終了
            '------------------------
            SetSpdFromList = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names this class
            ' and function. The return value stays -255.
            Dim stFrame As StackFrame = (New StackTrace()).GetFrame(0)  '現在のスタックフレームを取得
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try

    End Function
End Class
