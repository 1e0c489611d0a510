Partial Module MDL_LU01_001

#Region "列挙型"
    ''' <summary>出力タイプ</summary>
    Public Enum enmCellType
        LeftTxt         '左詰
        RightTxt        '右詰
        CenterTxt       '中央
        Sur             '数量
        Tnk             '単価
        Kin             '金額
    End Enum

    ''' <summary>出力形式</summary>
    Public Enum enmOutFormat
        none
        day             '日付
        ym              '年月
    End Enum

    ''' <summary>集計タイプ</summary>
    Public Enum enmSyukei
        meisai          '明細
        gokei           '合計
        gokei_zei       '合計（消費税集計）
    End Enum

    ''' <summary>継続伝票の抽出</summary>
    Public Enum enmKeizokuDenState
        All             'すべて
        Only            '継続伝票のみ
        Other           '継続伝票以外
    End Enum

    ''' <summary>取引区分 (GENKAKE_FL)</summary>
    Public Enum enmJokenTorihiki
        ''' <summary>
        ''' The values are explicit. All = 0 is also what an unassigned enmJokenTorihiki field
        ''' holds.
        ''' </summary>
        All = 0         '指定なし
        Kake = 1        '掛
        Genkin = 2      '現金
    End Enum

    ''' <summary>税伝票区分 (ZEIDEN_FL)</summary>
    Public Enum HokaZeiKbn
        Hoka = 0        '税伝票以外
    End Enum
#End Region

