'------------------------------------------------------------------------------------------------------------
' CLS_M52_Hin : 商品マスタ（M52_HIN）の読込・追加・更新・削除
'   構造体の項目名は列名と同じ（CD・NM1・KM・RM は HIN_CD・HIN_NM・HIN_KM・HIN_RM）
'------------------------------------------------------------------------------------------------------------
Public Class CLS_M52_Hin
    Private Const C_CLASS_NAME As String = "CLS_M52_Hin"
    '表に無い項目（読込時の名称・件数と画面用）
    Private Shared ReadOnly C_NOT_COL() As String = {"HIN_BNR_NM1", "HIN_BNR_NM2", "HIN_BNR_NM3", "HIN_SYU_RM", "JIGYOU_RM", "KAZEI_URIRM", "KAZEI_SIRRM",
        "KAZEI_URIRM_HOSYO", "TOKSK_RM", "SIRSK_RM", "INPMAN_RM", "denCount", "KousinSiji", "CNTER", "TRK_YMD", "MNT_YMD"}

    Public m_Com01 As Com01
    ''' <summary>
    ''' Search conditions used by both GetHin overloads. Callers set its fields before calling.
    ''' GetOneHin builds its own conditions and leaves this one untouched.
    ''' </summary>
    Public m_Joken As gtypSearch

#Region "列挙"
    ''' <summary>
    ''' ReadHin writes Need as TANPIN_FL = 1 and NotNeed as 0. All adds no condition.
    ''' </summary>
    Public Enum enmFindTapinFl As Integer
        All = 0         'すべて
        Need = 1        '単品管理する
        NotNeed = 2     '単品管理しない
    End Enum
    ''' <summary>
    ''' ReadHin writes Car as KIZAI_FL = 1 and Sonota as 0. All adds no condition.
    ''' </summary>
    Public Enum enmFindKizaiFl As Integer
        All = 0         'すべて
        Sonota = 1      '建機、その他
        Car = 2         '車両
    End Enum
    Public Enum enmFindZaikoYouhi As Integer
        All = 0         'すべて
        Need = 1        '在庫管理要
        NotNeed = 2     '在庫管理否
    End Enum
#End Region

