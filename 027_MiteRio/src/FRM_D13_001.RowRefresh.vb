' Refreshes one record's row block in the main spread spd1_Main and fills the detail spread
' spd2_Main from the shipment list g_SyukkaData. Each cell is addressed as PI_FirstRow plus the
' field's Dan offset, in the field's Retu column, both taken from m_SpdInfo. The block's
' SyukkaLstIdx cell holds the index of the record in g_SyukkaData that the block shows. The row
' methods read cells and records, then set cell values and editable states. SetKonHenk_AllRow goes
' the other way: it writes header text box values into every record and then rebuilds the spread
' through RefreshSpdFromList. Each method catches exceptions and shows one message box, and both
' functions return -255 on failure and 0 on success.
Partial Public Class FRM_D13_001
    Inherits MiteRio.FRM_COM01_001

#Region " メソッド "

    '2017/06/06 ADD START
    Private Sub SpdInput_On_KonEndYmd_KonSur(ByVal PI_FirstRow As Integer)
        ' Decides whether the row's OFF-day button cell can be used and fills it with a day count.
        ' The button opens only when all of these hold: the quantity is nonzero, the end date is
        ' not blank, the item class is one of three rent classes, and the record's HOSYO_NISSU is
        ' zero. Otherwise the cell is locked and cleared. Error text from any step is shown once
        ' by the Finally block, including on the early exits.
        Dim WW_ERR_MES As String = ""
        Dim intBangou As Integer                            '出荷データの行番号
        Dim udtSyukkaData As gtypSyukkaData
        udtSyukkaData = Nothing
        Dim wKON_HENK_SUR As Decimal = 0                    '数量
        Dim wHOSYO_HENKIN_KAHI_FL As Boolean = False        '保証返金可否
        Dim wKIKAN_TO_YMD As String = ""                    '返却日
        Dim wOff_Nissu As Decimal = 0                       'オフ日数
        Dim wOFF_YMD As String = ""                      'オフ日

        Try
            ' Every read below adds the field's Dan to PI_FirstRow, so PI_FirstRow must be the
            ' first spread row of one record's block, not just any row inside it.
            With m_SpdInfo.Fld(fldId.KON_HENK_SUR)
                wKON_HENK_SUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
            End With

            With m_SpdInfo.Fld(fldId.KON_END_YMD)
                ' Slashes are stripped, so a date typed with separators reaches CalcKikanFrom and
                ' Get_OffNissu as digits only.
                wKIKAN_TO_YMD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu).Replace("/", "")
            End With

            With m_SpdInfo.Fld(fldId.SyukkaLstIdx)
                intBangou = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
            End With

            With m_SpdInfo.Fld(fldId.OFF_YMD_KONKAI)
                wOFF_YMD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
            End With

            ' A negative result stops here and leaves the button cell as it was. Any text
            ' CalcKikanFrom put into WW_ERR_MES is then shown by the Finally block.
            If MDL_D13_001.CalcKikanFrom(intBangou, wKIKAN_TO_YMD, WW_ERR_MES) < 0 Then
                Exit Sub
            End If

            ' The record is read only after CalcKikanFrom has run, so the KIKAN_FROM passed to
            ' Get_OffNissu below is whatever the record holds after that call.
            udtSyukkaData = g_SyukkaData(intBangou)

            ' Both a nonzero quantity and a non-blank end date are needed. With either one
            ' missing, the flag stays False whatever the item class.
            If wKON_HENK_SUR <> 0 AndAlso wKIKAN_TO_YMD.Trim <> "" Then
                If udtSyukkaData.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Higime OrElse
                   udtSyukkaData.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew OrElse
                   udtSyukkaData.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_TukigimeKirikae Then
                    wHOSYO_HENKIN_KAHI_FL = True
                End If
            End If

            ' A nonzero HOSYO_NISSU overrides the class check, so the button is locked even for
            ' the three rent classes.
            If udtSyukkaData.JyuBd.HOSYO_NISSU <> 0 Then
                wHOSYO_HENKIN_KAHI_FL = False
            End If

            '保証返金日数
            With m_SpdInfo.Fld(fldId.OFF_YMD_Btn)
                ' The editable state is set before the early exit below, so the cell is locked or
                ' unlocked on every path that reaches this point.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, wHOSYO_HENKIN_KAHI_FL)
            End With

            ' When locked, the cell is also cleared, so a day count left from an earlier input
            ' does not stay visible.
            If wHOSYO_HENKIN_KAHI_FL = False Then
                With m_SpdInfo.Fld(fldId.OFF_YMD_Btn)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "")
                End With
                Exit Sub
            End If

            'オフ日数
            wOff_Nissu = FK21.Get_OffNissu(wOFF_YMD, udtSyukkaData.KIKAN_FROM, wKIKAN_TO_YMD)

            With m_SpdInfo.Fld(fldId.OFF_YMD_Btn)
                ' The count is shown with "日" appended, so a count of 3 becomes "3日".
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, CType(wOff_Nissu, String) & "日")
            End With

        Catch ex As Exception
            ' GetFrame(0) is the frame of this method itself, so the message names this form type
            ' and method after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ERR_MES = ex.Message & vbNewLine & vbNewLine & _
                         sf.GetMethod().ReflectedType.ToString() & vbNewLine & _
                         sf.GetMethod().Name
        Finally
            ' This runs on every exit, including the Exit Sub paths, so a message set anywhere
            ' above is shown exactly once.
            If (Not WW_ERR_MES = "") Then
                'エラーメッセージ出力
                MessageBox.Show(WW_ERR_MES, C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    '2017/06/06 ADD E N D

    Private Sub SpdSetCellState_OneLine(ByVal PI_FirstRow As Integer)
        ' Sets which cells of one row block can be edited, based on the return quantity and item
        ' master data. With a nonzero quantity, each cell gets its own rule. SOUKO_RM opens when
        ' ZAIKO_YOUHI is 1, BIKOU always opens, and ODOMETER_END opens when the item has TANPIN_FL
        ' and KIZAI_FL is Car. With a zero quantity, every cell handled here is locked. Values
        ' already in the cells are left unchanged in both cases.
        Dim WW_ERR_MES As String = ""

        Try
            Dim intBangou As Integer '出荷データの行番号
            Dim wKON_HENK_SUR As Decimal   '数量
            Dim wKIKAN_TO_YMD As String
            Dim wHINKAE_CD_BNR As String
            Dim wHOSYOKIN_CD_BNR As String
            Dim wKIZAI_CD_BNR As String
            Dim udtHinkaeHinData As FK02.gtypHin_Rec
            Dim udtHosyokinHinData As FK02.gtypHin_Rec
            Dim udtKizaiHinData As FK02.gtypHin_Rec
            Dim udtSyukkaHinData As FK02.gtypHin_Rec
            With m_SpdInfo
                '出荷データ行番号
                intBangou = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(fldId.SyukkaLstIdx).Dan, .Fld(fldId.SyukkaLstIdx).Retu)

                '今回返却数
                wKON_HENK_SUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KON_HENK_SUR).Dan, .Fld(fldId.KON_HENK_SUR).Retu)
                wKIKAN_TO_YMD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.KON_END_YMD).Dan, .Fld(fldId.KON_END_YMD).Retu)

                ' FK02_Search_Hin leaves its result in the shared FK02.gusrFK02_Hin. Each result
                ' is therefore copied into its own variable before the next search overwrites it.
                FK02.FK02_Search_Hin(SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu), False, , FK02.FK02Siyokbn.SiyoOn)
                udtSyukkaHinData = FK02.gusrFK02_Hin

                wHINKAE_CD_BNR = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine1_HIN_CD).Dan, .Fld(fldId.AddLine1_HIN_CD).Retu)
                FK02.FK02_Search_Hin(wHINKAE_CD_BNR, False, , FK02.FK02Siyokbn.SiyoOn)
                udtHinkaeHinData = FK02.gusrFK02_Hin

                wHOSYOKIN_CD_BNR = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine2_HIN_CD).Dan, .Fld(fldId.AddLine2_HIN_CD).Retu)
                FK02.FK02_Search_Hin(wHOSYOKIN_CD_BNR, False, , FK02.FK02Siyokbn.SiyoOn)
                udtHosyokinHinData = FK02.gusrFK02_Hin

                wKIZAI_CD_BNR = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine3_HIN_CD).Dan, .Fld(fldId.AddLine3_HIN_CD).Retu)
                ' The search condition is reset only before the third add line's search; the three
                ' earlier searches run without this reset.
                FK02.gusrFK02_SearchCondHin.Initialize()
                FK02.FK02_Search_Hin(wKIZAI_CD_BNR, False, , FK02.FK02Siyokbn.SiyoOn)
                udtKizaiHinData = FK02.gusrFK02_Hin

                '数量
                If wKON_HENK_SUR <> 0 Then
                    '残数有効(品種マスタの値を参照)
                    If udtSyukkaHinData.ZAIKO_YOUHI = 1 Then
                        '残数編集可能
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, True)
                    Else
                        '残数編集不可
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, False)
                    End If

                    '変更数量
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.BIKOU).Dan, .Fld(fldId.BIKOU).Retu, True)

                    '繰越トン数
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.ODOMETER_END).Dan, .Fld(fldId.ODOMETER_END).Retu, (udtSyukkaHinData.TANPIN_FL AndAlso udtSyukkaHinData.KIZAI_FL = FKDef.genmKizaiFl.Car))

                    '2015/02/20 追加開始 ---------------------------------------------------------------------
                    If g_SyukkaData(intBangou).M52_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku AndAlso _
                       (Not g_SyukkaData(intBangou).HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_HigimeIkkatu And _
                        Not g_SyukkaData(intBangou).HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Ikkatu) Then
                        '要素をセットする可否をセット(保証金品が定額の場合(コア高めはセットしない))
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_TO_FL_NM).Dan, .Fld(fldId.HOSYO_TO_FL_NM).Retu, True)
                    Else
                        ' HOSYO_TO_FL_NM opens only when M52_HOSYO_TYPE_FL is TeiGaku and the
                        ' class is neither Rent_HigimeIkkatu nor Rent_Ikkatu. This branch locks it
                        ' in every other case, for example a TeiGaku record of class Rent_Ikkatu.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_TO_FL_NM).Dan, .Fld(fldId.HOSYO_TO_FL_NM).Retu, False)
                    End If
                    '2015/02/20 追加終了 ---------------------------------------------------------------------

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine1_HIN_CD).Dan, .Fld(fldId.AddLine1_HIN_CD).Retu, True)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine1_HIN_NM1).Dan, .Fld(fldId.AddLine1_HIN_NM1).Retu, (wHINKAE_CD_BNR.Trim <> ""))
                    ' KIKAKU needs both a non-blank code and TANPIN_FL set on the item found for
                    ' that code.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine1_KIKAKU).Dan, .Fld(fldId.AddLine1_KIKAKU).Retu, (wHINKAE_CD_BNR.Trim <> "" AndAlso udtHinkaeHinData.TANPIN_FL))
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine1_SUR).Dan, .Fld(fldId.AddLine1_SUR).Retu, (wHINKAE_CD_BNR.Trim <> ""))
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine1_TANKA).Dan, .Fld(fldId.AddLine1_TANKA).Retu, (wHINKAE_CD_BNR.Trim <> ""))
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine1_BIKOU).Dan, .Fld(fldId.AddLine1_BIKOU).Retu, (wHINKAE_CD_BNR.Trim <> ""))

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine2_HIN_CD).Dan, .Fld(fldId.AddLine2_HIN_CD).Retu, True)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine2_HIN_NM1).Dan, .Fld(fldId.AddLine2_HIN_NM1).Retu, (wHOSYOKIN_CD_BNR.Trim <> ""))
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine2_KIKAKU).Dan, .Fld(fldId.AddLine2_KIKAKU).Retu, (wHOSYOKIN_CD_BNR.Trim <> "" AndAlso udtHosyokinHinData.TANPIN_FL))
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine2_SUR).Dan, .Fld(fldId.AddLine2_SUR).Retu, (wHOSYOKIN_CD_BNR.Trim <> ""))
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine2_TANKA).Dan, .Fld(fldId.AddLine2_TANKA).Retu, (wHOSYOKIN_CD_BNR.Trim <> ""))
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine2_BIKOU).Dan, .Fld(fldId.AddLine2_BIKOU).Retu, (wHOSYOKIN_CD_BNR.Trim <> ""))

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine3_HIN_CD).Dan, .Fld(fldId.AddLine3_HIN_CD).Retu, True)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine3_HIN_NM1).Dan, .Fld(fldId.AddLine3_HIN_NM1).Retu, (wKIZAI_CD_BNR.Trim <> ""))
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine3_KIKAKU).Dan, .Fld(fldId.AddLine3_KIKAKU).Retu, (wKIZAI_CD_BNR.Trim <> "" AndAlso udtKizaiHinData.TANPIN_FL))
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine3_SUR).Dan, .Fld(fldId.AddLine3_SUR).Retu, (wKIZAI_CD_BNR.Trim <> ""))
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine3_TANKA).Dan, .Fld(fldId.AddLine3_TANKA).Retu, (wKIZAI_CD_BNR.Trim <> ""))
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine3_BIKOU).Dan, .Fld(fldId.AddLine3_BIKOU).Retu, (wKIZAI_CD_BNR.Trim <> ""))

                Else
                    '残数有効＝0なら編集不可
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, False)
                    ' With a zero quantity, every cell that the branch above can open is locked.
                    ' Nothing in this block can be edited until a quantity is entered.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.BIKOU).Dan, .Fld(fldId.BIKOU).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.ODOMETER_END).Dan, .Fld(fldId.ODOMETER_END).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_TO_FL_NM).Dan, .Fld(fldId.HOSYO_TO_FL_NM).Retu, False)

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine1_HIN_CD).Dan, .Fld(fldId.AddLine1_HIN_CD).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine1_HIN_NM1).Dan, .Fld(fldId.AddLine1_HIN_NM1).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine1_KIKAKU).Dan, .Fld(fldId.AddLine1_KIKAKU).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine1_SUR).Dan, .Fld(fldId.AddLine1_SUR).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine1_TANKA).Dan, .Fld(fldId.AddLine1_TANKA).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine1_BIKOU).Dan, .Fld(fldId.AddLine1_BIKOU).Retu, False)

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine2_HIN_CD).Dan, .Fld(fldId.AddLine2_HIN_CD).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine2_HIN_NM1).Dan, .Fld(fldId.AddLine2_HIN_NM1).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine2_KIKAKU).Dan, .Fld(fldId.AddLine2_KIKAKU).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine2_SUR).Dan, .Fld(fldId.AddLine2_SUR).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine2_TANKA).Dan, .Fld(fldId.AddLine2_TANKA).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine2_BIKOU).Dan, .Fld(fldId.AddLine2_BIKOU).Retu, False)

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine3_HIN_CD).Dan, .Fld(fldId.AddLine3_HIN_CD).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine3_HIN_NM1).Dan, .Fld(fldId.AddLine3_HIN_NM1).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine3_KIKAKU).Dan, .Fld(fldId.AddLine3_KIKAKU).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine3_SUR).Dan, .Fld(fldId.AddLine3_SUR).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine3_TANKA).Dan, .Fld(fldId.AddLine3_TANKA).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.AddLine3_BIKOU).Dan, .Fld(fldId.AddLine3_BIKOU).Retu, False)

                End If
            End With
            ' Leaving here, before the Catch, means the Finally block finds an empty message and
            ' shows nothing.
            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ERR_MES = ex.Message & vbNewLine & vbNewLine & _
                         sf.GetMethod().ReflectedType.ToString() & vbNewLine & _
                         sf.GetMethod().Name
        Finally
            If (Not WW_ERR_MES = "") Then
                'エラーメッセージ出力
                MessageBox.Show(WW_ERR_MES, C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes the detail of the record behind the row block into the upper spread spd2_Main, at
    ''' fixed positions from fldPos. It fills in the period, remark, customer and site names,
    ''' delivery and return info, and HOSYO_NISSU. It returns 0 on success; the initial -255 is what
    ''' callers get if an exception stops it part way.
    ''' </summary>
    Private Function RefreshSyousai(ByVal PI_FirstRow As Integer) As Integer
        RefreshSyousai = -255
        Dim WW_ERROR_MES As String = ""

        Try
            Dim intBangou As Integer '出荷データの行番号
            With m_SpdInfo.Fld(fldId.SyukkaLstIdx)
                '出荷データ行番号
                intBangou = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
            End With
            ' The index from the row's SyukkaLstIdx cell selects the record. An index outside
            ' g_SyukkaData raises an exception, which gives -255 and a message box.
            Dim udtSyukkaData As gtypSyukkaData = g_SyukkaData(intBangou)
            Dim wSTR As String

            '上部スプレッド
            '有効期間
            wSTR = ""
            ' A blank date becomes 10 spaces, so the "～" and the text after it keep their place.
            If udtSyukkaData.JyuHd.START_YMD.Trim = "" Then
                wSTR &= Space(10)
            Else
                wSTR &= ToYMDFormat(udtSyukkaData.JyuHd.START_YMD, FORMAT_DATE_TYPE.SLASH_YMD)   '有効期間開始日
            End If
            wSTR &= "～"
            If udtSyukkaData.JyuBd.HENK_YMD.Trim = "" Then
                wSTR &= Space(10)
            Else
                wSTR &= ToYMDFormat(udtSyukkaData.JyuBd.HENK_YMD, FORMAT_DATE_TYPE.SLASH_YMD)   '有効期間終了日
            End If
            ' With TUKISU 2 and NISSU 15, the suffix becomes "（2ヵ月15日）".
            wSTR &= "（" & udtSyukkaData.JyuBd.TUKISU & "ヵ月" & udtSyukkaData.JyuBd.NISSU & "日）"
            SpdComm.SetCellValue_String(spd2_Main, fldPos.KIKAN_INFO_Row, fldPos.KIKAN_INFO_Col, wSTR)
            SpdComm.SetCellValue_String(spd2_Main, fldPos.BIKOU_Row, fldPos.BIKOU_Col, udtSyukkaData.JyuBd.BIKOU)

            ' The two name parts are always joined with one space, so the cell holds that space
            ' even when both parts are blank.
            SpdComm.SetCellValue_String(spd2_Main, fldPos.TOKSK_NM_Row, fldPos.TOKSK_NM_Col, udtSyukkaData.JyuHd.TOKSK_NM1 & " " & udtSyukkaData.JyuHd.TOKSK_NM2)
            SpdComm.SetCellValue_String(spd2_Main, fldPos.GENBA_NM_Row, fldPos.GENBA_NM_Col, udtSyukkaData.JyuHd.GENBA_NM1 & " " & udtSyukkaData.JyuHd.GENBA_NM2)

            '配達日
            If udtSyukkaData.JyuHd.HAIT_YMD.Trim = "" Then
                wSTR = Space(10)
            Else
                wSTR = ToYMDFormat(udtSyukkaData.JyuHd.HAIT_YMD, FORMAT_DATE_TYPE.SLASH_YMD)    '配達日
            End If
            wSTR &= " "
            ' The delivery cell is built as the date, one space, the trimmed time cut to 5
            ' characters by Com06_StrCut, then the kind name cut to 4 characters inside 【】.
            wSTR &= Com06_StrCut(udtSyukkaData.JyuHd.HAIT_TIME.Trim, 5, "L", True)          '納品時間
            wSTR &= "【" & Com06_StrCut(udtSyukkaData.JyuBd.HAIT_KBN_NM.Trim, 4, "L", True) & "】"
            SpdComm.SetCellValue_String(spd2_Main, fldPos.HAIT_INFO_Row, fldPos.HAIT_INFO_Col, wSTR)

            ' The return date comes from the same HENK_YMD field used as the end of the period
            ' above.
            If udtSyukkaData.JyuBd.HENK_YMD.Trim = "" Then
                wSTR = Space(10)
            Else
                wSTR = ToYMDFormat(udtSyukkaData.JyuBd.HENK_YMD, FORMAT_DATE_TYPE.SLASH_YMD)    '返却日
            End If
            wSTR &= "【" & Com06_StrCut(udtSyukkaData.JyuBd.HENK_KBN_NM.Trim, 4, "L", True) & "】"
            '2014/11/14 変更開始 返却日の右側の備考を表示する -----------------------------------------
            wSTR &= udtSyukkaData.HENK_TAN_RM
            ' HENK_TAN_RM follows the closing 】 directly, with no separator.
            SpdComm.SetCellValue_String(spd2_Main, fldPos.HENK_INFO_Row, fldPos.HENK_INFO_Col, wSTR)
            '2014/11/14 変更終了 返却日の右側の備考を表示する -----------------------------------------
            '保証期間
            SpdComm.SetCellValue_String(spd2_Main, fldPos.HOSYO_NISSU_Row, fldPos.HOSYO_NISSU_Col, CType(udtSyukkaData.JyuBd.HOSYO_NISSU, String))

            udtSyukkaData = Nothing

            '正常終了
            RefreshSyousai = 0
            Exit Function
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ERROR_MES = ex.Message & vbNewLine & vbNewLine & _
                           sf.GetMethod().ReflectedType.ToString() & vbNewLine & _
                           sf.GetMethod().Name
        Finally
            If (Not WW_ERROR_MES = "") Then
                'エラーメッセージ出力
                MessageBox.Show(WW_ERROR_MES, C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Sets every record in g_SyukkaData to return its full remaining quantity on the date and time
    ''' typed in the header, then redraws the main spread. The update button is enabled only after a
    ''' successful redraw. Returns 0 on success, and -255 on an exception or a failed redraw.
    ''' </summary>
    Private Function SetKonHenk_AllRow() As Integer
        SetKonHenk_AllRow = -255
        Dim WW_ERROR_MES As String = ""
        Dim udtSyukkaData As gtypSyukkaData = Nothing

        Try
            ' This is paired with ShowEditor below. If the redraw fails, the function leaves
            ' without calling ShowEditor.
            HideEditor(True)

            ' An empty list skips the loop, and the spread is still redrawn.
            For i As Integer = 0 To g_SyukkaData.Count - 1
                udtSyukkaData = g_SyukkaData(i)

                ' The end date and the return date both receive the text box value exactly as
                ' typed, without trimming or removing slashes.
                udtSyukkaData.KON_END_YMD = txtHenEndYmd.Text
                udtSyukkaData.KON_HENK_YMD = txtHenEndYmd.Text
                ' A trimmed value of just ":" is stored as an empty string. Any other value,
                ' including one that contains a colon, is stored trimmed but otherwise as typed.
                If txtHenTime.Text.Trim = ":" Then
                    udtSyukkaData.KON_HENK_TIME = txtHenTime.Text.Trim.Replace(":", "")
                Else
                    udtSyukkaData.KON_HENK_TIME = txtHenTime.Text.Trim
                End If
                ' The return quantity is set to the whole remaining quantity, so a HENK_ZAN_SUR of
                ' 5 gives a KON_HENK_SUR of 5.
                udtSyukkaData.KON_HENK_SUR = udtSyukkaData.HENK_ZAN_SUR

                ' Each edited record is stored back at index i, so the redraw reads the new values
                ' from the list.
                g_SyukkaData(i) = udtSyukkaData
            Next

            '再表示
            If RefreshSpdFromList(WW_ERROR_MES) <> 0 Then
                ' A nonzero result leaves with -255 and skips ShowEditor and the button change.
                ' Any text RefreshSpdFromList put into WW_ERROR_MES is shown by the Finally block.
                Exit Function
            End If

            ' The editor reopens at m_curRow and m_curCol, the cell position the form holds at
            ' this point.
            ShowEditor(m_curRow, m_curCol, False)
            ChangeKosinBtnStateToCanUse()

            '正常終了
            SetKonHenk_AllRow = 0
            Exit Function

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ERROR_MES = ex.Message & vbNewLine & vbNewLine & _
                           sf.GetMethod().ReflectedType.ToString() & vbNewLine & _
                           sf.GetMethod().Name
        Finally
            If (Not WW_ERROR_MES = "") Then
                'エラーメッセージ出力
                MessageBox.Show(WW_ERROR_MES, C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

#End Region

End Class
