'------------------------------------------------------------------------------------------------------------
' CLS_D11_Uri : 売上データ（D11_URI_HD / D12_URI_BD）の読込・登録・更新・削除
'------------------------------------------------------------------------------------------------------------

Partial Public Class CLS_D11_Uri
    ''' <summary>
    ''' Prefix for the constructor's error message.
    ''' </summary>
    Private Const C_CLASS_NAME As String = "CLS_D11_Uri"

    '---------------------------------------------------------------------------
    '生成時に受領する引数
    '---------------------------------------------------------------------------
    Private m_Com01 As Com01
    ''' <summary>
    ''' Order-data helper, built in the constructor from the same Com01.
    ''' </summary>
    Private m_clsJyu As CLS_D06_Jyu

    '--------------------------------------------------------------------------------
    '検索条件：アクセス時セット
    '--------------------------------------------------------------------------------
    Public m_Joken As gtypSearch

#Region "生成"
    ''' <summary>
    ''' Fails at once when no Com01 is given, since every read goes through it via BizSql_Select and
    ''' its ErrMsg.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        m_clsJyu = New CLS_D06_Jyu(PI_Com01)
        ' With fresh conditions, a read that sets nothing else filters on the company code alone.
        m_Joken.Initialize()
    End Sub
#End Region

#Region "読込"
    ''' <summary>
    ''' 売上伝票１件を読み込む（検索条件は DATA_NO のみに置き換わる）
    ''' </summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer, ByRef PO_Struct As gtypUriHd, ByRef PO_ErrMsg As String _
                               , Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        Dim lstHd As New List(Of gtypUriHd)
        ' Overwrites whatever conditions the caller set on m_Joken, including OrderBy and
        ' SyukkaDataNo, and leaves only the DATA_NO range afterwards.
        m_Joken.Initialize()
        ' Using the same value for both bounds turns the range filter into a match on one DATA_NO.
        m_Joken.DataNo_Fr = PI_DataNo
        m_Joken.DataNo_To = PI_DataNo

        Dim intRtn As Integer = GetDenpyoLst(lstHd, PO_ErrMsg, PI_GetHdOnly)
        ' Takes the first header of the list only on success; on NO_DATA or an error, PO_Struct
        ' keeps whatever it held before.
        If intRtn = 0 Then PO_Struct = lstHd(0)
        Return intRtn
    End Function

    ''' <summary>
    ''' m_Joken の条件に合う売上伝票をすべて読み込む（ヘッダと明細を別々に読み、DATA_NO で結び付ける）
    ''' </summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypUriHd), ByRef PO_ErrMsg As String _
                               , Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        ' Starts as the error code, so every Exit Try and the Catch path return -255 without
        ' setting it again.
        Dim intRtn As Integer = -255
        Dim ds As DataSet = Nothing
        Dim lstPrm As New List(Of Object)

        Try
            PO_ErrMsg = ""
            ' The list is ByRef: a Nothing argument gets a new list and an existing one is
            ' emptied, so on error the caller sees only the headers read so far.
            If PO_DataList Is Nothing Then PO_DataList = New List(Of gtypUriHd)
            PO_DataList.Clear()

            Dim strBdJoken As String = ""
            ' MakeSqlWhere fills lstPrm and may set strBdJoken. Both queries below reuse the same
            ' aryPrm, so the @p numbers in strWhere stay valid inside the line query too.
            Dim strWhere As String = MakeSqlWhere(lstPrm, strBdJoken)
            Dim aryPrm() As Object = lstPrm.ToArray

            '---ヘッダ
            Dim sql As New System.Text.StringBuilder
            ' Customer fields come from M32, joined on TOKSK_CD. The second copy, M32S, joined on
            ' SEQSK_CD, adds no columns but must be present because the SeiqKakuteiZumi_Jogai
            ' filter refers to it.
            sql.Append("SELECT D11.*, M32.TOKSK_RM AS M32_TOKSK_RM, M32.EIG_TNT_CD AS M32_TAN_CD, M32.KNG_HSU_FL AS M32_KNG_HSU_FL, ")
            sql.Append("M32.TAX_HSU_FL AS M32_TAX_HSU_FL, M32.KAISYU_CD_TUDO AS M32_KAISYU_CD_TUDO, M32.HOSYO_SEIQ_FL AS M32_HOSYO_SEIQ_FL, ")
            ' ISNULL makes SetToStructHd store -1 record numbers when the customer or order-header
            ' row does not exist.
            sql.Append("ISNULL(M32.CNTER, -1) AS M32_CNTER, M29.TAN_RM, M29I.TAN_RM AS INPMAN_RM, M20.JIGYOU_RM, ")
            sql.Append("D06.START_YMD AS D06_START_YMD, ISNULL(D06.CNTER, -1) AS D06_CNTER ")
            sql.Append("FROM D11_URI_HD AS D11 ")
            sql.Append("LEFT JOIN M32_TOKSK AS M32 ON M32.KAISYA_CD = D11.KAISYA_CD AND M32.TOKSK_CD = D11.TOKSK_CD ")
            sql.Append("LEFT JOIN M32_TOKSK AS M32S ON M32S.KAISYA_CD = D11.KAISYA_CD AND M32S.TOKSK_CD = D11.SEQSK_CD ")
            sql.Append("LEFT JOIN M29_TANTO AS M29 ON M29.KAISYA_CD = D11.KAISYA_CD AND M29.TAN_CD = D11.TAN_CD ")
            sql.Append("LEFT JOIN M29_TANTO AS M29I ON M29I.KAISYA_CD = D11.KAISYA_CD AND M29I.TAN_CD = D11.INPMAN ")
            sql.Append("LEFT JOIN M20_JIGYOUSYO AS M20 ON M20.KAISYA_CD = D11.KAISYA_CD AND M20.JIGYOU_CD = D11.JIGYOU_CD ")
            sql.Append("LEFT JOIN D06_JYU_HD AS D06 ON D06.KAISYA_CD = D11.KAISYA_CD AND D06.JDATA_NO = D11.JDATA_NO ")
            ' Caller-given OrderBy columns come first; D11.DATA_NO is always appended last, so
            ' headers with equal keys still come back in a fixed order.
            sql.Append("WHERE " & strWhere & "ORDER BY " & If(m_Joken.OrderBy <> "", m_Joken.OrderBy & ", ", "") & "D11.DATA_NO")

            ' Inv maps to NO_DATA with an empty list; any other non-Ok code keeps -255 and appends
            ' m_Com01.ErrMsg.
            Select Case BizSql_Select(m_Com01, sql.ToString, ds, aryPrm)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    intRtn = RtnCode.NO_DATA
                    Exit Try
                Case Else
                    PO_ErrMsg = "売上データの読み込みに失敗しました。" & vbCrLf & m_Com01.ErrMsg
                    Exit Try
            End Select
            ' Maps each DATA_NO to its index in PO_DataList, so line rows can find their header
            ' without a search.
            Dim dicIdx As New Dictionary(Of Integer, Integer)
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim typHd As New gtypUriHd
                SetToStructHd(dr, typHd)
                dicIdx(typHd.DATA_NO) = PO_DataList.Count
                PO_DataList.Add(typHd)
            Next
            ' Header-only reads stop here with empty Bd lists and Max_MEI_SEQ 0; Finally still
            ' disposes the DataSet.
            If PI_GetHdOnly Then Return RtnCode.SUCCEED

            '---明細（行種類順：通常行の後に基本料行・補償料行）
            ds.Dispose()
            ' Clears the builder so the line query can be built in the same object.
            sql.Length = 0
            ' Line columns, names from the code masters, item-master settings under Hin_ names,
            ' order-line values under D07_ names and per-shipment totals from SYK, so
            ' SetToStructBd can fill a gtypUriBd from one row.
            sql.Append("SELECT D12.*, C06.DENKU_RM, M50.SOUKO_RM, M62.HIN_SYU_RM, M62.HIN_SYU_BNR, M01.KAZEI_RM, M42.SIRSK_RM, ")
            sql.Append("M52.JIGYOU_CD AS Hin_JIGYOU_CD, M52.KAZEI_URICD_HOSYO AS Hin_KAZEI_URICD_HOSYO, M52.HOSYO_TYPE_FL AS Hin_HOSYO_TYPE_FL, ")
            sql.Append("M52.HOSYO_RITU AS Hin_HOSYO_RITU, M52.HGEN_TNK_NUKI AS Hin_HGEN_TNK_NUKI, M52.HGEN_TNK_NUKI_RENT AS Hin_HGEN_TNK_NUKI_RENT, ")
            sql.Append("M52.HGEN_TNK_NUKI_HI AS Hin_HGEN_TNK_NUKI_HI, M52.HGEN_TNK_NUKI_TUKI AS Hin_HGEN_TNK_NUKI_TUKI, ")
            sql.Append("M52.HGEN_TNK_NUKI_KIHON AS Hin_HGEN_TNK_NUKI_KIHON, M52.HGEN_TNK_NUKI_HOSYO AS Hin_HGEN_TNK_NUKI_HOSYO, ")
            sql.Append("M52.HURI_TNK_NUKI_KIHON AS Hin_HURI_TNK_NUKI_KIHON, M52.MESSON_TNK_NUKI AS Hin_MESSON_TNK_NUKI, M52.TANI_JUR AS Hin_TANI_JUR, ")
            sql.Append("M52.ZAIKO_YOUHI AS Hin_ZAIKO_YOUHI, M52.GENKA_HOU AS Hin_GENKA_HOU, M52.TANPIN_FL AS Hin_TANPIN_FL, ")
            sql.Append("D07.SYUKKA_FL AS D07_SYUKKA_FL, D07.HIN_SYU_CD AS D07_HIN_SYU_CD, D07.SUR AS D07_SUR, D07.TANKA AS D07_TANKA, ")
            sql.Append("D07.GENTANKA AS D07_GENTANKA, D07.TANKA_HIWARI AS D07_TANKA_HIWARI, D07.GENKA AS D07_GENKA, D07.KIN AS D07_KIN, ")
            sql.Append("D07.NISSU AS D07_NISSU, D07.HOSYO_NISSU AS D07_HOSYO_NISSU, D07.KIRIKAE_NISSU AS D07_KIRIKAE_NISSU, ")
            sql.Append("D06.START_YMD AS D06_START_YMD, ISNULL(D06.CNTER, -1) AS D06_CNTER, D08.OFF_YMD AS D08_OFF_YMD, ")
            sql.Append("SYK.CNT AS SyukkaCnt_All, SYK.SUR AS SyukkaSur_All, SYK.KIN AS SyukkaKin_All ")
            sql.Append("FROM D12_URI_BD AS D12 ")
            sql.Append("LEFT JOIN C06_DENKU AS C06 ON C06.KAISYA_CD = D12.KAISYA_CD AND C06.DENKU_CD = D12.DENKU_CD ")
            sql.Append("LEFT JOIN M50_SOUKO AS M50 ON M50.KAISYA_CD = D12.KAISYA_CD AND M50.SOUKO_CD = D12.SOUKO_CD ")
            sql.Append("LEFT JOIN M62_HIN_SYU AS M62 ON M62.KAISYA_CD = D12.KAISYA_CD AND M62.HIN_SYU_CD = D12.HIN_SYU_CD ")
            sql.Append("LEFT JOIN M01_KAZEI_HD AS M01 ON M01.KAZEI = D12.KAZEI_CD ")
            sql.Append("LEFT JOIN M42_SIRSK AS M42 ON M42.KAISYA_CD = D12.KAISYA_CD AND M42.SIRSK_CD = D12.SIRSK_CD ")
            sql.Append("LEFT JOIN M52_HIN AS M52 ON M52.KAISYA_CD = D12.KAISYA_CD AND M52.HIN_CD = D12.HIN_CD ")
            sql.Append("LEFT JOIN D06_JYU_HD AS D06 ON D06.KAISYA_CD = D12.KAISYA_CD AND D06.JDATA_NO = D12.JDATA_NO ")
            sql.Append("LEFT JOIN D07_JYU_BD AS D07 ON D07.KAISYA_CD = D12.KAISYA_CD AND D07.JDATA_NO = D12.JDATA_NO ")
            ' Order lines are matched on GYO_SYU_FL as well, so a base-fee row joins the order's
            ' base-fee row, not its standard line.
            sql.Append("AND D07.JMEI_SEQ = D12.JMEI_SEQ AND D07.GYO_SYU_FL = D12.GYO_SYU_FL ")
            sql.Append("LEFT JOIN D08_JYU_SYUKKA AS D08 ON D08.KAISYA_CD = D12.KAISYA_CD AND D08.SYUKKA_DATA_NO = D12.SYUKKA_DATA_NO ")
            '出荷ごとの売上明細の件数・数量・金額（自伝票の分は後で差し引く）
            sql.Append("LEFT JOIN (SELECT KAISYA_CD, SYUKKA_DATA_NO, COUNT(*) AS CNT, SUM(SUR) AS SUR, SUM(KIN) AS KIN FROM D12_URI_BD ")
            ' Only standard rows that have a shipment are counted. The totals include rows of the
            ' documents being read, which the last loop subtracts again.
            sql.Append("WHERE GYO_SYU_FL = 0 AND SYUKKA_DATA_NO <> 0 GROUP BY KAISYA_CD, SYUKKA_DATA_NO) AS SYK ")
            sql.Append("ON SYK.KAISYA_CD = D12.KAISYA_CD AND SYK.SYUKKA_DATA_NO = D12.SYUKKA_DATA_NO ")
            ' The company code is always the last parameter MakeSqlWhere adds, so its placeholder
            ' is @p followed by aryPrm.Length - 1. strBdJoken adds the shipment restriction only
            ' for GetSykaData reads.
            sql.Append("WHERE D12.KAISYA_CD = " & "@p" & (aryPrm.Length - 1) & strBdJoken)
            ' Repeats the header WHERE inside a subquery, with the same placeholders and the M32S
            ' join it may need, so lines are read for exactly the headers already loaded.
            sql.Append(" AND D12.DATA_NO IN (SELECT D11.DATA_NO FROM D11_URI_HD AS D11 ")
            sql.Append("LEFT JOIN M32_TOKSK AS M32S ON M32S.KAISYA_CD = D11.KAISYA_CD AND M32S.TOKSK_CD = D11.SEQSK_CD WHERE " & strWhere & ") ")
            ' Within a DATA_NO and MEI_SEQ, the standard row (flag 0, as the error text below
            ' states) sorts before its base-fee and compensation rows, which the attach step below
            ' relies on.
            sql.Append("ORDER BY D12.DATA_NO, D12.MEI_SEQ, D12.GYO_SYU_FL")

            Select Case BizSql_Select(m_Com01, sql.ToString, ds, aryPrm)
                ' Inv is accepted here: headers without any line rows still succeed, with empty Bd
                ' lists.
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "売上データの読み込みに失敗しました。" & vbCrLf & m_Com01.ErrMsg
                    Exit Try
            End Select

            For Each dr As DataRow In ds.Tables(0).Rows
                ' Each line's DATA_NO is in dicIdx because the subquery limits lines to the loaded
                ' headers.
                Dim intIdx As Integer = dicIdx(CInt(dr("DATA_NO")))
                ' typHd is a copy of the structure. The Bd list it points to is shared with the
                ' stored header, but Max_MEI_SEQ is not, so the copy is written back at the end of
                ' the loop.
                Dim typHd As gtypUriHd = PO_DataList(intIdx)
                Dim intMeiSeq As Integer = CInt(dr("MEI_SEQ"))
                Dim intLast As Integer = typHd.Bd.Count - 1

                If CInt(dr("GYO_SYU_FL")) = FKDef.genmGyoSyuFl.StdLine Then
                    Dim typBd As New gtypUriBd
                    SetToStructBd(dr, typBd)
                    ' Replaces the order-header record number read for the line with the header's
                    ' own, so every line carries the same value as its header.
                    typBd.CNTER_Jyu = typHd.CNTER_Jyu
                    ' Only standard rows count toward Max_MEI_SEQ; for example, standard rows with
                    ' MEI_SEQ 1, 2 and 5 leave it at 5.
                    If typHd.Max_MEI_SEQ < intMeiSeq Then typHd.Max_MEI_SEQ = intMeiSeq
                    typHd.Bd.Add(typBd)
                ElseIf intLast >= 0 AndAlso typHd.Bd(intLast).MEI_SEQ = intMeiSeq Then
                    '基本料行・補償料行は直前の通常行に付ける
                    Dim typBd As gtypUriBd = typHd.Bd(intLast)
                    Select Case CInt(dr("GYO_SYU_FL"))
                        Case FKDef.genmGyoSyuFl.KihonLine
                            SetToStructBd2(dr, typBd.KihonLine)
                        Case FKDef.genmGyoSyuFl.HosyoLine
                            SetToStructBd2(dr, typBd.HosyoLine)
                        Case Else
                            ' Any other flag value stops the read with -255 and a message naming
                            ' the document and MEI_SEQ.
                            PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf & "行種類フラグが不正なレコードが存在しています。" & vbCrLf _
                                      & "（売上データボディ　データNo[" & typHd.DATA_NO & "]　明細SEQ[" & intMeiSeq & "]）"
                            Exit Try
                    End Select
                    typHd.Bd(intLast) = typBd
                Else
                    ' A base-fee or compensation row with no standard row before it also stops the
                    ' read with -255.
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf & "行種類フラグが「0：通常行」のレコードがありません。" & vbCrLf _
                              & "（売上データボディ　データNo[" & typHd.DATA_NO & "]　明細SEQ[" & intMeiSeq & "]）"
                    Exit Try
                End If
                PO_DataList(intIdx) = typHd
            Next

            '同じ出荷を使う他の伝票の件数・数量・金額（出荷ごとの合計から自伝票の分を引く）
            For i As Integer = 0 To PO_DataList.Count - 1
                Dim typHd As gtypUriHd = PO_DataList(i)
                For j As Integer = 0 To typHd.Bd.Count - 1
                    Dim typBd As gtypUriBd = typHd.Bd(j)
                    ' Lines without a shipment had no SYK match and hold 0, so there is nothing to
                    ' subtract.
                    If typBd.SYUKKA_DATA_NO = 0 Then Continue For
                    For Each typOwn As gtypUriBd In typHd.Bd
                        If typOwn.SYUKKA_DATA_NO = typBd.SYUKKA_DATA_NO Then
                            typBd.SyukkaCnt_Other -= 1
                            typBd.SyukkaSur_Other -= typOwn.SUR
                            typBd.SyukkaKin_Other -= typOwn.KIN
                        End If
                    Next
                    ' Written back into the shared Bd list; the header itself need not be stored
                    ' again because only its list contents changed.
                    typHd.Bd(j) = typBd
                Next
            Next

            intRtn = RtnCode.SUCCEED

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message ends with the declaring
            ' type and the name GetDenpyoLst.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' Disposes the DataSet on every path, including the early header-only return; the
            ' first DataSet was already disposed before the line query.
            If ds IsNot Nothing Then ds.Dispose()
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' 読込条件（D11 の別名、値は PO_Prm に積んで @p番号で参照、会社コードは最後）
    ''' </summary>
    Private Function MakeSqlWhere(ByVal PO_Prm As List(Of Object), ByRef PO_BdJoken As String) As String
        ' Every clause ends with " AND ", and the company-code clause is always appended last
        ' without it, so the result is never empty and never ends in a dangling AND.
        Dim whr As New System.Text.StringBuilder
        ' Adds a value to PO_Prm and returns a placeholder numbered by its position: the first
        ' call returns @p0, the third @p2. The values it receives go only into PO_Prm, not into
        ' the SQL text.
        Dim P = Function(v As Object) As String
                    PO_Prm.Add(v)
                    Return "@p" & (PO_Prm.Count - 1).ToString
                End Function

        With m_Joken
            If .DataNo_Fr <> 0 Then whr.Append("D11.DATA_NO >= " & P(.DataNo_Fr) & " AND ")
            If .DataNo_To <> 0 Then whr.Append("D11.DATA_NO <= " & P(.DataNo_To) & " AND ")
            ' Val reads leading digits and CInt converts the result to an integer: "12a" becomes
            ' 12, and text with no leading number becomes 0.
            If .DenNo_Fr.Trim <> "" Then whr.Append("D11.DEN_NO >= " & P(CInt(Val(.DenNo_Fr))) & " AND ")
            If .DenNo_To.Trim <> "" Then whr.Append("D11.DEN_NO <= " & P(CInt(Val(.DenNo_To))) & " AND ")
            If .DenYmd_Fr <> "" Then whr.Append("D11.DEN_YMD >= " & P(.DenYmd_Fr) & " AND ")
            If .DenYmd_To <> "" Then whr.Append("D11.DEN_YMD <= " & P(.DenYmd_To) & " AND ")
            If .JDataNo_Fr <> 0 Then whr.Append("D11.JDATA_NO >= " & P(.JDataNo_Fr) & " AND ")
            If .JDataNo_To <> 0 Then whr.Append("D11.JDATA_NO <= " & P(.JDataNo_To) & " AND ")
            ' Trimmed and right-aligned to 9 characters so numbers of different lengths compare
            ' correctly as text. For example, "45" becomes seven spaces plus 45 and sorts before
            ' "123", which becomes six spaces plus 123.
            If .JyuNo_Fr.Trim <> "" Then whr.Append("D11.JYU_NO >= " & P(.JyuNo_Fr.Trim.PadLeft(9)) & " AND ")
            If .JyuNo_To.Trim <> "" Then whr.Append("D11.JYU_NO <= " & P(.JyuNo_To.Trim.PadLeft(9)) & " AND ")
            If .TokskCd_Fr <> "" Then whr.Append("D11.TOKSK_CD >= " & P(.TokskCd_Fr) & " AND ")
            If .TokskCd_To <> "" Then whr.Append("D11.TOKSK_CD <= " & P(.TokskCd_To) & " AND ")
            If .GenbaCd_Fr <> "" Then whr.Append("D11.GENBA_CD >= " & P(.GenbaCd_Fr) & " AND ")
            If .GenbaCd_To <> "" Then whr.Append("D11.GENBA_CD <= " & P(.GenbaCd_To) & " AND ")
            ' The two name fields are joined before matching, so the search text may span both;
            ' the % on each side makes it a contains match.
            If .GenbaNm_Like <> "" Then whr.Append("(D11.GENBA_NM1 + D11.GENBA_NM2) LIKE " & P("%" & .GenbaNm_Like & "%") & " AND ")
            If .JigyouCd <> "" Then whr.Append("D11.JIGYOU_CD = " & P(.JigyouCd) & " AND ")
            If .SimeYmd_Fr <> "" Then whr.Append("D11.SIME_YMD >= " & P(.SimeYmd_Fr) & " AND ")
            If .SimeYmd_To <> "" Then whr.Append("D11.SIME_YMD <= " & P(.SimeYmd_To) & " AND ")
            If .SimeYmdInit_Fr <> "" Then whr.Append("D11.SIME_YMD_INIT >= " & P(.SimeYmdInit_Fr) & " AND ")
            If .SimeYmdInit_To <> "" Then whr.Append("D11.SIME_YMD_INIT <= " & P(.SimeYmdInit_To) & " AND ")
            If .SimeYmdInit_Ato <> "" Then whr.Append("D11.SIME_YMD_INIT > " & P(.SimeYmdInit_Ato) & " AND ")
            If .SimeType = FKDef.genmSimeType.Sime Then whr.Append("D11.SIME_TYPE = " & P(CInt(FKDef.genmSimeType.Sime)) & " AND ")
            If .KeizokuFl <> -1 Then whr.Append("D11.KEIZOKU_FL = " & P(.KeizokuFl) & " AND ")
            If .HenkYmd <> "" Then whr.Append("D11.HENK_YMD = " & P(.HenkYmd) & " AND ")
            ' NULL and empty HENK_YMD are treated alike.
            If .HenkYmdIsNasi Then whr.Append("ISNULL(D11.HENK_YMD, '') = '' AND ")
            If .HenkDataNo <> 0 Then whr.Append("D11.HENK_DATA_NO = " & P(.HenkDataNo) & " AND ")
            If .Chg_Ymd_Fr <> "" Then whr.Append("D11.CHG_YMD >= " & P(.Chg_Ymd_Fr) & " AND ")
            ' Compares only as many leading characters of CHG_YMD as the upper bound has, so a
            ' bound given at a shorter precision includes every longer value that starts with it.
            If .Chg_Ymd_To <> "" Then whr.Append("SUBSTRING(D11.CHG_YMD, 1, " & .Chg_Ymd_To.Length & ") <= " & P(.Chg_Ymd_To) & " AND ")
            If .Kessan_Jogai Then whr.Append("ISNULL(D11.KESSAN_SETL_YMD, '') = '' AND ")
            ' Uses the M32S alias, which is why both the header query and the line subquery join
            ' M32S; a missing billing-to row makes ISNULL compare against an empty string.
            If .SeiqKakuteiZumi_Jogai Then whr.Append("D11.SIME_YMD > ISNULL(M32S.SEIQ_KAKUTEI_YMD, '') AND ")
            If .SyukkaDataNo <> 0 Then
                ' One parameter serves both the header's shipment and the EXISTS test, so a header
                ' matches if it or any of its lines points at the shipment.
                Dim strNo As String = P(.SyukkaDataNo)
                whr.Append("(D11.SYUKKA_DATA_NO = " & strNo & " OR EXISTS (SELECT 1 FROM D12_URI_BD AS X WHERE X.KAISYA_CD = D11.KAISYA_CD " _
                         & "AND X.DATA_NO = D11.DATA_NO AND X.SYUKKA_DATA_NO = " & strNo & ")) AND ")
                '出荷取得の時は、その出荷の明細だけを読む
                If .SimeType = FKDef.genmSimeType.GetSykaData Then PO_BdJoken = " AND D12.SYUKKA_DATA_NO = " & strNo
            End If
            ' Must stay the last P call, because GetDenpyoLst finds the company-code placeholder
            ' by the last parameter index.
            whr.Append("D11.KAISYA_CD = " & P(FK01.gstrKaiCd) & " ")
        End With
        Return whr.ToString
    End Function
