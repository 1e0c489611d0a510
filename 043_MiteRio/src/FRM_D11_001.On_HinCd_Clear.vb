' Handles follow-up work for one row block of the spread spd1_Main after a cell in it changes:
' resetting the values tied to the item, refreshing the cost unit price after a warehouse change,
' and recalculating amounts after a quantity change. Each handler finds the row's hidden record
' through the index stored in the block's SpdHideFldLstIdx cell. It reads cells at PI_FirstRow
' plus each field's Dan offset and Retu column, and stores the edited record back into
' m_SpdHideFldLst. When a written cell changes, the SpdInput_On_* handler for that cell is called
' in turn. Exceptions are caught in each handler and shown in a message box titled C_GAMEN_NAME
' instead of being rethrown.
Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    '---------------------------------------------------------------------------------------
    ' 　定数
    '---------------------------------------------------------------------------------------

    '---------------------------------------------------------------------------------------
    ' 　変数
    '---------------------------------------------------------------------------------------
    '
    ' スプレッド
    '

    '
    ' 売上関連
    '

    '
    ' 取得したマスタ情報（絞り込む前の、すべてのデータ）
    '

    '
    ' 基準日関係
    '

    Private Sub SpdInput_On_HinCd_Clear(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True, Optional ByVal PI_RefreshGenZaiko As Boolean = True)
        ' Resets every value tied to the row's item: display cells are set to "" or 0, and the
        ' hidden record's codes, tax amounts, item attributes and cached cost prices go back to
        ' blank, zero or a fixed default. The item code cell itself is not written. The literal
        ' False is passed where other handlers pass isChanged, so no change flag is read back and
        ' no per-cell handler runs from these writes.
        Dim strErrMsg As String = ""
        Dim intIdx As Integer
        Dim hideFld As typSpdHideFld = Nothing

        Try
            ' The hidden record has no fixed position; the block's SpdHideFldLstIdx cell holds its
            ' index into m_SpdHideFldLst, read like any other field at PI_FirstRow + Dan, Retu.
            With m_SpdInfo.Fld(fldId.SpdHideFldLstIdx)
                intIdx = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
            End With
            ' hideFld is edited here and stored back at the same index once all resets are done.
            hideFld = m_SpdHideFldLst(intIdx)

            With m_SpdInfo
                With .Fld(fldId.HIN_NM1)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                End With
                With .Fld(fldId.KIKAKU)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                End With
                ' The warehouse code and its name cell are cleared only when FK01.gunyUSE_SOUKO
                ' equals genmKyokaKbn.Ari; otherwise the previous warehouse stays on the row.
                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    hideFld.SOUKO_CD = ""
                    With .Fld(fldId.SOUKO_RM)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                    End With
                End If
                With .Fld(fldId.SUR)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                End With
                With .Fld(fldId.TANI_NM)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                End With
                hideFld.HIN_SYU_CD = ""
                With .Fld(fldId.HIN_SYU_RM)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                End With
                ' The category goes back to the Hanbai value rather than blank, just as
                ' SET_OYAKO_FL below goes back to Nasi.
                hideFld.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Hanbai
                hideFld.HAIT_KBN_CD = ""
                With .Fld(fldId.HAIT_KBN_NM)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                End With
                ' Both the space-separated date text and its list form are emptied, together with
                ' the button cell that shows them.
                hideFld.OFF_YMD = ""
                hideFld.OFF_YMD_Lst.Clear()
                With .Fld(fldId.OFF_YMD_Btn)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                End With
                With .Fld(fldId.TUKISU)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                End With
                With .Fld(fldId.NISSU)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                End With
                With .Fld(fldId.HOSYO_NISSU)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                End With
                With .Fld(fldId.GENTANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                End With
                With .Fld(fldId.GENKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                End With
                With .Fld(fldId.TANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                End With
                With .Fld(fldId.KIN)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                End With
                With .Fld(fldId.KIHON_GENTANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                End With
                With .Fld(fldId.KIHON_GENKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                End With
                With .Fld(fldId.KIHON_TANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                End With
                With .Fld(fldId.KIHON_KIN)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                End With
                With .Fld(fldId.HOSYO_GENTANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                End With
                With .Fld(fldId.HOSYO_GENKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                End With
                With .Fld(fldId.HOSYO_TANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                End With
                With .Fld(fldId.HOSYO_KIN)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                End With
                hideFld.SIRSK_CD = ""
                With .Fld(fldId.SIRSK_RM)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                End With
                hideFld.SET_OYAKO_FL = FKDef.genmSetOyakoFl.Nasi
                hideFld.KAZEI_CD = ""
                With .Fld(fldId.KAZEI_RM)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                End With
                hideFld.HOSYO_KAZEI_CD = ""
                With .Fld(fldId.HOSYO_KAZEI_RM)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                End With
            End With

            ' The tax rate and every tax-excluded and tax amount for the plain, GEN, KIHON and
            ' HOSYO variants are zeroed in the hidden record only; no cell is written for them.
            hideFld.ZEIRIT = 0
            hideFld.ZEIOFF = 0
            hideFld.ZEI = 0
            hideFld.GEN_ZEIOFF = 0
            hideFld.GEN_ZEI = 0
            hideFld.KIHON_ZEIOFF = 0
            hideFld.KIHON_ZEI = 0
            hideFld.KIHON_GEN_ZEIOFF = 0
            hideFld.KIHON_GEN_ZEI = 0
            hideFld.HOSYO_ZEIRIT = 0
            hideFld.HOSYO_ZEIOFF = 0
            hideFld.HOSYO_ZEI = 0
            hideFld.HOSYO_GEN_ZEIOFF = 0
            hideFld.HOSYO_GEN_ZEI = 0
            hideFld.Hin_JIGYOU_CD = ""
            hideFld.Hin_KAZEI_URICD_HOSYO = ""
            hideFld.Hin_TANI_JUR = 0
            ' Item attributes fall back to fixed enum defaults. Because Hin_GENKA_HOU becomes
            ' StandardCost, SpdInput_On_Souko does nothing to this row until a new item sets
            ' SoukoMovingAvg again.
            hideFld.Hin_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiRitu
            hideFld.Hin_HOSYO_RITU = 0
            hideFld.Hin_HGEN_TNK_NUKI_RENT = 0
            hideFld.Hin_HGEN_TNK_NUKI_HI = 0
            hideFld.Hin_HGEN_TNK_NUKI_TUKI = 0
            hideFld.Hin_HGEN_TNK_NUKI_KIHON = 0
            hideFld.Hin_HGEN_TNK_NUKI_HOSYO = 0
            hideFld.Hin_HURI_TNK_NUKI_KIHON = 0
            hideFld.Hin_MESSON_TNK_NUKI = 0
            hideFld.Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed
            hideFld.Hin_TANPIN_FL = False
            hideFld.Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost
            ' With GenTnk_SoukoAvg at 0, any later nonzero warehouse average counts as a change in
            ' SpdInput_On_Souko.
            hideFld.GenTnk_Standard = 0
            hideFld.GenTnk_LastSir = 0
            hideFld.GenTnk_SoukoAvg = 0
            ' The write-back happens before SpdSetCellState_OneLine and RefreshTotal are called
            ' with the block's first row.
            m_SpdHideFldLst(intIdx) = hideFld

            SpdSetCellState_OneLine(PI_FirstRow)

            ' A caller clearing several rows can pass False and refresh once itself; the default
            ' True calls RefreshTotal for this block here.
            If PI_RefreshTotal Then
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message adds this class
            ' and handler name after the exception text.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' The message is shown in Finally and nothing is rethrown, so the caller is not told
            ' that the clear stopped partway.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' After a warehouse change, refreshes the row's cost unit price when its Hin_GENKA_HOU is
    ''' SoukoMovingAvg. The average is recalculated by FK11_CalcSoukoAvgTnk. Only when it differs
    ''' from the cached GenTnk_SoukoAvg is it cached and pushed into the GENTANKA cell, and the cell
    ''' is updated only for the listed document codes and categories.
    ''' </summary>
    Private Sub SpdInput_On_Souko(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True, Optional ByVal PI_RefreshGenZaiko As Boolean = True)
        Dim strErrMsg As String = ""
        Dim intIdx As Integer
        Dim hideFld As typSpdHideFld = Nothing
        Dim isChanged As Boolean = False
        Dim denkuCd As String
        Dim soukoCd As String
        Dim hinCd As String
        Dim denkuIdx As Integer
        Dim hinSyuBnr As FKDef.genmHinSyuBnr
        Dim genkaHou As FKDef.genmGenkaHou
        Dim genTnkStandard As Decimal
        Dim soukoAvgTnk As Decimal = 0
        Dim genTanka As Decimal

        Try
            ' Same index lookup as in SpdInput_On_HinCd_Clear.
            With m_SpdInfo.Fld(fldId.SpdHideFldLstIdx)
                intIdx = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
            End With
            hideFld = m_SpdHideFldLst(intIdx)

            With m_SpdInfo
                denkuCd = hideFld.DENKU_CD
                ' denkuIdx selects the m_Denku entry whose TANKA_FUGO supplies the sign applied to
                ' the unit cost below.
                denkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, denkuCd)
                soukoCd = hideFld.SOUKO_CD
                With .Fld(fldId.HIN_CD)
                    hinCd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                hinSyuBnr = hideFld.HIN_SYU_BNR
                genkaHou = hideFld.Hin_GENKA_HOU
                genTnkStandard = hideFld.GenTnk_Standard

                If genkaHou = FKDef.genmGenkaHou.SoukoMovingAvg Then
                    ' Rows in Add_1 or Add_2 mode pass 0 as the data number; other modes pass
                    ' m_UriOld.DATA_NO. A result of -255 ends the handler. The Return still runs
                    ' Finally, so a nonempty strErrMsg is shown by then.
                    If FK11.FK11_CalcSoukoAvgTnk(If(m_Mode = MyMode.Add_1 OrElse m_Mode = MyMode.Add_2, 0, m_UriOld.DATA_NO), soukoCd, hinCd, m_Target.TAX_PROC_FL, m_KjnDate.GenkaKjnYmd, soukoAvgTnk, strErrMsg) = -255 Then
                        Return
                    End If

                    ' Only a change against the cached average triggers anything. Choosing another
                    ' warehouse with the same average leaves the GENTANKA cell as it is, even if
                    ' the user edited it.
                    If soukoAvgTnk <> hideFld.GenTnk_SoukoAvg Then
                        hideFld.GenTnk_SoukoAvg = soukoAvgTnk
                        m_SpdHideFldLst(intIdx) = hideFld

                        ' The cell is touched only for these four DENKU_CD values; for any other
                        ' code only the cached average is updated.
                        If denkuCd = "510" OrElse denkuCd = "520" OrElse denkuCd = "511" OrElse denkuCd = "521" Then
                            Select Case hinSyuBnr
                                ' Rent_Uri, Messon and every category value of 101 or more fall
                                ' into this empty case, so their GENTANKA is left alone.
                                Case FKDef.genmHinSyuBnr.Rent_Uri, Is >= 101, FKDef.genmHinSyuBnr.Messon
                                Case Else
                                    ' A zero average falls back to the standard cost price cached
                                    ' for the item.
                                    If soukoAvgTnk <> 0 Then
                                        genTanka = soukoAvgTnk
                                    Else
                                        genTanka = genTnkStandard
                                    End If
                                    ' The magnitude is taken first and the sign comes from the
                                    ' m_Denku entry. For example, an average of 150 with
                                    ' TANKA_FUGO -1 gives -150, while an average of 0 with a
                                    ' standard of -100 and TANKA_FUGO 1 gives 100.
                                    genTanka = Math.Abs(genTanka) * m_Denku(denkuIdx).TANKA_FUGO
                                    With .Fld(fldId.GENTANKA)
                                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, genTanka, isChanged)
                                    End With
                                    ' The GENTANKA handler runs only if the cell value really
                                    ' changed. It receives this handler's PI_RefreshTotal, so
                                    ' totals are refreshed through that call and not here.
                                    If isChanged Then
                                        SpdInput_On_GenTanka(PI_FirstRow, PI_RefreshTotal)
                                    End If
                            End Select
                        End If
                    End If
                End If
            End With

            ' Stored again at the end; when no branch ran, the record goes back with the values it
            ' was read with.
            m_SpdHideFldLst(intIdx) = hideFld

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' After a quantity change, recomputes the row's amounts from its current cells. KIN and GENKA
    ''' are always recalculated. The KIHON amounts are recalculated only when m_UriNew.KEIZOKU_FL is
    ''' 0. The HOSYO amounts are recalculated only when the item's guarantee type is TeiGaku.
    ''' </summary>
    Private Sub SpdInput_On_Sur(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim strErrMsg As String = ""
        Dim intIdx As Integer
        Dim hideFld As typSpdHideFld = Nothing
        Dim isChanged As Boolean = False
        Dim lstOffYmd As New List(Of String)
        Dim denkuCd As String
        Dim denkuIdx As Integer
        Dim hinCd As String
        Dim kikanFrom As String
        Dim kikanTo As String
        Dim hinSyuBnr As FKDef.genmHinSyuBnr
        Dim sur As Decimal
        Dim genTanka As Decimal
        Dim tanka As Decimal
        Dim tukisu As Decimal
        Dim nissu As Decimal
        Dim genka As Decimal
        Dim kin As Decimal
        Dim kihonGenTanka As Decimal
        Dim kihonTanka As Decimal
        Dim kihonGenka As Decimal = 0
        Dim kihonKin As Decimal = 0
        Dim hosyoGenTanka As Decimal
        Dim hosyoTanka As Decimal
        Dim hosyoGenka As Decimal = 0
        Dim hosyoKin As Decimal = 0
        Dim hosyoKikanFrom As String
        Dim hosyoKikanTo As String
        Dim kirikaeYmd As String
        Dim outouYmd As String

        Try
            Dim uriBd As CLS_D11_Uri.gtypUriBd = Nothing
            ' The record is initialized first, and afterwards only the fields the calculation
            ' needs are filled from the row.
            uriBd.Initialize()

            With m_SpdInfo.Fld(fldId.SpdHideFldLstIdx)
                intIdx = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
            End With
            hideFld = m_SpdHideFldLst(intIdx)

            ' Every input is read into locals before any cell is written, so later calculations
            ' use the row as it stood when the quantity changed and not values rewritten by the
            ' handlers called below.
            With m_SpdInfo
                denkuCd = hideFld.DENKU_CD
                denkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, denkuCd)
                With .Fld(fldId.HIN_CD)
                    hinCd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.SUR)
                    sur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                hinSyuBnr = hideFld.HIN_SYU_BNR
                With .Fld(fldId.KIKAN_FROM)
                    kikanFrom = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.KIKAN_TO)
                    kikanTo = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                lstOffYmd = Com06.Com06_StrToList(hideFld.OFF_YMD, " ")
                With .Fld(fldId.TUKISU)
                    tukisu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.NISSU)
                    nissu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.GENTANKA)
                    genTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.TANKA)
                    tanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.KIHON_GENTANKA)
                    kihonGenTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.KIHON_TANKA)
                    kihonTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.HOSYO_GENTANKA)
                    hosyoGenTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.HOSYO_TANKA)
                    hosyoTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.HOSYO_KIKAN_FROM)
                    hosyoKikanFrom = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.HOSYO_KIKAN_TO)
                    hosyoKikanTo = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.KirikaeYmd_addOffYmd)
                    kirikaeYmd = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.OutouYmd_addOffYmd)
                    outouYmd = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                m_SpdHideFldLst(intIdx) = hideFld

                ' Only these fields of uriBd are set. Both AutoCalc calls work on this one record,
                ' and their results are taken from uriBd.KIN and uriBd.GENKA right after each
                ' call.
                uriBd.DENKU_CD = hideFld.DENKU_CD
                uriBd.HIN_SYU_BNR = hideFld.HIN_SYU_BNR
                uriBd.SUR = sur
                uriBd.TUKISU = tukisu
                uriBd.NISSU = nissu
                uriBd.TANKA = tanka
                uriBd.GENTANKA = genTanka
                uriBd.KEIZOKU_FL = m_UriNew.KEIZOKU_FL
                uriBd.KIKAN_FROM = kikanFrom
                uriBd.KIKAN_TO = kikanTo
                uriBd.KirikaeYmd_addOffYmd = kirikaeYmd
                uriBd.OutouYmd_addOffYmd = outouYmd

                FK23Uri.AutoCalc_Kin(m_UriOld, uriBd, "エラー表示する")
                kin = uriBd.KIN
                FK23Uri.AutoCalc_Genka(m_UriOld, uriBd, "エラー表示する")
                genka = uriBd.GENKA

                ' GENKA is written and followed up before KIN. Each follow-up handler runs only
                ' when its cell value changed, and it gets False so it does not refresh totals
                ' itself.
                With .Fld(fldId.GENKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, genka, isChanged)
                End With
                If isChanged Then
                    SpdInput_On_Genka(PI_FirstRow, False)
                End If

                With .Fld(fldId.KIN)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, kin, isChanged)
                End With
                If isChanged Then
                    SpdInput_On_Kin(PI_FirstRow, False)
                End If

                ' KIHON amounts are recalculated only when m_UriNew.KEIZOKU_FL is 0; otherwise the
                ' KIHON cells keep their values even though the quantity changed.
                If m_UriNew.KEIZOKU_FL = 0 Then
                    ' The cost side always rounds with genmKngHsuFl.UpDown, while the sale side
                    ' below uses m_Toksk.KNG_HSU_FL, so the two can round differently for the same
                    ' quantity.
                    FK23Uri.AutoCalc_KihonKin(denkuCd, hinSyuBnr, sur, kihonGenTanka, FKDef.genmKngHsuFl.UpDown, kihonGenka)
                    With .Fld(fldId.KIHON_GENKA)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, kihonGenka, isChanged)
                    End With
                    If isChanged Then
                        SpdInput_On_KihonGenka(PI_FirstRow, False)
                    End If

                    FK23Uri.AutoCalc_KihonKin(denkuCd, hinSyuBnr, sur, kihonTanka, m_Toksk.KNG_HSU_FL, kihonKin)
                    With .Fld(fldId.KIHON_KIN)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, kihonKin, isChanged)
                    End With
                    If isChanged Then
                        SpdInput_On_KihonKin(PI_FirstRow, False)
                    End If
                End If

                ' The guarantee type is read from the list entry rather than from the local
                ' hideFld.
                If m_SpdHideFldLst(intIdx).Hin_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku Then
                    Dim nobeNissu As Decimal = 0
                    ' nobeNissu starts at 0 and is filled from the row's KIKAN_FROM and KIKAN_TO
                    ' dates, not from the HOSYO_KIKAN pair.
                    FK21.CalcNobeNissu(kikanFrom, kikanTo, nobeNissu, 0, 0)

                    FK23Uri.AutoCalc_HosyoKin(denkuCd, hinSyuBnr, sur, hosyoGenTanka, nobeNissu, FKDef.genmKngHsuFl.UpDown, hosyoGenka)
                    With .Fld(fldId.HOSYO_GENKA)
                        ' Unlike the cells above, the HOSYO cells are written with False and their
                        ' handlers are called unconditionally, so the handlers run even when the
                        ' amount is unchanged.
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, hosyoGenka, False)
                    End With
                    SpdInput_On_HosyoGenka(PI_FirstRow, False)

                    FK23Uri.AutoCalc_HosyoKin(denkuCd, hinSyuBnr, sur, hosyoTanka, nobeNissu, m_Toksk.KNG_HSU_FL, hosyoKin)
                    With .Fld(fldId.HOSYO_KIN)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, hosyoKin, False)
                    End With
                    SpdInput_On_HosyoKin(PI_FirstRow, False)
                End If
            End With

            ' This single RefreshTotal covers every change made above, because each handler was
            ' called with False.
            If PI_RefreshTotal Then
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' As in the other handlers, nothing is rethrown, so the caller carries on after a
            ' failed recalculation even if some cells were already updated.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
