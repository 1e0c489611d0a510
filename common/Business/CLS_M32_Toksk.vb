'------------------------------------------------------------------------------------------------------------
' CLS_M32_Toksk : 得意先マスタ（M32_TOKSK）の読込
'------------------------------------------------------------------------------------------------------------
Public Class CLS_M32_Toksk
    Private Const C_CLASS_NAME As String = "CLS_M32_Toksk"

    Private m_Com01 As Com01

    ''' <summary>GetOneToksk で読んだ得意先</summary>
    Public myData As gtypToksk
    ''' <summary>GetOneToksk で読んだ得意先の請求先（親）</summary>
    Public OyaData As gtypToksk

#Region "構造体・列挙"
    ''' <summary>
    ''' Named forms of the 0, 15 and -255 results of the read methods. GetOneToksk returns the same
    ''' values as plain numbers.
    ''' </summary>
    Public Enum RtnCode As Integer
        SUCCEED = 0
        NO_DATA = 15
        SQL_ERR = -255
    End Enum

    Public Structure gtypToksk
        Dim CD As String                    '得意先コード
        Dim NM1 As String                   '得意先名１
        Dim NM2 As String                   '得意先名２
        Dim RM As String                    '略称
        Dim SEQSK_CD As String              '請求先コード
        Dim SEQSK_RM As String              '請求先略称
        Dim GOTANTOU As String              '御担当
        Dim TELNO As String                 '電話番号
        Dim POST_NO As String               '郵便番号
        Dim ADR1 As String                  '住所１
        Dim ADR2 As String                  '住所２
        Dim HOSYO_SEIQ_FL As FKDef.genmHosyoSeiqFl   '補償料請求
        Dim EIG_TNT_CD As String            '営業担当
        Dim JIGYOU_CD As String             '事業所
        Dim GENKAKE_FL As FKDef.genmGenKakeFl   '現金掛
        Dim SIME_TYPE As FKDef.genmSimeType     '締日タイプ
        Dim SIME_YMD1 As Integer            '締日（99:月末）
        Dim HONKET_MD As String             '本決月日
        Dim CHUKET_MD As String             '中決月日
        Dim TAX_PROC_FL As FKDef.genmTaxProcFl  '税計算方式
        Dim TAX_HSU_FL As FKDef.genmTaxHsuFl    '消費税端数処理
        Dim KNG_HSU_FL As FKDef.genmKngHsuFl    '金額端数処理
        Dim TKA_SYURUI As FKDef.genmTokskTkaSyurui      '販売単価種類
        Dim TKA_KAKE_RATE As Decimal                    '販売単価掛率
        Dim TKA_SYURUI_RENT As FKDef.genmTokskTkaSyurui 'レンタル単価種類
        Dim TKA_KAKE_RATE_RENT As Decimal               'レンタル単価掛率
        Dim KAISYU_CD1 As String            '回収条件
        Dim KAISYU_NM1 As String
        Dim KAISYU_CD_TUDO As String        '回収条件（都度）
        Dim KAISYU_NM_TUDO As String
        Dim HONKET_KAISYU_CD As String      '回収条件（本決）
        Dim HONKET_KAISYU_NM As String
        Dim CHUKET_KAISYU_CD As String      '回収条件（中決）
        Dim CHUKET_KAISYU_NM As String
        Dim SEIQ_FL As FKDef.genmSeiqFl     '請求締切
        Dim SEIQ_SIM_YMD As String          '請求締年月日
        Dim SEIQ_KAKUTEI_YMD As String      '請求確定年月日
        Dim SEK_PRN_FL As FKDef.genmSekPrnFl    '請求書発行
        Dim SOUSAI_SIRSK_CD As String       '相殺仕入先
        Dim YSN_R_DAY As Integer            '与信（レンタル）日数
        Dim YSN_R_GAK As Decimal            '与信（レンタル）金額
        Dim YSN_T_DAY As Integer            '与信（通常）日数
        Dim YSN_T_GAK As Decimal            '与信（通常）金額
        Dim SIYO_KBN As FKDef.genmSiyoKbn   '使用区分
        ''' <summary>
        ''' Initialize sets this to -1, so -1 marks a struct that was never filled from a row.
        ''' </summary>
        Dim CNTER As Integer
        Dim KEISYO_NM As String             '敬称
        Dim TAX_GENBA_BETU As Integer       '現場別請求時外税

        ''' <param name="PI_KeepCd">Trueの時は得意先コードを残す</param>
        Sub Initialize(Optional ByVal PI_KeepCd As Boolean = False)
            ' With PI_KeepCd True the code survives the reset. A Nothing code is still replaced by
            ' "", so CD is never left Nothing after this call.
            If Not PI_KeepCd OrElse CD Is Nothing Then CD = ""
            NM1 = "" : NM2 = "" : RM = "" : SEQSK_CD = "" : SEQSK_RM = "" : GOTANTOU = "" : TELNO = "" : POST_NO = "" : ADR1 = "" : ADR2 = "" : EIG_TNT_CD = "" : JIGYOU_CD = ""
            GENKAKE_FL = FKDef.genmGenKakeFl.Kake : SIME_TYPE = FKDef.genmSimeType.Sime : SIME_YMD1 = 0
            HONKET_MD = "" : CHUKET_MD = ""
            TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto : TAX_HSU_FL = FKDef.genmTaxHsuFl.Down : KNG_HSU_FL = FKDef.genmKngHsuFl.Down
            TKA_SYURUI = FKDef.genmTokskTkaSyurui.HyojunUri : TKA_KAKE_RATE = 0
            TKA_SYURUI_RENT = FKDef.genmTokskTkaSyurui.HyojunUri : TKA_KAKE_RATE_RENT = 0
            KAISYU_CD1 = "" : KAISYU_NM1 = "" : KAISYU_CD_TUDO = "" : KAISYU_NM_TUDO = ""
            HONKET_KAISYU_CD = "" : HONKET_KAISYU_NM = "" : CHUKET_KAISYU_CD = "" : CHUKET_KAISYU_NM = ""
            SEIQ_FL = FKDef.genmSeiqFl.Mi : SEIQ_SIM_YMD = "" : SEIQ_KAKUTEI_YMD = "" : SEK_PRN_FL = FKDef.genmSekPrnFl.Common
            SOUSAI_SIRSK_CD = "" : YSN_R_DAY = 0 : YSN_R_GAK = 0 : YSN_T_DAY = 0 : YSN_T_GAK = 0
            SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn : CNTER = -1
            ' SetToStruct does not read KEISYO_NM or TAX_GENBA_BETU, so every struct read from the
            ' table carries the two values set here.
            KEISYO_NM = "御中" : TAX_GENBA_BETU = 0
        End Sub
    End Structure