#Region "構造体"
    ''' <summary>検索条件（空白のコードは条件にしない）</summary>
    Public Structure gtypSearch
        ''' <summary>
        ''' Cd1 and Cd2 bound an inclusive code range, and either may be blank. The three *_Like
        ''' values match anywhere in the text because ReadHin wraps them in %.
        ''' </summary>
        Dim Cd1 As String
        Dim Cd2 As String
        Dim Cd_Like As String
        Dim Km_Like As String
        Dim Nm_Like As String
        Dim HinBnrCd1 As String
        Dim HinBnrCd2 As String
        Dim HinBnrCd3 As String
        Dim TanpinFl As enmFindTapinFl
        Dim KizaiFl As enmFindKizaiFl
        Dim SirskCd As String
        Dim HinSyuCd As String
        Dim ZaikoYouhi As enmFindZaikoYouhi
        Dim JigyouCd As String
        Dim SiyoKbn As MstDef.defFindSiyoKbn

        Sub Initialize()
            Cd1 = "" : Cd2 = "" : Cd_Like = "" : Km_Like = "" : Nm_Like = "" : HinBnrCd1 = "" : HinBnrCd2 = "" : HinBnrCd3 = ""
            TanpinFl = enmFindTapinFl.All : KizaiFl = enmFindKizaiFl.All : SirskCd = "" : HinSyuCd = ""
            ZaikoYouhi = enmFindZaikoYouhi.All : JigyouCd = "" : SiyoKbn = MstDef.defFindSiyoKbn.All
        End Sub
    End Structure

    ''' <summary>商品マスタ１件</summary>
    Public Structure gtypHin
        ''' <summary>
        ''' Apart from CD, NM1, KM and RM, each field name is the column name. SetToStruct and
        ''' ColValues match fields to columns by name through reflection, so renaming a field
        ''' changes the column it reads and writes.
        ''' </summary>
        Dim CD As String : Dim NM1 As String : Dim KM As String : Dim RM As String
        Dim HIN_BNR_CD1 As String : Dim HIN_BNR_CD2 As String : Dim HIN_BNR_CD3 As String
        Dim HIN_KBN1 As String : Dim HIN_KBN2 As String : Dim HIN_KBN3 As String : Dim HIN_KBN4 As String : Dim HIN_KBN5 As String
        Dim HIN_SYU_CD As String : Dim JIGYOU_CD As String : Dim SIRSK_CD As String : Dim TOKSK_CD As String
        Dim KAZEI_URICD As String : Dim KAZEI_SIRCD As String : Dim KAZEI_URICD_HOSYO As String
        Dim TANI_NM As String : Dim GAZO_PATH As String : Dim COMMENT As String : Dim BIKOU As String : Dim BIKOU2 As String : Dim BIKOU3 As String
        Dim BUGYO_KARI_KMK As String : Dim BUGYO_KARI_HJO As String : Dim DAIJIN_KARI_KMK As String : Dim DAIJIN_KARI_HJO As String
        Dim YAYOI_KARI_KMK As String : Dim YAYOI_KARI_HJO As String
        Dim BUGYO_KARI_HJO_FL As Integer : Dim DAIJIN_KARI_HJO_FL As Integer : Dim YAYOI_KARI_HJO_FL As Integer
        Dim HIN_CD_ACCESSORY_1 As String : Dim HIN_CD_ACCESSORY_2 As String : Dim HIN_CD_ACCESSORY_3 As String : Dim HIN_CD_ACCESSORY_4 As String
        Dim HIN_CD_ACCESSORY_5 As String : Dim HIN_CD_ACCESSORY_6 As String : Dim HIN_CD_ACCESSORY_7 As String : Dim HIN_CD_ACCESSORY_8 As String
        Dim HIN_CD_ACCESSORY_9 As String : Dim HIN_CD_ACCESSORY_10 As String
        Dim SUR_ACCESSORY_1 As Decimal : Dim SUR_ACCESSORY_2 As Decimal : Dim SUR_ACCESSORY_3 As Decimal : Dim SUR_ACCESSORY_4 As Decimal
        Dim SUR_ACCESSORY_5 As Decimal : Dim SUR_ACCESSORY_6 As Decimal : Dim SUR_ACCESSORY_7 As Decimal : Dim SUR_ACCESSORY_8 As Decimal
        Dim SUR_ACCESSORY_9 As Decimal : Dim SUR_ACCESSORY_10 As Decimal
        ''' <summary>
        ''' Stored as an integer. SetToStruct reads any nonzero value as True, and ColValues writes
        ''' 1 or 0.
        ''' </summary>
        Dim TANPIN_FL As Boolean
        Dim KIZAI_FL As Integer : Dim ZAIKO_YOUHI As Integer : Dim KAKERITU_YOUHI As Integer : Dim KNG_HSU_FL As Integer
        Dim GENKA_HOU As Integer : Dim TANA_HOU As Integer : Dim HOSYO_TYPE_FL As Integer : Dim HOSYO_RITU As Integer
        Dim NOUHIN_PRIN_FL As Integer : Dim SYUKKA_PRIN_FL As Integer : Dim SYOKEIHI_FL As Integer : Dim LEAD_TIME As Integer : Dim SIYO_KBN As Integer
        Dim HOSYO_NISSU As Decimal : Dim TANI_JUR As Decimal : Dim HATU_LOTTO As Decimal : Dim HIRI_SUR As Decimal
        Dim SAITEI_ZAI As Decimal : Dim SAIDAI_ZAI As Decimal
        Dim HSIR_TNK_NUKI As Decimal : Dim ZAIKO_TNK_NUKI As Decimal : Dim MESSON_TNK_NUKI As Decimal
        Dim HGEN_TNK_NUKI As Decimal : Dim HGEN_TNK_NUKI_RENT As Decimal : Dim HGEN_TNK_NUKI_HI As Decimal
        Dim HGEN_TNK_NUKI_TUKI As Decimal : Dim HGEN_TNK_NUKI_KIHON As Decimal : Dim HGEN_TNK_NUKI_HOSYO As Decimal
        Dim HURI_TNK_NUKI As Decimal : Dim HURI_TNK_NUKI_RENT As Decimal : Dim HURI_TNK_NUKI_HI As Decimal
        Dim HURI_TNK_NUKI_TUKI As Decimal : Dim HURI_TNK_NUKI_KIHON As Decimal : Dim HURI_TNK_NUKI_HOSYO As Decimal
        Dim URI_TNK1_NUKI As Decimal : Dim URI_TNK1_NUKI_RENT As Decimal : Dim URI_TNK1_NUKI_HI As Decimal
        Dim URI_TNK1_NUKI_TUKI As Decimal : Dim URI_TNK1_NUKI_KIHON As Decimal : Dim URI_TNK1_NUKI_HOSYO As Decimal
        Dim URI_TNK2_NUKI As Decimal : Dim URI_TNK2_NUKI_RENT As Decimal : Dim URI_TNK2_NUKI_HI As Decimal
        Dim URI_TNK2_NUKI_TUKI As Decimal : Dim URI_TNK2_NUKI_KIHON As Decimal : Dim URI_TNK2_NUKI_HOSYO As Decimal
        Dim URI_TNK3_NUKI As Decimal : Dim URI_TNK3_NUKI_RENT As Decimal : Dim URI_TNK3_NUKI_HI As Decimal
        Dim URI_TNK3_NUKI_TUKI As Decimal : Dim URI_TNK3_NUKI_KIHON As Decimal : Dim URI_TNK3_NUKI_HOSYO As Decimal
        Dim URI_TNK4_NUKI As Decimal : Dim URI_TNK4_NUKI_RENT As Decimal : Dim URI_TNK4_NUKI_HI As Decimal
        Dim URI_TNK4_NUKI_TUKI As Decimal : Dim URI_TNK4_NUKI_KIHON As Decimal : Dim URI_TNK4_NUKI_HOSYO As Decimal
        Dim TRK_YMD As String : Dim MNT_YMD As String : Dim INPMAN As String : Dim CNTER As Integer
        '名称（読込時のみ）
        Dim HIN_BNR_NM1 As String : Dim HIN_BNR_NM2 As String : Dim HIN_BNR_NM3 As String : Dim HIN_SYU_RM As String : Dim JIGYOU_RM As String
        Dim KAZEI_URIRM As String : Dim KAZEI_SIRRM As String : Dim KAZEI_URIRM_HOSYO As String
        Dim TOKSK_RM As String : Dim SIRSK_RM As String : Dim INPMAN_RM As String
        Dim denCount As Integer                 '使用している伝票明細の件数
        Dim KousinSiji As MstDef.defKousin      '画面の更新指示

        ''' <param name="PI_Default">Trueの時は新規登録の初期値（使用中・販売種別・在庫要・補償定額・伝票印刷する・単位重量1）</param>
        Sub Initialize(ByVal PI_Default As Boolean)
            CD = "" : NM1 = "" : KM = "" : RM = "" : HIN_BNR_CD1 = "" : HIN_BNR_CD2 = "" : HIN_BNR_CD3 = "" : HIN_KBN1 = ""
            HIN_KBN2 = "" : HIN_KBN3 = "" : HIN_KBN4 = "" : HIN_KBN5 = "" : HIN_SYU_CD = "" : JIGYOU_CD = "" : SIRSK_CD = "" : TOKSK_CD = ""
            KAZEI_URICD = "" : KAZEI_SIRCD = "" : KAZEI_URICD_HOSYO = "" : TANI_NM = "" : GAZO_PATH = "" : COMMENT = "" : BIKOU = "" : BIKOU2 = ""
            BIKOU3 = "" : BUGYO_KARI_KMK = "" : BUGYO_KARI_HJO = "" : DAIJIN_KARI_KMK = "" : DAIJIN_KARI_HJO = "" : YAYOI_KARI_KMK = "" : YAYOI_KARI_HJO = "" : HIN_CD_ACCESSORY_1 = ""
            HIN_CD_ACCESSORY_2 = "" : HIN_CD_ACCESSORY_3 = "" : HIN_CD_ACCESSORY_4 = "" : HIN_CD_ACCESSORY_5 = "" : HIN_CD_ACCESSORY_6 = "" : HIN_CD_ACCESSORY_7 = "" : HIN_CD_ACCESSORY_8 = "" : HIN_CD_ACCESSORY_9 = ""
            HIN_CD_ACCESSORY_10 = "" : TRK_YMD = "" : MNT_YMD = "" : INPMAN = "" : HIN_BNR_NM1 = "" : HIN_BNR_NM2 = "" : HIN_BNR_NM3 = "" : HIN_SYU_RM = ""
            JIGYOU_RM = "" : KAZEI_URIRM = "" : KAZEI_SIRRM = "" : KAZEI_URIRM_HOSYO = "" : TOKSK_RM = "" : SIRSK_RM = "" : INPMAN_RM = ""
            BUGYO_KARI_HJO_FL = 0 : DAIJIN_KARI_HJO_FL = 0 : YAYOI_KARI_HJO_FL = 0 : SUR_ACCESSORY_1 = 0 : SUR_ACCESSORY_2 = 0 : SUR_ACCESSORY_3 = 0 : SUR_ACCESSORY_4 = 0 : SUR_ACCESSORY_5 = 0 : SUR_ACCESSORY_6 = 0 : SUR_ACCESSORY_7 = 0 : SUR_ACCESSORY_8 = 0 : SUR_ACCESSORY_9 = 0
            SUR_ACCESSORY_10 = 0 : KIZAI_FL = 0 : ZAIKO_YOUHI = 0 : KAKERITU_YOUHI = 0 : KNG_HSU_FL = 0 : GENKA_HOU = 0 : TANA_HOU = 0 : HOSYO_TYPE_FL = 0 : HOSYO_RITU = 0 : NOUHIN_PRIN_FL = 0 : SYUKKA_PRIN_FL = 0 : SYOKEIHI_FL = 0
            LEAD_TIME = 0 : SIYO_KBN = 0 : HOSYO_NISSU = 0 : TANI_JUR = 0 : HATU_LOTTO = 0 : HIRI_SUR = 0 : SAITEI_ZAI = 0 : SAIDAI_ZAI = 0 : HSIR_TNK_NUKI = 0 : ZAIKO_TNK_NUKI = 0 : MESSON_TNK_NUKI = 0 : HGEN_TNK_NUKI = 0
            HGEN_TNK_NUKI_RENT = 0 : HGEN_TNK_NUKI_HI = 0 : HGEN_TNK_NUKI_TUKI = 0 : HGEN_TNK_NUKI_KIHON = 0 : HGEN_TNK_NUKI_HOSYO = 0 : HURI_TNK_NUKI = 0 : HURI_TNK_NUKI_RENT = 0 : HURI_TNK_NUKI_HI = 0 : HURI_TNK_NUKI_TUKI = 0 : HURI_TNK_NUKI_KIHON = 0 : HURI_TNK_NUKI_HOSYO = 0 : URI_TNK1_NUKI = 0
            URI_TNK1_NUKI_RENT = 0 : URI_TNK1_NUKI_HI = 0 : URI_TNK1_NUKI_TUKI = 0 : URI_TNK1_NUKI_KIHON = 0 : URI_TNK1_NUKI_HOSYO = 0 : URI_TNK2_NUKI = 0 : URI_TNK2_NUKI_RENT = 0 : URI_TNK2_NUKI_HI = 0 : URI_TNK2_NUKI_TUKI = 0 : URI_TNK2_NUKI_KIHON = 0 : URI_TNK2_NUKI_HOSYO = 0 : URI_TNK3_NUKI = 0
            URI_TNK3_NUKI_RENT = 0 : URI_TNK3_NUKI_HI = 0 : URI_TNK3_NUKI_TUKI = 0 : URI_TNK3_NUKI_KIHON = 0 : URI_TNK3_NUKI_HOSYO = 0 : URI_TNK4_NUKI = 0 : URI_TNK4_NUKI_RENT = 0 : URI_TNK4_NUKI_HI = 0 : URI_TNK4_NUKI_TUKI = 0 : URI_TNK4_NUKI_KIHON = 0 : URI_TNK4_NUKI_HOSYO = 0 : CNTER = 0
            denCount = 0
            TANPIN_FL = False : KousinSiji = MstDef.defKousin.Skip
            ' SetToStruct passes False, so a column missing from a row reads as blank or 0 rather
            ' than as one of these new-record defaults.
            If PI_Default Then
                SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn : HIN_SYU_CD = "001" : ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need : TANI_JUR = 1
                HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku : NOUHIN_PRIN_FL = 1 : SYUKKA_PRIN_FL = 1
            End If
        End Sub
    End Structure
