' Re-applies one logical row of the sales input grid after its slip category code (電区) changes. It
' reads the row's cells and its hidden per-row record from m_SpdHideFldLst. It then forces the
' sign of the quantity and of every unit price from the category's sign factors. For rows with a
' JMEI_SEQ of zero, it clears a category-dependent set of cells and hidden fields, and stores the
' record back. Next it recomputes the sales, cost, basic and guarantee amounts through FK23Uri,
' passing each result on to that field's own input handler. Finally it recolours the row, may
' append a new row, and refreshes totals; any exception is turned into a message box instead of
' propagating.
Option Strict Off
Option Explicit On

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "販売入力処理"

    ''' <summary>
    ''' 売上入力処理(電区変更)
    ''' </summary>
    ''' <param name="PI_RefreshTotal">True..合計再計算する / False..合計再計算しない</param>
    Private Sub SpdInput_On_Denku(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True, Optional ByVal PI_RefreshGenZaiko As Boolean = True)

        ' These four amounts are declared outside the Try and start at zero. They are passed as
        ' the last argument to the AutoCalc_KihonKin and AutoCalc_HosyoKin calls, and whatever
        ' they hold afterwards is written to the grid. They stay zero whenever those calculation
        ' blocks are skipped.
        Dim WK_KihonGenkaKin As Decimal = 0
        Dim WK_KihonKin As Decimal = 0
        Dim WK_HosyoGenkaKin As Decimal = 0
        Dim WK_HosyoKin As Decimal = 0

        'エラーメッセージ
        Dim WK_ErrMsg As String = ""

        ' WK_Row is not a grid row number. It is the index of this row's entry in m_SpdHideFldLst,
        ' read from a hidden cell, so grid rows and hidden records stay paired even when rows are
        ' added or renumbered.
        Dim WK_Row As Integer
        ' Working copy of the row's hidden record. It is edited by the category branches below and
        ' stored back into m_SpdHideFldLst before the amount calculations run. The guarantee block
        ' reads Hin_HOSYO_TYPE_FL from the list, not from this variable, so the store must happen
        ' first.
        Dim typSpdHide As typSpdHideFld
        typSpdHide = New typSpdHideFld

        ' Every failure inside this block only fills WK_ErrMsg; nothing is rethrown. A caller
        ' therefore continues after a failed change, and any cells already written before the
        ' failure keep their new values.
        Try

            ' These locals are read from the grid once, then normalized or zeroed by the code
            ' below. From that point they, not the grid, are the values copied into typUriBd and
            ' passed to the FK23Uri calculations. The grid is not re-read after the clearing
            ' steps.
            Dim WK_DenkuIdx As Integer
            Dim WK_HinsyuIdx As Integer
            Dim WK_DenkuCD As String
            Dim WK_HinCd As String
            Dim WK_HinsyuCD As String
            Dim WK_KikanFrom As String
            Dim WK_KikanTo As String
            Dim WK_Su As Decimal
            Dim WK_TUKISU As Decimal
            Dim WK_NISSU As Decimal
            Dim WK_GenTanka As Decimal
            Dim WK_Tanka As Decimal
            Dim WK_KihonGenTanka As Decimal
            Dim WK_KihonTanka As Decimal
            Dim WK_HosyoGenTanka As Decimal
            Dim WK_HosyoTanka As Decimal
            Dim WK_HinsyuBNR As FKDef.genmHinSyuBnr
            Dim WK_HosyoFrom As String
            Dim WK_HosyoTo As String
            Dim WK_KirikaeYmd As String
            Dim WK_OutouYmd As String

            ' Detail record that carries this row's values into FK23Uri.AutoCalc_Kin and
            ' AutoCalc_Genka. Both calls share the same instance, and the results are read back
            ' from its KIN and GENKA members.
            Dim typUriBd As New CLS_D11_Uri.gtypUriBd : typUriBd.Initialize()

            ' A logical row spans m_SpdInfo.DanSuu physical grid rows. Each field is addressed as
            ' PI_FirstRow plus its Dan offset, in column Retu. PI_FirstRow must therefore be the
            ' first physical row of the logical row.
            With m_SpdInfo.Fld(fldId.SpdHideFldLstIdx)
                WK_Row = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
            End With
            ' The hidden record is fetched through the index stored in the row, so an index cell
            ' that is out of range for m_SpdHideFldLst ends in the Catch block.
            typSpdHide = m_SpdHideFldLst(WK_Row)

            With m_SpdInfo
                ' A JMEI_SEQ of zero is the only case in which the category-specific clearing
                ' below runs. With any other value, the row only gets its sign normalization and
                ' the recalculation of amounts.
                Dim JMEI_SEQ As Integer = typSpdHide.JMEI_SEQ
                WK_DenkuCD = typSpdHide.DENKU_CD
                ' The category index selects the SUR_FUGO and TANKA_FUGO sign factors from
                ' m_Denku. The code read from the hidden record, not the grid, is the one used, so
                ' the hidden DENKU_CD must already hold the new category when this sub is called.
                WK_DenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, WK_DenkuCD)
                WK_HinCd = GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu)
                WK_Su = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu)
                ' Item kind code and kind class come from the hidden record rather than from
                ' visible cells. The kind class is what the 101 threshold tests and what the
                ' FK23Uri calculations receive.
                WK_HinsyuCD = typSpdHide.HIN_SYU_CD        '入力されている品種コード
                WK_HinsyuBNR = typSpdHide.HIN_SYU_BNR      '入力されている品種区分
                ' The period dates are fetched as strings and are not used by this sub itself.
                ' They are only copied into typUriBd for AutoCalc_Kin and AutoCalc_Genka.
                WK_KikanFrom = GetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(fldId.KIKAN_FROM).Dan, .Fld(fldId.KIKAN_FROM).Retu)
                WK_KikanTo = GetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(fldId.KIKAN_TO).Dan, .Fld(fldId.KIKAN_TO).Retu)
                ' Months and days are read so they can be forwarded to the calculations. Most
                ' category branches below reset one or both of them to zero before they are
                ' forwarded.
                WK_TUKISU = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TUKISU).Dan, .Fld(fldId.TUKISU).Retu)
                WK_NISSU = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.NISSU).Dan, .Fld(fldId.NISSU).Retu)
                WK_GenTanka = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu)  '原価単価
                WK_Tanka = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu)
                WK_KihonGenTanka = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_GENTANKA).Dan, .Fld(fldId.KIHON_GENTANKA).Retu)
                WK_KihonTanka = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_TANKA).Dan, .Fld(fldId.KIHON_TANKA).Retu)
                WK_HosyoGenTanka = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_GENTANKA).Dan, .Fld(fldId.HOSYO_GENTANKA).Retu)
                WK_HosyoTanka = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_TANKA).Dan, .Fld(fldId.HOSYO_TANKA).Retu)

                ' The guarantee period bounds are used only by FK21.CalcNobeNissu in the
                ' fixed-amount guarantee block. The switch date and the corresponding date are
                ' only forwarded through typUriBd.
                WK_HosyoFrom = GetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_KIKAN_FROM).Dan, .Fld(fldId.HOSYO_KIKAN_FROM).Retu)
                WK_HosyoTo = GetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_KIKAN_TO).Dan, .Fld(fldId.HOSYO_KIKAN_TO).Retu)
                WK_KirikaeYmd = GetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(fldId.KirikaeYmd_addOffYmd).Dan, .Fld(fldId.KirikaeYmd_addOffYmd).Retu)
                WK_OutouYmd = GetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(fldId.OutouYmd_addOffYmd).Dan, .Fld(fldId.OutouYmd_addOffYmd).Retu)

                ' The sign of the quantity is rebuilt from scratch: the absolute value is
                ' multiplied by the new category's SUR_FUGO. The old sign therefore never carries
                ' over. If SUR_FUGO were -1, both 3 and -3 would become -3; with 1, both would
                ' become 3.
                WK_Su = Math.Abs(WK_Su) * m_Denku(WK_DenkuIdx).SUR_FUGO
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu, WK_Su, False)
                ' Each of the five unit prices takes its sign from TANKA_FUGO, which is separate
                ' from the quantity's SUR_FUGO. The two can differ. For example, SUR_FUGO -1 and
                ' TANKA_FUGO 1 turn a quantity of 2 at 500 into -2 at 500, and the amounts
                ' computed later follow those signs.
                WK_GenTanka = Math.Abs(WK_GenTanka) * m_Denku(WK_DenkuIdx).TANKA_FUGO
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, WK_GenTanka, False)
                WK_Tanka = Math.Abs(WK_Tanka) * m_Denku(WK_DenkuIdx).TANKA_FUGO
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, WK_Tanka, False)
                WK_KihonGenTanka = Math.Abs(WK_KihonGenTanka) * m_Denku(WK_DenkuIdx).TANKA_FUGO
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_GENTANKA).Dan, .Fld(fldId.KIHON_GENTANKA).Retu, WK_KihonGenTanka, False)
                WK_KihonTanka = Math.Abs(WK_KihonTanka) * m_Denku(WK_DenkuIdx).TANKA_FUGO
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_TANKA).Dan, .Fld(fldId.KIHON_TANKA).Retu, WK_KihonTanka, False)
                WK_HosyoGenTanka = Math.Abs(WK_HosyoGenTanka) * m_Denku(WK_DenkuIdx).TANKA_FUGO
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_GENTANKA).Dan, .Fld(fldId.HOSYO_GENTANKA).Retu, WK_HosyoGenTanka, False)
                WK_HosyoTanka = Math.Abs(WK_HosyoTanka) * m_Denku(WK_DenkuIdx).TANKA_FUGO
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_TANKA).Dan, .Fld(fldId.HOSYO_TANKA).Retu, WK_HosyoTanka, False)

                ' Rows whose JMEI_SEQ is not zero skip all of the clearing. Their item, kind, tax
                ' and period fields survive a category change untouched.
                If JMEI_SEQ = 0 Then
                    ' Each of the four code pairs keeps the entered item and clears a
                    ' progressively larger set of fields. The set grows in order: 510/520 clears
                    ' the least, 513/523 the most. Any other code clears the row back to an empty
                    ' sales line.
                    Select Case WK_DenkuCD

                        ' For 510/520 with an item entered, the only field reset is the day count.
                        ' Months, unit prices, tax fields and the warehouse all keep their values.
                        Case "510", "520"

                            ' With no item code, every branch only rewrites the item code and name
                            ' cells as empty. No price or tax field is reset in that case, and the
                            ' calculations below work on whatever values remain.
                            If WK_HinCd = "" Then
                                '品目未入力の場合
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, "", False)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, "", False)
                            Else
                                ' A kind class of 101 or more is swapped for kind code "001". Both
                                ' the hidden record and the displayed kind abbreviation are then
                                ' taken from that m_Hinsyu entry. The same block is repeated in
                                ' all four code-pair branches.
                                If WK_HinsyuBNR >= 101 Then  '優待品種区分
                                    WK_HinsyuCD = "001"
                                    typSpdHide.HIN_SYU_CD = WK_HinsyuCD
                                    ' The looked-up index is used directly to read HIN_SYU_RM and
                                    ' HIN_SYU_BNR, so m_Hinsyu must contain kind "001" for this
                                    ' branch to work.
                                    WK_HinsyuIdx = FK07.FK07_GetHinsyuIdx(m_Hinsyu, WK_HinsyuCD, 0)
                                    '品種再表示
                                    SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, m_Hinsyu(WK_HinsyuIdx).HIN_SYU_RM, False)
                                    ' WK_HinsyuBNR is refreshed from the master entry, not left at
                                    ' its old value. The later AutoCalc_KihonKin and
                                    ' AutoCalc_HosyoKin calls therefore receive the replacement
                                    ' kind class.
                                    WK_HinsyuBNR = m_Hinsyu(WK_HinsyuIdx).HIN_SYU_BNR
                                    '品種区分
                                    typSpdHide.HIN_SYU_BNR = WK_HinsyuBNR

                                End If

                                ' The local day count is zeroed as well as the cell, because the
                                ' local value, not the cell, is what goes into typUriBd.NISSU.
                                WK_NISSU = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.NISSU).Dan, .Fld(fldId.NISSU).Retu, WK_NISSU, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.NISSU).Dan, .Fld(fldId.NISSU).Retu, 0, False)
                            End If

                        ' Besides the kind swap, this pair clears the delivery class and the
                        ' excluded-date list. It also zeroes months and days, the basic sales
                        ' price and amount, all guarantee prices and amounts, and their hidden tax
                        ' fields. The cost and sales unit prices are kept.
                        Case "511", "521"       '511:返品　521:仕入値引

                            If WK_HinCd = "" Then
                                '品目未入力の場合
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, "", False)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, "", False)
                            Else
                                If WK_HinsyuBNR >= 101 Then  '優待品種区分
                                    WK_HinsyuCD = "001"
                                    typSpdHide.HIN_SYU_CD = WK_HinsyuCD
                                    WK_HinsyuIdx = FK07.FK07_GetHinsyuIdx(m_Hinsyu, WK_HinsyuCD, 0)
                                    '品種再表示
                                    SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, m_Hinsyu(WK_HinsyuIdx).HIN_SYU_RM, False)
                                    WK_HinsyuBNR = m_Hinsyu(WK_HinsyuIdx).HIN_SYU_BNR
                                    '品種区分
                                    typSpdHide.HIN_SYU_BNR = WK_HinsyuBNR

                                End If
                                ' The hidden code and its display cell are cleared together so
                                ' that the grid and m_SpdHideFldLst agree.
                                typSpdHide.HAIT_KBN_CD = ""
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HAIT_KBN_NM).Dan, .Fld(fldId.HAIT_KBN_NM).Retu, "", False)
                                typSpdHide.OFF_YMD = ""
                                ' The date list is rebuilt from the now-empty OFF_YMD string with
                                ' the same space separator. This keeps the list and its source
                                ' string in step instead of leaving stale dates in the list.
                                typSpdHide.OFF_YMD_Lst = Com06_StrToList(typSpdHide.OFF_YMD, " ")    'オフ要除外日付
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.OFF_YMD_Btn).Dan, .Fld(fldId.OFF_YMD_Btn).Retu, "", False)

                                WK_TUKISU = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TUKISU).Dan, .Fld(fldId.TUKISU).Retu, WK_TUKISU, False)
                                WK_NISSU = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.NISSU).Dan, .Fld(fldId.NISSU).Retu, WK_NISSU, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.NISSU).Dan, .Fld(fldId.NISSU).Retu, 0, False)

                                ' The basic cost unit price is rewritten with its sign-normalized
                                ' value rather than cleared, while the basic cost amount is
                                ' zeroed. The basic cost amount can then be recomputed from that
                                ' price below, when KEIZOKU_FL is 0.
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_GENTANKA).Dan, .Fld(fldId.KIHON_GENTANKA).Retu, WK_KihonGenTanka, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_GENKA).Dan, .Fld(fldId.KIHON_GENKA).Retu, 0, False)
                                WK_KihonTanka = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_TANKA).Dan, .Fld(fldId.KIHON_TANKA).Retu, WK_KihonTanka, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_KIN).Dan, .Fld(fldId.KIHON_KIN).Retu, 0, False)

                                ' The hidden tax figures for the basic amounts are zeroed to match
                                ' the zeroed basic amount cells.
                                typSpdHide.KIHON_ZEIOFF = 0
                                typSpdHide.KIHON_ZEI = 0
                                typSpdHide.KIHON_GEN_ZEIOFF = 0
                                typSpdHide.KIHON_GEN_ZEI = 0

                                WK_HosyoGenTanka = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_GENTANKA).Dan, .Fld(fldId.HOSYO_GENTANKA).Retu, WK_HosyoGenTanka, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_GENKA).Dan, .Fld(fldId.HOSYO_GENKA).Retu, 0, False)
                                WK_HosyoTanka = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_TANKA).Dan, .Fld(fldId.HOSYO_TANKA).Retu, WK_HosyoTanka, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_KIN).Dan, .Fld(fldId.HOSYO_KIN).Retu, 0, False)
                                ' Zeroing the guarantee tax figures and the guarantee tax code
                                ' together leaves the hidden record without tax data for an amount
                                ' that is now zero.
                                typSpdHide.HOSYO_ZEIOFF = 0
                                typSpdHide.HOSYO_ZEI = 0
                                typSpdHide.HOSYO_GEN_ZEIOFF = 0     '消費税計上区分(保証料)
                                typSpdHide.HOSYO_GEN_ZEI = 0        '消費税計上区分(保証料)
                                typSpdHide.HOSYO_KAZEI_CD = ""      '課税区分(保証料)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_KAZEI_RM).Dan, .Fld(fldId.HOSYO_KAZEI_RM).Retu, "", False)
                            End If


                        ' This pair clears everything the 511/521 branch clears, plus the cost
                        ' unit price, the cost amount and their hidden tax figures. The sales unit
                        ' price and the basic cost unit price are still kept.
                        Case "512", "522"

                            If WK_HinCd = "" Then
                                '品目未入力の場合
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, "", False)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, "", False)
                            Else
                                If WK_HinsyuBNR >= 101 Then  '優待品種区分
                                    WK_HinsyuCD = "001"
                                    typSpdHide.HIN_SYU_CD = WK_HinsyuCD
                                    WK_HinsyuIdx = FK07.FK07_GetHinsyuIdx(m_Hinsyu, WK_HinsyuCD, 0)
                                    '品種再表示
                                    SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, m_Hinsyu(WK_HinsyuIdx).HIN_SYU_RM, False)
                                    WK_HinsyuBNR = m_Hinsyu(WK_HinsyuIdx).HIN_SYU_BNR
                                    '品種区分
                                    typSpdHide.HIN_SYU_BNR = WK_HinsyuBNR

                                End If
                                typSpdHide.HAIT_KBN_CD = ""
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HAIT_KBN_NM).Dan, .Fld(fldId.HAIT_KBN_NM).Retu, "", False)
                                typSpdHide.OFF_YMD = ""
                                typSpdHide.OFF_YMD_Lst = Com06_StrToList(typSpdHide.OFF_YMD, " ")    'オフ要除外日付
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.OFF_YMD_Btn).Dan, .Fld(fldId.OFF_YMD_Btn).Retu, "", False)

                                WK_TUKISU = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TUKISU).Dan, .Fld(fldId.TUKISU).Retu, WK_TUKISU, False)
                                WK_NISSU = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.NISSU).Dan, .Fld(fldId.NISSU).Retu, WK_NISSU, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.NISSU).Dan, .Fld(fldId.NISSU).Retu, 0, False)

                                ' The local cost unit price is zeroed, so typUriBd.GENTANKA passed
                                ' to AutoCalc_Genka is 0 for this category.
                                WK_GenTanka = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, WK_GenTanka, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, 0, False)

                                typSpdHide.GEN_ZEIOFF = 0
                                typSpdHide.GEN_ZEI = 0

                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_GENTANKA).Dan, .Fld(fldId.KIHON_GENTANKA).Retu, WK_KihonGenTanka, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_GENKA).Dan, .Fld(fldId.KIHON_GENKA).Retu, 0, False)
                                WK_KihonTanka = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_TANKA).Dan, .Fld(fldId.KIHON_TANKA).Retu, WK_KihonTanka, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_KIN).Dan, .Fld(fldId.KIHON_KIN).Retu, 0, False)

                                typSpdHide.KIHON_ZEIOFF = 0
                                typSpdHide.KIHON_ZEI = 0
                                typSpdHide.KIHON_GEN_ZEIOFF = 0
                                typSpdHide.KIHON_GEN_ZEI = 0

                                WK_HosyoGenTanka = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_GENTANKA).Dan, .Fld(fldId.HOSYO_GENTANKA).Retu, WK_HosyoGenTanka, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_GENKA).Dan, .Fld(fldId.HOSYO_GENKA).Retu, 0, False)
                                WK_HosyoTanka = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_TANKA).Dan, .Fld(fldId.HOSYO_TANKA).Retu, WK_HosyoTanka, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_KIN).Dan, .Fld(fldId.HOSYO_KIN).Retu, 0, False)
                                typSpdHide.HOSYO_ZEIOFF = 0
                                typSpdHide.HOSYO_ZEI = 0
                                typSpdHide.HOSYO_GEN_ZEIOFF = 0     '消費税計上区分(保証料)
                                typSpdHide.HOSYO_GEN_ZEI = 0        '消費税計上区分(保証料)
                                typSpdHide.HOSYO_KAZEI_CD = ""      '課税区分(保証料)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_KAZEI_RM).Dan, .Fld(fldId.HOSYO_KAZEI_RM).Retu, "", False)
                            End If
                        ' This pair additionally clears the warehouse (when warehouses are
                        ' enabled) and zeroes the basic cost unit price. Of all unit prices, only
                        ' the sales unit price WK_Tanka survives.
                        Case "513", "523"

                            If WK_HinCd = "" Then
                                '品目未入力の場合
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, "", False)
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, "", False)
                            Else
                                If WK_HinsyuBNR >= 101 Then  '優待品種区分
                                    WK_HinsyuCD = "001"
                                    typSpdHide.HIN_SYU_CD = WK_HinsyuCD
                                    WK_HinsyuIdx = FK07.FK07_GetHinsyuIdx(m_Hinsyu, WK_HinsyuCD, 0)
                                    '品種再表示
                                    SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, m_Hinsyu(WK_HinsyuIdx).HIN_SYU_RM, False)
                                    WK_HinsyuBNR = m_Hinsyu(WK_HinsyuIdx).HIN_SYU_BNR
                                    '品種区分
                                    typSpdHide.HIN_SYU_BNR = WK_HinsyuBNR

                                End If

                                ' The warehouse is cleared only when the gunyUSE_SOUKO setting
                                ' equals genmKyokaKbn.Ari. Otherwise SOUKO_CD and its cell are
                                ' left unchanged.
                                If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                    '倉庫を使うの場合
                                    typSpdHide.SOUKO_CD = ""        '倉庫コード
                                    SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, "", False)
                                End If

                                typSpdHide.HAIT_KBN_CD = ""
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HAIT_KBN_NM).Dan, .Fld(fldId.HAIT_KBN_NM).Retu, "", False)
                                typSpdHide.OFF_YMD = ""
                                typSpdHide.OFF_YMD_Lst = Com06_StrToList(typSpdHide.OFF_YMD, " ")    'オフ要除外日付
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.OFF_YMD_Btn).Dan, .Fld(fldId.OFF_YMD_Btn).Retu, "", False)

                                WK_TUKISU = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TUKISU).Dan, .Fld(fldId.TUKISU).Retu, WK_TUKISU, False)
                                WK_NISSU = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.NISSU).Dan, .Fld(fldId.NISSU).Retu, WK_NISSU, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.NISSU).Dan, .Fld(fldId.NISSU).Retu, 0, False)

                                WK_GenTanka = 0      '「原価単価」をクリア
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, WK_GenTanka, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, 0, False)

                                typSpdHide.GEN_ZEIOFF = 0
                                typSpdHide.GEN_ZEI = 0

                                ' Unlike the 511 and 512 pairs, this branch zeroes the basic cost
                                ' unit price, so the AutoCalc_KihonKin cost call below receives 0.
                                WK_KihonGenTanka = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_GENTANKA).Dan, .Fld(fldId.KIHON_GENTANKA).Retu, WK_KihonGenTanka, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_GENKA).Dan, .Fld(fldId.KIHON_GENKA).Retu, 0, False)
                                WK_KihonTanka = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_TANKA).Dan, .Fld(fldId.KIHON_TANKA).Retu, WK_KihonTanka, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_KIN).Dan, .Fld(fldId.KIHON_KIN).Retu, 0, False)

                                typSpdHide.KIHON_ZEIOFF = 0
                                typSpdHide.KIHON_ZEI = 0
                                typSpdHide.KIHON_GEN_ZEIOFF = 0
                                typSpdHide.KIHON_GEN_ZEI = 0

                                WK_HosyoGenTanka = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_GENTANKA).Dan, .Fld(fldId.HOSYO_GENTANKA).Retu, WK_HosyoGenTanka, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_GENKA).Dan, .Fld(fldId.HOSYO_GENKA).Retu, 0, False)
                                WK_HosyoTanka = 0
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_TANKA).Dan, .Fld(fldId.HOSYO_TANKA).Retu, WK_HosyoTanka, False)
                                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_KIN).Dan, .Fld(fldId.HOSYO_KIN).Retu, 0, False)

                                typSpdHide.HOSYO_ZEIOFF = 0
                                typSpdHide.HOSYO_ZEI = 0
                                typSpdHide.HOSYO_GEN_ZEIOFF = 0     '消費税計上区分(保証料)
                                typSpdHide.HOSYO_GEN_ZEI = 0        '消費税計上区分(保証料)
                                typSpdHide.HOSYO_KAZEI_CD = ""      '課税区分(保証料)

                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_KAZEI_RM).Dan, .Fld(fldId.HOSYO_KAZEI_RM).Retu, "", False)
                            End If
                        ' Every code not listed above, including 590, resets the row to an empty
                        ' sales line. The item, warehouse, quantity, unit, kind, all prices and
                        ' amounts, supplier, tax codes and rates, and the cached item-master
                        ' values in the hidden record are all cleared.
                        Case Else
                            ' Item code and name cells are emptied regardless of whether an item
                            ' was entered, unlike the four code-pair branches.
                            SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, "", False)
                            SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, "", False)
                            SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, "", False)

                            If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                '倉庫を使うの場合
                                typSpdHide.SOUKO_CD = ""        '倉庫コード
                                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, "", False)
                            End If

                            ' Zeroing the local quantity means typUriBd.SUR and every AutoCalc
                            ' call below receive 0, along with the zeroed unit prices.
                            WK_Su = 0
                            SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu, WK_Su, False)
                            SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.TANI_NM).Dan, .Fld(fldId.TANI_NM).Retu, "", False)

                            WK_HinsyuCD = ""        '品種CD
                            typSpdHide.HIN_SYU_CD = WK_HinsyuCD
                            SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, "", False)
                            ' The kind class is reset to genmHinSyuBnr.Hanbai rather than left
                            ' empty, so the calculations still receive a defined kind class even
                            ' though the kind code is blank.
                            WK_HinsyuBNR = FKDef.genmHinSyuBnr.Hanbai       '品種区分 販売
                            typSpdHide.HIN_SYU_BNR = WK_HinsyuBNR


                            typSpdHide.HAIT_KBN_CD = ""
                            SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HAIT_KBN_NM).Dan, .Fld(fldId.HAIT_KBN_NM).Retu, "", False)
                            typSpdHide.OFF_YMD = ""
                            typSpdHide.OFF_YMD_Lst = Com06_StrToList(typSpdHide.OFF_YMD, " ")    'オフ要除外日付
                            SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.OFF_YMD_Btn).Dan, .Fld(fldId.OFF_YMD_Btn).Retu, "", False)

                            WK_TUKISU = 0
                            SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TUKISU).Dan, .Fld(fldId.TUKISU).Retu, WK_TUKISU, False)
                            WK_NISSU = 0
                            SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.NISSU).Dan, .Fld(fldId.NISSU).Retu, WK_NISSU, False)
                            SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.NISSU).Dan, .Fld(fldId.NISSU).Retu, 0, False)

                            WK_GenTanka = 0
                            SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, WK_GenTanka, False)
                            SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, 0, False)

                            typSpdHide.GEN_ZEIOFF = 0
                            typSpdHide.GEN_ZEI = 0

                            ' Only this branch clears the sales unit price, the sales amount and
                            ' their hidden tax figures. The code-pair branches all keep WK_Tanka.
                            WK_Tanka = 0
                            SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, WK_Tanka, False)
                            SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu, 0, False)

                            typSpdHide.ZEIOFF = 0
                            typSpdHide.ZEI = 0

                            WK_KihonGenTanka = 0
                            SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_GENTANKA).Dan, .Fld(fldId.KIHON_GENTANKA).Retu, WK_KihonGenTanka, False)
                            SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_GENKA).Dan, .Fld(fldId.KIHON_GENKA).Retu, 0, False)
                            WK_KihonTanka = 0
                            SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_TANKA).Dan, .Fld(fldId.KIHON_TANKA).Retu, WK_KihonTanka, False)
                            SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_KIN).Dan, .Fld(fldId.KIHON_KIN).Retu, 0, False)

                            typSpdHide.KIHON_ZEIOFF = 0
                            typSpdHide.KIHON_ZEI = 0
                            typSpdHide.KIHON_GEN_ZEIOFF = 0
                            typSpdHide.KIHON_GEN_ZEI = 0

                            WK_HosyoGenTanka = 0
                            SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_GENTANKA).Dan, .Fld(fldId.HOSYO_GENTANKA).Retu, WK_HosyoGenTanka, False)
                            SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_GENKA).Dan, .Fld(fldId.HOSYO_GENKA).Retu, 0, False)
                            WK_HosyoTanka = 0
                            SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_TANKA).Dan, .Fld(fldId.HOSYO_TANKA).Retu, WK_HosyoTanka, False)
                            SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_KIN).Dan, .Fld(fldId.HOSYO_KIN).Retu, 0, False)

                            typSpdHide.HOSYO_ZEIOFF = 0
                            typSpdHide.HOSYO_ZEI = 0
                            typSpdHide.HOSYO_GEN_ZEIOFF = 0     '消費税計上区分(保証料)
                            typSpdHide.HOSYO_GEN_ZEI = 0        '消費税計上区分(保証料)

                            ' Supplier and both tax codes, together with their display cells and
                            ' the two tax rates, are cleared only for this branch.
                            typSpdHide.SIRSK_CD = ""
                            SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, "", False)
                            typSpdHide.KAZEI_CD = ""
                            SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.KAZEI_RM).Dan, .Fld(fldId.KAZEI_RM).Retu, "", False)
                            typSpdHide.HOSYO_KAZEI_CD = ""      '課税区分(保証料)
                            SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_KAZEI_RM).Dan, .Fld(fldId.HOSYO_KAZEI_RM).Retu, "", False)
                            typSpdHide.ZEIRIT = 0
                            typSpdHide.HOSYO_ZEIRIT = 0

                            '隠し情報クリア
                            typSpdHide.Hin_JIGYOU_CD = ""                                   '事業区分コード ""クリア
                            ' These fields hold values copied from the item master. They are reset
                            ' to defaults so that no price, tax or stock setting of the removed
                            ' item carries over to the next item entered on this row.
                            typSpdHide.Hin_KAZEI_URICD_HOSYO = ""                           '課税売上コード（保証料） ""クリア
                            typSpdHide.Hin_TANI_JUR = 0                                     '単位順序 ゼロクリア
                            ' Resetting the guarantee type to TeiRitu also means the fixed-amount
                            ' guarantee block below is skipped for this row, because that block
                            ' runs only for TeiGaku.
                            typSpdHide.Hin_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiRitu    '保証料タイプフラグ 定率クリア
                            typSpdHide.Hin_HOSYO_RITU = 0                                   '保証整理率  ゼロクリア

                            typSpdHide.Hin_HGEN_TNK_NUKI_RENT = 0                           '品目原価単価（抜き）レント
                            typSpdHide.Hin_HGEN_TNK_NUKI_HI = 0                             '品目原価単価（抜き）備品
                            typSpdHide.Hin_HGEN_TNK_NUKI_TUKI = 0                           '品目原価単価（抜き）使用月数
                            typSpdHide.Hin_HGEN_TNK_NUKI_KIHON = 0                          '品目原価単価（抜き）基本
                            typSpdHide.Hin_HGEN_TNK_NUKI_HOSYO = 0                          '品目原価単価（抜き）保証
                            typSpdHide.Hin_HURI_TNK_NUKI_KIHON = 0                          '品目振替単価（抜き）基本
                            typSpdHide.Hin_MESSON_TNK_NUKI = 0                              '品目減損単価（抜き）
                            typSpdHide.Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed       '品目在庫要否 不要クリア
                            typSpdHide.Hin_TANPIN_FL = False                                '品目単品管理区分 通常
                            ' The cost method and the three cached cost unit prices are reset
                            ' together, so a later item entry starts from the standard-cost
                            ' default with no leftover prices.
                            typSpdHide.Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost      '品目原価方法 標準原価クリア
                            typSpdHide.GenTnk_Standard = 0                                  '原単価 標準単価
                            typSpdHide.GenTnk_LastSir = 0                                   '原単価 前回仕入単価
                            typSpdHide.GenTnk_SoukoAvg = 0                                  '原単価 倉庫平均単価
                    End Select
                End If

            End With

            ' The edited record is stored before any calculation. The guarantee-type test below
            ' reads m_SpdHideFldLst(WK_Row), and the cascaded input handlers may read this row's
            ' hidden record too.
            m_SpdHideFldLst(WK_Row) = typSpdHide

            With m_SpdInfo
                ' typUriBd is filled from the local values after sign normalization and clearing,
                ' so the computed amounts follow the new category. KEIZOKU_FL is taken from
                ' m_UriOld, while the later basic-amount test reads m_UriNew.
                typUriBd.DENKU_CD = typSpdHide.DENKU_CD                 '電区
                typUriBd.HIN_SYU_BNR = typSpdHide.HIN_SYU_BNR           '品種区分
                typUriBd.SUR = WK_Su                                    '数量
                typUriBd.TUKISU = WK_TUKISU                             '月数
                typUriBd.NISSU = WK_NISSU                               '日数
                typUriBd.TANKA = WK_Tanka                               '単価
                typUriBd.GENTANKA = WK_GenTanka                         '原単価
                typUriBd.KEIZOKU_FL = m_UriOld.KEIZOKU_FL               '継続フラグ
                typUriBd.KIKAN_FROM = WK_KikanFrom                      '期間開始日
                typUriBd.KIKAN_TO = WK_KikanTo                          '期間終了日
                typUriBd.KirikaeYmd_addOffYmd = WK_KirikaeYmd           '切替日
                typUriBd.OutouYmd_addOffYmd = WK_OutouYmd               '応当日

                Dim WK_GenkaKin As Decimal
                Dim WK_Kin As Decimal

                ' The sales amount is computed into typUriBd and read back from its KIN member.
                ' The literal string argument is passed unchanged, and m_UriOld supplies the
                ' header context.
                FK23Uri.AutoCalc_Kin(m_UriOld, typUriBd, "エラー表示する")
                WK_Kin = typUriBd.KIN

                '計算結果金額を、グリッドにセット
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu, WK_Kin, False)
                '再計算不許可
                SpdInput_On_Kin(PI_FirstRow, False)

                ' The cost amount is computed with the same typUriBd instance after AutoCalc_Kin,
                ' so anything that call left in the record is still present. The result is read
                ' from GENKA.
                FK23Uri.AutoCalc_Genka(m_UriOld, typUriBd, "エラー表示する")
                WK_GenkaKin = typUriBd.GENKA
                '計算結果原価金額を、グリッドにセット
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, WK_GenkaKin, False)
                '再計算不許可
                SpdInput_On_Genka(PI_FirstRow, False)

                '継続品の場合は、基本の原価金額・金額を自動計算で求める。
                If m_UriNew.KEIZOKU_FL = 0 Then
                    '-----------------------------------------------------------
                    '　）基本原価金額
                    '-----------------------------------------------------------
                    FK23Uri.AutoCalc_KihonKin( _
                                            WK_DenkuCD, _
                                            WK_HinsyuBNR, _
                                            WK_Su, _
                                            WK_KihonGenTanka, _
                                            FKDef.genmKngHsuFl.UpDown, _
                                            WK_KihonGenkaKin)

                    ' The basic cost amount uses the fixed genmKngHsuFl.UpDown value, whereas the
                    ' basic sales amount below passes the customer's m_Toksk.KNG_HSU_FL. The two
                    ' amounts can therefore differ in how fractions are handled.
                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_GENKA).Dan, .Fld(fldId.KIHON_GENKA).Retu, WK_KihonGenkaKin, False)
                    ' Each cascaded handler in this sub is called with False as its second
                    ' argument. This sub refreshes totals itself at the end when PI_RefreshTotal
                    ' is True.
                    SpdInput_On_KihonGenka(PI_FirstRow, False)

                    '-----------------------------------------------------------
                    '　）基本金額
                    '-----------------------------------------------------------
                    FK23Uri.AutoCalc_KihonKin( _
                                            WK_DenkuCD, _
                                            WK_HinsyuBNR, _
                                            WK_Su, _
                                            WK_KihonTanka, _
                                            m_Toksk.KNG_HSU_FL, _
                                            WK_KihonKin)

                    '計算結果を、グリッドにセット
                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_KIN).Dan, .Fld(fldId.KIHON_KIN).Retu, WK_KihonKin, False)
                    '再計算不許可
                    SpdInput_On_KihonKin(PI_FirstRow, False)

                End If

                '保証料タイプが定額の場合は、保証の原価金額・金額を自動計算で求める。
                If m_SpdHideFldLst(WK_Row).Hin_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku Then

                    ' Wk_Min_Offhen starts at 0 and is handed to FK21.CalcNobeNissu with the
                    ' guarantee dates. Whatever value it holds afterwards is passed to both
                    ' AutoCalc_HosyoKin calls. If the call leaves it unchanged, both guarantee
                    ' amounts are computed with 0.
                    Dim Wk_Min_Offhen As Decimal
                    Wk_Min_Offhen = 0
                    ' This call is made only when the row's guarantee type is TeiGaku. Rows reset
                    ' by the default branch never reach it, because that branch sets TeiRitu.
                    Call FK21.CalcNobeNissu(WK_HosyoFrom, _
                                              WK_HosyoTo, _
                                              Wk_Min_Offhen, _
                                              0, 0)

                    '-----------------------------------------------------------
                    '　）保証原価金額
                    '-----------------------------------------------------------
                    FK23Uri.AutoCalc_HosyoKin( _
                                      WK_DenkuCD, _
                                      WK_HinsyuBNR, _
                                      WK_Su, _
                                      WK_HosyoGenTanka, _
                                      Wk_Min_Offhen, _
                                      FKDef.genmKngHsuFl.UpDown, _
                                      WK_HosyoGenkaKin)

                    '計算結果を、グリッドにセット
                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_GENKA).Dan, .Fld(fldId.HOSYO_GENKA).Retu, WK_HosyoGenkaKin, False)
                    '再計算不許可
                    SpdInput_On_HosyoGenka(PI_FirstRow, False)
                    '-----------------------------------------------------------
                    '　）保証金額
                    '-----------------------------------------------------------
                    FK23Uri.AutoCalc_HosyoKin( _
                                            WK_DenkuCD, _
                                            WK_HinsyuBNR, _
                                            WK_Su, _
                                            WK_HosyoTanka, _
                                            Wk_Min_Offhen, _
                                            m_Toksk.KNG_HSU_FL, _
                                            WK_HosyoKin)

                    '計算結果を、グリッドにセット
                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_KIN).Dan, .Fld(fldId.HOSYO_KIN).Retu, WK_HosyoKin, False)
                    '再計算不許可
                    SpdInput_On_HosyoKin(PI_FirstRow, False)

                End If
            End With

            '行色制御
            SpdSetCellState_OneLine(PI_FirstRow)

            '最終行で行追加権限有の場合、電区590なら行追加を行う
            If m_GamenKyoka.RowAdd AndAlso PI_FirstRow = spd1_Main.RowCount - m_SpdInfo.DanSuu Then
                ' Three conditions must all hold before a row is added: row-add permission, this
                ' being the last logical row, and category 590. The last logical row starts at
                ' RowCount minus DanSuu; for example, with 10 grid rows and DanSuu 2, it starts at
                ' row 8.
                If WK_DenkuCD = "590" Then

                    '削除可能にする
                    If m_GamenKyoka.RowDel Then
                        '1列目のロック解除
                        With m_SpdInfo.Fld(fldId.DelChk)
                            ' The delete checkbox of the current row is unlocked and made editable
                            ' before the new row is added. This happens only when delete
                            ' permission is set, so the row that was just completed can be
                            ' removed.
                            spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                        End With
                    End If

                    ' The new row is appended at RowCount, directly after the current last row,
                    ' and the rows are renumbered afterwards.
                    SpdAddNewRow(spd1_Main.RowCount)
                    SpdReNumber()

                End If

            End If

            ' Totals are refreshed once here, after all cascaded handlers, when the caller asked
            ' for it. A caller updating several rows can pass False and refresh once at the end.
            If PI_RefreshTotal = True Then
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            ' A fresh StackTrace built inside this Catch has this sub as frame 0. The message
            ' therefore names this class and method, not the method where the exception was
            ' raised.
            Dim WK_StackFrame As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            ' The message is built from three parts: the exception text, a blank line, then the
            ' reflected type name and the method name, each on its own line.
            WK_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        WK_StackFrame.GetMethod().ReflectedType.ToString & vbCrLf & _
                        WK_StackFrame.GetMethod().Name
        Finally
            ' WK_ErrMsg starts as an empty string and is set only in the Catch block, so the
            ' message box appears only after a failure. It uses the screen's C_GAMEN_NAME as the
            ' caption.
            If WK_ErrMsg <> "" Then
                MessageBox.Show(WK_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

End Class
