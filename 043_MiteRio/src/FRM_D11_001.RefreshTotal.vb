' Sets which cells of one multi-row record in the main spread can be edited for a rental-sale
' item, renumbers the live records in the row header, and recomputes the totals and tax figures
' shown on the form. Each record spans DanSuu sheet rows, and each field is found at the record's
' first row plus the field's Dan offset, in its Retu column. When m_GamenKyoka.RowAdd is set, the
' last DanSuu rows form a blank entry record, and both the numbering and the totals leave it out.
' RefreshTotal reads amounts from the visible cells and tax amounts from the m_SpdHideFldLst entry
' whose index is stored in the record. It builds m_BdTotal and MDL_Main.g_TotalByZeirit, then
' writes the labels, and on overflow it zero-clears the edited record and recalculates.
Imports System.Collections.Generic
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports Microsoft.VisualBasic.FileIO

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "定数定義"
#End Region

#Region "名前空間・クラス定義"


#End Region

#Region "変数定義"

    'SpdSetCellState_XXXプロシージャ以外でセルの状態を変えると、F2連続押下によるテキストモードの復活で問題が起きる(不具合0230等)。
    'SpdSetCellState_XXXプロシージャ以外でセルの状態を変えないこと



#End Region

#Region "プロパティ"
#End Region

    ''' <summary>
    ''' Returns 0 when every cell state is set, or -255 with PO_sErrMsg filled on an exception. Most
    ''' item and price cells are editable only when m_bGenkaOnlyEdit is off. Cost cells follow
    ''' g_Settei.Hyoji_ItemValue(6) instead, and the period cells are always editable.
    ''' </summary>
    Private Function SpdSetCellState_OneLine_UriStart_RentUri(ByVal PI_FirstRow As Integer, ByVal PI_tSpdHideFld As typSpdHideFld, ByRef PO_sErrMsg As String) As Integer
        Dim sValue10 As String, sValue12 As String
        Dim iRet As Integer = -255

        Try
            PO_sErrMsg = ""

            With m_SpdInfo
                With .Fld(fldId.HIN_CD)
                    SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                ' The period values are read before any state changes because together they decide
                ' whether the OFF_YMD button cell is enabled.
                With .Fld(fldId.KIKAN_FROM)
                    sValue10 = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.KIKAN_TO)
                    sValue12 = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(fldId.HIN_CD)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, Not m_bGenkaOnlyEdit)
                End With
                With .Fld(fldId.HIN_NM1)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, Not m_bGenkaOnlyEdit)
                End With
                With .Fld(fldId.KIKAKU)
                    ' KIKAKU needs the item's Hin_TANPIN_FL as well as the non-cost-only mode, so
                    ' for other items it is locked even in normal editing.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_tSpdHideFld.Hin_TANPIN_FL AndAlso Not m_bGenkaOnlyEdit)
                End With
                With .Fld(fldId.SUR)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, Not m_bGenkaOnlyEdit)
                End With
                With .Fld(fldId.TANI_NM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, Not m_bGenkaOnlyEdit)
                End With
                With .Fld(fldId.HIN_SYU_RM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, Not m_bGenkaOnlyEdit)
                End With
                With .Fld(fldId.HAIT_KBN_NM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, Not m_bGenkaOnlyEdit)
                End With
                With .Fld(fldId.KIKAN_FROM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                End With
                With .Fld(fldId.KIKAN_TO)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                End With
                With .Fld(fldId.OFF_YMD_Btn)
                    ' Editable only when both period ends hold text; for example, a filled FROM
                    ' with an empty TO leaves the button locked.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, sValue10 <> "" AndAlso sValue12 <> "")
                End With
                With .Fld(fldId.NISSU)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                End With
                With .Fld(fldId.TANKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, Not m_bGenkaOnlyEdit)
                End With
                With .Fld(fldId.KIN)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, Not m_bGenkaOnlyEdit)
                End With
                With .Fld(fldId.KAZEI_RM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, Not m_bGenkaOnlyEdit)
                End With
                ' The cost cells ignore m_bGenkaOnlyEdit, so in cost-only mode they remain the
                ' cells the user can still change, provided Hyoji_ItemValue(6) allows it.
                With .Fld(fldId.GENTANKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, MDL_Main.g_Settei.Hyoji_ItemValue(6))
                End With
                With .Fld(fldId.GENKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, MDL_Main.g_Settei.Hyoji_ItemValue(6))
                End With
                With .Fld(fldId.KIHON_GENTANKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, MDL_Main.g_Settei.Hyoji_ItemValue(6))
                End With
                With .Fld(fldId.KIHON_GENKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, MDL_Main.g_Settei.Hyoji_ItemValue(6))
                End With
                With .Fld(fldId.KIHON_TANKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, Not m_bGenkaOnlyEdit)
                End With
                With .Fld(fldId.KIHON_KIN)
                    ' KIHON_KIN additionally depends on Hyoji_ItemValue(8), and SIRSK_RM further
                    ' down depends on Hyoji_ItemValue(11).
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, Not m_bGenkaOnlyEdit AndAlso MDL_Main.g_Settei.Hyoji_ItemValue(8))
                End With
                With .Fld(fldId.HOSYO_GENTANKA)
                    ' The HOSYO unit cost and unit price accept input only for the TeiGaku HOSYO
                    ' type, while the HOSYO cost and amount cells do not check the type.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_tSpdHideFld.Hin_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku AndAlso MDL_Main.g_Settei.Hyoji_ItemValue(6))
                End With
                With .Fld(fldId.HOSYO_GENKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, MDL_Main.g_Settei.Hyoji_ItemValue(6))
                End With
                With .Fld(fldId.HOSYO_TANKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, PI_tSpdHideFld.Hin_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku AndAlso Not m_bGenkaOnlyEdit)
                End With
                With .Fld(fldId.HOSYO_KIN)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, Not m_bGenkaOnlyEdit)
                End With
                With .Fld(fldId.KAZEI_RM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, Not m_bGenkaOnlyEdit)
                End With
                With .Fld(fldId.HOSYO_KAZEI_RM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, Not m_bGenkaOnlyEdit)
                End With
                With .Fld(fldId.SIRSK_RM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, Not m_bGenkaOnlyEdit AndAlso MDL_Main.g_Settei.Hyoji_ItemValue(11))
                End With
                ' For non-TeiGaku items the HOSYO period cells are not touched here, so they keep
                ' whatever state they already had.
                With .Fld(fldId.HOSYO_KIKAN_FROM)
                    If PI_tSpdHideFld.Hin_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku Then
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                    End If
                End With
                With .Fld(fldId.HOSYO_KIKAN_TO)
                    If PI_tSpdHideFld.Hin_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku Then
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                    End If
                End With
            End With

            iRet = 0

        Catch ex As Exception
            ' The message joins the exception text with the declaring type and the name of the
            ' method at the top of the current stack.
            Dim oFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_sErrMsg = ex.Message & vbCrLf & vbCrLf & oFrame.GetMethod().ReflectedType.ToString() & vbCrLf & oFrame.GetMethod().Name
        End Try

        Return iRet
    End Function

    ''' <summary>
    ''' Writes a running number into the row header of the first row of each record that is not
    ''' ticked for deletion, and blanks the header of deleted ones. For example, three records with
    ''' the second one deleted are shown as 1, blank, 2.
    ''' </summary>
    Private Sub SpdReNumber()
        Dim sErrMsg As String = ""
        Dim iLastRow As Integer
        Dim iNo As Integer = 0

        Try
            iLastRow = spd1_Main.RowCount - 1
            ' Excludes the blank entry record at the bottom so it never receives a number.
            If m_GamenKyoka.RowAdd Then
                iLastRow -= m_SpdInfo.DanSuu
            End If

            With m_SpdInfo
                ' iRow steps through the first row of each record, and the upper bound is the
                ' first row of the last record. For example, RowCount 9 with DanSuu 3 and RowAdd
                ' set gives iLastRow 5, so rows 0 and 3 are visited. With only the entry record
                ' present the bound is negative and the loop does not run.
                For iRow As Integer = 0 To iLastRow - .DanSuu + 1 Step .DanSuu
                    With .Fld(fldId.DelChk)
                        If SpdComm.GetCellValue_Boolean(spd1_Main, iRow + .Dan, .Retu) Then
                            spd1_Main.RowHeader.Cells(iRow, 0).Value = ""
                        Else
                            iNo += 1
                            spd1_Main.RowHeader.Cells(iRow, 0).Value = iNo
                        End If
                    End With
                Next
            End With

        Catch ex As Exception
            Dim oFrame As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & oFrame.GetMethod().ReflectedType.ToString() & vbCrLf & oFrame.GetMethod().Name
        Finally
            ' Errors are reported in a message box and not passed to the caller.
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' PI_FirstRow is the first row of the record just edited, and -1 means no particular record.
    ''' Returns 0 on success, -100 when a total is out of range or overflows, and -255 on any other
    ''' error.
    ''' </summary>
    Private Function RefreshTotal(Optional ByVal PI_FirstRow As Integer = -1) As Integer
        Dim iRet As Integer = -255
        Dim sErrMsg As String = ""
        Dim iRow As Integer, iIdx As Integer
        Dim tSpdHideFld As typSpdHideFld = Nothing

        Try
            ' Both accumulators are reset first because every figure below is added with +=, and
            ' g_TotalByZeirit is a shared module-level list.
            m_BdTotal.Initialize()
            MDL_Main.g_TotalByZeirit.Clear()

            Dim iLastRow As Integer = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd Then
                iLastRow -= m_SpdInfo.DanSuu
            End If

            Dim dSuryo As Decimal, dGenka As Decimal, dKin As Decimal, dKihonGenka As Decimal, dKihonKin As Decimal, dHosyoGenka As Decimal, dHosyoKin As Decimal
            Dim bOver As Boolean
            Dim sZeiKbn As String, sHosyoZeiKbn As String

            With m_SpdInfo
                ' Uses the same record bounds as SpdReNumber, so the blank entry record never
                ' counts.
                For iRow = 0 To iLastRow - .DanSuu + 1 Step .DanSuu
                    ' The stored index selects the m_SpdHideFldLst entry that holds the record's
                    ' tax codes, rates and computed tax amounts.
                    With m_SpdInfo.Fld(fldId.SpdHideFldLstIdx)
                        iIdx = SpdComm.GetCellValue_Integer(spd1_Main, iRow + .Dan, .Retu)
                    End With
                    tSpdHideFld = m_SpdHideFldLst(iIdx)

                    ' Records ticked for deletion add nothing to any total or to the per-rate tax
                    ' list.
                    If Not SpdComm.GetCellValue_Boolean(spd1_Main, iRow + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu) Then
                        With .Fld(fldId.GENKA)
                            dGenka = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Dan, .Retu)
                        End With
                        With .Fld(fldId.KIN)
                            dKin = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Dan, .Retu)
                        End With
                        With .Fld(fldId.KIHON_GENKA)
                            dKihonGenka = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Dan, .Retu)
                        End With
                        With .Fld(fldId.KIHON_KIN)
                            dKihonKin = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Dan, .Retu)
                        End With
                        With .Fld(fldId.HOSYO_GENKA)
                            dHosyoGenka = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Dan, .Retu)
                        End With
                        With .Fld(fldId.HOSYO_KIN)
                            dHosyoKin = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Dan, .Retu)
                        End With
                        With .Fld(fldId.SUR)
                            dSuryo = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Dan, .Retu)
                        End With
                        With .Fld(fldId.KAZEI_RM)
                            sZeiKbn = SpdComm.GetCellValue_String(spd1_Main, iRow + .Dan, .Retu)
                        End With
                        With .Fld(fldId.HOSYO_KAZEI_RM)
                            sHosyoZeiKbn = SpdComm.GetCellValue_String(spd1_Main, iRow + .Dan, .Retu)
                        End With

                        ' Each record has three amount components, the main one, KIHON and HOSYO.
                        ' Cost and sales totals add all three, and tax-excluded and tax figures
                        ' come from the hidden entry, not from cells.
                        With m_BdTotal
                            .LineCnt += 1
                            .GENKA += dGenka + dKihonGenka + dHosyoGenka
                            .KIN += dKin + dKihonKin + dHosyoKin
                            .ZEIOFF += tSpdHideFld.ZEIOFF + tSpdHideFld.KIHON_ZEIOFF + tSpdHideFld.HOSYO_ZEIOFF
                            .ZEI += tSpdHideFld.ZEI + tSpdHideFld.KIHON_ZEI + tSpdHideFld.HOSYO_ZEI

                            ' Only the main amount is split into rental and other by item class,
                            ' while the KIHON and HOSYO amounts go to their own totals whatever
                            ' the class.
                            Select Case tSpdHideFld.HIN_SYU_BNR
                                Case FKDef.genmHinSyuBnr.Rent_Uri
                                    .KIN_Rental += dKin
                                Case FKDef.genmHinSyuBnr.Rent_Ikkatu, FKDef.genmHinSyuBnr.Rent_HigimeIkkatu, FKDef.genmHinSyuBnr.Rent_Higime, FKDef.genmHinSyuBnr.Rent_TukigimeOnly, FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew, FKDef.genmHinSyuBnr.Rent_TukigimeKirikae
                                    .KIN_Rental += dKin
                                Case Else
                                    .KIN_Other += dKin
                            End Select

                            .KIN_Kihon += dKihonKin
                            .KIN_Hosyo += dHosyoKin

                            ' JUR grows by the item's Hin_TANI_JUR times the quantity, for example
                            ' 2.5 × 4 adds 10. Records whose DENKU_CD is 512, 513, 522 or 523 are
                            ' left out.
                            If tSpdHideFld.DENKU_CD <> "512" AndAlso tSpdHideFld.DENKU_CD <> "513" AndAlso tSpdHideFld.DENKU_CD <> "522" AndAlso tSpdHideFld.DENKU_CD <> "523" Then
                                .JUR += tSpdHideFld.Hin_TANI_JUR * dSuryo
                            End If
                        End With

                        ' The main and KIHON components share the item's KAZEI_CD, tax category
                        ' cell and ZEIRIT. The HOSYO component uses its own code, category cell
                        ' and rate, so it may land in a different rate group.
                        FK22.FK22_AddToTotalByZeirit(MDL_Main.g_TotalByZeirit, tSpdHideFld.KAZEI_CD, sZeiKbn, tSpdHideFld.ZEIRIT, dKin, tSpdHideFld.ZEIOFF, tSpdHideFld.ZEI)
                        FK22.FK22_AddToTotalByZeirit(MDL_Main.g_TotalByZeirit, tSpdHideFld.KAZEI_CD, sZeiKbn, tSpdHideFld.ZEIRIT, dKihonKin, tSpdHideFld.KIHON_ZEIOFF, tSpdHideFld.KIHON_ZEI)
                        FK22.FK22_AddToTotalByZeirit(MDL_Main.g_TotalByZeirit, tSpdHideFld.HOSYO_KAZEI_CD, sHosyoZeiKbn, tSpdHideFld.HOSYO_ZEIRIT, dHosyoKin, tSpdHideFld.HOSYO_ZEIOFF, tSpdHideFld.HOSYO_ZEI)
                    End If
                Next
            End With

            ' Runs only after every record has been added, because it computes the document-level
            ' tax per rate group. The IKKATUZEI values read below come from it, driven by the
            ' target's TAX_PROC_FL and the customer's TAX_HSU_FL.
            FK22.FK22_CalcDenpyoZei(m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, MDL_Main.g_TotalByZeirit, False)

            With m_BdTotal
                ' The gross margin is sales minus cost, using the combined three-component totals.
                SetNumericLabelText(lblArariGak, .KIN - .GENKA)

                Dim iArariRitu As Integer = 0
                ' The zero check avoids dividing by zero when there are no sales. For example, KIN
                ' 1000 and GENKA 745 give 25.5 before rounding to a whole percent with the UpDown
                ' mode.
                If .KIN <> 0 Then
                    iArariRitu = CInt(Com07.COM07_RoundDecimal(CDbl((.KIN - .GENKA) * 100 / .KIN), 0, Com07.Com07_RoundKbn.UpDown, False))
                End If
                SetNumericLabelText(lblArariRitu, iArariRitu)

                SetNumericLabelText(lblRentalSum, .KIN_Rental)
                SetNumericLabelText(lblOtherSum, .KIN_Other)
                SetNumericLabelText(lblKihonSum, .KIN_Kihon)
                SetNumericLabelText(lblHosyoSum, .KIN_Hosyo)
                SetNumericLabelText(lblZeiOffSum, .ZEIOFF)

                ' The tax box shows the sum of IKKATUZEI over all rate groups. Clearing Modified
                ' keeps this assigned value from counting as a user change, and the box is then
                ' made read-only.
                With txtZeiSum
                    .Value = 0
                    For i As Integer = 0 To MDL_Main.g_TotalByZeirit.Count - 1
                        .Value += MDL_Main.g_TotalByZeirit(i).IKKATUZEI
                    Next
                    DirectCast(txtZeiSum, GrapeCity.Win.Editors.EditBase).Modified = False
                End With
                DirectCast(txtZeiSum, GrapeCity.Win.Editors.EditBase).ReadOnly = True

                ' For the DenSoto, DenMeisaiSoto and GyoSoto tax modes the grand total is sales
                ' plus the summed per-group tax, and for any other mode it is sales alone.
                Select Case m_Target.TAX_PROC_FL
                    Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                        Dim dZeiSum As Decimal = 0
                        For i As Integer = 0 To MDL_Main.g_TotalByZeirit.Count - 1
                            dZeiSum += MDL_Main.g_TotalByZeirit(i).IKKATUZEI
                        Next
                        SetNumericLabelText(lblGokeiKin, .KIN + dZeiSum)
                    Case FKDef.genmTaxProcFl.GyoSoto
                        Dim dZeiSum As Decimal = 0
                        For i As Integer = 0 To MDL_Main.g_TotalByZeirit.Count - 1
                            dZeiSum += MDL_Main.g_TotalByZeirit(i).IKKATUZEI
                        Next
                        SetNumericLabelText(lblGokeiKin, .KIN + dZeiSum)
                    Case Else
                        SetNumericLabelText(lblGokeiKin, .KIN)
                End Select

                SetNumericLabelText(lblJurSum, .JUR)
            End With

            ' bOver starts true and is cleared only when both GENKA and KIN lie within
            ' ±99,999,999,999. For example, a KIN of 100,000,000,000 leads to -100.
            bOver = True
            With m_BdTotal
                If -99999999999D <= .GENKA AndAlso .GENKA <= 99999999999D AndAlso -99999999999D <= .KIN AndAlso .KIN <= 99999999999D Then
                    bOver = False
                End If
            End With

            If bOver Then
                iRet = -100
                ' Exit Try goes straight to Finally with iRet already -100, so the overflow
                ' handling there runs.
                Exit Try
            End If

            iRet = 0

        Catch ex As OverflowException
            ' An OverflowException thrown by the decimal arithmetic or the conversions is handled
            ' the same way as an out-of-range total.
            iRet = -100
        Catch ex As Exception
            Dim oFrame As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & oFrame.GetMethod().ReflectedType.ToString() & vbCrLf & oFrame.GetMethod().Name
        Finally
            ' On overflow the message is replaced. When a specific record was being edited, that
            ' record is zero-cleared and the totals are rebuilt with -1. Because -1 skips the
            ' clearing, the recursion goes at most one level, and the inner call's message box
            ' appears before this one.
            If iRet = -100 Then
                sErrMsg = "入力した数値が大きすぎます。"
                If PI_FirstRow > -1 Then
                    ZeroClearWhenOverFlow(PI_FirstRow)
                    RefreshTotal(-1)
                End If
            End If
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return iRet
    End Function
End Class