#Region "構造体"
    ''' <summary>セルの定義</summary>
    Public Structure CellDef
        Dim pt As Point                 '列位置・行位置
        Dim ID As String                '項目ID
        Dim JpnNm As String             '見出し
        Dim fieldSQL As String          '項目SQL文
        Dim fieldNm As String           '項目名
        Dim cellType As enmCellType     '出力タイプ
        Dim cellWidth As Integer        '列幅
        Dim format As enmOutFormat      '出力形式

        ''' <summary>
        ''' A CellDef declared without calling Initialize keeps Nothing strings and a width of 0.
        ''' Initialize gives empty strings, a one-space heading, left alignment, width 50 and no
        ''' output format.
        ''' </summary>
        Public Sub Initialize()
            pt = New Point(0, 0)
            ID = ""
            ' The heading defaults to a single space, unlike the other text fields, which default
            ' to an empty string.
            JpnNm = " "
            fieldSQL = ""
            fieldNm = ""
            cellType = enmCellType.LeftTxt
            cellWidth = 50
            format = enmOutFormat.none
        End Sub
    End Structure

    ''' <summary>明細のソート定義</summary>
    Public Structure MeisaiSortDef
        Dim KeyCd_SQL As String         'コードのSELECT項目
        Dim KeyNm_SQL As String         '名称のSELECT項目
        Dim Sort_SQL As String          'ORDER BY 項目
        Dim KeyCd_FieldNm As String     'コードの項目名
        Dim KeyNm_FieldNm As String     '名称の項目名
        Dim isDate As Boolean           '日付項目

        ''' <summary>
        ''' Resets every sort field to an empty string and clears the date flag, so a reused
        ''' MeisaiSortDef carries nothing over from an earlier sort.
        ''' </summary>
        Public Sub Initialize()
            KeyCd_SQL = ""
            KeyNm_SQL = ""
            Sort_SQL = ""
            KeyCd_FieldNm = ""
            KeyNm_FieldNm = ""
            isDate = False
        End Sub
    End Structure

    Partial Public Structure GoukeiStruct
        ''' <summary>キーを設定し、合計値を0にする</summary>
        Public Sub Initialize(ByVal PI_Key1Cd As String, ByVal PI_Key1Nm As String,
                              ByVal PI_Key2Cd As String, ByVal PI_Key2Nm As String,
                              ByVal PI_Key3Cd As String, ByVal PI_Key3Nm As String)
            ' Call this when a new key group starts. SetValueFromDataRow adds with +=, so totals
            ' left from the previous group would otherwise flow into the next one.
            Key1Cd = PI_Key1Cd
            Key1Nm = PI_Key1Nm
            Key2Cd = PI_Key2Cd
            Key2Nm = PI_Key2Nm
            Key3Cd = PI_Key3Cd
            Key3Nm = PI_Key3Nm
            Sur = 0 : NormalKin = 0 : KihonKin = 0 : HosyoKin = 0
            Kin = 0 : Zeioff = 0 : GenZeioff = 0 : Zei = 0
        End Sub

        ''' <summary>行の値を合計に加える（無い列・NULLは0）</summary>
        Public Sub SetValueFromDataRow(ByRef PI_DataRow As DataRow)
            ' Each column goes through GetKin, so a table lacking a column, or a row with NULL in
            ' it, adds 0 to that total and the rest still accumulate. Kin sums TARGET_KIN and Zei
            ' sums TARGET_ZEI.
            Sur += GetKin(PI_DataRow, "SUR")
            NormalKin += GetKin(PI_DataRow, "NORMAL_KIN")
            KihonKin += GetKin(PI_DataRow, "KIHON_KIN")
            HosyoKin += GetKin(PI_DataRow, "HOSYO_KIN")
            Kin += GetKin(PI_DataRow, "TARGET_KIN")
            Zeioff += GetKin(PI_DataRow, "ZEIOFF")
            GenZeioff += GetKin(PI_DataRow, "GEN_ZEIOFF")
            Zei += GetKin(PI_DataRow, "TARGET_ZEI")
        End Sub

        ''' <summary>小計行を書く（KEY_KEI_FL=1、指定レベルの名称に「計」）</summary>
        Public Sub SetDataRow(ByVal PI_KeyNo As Integer, ByRef PO_DataRow As DataRow)
            ' strCol and objVal are matched by index. A new column needs an entry at the same
            ' position in both arrays. KEY_KEI_FL = 1 marks the row as a subtotal.
            Dim strCol() As String = {"KEY_KEI_FL", "KEY1_CD", "KEY1_NM", "KEY2_CD", "KEY2_NM", "KEY3_CD", "KEY3_NM",
                                      "SUR", "NORMAL_KIN", "KIHON_KIN", "HOSYO_KIN", "TARGET_KIN", "ZEIOFF", "GEN_ZEIOFF", "TARGET_ZEI",
                                      "ARARI", "ARARI_RITU"}
            ' ARARI is Zeioff minus GenZeioff; for example, 1000 - 700 gives 300. ARARI_RITU comes
            ' from CalcArariRituStr with the same two values.
            Dim objVal() As Object = {1, Key1Cd, Key1Nm, Key2Cd, Key2Nm, Key3Cd, Key3Nm,
                                      Sur, NormalKin, KihonKin, HosyoKin, Kin, Zeioff, GenZeioff, Zei,
                                      Zeioff - GenZeioff, CalcArariRituStr(Zeioff, GenZeioff)}
            For i As Integer = 0 To strCol.Length - 1
                ' Columns missing from the target table are skipped, so one struct can write into
                ' tables with fewer columns.
                If PO_DataRow.Table.Columns.Contains(strCol(i)) Then PO_DataRow(strCol(i)) = objVal(i)
            Next
            ' This runs after the loop and overwrites the level's name. For example, PI_KeyNo = 2
            ' sets KEY2_NM to 計. Values outside 1 to 3 leave all names as they are. This write
            ' does not check Contains, so the KEYn_NM column must exist.
            If PI_KeyNo >= 1 AndAlso PI_KeyNo <= 3 Then PO_DataRow("KEY" & PI_KeyNo & "_NM") = "計"
        End Sub

        Private Shared Function GetKin(ByVal PI_DataRow As DataRow, ByVal PI_Col As String) As Decimal
            If Not PI_DataRow.Table.Columns.Contains(PI_Col) OrElse IsDBNull(PI_DataRow(PI_Col)) Then Return 0
            Return CDec(PI_DataRow(PI_Col))
        End Function
    End Structure
#End Region

End Module