#End Region

#Region "生成"
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        ' Both public structs are initialized at construction, so callers can read them before any
        ' GetOneToksk call without meeting Nothing strings.
        myData.Initialize()
        OyaData.Initialize()
    End Sub
#End Region

#Region "読込"
    ''' <summary>
    ''' 得意先１件とその請求先を読み、myData・OyaData にセットする
    ''' </summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetOneToksk(ByVal PI_TokskCd As String, ByRef PO_ErrMsg As String _
                              , Optional ByRef PI_FindSiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.SiyoOn) As Integer
        Dim lst As New List(Of gtypToksk)
        ' Both are reset before reading, so after a failed customer read myData and OyaData hold
        ' only their initial values.
        myData.Initialize()
        OyaData.Initialize()

        ' A Nothing code is read as empty. The same list is reused for the billing-party read
        ' below.
        Dim intRtn As Integer = ReadToksk(lst, PO_ErrMsg, If(PI_TokskCd, "").Trim, PI_FindSiyoKbn)
        If intRtn <> 0 Then Return intRtn
        ' gtypToksk is a structure, so this copies the row. The later ReadToksk call that clears
        ' lst does not change myData.
        myData = lst(0)

        '請求先（自身が請求先の時は同じもの）
        If myData.SEQSK_CD = "" OrElse myData.SEQSK_CD = myData.CD Then
            ' A customer with no billing code, or whose billing code is its own code, is its own
            ' billing party. OyaData becomes a copy, and no second read is made.
            OyaData = myData
            Return 0
        End If
        ' The billing party is read whatever its usage flag (All), so a parent marked unused still
        ' resolves.
        intRtn = ReadToksk(lst, PO_ErrMsg, myData.SEQSK_CD, MstDef.defFindSiyoKbn.All)
        ' A missing billing party is an error for this method. 15 becomes -255 with a message
        ' naming the billing code, and myData stays filled. Example: customer A001 whose SEQSK_CD
        ' B001 has no row returns -255.
        If intRtn = 15 Then
            PO_ErrMsg = "請求先が得意先マスタにありません。（請求先コード[" & myData.SEQSK_CD & "]）"
            Return -255
        End If
        ' If the billing-party read fails with -255, OyaData keeps its initialized values and that
        ' result is passed through.
        If intRtn = 0 Then OyaData = lst(0)
        Return intRtn
    End Function

    ''' <summary>
    ''' 得意先マスタ全件を読む（得意先コード順）
    ''' </summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetToksk(ByRef PO_DataList As List(Of gtypToksk), ByRef PO_ErrMsg As String) As Integer
        ' An empty code and All add no condition beyond the company, so every customer of the
        ' company is returned, ordered by code.
        Return ReadToksk(PO_DataList, PO_ErrMsg, "", MstDef.defFindSiyoKbn.All)
    End Function

    Private Function ReadToksk(ByRef PO_DataList As List(Of gtypToksk), ByRef PO_ErrMsg As String _
                             , ByVal PI_TokskCd As String, ByVal PI_FindSiyoKbn As MstDef.defFindSiyoKbn) As Integer
        Dim intRtn As Integer = -255
        Dim ds As DataSet = Nothing
        Dim sql As New System.Text.StringBuilder

        Try
            PO_ErrMsg = ""
            ' A Nothing list is created here, and because the parameter is ByRef the caller
            ' receives it. Clearing it means the list holds only this call's rows and stays empty
            ' on any failure.
            If PO_DataList Is Nothing Then PO_DataList = New List(Of gtypToksk)
            PO_DataList.Clear()

            ' Names of the billing customer and of the four collection conditions come from LEFT
            ' JOINs wrapped in ISNULL. A missing master row yields '' and never drops the customer
            ' row.
            sql.AppendLine("SELECT M32.*, ISNULL(SEQ.TOKSK_RM, '') AS SEQSK_RM, ")
            sql.AppendLine(" ISNULL(K1.KAISYU_NM, '') AS KAISYU_NM1, ISNULL(KT.KAISYU_NM, '') AS KAISYU_NM_TUDO, ")
            sql.AppendLine(" ISNULL(KH.KAISYU_NM, '') AS HONKET_KAISYU_NM, ISNULL(KC.KAISYU_NM, '') AS CHUKET_KAISYU_NM ")
            sql.AppendLine("FROM M32_TOKSK AS M32 ")
            ' SEQ is the same table joined to itself: the billing customer of M32 within the same
            ' company, which supplies SEQSK_RM.
            sql.AppendLine(" LEFT JOIN M32_TOKSK AS SEQ ON SEQ.KAISYA_CD = M32.KAISYA_CD AND SEQ.TOKSK_CD = M32.SEQSK_CD ")
            sql.AppendLine(" LEFT JOIN M23_KAISYU AS K1 ON K1.KAISYA_CD = M32.KAISYA_CD AND K1.KAISYU_CD = M32.KAISYU_CD1 ")
            sql.AppendLine(" LEFT JOIN M23_KAISYU AS KT ON KT.KAISYA_CD = M32.KAISYA_CD AND KT.KAISYU_CD = M32.KAISYU_CD_TUDO ")
            sql.AppendLine(" LEFT JOIN M23_KAISYU AS KH ON KH.KAISYA_CD = M32.KAISYA_CD AND KH.KAISYU_CD = M32.HONKET_KAISYU_CD ")
            sql.AppendLine(" LEFT JOIN M23_KAISYU AS KC ON KC.KAISYA_CD = M32.KAISYA_CD AND KC.KAISYU_CD = M32.CHUKET_KAISYU_CD ")
            sql.AppendLine("WHERE M32.KAISYA_CD = @p0 ")
            ' These conditions are appended only when used. All three values are always passed in
            ' the same order, so @p1 and @p2 keep their positions even when absent from the SQL.
            If PI_TokskCd <> "" Then sql.AppendLine(" AND M32.TOKSK_CD = @p1 ")
            If PI_FindSiyoKbn <> MstDef.defFindSiyoKbn.All Then sql.AppendLine(" AND M32.SIYO_KBN = @p2 ")
            sql.AppendLine("ORDER BY M32.TOKSK_CD")

            Select Case BizSql_Select(m_Com01, sql.ToString, ds, FK01.gstrKaiCd, PI_TokskCd, PI_FindSiyoKbn)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    intRtn = RtnCode.NO_DATA
                    Exit Try
                Case Else
                    PO_ErrMsg = "得意先マスタの読み込みに失敗しました。"
                    Exit Try
            End Select

            ' Each row goes through SetToStruct, so NULL text becomes "" and NULL numbers become
            ' 0.
            For Each dr As DataRow In ds.Tables(0).Rows
                PO_DataList.Add(SetToStruct(dr))
            Next
            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
        Return intRtn
    End Function

    Private Shared Function SetToStruct(ByVal dr As DataRow) As gtypToksk
        ' S trims text and maps NULL to "". N reads any numeric column as Decimal with NULL as 0.
        ' Integer and enum fields then narrow it with CInt, which rounds a fractional value.
        Dim S = Function(c As String) If(IsDBNull(dr(c)), "", CStr(dr(c)).Trim)
        Dim N = Function(c As String) If(IsDBNull(dr(c)), 0D, CDec(dr(c)))
        Dim typ As gtypToksk = Nothing
        ' Fields that the row does not set keep the Initialize defaults.
        typ.Initialize()
        With typ
            .CD = S("TOKSK_CD") : .NM1 = S("TOKSK_NM1") : .NM2 = S("TOKSK_NM2") : .RM = S("TOKSK_RM")
            .SEQSK_CD = S("SEQSK_CD") : .SEQSK_RM = S("SEQSK_RM") : .GOTANTOU = S("GOTANTOU")
            .TELNO = S("TELNO") : .POST_NO = S("POST_NO") : .ADR1 = S("ADR1") : .ADR2 = S("ADR2")
            ' The number is cast to the enum without a range check, so an undefined code is kept
            ' as its raw value.
            .HOSYO_SEIQ_FL = CType(CInt(N("HOSYO_SEIQ_FL")), FKDef.genmHosyoSeiqFl)
            .EIG_TNT_CD = S("EIG_TNT_CD") : .JIGYOU_CD = S("JIGYOU_CD")
            .GENKAKE_FL = CType(CInt(N("GENKAKE_FL")), FKDef.genmGenKakeFl)
            .SIME_TYPE = CType(CInt(N("SIME_TYPE")), FKDef.genmSimeType)
            .SIME_YMD1 = CInt(N("SIME_YMD1")) : .HONKET_MD = S("HONKET_MD") : .CHUKET_MD = S("CHUKET_MD")
            .TAX_PROC_FL = CType(CInt(N("TAX_PROC_FL")), FKDef.genmTaxProcFl)
            .TAX_HSU_FL = CType(CInt(N("TAX_HSU_FL")), FKDef.genmTaxHsuFl)
            .KNG_HSU_FL = CType(CInt(N("KNG_HSU_FL")), FKDef.genmKngHsuFl)
            .TKA_SYURUI = CType(CInt(N("TKA_SYURUI")), FKDef.genmTokskTkaSyurui) : .TKA_KAKE_RATE = N("TKA_KAKE_RATE")
            .TKA_SYURUI_RENT = CType(CInt(N("TKA_SYURUI_RENT")), FKDef.genmTokskTkaSyurui) : .TKA_KAKE_RATE_RENT = N("TKA_KAKE_RATE_RENT")
            .KAISYU_CD1 = S("KAISYU_CD1") : .KAISYU_NM1 = S("KAISYU_NM1")
            .KAISYU_CD_TUDO = S("KAISYU_CD_TUDO") : .KAISYU_NM_TUDO = S("KAISYU_NM_TUDO")
            .HONKET_KAISYU_CD = S("HONKET_KAISYU_CD") : .HONKET_KAISYU_NM = S("HONKET_KAISYU_NM")
            .CHUKET_KAISYU_CD = S("CHUKET_KAISYU_CD") : .CHUKET_KAISYU_NM = S("CHUKET_KAISYU_NM")
            .SEIQ_FL = CType(CInt(N("SEIQ_FL")), FKDef.genmSeiqFl) : .SEIQ_SIM_YMD = S("SEIQ_SIM_YMD")
            .SEIQ_KAKUTEI_YMD = S("SEIQ_KAKUTEI_YMD") : .SEK_PRN_FL = CType(CInt(N("SEK_PRN_FL")), FKDef.genmSekPrnFl)
            .SOUSAI_SIRSK_CD = S("SOUSAI_SIRSK_CD")
            .YSN_R_DAY = CInt(N("YSN_R_DAY")) : .YSN_R_GAK = N("YSN_R_GAK") : .YSN_T_DAY = CInt(N("YSN_T_DAY")) : .YSN_T_GAK = N("YSN_T_GAK")
            .SIYO_KBN = CType(CInt(N("SIYO_KBN")), FKDef.genmSiyoKbn) : .CNTER = CInt(N("CNTER"))
        End With
        Return typ
    End Function
#End Region

End Class