#End Region

#Region "生成"
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        ' Every condition starts blank or All, so GetHin with no setup reads every product of the
        ' company.
        m_Joken.Initialize()
    End Sub
#End Region

#Region "読込"
    ''' <summary>m_Joken の商品を読む（商品コード順）</summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetHin(ByRef PO_DataList As List(Of gtypHin), ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        Try
            ' ReadHin runs before the list is prepared. The list is cleared whatever the result,
            ' so on 15 or -255 the caller gets an empty list.
            Dim intRtn As Integer = ReadHin(m_Joken, ds, PO_ErrMsg)
            If PO_DataList Is Nothing Then PO_DataList = New List(Of gtypHin)
            PO_DataList.Clear()
            If intRtn <> 0 Then Return intRtn
            For Each dr As DataRow In ds.Tables(0).Rows
                PO_DataList.Add(SetToStruct(dr))
            Next
            Return 0
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>m_Joken の商品を DataSet に読む（列名は表の列名と名称の別名）</summary>
    Public Function GetHin(ByRef PO_Ds As DataSet, ByVal PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer
        ' Rows come back with the table columns plus the alias columns (names and denCount). The
        ' DataSet belongs to the caller, who disposes it.
        Return ReadHin(m_Joken, PO_Ds, PO_ErrMsg)
    End Function

    ''' <summary>商品１件を読む</summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetOneHin(ByVal PI_HinCd As String, ByRef PO_Struct As gtypHin, ByRef PO_ErrMsg As String _
                            , Optional ByVal PI_FindSiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.SiyoOn) As Integer
        Dim ds As DataSet = Nothing
        Dim typJoken As gtypSearch = Nothing
        typJoken.Initialize()
        ' Equal lower and upper bounds turn the range into an exact match on the trimmed code. The
        ' usage filter defaults to in-use products only.
        typJoken.Cd1 = If(PI_HinCd, "").Trim : typJoken.Cd2 = typJoken.Cd1 : typJoken.SiyoKbn = PI_FindSiyoKbn
        Try
            Dim intRtn As Integer = ReadHin(typJoken, ds, PO_ErrMsg)
            ' PO_Struct is written only on success. On 15 or -255 it keeps whatever the caller
            ' passed in.
            If intRtn = 0 Then PO_Struct = SetToStruct(ds.Tables(0).Rows(0))
            Return intRtn
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    Private Function ReadHin(ByVal PI_Joken As gtypSearch, ByRef PO_Ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim sql As New System.Text.StringBuilder
        PO_ErrMsg = ""
        Try
            ' Every name comes from a LEFT JOIN wrapped in ISNULL, so a missing master row yields
            ' '' and never drops the product row.
            sql.AppendLine("SELECT H.*, ISNULL(B1.HIN_BNR_NM, '') AS HIN_BNR_NM1, ISNULL(B2.HIN_BNR_NM, '') AS HIN_BNR_NM2, ISNULL(B3.HIN_BNR_NM, '') AS HIN_BNR_NM3,")
            sql.AppendLine(" ISNULL(SY.HIN_SYU_RM, '') AS HIN_SYU_RM, ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ISNULL(KU.KAZEI_RM, '') AS KAZEI_URIRM,")
            sql.AppendLine(" ISNULL(KS.KAZEI_RM, '') AS KAZEI_SIRRM, ISNULL(KH.KAZEI_RM, '') AS KAZEI_URIRM_HOSYO, ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM,")
            sql.AppendLine(" ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, ISNULL(TN.TAN_NM, '') AS INPMAN_RM,")
            ' denCount is the number of D12_URI_BD rows of the same company that carry this
            ' product code. It is recounted on every read.
            sql.AppendLine(" (SELECT COUNT(*) FROM D12_URI_BD AS UB WHERE UB.KAISYA_CD = H.KAISYA_CD AND UB.HIN_CD = H.HIN_CD) AS denCount")
            sql.AppendLine("FROM M52_HIN AS H")
            sql.AppendLine(" LEFT JOIN M51_HIN_BNR AS B1 ON B1.KAISYA_CD = H.KAISYA_CD AND B1.HIN_BNR_KBN = '1' AND B1.HIN_BNR_CD = H.HIN_BNR_CD1")
            ' Level-2 and level-3 classifications are also keyed by their parent codes, so one
            ' level-2 code under two different level-1 codes names two different rows.
            sql.AppendLine(" LEFT JOIN M51_HIN_BNR AS B2 ON B2.KAISYA_CD = H.KAISYA_CD AND B2.HIN_BNR_KBN = '2' AND B2.HIN_BNR_CD1 = H.HIN_BNR_CD1 AND B2.HIN_BNR_CD = H.HIN_BNR_CD2")
            sql.AppendLine(" LEFT JOIN M51_HIN_BNR AS B3 ON B3.KAISYA_CD = H.KAISYA_CD AND B3.HIN_BNR_KBN = '3' AND B3.HIN_BNR_CD1 = H.HIN_BNR_CD1 AND B3.HIN_BNR_CD2 = H.HIN_BNR_CD2 AND B3.HIN_BNR_CD = H.HIN_BNR_CD3")
            sql.AppendLine(" LEFT JOIN M62_HIN_SYU AS SY ON SY.KAISYA_CD = H.KAISYA_CD AND SY.HIN_SYU_CD = H.HIN_SYU_CD")
            sql.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON JG.KAISYA_CD = H.KAISYA_CD AND JG.JIGYOU_CD = H.JIGYOU_CD")
            ' The three tax joins carry no company code. M01_KAZEI_HD is matched on the tax code
            ' alone.
            sql.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KU ON KU.KAZEI = H.KAZEI_URICD")
            sql.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KS ON KS.KAZEI = H.KAZEI_SIRCD")
            sql.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KH ON KH.KAZEI = H.KAZEI_URICD_HOSYO")
            sql.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON TK.KAISYA_CD = H.KAISYA_CD AND TK.TOKSK_CD = H.TOKSK_CD")
            sql.AppendLine(" LEFT JOIN M42_SIRSK AS SR ON SR.KAISYA_CD = H.KAISYA_CD AND SR.SIRSK_CD = H.SIRSK_CD")
            sql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.KAISYA_CD = H.KAISYA_CD AND TN.TAN_CD = H.INPMAN")
            sql.AppendLine("WHERE H.KAISYA_CD = @p0")
            ' A condition is added only when set. BizSql_Select always receives all thirteen
            ' values in a fixed order, so @p1 to @p12 keep their positions whether or not they
            ' appear in the SQL.
            With PI_Joken
                If .Cd1 <> "" Then sql.AppendLine(" AND H.HIN_CD >= @p1")
                If .Cd2 <> "" Then sql.AppendLine(" AND H.HIN_CD <= @p2")
                If .Cd_Like <> "" Then sql.AppendLine(" AND H.HIN_CD LIKE @p3")
                If .Km_Like <> "" Then sql.AppendLine(" AND H.HIN_KM LIKE @p4")
                If .Nm_Like <> "" Then sql.AppendLine(" AND H.HIN_NM LIKE @p5")
                If .HinBnrCd1 <> "" Then sql.AppendLine(" AND H.HIN_BNR_CD1 = @p6")
                If .HinBnrCd2 <> "" Then sql.AppendLine(" AND H.HIN_BNR_CD2 = @p7")
                If .HinBnrCd3 <> "" Then sql.AppendLine(" AND H.HIN_BNR_CD3 = @p8")
                If .SirskCd <> "" Then sql.AppendLine(" AND H.SIRSK_CD = @p9")
                If .HinSyuCd <> "" Then sql.AppendLine(" AND H.HIN_SYU_CD = @p10")
                If .JigyouCd <> "" Then sql.AppendLine(" AND H.JIGYOU_CD = @p11")
                If .SiyoKbn <> MstDef.defFindSiyoKbn.All Then sql.AppendLine(" AND H.SIYO_KBN = @p12")
                ' These three flags go into the SQL as the literal 1 or 0 rather than as
                ' parameters. Need, or Car for KizaiFl, gives 1, and the other non-All member
                ' gives 0.
                If .TanpinFl <> enmFindTapinFl.All Then sql.AppendLine(" AND H.TANPIN_FL = " & If(.TanpinFl = enmFindTapinFl.Need, "1", "0"))
                If .KizaiFl <> enmFindKizaiFl.All Then sql.AppendLine(" AND H.KIZAI_FL = " & If(.KizaiFl = enmFindKizaiFl.Car, "1", "0"))
                If .ZaikoYouhi <> enmFindZaikoYouhi.All Then sql.AppendLine(" AND H.ZAIKO_YOUHI = " & If(.ZaikoYouhi = enmFindZaikoYouhi.Need, "1", "0"))
                sql.AppendLine("ORDER BY H.HIN_CD")

                ' The LIKE values are wrapped as %value%. For example, "AB" in Nm_Like matches any
                ' HIN_NM that contains AB.
                Select Case BizSql_Select(m_Com01, sql.ToString, PO_Ds, FK01.gstrKaiCd, .Cd1, .Cd2, "%" & .Cd_Like & "%", "%" & .Km_Like & "%", "%" & .Nm_Like & "%",
                                          .HinBnrCd1, .HinBnrCd2, .HinBnrCd3, .SirskCd, If(.HinSyuCd, ""), .JigyouCd, .SiyoKbn)
                    Case Com01Def.Com01Err.Ok
                        Return 0
                    Case Com01Def.Com01Err.Inv
                        Return 15
                    Case Else
                        PO_ErrMsg = "商品マスタの読み込みに失敗しました。"
                        Return -255
                End Select
            End With
        Catch ex As Exception
            ' Any exception becomes -255, with the message ending in this class and method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            Return -255
        End Try
    End Function

    ''' <summary>行を構造体にする（項目名の列が無い項目は空白・0）</summary>
    Private Shared Function SetToStruct(ByVal dr As DataRow) As gtypHin
        ' Initialize(False) gives every field a value, so a field with no column or with NULL ends
        ' up blank, 0, False or Skip rather than Nothing.
        Dim typ As gtypHin = Nothing
        typ.Initialize(False)
        Dim obj As ValueType = typ      'Object 型の変数だと渡す時に値のコピーになるため ValueType で持つ
        ' Each public field is mapped to a column through ColNm. A field whose column is absent
        ' from the row, such as KousinSiji, or whose value is NULL, is skipped.
        For Each fi As Reflection.FieldInfo In GetType(gtypHin).GetFields
            Dim strCol As String = ColNm(fi.Name)
            If Not dr.Table.Columns.Contains(strCol) OrElse IsDBNull(dr(strCol)) Then Continue For
            If fi.FieldType Is GetType(String) Then
                ' Strings lose only trailing spaces (TrimEnd), unlike the Trim used when saving.
                fi.SetValue(obj, CStr(dr(strCol)).TrimEnd)
            ElseIf fi.FieldType Is GetType(Boolean) Then
                fi.SetValue(obj, CInt(dr(strCol)) <> 0)
            Else
                ' Other field types are converted with Convert.ChangeType, for example a numeric
                ' column into an Integer or Decimal field. A value that cannot convert raises an
                ' exception to the caller.
                fi.SetValue(obj, Convert.ChangeType(dr(strCol), fi.FieldType))
            End If
        Next
        Return DirectCast(obj, gtypHin)
    End Function

    ''' <summary>構造体の項目名 → 列名</summary>
    Private Shared Function ColNm(ByVal PI_Field As String) As String
        ' Used both for reading (SetToStruct) and for writing (ColValues), so the two always
        ' agree. Only these four names differ from their column.
        Select Case PI_Field
            Case "CD" : Return "HIN_CD"
            Case "NM1" : Return "HIN_NM"
            Case "KM" : Return "HIN_KM"
            Case "RM" : Return "HIN_RM"
        End Select
        Return PI_Field
    End Function
#End Region

#Region "チェック"
    ''' <summary>大文字・小文字だけ違う商品コードが登録済みか調べる</summary>
    ''' <returns>0:無し -100:有り -255:エラー</returns>
    Public Function CheckCd_Lower(ByVal PI_HinCd As String, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        Dim strCd As String = If(PI_HinCd, "").Trim
        PO_ErrMsg = ""
        Try
            ' UPPER on both sides finds every code equal to the input when case is ignored,
            ' including the input code itself if it is registered.
            Select Case BizSql_Select(m_Com01, "SELECT HIN_CD FROM M52_HIN WHERE KAISYA_CD = @p0 AND UPPER(HIN_CD) = UPPER(@p1)", ds, FK01.gstrKaiCd, strCd)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    Return 0
                Case Else
                    PO_ErrMsg = "商品マスタの読み込みに失敗しました。"
                    Return -255
            End Select
            For Each dr As DataRow In ds.Tables(0).Rows
                ' Any row whose trimmed code differs from the input under ordinal comparison is a
                ' variant in case only, and gives -100. Example: input "ab1" with "AB1" registered
                ' gives -100. With only "ab1" registered, the result is 0.
                If Not String.Equals(CStr(dr("HIN_CD")).Trim, strCd, StringComparison.Ordinal) Then Return -100
            Next
            Return 0
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>商品の行ロック（PI_OldCnter が -1 以外なら読込時のレコード№と比べる）</summary>
    ''' <returns>0:正常 -150:無し（削除済） -100:他で更新済 -255:エラー</returns>
    Public Function FncLockMyRec(ByVal PI_HinCd As String, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer
        Dim ds As DataSet = Nothing
        PO_ErrMsg = ""
        Try
            ' UPDLOCK keeps the row locked only until the current transaction ends, so the lock
            ' guards a later update only when this is called inside an open transaction.
            Select Case BizSql_Select(m_Com01, "SELECT CNTER FROM M52_HIN WITH (UPDLOCK) WHERE KAISYA_CD = @p0 AND HIN_CD = @p1", ds, FK01.gstrKaiCd, If(PI_HinCd, "").Trim)
                Case Com01Def.Com01Err.Ok
                    ' Example: a product read with CNTER 3, which another process has since
                    ' updated to 4, gives -100. Passing -1 skips this check and only confirms that
                    ' the row exists.
                    If PI_OldCnter <> -1 AndAlso PI_OldCnter <> CInt(ds.Tables(0).Rows(0)("CNTER")) Then
                        PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。(商品マスタ　商品コード[" & PI_HinCd & "])"
                        Return -100
                    End If
                    Return 0
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理で削除されています。(商品マスタ　商品コード[" & PI_HinCd & "])"
                    Return -150
                Case Else
                    PO_ErrMsg = "商品マスタのロックに失敗しました。(商品コード[" & PI_HinCd & "])"
                    Return -255
            End Select
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function
#End Region

#Region "更新"
    ''' <summary>商品を追加する（PI_CanCommit が True ならこの中でトランザクションを開始・確定する）</summary>
    ''' <returns>0:正常 -100:主キー重複 -115:ロック中 -255:エラー</returns>
    Public Function FncInsert(ByRef PI_AddStruct As gtypHin, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim lstCol As New List(Of String)
        Dim lstVal As New List(Of Object)
        Dim strTime As String = m_Com01.GetSvrTime(False)
        ' ColValues puts HIN_CD first, followed by each other storable field. The three
        ' bookkeeping columns are then appended, with both dates set to the same server time and
        ' CNTER starting at 0.
        ColValues(PI_AddStruct, lstCol, lstVal)
        lstCol.AddRange({"TRK_YMD", "MNT_YMD", "CNTER"}) : lstVal.AddRange({strTime, strTime, 0})
        Dim lstPrm As New List(Of String)
        ' Placeholders start at @p1 because RunUpd puts the company code in front as @p0. Example:
        ' 100 columns give @p1 through @p100.
        For i As Integer = 1 To lstCol.Count : lstPrm.Add("@p" & i) : Next
        Return RunUpd("INSERT INTO M52_HIN (KAISYA_CD, " & String.Join(", ", lstCol) & ") VALUES (@p0, " & String.Join(", ", lstPrm) & ")",
                      lstVal, PI_AddStruct.CD, PI_CanCommit, "追加", PO_ErrMsg, MstDef.defLogFl.Add)
    End Function

    ''' <summary>商品を更新する（レコード№が読込時と違えば -100、更新するとレコード№に１を足す）</summary>
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypHin, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim lstCol As New List(Of String)
        Dim lstVal As New List(Of Object)
        ColValues(PI_UpdStruct, lstCol, lstVal)
        ' The first entry is HIN_CD. It is moved out of the SET list and into the WHERE clause, so
        ' the product code itself is never changed. CD must therefore stay the first field of
        ' gtypHin.
        Dim strHinCd As String = lstVal(0).ToString
        lstCol.RemoveAt(0) : lstVal.RemoveAt(0)
        Dim lstSet As New List(Of String)
        For i As Integer = 0 To lstCol.Count - 1 : lstSet.Add(lstCol(i) & " = @p" & (i + 1)) : Next
        ' Example: with 99 SET columns left after removing HIN_CD, the SET uses @p1 to @p99.
        ' MNT_YMD is then @p100, the code @p101 and the expected CNTER @p102.
        Dim n As Integer = lstVal.Count
        lstVal.AddRange({m_Com01.GetSvrTime(False), strHinCd, PI_UpdStruct.CNTER})
        ' CNTER in the WHERE clause means that if another process updated the row after it was
        ' read, no row matches, RunUpd sees a count of 0 and returns -100. On success CNTER grows
        ' by 1, so the caller's struct no longer matches the stored counter.
        Return RunUpd("UPDATE M52_HIN SET " & String.Join(", ", lstSet) & ", MNT_YMD = @p" & (n + 1) & ", CNTER = CNTER + 1" &
                      " WHERE KAISYA_CD = @p0 AND HIN_CD = @p" & (n + 2) & " AND CNTER = @p" & (n + 3), lstVal, strHinCd, PI_CanCommit, "更新", PO_ErrMsg, MstDef.defLogFl.UpdBefore)
    End Function

    ''' <summary>商品を削除する</summary>
    Public Function FncDelete(ByVal PI_HinCd As String, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' Only the code is in the list. RunUpd puts the company code in front, giving @p0 and @p1.
        ' Deleting a row that is already gone affects no row and returns -100.
        Return RunUpd("DELETE FROM M52_HIN WHERE KAISYA_CD = @p0 AND HIN_CD = @p1", New List(Of Object) From {If(PI_HinCd, "").Trim},
                      PI_HinCd, PI_CanCommit, "削除", PO_ErrMsg, MstDef.defLogFl.Del)
    End Function

    ''' <summary>表の列と値の並び（先頭は HIN_CD）</summary>
    Private Shared Sub ColValues(ByVal PI_Struct As gtypHin, ByVal PO_Col As List(Of String), ByVal PO_Val As List(Of Object))
        For Each fi As Reflection.FieldInfo In GetType(gtypHin).GetFields
            ' Names in C_NOT_COL are not table columns, or are set by the caller of this method,
            ' so they are skipped.
            If Array.IndexOf(C_NOT_COL, fi.Name) >= 0 Then Continue For
            Dim objVal As Object = fi.GetValue(PI_Struct)
            ' Strings are trimmed before saving and Booleans become 1 or 0. A Nothing value, such
            ' as an unset string, is stored as "".
            If TypeOf objVal Is String Then objVal = CStr(objVal).Trim
            If TypeOf objVal Is Boolean Then objVal = If(CBool(objVal), 1, 0)
            PO_Col.Add(ColNm(fi.Name)) : PO_Val.Add(If(objVal, ""))
        Next
    End Sub

    ''' <summary>更新系SQLの実行（@p0 は会社コード）と商品履歴の書込み。１件も処理されなければ他で更新・削除済</summary>
    Private Function RunUpd(ByVal PI_Sql As String, ByVal PI_Val As List(Of Object), ByVal PI_HinCd As String, ByVal PI_CanCommit As Boolean,
                            ByVal PI_Syori As String, ByRef PO_ErrMsg As String, ByVal PI_LogFl As MstDef.defLogFl) As Integer
        Dim blnTrans As Boolean = False
        Dim intRtn As Integer = -255
        Dim intCnt As Integer = 0
        Dim strKey As String = "(商品マスタ　商品コード[" & PI_HinCd & "])"
        PO_ErrMsg = ""
        Try
            ' The transaction is opened here only when PI_CanCommit is True. Otherwise the
            ' statement runs in the caller's transaction, and the caller commits or rolls back.
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTrans = True
            End If
            ' Inserting at the front makes the company code @p0 for every statement. The caller's
            ' list object gains this entry as well.
            PI_Val.Insert(0, FK01.gstrKaiCd)
            ' RunMstLog receives the statement and its parameters, the history table, the master
            ' table, the key column and value, and the log kind. It reports the affected row count
            ' through intCnt.
            Select Case MstDef.RunMstLog(m_Com01, PI_Sql, intCnt, BizSql_Params(PI_Val.ToArray), "MR52_HIN_LOG", "M52_HIN", "HIN_CD", If(PI_HinCd, "").Trim, PI_LogFl)
                Case Com01Def.Com01Err.Ok
                    ' An Ok result with zero rows means the WHERE clause no longer matched: either
                    ' CNTER changed before an update, or the row was already deleted.
                    If intCnt = 0 Then
                        PO_ErrMsg = "他の端末または他の処理で更新または削除されたため" & PI_Syori & "できませんでした。" & strKey
                        intRtn = -100
                        Exit Try
                    End If
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。" & strKey
                    intRtn = -100
                    Exit Try
                ' A lock conflict is reported as -115, separate from the -100 cases, so the caller
                ' can retry later.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、" & PI_Syori & "処理ができませんでした。" & strKey
                    intRtn = -115
                    Exit Try
                Case Else
                    PO_ErrMsg = "商品マスタの" & PI_Syori & "に失敗しました。" & strKey
                    Exit Try
            End Select
            If blnTrans Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Try
                End If
                blnTrans = False
            End If
            intRtn = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' blnTrans is still True on every exit between BeginTrans and a successful Commit, so
            ' only a transaction opened by this method is rolled back.
            If blnTrans Then m_Com01.RollBack()
        End Try
        Return intRtn
    End Function
#End Region

End Class
