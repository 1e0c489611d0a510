' Sets, for one logical row of the spd1_Main list grid, which cells the user may edit, choosing a
' rule set from the row's DENKU_CD code. Each step reads a cell's row offset and column from
' m_SpdInfo.Fld, adds the offset to the row's first grid row, and passes a computed Boolean to
' SpdComm.SetCellState_Editable. The Booleans combine the row's hidden values in typSpdHideFld
' with form-wide state: m_bGenkaOnlyEdit, m_UriNew, FK01.gunyUSE_SOUKO and
' g_Settei.Hyoji_ItemValue. The function returns 0 when every step finishes, and -255 with a
' filled error message when any step throws. Cells set before the throw keep their new state.
Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region " リスト部Spread設定関連 "

    ''' <summary>
    ''' PI_FirstRow is the grid row where this logical row's block starts, and PI_tSpdHideFld holds
    ''' that row's hidden values. PO_sErrMsg is reset first and filled only on failure. Callers must
    ''' test for 0, because errors come back only through the return code and the message.
    ''' </summary>
    Private Function SpdSetCellState_OneLine_JyuNormal(ByVal PI_FirstRow As Integer, ByVal PI_tSpdHideFld As typSpdHideFld, ByRef PO_sErrMsg As String) As Integer
        ' The failure code stays in place unless the Try block reaches its last step, so an
        ' exception anywhere leaves -255 as the result.
        Dim WK_iRet As Integer = -255
        ' One variable serves every cell. Each step reloads it from m_SpdInfo.Fld before its call,
        ' so a step that skipped the reload would write to the previous cell's position.
        Dim WK_Fld As SpdComm2.gtypSpdFldInfo

        ' The Try covers HIN_NM1, TANI_NM and the whole Select. A throw part-way through skips
        ' every later cell, and the ones already written are not rolled back.
        Try

            '初期値
            PO_sErrMsg = ""

            '------------------------------------------------------
            '構成品
            '------------------------------------------------------
            WK_Fld = m_SpdInfo.Fld(fldId.HIN_NM1)
            ' The target row is the block's first row plus the field's Dan offset, and the column
            ' is Retu. For example, PI_FirstRow 10 with Dan 1 targets grid row 11. This cell
            ' depends only on m_bGenkaOnlyEdit, so it is editable for every DENKU_CD unless that
            ' flag is True.
            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)

            '------------------------------------------------------
            '品ｺｰﾄﾞ
            '------------------------------------------------------
            WK_Fld = m_SpdInfo.Fld(fldId.TANI_NM)
            ' Locked for DENKU_CD "590" and whenever m_bGenkaOnlyEdit is True. A "590" row also
            ' falls into Case Else below, which locks the rest of the listed cells too.
            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, PI_tSpdHideFld.DENKU_CD <> "590" AndAlso Not m_bGenkaOnlyEdit)

            ' DENKU_CD is matched exactly as a string. The pairs 510/520, 511/521, 512/522 and
            ' 513/523 each share one rule set, and any other code goes to Case Else. A cell that a
            ' branch does not name keeps whatever state it had before this call.
            Select Case PI_tSpdHideFld.DENKU_CD

                ' The widest rule set. It is the only branch that can unlock OFF_YMD_Btn, and the
                ' only named branch that writes the KIHON_, HOSYO_ and HAIT_KBN_NM cells with
                ' conditions.
                Case "510", "520"
                    '------------------------------------------------------
                    '在庫状況
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.SYUKKA_RM)
                    ' Three conditions must all hold: the item needs stock (Hin_ZAIKO_YOUHI =
                    ' Need), m_bGenkaOnlyEdit is False, and HIN_SYU_BNR is below 101. For example,
                    ' HIN_SYU_BNR 100 can unlock the cell, while 101 locks it.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, (PI_tSpdHideFld.Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need) AndAlso Not m_bGenkaOnlyEdit _
                                                                                                    AndAlso (PI_tSpdHideFld.HIN_SYU_BNR < 101))

                    '------------------------------------------------------
                    '単品
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.KIKAKU)
                    ' Uses the same HIN_SYU_BNR < 101 cut as SYUKKA_RM, but tests the item's
                    ' Hin_TANPIN_FL instead of its stock need.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, PI_tSpdHideFld.Hin_TANPIN_FL AndAlso Not m_bGenkaOnlyEdit _
                                                                                                    AndAlso (PI_tSpdHideFld.HIN_SYU_BNR < 101))

                    ' When gunyUSE_SOUKO is not Ari, SOUKO_RM is not written at all, here or in
                    ' any other branch, Case Else included. It then keeps its earlier state.
                    If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        '------------------------------------------------------
                        '倉庫
                        '------------------------------------------------------
                        WK_Fld = m_SpdInfo.Fld(fldId.SOUKO_RM)
                        ' Uses the same three conditions as SYUKKA_RM above, so in this branch the
                        ' two cells always end in the same state.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, (PI_tSpdHideFld.Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need) AndAlso Not m_bGenkaOnlyEdit _
                                                                                                        AndAlso (PI_tSpdHideFld.HIN_SYU_BNR < 101))
                    End If

                    '------------------------------------------------------
                    '数量
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HIN_SYU_RM)
                    ' Editable only when RENTAL_FL is 0. A row with RENTAL_FL 1 locks this cell
                    ' even when m_bGenkaOnlyEdit is False.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, PI_tSpdHideFld.RENTAL_FL = 0 AndAlso Not m_bGenkaOnlyEdit)

                    '------------------------------------------------------
                    '期間
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HAIT_KBN_NM)
                    ' Requires HIN_SYU_BNR to be exactly 0, which is stricter than the < 101 test
                    ' above. For example, 50 locks HAIT_KBN_NM while SYUKKA_RM may still unlock.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, PI_tSpdHideFld.HIN_SYU_BNR = 0 _
                                                                                                    AndAlso Not m_bGenkaOnlyEdit)
                    '------------------------------------------------------
                    '納入日
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.OFF_YMD_Btn)

                    '対応日付（スペース）セット
                    Call Com06.Com06_CorrespondingDay(m_UriNew.START_YMD, 1)
                    '切り替え日（リース期間（年）＋開始日でセット）
                    Call Com06.Com06_KirikaeDay(PI_tSpdHideFld.JyuStartYmd, PI_tSpdHideFld.JyuKirikaeNissu)

                    ' Unlocks only for a rental row (RENTAL_FL 1) that is not AkaMeis, has
                    ' JyuHosyoNissu 0, and has a HIN_SYU_BNR of Rent_Higime,
                    ' Rent_TukigimeHiwariNew or Rent_TukigimeKirikae. Any other HIN_SYU_BNR locks
                    ' it. m_bGenkaOnlyEdit True also locks it.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit AndAlso PI_tSpdHideFld.RENTAL_FL = 1 _
                                                                                                        AndAlso PI_tSpdHideFld.RENT_MEIS_TYPE <> FKDef.genmRentMeisType.AkaMeis _
                                                                                                        AndAlso PI_tSpdHideFld.JyuHosyoNissu = 0 _
                        AndAlso (PI_tSpdHideFld.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Higime _
                                 OrElse PI_tSpdHideFld.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew _
                                 OrElse PI_tSpdHideFld.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_TukigimeKirikae))

                    '------------------------------------------------------
                    '取日
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.GENTANKA)
                    ' Ignores m_bGenkaOnlyEdit and depends only on the setting at index 6 of
                    ' Hyoji_ItemValue. It can therefore stay editable while that flag locks most
                    ' other cells.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, g_Settei.Hyoji_ItemValue(6))

                    '------------------------------------------------------
                    '出庫日
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.GENKA)
                    ' Uses the same rule as GENTANKA, so these two cells always match after each
                    ' of the 510 and 511 branches.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, g_Settei.Hyoji_ItemValue(6))

                    '------------------------------------------------------
                    '仮受日付
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.TANKA)
                    ' TANKA, and KIN in the next step, depend only on m_bGenkaOnlyEdit, in this
                    ' branch and in the other three named branches.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)

                    '------------------------------------------------------
                    '仮受数
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.KIN)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)

                    '------------------------------------------------------
                    '継続
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.KIHON_GENTANKA)
                    ' The KIHON_ cells open only when m_UriNew.KEIZOKU_FL is 0 and HIN_SYU_BNR is
                    ' 101 or more, the opposite of the < 101 cut above. For example, HIN_SYU_BNR
                    ' 101 with KEIZOKU_FL 0 can unlock this cell while SYUKKA_RM is locked.
                    ' KIHON_GENTANKA and KIHON_GENKA test the index-6 setting rather than
                    ' m_bGenkaOnlyEdit.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, m_UriNew.KEIZOKU_FL = 0 AndAlso PI_tSpdHideFld.HIN_SYU_BNR >= 101 _
                                                                                                    AndAlso g_Settei.Hyoji_ItemValue(6))

                    '------------------------------------------------------
                    '継開始期間
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.KIHON_GENKA)
                    ' Uses the same rule as KIHON_GENTANKA, so it too can stay open when
                    ' m_bGenkaOnlyEdit is True.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, m_UriNew.KEIZOKU_FL = 0 AndAlso PI_tSpdHideFld.HIN_SYU_BNR >= 101 _
                                                                                                    AndAlso g_Settei.Hyoji_ItemValue(6))

                    '------------------------------------------------------
                    '継終了期間
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.KIHON_TANKA)
                    ' Swaps the index-6 setting for Not m_bGenkaOnlyEdit. With that flag True,
                    ' KIHON_TANKA locks while KIHON_GENTANKA and KIHON_GENKA may stay open.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, m_UriNew.KEIZOKU_FL = 0 AndAlso PI_tSpdHideFld.HIN_SYU_BNR >= 101 _
                                                                                                    AndAlso Not m_bGenkaOnlyEdit)

                    '------------------------------------------------------
                    '継日数
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.KIHON_KIN)
                    ' KIHON_KIN needs both Not m_bGenkaOnlyEdit and the setting at index 8, on top
                    ' of the KEIZOKU_FL and HIN_SYU_BNR tests. It is the only cell here that reads
                    ' index 8.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, m_UriNew.KEIZOKU_FL = 0 AndAlso PI_tSpdHideFld.HIN_SYU_BNR >= 101 _
                                                                                                    AndAlso Not m_bGenkaOnlyEdit _
                                                                                                    AndAlso g_Settei.Hyoji_ItemValue(8))

                    '------------------------------------------------------
                    '保証期間
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HOSYO_GENTANKA)
                    ' The HOSYO_ cells need HIN_SYU_BNR of 101 or more, but unlike the KIHON_
                    ' cells they do not read KEIZOKU_FL. This cell also requires Hin_HOSYO_TYPE_FL
                    ' to be TeiGaku, and it uses the index-6 setting instead of m_bGenkaOnlyEdit.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, PI_tSpdHideFld.HIN_SYU_BNR >= 101 _
                                                                                                    AndAlso PI_tSpdHideFld.Hin_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku _
                                                                                                    AndAlso g_Settei.Hyoji_ItemValue(6))

                    '------------------------------------------------------
                    '保日数
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HOSYO_GENKA)
                    ' Drops the TeiGaku test that HOSYO_GENTANKA and HOSYO_TANKA have. It can open
                    ' for any HIN_SYU_BNR of 101 or more when the index-6 setting allows, even
                    ' with m_bGenkaOnlyEdit True.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, PI_tSpdHideFld.HIN_SYU_BNR >= 101 _
                                                                                                    AndAlso g_Settei.Hyoji_ItemValue(6))

                    '------------------------------------------------------
                    '保証終了日
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HOSYO_TANKA)
                    ' Uses the same HIN_SYU_BNR and TeiGaku tests as HOSYO_GENTANKA, but with Not
                    ' m_bGenkaOnlyEdit in place of the index-6 setting.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, PI_tSpdHideFld.HIN_SYU_BNR >= 101 _
                                                                                                    AndAlso PI_tSpdHideFld.Hin_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku _
                                                                                                    AndAlso Not m_bGenkaOnlyEdit)
                    '------------------------------------------------------
                    '倉庫止
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HOSYO_KIN)
                    ' Needs only HIN_SYU_BNR of 101 or more and m_bGenkaOnlyEdit False, with no
                    ' TeiGaku test.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, PI_tSpdHideFld.HIN_SYU_BNR >= 101 _
                                                                                                    AndAlso Not m_bGenkaOnlyEdit)

                    WK_Fld = m_SpdInfo.Fld(fldId.KAZEI_RM)
                    ' KAZEI_RM depends only on m_bGenkaOnlyEdit, as it does in the 511 and 513
                    ' branches.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)

                    WK_Fld = m_SpdInfo.Fld(fldId.HOSYO_KAZEI_RM)
                    ' Uses the same rule as HOSYO_KIN. This branch is the only place outside Case
                    ' Else that writes HOSYO_KAZEI_RM.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, PI_tSpdHideFld.HIN_SYU_BNR >= 101 _
                                                                                                    AndAlso Not m_bGenkaOnlyEdit)

                    WK_Fld = m_SpdInfo.Fld(fldId.SIRSK_RM)
                    ' Here SIRSK_RM also needs the setting at index 11. In the 511 and 513
                    ' branches it depends only on m_bGenkaOnlyEdit.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit _
                                                                                                    AndAlso g_Settei.Hyoji_ItemValue(11))

                    '------------------------------------------------------
                    '終納入日
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HOSYO_KIKAN_FROM)
                    ' This cell is only ever set to True here. When the test fails it is not
                    ' written, so it keeps its previous state. The test needs RENTAL_FL 1, TeiGaku
                    ' and not AkaMeis, and it does not read m_bGenkaOnlyEdit or HIN_SYU_BNR.
                    If PI_tSpdHideFld.RENTAL_FL = 1 AndAlso PI_tSpdHideFld.Hin_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku _
                        AndAlso PI_tSpdHideFld.RENT_MEIS_TYPE <> FKDef.genmRentMeisType.AkaMeis Then

                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, True)
                    End If

                    '------------------------------------------------------
                    '終返却日
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HOSYO_KIKAN_TO)
                    ' Follows the same one-way rule as HOSYO_KIKAN_FROM. Case Else is the only
                    ' place that sets these two cells to False.
                    If PI_tSpdHideFld.RENTAL_FL = 1 AndAlso PI_tSpdHideFld.Hin_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku _
                        AndAlso PI_tSpdHideFld.RENT_MEIS_TYPE <> FKDef.genmRentMeisType.AkaMeis Then

                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, True)
                    End If

                ' A smaller rule set that writes no KIHON_, HOSYO_, HAIT_KBN_NM, OFF_YMD_Btn or
                ' HOSYO_KAZEI_RM cells, so those keep their earlier state. Of the cells it writes,
                ' only SYUKKA_RM tests HIN_SYU_BNR.
                Case "511", "521"

                    '------------------------------------------------------
                    '在庫状況
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.SYUKKA_RM)
                    ' Drops the stock-need test used in the 510 branch, so only m_bGenkaOnlyEdit
                    ' and HIN_SYU_BNR < 101 decide.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit _
                                                                                                    AndAlso (PI_tSpdHideFld.HIN_SYU_BNR < 101))

                    '------------------------------------------------------
                    '単品
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.KIKAKU)
                    ' Has no HIN_SYU_BNR cut, unlike the 510 branch. For example, HIN_SYU_BNR 150
                    ' with Hin_TANPIN_FL True unlocks KIKAKU here but locks it for a 510 row.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, PI_tSpdHideFld.Hin_TANPIN_FL AndAlso Not m_bGenkaOnlyEdit)

                    If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        '------------------------------------------------------
                        '倉庫
                        '------------------------------------------------------
                        WK_Fld = m_SpdInfo.Fld(fldId.SOUKO_RM)
                        ' Tests stock need and m_bGenkaOnlyEdit only, with no HIN_SYU_BNR cut.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, (PI_tSpdHideFld.Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need) AndAlso Not m_bGenkaOnlyEdit)
                    End If

                    '------------------------------------------------------
                    '数量
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HIN_SYU_RM)
                    ' HIN_SYU_RM ignores RENTAL_FL here, so a rental row can still edit it when
                    ' the flag is False.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)

                    '------------------------------------------------------
                    '取日
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.GENTANKA)
                    ' GENTANKA and GENKA follow the index-6 setting alone, as in the 510 branch.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, g_Settei.Hyoji_ItemValue(6))

                    '------------------------------------------------------
                    '出庫日
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.GENKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, g_Settei.Hyoji_ItemValue(6))

                    '------------------------------------------------------
                    '仮受日付
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.TANKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)

                    '------------------------------------------------------
                    '仮受数
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.KIN)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)

                    WK_Fld = m_SpdInfo.Fld(fldId.KAZEI_RM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)

                    WK_Fld = m_SpdInfo.Fld(fldId.SIRSK_RM)
                    ' SIRSK_RM depends only on m_bGenkaOnlyEdit here, with no index-11 setting.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)


                ' Writes no KIKAKU, GENTANKA, GENKA, KAZEI_RM or SIRSK_RM, so those keep their
                ' earlier state. It is the only named branch that writes NISSU.
                Case "512", "522"
                    '------------------------------------------------------
                    '在庫状況
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.SYUKKA_RM)
                    ' Uses the same rule as the 511 branch: m_bGenkaOnlyEdit False and HIN_SYU_BNR
                    ' below 101.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit _
                                                                                                    AndAlso (PI_tSpdHideFld.HIN_SYU_BNR < 101))

                    If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        '------------------------------------------------------
                        '倉庫
                        '------------------------------------------------------
                        WK_Fld = m_SpdInfo.Fld(fldId.SOUKO_RM)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, (PI_tSpdHideFld.Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need) AndAlso Not m_bGenkaOnlyEdit)
                    End If

                    '------------------------------------------------------
                    '数量
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HIN_SYU_RM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)

                    WK_Fld = m_SpdInfo.Fld(fldId.NISSU)
                    ' NISSU depends only on m_bGenkaOnlyEdit. Case Else locks it, and the 510, 511
                    ' and 513 branches leave it unchanged.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)

                    '------------------------------------------------------
                    '仮受日付
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.TANKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)

                    '------------------------------------------------------
                    '仮受数
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.KIN)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)


                ' Writes only SYUKKA_RM, HIN_SYU_RM, TANKA, KIN, KAZEI_RM and SIRSK_RM. KIKAKU and
                ' SOUKO_RM are not touched, even when gunyUSE_SOUKO is Ari.
                Case "513", "523"
                    '------------------------------------------------------
                    '在庫状況
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.SYUKKA_RM)
                    ' Uses the same HIN_SYU_BNR < 101 and flag test as the 511 and 512 branches.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit _
                                                                                                    AndAlso (PI_tSpdHideFld.HIN_SYU_BNR < 101))

                    '------------------------------------------------------
                    '数量
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HIN_SYU_RM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)

                    '------------------------------------------------------
                    '仮受日付
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.TANKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)

                    '------------------------------------------------------
                    '仮受数
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.KIN)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)

                    WK_Fld = m_SpdInfo.Fld(fldId.KAZEI_RM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)

                    WK_Fld = m_SpdInfo.Fld(fldId.SIRSK_RM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, Not m_bGenkaOnlyEdit)

                ' Locks every cell this Select manages, with no conditions. SOUKO_RM is still
                ' skipped when gunyUSE_SOUKO is not Ari. HIN_NM1 and TANI_NM were set before the
                ' Select and are not re-locked here.
                Case Else

                    '------------------------------------------------------
                    '在庫状況
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.SYUKKA_RM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    '------------------------------------------------------
                    '単品
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.KIKAKU)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        '------------------------------------------------------
                        '倉庫
                        '------------------------------------------------------
                        WK_Fld = m_SpdInfo.Fld(fldId.SOUKO_RM)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)
                    End If

                    '------------------------------------------------------
                    '価格
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.SUR)
                    ' SUR is written only in this branch, so for the named DENKU_CD codes it keeps
                    ' whatever state it had before.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    '------------------------------------------------------
                    '数量
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HIN_SYU_RM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    '------------------------------------------------------
                    '期間
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HAIT_KBN_NM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)
                    '------------------------------------------------------
                    '納入日
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.OFF_YMD_Btn)
                    ' OFF_YMD_Btn is locked here without conditions. The 510 branch is the only
                    ' other place that writes it.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    WK_Fld = m_SpdInfo.Fld(fldId.NISSU)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    '------------------------------------------------------
                    '取日
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.GENTANKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    '------------------------------------------------------
                    '出庫日
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.GENKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    '------------------------------------------------------
                    '仮受日付
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.TANKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    '------------------------------------------------------
                    '仮受数
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.KIN)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    '------------------------------------------------------
                    '継続
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.KIHON_GENTANKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    '------------------------------------------------------
                    '継開始期間
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.KIHON_GENKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    '------------------------------------------------------
                    '継終了期間
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.KIHON_TANKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    '------------------------------------------------------
                    '継日数
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.KIHON_KIN)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    '------------------------------------------------------
                    '保証期間
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HOSYO_GENTANKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    '------------------------------------------------------
                    '保日数
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HOSYO_GENKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    '------------------------------------------------------
                    '保証終了日
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HOSYO_TANKA)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    '------------------------------------------------------
                    '倉庫止
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HOSYO_KIN)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    WK_Fld = m_SpdInfo.Fld(fldId.KAZEI_RM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    WK_Fld = m_SpdInfo.Fld(fldId.HOSYO_KAZEI_RM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    WK_Fld = m_SpdInfo.Fld(fldId.SIRSK_RM)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    '------------------------------------------------------
                    '終納入日
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HOSYO_KIKAN_FROM)
                    ' Unlike the 510 branch, which only ever sets True, this sets the cell to
                    ' False without conditions.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

                    '------------------------------------------------------
                    '終返却日
                    '------------------------------------------------------
                    WK_Fld = m_SpdInfo.Fld(fldId.HOSYO_KIKAN_TO)
                    ' Same as HOSYO_KIKAN_FROM: this is the only path that sets HOSYO_KIKAN_TO to
                    ' False.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + WK_Fld.Dan, WK_Fld.Retu, False)

            End Select

            ' Reached only when every call above returned without throwing, whichever branch ran.
            WK_iRet = 0

        Catch ex As Exception
            ' The StackTrace is built inside the catch, so frame 0 is the method running this
            ' code. The message therefore names this function, not the SpdComm routine that may
            ' have thrown.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The message is the exception text, a blank line, the reflected type's name, a line
            ' break, then the method name.
            PO_sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        ' Gives 0 or -255, and any exception is reported only through PO_sErrMsg.
        Return WK_iRet

    End Function


#End Region
End Class