#End Region

#Region "読込結果の構造体セット"
    ''' <summary>
    ''' DBNull becomes an empty string and text is trimmed, so padded columns and unmatched LEFT
    ''' JOIN columns both read as trimmed strings. A column name not in the row throws, and the
    ''' Catch in GetDenpyoLst turns that into an error message.
    ''' </summary>
    Private Shared Function DrStr(ByVal PI_dr As DataRow, ByVal PI_Col As String) As String
        If IsDBNull(PI_dr(PI_Col)) Then Return ""
        Return CStr(PI_dr(PI_Col)).Trim
    End Function

    ''' <summary>
    ''' DBNull becomes 0, so a missing joined master gives zero amounts, and enum fields cast from
    ''' it get the value 0.
    ''' </summary>
    Private Shared Function DrDec(ByVal PI_dr As DataRow, ByVal PI_Col As String) As Decimal
        If IsDBNull(PI_dr(PI_Col)) Then Return 0
        Return CDec(PI_dr(PI_Col))
    End Function

    Private Sub SetToStructHd(ByVal PI_dr As DataRow, ByRef PO_Struct As gtypUriHd)
        ' Initialize runs first so that fields not read from the row, such as Bd, KousinSiji and
        ' the collection-terms record, start from their defaults.
        PO_Struct.Initialize()
        With PO_Struct
            .KAISYA_CD = DrStr(PI_dr, "KAISYA_CD")
            .DATA_NO = CInt(DrDec(PI_dr, "DATA_NO"))
            .DEN_NO = CInt(DrDec(PI_dr, "DEN_NO"))
            .DEN_YMD = DrStr(PI_dr, "DEN_YMD")
            .SETL_YMD = DrStr(PI_dr, "SETL_YMD")
            .START_YMD = DrStr(PI_dr, "START_YMD")
            .HAIT_YMD = DrStr(PI_dr, "HAIT_YMD")
            .HAIT_TIME = DrStr(PI_dr, "HAIT_TIME")
            .HENK_YMD = DrStr(PI_dr, "HENK_YMD")
            .JDATA_NO = CInt(DrDec(PI_dr, "JDATA_NO"))
            .JYU_NO = DrStr(PI_dr, "JYU_NO")
            .JMEI_SEQ = CInt(DrDec(PI_dr, "JMEI_SEQ"))
            .SYUKKA_DATA_NO = CInt(DrDec(PI_dr, "SYUKKA_DATA_NO"))
            .HENK_DATA_NO = CInt(DrDec(PI_dr, "HENK_DATA_NO"))
            .TOKSK_CD = DrStr(PI_dr, "TOKSK_CD")
            .TOKSK_NM1 = DrStr(PI_dr, "TOKSK_NM1")
            .TOKSK_NM2 = DrStr(PI_dr, "TOKSK_NM2")
            .SEQSK_CD = DrStr(PI_dr, "SEQSK_CD")
            .GENBA_CD = DrStr(PI_dr, "GENBA_CD")
            .GENBA_NM1 = DrStr(PI_dr, "GENBA_NM1")
            .GENBA_NM2 = DrStr(PI_dr, "GENBA_NM2")
            .POST_NO = DrStr(PI_dr, "POST_NO")
            .ADR1 = DrStr(PI_dr, "ADR1")
            .ADR2 = DrStr(PI_dr, "ADR2")
            .TELNO = DrStr(PI_dr, "TELNO")
            .GOTANTOU = DrStr(PI_dr, "GOTANTOU")
            .TOKSK_TNO = DrStr(PI_dr, "TOKSK_TNO")
            .GENKAKE_FL = CType(CInt(DrDec(PI_dr, "GENKAKE_FL")), FKDef.genmGenKakeFl)
            .SIME_TYPE = CType(CInt(DrDec(PI_dr, "SIME_TYPE")), FKDef.genmSimeType)
            .SIME_YMD = DrStr(PI_dr, "SIME_YMD")
            .SIME_YMD_INIT = DrStr(PI_dr, "SIME_YMD_INIT")
            .MON_SIMYMD = DrStr(PI_dr, "MON_SIMYMD")
            .KESSAN_SETL_YMD = DrStr(PI_dr, "KESSAN_SETL_YMD")
            .TAX_PROC_FL = CType(CInt(DrDec(PI_dr, "TAX_PROC_FL")), FKDef.genmTaxProcFl)
            .TAN_CD = DrStr(PI_dr, "TAN_CD")
            .BUKA_CD = DrStr(PI_dr, "BUKA_CD")
            .JIGYOU_CD = DrStr(PI_dr, "JIGYOU_CD")
            .KENMEI = DrStr(PI_dr, "KENMEI")
            .TEKI_CD = DrStr(PI_dr, "TEKI_CD")
            .TEKI_NM = DrStr(PI_dr, "TEKI_NM")
            .MEMO = DrStr(PI_dr, "MEMO")
            .CHECK_FL = CInt(DrDec(PI_dr, "CHECK_FL"))
            .DEN_FL = CInt(DrDec(PI_dr, "DEN_FL"))
            .KEIJO_FL = CType(CInt(DrDec(PI_dr, "KEIJO_FL")), FKDef.genmKeijoFl)
            .KEIZOKU_FL = CType(CInt(DrDec(PI_dr, "KEIZOKU_FL")), FKDef.genmKeizokuFl)
            .TENSO_FL = CType(CInt(DrDec(PI_dr, "TENSO_FL")), FKDef.genmTensoFl)
            .RENTAL_FL = CInt(DrDec(PI_dr, "RENTAL_FL"))
            .SEIQ_FL = CType(CInt(DrDec(PI_dr, "SEIQ_FL")), FKDef.genmSeiqFl)
            .IMPORT_FL = CInt(DrDec(PI_dr, "IMPORT_FL"))
            .TOTAL_KIN = DrDec(PI_dr, "TOTAL_KIN")
            .TRK_YMD = DrStr(PI_dr, "TRK_YMD")
            .MNT_YMD = DrStr(PI_dr, "MNT_YMD")
            .CHG_YMD = DrStr(PI_dr, "CHG_YMD")
            .INPMAN = DrStr(PI_dr, "INPMAN")
            .CNTER = CInt(DrDec(PI_dr, "CNTER"))
            .CNTER_Jyu = CInt(DrDec(PI_dr, "D06_CNTER"))
            ' The order header's start date, empty when the document has no matching order header.
            .JyuStartYmd = DrStr(PI_dr, "D06_START_YMD")
            ' -1 when the customer row is missing; the other M32_ fields then read as empty
            ' strings or 0.
            .M32_CNTER = CInt(DrDec(PI_dr, "M32_CNTER"))
            .M32_TAN_CD = DrStr(PI_dr, "M32_TAN_CD")
            .M32_KNG_HSU_FL = CType(CInt(DrDec(PI_dr, "M32_KNG_HSU_FL")), FKDef.genmKngHsuFl)
            .M32_TAX_HSU_FL = CType(CInt(DrDec(PI_dr, "M32_TAX_HSU_FL")), FKDef.genmTaxHsuFl)
            .M32_KAISYU_CD_TUDO = DrStr(PI_dr, "M32_KAISYU_CD_TUDO")
            .M32_HOSYO_SEIQ_FL = CType(CInt(DrDec(PI_dr, "M32_HOSYO_SEIQ_FL")), FKDef.genmHosyoSeiqFl)
            .TOKSK_RM = DrStr(PI_dr, "M32_TOKSK_RM")
            .TAN_RM = DrStr(PI_dr, "TAN_RM")
            .JIGYOU_RM = DrStr(PI_dr, "JIGYOU_RM")
            .INPMAN_RM = DrStr(PI_dr, "INPMAN_RM")
        End With
    End Sub

    Private Sub SetToStructBd(ByVal PI_dr As DataRow, ByRef PO_Bd As gtypUriBd)
        ' Resets the line first, which also resets KihonLine and HosyoLine; GetDenpyoLst attaches
        ' those later from their own rows.
        PO_Bd.Initialize()
        With PO_Bd
            .MEI_SEQ = CInt(PI_dr("MEI_SEQ"))
            .LINE_NO = CInt(DrDec(PI_dr, "LINE_NO"))
            .DENKU_CD = DrStr(PI_dr, "DENKU_CD")
            .SOUKO_CD = DrStr(PI_dr, "SOUKO_CD")
            .HIN_CD = DrStr(PI_dr, "HIN_CD")
            .HIN_NM1 = DrStr(PI_dr, "HIN_NM1")
            .KIKAKU = DrStr(PI_dr, "KIKAKU")
            .HIN_SYU_CD = DrStr(PI_dr, "HIN_SYU_CD")
            .KAZEI_CD = DrStr(PI_dr, "KAZEI_CD")
            .ZEIRIT = CInt(DrDec(PI_dr, "ZEIRIT"))
            .SUR = DrDec(PI_dr, "SUR")
            .TANI_NM = DrStr(PI_dr, "TANI_NM")
            .TANKA = DrDec(PI_dr, "TANKA")
            .KIN = DrDec(PI_dr, "KIN")
            .ZEIOFF = DrDec(PI_dr, "ZEIOFF")
            .ZEI = DrDec(PI_dr, "ZEI")
            .IKKATUZEI = DrDec(PI_dr, "IKKATUZEI")
            .GENTANKA = DrDec(PI_dr, "GENTANKA")
            .GENKA = DrDec(PI_dr, "GENKA")
            .GEN_ZEIOFF = DrDec(PI_dr, "GEN_ZEIOFF")
            .GEN_ZEI = DrDec(PI_dr, "GEN_ZEI")
            .HAIT_KBN = DrStr(PI_dr, "HAIT_KBN")
            .HENK_YMD = DrStr(PI_dr, "HENK_YMD")
            .KIKAN_FROM = DrStr(PI_dr, "KIKAN_FROM")
            .KIKAN_TO = DrStr(PI_dr, "KIKAN_TO")
            .TUKISU = DrDec(PI_dr, "TUKISU")
            .NISSU = DrDec(PI_dr, "NISSU")
            .NISSU_HOSYO_NASI = DrDec(PI_dr, "NISSU_HOSYO_NASI")
            .OFF_YMD = DrStr(PI_dr, "OFF_YMD")
            ' Splits the space-separated holidays and drops empty pieces, so an empty OFF_YMD
            ' gives an empty list and repeated spaces give no blank entries.
            .OFF_YMD_Lst = New List(Of String)(.OFF_YMD.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))
            .ODOMETER_START = CInt(DrDec(PI_dr, "ODOMETER_START"))
            .ODOMETER_END = CInt(DrDec(PI_dr, "ODOMETER_END"))
            .BIKOU = DrStr(PI_dr, "BIKOU")
            .SIRSK_CD = DrStr(PI_dr, "SIRSK_CD")
            .SIR_DATA_NO = CInt(DrDec(PI_dr, "SIR_DATA_NO"))
            .SET_OYAKO_FL = CType(CInt(DrDec(PI_dr, "SET_OYAKO_FL")), FKDef.genmSetOyakoFl)
            .CHECK_MK = CInt(DrDec(PI_dr, "CHECK_MK"))
            .JDATA_NO = CInt(DrDec(PI_dr, "JDATA_NO"))
            .JYU_NO = DrStr(PI_dr, "JYU_NO")
            .JMEI_SEQ = CInt(DrDec(PI_dr, "JMEI_SEQ"))
            .JLINE_NO = CInt(DrDec(PI_dr, "JLINE_NO"))
            .SYUKKA_DATA_NO = CInt(DrDec(PI_dr, "SYUKKA_DATA_NO"))
            .HENK_DATA_NO = CInt(DrDec(PI_dr, "HENK_DATA_NO"))
            .KEIZOKU_FL = CType(CInt(DrDec(PI_dr, "KEIZOKU_FL")), FKDef.genmKeizokuFl)
            .RENTAL_FL = CInt(DrDec(PI_dr, "RENTAL_FL"))
            .RENT_MEIS_TYPE = CType(CInt(DrDec(PI_dr, "RENT_MEIS_TYPE")), FKDef.genmRentMeisType)
            .TUKITANKA_KOTEI_FL = CInt(DrDec(PI_dr, "TUKITANKA_KOTEI_FL"))
            ' The shipping state comes from the joined order line, not from D12.
            .SYUKKA_FL = CType(CInt(DrDec(PI_dr, "D07_SYUKKA_FL")), FKDef.genmSyukkaFl)
            .TRK_YMD = DrStr(PI_dr, "TRK_YMD")
            .MNT_YMD = DrStr(PI_dr, "MNT_YMD")
            .CHG_YMD = DrStr(PI_dr, "CHG_YMD")
            .INPMAN = DrStr(PI_dr, "INPMAN")
            .CNTER = CInt(DrDec(PI_dr, "CNTER"))
            ' GetDenpyoLst overwrites this with the header's value right after the call.
            .CNTER_Jyu = CInt(DrDec(PI_dr, "D06_CNTER"))
            .DENKU_RM = DrStr(PI_dr, "DENKU_RM")
            .SOUKO_RM = DrStr(PI_dr, "SOUKO_RM")
            .HIN_SYU_RM = DrStr(PI_dr, "HIN_SYU_RM")
            .HIN_SYU_BNR = CType(CInt(DrDec(PI_dr, "HIN_SYU_BNR")), FKDef.genmHinSyuBnr)
            .KAZEI_RM = DrStr(PI_dr, "KAZEI_RM")
            .SIRSK_RM = DrStr(PI_dr, "SIRSK_RM")
            ' These are totals over all documents that use the shipment; GetDenpyoLst subtracts
            ' this document's own lines afterwards.
            .SyukkaCnt_Other = CInt(DrDec(PI_dr, "SyukkaCnt_All"))
            .SyukkaSur_Other = DrDec(PI_dr, "SyukkaSur_All")
            .SyukkaKin_Other = DrDec(PI_dr, "SyukkaKin_All")
            .Syukka_OFF_YMD = DrStr(PI_dr, "D08_OFF_YMD")
            .JyuHinSyuCd = DrStr(PI_dr, "D07_HIN_SYU_CD")
            .JyuSur = DrDec(PI_dr, "D07_SUR")
            .JyuTanka = DrDec(PI_dr, "D07_TANKA")
            .JyuGentanka = DrDec(PI_dr, "D07_GENTANKA")
            .JyuTankaHiwari = DrDec(PI_dr, "D07_TANKA_HIWARI")
            .JyuGenka = DrDec(PI_dr, "D07_GENKA")
            .JyuKin = DrDec(PI_dr, "D07_KIN")
            .JyuStartYmd = DrStr(PI_dr, "D06_START_YMD")
            .JyuNissu = DrDec(PI_dr, "D07_NISSU")
            .JyuHosyoNissu = DrDec(PI_dr, "D07_HOSYO_NISSU")
            .JyuKirikaeNissu = CInt(DrDec(PI_dr, "D07_KIRIKAE_NISSU"))
            .Hin_JIGYOU_CD = DrStr(PI_dr, "Hin_JIGYOU_CD")
            .Hin_KAZEI_URICD_HOSYO = DrStr(PI_dr, "Hin_KAZEI_URICD_HOSYO")
            .Hin_HOSYO_TYPE_FL = CType(CInt(DrDec(PI_dr, "Hin_HOSYO_TYPE_FL")), FKDef.genmHosyoTypeFl)
            .Hin_HOSYO_RITU = CInt(DrDec(PI_dr, "Hin_HOSYO_RITU"))
            .Hin_HGEN_TNK_NUKI_RENT = DrDec(PI_dr, "Hin_HGEN_TNK_NUKI_RENT")
            .Hin_HGEN_TNK_NUKI_HI = DrDec(PI_dr, "Hin_HGEN_TNK_NUKI_HI")
            .Hin_HGEN_TNK_NUKI_TUKI = DrDec(PI_dr, "Hin_HGEN_TNK_NUKI_TUKI")
            .Hin_HGEN_TNK_NUKI_KIHON = DrDec(PI_dr, "Hin_HGEN_TNK_NUKI_KIHON")
            .Hin_HGEN_TNK_NUKI_HOSYO = DrDec(PI_dr, "Hin_HGEN_TNK_NUKI_HOSYO")
            .Hin_HURI_TNK_NUKI_KIHON = DrDec(PI_dr, "Hin_HURI_TNK_NUKI_KIHON")
            .Hin_MESSON_TNK_NUKI = DrDec(PI_dr, "Hin_MESSON_TNK_NUKI")
            .Hin_TANI_JUR = DrDec(PI_dr, "Hin_TANI_JUR")
            .Hin_ZAIKO_YOUHI = CType(CInt(DrDec(PI_dr, "Hin_ZAIKO_YOUHI")), FKDef.genmZaikoYouhi)
            .Hin_GENKA_HOU = CType(CInt(DrDec(PI_dr, "Hin_GENKA_HOU")), FKDef.genmGenkaHou)
            ' Any non-zero flag value counts as True.
            .Hin_TANPIN_FL = DrDec(PI_dr, "Hin_TANPIN_FL") <> 0
            ' Standard cost comes from the item's HGEN_TNK_NUKI column; this method sets none of
            ' the other cost fields, so they keep their Initialize values.
            .GenTnk_Standard = DrDec(PI_dr, "Hin_HGEN_TNK_NUKI")
        End With
    End Sub

    Private Sub SetToStructBd2(ByVal PI_dr As DataRow, ByRef PO_Bd2 As gtypUriBd2)
        ' Initialize runs before ExistLine is set True, so a filled row is always marked present
        ' while its KousinSiji stays Skip.
        PO_Bd2.Initialize()
        With PO_Bd2
            .ExistLine = True
            .KAZEI_CD = DrStr(PI_dr, "KAZEI_CD")
            .KAZEI_RM = DrStr(PI_dr, "KAZEI_RM")
            .ZEIRIT = CInt(DrDec(PI_dr, "ZEIRIT"))
            .TANKA = DrDec(PI_dr, "TANKA")
            .KIN = DrDec(PI_dr, "KIN")
            .ZEIOFF = DrDec(PI_dr, "ZEIOFF")
            .ZEI = DrDec(PI_dr, "ZEI")
            .IKKATUZEI = DrDec(PI_dr, "IKKATUZEI")
            .GENTANKA = DrDec(PI_dr, "GENTANKA")
            .GENKA = DrDec(PI_dr, "GENKA")
            .GEN_ZEIOFF = DrDec(PI_dr, "GEN_ZEIOFF")
            .GEN_ZEI = DrDec(PI_dr, "GEN_ZEI")
            .KIKAN_FROM = DrStr(PI_dr, "KIKAN_FROM")
            .KIKAN_TO = DrStr(PI_dr, "KIKAN_TO")
            .NISSU = DrDec(PI_dr, "NISSU")
            ' The attached row's own D12 record number, kept apart from the standard line's CNTER.
            .CNTER = CInt(DrDec(PI_dr, "CNTER"))
        End With
    End Sub
#End Region

End Class
