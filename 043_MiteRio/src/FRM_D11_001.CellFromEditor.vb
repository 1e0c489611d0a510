' Writes the value typed or picked in the floating editor control back into the main spread
' spd1_Main, then keeps the row's hidden record and dependent cells in step. CellUpdateFromEditor
' reads m_curEditor, turns its numeric Tag into a grid item, finds the first grid row of the
' current multi-row record, and takes that record's index into m_SpdHideFldLst from a hidden cell.
' Each item then writes the visible cell, writes any changed codes back into m_SpdHideFldLst and
' calls the matching SpdInput_On_* routine; once a change is flagged, the update button is
' enabled. SpdColumWidthFit widens the quantity and unit-price columns to fit their content, and
' ProcessDialogKey makes Tab in an editor control move focus on past spd1.
Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "定数定義"

    '画面名

#End Region

#Region "変数定義"

    '現在選択中のスプレッド編集用コントロール関連情報

    '売上データ（ヘッダ）

    '品目登録マスタ取得データ

    '品名マスタ情報
    '倉庫マスタ情報
    '出荷先マスタ情報

    'スプレッド用、隠し項目

#End Region

#Region "コントロール"

#End Region

#Region "画面項目編集：セル→コントロール"

    ''' <summary>
    ''' Copies the active editor's value into its grid cell; every error is gathered into wkMsg and
    ''' shown once in the Finally block, so each early exit below is an Exit Try rather than a
    ''' Return.
    ''' </summary>
    Private Sub CellUpdateFromEditor(Optional PI_NewFocusCtl As Control = Nothing)
        Dim wkMsg As String = ""
        Dim wkTagNo As Integer = -1
        Dim wkRowIdx As Integer
        Dim wkSpdHideFldIdx As Integer
        Dim wkSpdHideFld As New typSpdHideFld
        Dim wkModifiedFlag As Boolean = False
        Dim wkStringValue As String = ""
        Dim wkDecimalValue As Decimal = 0D
        Dim wkListIdx As Integer = 0
        Dim wkListKey As String = ""
        Dim wkListValue As String = ""
        Dim wkDenkuCd As String
        Dim wkDoUpdate As Boolean = False

        ' Try serves as a block that can be left early with Exit Try; Finally still runs on every
        ' exit, so any message set before leaving is shown.
        Try

            '現在選択中の編集用コントロールがない時は、処理しない。
            If m_curEditor Is Nothing Then
                Exit Try
            End If

            '操作によって、入力していた値が消えてしまうコントロールの場合、値があればセットする
            '選択中コントロールの[Tag]に　該当するスプレッドの項目Idx(m_SpdInfo.Retu)　.Add入力された可能性がある
            '_____________________________________________________________________

            '編集されたカーソル位置の同じ伝区内の、全行が表示されている一行目を取得
            wkRowIdx = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            ' The editor's Tag must hold a number that matches a genmNyuryokuSpdSetList value; a
            ' missing or non-numeric Tag leaves wkTagNo at -1 and is reported just below.
            If IsNumeric(m_curEditor.Tag) Then
                wkTagNo = CType(m_curEditor.Tag, Integer)
            End If

            '選択中コントロールの[Tag]に　該当するスプレッドの項目Idx(m_SpdInfo.Retu)　.Addがない場合エラー
            If wkTagNo = -1 Then
                ' This message is shown by the Finally block; nothing in the grid is changed on
                ' this path.
                wkMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf &
                        "m_curEditor.Tag = " & CStr(m_curEditor.Tag)
                Exit Try
            End If

            '非表示項目情報(スプレッドシート）を取得
            wkSpdHideFldIdx = SpdComm.GetCellValue_Integer(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            ' The working hidden record is edited locally; branches that change it write it back
            ' into m_SpdHideFldLst at the same index.
            wkSpdHideFld = m_SpdHideFldLst(wkSpdHideFldIdx)
            '編集コントロールから現在の入力要素の値を取得
            Select Case True
                Case TypeOf m_curEditor Is Ctl_GcColorText
                    Dim wkEditor As Ctl_GcColorText = m_curEditor

                    wkModifiedFlag = wkEditor.Modified
                    wkStringValue = Trim(wkEditor.Text)
                Case TypeOf m_curEditor Is Ctl_GcColorNum
                    Dim wkEditor As Ctl_GcColorNum = m_curEditor

                    wkModifiedFlag = wkEditor.Modified
                    wkDecimalValue = wkEditor.Value
                Case TypeOf m_curEditor Is Ctl_GcColorDate
                    Dim wkEditor As Ctl_GcColorDate = m_curEditor

                    wkModifiedFlag = wkEditor.Modified
                    ' A date editor with no value leaves wkStringValue empty, so the date cell
                    ' below receives an empty string.
                    If wkEditor.Value IsNot Nothing Then
                        wkStringValue = Trim(wkEditor.Text)
                    End If
                Case TypeOf m_curEditor Is Ctl_GcColorDate_NoFormat
                    Dim wkEditor As Ctl_GcColorDate_NoFormat = m_curEditor

                    wkModifiedFlag = wkEditor.Modified
                    If wkEditor.Value IsNot Nothing Then
                        wkStringValue = Trim(wkEditor.Text)
                    End If
                Case TypeOf m_curEditor Is Ctl_GcColorCombo
                    Dim wkEditor As Ctl_GcColorCombo = m_curEditor

                    wkModifiedFlag = wkEditor.Modified
                    ' In drop-down list mode the key is read from the selected item's Tag and the
                    ' display text from its Text. This needs a selected item; with none, the read
                    ' throws and the Catch shows the exception message.
                    If wkEditor.DropDownStyle = ComboBoxStyle.DropDownList Then
                        'Tag情報変更防止の為、参照より値を取得
                        wkListIdx = wkEditor.SelectedIndex
                        wkListKey = wkEditor.SelectedItem.Tag
                        wkListValue = wkEditor.SelectedItem.Text
                    Else
                        wkStringValue = Trim(wkEditor.Text)
                    End If
            End Select

            '変更が無いときは処理を終了
            If wkModifiedFlag = False Then
                Exit Try
            End If

            wkSpdHideFld = m_SpdHideFldLst(wkSpdHideFldIdx)
            '伝区区分（１：スーパー伝区／２：伝区）エリアドリルのチェック用
            wkDenkuCd = m_SpdHideFldLst(wkSpdHideFldIdx).DENKU_CD
            FK07_GetDenkuIdx(m_Denku, wkDenkuCd)

            '該当するスプレッドシートのセルに変換した値を表示
            Select Case wkTagNo

                ' Only a different key changes the record. The display name goes into the name
                ' cell, the new code goes into the hidden record, and SpdInput_On_Denku then
                ' refreshes the visible items that depend on it.
                Case FKDef.genmNyuryokuSpdSetList.Denku

                    '伝区コンボの選択項目番号を取得

                    If wkListKey <> wkSpdHideFld.DENKU_CD Then
                        wkDoUpdate = True

                        '値があればSpreadにセットする
                        wkSpdHideFld.DENKU_CD = wkListKey
                        'スプレッドの値を更新
                        SpdComm.SetCellValue_String(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.DENKU_RM).Dan, m_SpdInfo.Fld(fldId.DENKU_RM).Retu, wkListValue, False)

                        'スプレッドの隠し項目を更新
                        m_SpdHideFldLst(wkSpdHideFldIdx) = wkSpdHideFld

                        'スプレッドのデータから見える項目をセット
                        SpdInput_On_Denku(wkRowIdx, True, True)

                    End If
                ' The list key must be convertible to an integer, because it is compared with the
                ' stored SYUKKA_FL and then stored as that enum.
                Case FKDef.genmNyuryokuSpdSetList.SyukkaFl

                    '出荷完了フラグのコンボの選択項目番号を取得

                    If CInt(wkListKey) <> wkSpdHideFld.SYUKKA_FL Then
                        wkDoUpdate = True

                        '値があればSpreadにセットする
                        wkSpdHideFld.SYUKKA_FL = CType(wkListKey, FKDef.genmSyukkaFl)
                        'スプレッドの値を更新
                        SpdComm.SetCellValue_String(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.SYUKKA_RM).Dan, m_SpdInfo.Fld(fldId.SYUKKA_RM).Retu, wkListValue, False)

                        'スプレッドの隠し項目を更新
                        m_SpdHideFldLst(wkSpdHideFldIdx) = wkSpdHideFld

                    End If
                ' A blank code clears the cached item. A code equal to the cached HIN_CD skips the
                ' master lookup.
                Case FKDef.genmNyuryokuSpdSetList.HinCd
                    Dim wkSearchCond As New FK02.gtypFK02_SearchCondHin
                    If wkStringValue = "" Then
                        m_MeisaiInput_Hin.Initialize()
                    Else
                        If wkStringValue <> m_MeisaiInput_Hin.HIN_CD Then
                            ' A return of 0 means the item was found, and the record is then read
                            ' from gusrFK02_Hin. When it is not found, the editor text and
                            ' Modified flag are cleared and a blank code is written, so the same
                            ' bad entry is not processed again.
                            If FK02_Search_Hin(wkStringValue, False, wkSearchCond, FK02Siyokbn.SiyoOn) = 0 Then
                                'データ存在
                                m_MeisaiInput_Hin = gusrFK02_Hin
                            Else
                                'マスタになし
                                Dim wkEditor As Ctl_GcColorText = m_curEditor
                                wkEditor.Text = ""
                                wkEditor.Modified = False
                                m_MeisaiInput_Hin.Initialize()
                                wkStringValue = ""
                            End If
                        End If
                    End If

                    'スプレッドの値を更新する
                    SpdComm.SetCellValue_String(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu, wkStringValue, wkDoUpdate)

                    ' With wkDoUpdate set, an empty code clears the item-driven cells and a found
                    ' item fills them from m_MeisaiInput_Hin.
                    If wkDoUpdate Then
                        If wkStringValue = "" Then
                            SpdInput_On_HinCd_Clear(wkRowIdx, True, True)
                        Else
                            SpdInput_On_HinCd_Input(wkRowIdx, m_MeisaiInput_Hin, True, True)

                            '付属品がある時は追加
                            For i As Integer = 0 To m_MeisaiInput_Hin.HinCd_AccessoryList.Count - 1
                                Dim wkAccessoryHinCd As String = m_MeisaiInput_Hin.HinCd_AccessoryList(i)
                                Dim wkAccessorySur As Decimal = m_MeisaiInput_Hin.Sur_AccessoryList(i)

                                Dim wkSearchCond2 As New FK02.gtypFK02_SearchCondHin
                                ' An accessory code that is not found is skipped without advancing
                                ' wkRowIdx, so the next found accessory takes that record.
                                If FK02_Search_Hin(wkAccessoryHinCd, False, wkSearchCond2, FK02Siyokbn.SiyoOn) = 0 Then
                                    Dim wkHin_Rec As FK02.gtypHin_Rec = gusrFK02_Hin
                                    wkRowIdx = wkRowIdx + m_SpdInfo.DanSuu
                                    SpdComm.SetCellValue_String(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu, wkAccessoryHinCd, wkDoUpdate)
                                    SpdInput_On_HinCd_Input(wkRowIdx, wkHin_Rec, True, True)
                                    ' A zero quantity leaves the quantity cell as the item input
                                    ' set it; only a nonzero quantity is written and recalculated.
                                    If wkAccessorySur <> 0 Then
                                        SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.SUR).Dan, m_SpdInfo.Fld(fldId.SUR).Retu, wkAccessorySur, wkDoUpdate)
                                        SpdInput_On_Sur(wkRowIdx, True)
                                    End If

                                    ' Each accessory record's own hidden index is read from its
                                    ' hidden cell, and that entry is flagged as a child (Ko) of
                                    ' the set.
                                    Dim wkIntValue As Integer = SpdComm.GetCellValue_Integer(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
                                    Dim wkSpdHideFld2 As New typSpdHideFld
                                    wkSpdHideFld2 = m_SpdHideFldLst(wkIntValue)
                                    wkSpdHideFld2.SET_OYAKO_FL = FKDef.genmSetOyakoFl.Ko
                                    m_SpdHideFldLst(wkIntValue) = wkSpdHideFld2
                                End If
                            Next
                        End If

                        '品名情報変更後の再描画を即時実行して、2行目以降の全てのセル編集停止から全て表示状態に戻す
                        Application.DoEvents()
                    End If

                ' DataTable.Rows.Find needs a primary key on the combo's DataSource table. A value
                ' not found in the list clears both the combo and the cell.
                Case FKDef.genmNyuryokuSpdSetList.KanriNo

                    '管理番号がリストに存在しない時はクリア
                    If CType(cboEditor_KanriNo.DataSource, DataTable).Rows.Find(wkStringValue) Is Nothing Then
                        cboEditor_KanriNo.Text = ""
                        cboEditor_KanriNo.SelectedIndex = -1
                        ' Here the Tag value itself indexes m_SpdInfo.Fld, so for this item the
                        ' set-list value must equal the field id.
                        SpdComm.SetCellValue_String(spd1_Main, wkRowIdx + m_SpdInfo.Fld(wkTagNo).Dan, m_SpdInfo.Fld(wkTagNo).Retu, "", wkDoUpdate)
                    Else
                        SpdComm.SetCellValue_String(spd1_Main, wkRowIdx + m_SpdInfo.Fld(wkTagNo).Dan, m_SpdInfo.Fld(wkTagNo).Retu, wkStringValue, wkDoUpdate)
                    End If

                ' The warehouse is taken from m_MeisaiInput_Souko, not from the text read above,
                ' so that field must already hold the chosen warehouse when this runs.
                Case FKDef.genmNyuryokuSpdSetList.SouKoCd

                    '倉庫コード
                    If m_MeisaiInput_Souko.SOUKO_CD <> wkSpdHideFld.SOUKO_CD Then
                        wkDoUpdate = True

                        '値があればSpreadにセットする
                        wkSpdHideFld.SOUKO_CD = m_MeisaiInput_Souko.SOUKO_CD

                        'スプレッドの値を更新
                        SpdComm.SetCellValue_String(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.SOUKO_RM).Dan, m_SpdInfo.Fld(fldId.SOUKO_RM).Retu, m_MeisaiInput_Souko.SOUKO_RM, False)

                        'スプレッドの隠し項目を更新
                        m_SpdHideFldLst(wkSpdHideFldIdx) = wkSpdHideFld

                        'スプレッドのデータから見える項目をセット
                        SpdInput_On_Souko(wkRowIdx, True, True)
                    End If

                ' From here on, numeric items share one pattern: the decimal goes into its cell,
                ' and the matching SpdInput_On_* recalculation runs only when wkDoUpdate is set.
                Case FKDef.genmNyuryokuSpdSetList.Sur
                    '数量
                    SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.SUR).Dan, m_SpdInfo.Fld(fldId.SUR).Retu, wkDecimalValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_Sur(wkRowIdx, True)
                    End If

                Case FKDef.genmNyuryokuSpdSetList.UriDate
                    wkStringValue = Com06_StrCut(wkStringValue, 4, "L", False).Trim

                    '売上計上日付
                    SpdComm.SetCellValue_String(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.TANI_NM).Dan, m_SpdInfo.Fld(fldId.TANI_NM).Retu, wkStringValue, wkDoUpdate)

                ' wkListIdx indexes m_Hinsyu directly, so the combo's item order must match the
                ' order of m_Hinsyu.
                Case FKDef.genmNyuryokuSpdSetList.HinSyu
                    Dim wkBnrFl As Boolean

                    If m_Hinsyu(wkListIdx).HIN_SYU_CD <> wkSpdHideFld.HIN_SYU_CD Then
                        wkBnrFl = False
                        wkDoUpdate = True

                        '値があればSpreadにセットする
                        wkSpdHideFld.HIN_SYU_CD = m_Hinsyu(wkListIdx).HIN_SYU_CD
                        'スプレッドの値を更新
                        SpdComm.SetCellValue_String(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.HIN_SYU_RM).Dan, m_SpdInfo.Fld(fldId.HIN_SYU_RM).Retu, m_Hinsyu(wkListIdx).HIN_SYU_RM, False)

                        ' The classification follow-up runs only when the new kind's HIN_SYU_BNR
                        ' differs. Changing between two kinds that share a classification updates
                        ' the code and name but skips SpdInput_On_HinSyuBnr.
                        If m_Hinsyu(wkListIdx).HIN_SYU_BNR <> wkSpdHideFld.HIN_SYU_BNR Then
                            'スプレッドの隠し項目を更新
                            wkSpdHideFld.HIN_SYU_BNR = m_Hinsyu(wkListIdx).HIN_SYU_BNR
                            wkBnrFl = True
                        End If
                        'スプレッドの隠し項目を更新
                        m_SpdHideFldLst(wkSpdHideFldIdx) = wkSpdHideFld

                        If wkBnrFl Then
                            'スプレッドのデータから見える項目をセット
                            SpdInput_On_HinSyuBnr(wkRowIdx, True, True)
                        End If
                    End If

                ' As with the kind combo, the combo index must line up with the entries of
                ' m_HaitKbn.
                Case FKDef.genmNyuryokuSpdSetList.HaitKbn

                    '配送区分コンボの選択項目番号を取得

                    If m_HaitKbn(wkListIdx).HAIHEN_CD <> wkSpdHideFld.HAIT_KBN_CD Then
                        wkDoUpdate = True

                        '値があればSpreadにセットする
                        wkSpdHideFld.HAIT_KBN_CD = m_HaitKbn(wkListIdx).HAIHEN_CD
                        'スプレッドの値を更新
                        SpdComm.SetCellValue_String(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.HAIT_KBN_NM).Dan, m_SpdInfo.Fld(fldId.HAIT_KBN_NM).Retu, m_HaitKbn(wkListIdx).HAIHEN_NM, False)

                        'スプレッドの隠し項目を更新
                        m_SpdHideFldLst(wkSpdHideFldIdx) = wkSpdHideFld

                    End If
                ' The start date and the end date below both call SpdInput_On_Kikan, so the period
                ' is rechecked whichever end was edited.
                Case FKDef.genmNyuryokuSpdSetList.HakSymd
                    SpdComm.SetCellValue_Date(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.KIKAN_FROM).Dan, m_SpdInfo.Fld(fldId.KIKAN_FROM).Retu, wkStringValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_Kikan(wkRowIdx, True)
                    End If

                Case FKDef.genmNyuryokuSpdSetList.KjytDate
                    SpdComm.SetCellValue_Date(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.KIKAN_TO).Dan, m_SpdInfo.Fld(fldId.KIKAN_TO).Retu, wkStringValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_Kikan(wkRowIdx, True)
                    End If
                Case FKDef.genmNyuryokuSpdSetList.Nissu
                    SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.NISSU).Dan, m_SpdInfo.Fld(fldId.NISSU).Retu, wkDecimalValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_Nissu(wkRowIdx, True)
                    End If

                Case FKDef.genmNyuryokuSpdSetList.GenTanka
                    SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.GENTANKA).Dan, m_SpdInfo.Fld(fldId.GENTANKA).Retu, wkDecimalValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_GenTanka(wkRowIdx, True)
                    End If
                Case FKDef.genmNyuryokuSpdSetList.Genka
                    SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.GENKA).Dan, m_SpdInfo.Fld(fldId.GENKA).Retu, wkDecimalValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_Genka(wkRowIdx, True)
                    End If
                Case FKDef.genmNyuryokuSpdSetList.Tanka
                    SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.TANKA).Dan, m_SpdInfo.Fld(fldId.TANKA).Retu, wkDecimalValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_Tanka(wkRowIdx, True)
                    End If
                ' The amount goes into its cell first, so the total below already includes the new
                ' value.
                Case FKDef.genmNyuryokuSpdSetList.Kin

                    SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu, wkDecimalValue, wkDoUpdate)

                    If wkDoUpdate Then
                        ' A DEN_NO of 999999999 takes the total path; any other number
                        ' recalculates the single record through SpdInput_On_Kin.
                        If m_UriNew.DEN_NO = 999999999 Then
                            'スーパー伝票

                            Dim wkGokeiKin As Decimal = 0D
                            Dim wkKin As Decimal = 0D

                            ' スプレッド上の表示で Add
                            For i As Integer = 0 To spd1_Main.RowCount - m_SpdInfo.DanSuu Step m_SpdInfo.DanSuu
                                wkKin = 0D
                                If SpdComm.GetCellState_Editable(spd1_Main, i + m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu) = True Then
                                    wkKin = SpdComm.GetCellValue_Decimal(spd1_Main, i + m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu)
                                    wkGokeiKin = wkGokeiKin + wkKin
                                End If
                            Next
                            SetNumericLabelText(lblGokeiKin, wkGokeiKin)
                        Else
                            SpdInput_On_Kin(wkRowIdx, True)
                        End If
                    End If

                Case FKDef.genmNyuryokuSpdSetList.KihonGenTanka
                    SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.KIHON_GENTANKA).Dan, m_SpdInfo.Fld(fldId.KIHON_GENTANKA).Retu, wkDecimalValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_KihonGenTanka(wkRowIdx, True)
                    End If

                Case FKDef.genmNyuryokuSpdSetList.KihonGenka
                    SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.KIHON_GENKA).Dan, m_SpdInfo.Fld(fldId.KIHON_GENKA).Retu, wkDecimalValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_KihonGenka(wkRowIdx, True)
                    End If

                Case FKDef.genmNyuryokuSpdSetList.KihonTanka
                    SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.KIHON_TANKA).Dan, m_SpdInfo.Fld(fldId.KIHON_TANKA).Retu, wkDecimalValue, wkDoUpdate)

                    If wkDoUpdate Then
                        ' The column is widened before the recalculation; SpdColumWidthFit only
                        ' acts on this column because it is passed as PI_RetuIdx.
                        SpdColumWidthFit(m_SpdInfo.Fld(fldId.KIHON_TANKA).Retu)            'カラムの最適化処理
                        SpdInput_On_KihonTanka(wkRowIdx, True)
                    End If
                Case FKDef.genmNyuryokuSpdSetList.KihonKin
                    SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.KIHON_KIN).Dan, m_SpdInfo.Fld(fldId.KIHON_KIN).Retu, wkDecimalValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_KihonKin(wkRowIdx, True)
                    End If
                Case FKDef.genmNyuryokuSpdSetList.HosyoGenTanka
                    SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.HOSYO_GENTANKA).Dan, m_SpdInfo.Fld(fldId.HOSYO_GENTANKA).Retu, wkDecimalValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_HosyoGenTanka(wkRowIdx, True)
                    End If
                Case FKDef.genmNyuryokuSpdSetList.HosyoGenka
                    SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.HOSYO_GENKA).Dan, m_SpdInfo.Fld(fldId.HOSYO_GENKA).Retu, wkDecimalValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_HosyoGenka(wkRowIdx, True)
                    End If
                Case FKDef.genmNyuryokuSpdSetList.HosyoTanka
                    SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.HOSYO_TANKA).Dan, m_SpdInfo.Fld(fldId.HOSYO_TANKA).Retu, wkDecimalValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_HosyoTanka(wkRowIdx, True)
                    End If
                Case FKDef.genmNyuryokuSpdSetList.HosyoKin
                    SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.HOSYO_KIN).Dan, m_SpdInfo.Fld(fldId.HOSYO_KIN).Retu, wkDecimalValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_HosyoKin(wkRowIdx, True)
                    End If
                ' The shipping-destination lookup follows the same pattern as the item code: blank
                ' clears the cache, an unchanged code skips the search, and a code not in the
                ' master clears the editor.
                Case FKDef.genmNyuryokuSpdSetList.SirsukCd

                    '出荷先コード出荷先存在チェック
                    If wkStringValue = "" Then
                        m_MeisaiInput_Sirsk.Initialize()
                    Else
                        If wkStringValue <> m_MeisaiInput_Sirsk.SIRSK_CD Then
                            If FK02_Search_Sirsk(wkStringValue, False, FK02Siyokbn.SiyoOn, "") = 0 Then
                                m_MeisaiInput_Sirsk = gusrFK02_Sirsk
                            Else
                                'マスタになし
                                Dim wkEditor As Ctl_GcColorText = m_curEditor
                                wkEditor.Text = ""
                                wkEditor.Modified = False
                                m_MeisaiInput_Sirsk.Initialize()
                                wkStringValue = ""
                            End If
                        End If
                    End If

                    '出荷先コードの更新
                    If m_MeisaiInput_Sirsk.SIRSK_CD <> wkSpdHideFld.SIRSK_CD Then
                        wkDoUpdate = True

                        '値があればSpreadにセットする
                        wkSpdHideFld.SIRSK_CD = m_MeisaiInput_Sirsk.SIRSK_CD
                        'スプレッドの値を更新
                        SpdComm.SetCellValue_String(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.SIRSK_RM).Dan, m_SpdInfo.Fld(fldId.SIRSK_RM).Retu, m_MeisaiInput_Sirsk.SIRSK_RM, False)

                        'スプレッドの隠し項目を更新
                        m_SpdHideFldLst(wkSpdHideFldIdx) = wkSpdHideFld

                    End If
                ' Both tax items follow the drop-down pattern: they compare the list key with the
                ' stored code, write the name and hidden record, then recalculate through their
                ' own SpdInput_On_* routine.
                Case FKDef.genmNyuryokuSpdSetList.Kazei

                    '課税区分コンボの選択項目番号を取得

                    If wkListKey <> wkSpdHideFld.KAZEI_CD Then
                        wkDoUpdate = True

                        '値があればSpreadにセットする
                        wkSpdHideFld.KAZEI_CD = wkListKey
                        'スプレッドの値を更新
                        SpdComm.SetCellValue_String(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.KAZEI_RM).Dan, m_SpdInfo.Fld(fldId.KAZEI_RM).Retu, wkListValue, False)

                        'スプレッドの隠し項目を更新
                        m_SpdHideFldLst(wkSpdHideFldIdx) = wkSpdHideFld

                        'スプレッドのデータから見える項目をセット
                        SpdInput_On_Kazei(wkRowIdx, True)

                    End If
                Case FKDef.genmNyuryokuSpdSetList.HosyoKazei

                    '課税区分コンボの選択項目番号を取得

                    If wkListKey <> wkSpdHideFld.HOSYO_KAZEI_CD Then
                        wkDoUpdate = True

                        '値があればSpreadにセットする
                        wkSpdHideFld.HOSYO_KAZEI_CD = wkListKey
                        'スプレッドの値を更新
                        SpdComm.SetCellValue_String(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.HOSYO_KAZEI_RM).Dan, m_SpdInfo.Fld(fldId.HOSYO_KAZEI_RM).Retu, wkListValue, False)

                        'スプレッドの隠し項目を更新
                        m_SpdHideFldLst(wkSpdHideFldIdx) = wkSpdHideFld

                        'スプレッドのデータから見える項目をセット
                        SpdInput_On_HosyoKazei(wkRowIdx, True)

                    End If
                ' These two text items write straight into the cell whose Fld index equals the Tag
                ' value, with no lookup or follow-up.
                Case FKDef.genmNyuryokuSpdSetList.Tekiyo,
                    FKDef.genmNyuryokuSpdSetList.SikirMemo
                    SpdComm.SetCellValue_String(spd1_Main, wkRowIdx + m_SpdInfo.Fld(wkTagNo).Dan, m_SpdInfo.Fld(wkTagNo).Retu, wkStringValue, wkDoUpdate)

                Case FKDef.genmNyuryokuSpdSetList.HosyoHakSymd
                    SpdComm.SetCellValue_Date(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.HOSYO_KIKAN_FROM).Dan, m_SpdInfo.Fld(fldId.HOSYO_KIKAN_FROM).Retu, wkStringValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_HosyoKikan(wkRowIdx, True)
                    End If

                Case FKDef.genmNyuryokuSpdSetList.HosyoKjytDate
                    SpdComm.SetCellValue_Date(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.HOSYO_KIKAN_TO).Dan, m_SpdInfo.Fld(fldId.HOSYO_KIKAN_TO).Retu, wkStringValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_HosyoKikan(wkRowIdx, True)
                    End If
                ' The three per-line tax items share SpdInput_On_Gyo_Zei, and the genmGyoSyuFl
                ' argument tells it which line's tax changed.
                Case FKDef.genmNyuryokuSpdSetList.GyoZeiRit
                    SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.GYO_ZEI).Dan, m_SpdInfo.Fld(fldId.GYO_ZEI).Retu, wkDecimalValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_Gyo_Zei(wkRowIdx, FKDef.genmGyoSyuFl.NrmLine, True)
                    End If
                Case FKDef.genmNyuryokuSpdSetList.GyoKihonSyohiZei
                    SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.KIHON_GYO_ZEI).Dan, m_SpdInfo.Fld(fldId.KIHON_GYO_ZEI).Retu, wkDecimalValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_Gyo_Zei(wkRowIdx, FKDef.genmGyoSyuFl.KihonLine, True)
                    End If
                Case FKDef.genmNyuryokuSpdSetList.GyoHosyoSyohiZei
                    SpdComm.SetCellValue_Decimal(spd1_Main, wkRowIdx + m_SpdInfo.Fld(fldId.HOSYO_GYO_ZEI).Dan, m_SpdInfo.Fld(fldId.HOSYO_GYO_ZEI).Retu, wkDecimalValue, wkDoUpdate)

                    If wkDoUpdate Then
                        SpdInput_On_Gyo_Zei(wkRowIdx, FKDef.genmGyoSyuFl.HosyoLine, True)
                    End If

                ' A numeric Tag that matches no item is reported in the same way as a missing Tag.
                Case Else
                    wkMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf &
                            "m_curEditor.Tag = " & CStr(m_curEditor.Tag)
                    Exit Try
            End Select

            ' The update button becomes usable only after a branch has flagged a real change.
            If wkDoUpdate Then
                ChangeKosinBtnStateToCanUse()
                Exit Try
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the form class and
            ' CellUpdateFromEditor after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            wkMsg = ex.Message & vbCrLf & vbCrLf &
                    sf.GetMethod.ReflectedType.ToString & vbCrLf &
                    sf.GetMethod.Name
            Exit Try
        Finally
            ' This is the single place where messages from early exits and exceptions are shown,
            ' using C_GAMEN_NAME as the caption.
            If wkMsg <> "" Then
                MessageBox.Show(wkMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' スプレッドのカラムの幅を最適化する
    ''' </summary>
    ''' <param name="PI_RetuIdx">インデックス値</param>
    ''' <remarks>
    ''' 2013/09/11　対象範囲の追加
    ''' </remarks>
    Private Sub SpdColumWidthFit(PI_RetuIdx As Integer)
        ' PI_RetuIdx of -1 checks every listed column; any other value checks only a listed column
        ' with that index. Columns are only widened, never narrowed: a width of 82 with a
        ' preferred width of 80 becomes 85 for the quantity column.
        Dim wkRetu As New List(Of Integer)

        wkRetu.Add(m_SpdInfo.Fld(fldId.SUR).Retu)

        For i As Integer = 0 To wkRetu.Count - 1
            Dim iCol As Integer = wkRetu.Item(i)

            '指定の指定の項目番号が「-1」または、現在処理中の列位置(iCol)と等しい時
            'カレントの列幅がヘッダーの必要な幅にたりない時にチェック
            If PI_RetuIdx = -1 OrElse PI_RetuIdx = iCol Then
                If spd1_Main.Columns(iCol).Width < spd1_Main.Columns(iCol).GetPreferredWidth + 5 Then
                    spd1_Main.Columns(iCol).Width = spd1_Main.Columns(iCol).GetPreferredWidth + 5
                End If
            End If
        Next

        ' The list is reused for the three unit-price columns, which get a 20-pixel margin instead
        ' of 5.
        wkRetu.Clear()
        wkRetu.Add(m_SpdInfo.Fld(fldId.TANKA).Retu)
        wkRetu.Add(m_SpdInfo.Fld(fldId.KIHON_TANKA).Retu)
        wkRetu.Add(m_SpdInfo.Fld(fldId.HOSYO_TANKA).Retu)

        For i As Integer = 0 To wkRetu.Count - 1
            Dim iCol As Integer = wkRetu.Item(i)

            '指定の指定の項目番号が「-1」または、現在処理中の列位置(iCol)と等しい時
            'カレントの列幅がヘッダーの必要な幅にたりない時にチェック
            If PI_RetuIdx = -1 OrElse PI_RetuIdx = iCol Then
                If spd1_Main.Columns(iCol).Width < spd1_Main.Columns(iCol).GetPreferredWidth + 20 Then
                    spd1_Main.Columns(iCol).Width = spd1_Main.Columns(iCol).GetPreferredWidth + 20
                End If
            End If
        Next
    End Sub


#End Region

    ''' <summary>
    ''' Keys are handled before the focused control sees them; returning True marks a key as
    ''' consumed so the base handling is skipped.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        If TypeOf Me.ActiveControl Is Button Then
            Select Case CType(Me.ActiveControl, Button).Name
                Case "btnEditor"
                    Dim e As New KeyEventArgs(keyData)

                    ' When FncItiranKeyDown reports that it handled the key, nothing more is done.
                    ' Otherwise Tab moves focus forward, wrapping, to the next tab stop after
                    ' spd1.
                    If FncItiranKeyDown(btnEditor, e) = True Then
                        '何もしない
                    ElseIf keyData = Keys.Tab Then
                        Me.SelectNextControl(spd1, True, True, True, True)
                    Else
                        Return MyBase.ProcessDialogKey(keyData)
                    End If
                Case Else
                    Return MyBase.ProcessDialogKey(keyData)
            End Select
            Return True

        ElseIf Mid(Me.ActiveControl.Name, 4, 6) = "Editor" Then
            If keyData = Keys.Tab Then
                Me.SelectNextControl(Me.spd1, True, True, True, True)
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
            Return True

        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

End Class
