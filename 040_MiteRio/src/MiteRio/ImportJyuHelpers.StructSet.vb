' Builds order header and detail structures for adding new orders from rows read out of an import
' file. SetJyuStructForAdd fills the header from a DataRow and copies the customer's rounding
' flags from g_TokskLst. SetJyuBdStructForAdd then fills one detail line and reads the header's
' START_YMD, TAX_PROC_FL and rounding flags, so the header must be built first. Amounts, costs and
' taxes come from the file when IsKoumokuSelected reports that column as chosen, and are otherwise
' computed by the FK22 helpers. Problems are recorded per source row in m_ImpErrLst and signalled
' by returning -50; an exception leaves the result at -255 with its text in PO_ErrMsg.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Editors.Design
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model


Namespace MiteRio
Partial Module ImportJyuHelpers

    '取込エラー情報一覧

    ''' <summary>
    ''' ファイルから読み込んだレコードをもとに、OrderData.OrderHeader structure にセットする関数
    ''' </summary>
    ''' <param name="PI_ImpData">(I,--) ファイルから読み込んだレコード</param>
    ''' <param name="PO_HdStruct">(-,I/O) 受注伝票ヘッダ structure</param>
    ''' <param name="PO_ErrMsg">(-,--) エラーメッセージ</param>
    ''' <returns>0:正常, 0以外:エラー</returns>
    ''' <remarks>データ取込（新規追加）用</remarks>
    Private Function SetJyuStructForAdd(ByVal PI_ImpData As DataRow, ByRef PO_HdStruct As CLS_D06_Jyu.gtypJyuHd, _
                                        ByRef PO_ErrMsg As String) As Integer

        Dim WW_Ret As Integer
        Dim ErrFlg As Boolean = False

        ' The result starts at -255 and is only replaced at the end of the Try block, so any
        ' exception (for example CType on a DBNull column) returns -255.
        SetJyuStructForAdd = -255

        Try
            ' Cleared so a caller never sees a message left over from a previous row.
            PO_ErrMsg = ""

            '------------------------------------------------------------------------------------------
            '     構造体の初期化
            '------------------------------------------------------------------------------------------
            PO_HdStruct.Initialize()

            '------------------------------------------------------------------------------------------
            '     デフォルト/新規伝票特有セット
            '------------------------------------------------------------------------------------------
            PO_HdStruct.KAISYA_CD = gstrKaiCd
            ' Only the Nyuryoku numbering method takes the order number from the file; every other
            ' method leaves it blank.
            If g_Saiban.SaibanHou_Jyu = genmSaibanHou.Nyuryoku Then
                PO_HdStruct.JYU_NO = PI_ImpData("JYU_NO").ToString
            Else
                '保存時に採番するので
                PO_HdStruct.JYU_NO = ""
            End If
            ' DEN_YMD must be set before the call below, because the settlement date SETL_YMD is
            ' derived from it.
            PO_HdStruct.DEN_YMD = PI_ImpData("DEN_YMD").ToString
            '決算年月日をセット
            WW_Ret = FK01_CalcKessanYmd(PO_HdStruct.DEN_YMD, PO_HdStruct.SETL_YMD)
            ' On failure the remaining header fields are not filled, and the struct keeps only
            ' what was set above Initialize's defaults.
            If WW_Ret <> 0 Then
                ' Only -100 gets a specific message. Any other non-zero code logs the row with
                ' PO_ErrMsg as cleared above, which is an empty string.
                If WW_Ret = -100 Then
                    PO_ErrMsg = "登録されている販売年度情報の最古の決算期より古い日付を" & vbCrLf &
                                "受注日に指定することはできません。"
                End If
                ' RowIdxInTxtFile ties the error to its line in the source text file, so the user
                ' can locate it.
                AddToImpErrLst(m_ImpErrLst, CType(PI_ImpData("RowIdxInTxtFile"), Integer), PO_ErrMsg)
                ErrFlg = True
            Else
                ' START_YMD is later read by SetJyuBdStructForAdd for elapsed days, planned days
                ' and the tax-rate lookup.
                PO_HdStruct.START_YMD = PI_ImpData("START_YMD").ToString
                PO_HdStruct.HAIT_YMD = PI_ImpData("HAIT_YMD").ToString
                PO_HdStruct.HAIT_TIME = PI_ImpData("HAIT_TIME").ToString
                PO_HdStruct.TOKSK_CD = PI_ImpData("TOKSK_CD").ToString
                ' Name, phone, subject, summary and memo fields are trimmed, while codes such as
                ' TOKSK_CD are copied as read.
                PO_HdStruct.TOKSK_NM1 = PI_ImpData("TOKSK_NM1").ToString.Trim
                PO_HdStruct.TOKSK_NM2 = PI_ImpData("TOKSK_NM2").ToString.Trim
                PO_HdStruct.GENBA_CD = PI_ImpData("GENBA_CD").ToString
                PO_HdStruct.GENBA_NM1 = PI_ImpData("GENBA_NM1").ToString.Trim
                PO_HdStruct.GENBA_NM2 = PI_ImpData("GENBA_NM2").ToString.Trim
                PO_HdStruct.TELNO = PI_ImpData("TELNO").ToString.Trim
                PO_HdStruct.GOTANTOU = PI_ImpData("GOTANTOU").ToString
                PO_HdStruct.TOKSK_TNO = PI_ImpData("TOKSK_TNO").ToString
                ' These CType conversions throw if the column holds DBNull or non-numeric text,
                ' which ends in the -255 result.
                PO_HdStruct.GENKAKE_FL = CType(PI_ImpData("GENKAKE_FL"), Integer)
                PO_HdStruct.SIME_TYPE = CType(PI_ImpData("SIME_TYPE"), Integer)
                PO_HdStruct.TAX_PROC_FL = CType(PI_ImpData("TAX_PROC_FL"), Integer)
                PO_HdStruct.TAN_CD = PI_ImpData("TAN_CD").ToString
                PO_HdStruct.BUKA_CD = PI_ImpData("BUKA_CD").ToString
                PO_HdStruct.JIGYOU_CD = PI_ImpData("JIGYOU_CD").ToString
                PO_HdStruct.KENMEI = PI_ImpData("KENMEI").ToString.Trim
                PO_HdStruct.TEKI_CD = PI_ImpData("TEKI_CD").ToString.Trim
                PO_HdStruct.TEKI_NM = PI_ImpData("TEKI_NM").ToString.Trim
                PO_HdStruct.MEMO = PI_ImpData("MEMO").ToString.Trim
                ' Check and slip-issued flags always start at 0 for a newly imported slip,
                ' whatever the file holds.
                PO_HdStruct.CHECK_FL = 0
                PO_HdStruct.DENHA_FL = 0
                PO_HdStruct.HOSYO_FROM_FL = CType(PI_ImpData("HOSYO_FROM_FL"), Integer)
                ' IMPORT_FL = 1 marks the slip as created by data import rather than by screen
                ' entry.
                PO_HdStruct.IMPORT_FL = 1
                PO_HdStruct.INPMAN = gstrInpMan
                ' TokskLstIdx is a prepared index into g_TokskLst. The customer's amount and tax
                ' rounding flags are copied here so that detail calculations can use them through
                ' the header.
                PO_HdStruct.M32_KNG_HSU_FL = g_TokskLst(CType(PI_ImpData("TokskLstIdx"), Integer)).TokskMst.KNG_HSU_FL
                PO_HdStruct.M32_TAX_HSU_FL = g_TokskLst(CType(PI_ImpData("TokskLstIdx"), Integer)).TokskMst.TAX_HSU_FL
                PO_HdStruct.M32_CNTER = -1

                ' Marks the header for insertion when the order is saved.
                PO_HdStruct.KousinSiji = OrderData.enmKouSiji.Add
            End If

            '------------------------------------------------------------------------------------------
            If ErrFlg Then
                ' -50 means the problem was already logged to m_ImpErrLst, as distinct from -255
                ' for an exception.
                SetJyuStructForAdd = -50
            Else
                SetJyuStructForAdd = 0
            End If

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method, so the message ends with its
            ' declaring type and name.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() _
                      + vbCrLf + sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' ファイルから読み込んだレコードをもとに、OrderData.OrderDetail structure にセットする関数
    ''' </summary>
    ''' <param name="PO_ImpData">(I,--) ファイルから読み込んだレコード</param>
    ''' <param name="PO_HdStruct">(-,--) 受注伝票ヘッダ structure</param>
    ''' <param name="PO_BdStruct">(I,I/O) 受注伝票明細 structure</param>
    ''' <param name="PI_BodySeq">(I,--) 明細SEQ</param>
    ''' <param name="PO_ErrMsg">(-,--) エラーメッセージ</param>
    ''' <returns>0:正常, 0以外:エラー</returns>
    ''' <remarks>データ取込（新規追加）用</remarks>
    Private Function SetJyuBdStructForAdd(ByRef PO_ImpData As DataRow, ByRef PO_HdStruct As CLS_D06_Jyu.gtypJyuHd, _
                          ByRef PO_BdStruct As CLS_D06_Jyu.gtypJyuBd, ByVal PI_BodySeq As Integer, _
                                          ByRef PO_ErrMsg As String) As Integer
        ' Holds elapsed days from the header START_YMD to the return date. It stays 0 when the row
        ' has no HENK_YMD.
        Dim WW_NobeNissu As Decimal                             '経過月数
        Dim ErrFlg As Boolean = False

        ' The result stays -255 if an exception escapes, the same as the header function.
        SetJyuBdStructForAdd = -255

        Try
            PO_ErrMsg = ""
            '経過日数/月数計算
            If PO_ImpData("HENK_YMD").ToString.Trim <> "" Then
                ' Runs before Initialize because it reads only the import row and the header.
                ' WW_NobeNissu later feeds the amount and cost calculations.
                RentalDayCalc.CalcNobeNissu(PO_HdStruct.START_YMD, PO_ImpData("HENK_YMD").ToString.Trim, WW_NobeNissu, 0, 0)
            End If

            '------------------------------------------------------------------------------------------
            '     構造体の初期化
            '------------------------------------------------------------------------------------------
            PO_BdStruct.Initialize()

            '------------------------------------------------------------------------------------------
            '     デフォルト/新規伝票特有セット
            '------------------------------------------------------------------------------------------
            PO_BdStruct.DelChk = False

            ' Both sequence and line number take the caller's body sequence, so the caller must
            ' pass distinct values per line.
            PO_BdStruct.JMEI_SEQ = PI_BodySeq
            PO_BdStruct.LINE_NO = PI_BodySeq
            PO_BdStruct.DENKU_CD = PO_ImpData("DENKU_CD").ToString.Trim

            ' Every imported line starts with shipment flag Mi.
            PO_BdStruct.SYUKKA_FL = genmSyukkaFl.Mi
            Select Case PO_BdStruct.DENKU_CD
                Case "410", "420"                 'レンタル
            End Select

            PO_BdStruct.HIN_CD = PO_ImpData("HIN_CD").ToString.Trim
            PO_BdStruct.HIN_NM1 = PO_ImpData("HIN_NM1").ToString

            ' A negative HinLstIdx means no item-master entry. AndAlso keeps g_HinLst from being
            ' indexed with it, and KIKAKU is then left at its initialized value.
            If CType(PO_ImpData("HinLstIdx"), Integer) >= 0 AndAlso
                    g_HinLst(CType(PO_ImpData("HinLstIdx"), Integer)).HinMst.TANPIN_FL Then
                PO_BdStruct.KIKAKU = PO_ImpData("KIKAKU").ToString
            End If

            ' The warehouse code is taken only for items whose master requires stock management.
            If CType(PO_ImpData("HinLstIdx"), Integer) >= 0 AndAlso
                    g_HinLst(CType(PO_ImpData("HinLstIdx"), Integer)).HinMst.ZAIKO_YOUHI = genmZaikoYouhi.Need Then
                PO_BdStruct.SOUKO_CD = PO_ImpData("SOUKO_CD").ToString.Trim
            End If

            PO_BdStruct.SUR = CType(PO_ImpData("SUR"), Decimal)

            PO_BdStruct.TANI_NM = PO_ImpData("TANI_NM").ToString.Trim

            PO_BdStruct.HIN_SYU_CD = PO_ImpData("HIN_SYU_CD").ToString
            ' Linear scan with trimmed comparison and no early exit, so with duplicate codes the
            ' last match wins. With no match, HIN_SYU_BNR keeps its initialized value.
            For LNO As Integer = 0 To g_HinSyuLst.Count - 1
                If PO_BdStruct.HIN_SYU_CD.Trim = g_HinSyuLst(LNO).HinSyuCd.Trim Then
                    PO_BdStruct.HIN_SYU_BNR = g_HinSyuLst(LNO).HinSyuMst.HIN_SYU_BNR
                End If
            Next

            ' HENK_YMD must be set before CalcYoteiNissu below reads it.
            PO_BdStruct.HENK_YMD = PO_ImpData("HENK_YMD").ToString

            PO_BdStruct.TUKISU = CType(PO_ImpData("TUKISU"), Integer)
            PO_BdStruct.NISSU = CType(PO_ImpData("NISSU"), Integer)
            ' Only when neither TUKISU nor NISSU was chosen as an import column are both
            ' recomputed from START_YMD to HENK_YMD using the customer's closing day SIME_YMD1. If
            ' either was chosen, both file values stand. The elapsed-day output is discarded into
            ' a dummy variable.
            If IsKoumokuSelected("TUKISU") = False AndAlso IsKoumokuSelected("NISSU") = False Then
                Dim WW_DmyNobeNissu As Decimal = 0
                RentalDayCalc.CalcYoteiNissu(PO_BdStruct.HIN_SYU_BNR, PO_HdStruct.START_YMD,
                                    PO_BdStruct.HENK_YMD,
                                    PO_BdStruct.TUKISU, PO_BdStruct.NISSU, WW_DmyNobeNissu,
                                    g_TokskLst(CType(PO_ImpData("TokskLstIdx"), Integer)).TokskMst.SIME_YMD1)
            End If

            PO_BdStruct.HAIT_KBN = PO_ImpData("HAIT_KBN").ToString
            ' Relies on enum ordering: classifications at or above Lease_Kihon are lease items,
            ' which also get the Kihon and Hosyo lines below.
            If PO_BdStruct.HIN_SYU_BNR >= genmHinSyuBnr.Lease_Kihon Then
                PO_BdStruct.HENK_KBN = PO_ImpData("HENK_KBN").ToString
            End If
            PO_BdStruct.HOSYO_NISSU = CType(PO_ImpData("HOSYO_NISSU"), Integer)
            ' The daily-rate unit price is only read for the Rent_TukigimeKirikae classification.
            ' Otherwise it stays at its initialized value when passed to the amount calculation.
            If PO_BdStruct.HIN_SYU_BNR = genmHinSyuBnr.Rent_TukigimeKirikae Then
                PO_BdStruct.TANKA_HIWARI = CType(PO_ImpData("TANKA_HIWARI"), Decimal)
            End If

            PO_BdStruct.TANKA = CType(PO_ImpData("TANKA"), Decimal)
            ' A KIN chosen in the file is used as is. Otherwise it is computed from quantity, unit
            ' price, daily rate, months, days, elapsed days and guarantee days, rounded by the
            ' customer's amount rounding flag.
            If IsKoumokuSelected("KIN") Then
                PO_BdStruct.KIN = CType(PO_ImpData("KIN"), Decimal)
            Else
                If FK22_AutoCalc_Kin_Jyu(PO_BdStruct.DENKU_CD, PO_BdStruct.HIN_SYU_BNR, PO_BdStruct.SUR, PO_BdStruct.TANKA,
                                       PO_BdStruct.TANKA_HIWARI, PO_BdStruct.TUKISU, PO_BdStruct.NISSU,
                                       WW_NobeNissu, PO_BdStruct.HOSYO_NISSU, PO_HdStruct.M32_KNG_HSU_FL,
                                       PO_BdStruct.KIN, PO_ErrMsg) <> 0 Then
                    ' Errors do not stop the method. Later steps still run, so one row can add
                    ' several entries to m_ImpErrLst, each with the message current at that
                    ' moment.
                    AddToImpErrLst(m_ImpErrLst, CType(PO_ImpData("RowIdxInTxtFile"), Integer), PO_ErrMsg)
                    ErrFlg = True
                End If
            End If

            PO_BdStruct.SIRSK_CD = PO_ImpData("SIRSK_CD").ToString.Trim
            PO_BdStruct.BIKOU = PO_ImpData("BIKOU").ToString.Trim
            PO_BdStruct.ODOMETER_START = CType(PO_ImpData("ODOMETER_START"), Integer)
            PO_BdStruct.CHECK_MK = CType(PO_ImpData("CHECK_MK"), Integer)

            PO_BdStruct.KAZEI_CD = PO_ImpData("KAZEI_CD").ToString
            ' The tax rate is looked up by the header START_YMD, not DEN_YMD. ZEIRIT must be set
            ' before the tax calculations below use it.
            PO_BdStruct.ZEIRIT = FK14_GetZeirit(g_KazeiAll, PO_BdStruct.KAZEI_CD, PO_HdStruct.START_YMD)
            '税込額外額算出
            '通常
            If FK22_AutoCalc_LineZei(PO_BdStruct.KIN, PO_HdStruct.TAX_PROC_FL, PO_HdStruct.M32_TAX_HSU_FL, PO_BdStruct.ZEIRIT,
                                     PO_BdStruct.ZEIOFF, PO_BdStruct.ZEI, PO_ErrMsg) <> 0 Then
                AddToImpErrLst(m_ImpErrLst, CType(PO_ImpData("RowIdxInTxtFile"), Integer), PO_ErrMsg)
                ErrFlg = True
            End If
            ' The main line always has IKKATUZEI 0, unlike the Kihon and Hosyo lines, which copy
            ' ZEI under GyoSoto.
            PO_BdStruct.IKKATUZEI = 0

            '原価関連
            PO_BdStruct.GENTANKA = CType(PO_ImpData("GENTANKA"), Decimal)
            ' Cost follows the same rule as KIN: a chosen file value wins, otherwise it is
            ' computed. This calculation takes no daily rate and no rounding flag.
            If IsKoumokuSelected("GENKA") Then
                PO_BdStruct.GENKA = CType(PO_ImpData("GENKA"), Decimal)
            Else
                If FK22_AutoCalc_Genka(PO_BdStruct.DENKU_CD, PO_BdStruct.HIN_SYU_BNR, PO_BdStruct.SUR, PO_BdStruct.GENTANKA,
                                       PO_BdStruct.TUKISU, PO_BdStruct.NISSU,
                                       WW_NobeNissu, PO_BdStruct.HOSYO_NISSU,
                                       PO_BdStruct.GENKA, PO_ErrMsg) <> 0 Then

                    AddToImpErrLst(m_ImpErrLst, CType(PO_ImpData("RowIdxInTxtFile"), Integer), PO_ErrMsg)
                    ErrFlg = True
                End If
            End If
            '原価の外税額算出
            If FK22_AutoCalc_LineZei(PO_BdStruct.GENKA, PO_HdStruct.TAX_PROC_FL, PO_HdStruct.M32_TAX_HSU_FL, PO_BdStruct.ZEIRIT,
                                     PO_BdStruct.GEN_ZEIOFF, PO_BdStruct.GEN_ZEI, PO_ErrMsg) <> 0 Then
                AddToImpErrLst(m_ImpErrLst, CType(PO_ImpData("RowIdxInTxtFile"), Integer), PO_ErrMsg)
                ErrFlg = True
            End If

            PO_BdStruct.INPMAN = gstrInpMan

            ' Marks the line for insertion on save.
            PO_BdStruct.KousinSiji = OrderData.enmKouSiji.Add

            ' Lease items carry two sub-lines, a basic line and a guarantee line, each with its
            ' own amount, cost and taxes.
            If PO_BdStruct.HIN_SYU_BNR >= genmHinSyuBnr.Lease_Kihon Then

                With PO_BdStruct.KihonLine

                    ' The basic line shares the main line's tax code and rate.
                    .KAZEI_CD = PO_BdStruct.KAZEI_CD
                    .ZEIRIT = PO_BdStruct.ZEIRIT
                    '金額
                    .TANKA = CType(PO_ImpData("[Kihon]TANKA"), Decimal)
                    If IsKoumokuSelected("[Kihon]KIN") Then
                        .KIN = CType(PO_ImpData("[Kihon]KIN"), Decimal)
                    Else
                        '基本の場合は日数など関係なしのリース料
                        If FK22_AutoCalc_KihonKin(PO_BdStruct.DENKU_CD, PO_BdStruct.HIN_SYU_BNR, PO_BdStruct.SUR, .TANKA, PO_HdStruct.M32_KNG_HSU_FL,
                                     .KIN, PO_ErrMsg) <> 0 Then
                            AddToImpErrLst(m_ImpErrLst, CType(PO_ImpData("RowIdxInTxtFile"), Integer), PO_ErrMsg)
                            ErrFlg = True
                        End If
                    End If
                    If FK22_AutoCalc_LineZei(.KIN, PO_HdStruct.TAX_PROC_FL, PO_HdStruct.M32_TAX_HSU_FL, .ZEIRIT,
                             .ZEIOFF, .ZEI, PO_ErrMsg) <> 0 Then
                        AddToImpErrLst(m_ImpErrLst, CType(PO_ImpData("RowIdxInTxtFile"), Integer), PO_ErrMsg)
                        ErrFlg = True
                    End If
                    ' Under GyoSoto the line tax is also stored as IKKATUZEI; for every other
                    ' method it is 0.
                    If PO_HdStruct.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                        .IKKATUZEI = .ZEI
                    Else
                        .IKKATUZEI = 0
                    End If
                    '原価
                    .GENTANKA = CType(PO_ImpData("[Kihon]GENTANKA"), Decimal)
                    If IsKoumokuSelected("[Kihon]GENKA") Then
                        .GENKA = CType(PO_ImpData("[Kihon]GENKA"), Decimal)
                    Else
                        '基本の場合は日数など関係なしのリース料
                        If FK22_AutoCalc_KihonKin(PO_BdStruct.DENKU_CD, PO_BdStruct.HIN_SYU_BNR, PO_BdStruct.SUR, .GENTANKA, PO_HdStruct.M32_KNG_HSU_FL,
                                     .GENKA, PO_ErrMsg) <> 0 Then
                            AddToImpErrLst(m_ImpErrLst, CType(PO_ImpData("RowIdxInTxtFile"), Integer), PO_ErrMsg)
                            ErrFlg = True
                        End If
                    End If
                    If FK22_AutoCalc_LineZei(.GENKA, PO_HdStruct.TAX_PROC_FL, PO_HdStruct.M32_TAX_HSU_FL, .ZEIRIT,
                                             .GEN_ZEIOFF, .GEN_ZEI, PO_ErrMsg) <> 0 Then
                        AddToImpErrLst(m_ImpErrLst, CType(PO_ImpData("RowIdxInTxtFile"), Integer), PO_ErrMsg)
                        ErrFlg = True
                    End If

                    ' Sub-line counters start at -1 for new lines, matching M32_CNTER on the
                    ' header.
                    .CNTER = -1

                    .KousinSiji = OrderData.enmKouSiji.Add

                End With

                With PO_BdStruct.HosyoLine

                    ' The guarantee line reads its own tax code from the file, and its rate is
                    ' looked up by the header START_YMD.
                    .KAZEI_CD = PO_ImpData("[Hosyo]KAZEI_CD").ToString
                    .ZEIRIT = FK14_GetZeirit(g_KazeiAll, .KAZEI_CD, PO_HdStruct.START_YMD)
                    ' This branch indexes g_HinLst directly, so lease lines rely on HinLstIdx
                    ' being a valid index. Rate-type items derive the guarantee from the main
                    ' line's KIN and GENKA computed above, multiplied through HOSYO_RITU.
                    If g_HinLst(CType(PO_ImpData("HinLstIdx"), Integer)).HinMst.HOSYO_TYPE_FL = genmHosyoType.Rate Then
                        '以前の汎用仕様
                        '保証金額
                        If FK22_AutoCalc_HosyoKin(PO_BdStruct.DENKU_CD, PO_BdStruct.HIN_SYU_BNR, PO_BdStruct.KIN,
                                                  g_HinLst(CType(PO_ImpData("HinLstIdx"), Integer)).HinMst.HOSYO_RITU, PO_HdStruct.M32_KNG_HSU_FL,
                                             .KIN, PO_ErrMsg) <> 0 Then
                            AddToImpErrLst(m_ImpErrLst, CType(PO_ImpData("RowIdxInTxtFile"), Integer), PO_ErrMsg)
                            ErrFlg = True
                        End If
                        '保証原価
                        If FK22_AutoCalc_HosyoKin(PO_BdStruct.DENKU_CD, PO_BdStruct.HIN_SYU_BNR, PO_BdStruct.GENKA,
                                                  g_HinLst(CType(PO_ImpData("HinLstIdx"), Integer)).HinMst.HOSYO_RITU, genmKngHsuFl.UpDown,
                                             .GENKA, PO_ErrMsg) <> 0 Then
                            AddToImpErrLst(m_ImpErrLst, CType(PO_ImpData("RowIdxInTxtFile"), Integer), PO_ErrMsg)
                            ErrFlg = True
                        End If
                    Else
                        '新たな仕様
                        '保証単価等を見る
                        '保証金額
                        .TANKA = CType(PO_ImpData("[Hosyo]TANKA"), Decimal)
                        If IsKoumokuSelected("[Hosyo]KIN") Then
                            .KIN = CType(PO_ImpData("[Hosyo]KIN"), Decimal)
                        Else
                            If FK22_AutoCalc_HosyoKin(PO_BdStruct.DENKU_CD, PO_BdStruct.HIN_SYU_BNR, PO_BdStruct.SUR, .TANKA, PO_BdStruct.TUKISU, PO_BdStruct.NISSU,
                                    PO_HdStruct.M32_KNG_HSU_FL, .KIN, PO_ErrMsg) <> 0 Then
                                AddToImpErrLst(m_ImpErrLst, CType(PO_ImpData("RowIdxInTxtFile"), Integer), PO_ErrMsg)
                                ErrFlg = True
                            End If
                        End If
                        '保証原価
                        .GENTANKA = CType(PO_ImpData("[Hosyo]GENTANKA"), Decimal)
                        If IsKoumokuSelected("[Hosyo]GENKA") Then
                            .GENKA = CType(PO_ImpData("[Hosyo]GENKA"), Decimal)
                        Else
                            ' As with the rate type, the guarantee cost is rounded with fixed
                            ' UpDown rounding.
                            If FK22_AutoCalc_HosyoKin(PO_BdStruct.DENKU_CD, PO_BdStruct.HIN_SYU_BNR, PO_BdStruct.SUR, .GENTANKA, PO_BdStruct.TUKISU, PO_BdStruct.NISSU,
                                        genmKngHsuFl.UpDown,
                     .GENKA, PO_ErrMsg) <> 0 Then
                                AddToImpErrLst(m_ImpErrLst, CType(PO_ImpData("RowIdxInTxtFile"), Integer), PO_ErrMsg)
                                ErrFlg = True
                            End If
                        End If
                    End If

                    '保証外税額算出
                    If FK22_AutoCalc_LineZei(.KIN, PO_HdStruct.TAX_PROC_FL, PO_HdStruct.M32_TAX_HSU_FL, .ZEIRIT,
                                             .ZEIOFF, .ZEI, PO_ErrMsg) <> 0 Then
                        AddToImpErrLst(m_ImpErrLst, CType(PO_ImpData("RowIdxInTxtFile"), Integer), PO_ErrMsg)
                        ErrFlg = True
                    End If
                    ' Same IKKATUZEI rule as the basic line.
                    If PO_HdStruct.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                        .IKKATUZEI = .ZEI
                    Else
                        .IKKATUZEI = 0
                    End If
                    '保証原価外税額算出
                    If FK22_AutoCalc_LineZei(.GENKA, PO_HdStruct.TAX_PROC_FL, PO_HdStruct.M32_TAX_HSU_FL, .ZEIRIT,
                                             .GEN_ZEIOFF, .GEN_ZEI, PO_ErrMsg) <> 0 Then
                        AddToImpErrLst(m_ImpErrLst, CType(PO_ImpData("RowIdxInTxtFile"), Integer), PO_ErrMsg)
                        ErrFlg = True
                    End If

                    ' Same counter and insert marking as the basic line.
                    .CNTER = -1

                    .KousinSiji = OrderData.enmKouSiji.Add

                End With

            Else
                ' Non-lease lines need no sub-lines: an existing one is marked for deletion, and a
                ' missing one is skipped on save.
                With PO_BdStruct.KihonLine
                    If .ExistLine Then
                        .KousinSiji = OrderData.enmKouSiji.Del
                    Else
                        .KousinSiji = OrderData.enmKouSiji.Skip
                    End If
                End With
                With PO_BdStruct.HosyoLine
                    If .ExistLine Then
                        .KousinSiji = OrderData.enmKouSiji.Del
                    Else
                        .KousinSiji = OrderData.enmKouSiji.Skip
                    End If
                End With
            End If

            '------------------------------------------------------------------------------------------
            If ErrFlg Then
                ' -50 only signals that errors were logged. The structures are still returned,
                ' partly filled.
                SetJyuBdStructForAdd = -50
            Else
                SetJyuBdStructForAdd = 0
            End If

        Catch ex As Exception
            ' Frame 0 is this method, so the message names its declaring type and method after the
            ' exception text.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() _
                      + vbCrLf + sf.GetMethod().Name
        End Try

    End Function

End Module
End Namespace
