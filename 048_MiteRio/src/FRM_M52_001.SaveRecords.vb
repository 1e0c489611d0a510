' Collects product master edits from the form and hands them to HinWriteList as one list. In the
' grid mode (Itiran), each spreadsheet row is classified as an add, update or delete from its
' tracking, delete and change columns, and only flagged rows are copied into gtypHin records. In
' the single-record mode (Kobetu), one record is built from the detail controls and is an add or
' an update depending on lblMode. An operation log entry is written for each record before the
' list reaches HinWriteList. Any exception text or message left in strMsg is shown once, in the
' Finally block.
Imports MiteRio.DispOk
Imports FarPoint.Win.Spread
Imports MiteRio.FKDef
Imports MiteRio.MDL_M52_Hin
Imports MiteRio.MDL_ImageControl
Imports MiteRio.FK01
Imports FarPoint.Win.Spread.CellType
Imports VBReport.Extensibility.SpreadJ
Imports MiteRio.MstDef
Imports GrapeCity.Win.Editors
Imports FarPoint.Utility
Imports System.Math

Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

#Region " --- 変数･データ定義 ---"

#End Region

#Region " --- 更新関連処理 ---"

#Region " --- 更新関連処理 ---"

    ''' <summary>
    ''' Returns 0 only when the list is built and HinWriteList does not report a negative result.
    ''' Every other path, including an exception or a failed write, returns the -255 set below. When
    ''' m_curTaisyo matches neither case, an empty list is passed to HinWriteList.
    ''' </summary>
    Private Function KousinHin() As Integer
        Dim strMsg As String = ""
        ' Failure is the default, so every early exit or exception leaves -255 without having to
        ' set it.
        KousinHin = -255

        Dim lstMst As New List(Of CLS_M52_Hin.gtypHin)
        ' A single buffer is reset with Initialize(False) before each record is filled, so values
        ' from the previous row do not carry over.
        Dim mstBuf As New CLS_M52_Hin.gtypHin
        Dim row As Integer
        Dim sht As SheetView
        Try
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    sht = spdMaster.ActiveSheet()
                    ' With add permission the last sheet row is left out of the scan. For example,
                    ' with 10 rows the loop covers rows 0 to 8. Without add permission maxRow
                    ' becomes RowCount - 1, so all rows 0 to 9 are scanned.
                    Dim maxRow As Integer = sht.RowCount - 2

                    If m_kengenAdd = False Then
                        maxRow = sht.RowCount - 1
                    End If

                    For row = 0 To maxRow
                        ' The reset must run before the branches below, because the later
                        ' KousinSiji <> 0 test relies on it being zero when no branch sets it.
                        mstBuf.Initialize(False)

                        '削除チェック入力時は強制削除
                        If sht.Cells(row, m_trkCol).Text = "" Then
                            ' A row with an empty tracking cell is treated as new. If its delete
                            ' box is also checked, no instruction is set, so the row is dropped
                            ' rather than sent as a delete.
                            If CBool(sht.Cells(row, m_delCol).Value) = False Then
                                mstBuf.KousinSiji = defKousin.Add
                            End If
                        ElseIf CBool(sht.Cells(row, m_delCol).Value) = True Then
                            ' For a tracked row, the delete check is tested before the change
                            ' flag, so a row that is both changed and marked for deletion is
                            ' deleted.
                            mstBuf.KousinSiji = defKousin.Del
                        ElseIf CInt(sht.Cells(row, m_chgCol).Value) = 1 Then
                            ' The change column must hold exactly 1. Tracked rows that are neither
                            ' deleted nor changed get no instruction and are skipped.
                            mstBuf.KousinSiji = defKousin.Upd
                        End If

                        ' Only rows given an instruction above are collected. The code column is
                        ' read for every instruction, because a delete needs nothing else.
                        If mstBuf.KousinSiji <> 0 Then
                            mstBuf.CD = sht.Cells(row, 3).Text
                            ' Field values are copied only for adds and updates. A delete record
                            ' carries just CD plus whatever Initialize left, and that includes the
                            ' JIGYOU_CD printed in its log line.
                            If (mstBuf.KousinSiji = defKousin.Add) Or (mstBuf.KousinSiji = defKousin.Upd) Then
                                mstBuf.NM1 = sht.Cells(row, 6).Text
                                mstBuf.KM = sht.Cells(row, 7).Text
                                mstBuf.RM = sht.Cells(row, 8).Text
                                mstBuf.HIN_SYU_CD = sht.Cells(row, 9).Text
                                mstBuf.HIN_BNR_CD1 = sht.Cells(row, 4).Text
                                mstBuf.HIN_BNR_CD2 = sht.Cells(row, 18).Text
                                mstBuf.HIN_BNR_CD3 = sht.Cells(row, 20).Text
                                mstBuf.GAZO_PATH = sht.Cells(row, 23).Text
                                mstBuf.COMMENT = sht.Cells(row, 24).Text
                                mstBuf.TANI_NM = sht.Cells(row, 11).Text
                                mstBuf.TANI_JUR = sht.Cells(row, 22).Value
                                ' The flag is True only when the cell's value, converted to a
                                ' string, is exactly "1". Any other value, including an empty
                                ' cell, gives False.
                                mstBuf.TANPIN_FL = CStr(sht.Cells(row, 16).Value) = "1"
                                mstBuf.KIZAI_FL = sht.Cells(row, 12).Value
                                mstBuf.NOUHIN_PRIN_FL = sht.Cells(row, 25).Value
                                mstBuf.SYUKKA_PRIN_FL = sht.Cells(row, 27).Value
                                mstBuf.HIN_KBN1 = sht.Cells(row, 31).Text
                                mstBuf.HIN_KBN2 = sht.Cells(row, 32).Text
                                mstBuf.HIN_KBN3 = sht.Cells(row, 33).Text
                                mstBuf.HIN_KBN4 = sht.Cells(row, 34).Text
                                mstBuf.HIN_KBN5 = sht.Cells(row, 35).Text
                                mstBuf.JIGYOU_CD = sht.Cells(row, 29).Text
                                mstBuf.ZAIKO_YOUHI = sht.Cells(row, 14).Value
                                mstBuf.KAZEI_URICD = sht.Cells(row, 44).Text
                                mstBuf.KAZEI_SIRCD = sht.Cells(row, 46).Text
                                mstBuf.KAZEI_URICD_HOSYO = sht.Cells(row, 48).Text
                                mstBuf.HIRI_SUR = sht.Cells(row, 108).Value
                                mstBuf.LEAD_TIME = sht.Cells(row, 109).Value
                                mstBuf.KNG_HSU_FL = sht.Cells(row, 36).Value
                                mstBuf.KAKERITU_YOUHI = sht.Cells(row, 38).Value
                                mstBuf.TANA_HOU = sht.Cells(row, 42).Value
                                mstBuf.GENKA_HOU = sht.Cells(row, 40).Value
                                mstBuf.HOSYO_TYPE_FL = sht.Cells(row, 50).Value
                                mstBuf.HOSYO_RITU = sht.Cells(row, 52).Value
                                ' CInt turns an empty cell (Nothing) into 0, but non-numeric text
                                ' here raises an exception that ends the whole save through the
                                ' Catch block.
                                mstBuf.HOSYO_NISSU = CInt(sht.Cells(row, 53).Value)
                                mstBuf.BIKOU = sht.Cells(row, 54).Text
                                mstBuf.BIKOU2 = sht.Cells(row, 55).Text
                                mstBuf.BIKOU3 = sht.Cells(row, 56).Text
                                mstBuf.TOKSK_CD = sht.Cells(row, 57).Text
                                mstBuf.SIRSK_CD = sht.Cells(row, 59).Text
                                ' The check cell is converted with CBool and stored as 1 or 0
                                ' rather than as a Boolean.
                                mstBuf.SYOKEIHI_FL = IIf(CBool(sht.Cells(row, 61).Value) = True, 1, 0)
                                mstBuf.BUGYO_KARI_KMK = sht.Cells(row, 62).Text
                                mstBuf.DAIJIN_KARI_KMK = sht.Cells(row, 63).Text
                                mstBuf.YAYOI_KARI_KMK = sht.Cells(row, 64).Text
                                ' The same check column 65 feeds all three HJO flags, so they
                                ' always hold the same value for a grid row. The detail path
                                ' likewise uses one checkbox for all three.
                                mstBuf.BUGYO_KARI_HJO_FL = IIf(CBool(sht.Cells(row, 65).Value) = True, 1, 0)
                                mstBuf.DAIJIN_KARI_HJO_FL = IIf(CBool(sht.Cells(row, 65).Value) = True, 1, 0)
                                mstBuf.YAYOI_KARI_HJO_FL = IIf(CBool(sht.Cells(row, 65).Value) = True, 1, 0)
                                mstBuf.BUGYO_KARI_HJO = sht.Cells(row, 66).Text
                                mstBuf.DAIJIN_KARI_HJO = sht.Cells(row, 67).Text
                                mstBuf.YAYOI_KARI_HJO = sht.Cells(row, 68).Text
                                ' Columns 69 to 107 hold the price fields in blocks of six: base,
                                ' KIHON, HOSYO, RENT, HI and TUKI, each ordered HGEN, HURI, then
                                ' URI 1 to 4. HSIR follows the first block at 75, and MESSON and
                                ' ZAIKO take 106 and 107. Changing the sheet layout means shifting
                                ' these indexes together.
                                mstBuf.HGEN_TNK_NUKI = sht.Cells(row, 69).Value
                                mstBuf.HURI_TNK_NUKI = sht.Cells(row, 70).Value
                                mstBuf.URI_TNK1_NUKI = sht.Cells(row, 71).Value
                                mstBuf.URI_TNK2_NUKI = sht.Cells(row, 72).Value
                                mstBuf.URI_TNK3_NUKI = sht.Cells(row, 73).Value
                                mstBuf.URI_TNK4_NUKI = sht.Cells(row, 74).Value
                                mstBuf.HSIR_TNK_NUKI = sht.Cells(row, 75).Value
                                mstBuf.HGEN_TNK_NUKI_KIHON = sht.Cells(row, 76).Value
                                mstBuf.HURI_TNK_NUKI_KIHON = sht.Cells(row, 77).Value
                                mstBuf.URI_TNK1_NUKI_KIHON = sht.Cells(row, 78).Value
                                mstBuf.URI_TNK2_NUKI_KIHON = sht.Cells(row, 79).Value
                                mstBuf.URI_TNK3_NUKI_KIHON = sht.Cells(row, 80).Value
                                mstBuf.URI_TNK4_NUKI_KIHON = sht.Cells(row, 81).Value
                                mstBuf.HGEN_TNK_NUKI_HOSYO = sht.Cells(row, 82).Value
                                mstBuf.HURI_TNK_NUKI_HOSYO = sht.Cells(row, 83).Value
                                mstBuf.URI_TNK1_NUKI_HOSYO = sht.Cells(row, 84).Value
                                mstBuf.URI_TNK2_NUKI_HOSYO = sht.Cells(row, 85).Value
                                mstBuf.URI_TNK3_NUKI_HOSYO = sht.Cells(row, 86).Value
                                mstBuf.URI_TNK4_NUKI_HOSYO = sht.Cells(row, 87).Value
                                mstBuf.HGEN_TNK_NUKI_RENT = sht.Cells(row, 88).Value
                                mstBuf.HURI_TNK_NUKI_RENT = sht.Cells(row, 89).Value
                                mstBuf.URI_TNK1_NUKI_RENT = sht.Cells(row, 90).Value
                                mstBuf.URI_TNK2_NUKI_RENT = sht.Cells(row, 91).Value
                                mstBuf.URI_TNK3_NUKI_RENT = sht.Cells(row, 92).Value
                                mstBuf.URI_TNK4_NUKI_RENT = sht.Cells(row, 93).Value
                                mstBuf.HGEN_TNK_NUKI_HI = sht.Cells(row, 94).Value
                                mstBuf.HURI_TNK_NUKI_HI = sht.Cells(row, 95).Value
                                mstBuf.URI_TNK1_NUKI_HI = sht.Cells(row, 96).Value
                                mstBuf.URI_TNK2_NUKI_HI = sht.Cells(row, 97).Value
                                mstBuf.URI_TNK3_NUKI_HI = sht.Cells(row, 98).Value
                                mstBuf.URI_TNK4_NUKI_HI = sht.Cells(row, 99).Value
                                mstBuf.HGEN_TNK_NUKI_TUKI = sht.Cells(row, 100).Value
                                mstBuf.HURI_TNK_NUKI_TUKI = sht.Cells(row, 101).Value
                                mstBuf.URI_TNK1_NUKI_TUKI = sht.Cells(row, 102).Value
                                mstBuf.URI_TNK2_NUKI_TUKI = sht.Cells(row, 103).Value
                                mstBuf.URI_TNK3_NUKI_TUKI = sht.Cells(row, 104).Value
                                mstBuf.URI_TNK4_NUKI_TUKI = sht.Cells(row, 105).Value
                                mstBuf.MESSON_TNK_NUKI = sht.Cells(row, 106).Value
                                mstBuf.ZAIKO_TNK_NUKI = sht.Cells(row, 107).Value
                                mstBuf.SIYO_KBN = sht.Cells(row, 110).Value
                                ' Accessory codes sit in columns 112 to 121 and their quantities
                                ' in 122 to 131, so accessory n uses column 111 + n for its code
                                ' and 121 + n for its quantity.
                                mstBuf.HIN_CD_ACCESSORY_1 = sht.Cells(row, 112).Text
                                mstBuf.HIN_CD_ACCESSORY_2 = sht.Cells(row, 113).Text
                                mstBuf.HIN_CD_ACCESSORY_3 = sht.Cells(row, 114).Text
                                mstBuf.HIN_CD_ACCESSORY_4 = sht.Cells(row, 115).Text
                                mstBuf.HIN_CD_ACCESSORY_5 = sht.Cells(row, 116).Text
                                mstBuf.HIN_CD_ACCESSORY_6 = sht.Cells(row, 117).Text
                                mstBuf.HIN_CD_ACCESSORY_7 = sht.Cells(row, 118).Text
                                mstBuf.HIN_CD_ACCESSORY_8 = sht.Cells(row, 119).Text
                                mstBuf.HIN_CD_ACCESSORY_9 = sht.Cells(row, 120).Text
                                mstBuf.HIN_CD_ACCESSORY_10 = sht.Cells(row, 121).Text
                                mstBuf.SUR_ACCESSORY_1 = sht.Cells(row, 122).Value
                                mstBuf.SUR_ACCESSORY_2 = sht.Cells(row, 123).Value
                                mstBuf.SUR_ACCESSORY_3 = sht.Cells(row, 124).Value
                                mstBuf.SUR_ACCESSORY_4 = sht.Cells(row, 125).Value
                                mstBuf.SUR_ACCESSORY_5 = sht.Cells(row, 126).Value
                                mstBuf.SUR_ACCESSORY_6 = sht.Cells(row, 127).Value
                                mstBuf.SUR_ACCESSORY_7 = sht.Cells(row, 128).Value
                                mstBuf.SUR_ACCESSORY_8 = sht.Cells(row, 129).Value
                                mstBuf.SUR_ACCESSORY_9 = sht.Cells(row, 130).Value
                                mstBuf.SUR_ACCESSORY_10 = sht.Cells(row, 131).Value

                                ' The input user comes from the global gstrInpMan rather than from
                                ' the sheet. CNTER is read from column 135 and passed through
                                ' unchanged.
                                mstBuf.INPMAN = gstrInpMan
                                mstBuf.CNTER = sht.Cells(row, 135).Value
                            End If
                            ' Grid-mode log entries are all tagged "登録". The operation kind goes
                            ' into the detail text together with the office and product codes.
                            Select Case mstBuf.KousinSiji
                                Case defKousin.Del
                                    FK01_WriteOpeLog("登録", "削除, 事業所コード: " & mstBuf.JIGYOU_CD & ", 商品コード: " & mstBuf.CD)
                                Case defKousin.Upd
                                    FK01_WriteOpeLog("登録", "更新, 事業所コード: " & mstBuf.JIGYOU_CD & ", 商品コード: " & mstBuf.CD)
                                Case defKousin.Add
                                    FK01_WriteOpeLog("登録", "追加, 事業所コード: " & mstBuf.JIGYOU_CD & ", 商品コード: " & mstBuf.CD)
                            End Select
                            ' The record is logged and queued here, but nothing is written to the
                            ' database until the whole sheet has been scanned.
                            lstMst.Add(mstBuf)
                        End If

                    Next

                ' The detail form has no delete path. lblMode decides between add and update, and
                ' the text must match "新規" exactly for a new record.
                Case enmTaisyo.Kobetu
                    mstBuf.Initialize(False)
                    If lblMode.Text = "新規" Then
                        mstBuf.KousinSiji = defKousin.Add
                    Else
                        mstBuf.KousinSiji = defKousin.Upd
                    End If
                    '詳細情報出力
                    mstBuf.CD = txtCd.Text
                    ' Name and note fields are trimmed here, but the grid path copies cell text
                    ' untrimmed, so the same data can reach HinWriteList with or without
                    ' surrounding spaces.
                    mstBuf.NM1 = Trim(txtNm1.Text)
                    mstBuf.KM = Trim(txtKm.Text)
                    mstBuf.RM = Trim(txtRm.Text)
                    ' Each combo box supplies its Tag rather than its display text. If a combo has
                    ' no selection, SelectedItem is Nothing and reading Tag throws, which the
                    ' Catch block reports.
                    mstBuf.HIN_SYU_CD = cboHinSyuCd.SelectedItem.Tag
                    mstBuf.HIN_BNR_CD1 = txtHinBnrCd1.Text
                    mstBuf.HIN_BNR_CD2 = txtHinBnrCd2.Text
                    mstBuf.HIN_BNR_CD3 = txtHinBnrCd3.Text
                    mstBuf.TANI_NM = Trim(cboTaniNm.Text)
                    mstBuf.GAZO_PATH = Trim(txtGazoPath.Text)
                    mstBuf.COMMENT = Trim(txtComment.Text)
                    ' The Tag is compared as a string, so both a numeric 1 and the text "1" give
                    ' True.
                    mstBuf.TANPIN_FL = CStr(cboTanpinFl.SelectedItem.Tag) = "1"
                    mstBuf.KIZAI_FL = cboKizaiFl.SelectedItem.Tag
                    mstBuf.NOUHIN_PRIN_FL = cboNouhinPrinFl.SelectedItem.Tag
                    mstBuf.SYUKKA_PRIN_FL = cboSyukkaPrinFl.SelectedItem.Tag
                    mstBuf.JIGYOU_CD = cboJigyou.SelectedItem.Tag
                    mstBuf.ZAIKO_YOUHI = cboZaikoYouhi.SelectedItem.Tag
                    mstBuf.KAZEI_URICD = cboKazeiUricd.SelectedItem.Tag
                    mstBuf.KAZEI_SIRCD = cboKazeiSircd.SelectedItem.Tag
                    mstBuf.KAZEI_URICD_HOSYO = cboKazeiUricdHosyo.SelectedItem.Tag
                    mstBuf.HOSYO_TYPE_FL = cboHosyoTypeFl.SelectedItem.Tag
                    ' Numeric editor values are assigned directly. Whether an empty editor is
                    ' accepted depends on the field types in gtypHin.
                    mstBuf.HOSYO_RITU = txtHosyoRitu.Value
                    mstBuf.HOSYO_NISSU = txtHosyoNissu.Value
                    mstBuf.HIN_KBN1 = txtHinKbn1.Text
                    mstBuf.HIN_KBN2 = txtHinKbn2.Text
                    mstBuf.HIN_KBN3 = txtHinKbn3.Text
                    mstBuf.HIN_KBN4 = txtHinKbn4.Text
                    mstBuf.HIN_KBN5 = txtHinKbn5.Text
                    mstBuf.TANI_JUR = txtTaniJur.Value
                    mstBuf.HIRI_SUR = txtHiriSur.Value

                    ' HATU_LOTTO is filled only in this detail path. Grid records keep whatever
                    ' Initialize(False) set.
                    mstBuf.HATU_LOTTO = CInt(txtHatuLotto.Value)
                    mstBuf.LEAD_TIME = txtLeadTime.Value

                    mstBuf.KNG_HSU_FL = cboKngHsuFl.SelectedItem.Tag
                    mstBuf.KAKERITU_YOUHI = cboKakerituYouhi.SelectedItem.Tag
                    mstBuf.TANA_HOU = cboTanaHou.SelectedItem.Tag
                    mstBuf.GENKA_HOU = cboGenkaHou.SelectedItem.Tag

                    mstBuf.BIKOU = txtBikou.Text
                    mstBuf.BIKOU2 = txtBikou2.Text
                    mstBuf.BIKOU3 = txtBikou3.Text
                    mstBuf.TOKSK_CD = txtTokskCd.Text
                    mstBuf.SIRSK_CD = txtSirskCd.Text
                    mstBuf.SYOKEIHI_FL = IIf(chkSyokeihiFl.Checked = True, 1, 0)
                    mstBuf.BUGYO_KARI_KMK = txtBugyoKariKmk.Text
                    mstBuf.DAIJIN_KARI_KMK = txtDaijinKariKmk.Text
                    mstBuf.YAYOI_KARI_KMK = txtYayoiKariKmk.Text
                    ' One checkbox sets all three HJO flags to the same 1 or 0, matching the
                    ' single grid column used above.
                    mstBuf.BUGYO_KARI_HJO_FL = IIf(chkKariHjoFl.Checked = True, 1, 0)
                    mstBuf.DAIJIN_KARI_HJO_FL = IIf(chkKariHjoFl.Checked = True, 1, 0)
                    mstBuf.YAYOI_KARI_HJO_FL = IIf(chkKariHjoFl.Checked = True, 1, 0)
                    mstBuf.BUGYO_KARI_HJO = txtBugyoKariHjo.Text
                    mstBuf.DAIJIN_KARI_HJO = txtDaijinKariHjo.Text
                    mstBuf.YAYOI_KARI_HJO = txtYayoiKariHjo.Text
                    mstBuf.HGEN_TNK_NUKI = txtHgenTnkNuki.Value
                    mstBuf.HURI_TNK_NUKI = txtHuriTnkNuki.Value
                    mstBuf.URI_TNK1_NUKI = txtUriTnk1_Nuki.Value
                    mstBuf.URI_TNK2_NUKI = txtUriTnk2_Nuki.Value
                    mstBuf.URI_TNK3_NUKI = txtUriTnk3_Nuki.Value
                    mstBuf.URI_TNK4_NUKI = txtUriTnk4_Nuki.Value
                    mstBuf.HSIR_TNK_NUKI = txtHsirTnkNuki.Value
                    mstBuf.HGEN_TNK_NUKI_KIHON = txtHgenTnkNukiKihon.Value
                    mstBuf.HURI_TNK_NUKI_KIHON = txtHuriTnkNukiKihon.Value
                    mstBuf.URI_TNK1_NUKI_KIHON = txtUriTnk1_NukiKihon.Value
                    mstBuf.URI_TNK2_NUKI_KIHON = txtUriTnk2_NukiKihon.Value
                    mstBuf.URI_TNK3_NUKI_KIHON = txtUriTnk3_NukiKihon.Value
                    mstBuf.URI_TNK4_NUKI_KIHON = txtUriTnk4_NukiKihon.Value
                    mstBuf.HGEN_TNK_NUKI_HOSYO = txtHgenTnkNukiHosyo.Value
                    mstBuf.HURI_TNK_NUKI_HOSYO = txtHuriTnkNukiHosyo.Value
                    mstBuf.URI_TNK1_NUKI_HOSYO = txtUriTnk1_NukiHosyo.Value
                    mstBuf.URI_TNK2_NUKI_HOSYO = txtUriTnk2_NukiHosyo.Value
                    mstBuf.URI_TNK3_NUKI_HOSYO = txtUriTnk3_NukiHosyo.Value
                    mstBuf.URI_TNK4_NUKI_HOSYO = txtUriTnk4_NukiHosyo.Value
                    mstBuf.HGEN_TNK_NUKI_RENT = txtHgenTnkNukiRent.Value
                    mstBuf.HURI_TNK_NUKI_RENT = txtHuriTnkNukiRent.Value
                    mstBuf.URI_TNK1_NUKI_RENT = txtUriTnk1_NukiRent.Value
                    mstBuf.URI_TNK2_NUKI_RENT = txtUriTnk2_NukiRent.Value
                    mstBuf.URI_TNK3_NUKI_RENT = txtUriTnk3_NukiRent.Value
                    mstBuf.URI_TNK4_NUKI_RENT = txtUriTnk4_NukiRent.Value
                    mstBuf.HGEN_TNK_NUKI_HI = txtHgenTnkNukiHi.Value
                    mstBuf.HURI_TNK_NUKI_HI = txtHuriTnkNukiHi.Value
                    mstBuf.URI_TNK1_NUKI_HI = txtUriTnk1_NukiHi.Value
                    mstBuf.URI_TNK2_NUKI_HI = txtUriTnk2_NukiHi.Value
                    mstBuf.URI_TNK3_NUKI_HI = txtUriTnk3_NukiHi.Value
                    mstBuf.URI_TNK4_NUKI_HI = txtUriTnk4_NukiHi.Value
                    mstBuf.HGEN_TNK_NUKI_TUKI = txtHgenTnkNukiTuki.Value
                    mstBuf.HURI_TNK_NUKI_TUKI = txtHuriTnkNukiTuki.Value
                    mstBuf.URI_TNK1_NUKI_TUKI = txtUriTnk1_NukiTuki.Value
                    mstBuf.URI_TNK2_NUKI_TUKI = txtUriTnk2_NukiTuki.Value
                    mstBuf.URI_TNK3_NUKI_TUKI = txtUriTnk3_NukiTuki.Value
                    mstBuf.URI_TNK4_NUKI_TUKI = txtUriTnk4_NukiTuki.Value
                    mstBuf.MESSON_TNK_NUKI = txtMessonTnkNuki.Value
                    mstBuf.ZAIKO_TNK_NUKI = txtZaikoTnkNuki.Value
                    ' Only the On radio button is tested. Any other state, including neither
                    ' button checked, stores SiyoOff.
                    If radSiyoOn.Checked = True Then
                        mstBuf.SIYO_KBN = genmSiyoKbn.SiyoOn
                    Else
                        mstBuf.SIYO_KBN = genmSiyoKbn.SiyoOff
                    End If
                    ' The accessory codes and quantities follow the same 1 to 10 pairing as grid
                    ' columns 112 to 131.
                    mstBuf.HIN_CD_ACCESSORY_1 = txtHinCd_Accessory_1.Text
                    mstBuf.HIN_CD_ACCESSORY_2 = txtHinCd_Accessory_2.Text
                    mstBuf.HIN_CD_ACCESSORY_3 = txtHinCd_Accessory_3.Text
                    mstBuf.HIN_CD_ACCESSORY_4 = txtHinCd_Accessory_4.Text
                    mstBuf.HIN_CD_ACCESSORY_5 = txtHinCd_Accessory_5.Text
                    mstBuf.HIN_CD_ACCESSORY_6 = txtHinCd_Accessory_6.Text
                    mstBuf.HIN_CD_ACCESSORY_7 = txtHinCd_Accessory_7.Text
                    mstBuf.HIN_CD_ACCESSORY_8 = txtHinCd_Accessory_8.Text
                    mstBuf.HIN_CD_ACCESSORY_9 = txtHinCd_Accessory_9.Text
                    mstBuf.HIN_CD_ACCESSORY_10 = txtHinCd_Accessory_10.Text
                    mstBuf.SUR_ACCESSORY_1 = txtSur_Accessory_1.Value
                    mstBuf.SUR_ACCESSORY_2 = txtSur_Accessory_2.Value
                    mstBuf.SUR_ACCESSORY_3 = txtSur_Accessory_3.Value
                    mstBuf.SUR_ACCESSORY_4 = txtSur_Accessory_4.Value
                    mstBuf.SUR_ACCESSORY_5 = txtSur_Accessory_5.Value
                    mstBuf.SUR_ACCESSORY_6 = txtSur_Accessory_6.Value
                    mstBuf.SUR_ACCESSORY_7 = txtSur_Accessory_7.Value
                    mstBuf.SUR_ACCESSORY_8 = txtSur_Accessory_8.Value
                    mstBuf.SUR_ACCESSORY_9 = txtSur_Accessory_9.Value
                    mstBuf.SUR_ACCESSORY_10 = txtSur_Accessory_10.Value

                    mstBuf.INPMAN = gstrInpMan
                    ' The counter label's text has its "回" suffix removed, so a label reading "3回"
                    ' gives CNTER "3".
                    mstBuf.CNTER = Replace(lblCnter.Text, "回", "")

                    ' Detail-mode logs use the operation itself as the tag and include only the
                    ' product code. Because there is no delete path, no Del case is needed.
                    Select Case mstBuf.KousinSiji
                        Case defKousin.Add
                            FK01_WriteOpeLog("追加", "商品コード: " & mstBuf.CD)
                        Case defKousin.Upd
                            FK01_WriteOpeLog("修正", "商品コード: " & mstBuf.CD)
                    End Select
                    lstMst.Add(mstBuf)
            End Select

            'データベース更新
            If HinWriteList(lstMst, strMsg) < 0 Then
                Exit Function
            End If

            ' Success is reported only after HinWriteList returns a non-negative value.
            KousinHin = 0

        Catch objExcept As Exception
            ' エラーのスタックトレースを取得
            Dim objTrace As StackTrace
            ' A new StackTrace is built inside the handler, so frame 0 is KousinHin itself. The
            ' message therefore names this method and its class, not the place the exception was
            ' thrown.
            Dim objFrame As StackFrame
            objTrace = New StackTrace()
            objFrame = objTrace.GetFrame(0)

            strMsg = (objExcept.Message & vbCrLf & vbCrLf & _
                      objFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                      objFrame.GetMethod.Name)
        Finally
            ' The Finally block shows one dialog for the error text built in Catch and for any
            ' message left after the write. When both succeed, strMsg stays empty and nothing is
            ' shown.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

#End Region

#End Region

End Class
