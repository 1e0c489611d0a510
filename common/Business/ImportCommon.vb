'------------------------------------------------------------------------------------------------------------
' ImportCommon : 伝票インポートの共通処理
'   取込項目の定義と項目順 (m_Koumoku)、取込ファイルの行・項目のチェック、取込中に参照したマスタのリスト
'   (コード → 一覧の位置)、取込エラーリストとエラーログ・未処理分ファイルの作成
'------------------------------------------------------------------------------------------------------------
Public Module ImportCommon

#Region "列挙"
    ''' <summary>項目の型</summary>
    Public Enum enmColType As Integer
        str = 0
        int = 1
        dec = 2
    End Enum

    ''' <summary>取込エラー時の扱い</summary>
    Public Enum enmTorikomiErrType As Integer
        ''' <summary>エラーがあれば全件取り込まない</summary>
        AllErr = 0
        ''' <summary>エラーのある伝票だけ取り込まない (未処理分ファイルに出す)</summary>
        ErrDenSkip = 1
    End Enum

    ''' <summary>受注の非表示項目 (ファイルに無く、取込時に設定する)</summary>
    Public Enum ENM_KOUMOKU_MIOSI_JYU As Integer
        ENM_MIOSI_BUKA_Jyu = 0
        ENM_MIOSI_JIGYOU_Jyu = 1
        ENM_MIOSI_GENKAKE_Jyu = 2
        ENM_MIOSI_ZEIRIT_Jyu = 3
        ''' <summary>
        ''' The MAX member equals the last real member (3), so it is the highest index, not a count;
        ''' a loop from 0 to it covers all four hidden items.
        ''' </summary>
        ENM_MAX_MIOSI_JYU = 3
    End Enum

    ''' <summary>受注の必須項目</summary>
    Public Enum ENM_KOUMOKU_JYUTYUU_JYU As Integer
        ENM_JYUTYUU_JYU_JYU_NO_Jyu = 0
        ENM_JYUTYUU_JYU_DEN_YMD_Jyu = 1
        ENM_JYUTYUU_JYU_TOKSK_CD_Jyu = 2
        ENM_JYUTYUU_JYU_START_YMD_Jyu = 3
        ENM_JYUTYUU_JYU_HIN_CD_Jyu = 4
        ENM_JYUTYUU_JYU_SOUKO_CD_Jyu = 5
        ENM_JYUTYUU_JYU_KIKAKU_Jyu = 6
        ENM_JYUTYUU_JYU_HIN_SYU_CD = 7
        ENM_JYUTYUU_JYU_SUR_Jyu = 8
        ENM_JYUTYUU_JYU_TANKA_Jyu = 9
        ''' <summary>
        ''' As with the hidden items, MAX (9) is the last index of the ten required items, not their
        ''' count.
        ''' </summary>
        ENM_MAX_JYUTYUU_JYU = 9
    End Enum

    ''' <summary>受注のヘッダ項目 (番号は画面の配置、欠番は空き)</summary>
    Public Enum ENM_KOUMOKU_HEADER_JYU As Integer
        ENM_HEADER_JYU_TOKSK_NM1_Jyu = 0
        ENM_HEADER_JYU_TOKSK_NM2_Jyu = 1
        ENM_HEADER_JYU_HAIT_YMD_Jyu = 2
        ENM_HEADER_JYU_HAIT_TIME_Jyu = 3
        ENM_HEADER_JYU_TAN_CD_Jyu = 4
        ENM_HEADER_JYU_GENBA_CD_Jyu = 7
        ENM_HEADER_JYU_GENBA_NM1_Jyu = 8
        ENM_HEADER_JYU_GENBA_NM2_Jyu = 9
        ENM_HEADER_JYU_TELNO_Jyu = 10
        ENM_HEADER_JYU_HOSYO_FROM_FL_Jyu = 14
        ENM_HEADER_JYU_GOTANTOU = 15
        ENM_HEADER_JYU_TOKSK_TNO = 16
        ENM_HEADER_JYU_KENMEI = 17
        ENM_HEADER_JYU_TEKI_CD = 21
        ENM_HEADER_JYU_TEKI_NM = 22
        ENM_HEADER_JYU_MEMO = 23
        ENM_HEADER_JYU_TAX_PROC_FL = 28
        ENM_HEADER_JYU_SIME_TYPE = 29
        ''' <summary>
        ''' Here MAX (35) is above the highest member actually used (29), and the skipped values
        ''' between belong to no item.
        ''' </summary>
        ENM_MAX_HEADER_JYU = 35
    End Enum

    ''' <summary>受注の明細項目 (番号は画面の配置、欠番は空き)</summary>
    Public Enum ENM_KOUMOKU_MEISAI_JYU As Integer
        ENM_MEISAI_JYU_DENKU_CD_Jyu = 0
        ENM_MEISAI_JYU_HIN_NM1_Jyu = 1
        ENM_MEISAI_JYU_TANI_NM_Jyu = 2
        ENM_MEISAI_JYU_HENK_YMD_Jyu = 6
        ENM_MEISAI_JYU_TUKISU_Jyu = 7
        ENM_MEISAI_JYU_NISSU_Jyu = 8
        ENM_MEISAI_JYU_HOSYO_NISSU_Jyu = 9
        ENM_MEISAI_JYU_TANKA_HIWARI_Jyu = 12
        ENM_MEISAI_JYU_KIN_Jyu = 13
        ENM_MEISAI_JYU_GENTANKA_Jyu = 14
        ENM_MEISAI_JYU_GENKA_Jyu = 15
        ENM_MEISAI_JYU_KAZEI_CD_Jyu = 16
        ENM_MEISAI_JYU_HAIT_KBN = 18
        ENM_MEISAI_JYU_HENK_KBN = 19
        ENM_MEISAI_JYU_BIKOU = 20
        ENM_MEISAI_JYU_SIRSK_CD = 21
        ENM_MEISAI_JYU_CHECK_MK = 22
        ENM_MEISAI_JYU_ODOMETER_START = 23
        ENM_MEISAI_JYU_KIHON_TANKA = 24
        ENM_MEISAI_JYU_KIHON_KIN = 25
        ENM_MEISAI_JYU_KIHON_GENTANKA = 26
        ENM_MEISAI_JYU_KIHON_GENKA = 27
        ENM_MEISAI_JYU_HOSYO_TANKA = 30
        ENM_MEISAI_JYU_HOSYO_KIN = 31
        ENM_MEISAI_JYU_HOSYO_GENTANKA = 32
        ENM_MEISAI_JYU_HOSYO_GENKA = 33
        ENM_MEISAI_JYU_HOSYO_KAZEI_CD_Jyu = 34
        ''' <summary>
        ''' MAX (35) is one above the highest value used (34).
        ''' </summary>
        ENM_MAX_MEISAI_JYU = 35
    End Enum
#End Region

#Region "構造体"
    ''' <summary>取込エラー (行番号またはキーとメッセージ。未処理分ファイルでは行の内容)</summary>
    Public Structure typImpErr
        ''' <summary>
        ''' Row-based errors store the line index plus one, so the number is 1-based. Delete errors
        ''' store 0. MakeErrLogFile and MakeErrImportFile sort on this value.
        ''' </summary>
        Dim IMP_ROW_NO As Integer       '取込行データＮＯ
        Dim IMP_KEY As String           '伝票のキー (一括削除)
        Dim IMP_ERR_MSG As String       'エラーメッセージ
    End Structure

    ''' <summary>エラーのある伝票のキー</summary>
    Public Structure typImpErr_Den
        Dim Imp_Key As String
    End Structure

    ''' <summary>画面の取込項目</summary>
    Public Structure KoumokuLabel
        Dim labelTag As String          '項目ID (取込テーブルの列名)
        Dim labelText As String         '項目名
        Dim colType As enmColType       '型
        ''' <summary>
        ''' ChkImpKoumoku treats only value 0 as required: every label with 0 must appear in
        ''' m_Koumoku, or the layout is rejected.
        ''' </summary>
        Dim isKoumokuType As Integer    '0:必須 1:ヘッダ 2:明細 3:非表示
        Dim isHdCol As Boolean          '伝票ヘッダの項目 (伝票のキーになる)
        Dim isSelected As Boolean       '取込ファイルにある
        Dim labelPoint As Point         '画面の配置 (列, 行)
        Dim labelVisible As Boolean     '画面に表示する

        ''' <summary>
        ''' Resets every field to an empty state except labelVisible, which starts True, so a
        ''' freshly initialised label is shown unless it is turned off.
        ''' </summary>
        Sub Initialize()
            labelTag = "" : labelText = "" : colType = enmColType.str : isKoumokuType = 0
            isHdCol = False : isSelected = False : labelPoint = New Point : labelVisible = True
        End Sub
    End Structure

    ''' <summary>取込ファイルの１項目</summary>
    Public Structure KoumokuDef
        Dim ID As String                '項目ID
        Dim isHdCol As Boolean          '伝票ヘッダの項目

        Sub Initialize()
            ID = "" : isHdCol = False
        End Sub
    End Structure

    ''' <summary>取込ファイルの項目順</summary>
    Public Class clsKoumoku
        ''' <summary>
        ''' The order of this list is the column order of the import file. KoumokuChk uses its Count
        ''' as the minimum field count for each data line. Each ID is compared with
        ''' KoumokuLabel.labelTag.
        ''' </summary>
        Public Koumoku_Jyu As New List(Of KoumokuDef)
    End Class

    '--- 取込中に参照したマスタ (コードと内容) ---
    Public Structure typTokskLst
        ''' <summary>
        ''' Each master list pairs a code with the data read once for it. The PO_Idx returned by the
        ''' AddTo… functions is the position of that entry in its list.
        ''' </summary>
        Dim TokskCd As String
        Dim TokskMst As CLS_M32_Toksk.gtypToksk
    End Structure
    Public Structure typGenbaMst
        Dim GENBA_NM1 As String, GENBA_NM2 As String, TELNO As String, GOTANTOU As String
        Dim SIYO_KBN As FKDef.genmSiyoKbn
    End Structure
    Public Structure typGenbaLst
        ''' <summary>
        ''' A site is keyed by customer code and site code together, so the same site code under two
        ''' customers becomes two separate entries.
        ''' </summary>
        Dim TokskCd As String, GenbaCd As String
        Dim GenbaMst As typGenbaMst
    End Structure
    Public Structure typTanMst
        Dim BUKA_CD As String, JIGYOU_CD As String
        Dim SIYO_KBN As FKDef.genmSiyoKbn
    End Structure
    Public Structure typTanLst
        Dim TanCd As String
        Dim TanMst As typTanMst
    End Structure
    Public Structure typSiyoMst
        Dim SIYO_KBN As FKDef.genmSiyoKbn
    End Structure
    Public Structure typSoukoLst
        Dim SoukoCd As String
        Dim SoukoMst As typSiyoMst
    End Structure
    Public Structure typSirskLst
        Dim SirskCd As String
        Dim SirskMst As typSiyoMst
    End Structure
    Public Structure typHinMst
        Dim NM1 As String, KAZEI_URICD As String, TANI_NM As String, SIRSK_CD As String
        Dim ZAIKO_YOUHI As FKDef.genmZaikoYouhi
        Dim HOSYO_NISSU As Decimal
        Dim SIYO_KBN As FKDef.genmSiyoKbn
        Dim TANPIN_FL As Boolean
        Dim KIZAI_FL As FKDef.genmKizaiFl
        Dim HOSYO_TYPE_FL As FKDef.genmHosyoType
        Dim HOSYO_RITU As Decimal
    End Structure
    Public Structure typHinLst
        Dim HinCd As String
        Dim HinMst As typHinMst
    End Structure
    Public Structure typHinSyuMst
        Dim HIN_SYU_BNR As FKDef.genmHinSyuBnr
        Dim SIYO_KBN As FKDef.genmHinSyuSiyo
    End Structure
    Public Structure typHinSyuLst
        Dim HinSyuCd As String
        Dim HinSyuMst As typHinSyuMst
    End Structure
    Public Structure typTekiyouMst
        Dim TEKI_NM As String
    End Structure
    Public Structure typTekiyouLst
        Dim TekiCd As String
        Dim TekiyouMst As typTekiyouMst
    End Structure
    Public Structure typTanpinLst
        ''' <summary>
        ''' Only the product code and its KIKAKU value are kept; an entry exists only when that pair
        ''' was found in M57_TANPIN.
        ''' </summary>
        Dim HinCd As String, Kikaku As String
    End Structure
    Public Structure typKazeiMst
        Dim ZEIBUN As FKDef.genmZeibun
    End Structure
    Public Structure typKazeiLst
        Dim KazeiCd As String
        Dim KazeiMst As typKazeiMst
    End Structure
#End Region

#Region "変数"
    ''' <summary>受注の取込項目 (画面の項目一覧)</summary>
    Public g_labelList_Jyu As New List(Of KoumokuLabel)
    ''' <summary>取込ファイルの項目順</summary>
    Public m_Koumoku As New clsKoumoku
    ''' <summary>商品・商品種別 (取込中に参照したもの)</summary>
    Public g_HinLst As New List(Of typHinLst)
    Public g_HinSyuLst As New List(Of typHinSyuLst)
    ''' <summary>課税区分と税率 (FK14_SetKazeiInfo で読む)</summary>
    Public g_KazeiAll() As MDL_FK14.gtypFK14Kazei
    ''' <summary>受注・売上伝票クラス</summary>
    Public g_clsJyu As CLS_D06_Jyu
    Public g_clsUri As CLS_D11_Uri
