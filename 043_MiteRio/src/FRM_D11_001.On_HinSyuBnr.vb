' Recalculates one spreadsheet row of the entry grid after its HIN_SYU_BNR changes, working only
' for rows whose DENKU_CD is "510" or "520". It loads the row's hidden record and the item master
' record, then picks the cost and sale prices by HIN_SYU_BNR, clearing cells that do not apply.
' Every price is then given the sign set by the row's DENKU_CD entry. The edited hidden record is
' stored back in m_SpdHideFldLst before the SpdInput_On_* price handlers run for the same row.
' Cell states follow, then the total row when asked for, and any exception is shown in a message
' box instead of being rethrown.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Interop
Imports System
Imports System.Collections.Generic

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' PI_FirstRow is the first grid row of the record, and each field is read at PI_FirstRow plus
    ''' that field's Dan offset in its Retu column. PI_RefreshTotal decides whether the total row is
    ''' rebuilt at the end.
    ''' </summary>
    Private Sub SpdInput_On_HinSyuBnr(ByVal PI_FirstRow As Integer, _
                                       Optional ByVal PI_RefreshTotal As Boolean = True, _
                                       Optional ByVal PI_RefreshGenZaiko As Boolean = True)
        ' Stays empty unless the Catch block fills it, and the Finally block shows a dialog only
        ' when it is not empty.
        Dim WW_ErrMsg As String = ""
        Dim WW_idx As Integer
        Dim WW_HideFld As New typSpdHideFld
        ' Always False here, so the cost and sale price cells are written the same way as the
        ' other price cells.
        Dim WW_FORMAT As Boolean = False
        Dim WW_HMEA_RECs As New List(Of String)

        Try
            ' The FK08 price lookups below take m_FK08UriTnkArg, so the current GENBA_CD must be
            ' copied in before any of them run.
            With m_FK08UriTnkArg
                .GENBA_CD = txtGenbaCd.Text
            End With

            Dim WW_Denku_CD As String
            Dim WW_HIN_CD As String
            Dim WW_DenkuIdx As Integer
            Dim WW_HIN_SYU_BNR As FKDef.genmHinSyuBnr
            Dim WW_GENKA_HOU As FKDef.genmGenkaHou
            Dim WW_Suryo As Decimal
            Dim WW_GenTnk As Decimal
            Dim WW_UriTnk As Decimal
            Dim WW_TukiSu As Decimal
            Dim WW_Nissu As Decimal
            Dim WW_KihonTnk As Decimal
            Dim WW_GenGaka_KIHON As Decimal
            Dim WW_HosTnk As Decimal
            Dim WW_HosGaka As Decimal
            Dim WW_Hin_MESSON_TNK As Decimal
            Dim WW_KikanFrom As String
            Dim WW_KikanTo As String
            Dim WW_HosyoKikanFrom As String
            Dim WW_HosyoKikanTo As String
            Dim WW_OFF_YMD_Lst As List(Of String)
            Dim WW_Hin_Rec As FK02.gtypHin_Rec
            Dim WW_KAZEI_CD As String
            Dim WW_ZEIRIT As Integer

            'Hidden情報構造を取得
            With m_SpdInfo.Fld(fldId.SpdHideFldLstIdx)
                ' The row holds an index into m_SpdHideFldLst rather than the hidden data itself,
                ' so every later read and write of hidden values goes through WW_idx.
                WW_idx = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
            End With
            WW_HideFld = m_SpdHideFldLst(WW_idx)
            WW_Denku_CD = WW_HideFld.DENKU_CD

            ' Found before the DENKU_CD check, and used only at the end to fetch TANKA_FUGO for
            ' the price signs.
            WW_DenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, WW_Denku_CD)
            '電区判定
            If WW_Denku_CD <> "510" AndAlso _
                WW_Denku_CD <> "520" Then
                ' Rows with any other DENKU_CD are left as they are, with no cell, hidden record
                ' or total changed.
                Exit Sub
            End If

            ' The current cell values are read first because the four empty Case branches below
            ' keep them. Those values then reach the sign step unchanged.
            With m_SpdInfo
                With .Fld(fldId.HIN_CD)
                    WW_HIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                WW_HIN_SYU_BNR = WW_HideFld.HIN_SYU_BNR
                With .Fld(fldId.SUR)
                    WW_Suryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.KIKAN_FROM)
                    WW_KikanFrom = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.KIKAN_TO)
                    WW_KikanTo = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                ' The other branches rebuild their own OFF_YMD_Lst, so this parsed list is not
                ' carried into the hidden record.
                WW_OFF_YMD_Lst = Com06.Com06_StrToList(WW_HideFld.OFF_YMD, " ")
                With .Fld(fldId.TUKISU)
                    WW_TukiSu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.NISSU)
                    WW_Nissu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.GENTANKA)
                    WW_GenTnk = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.TANKA)
                    WW_UriTnk = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.KIHON_GENTANKA)
                    WW_GenGaka_KIHON = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.KIHON_TANKA)
                    WW_KihonTnk = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.HOSYO_GENTANKA)
                    WW_HosGaka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.HOSYO_TANKA)
                    WW_HosTnk = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.HOSYO_KIKAN_FROM)
                    WW_HosyoKikanFrom = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.HOSYO_KIKAN_TO)
                    WW_HosyoKikanTo = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                WW_Hin_MESSON_TNK = WW_HideFld.Hin_MESSON_TNK_NUKI

                WW_GENKA_HOU = WW_HideFld.Hin_GENKA_HOU

                'Fill処理用の値を取得
                '廃止分も引き当てられるようにする
                Call FK02.FK02_Search_Hin(WW_HIN_CD, False, Nothing, FK02.FK02Siyokbn.SiyoAll)
                ' FK02_Search_Hin leaves its result in the shared gusrFK02_Hin, so the record is
                ' copied right after the call, before any other search can replace it.
                WW_Hin_Rec = FK02.gusrFK02_Hin

                ' Each branch leaves the six price variables set for the common sign-and-write
                ' step after End Select. Branches with no body keep the values read from the grid.
                Select Case WW_HIN_SYU_BNR
                    Case FKDef.genmHinSyuBnr.Rent_Uri
                        ' A Rent_Uri row carries no SOUKO_CD, so both the hidden code and its
                        ' display cell are blanked.
                        WW_HideFld.SOUKO_CD = ""
                        With .Fld(fldId.SOUKO_RM)
                            Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                        End With
                        'レンタル売上の場合は、ここで、標準原価、売上単価を字引
                        WW_GenTnk = WW_Hin_Rec.HGEN_TNK_NUKI_HI
                        ' The sale price is looked up with the row's own HIN_SYU_BNR (Rent_Uri).
                        ' The KIHON and HOSYO prices below are looked up as Rent_Ikkatu instead,
                        ' with different last arguments.
                        Call FK08.GetUriTnk_Rental(m_FK08UriTnkArg, WW_HIN_CD, WW_HIN_SYU_BNR, WW_UriTnk, FK08.FK08GetUriTnk_SorceTable.None, False)

                        WW_GenGaka_KIHON = WW_Hin_Rec.HGEN_TNK_NUKI_KIHON
                        Call FK08.GetUriTnk_Rental(m_FK08UriTnkArg, WW_HIN_CD, CType(FKDef.genmHinSyuBnr.Rent_Ikkatu, FKDef.genmHinSyuBnr), WW_KihonTnk, FK08.FK08GetUriTnk_SorceTable.None, True)

                        ' The HOSYO prices are refreshed only when the item record's HOSYO_TYPE_FL
                        ' is TeiGaku. Otherwise WW_HosGaka and WW_HosTnk keep the values read from
                        ' the grid.
                        If WW_Hin_Rec.HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku Then
                            WW_HosGaka = WW_Hin_Rec.HGEN_TNK_NUKI_HOSYO
                            Call FK08.GetUriTnk_Rental(m_FK08UriTnkArg, WW_HIN_CD, CType(FKDef.genmHinSyuBnr.Rent_Ikkatu, FKDef.genmHinSyuBnr), WW_HosTnk, FK08.FK08GetUriTnk_SorceTable.None, False)
                        End If

                        ' The trimmed code is stored in the hidden record and also used to find
                        ' the display name in m_KazeiUri and the rate in force on
                        ' m_KjnDate.TaxKjnYmd.
                        WW_KAZEI_CD = WW_Hin_Rec.KAZEI_URICD_HOSYO.Trim
                        WW_HideFld.HOSYO_KAZEI_CD = WW_KAZEI_CD
                        With .Fld(fldId.HOSYO_KAZEI_RM)
                            Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu,
                                                             m_KazeiUri(FK07.FK07_GetKazeiIdx(m_KazeiUri, WW_KAZEI_CD)).KAZEI_RM, False)
                        End With
                        WW_ZEIRIT = MDL_FK14.FK14_GetZeirit(m_KazeiAll, WW_KAZEI_CD, m_KjnDate.TaxKjnYmd)
                        WW_HideFld.HOSYO_ZEIRIT = WW_ZEIRIT

                    Case FKDef.genmHinSyuBnr.Messon
                        '新形態メッソンの括りを追加
                        'メッソン売上の場合は、ここで、単価、売上日付、配送区分、現場CD作業CDをクリア
                        WW_HideFld.HAIT_KBN_CD = ""
                        'メッソン売上の場合は、ここで、配送区分名称をクリア
                        With .Fld(fldId.HAIT_KBN_NM)
                            Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                        End With
                        With .Fld(fldId.KIKAN_FROM)
                            Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                        End With
                        With .Fld(fldId.KIKAN_TO)
                            Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                        End With
                        With .Fld(fldId.HOSYO_KIKAN_FROM)
                            Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                        End With
                        With .Fld(fldId.HOSYO_KIKAN_TO)
                            Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                        End With

                        WW_HideFld.OFF_YMD = ""
                        ' OFF_YMD_Lst is rebuilt from the now empty OFF_YMD so the string and the
                        ' list in the hidden record stay the same.
                        WW_HideFld.OFF_YMD_Lst = Com06.Com06_StrToList(WW_HideFld.OFF_YMD, " ")
                        With .Fld(fldId.OFF_YMD_Btn)
                            Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                        End With

                        WW_TukiSu = 0
                        With .Fld(fldId.TUKISU)
                            Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_TukiSu, False)
                        End With
                        WW_Nissu = 0
                        With .Fld(fldId.NISSU)
                            Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Nissu, False)
                        End With
                        With .Fld(fldId.HOSYO_NISSU)
                            Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                        End With

                        WW_GenTnk = 0
                        ' The item's Hin_MESSON_TNK_NUKI becomes the only nonzero price, and every
                        ' cost and KIHON or HOSYO price is set to zero.
                        WW_UriTnk = WW_Hin_MESSON_TNK
                        WW_GenGaka_KIHON = 0
                        WW_KihonTnk = 0
                        WW_HosGaka = 0
                        WW_HosTnk = 0

                        WW_HideFld.HOSYO_KAZEI_CD = ""
                        With .Fld(fldId.HOSYO_KAZEI_RM)
                            Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                        End With
                        WW_HideFld.HOSYO_ZEIRIT = 0

                    ' The Rent_* kinds listed here change nothing, so the prices read from the
                    ' grid only pass through the sign step and are written back.
                    Case FKDef.genmHinSyuBnr.Rent_Ikkatu,
                         FKDef.genmHinSyuBnr.Rent_HigimeIkkatu

                    Case FKDef.genmHinSyuBnr.Rent_Higime

                    Case FKDef.genmHinSyuBnr.Rent_TukigimeOnly

                    Case FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew

                    Case FKDef.genmHinSyuBnr.Rent_TukigimeKirikae

                    Case Else
                        ' HAIT_KBN_CD is set to "1000" only when blank, so a value already in the
                        ' hidden record is kept. The display name comes from m_HaitKbn through
                        ' FK07_GetHaiHenIdx.
                        If WW_HideFld.HAIT_KBN_CD.Trim = "" Then
                            '『配送区分』初期値は"置配"
                            WW_HideFld.HAIT_KBN_CD = "1000"
                            With .Fld(fldId.HAIT_KBN_NM)
                                Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu,
                                                                 m_HaitKbn(FK07.FK07_GetHaiHenIdx(m_HaitKbn, WW_HideFld.HAIT_KBN_CD, 0)).HAIHEN_NM, False)
                            End With
                        End If

                        ' As in the Messon branch, period dates, off days, counts and HOSYO fields
                        ' are cleared because they do not apply to this HIN_SYU_BNR.
                        With .Fld(fldId.KIKAN_FROM)
                            Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                        End With
                        With .Fld(fldId.KIKAN_TO)
                            Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                        End With
                        With .Fld(fldId.HOSYO_KIKAN_FROM)
                            Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                        End With
                        With .Fld(fldId.HOSYO_KIKAN_TO)
                            Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                        End With

                        WW_HideFld.OFF_YMD = ""
                        WW_HideFld.OFF_YMD_Lst = Com06.Com06_StrToList(WW_HideFld.OFF_YMD, " ")
                        With .Fld(fldId.OFF_YMD_Btn)
                            Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                        End With

                        WW_TukiSu = 0
                        With .Fld(fldId.TUKISU)
                            Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_TukiSu, False)
                        End With
                        WW_Nissu = 0
                        With .Fld(fldId.NISSU)
                            Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Nissu, False)
                        End With
                        With .Fld(fldId.HOSYO_NISSU)
                            Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                        End With

                        ' The cost source follows Hin_GENKA_HOU. SoukoMovingAvg falls back to the
                        ' standard cost when its average is zero. For example, GenTnk_SoukoAvg 0
                        ' and GenTnk_Standard 850 give WW_GenTnk 850.
                        Select Case WW_GENKA_HOU
                            Case FKDef.genmGenkaHou.LastSir
                                WW_GenTnk = WW_HideFld.GenTnk_LastSir
                            Case FKDef.genmGenkaHou.SoukoMovingAvg
                                WW_GenTnk = WW_HideFld.GenTnk_SoukoAvg
                                If WW_GenTnk = 0 Then
                                    WW_GenTnk = WW_HideFld.GenTnk_Standard
                                End If
                            Case Else
                                WW_GenTnk = WW_HideFld.GenTnk_Standard
                        End Select

                        '売上単価を算出
                        Call FK08.GetUriTnk_Hanbai(m_FK08UriTnkArg, WW_HIN_CD, WW_UriTnk, FK08.FK08GetUriTnk_SorceTable.None)

                        WW_GenGaka_KIHON = 0
                        WW_KihonTnk = 0
                        WW_HosGaka = 0
                        WW_HosTnk = 0

                        WW_HideFld.HOSYO_KAZEI_CD = ""
                        With .Fld(fldId.HOSYO_KAZEI_RM)
                            Call SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                        End With
                        WW_HideFld.HOSYO_ZEIRIT = 0

                End Select

                ' Each price is made positive and then multiplied by the DENKU_CD sign. For
                ' example, a stored -1200 with a TANKA_FUGO of 1 becomes 1200, so a sign already
                ' in the cell never stacks on top of the new one.
                WW_GenTnk = Math.Abs(WW_GenTnk) * m_Denku(WW_DenkuIdx).TANKA_FUGO
                With .Fld(fldId.GENTANKA)
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_GenTnk, WW_FORMAT)
                End With

                WW_UriTnk = Math.Abs(WW_UriTnk) * m_Denku(WW_DenkuIdx).TANKA_FUGO
                With .Fld(fldId.TANKA)
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_UriTnk, WW_FORMAT)
                End With

                WW_GenGaka_KIHON = Math.Abs(WW_GenGaka_KIHON) * m_Denku(WW_DenkuIdx).TANKA_FUGO
                With .Fld(fldId.KIHON_GENTANKA)
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_GenGaka_KIHON, False)
                End With

                WW_KihonTnk = Math.Abs(WW_KihonTnk) * m_Denku(WW_DenkuIdx).TANKA_FUGO
                With .Fld(fldId.KIHON_TANKA)
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_KihonTnk, False)
                End With

                ' The HOSYO cells are written only when the hidden record's Hin_HOSYO_TYPE_FL is
                ' TeiGaku. This flag lives in the hidden record, while the Rent_Uri lookup above
                ' checks the item master's HOSYO_TYPE_FL.
                If WW_HideFld.Hin_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku Then
                    WW_HosGaka = Math.Abs(WW_HosGaka) * m_Denku(WW_DenkuIdx).TANKA_FUGO
                    With .Fld(fldId.HOSYO_GENTANKA)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_HosGaka, False)
                    End With

                    WW_HosTnk = Math.Abs(WW_HosTnk) * m_Denku(WW_DenkuIdx).TANKA_FUGO
                    With .Fld(fldId.HOSYO_TANKA)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_HosTnk, False)
                    End With

                End If

            End With

            ' The edited copy is stored back before the handlers below run, and the TeiGaku check
            ' after them reads the stored entry. Moving this line later would let that check see
            ' the old record.
            m_SpdHideFldLst(WW_idx) = WW_HideFld

            ' Each price handler is run on the row in a fixed order: cost, sale price, KIHON cost,
            ' then KIHON price. Each is passed False.
            Call SpdInput_On_GenTanka(PI_FirstRow, False)
            Call SpdInput_On_Tanka(PI_FirstRow, False)
            Call SpdInput_On_KihonGenTanka(PI_FirstRow, False)
            Call SpdInput_On_KihonTanka(PI_FirstRow, False)

            ' The HOSYO handlers run only for a TeiGaku hidden record, the same condition that
            ' decided whether the HOSYO cells were written.
            If m_SpdHideFldLst(WW_idx).Hin_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku Then
                Call SpdInput_On_HosyoGenTanka(PI_FirstRow, False)
                Call SpdInput_On_HosyoTanka(PI_FirstRow, False)
            End If

            ' Cell states are set only after all values and handlers have run, so they match the
            ' row's final contents.
            Call SpdSetCellState_OneLine(PI_FirstRow)

            '合計行反映処理
            If PI_RefreshTotal = True Then
                ' Callers that refresh many rows can pass False and rebuild the total row once
                ' themselves.
                Call RefreshTotal(PI_FirstRow)
            End If

            '処理終了

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the class and
            ' method that failed, after the exception text.
            Dim WW_StackFrame As StackFrame = New StackTrace().GetFrame(0)
            WW_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & WW_StackFrame.GetMethod().ReflectedType.ToString & vbCrLf _
                      & WW_StackFrame.GetMethod.Name
            ' Exit Sub still runs the Finally block, so the message is shown before the method
            ' returns.
            Exit Sub

        Finally
            ' The dialog title comes from C_GAMEN_NAME. Nothing is shown when the method ended
            ' normally or left early at the DENKU_CD check.
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg,
                                C_GAMEN_NAME,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

End Class