#End Region

#Region "項目"
    ''' <summary>取込テーブルの列を作る (項目・取込行番号・伝票キー・マスタ一覧の位置)</summary>
    Public Function SetData_DataTable(ByVal PI_LabelList As List(Of KoumokuLabel), ByRef PO_Table As DataTable, ByRef PO_ErrMsg As String) As Integer
        ' Adds one column per label in list order, then the fixed columns. If a labelTag is
        ' repeated in the list, or equals a fixed column name, Columns.Add throws, and the
        ' function returns -255 with the message. PO_Table must already exist; it is filled, not
        ' replaced.
        Try
            PO_ErrMsg = ""
            For Each lbl As KoumokuLabel In PI_LabelList
                Select Case lbl.colType
                    ' Setting DefaultValue on the new column means rows added later start at 0, 0D
                    ' or "" instead of DBNull.
                    Case enmColType.int : PO_Table.Columns.Add(lbl.labelTag, GetType(Integer)).DefaultValue = 0
                    Case enmColType.dec : PO_Table.Columns.Add(lbl.labelTag, GetType(Decimal)).DefaultValue = 0D
                    Case Else : PO_Table.Columns.Add(lbl.labelTag, GetType(String)).DefaultValue = ""
                End Select
            Next
            ' The fixed columns come after the item columns, so each item column keeps the same
            ' position it has in PI_LabelList.
            PO_Table.Columns.Add("RowIdxInTxtFile", GetType(Integer)).DefaultValue = 0
            PO_Table.Columns.Add("IMP_KEY", GetType(String)).DefaultValue = ""
            ' The eleven index columns default to -1 rather than 0, because 0 is a valid position:
            ' the first entry of a master list.
            For Each strCol As String In {"TokskLstIdx", "GenbaLstIdx", "TanLstIdx", "TekiyouLstIdx", "SoukoLstIdx", "HinLstIdx",
                                          "TanpinLstIdx", "HinSyuLstIdx", "KazeiLstIdx", "SirskLstIdx", "HosyoKazeiLstIdx"}
                PO_Table.Columns.Add(strCol, GetType(Integer)).DefaultValue = -1
            Next
            Return 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & "ImportCommon" & vbCrLf & "SetData_DataTable"
            Return -255
        End Try
    End Function

    ''' <summary>項目が取込ファイルにあるか</summary>
    Public Function IsKoumokuSelected(ByVal PI_Tag As String) As Boolean
        ' An exact, case-sensitive comparison of the ID; the position of the item in the file does
        ' not matter here.
        Return m_Koumoku.Koumoku_Jyu.Exists(Function(k) k.ID = PI_Tag)
    End Function

    ''' <summary>取込ファイルの項目順のチェック (必須項目が全てあり、同じ項目が２度無いこと)</summary>
    Public Function ChkImpKoumoku(ByRef PO_ErrMsg As String) As Integer
        ' Required items are checked first, in g_labelList_Jyu order, and only the first missing
        ' one is reported. The duplicate check runs only when every required item is present.
        PO_ErrMsg = ""
        For Each lbl As KoumokuLabel In g_labelList_Jyu
            If lbl.isKoumokuType = 0 AndAlso Not IsKoumokuSelected(lbl.labelTag) Then
                PO_ErrMsg = "必須項目「" & lbl.labelText & "」が取込項目にありません。"
                Return -1
            End If
        Next
        ' Comparing the distinct ID count with the total catches repeats. For example, IDs A, B, A
        ' give 2 distinct against 3 entries, so the result is -1.
        If m_Koumoku.Koumoku_Jyu.Select(Function(k) k.ID).Distinct.Count <> m_Koumoku.Koumoku_Jyu.Count Then
            PO_ErrMsg = "取込項目に同じ項目が２つ以上あります。"
            Return -1
        End If
        Return 0
    End Function
#End Region

#Region "ファイルの行・項目のチェック"
    ''' <summary>「"」が閉じていない行 (項目内の改行) が無いか</summary>
    Public Function KaigyoChk(ByVal PI_Lines() As String, ByVal PI_Separator As Char, ByVal PI_StartIdx As Integer, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' The scan starts at PI_StartIdx so leading lines can be skipped. The reported number is
        ' still i + 1, the 1-based position in the whole PI_Lines array.
        For i As Integer = PI_StartIdx To PI_Lines.Length - 1
            ' An odd number of quote characters means a quoted field is still open at the end of
            ' the line. An escaped "" adds two and keeps the count even. For example, a,"b,c has
            ' one quote and fails, while a,"b""c" has four and passes.
            If PI_Lines(i).Count(Function(c) c = """"c) Mod 2 <> 0 Then
                PO_ErrMsg = (i + 1) & "行目の「""」が閉じていません。"
                Return -1
            End If
        Next
        Return 0
    End Function

    ''' <summary>各行の項目数が取込項目の数に足りているか (足りない行はエラーリストへ)</summary>
    ''' <returns>0:正常、-50:足りない行あり</returns>
    Public Function KoumokuChk(ByVal PI_Lines() As String, ByVal PI_Separator As Char, ByRef PO_ImpErrLst As List(Of typImpErr),
                               ByVal PI_StartIdx As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim intRet As Integer = 0
        PO_ErrMsg = ""
        For i As Integer = PI_StartIdx To PI_Lines.Length - 1
            ' Lines that are empty or only whitespace are skipped without error, so trailing blank
            ' lines are accepted.
            If PI_Lines(i).Trim = "" Then Continue For
            ' Split counts every separator, including one inside a quoted field, so such a line
            ' counts more fields. Only too few fields is an error. For example, with 10 items
            ' defined, a line with 8 fields adds "（8／10）" for that line.
            Dim intCnt As Integer = Split(PI_Lines(i), PI_Separator).Length
            If intCnt < m_Koumoku.Koumoku_Jyu.Count Then
                AddToImpErrLst(PO_ImpErrLst, i + 1, "項目数が不足しています。（" & intCnt & "／" & m_Koumoku.Koumoku_Jyu.Count & "）")
                intRet = -50
            End If
        Next
        ' Every short line has already been added to the list, so one call reports all of them;
        ' only the summary message is set here.
        If intRet <> 0 Then PO_ErrMsg = "項目数が不足している行があります。"
        Return intRet
    End Function

    ''' <summary>項目を囲む「"」を外す (「""」は「"」にする)</summary>
    Public Function DeleteKakomi(ByRef PO_Items() As String, ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim intRet As Integer = 0
        PO_ErrMsg = ""
        ' All errors go to PO_ImpErrLst, and PO_ErrMsg stays empty. The loop continues after an
        ' error, so every bad field in the row is reported.
        For i As Integer = 0 To PO_Items.Length - 1
            Dim str As String = PO_Items(i).Trim
            ' Only the trimmed value is tested. An item with no quote at either end is left
            ' exactly as it was, including any surrounding spaces.
            If str.StartsWith("""") OrElse str.EndsWith("""") Then
                If str.Length >= 2 AndAlso str.StartsWith("""") AndAlso str.EndsWith("""") Then
                    ' Strips the outer quotes and turns each "" into ", so trimmed "ab""c" becomes
                    ' ab"c. A lone " has length 1 and falls to the error branch.
                    PO_Items(i) = str.Substring(1, str.Length - 2).Replace("""""", """")
                Else
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, (i + 1) & "番目の項目の「""」が閉じていません。")
                    intRet = -50
                End If
            End If
        Next
        Return intRet
    End Function

    ''' <summary>コードに使える文字 (半角英数字と - _ ) だけか</summary>
    Public Function CheckCode(ByVal PI_Cd As String, ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByVal PI_Nm As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' The * lets an empty string match, so an empty code passes here. Full-width characters,
        ' spaces and other symbols fail.
        If Text.RegularExpressions.Regex.IsMatch(PI_Cd, "^[0-9A-Za-z_\-]*$") Then Return 0
        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, PI_Nm & "コードに使用できない文字が含まれています。")
        Return -50
    End Function

    ''' <summary>伝票番号 (数字９桁以内) か</summary>
    Public Function CheckJyuHtuNo(ByVal PI_No As String, ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByVal PI_Nm As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' Requires 1 to 9 ASCII digits. "000000012" passes; "", "1234567890", and any value with a
        ' sign or decimal point fail.
        If Text.RegularExpressions.Regex.IsMatch(PI_No, "^[0-9]{1,9}$") Then Return 0
        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, PI_Nm & "は９桁以内の数字で指定して下さい。")
        Return -50
    End Function

    ''' <summary>時刻 (HHmm) か</summary>
    Public Function CheckTime(ByVal PI_Time As String, ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByVal PI_Nm As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' Exactly four digits from 0000 to 2359: "0930" passes, while "930" and "2400" fail.
        If Text.RegularExpressions.Regex.IsMatch(PI_Time, "^([01][0-9]|2[0-3])[0-5][0-9]$") Then Return 0
        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, PI_Nm & "が不正です。（HHmm で指定して下さい）")
        Return -50
    End Function

    ''' <summary>小数部の桁数が項目の桁数 (数量・単価は運用設定の表示桁数、金額は０桁) 以内か</summary>
    ''' <returns>0:正常、-50:桁数超え、-255:異常</returns>
    Public Function CheckDecimalPointValue(ByVal PI_Value As String, ByVal PI_Id As String, ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer
        Try
            PO_ErrMsg = ""
            Dim intKeta As Integer = 0
            ' Takes the text after the first "]" in the ID. When there is no "]", IndexOf gives
            ' -1, plus 1 is 0, so the whole ID is used.
            Dim strId As String = PI_Id.Substring(PI_Id.IndexOf("]"c) + 1)
            If strId = "SUR" Then
                intKeta = gKetaSUR_SYOSU_DISP
            ElseIf strId.EndsWith("TANKA") OrElse strId = "TANKA_HIWARI" Then
                intKeta = gKetaTANKA_SYOSU_DISP
            End If
            ' The fractional part is whatever follows the first ".", with trailing zeros removed.
            ' With 2 places allowed, "12.500" leaves "5" and passes, while "1.234" leaves "234"
            ' and fails. Only the text is checked, not whether it is a number.
            Dim strDec As String = If(PI_Value.Contains("."), PI_Value.Substring(PI_Value.IndexOf("."c) + 1).TrimEnd("0"c), "")
            If strDec.Length <= intKeta Then Return 0
            ' The error names the item by its label text, falling back to the raw ID when no label
            ' has that tag.
            Dim strNm As String = g_labelList_Jyu.Where(Function(l) l.labelTag = PI_Id).Select(Function(l) l.labelText).FirstOrDefault
            AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, If(strNm, PI_Id) & "の小数部は" & intKeta & "桁以内で指定して下さい。")
            Return -50
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & "ImportCommon" & vbCrLf & "CheckDecimalPointValue"
            Return -255
        End Try
    End Function
#End Region

#Region "マスタのリスト"
    ''' <summary>
    ''' コードをリストから探し、無ければマスタから読んで加える
    ''' </summary>
    ''' <returns>0:あり (PO_Idx に位置)、15:マスタに無い (エラーリストへ)、-255:異常</returns>
    Private Function AddToMstLst(Of T)(ByVal PI_Nm As String, ByRef PO_Lst As List(Of T), ByVal PI_Find As Predicate(Of T),
                                       ByVal PI_Sql As String, ByVal PI_Make As Func(Of DataRow, T), ByRef PO_Idx As Integer,
                                       ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByRef PO_ErrMsg As String,
                                       ByVal ParamArray PI_Prm() As Object) As Integer
        ' The cache is searched first, so each code that is found reaches the database only once.
        ' The values in PI_Prm fill @p0, @p1 and so on, in the same order.
        Dim ds As DataSet = Nothing
        Try
            PO_ErrMsg = ""
            ' A hit returns at once with PO_Idx set. On a miss, FindIndex leaves PO_Idx at -1
            ' until a row is added.
            PO_Idx = PO_Lst.FindIndex(PI_Find)
            If PO_Idx >= 0 Then Return 0
            Select Case BizSql_Select(gcnnMain, PI_Sql, ds, PI_Prm)
                Case Com01Def.Com01Err.Ok
                ' A code that is not found is not cached. Every later row with the same missing
                ' code queries again and adds its own error entry. Return value 15 tells a missing
                ' master apart from a read failure (-255).
                Case Com01Def.Com01Err.Inv
                    AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, PI_Nm & "がマスタに登録されていません。")
                    Return 15
                Case Else
                    PO_ErrMsg = PI_Nm & "の読み込みに失敗しました。"
                    Return -255
            End Select
            ' Only the first returned row is used. PI_Make builds the entry from it before the
            ' DataSet is disposed.
            PO_Lst.Add(PI_Make(ds.Tables(0).Rows(0)))
            PO_Idx = PO_Lst.Count - 1
            Return 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & "ImportCommon" & vbCrLf & "AddToMstLst"
            Return -255
        Finally
            ' Runs on every return path, including the cache hit, where ds is still Nothing.
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' DBNull becomes "", and every other value is trimmed before it is stored.
    ''' </summary>
    Private Function DrS(ByVal dr As DataRow, ByVal strCol As String) As String
        Return If(IsDBNull(dr(strCol)), "", dr(strCol).ToString.Trim)
    End Function
    ''' <summary>
    ''' DBNull becomes 0, and other values go through CDec. A non-numeric value throws inside
    ''' PI_Make, so AddToMstLst returns -255.
    ''' </summary>
    Private Function DrN(ByVal dr As DataRow, ByVal strCol As String) As Decimal
        Return If(IsDBNull(dr(strCol)), 0D, CDec(dr(strCol)))
    End Function

    Public Function AddToTokskLst(ByVal PI_Cd As String, ByRef PO_Lst As List(Of typTokskLst), ByRef PO_Idx As Integer,
                                  ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Same cache-then-read pattern as AddToMstLst, but the read goes through
        ' CLS_M32_Toksk.GetOneToksk, called with MstDef.defFindSiyoKbn.All.
        Dim idx As Integer = PO_Lst.FindIndex(Function(t) t.TokskCd = PI_Cd)
        PO_ErrMsg = ""
        If idx >= 0 Then
            PO_Idx = idx
            Return 0
        End If
        Dim cls As New CLS_M32_Toksk(gcnnMain)
        ' Result 0 stores cls.myData under the code, and 15 records a missing customer. Any other
        ' result falls through to -255, leaving PO_ErrMsg as GetOneToksk set it.
        Select Case cls.GetOneToksk(PI_Cd, PO_ErrMsg, MstDef.defFindSiyoKbn.All)
            Case 0
                PO_Lst.Add(New typTokskLst With {.TokskCd = PI_Cd, .TokskMst = cls.myData})
                PO_Idx = PO_Lst.Count - 1
                Return 0
            Case 15
                AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "得意先[" & PI_Cd & "]がマスタに登録されていません。")
                Return 15
        End Select
        Return -255
    End Function

    Public Function AddToGenbaLst(ByVal PI_TokskCd As String, ByVal PI_Cd As String, ByRef PO_Lst As List(Of typGenbaLst), ByRef PO_Idx As Integer,
                                  ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer
        ' The lookup is scoped by company, customer and site. TELNO is taken from the TEL1 column.
        Return AddToMstLst("現場[" & PI_Cd & "]", PO_Lst, Function(t) t.TokskCd = PI_TokskCd AndAlso t.GenbaCd = PI_Cd,
                           "SELECT * FROM M33_GENBA WHERE KAISYA_CD = @p0 AND TOKSK_CD = @p1 AND GENBA_CD = @p2",
                           Function(dr) New typGenbaLst With {.TokskCd = PI_TokskCd, .GenbaCd = PI_Cd, .GenbaMst = New typGenbaMst With {
                                .GENBA_NM1 = DrS(dr, "GENBA_NM1"), .GENBA_NM2 = DrS(dr, "GENBA_NM2"), .TELNO = DrS(dr, "TEL1"),
                                .GOTANTOU = DrS(dr, "GOTANTOU"), .SIYO_KBN = CType(DrN(dr, "SIYO_KBN"), FKDef.genmSiyoKbn)}},
                           PO_Idx, PO_ImpErrLst, PI_Row, PO_ErrMsg, gstrKaiCd, PI_TokskCd, PI_Cd)
    End Function

    Public Function AddToTanLst(ByVal PI_Cd As String, ByRef PO_Lst As List(Of typTanLst), ByRef PO_Idx As Integer,
                                ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer
        Return AddToMstLst("担当者[" & PI_Cd & "]", PO_Lst, Function(t) t.TanCd = PI_Cd,
                           "SELECT * FROM M29_TANTO WHERE KAISYA_CD = @p0 AND TAN_CD = @p1",
                           Function(dr) New typTanLst With {.TanCd = PI_Cd, .TanMst = New typTanMst With {
                                .BUKA_CD = DrS(dr, "BUKA_CD"), .JIGYOU_CD = DrS(dr, "JIGYOU_CD"), .SIYO_KBN = CType(DrN(dr, "SIYO_KBN"), FKDef.genmSiyoKbn)}},
                           PO_Idx, PO_ImpErrLst, PI_Row, PO_ErrMsg, gstrKaiCd, PI_Cd)
    End Function

    Public Function AddToSoukoLst(ByVal PI_Cd As String, ByRef PO_Lst As List(Of typSoukoLst), ByRef PO_Idx As Integer,
                                  ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Only SIYO_KBN is kept from the warehouse row.
        Return AddToMstLst("倉庫[" & PI_Cd & "]", PO_Lst, Function(t) t.SoukoCd = PI_Cd,
                           "SELECT * FROM M50_SOUKO WHERE KAISYA_CD = @p0 AND SOUKO_CD = @p1",
                           Function(dr) New typSoukoLst With {.SoukoCd = PI_Cd, .SoukoMst = New typSiyoMst With {.SIYO_KBN = CType(DrN(dr, "SIYO_KBN"), FKDef.genmSiyoKbn)}},
                           PO_Idx, PO_ImpErrLst, PI_Row, PO_ErrMsg, gstrKaiCd, PI_Cd)
    End Function

    Public Function AddToSirskLst(ByVal PI_Cd As String, ByRef PO_Lst As List(Of typSirskLst), ByRef PO_Idx As Integer,
                                  ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Only SIYO_KBN is kept from the supplier row.
        Return AddToMstLst("仕入先[" & PI_Cd & "]", PO_Lst, Function(t) t.SirskCd = PI_Cd,
                           "SELECT * FROM M42_SIRSK WHERE KAISYA_CD = @p0 AND SIRSK_CD = @p1",
                           Function(dr) New typSirskLst With {.SirskCd = PI_Cd, .SirskMst = New typSiyoMst With {.SIYO_KBN = CType(DrN(dr, "SIYO_KBN"), FKDef.genmSiyoKbn)}},
                           PO_Idx, PO_ImpErrLst, PI_Row, PO_ErrMsg, gstrKaiCd, PI_Cd)
    End Function

    Public Function AddToHinLst(ByVal PI_Cd As String, ByRef PO_Lst As List(Of typHinLst), ByRef PO_Idx As Integer,
                                ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer
        ' The name falls back to HIN_NM when HIN_NM1 is blank. TANPIN_FL is True only when the
        ' stored value is exactly 1.
        Return AddToMstLst("商品[" & PI_Cd & "]", PO_Lst, Function(t) t.HinCd = PI_Cd,
                           "SELECT * FROM M52_HIN WHERE KAISYA_CD = @p0 AND HIN_CD = @p1",
                           Function(dr) New typHinLst With {.HinCd = PI_Cd, .HinMst = New typHinMst With {
                                .NM1 = If(DrS(dr, "HIN_NM1") <> "", DrS(dr, "HIN_NM1"), DrS(dr, "HIN_NM")), .KAZEI_URICD = DrS(dr, "KAZEI_URICD"),
                                .TANI_NM = DrS(dr, "TANI_NM"), .SIRSK_CD = DrS(dr, "SIRSK_CD"), .ZAIKO_YOUHI = CType(DrN(dr, "ZAIKO_YOUHI"), FKDef.genmZaikoYouhi),
                                .HOSYO_NISSU = DrN(dr, "HOSYO_NISSU"), .SIYO_KBN = CType(DrN(dr, "SIYO_KBN"), FKDef.genmSiyoKbn), .TANPIN_FL = (DrN(dr, "TANPIN_FL") = 1),
                                .KIZAI_FL = CType(DrN(dr, "KIZAI_FL"), FKDef.genmKizaiFl), .HOSYO_TYPE_FL = CType(DrN(dr, "HOSYO_TYPE_FL"), FKDef.genmHosyoType),
                                .HOSYO_RITU = DrN(dr, "HOSYO_RITU")}},
                           PO_Idx, PO_ImpErrLst, PI_Row, PO_ErrMsg, gstrKaiCd, PI_Cd)
    End Function

    Public Function AddToTanpinLst(ByVal PI_HinCd As String, ByVal PI_Kikaku As String, ByRef PO_Lst As List(Of typTanpinLst), ByRef PO_Idx As Integer,
                                   ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer
        ' The KIKAKU value is matched against KANRI_NO. Only existence matters, so just HIN_CD is
        ' selected and the entry holds only the key pair.
        Return AddToMstLst(gstrKIKAKU_TITLE & "[" & PI_Kikaku & "]", PO_Lst, Function(t) t.HinCd = PI_HinCd AndAlso t.Kikaku = PI_Kikaku,
                           "SELECT HIN_CD FROM M57_TANPIN WHERE KAISYA_CD = @p0 AND HIN_CD = @p1 AND KANRI_NO = @p2",
                           Function(dr) New typTanpinLst With {.HinCd = PI_HinCd, .Kikaku = PI_Kikaku},
                           PO_Idx, PO_ImpErrLst, PI_Row, PO_ErrMsg, gstrKaiCd, PI_HinCd, PI_Kikaku)
    End Function

    Public Function AddToHinSyuLst(ByVal PI_Cd As String, ByRef PO_Lst As List(Of typHinSyuLst), ByRef PO_Idx As Integer,
                                   ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer
        ' SIYO_KBN here is cast to FKDef.genmHinSyuSiyo, not to the genmSiyoKbn used by the other
        ' masters.
        Return AddToMstLst("商品種別[" & PI_Cd & "]", PO_Lst, Function(t) t.HinSyuCd = PI_Cd,
                           "SELECT * FROM M62_HIN_SYU WHERE KAISYA_CD = @p0 AND HIN_SYU_CD = @p1",
                           Function(dr) New typHinSyuLst With {.HinSyuCd = PI_Cd, .HinSyuMst = New typHinSyuMst With {
                                .HIN_SYU_BNR = CType(DrN(dr, "HIN_SYU_BNR"), FKDef.genmHinSyuBnr), .SIYO_KBN = CType(DrN(dr, "SIYO_KBN"), FKDef.genmHinSyuSiyo)}},
                           PO_Idx, PO_ImpErrLst, PI_Row, PO_ErrMsg, gstrKaiCd, PI_Cd)
    End Function

    Public Function AddToTekiyouLst(ByVal PI_Cd As String, ByRef PO_Lst As List(Of typTekiyouLst), ByRef PO_Idx As Integer,
                                    ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer
        Return AddToMstLst("摘要[" & PI_Cd & "]", PO_Lst, Function(t) t.TekiCd = PI_Cd,
                           "SELECT * FROM M39_TEKIYOU WHERE KAISYA_CD = @p0 AND TEKI_CD = @p1",
                           Function(dr) New typTekiyouLst With {.TekiCd = PI_Cd, .TekiyouMst = New typTekiyouMst With {.TEKI_NM = DrS(dr, "TEKI_NM")}},
                           PO_Idx, PO_ImpErrLst, PI_Row, PO_ErrMsg, gstrKaiCd, PI_Cd)
    End Function

    Public Function AddToKazeiLst(ByVal PI_Cd As String, ByRef PO_Lst As List(Of typKazeiLst), ByRef PO_Idx As Integer,
                                  ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Unlike the other lists, this query is not limited by KAISYA_CD; the code is its only
        ' parameter (@p0).
        Return AddToMstLst("課税区分[" & PI_Cd & "]", PO_Lst, Function(t) t.KazeiCd = PI_Cd,
                           "SELECT * FROM M01_KAZEI_HD WHERE KAZEI = @p0",
                           Function(dr) New typKazeiLst With {.KazeiCd = PI_Cd, .KazeiMst = New typKazeiMst With {.ZEIBUN = CType(DrN(dr, "ZEIBUN"), FKDef.genmZeibun)}},
                           PO_Idx, PO_ImpErrLst, PI_Row, PO_ErrMsg, PI_Cd)
    End Function
#End Region

#Region "エラーリスト・ファイル"
    ''' <summary>取込エラーを加える</summary>
    Public Sub AddToImpErrLst(ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_RowNo As Integer, ByVal PI_Msg As String)
        ' Row-based errors leave IMP_KEY empty. PI_RowNo should already be 1-based, as every call
        ' in this module passes PI_Row + 1 or i + 1.
        PO_ImpErrLst.Add(New typImpErr With {.IMP_ROW_NO = PI_RowNo, .IMP_KEY = "", .IMP_ERR_MSG = PI_Msg})
    End Sub

    ''' <summary>一括削除のエラーを加える</summary>
    Public Sub AddToImpDataErrLst_Delete(ByRef PO_ImpErrLst As List(Of typImpErr), ByVal PI_Key As String, ByVal PI_Msg As String)
        ' Key-based errors use row 0, so a row-sorted log would put them all first;
        ' MakeErrLogFile_Delete prints them by key instead.
        PO_ImpErrLst.Add(New typImpErr With {.IMP_ROW_NO = 0, .IMP_KEY = PI_Key, .IMP_ERR_MSG = PI_Msg})
    End Sub

    ''' <summary>エラーログ (行番号順に「n行目：メッセージ」)</summary>
    Public Function MakeErrLogFile(ByVal PI_ImpErrLst As List(Of typImpErr), ByVal PI_FullPath As String) As Integer
        ' OrderBy is stable, so several errors on one line keep the order they were added in. For
        ' example, entries (5,"X") and (2,"Y") give "2行目：Y" then "5行目：X".
        Return WriteLines(PI_FullPath, PI_ImpErrLst.OrderBy(Function(e) e.IMP_ROW_NO).Select(Function(e) e.IMP_ROW_NO & "行目：" & e.IMP_ERR_MSG))
    End Function

    ''' <summary>一括削除のエラーログ (「キー：メッセージ」)</summary>
    Public Function MakeErrLogFile_Delete(ByVal PI_ImpErrLst As List(Of typImpErr), ByVal PI_FullPath As String) As Integer
        ' Written in the order the errors were added, with no sorting.
        Return WriteLines(PI_FullPath, PI_ImpErrLst.Select(Function(e) e.IMP_KEY & "：" & e.IMP_ERR_MSG))
    End Function

    ''' <summary>未処理分のファイル (取り込まなかった行を元の行番号順に)</summary>
    Public Function MakeErrImportFile(ByVal PI_ImpDataErrLst As List(Of typImpErr), ByVal PI_FullPath As String) As Integer
        ' Here IMP_ERR_MSG carries the raw line text, so sorting by row number restores the file
        ' order of the lines that were not imported.
        Return WriteLines(PI_FullPath, PI_ImpDataErrLst.OrderBy(Function(e) e.IMP_ROW_NO).Select(Function(e) e.IMP_ERR_MSG))
    End Function

    ''' <summary>
    ''' Overwrites any existing file. Any failure returns -1 with no message, so that is all the
    ''' caller gets.
    ''' </summary>
    Private Function WriteLines(ByVal PI_FullPath As String, ByVal PI_Lines As IEnumerable(Of String)) As Integer
        Try
            ' Code page 932 is Shift_JIS. The lines are materialised into an array first because
            ' WriteAllLines is given an array here.
            IO.File.WriteAllLines(PI_FullPath, PI_Lines.ToArray, Text.Encoding.GetEncoding(932))
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function
#End Region

End Module
