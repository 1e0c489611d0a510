Imports System.Text
Imports System.Data.SqlClient

Module MDL_LG05_001

#Region "構造体"
    ''' <summary>
    ''' 画面検索条件 (日付は yyyy/MM/dd か yyyyMMdd、空は条件なし)
    ''' </summary>
    Public Structure Joken
        Public KikanYmdFr As String         '開始日From
        Public KikanYmdTo As String         '開始日To
        ''' <summary>
        ''' Matched against LTRIM(SK.JYU_NO) after trimming, so leading padding on either side does
        ''' not affect the match.
        ''' </summary>
        Public JyuNo As String              '受注No (9桁右詰め)
        Public TokskCd As String            '得意先コード
        Public HinCd As String              '商品コード
        Public GenbaNm_Like As String       '現場名 (部分一致)
        Public HenkYoteiYmdFr As String     '返却予定日From
        Public HenkYoteiYmdTo As String     '返却予定日To
        Public JigyouCd As String           '事業所コード
        Public SoukoCd As String            '出荷倉庫コード
        Public chkMiHenk As Boolean         '返却残ありのみ
        Public EndYmdFr As String           '終了日From
        Public EndYmdTo As String           '終了日To
        Public HenkYmdFr As String          '返却日From
        Public HenkYmdTo As String          '返却日To

        ''' <summary>
        ''' Sets every text condition to empty and the check to False, so AddJoken and the LIKE test
        ''' skip each of them and only the company filter stays.
        ''' </summary>
        Public Sub Initialize()
            KikanYmdFr = "" : KikanYmdTo = ""
            JyuNo = "" : TokskCd = "" : HinCd = "" : GenbaNm_Like = ""
            HenkYoteiYmdFr = "" : HenkYoteiYmdTo = ""
            JigyouCd = "" : SoukoCd = ""
            chkMiHenk = False
            EndYmdFr = "" : EndYmdTo = ""
            HenkYmdFr = "" : HenkYmdTo = ""
        End Sub
    End Structure
#End Region

#Region "定数"
    ''' <summary>
    ''' Table names inside the DataSet; MakeSumData reads the filled tables back by these same
    ''' names, so a rename must change both sides.
    ''' </summary>
    Private Const C_TBL_SUM As String = "SUM_SYUKKA"
    Private Const C_TBL_SYUKKA As String = "SYUKKA"
    Private Const C_TBL_HENK As String = "HENK"

    '出荷データ (受注ヘッダ・明細、返却合計) の結合
    Private Const C_SQL_FROM As String =
        " FROM D08_JYU_SYUKKA AS SK" &
        " INNER JOIN D06_JYU_HD AS JH ON JH.KAISYA_CD = SK.KAISYA_CD AND JH.JDATA_NO = SK.JDATA_NO" &
        " LEFT JOIN D07_JYU_BD AS JB ON JB.KAISYA_CD = SK.KAISYA_CD AND JB.JDATA_NO = SK.JDATA_NO AND JB.JMEI_SEQ = SK.JMEI_SEQ AND JB.GYO_SYU_FL = 0" &
        " LEFT JOIN M32_TOKSK AS TK ON TK.KAISYA_CD = SK.KAISYA_CD AND TK.TOKSK_CD = JH.TOKSK_CD" &
        " LEFT JOIN M62_HIN_SYU AS HS ON HS.KAISYA_CD = SK.KAISYA_CD AND HS.HIN_SYU_CD = SK.HIN_SYU_CD" &
        " LEFT JOIN M50_SOUKO AS SO ON SO.KAISYA_CD = SK.KAISYA_CD AND SO.SOUKO_CD = SK.SOUKO_CD" &
        " LEFT JOIN (SELECT KAISYA_CD, SYUKKA_DATA_NO, SUM(HENK_SUR) AS HENK_SUR FROM D13_URI_HENKYAK" &
        "            GROUP BY KAISYA_CD, SYUKKA_DATA_NO) AS HZ ON HZ.KAISYA_CD = SK.KAISYA_CD AND HZ.SYUKKA_DATA_NO = SK.SYUKKA_DATA_NO"

    '出荷ごとの返却残
    Private Const C_SQL_HENKZAN As String = "(ISNULL(SK.URI_SUR, 0) - ISNULL(HZ.HENK_SUR, 0))"
#End Region

#Region "データ取得"
    ''' <summary>
    ''' 得意先・現場・商品ごとの返却残を取得する (ds の 1 番目のテーブル)
    ''' </summary>
    Public Function GetSumData_Syukka(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New StringBuilder
        Dim lstParam As New List(Of SqlParameter)
        ' Stays -255 on an exception or a failed read; only a full success sets 0. PO_ErrMsg
        ' carries the reason.
        GetSumData_Syukka = -255

        Try
            PO_ErrMsg = ""
            strSQL.AppendLine("SELECT ISNULL(JH.TOKSK_CD, '') AS TOKSK_CD, ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM,")
            strSQL.AppendLine(" ISNULL(JH.GENBA_NM1, '') AS GENBA_NM1, ISNULL(JH.GENBA_NM2, '') AS GENBA_NM2,")
            strSQL.AppendLine(" ISNULL(SK.HIN_CD, '') AS HIN_CD, MAX(SK.HIN_NM1) AS HIN_NM1,")
            ' Concatenation yields SUM((...)), the sum of every shipment's remaining quantity in
            ' the group.
            strSQL.AppendLine(" SUM" & C_SQL_HENKZAN & " AS SUM_HENK_ZAN")
            strSQL.AppendLine(C_SQL_FROM)
            strSQL.AppendLine(MakeJokenSql(lstParam))
            ' Groups on the same ISNULL expressions as the SELECT, so NULL and '' fall into one
            ' group. HIN_NM1 is not grouped and is taken with MAX.
            strSQL.AppendLine(" GROUP BY ISNULL(JH.TOKSK_CD, ''), ISNULL(TK.TOKSK_RM, ''), ISNULL(JH.GENBA_NM1, ''), ISNULL(JH.GENBA_NM2, ''), ISNULL(SK.HIN_CD, '')")
            ' Ordinals mean TOKSK_CD, GENBA_NM1, GENBA_NM2, HIN_CD. MakeSumData depends on this
            ' order to detect customer and site changes between consecutive rows.
            strSQL.AppendLine(" ORDER BY 1, 3, 4, 5")

            ' lstParam is filled while MakeJokenSql builds the text on the line above, so the
            ' array passed here matches the placeholders in the SQL. A negative result counts as a
            ' failed read.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, C_TBL_SUM, lstParam.ToArray) < 0 Then
                PO_ErrMsg = "出荷データの読み込みに失敗しました"
                Exit Function
            End If

            GetSumData_Syukka = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names this module
            ' and method rather than the point where the exception was raised.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' 出荷明細を取得する
    ''' </summary>
    Public Function GetData_Syukka(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New StringBuilder
        Dim lstParam As New List(Of SqlParameter)
        GetData_Syukka = -255

        Try
            PO_ErrMsg = ""
            ' These aliases (SYUKKA_SUR, SYUKKA_HENKZAN, URI_ZEIOFF, HENK_YOTEI_YMD) are the exact
            ' names MakeSumData copies into the display table.
            strSQL.AppendLine("SELECT SK.SYUKKA_DATA_NO, ISNULL(SK.JDATA_NO, 0) AS JDATA_NO, ISNULL(SK.JMEI_SEQ, 0) AS JMEI_SEQ,")
            strSQL.AppendLine(" ISNULL(JH.TOKSK_CD, '') AS TOKSK_CD, ISNULL(JH.GENBA_NM1, '') AS GENBA_NM1, ISNULL(JH.GENBA_NM2, '') AS GENBA_NM2,")
            strSQL.AppendLine(" ISNULL(SK.HIN_CD, '') AS HIN_CD, ISNULL(SK.START_YMD, '') AS START_YMD,")
            strSQL.AppendLine(" ISNULL(SK.URI_SUR, 0) AS SYUKKA_SUR, " & C_SQL_HENKZAN & " AS SYUKKA_HENKZAN,")
            strSQL.AppendLine(" ISNULL(HS.HIN_SYU_RM, '') AS HIN_SYU_RM, ISNULL(SO.SOUKO_RM, '') AS SOUKO_RM,")
            strSQL.AppendLine(" ISNULL(SK.TANKA, 0) AS TANKA, ISNULL(SK.URI_KIN, 0) AS URI_ZEIOFF,")
            strSQL.AppendLine(" ISNULL(JB.HENK_YMD, '') AS HENK_YOTEI_YMD, ISNULL(SK.JYU_NO, '') AS JYU_NO")
            strSQL.AppendLine(C_SQL_FROM)
            strSQL.AppendLine(MakeJokenSql(lstParam))
            ' Sorts by customer, site 1, site 2, product, start date and shipment number.
            ' MakeSumData keeps this order in its per-key lists, so shipments under a product
            ' appear by start date.
            strSQL.AppendLine(" ORDER BY 4, 5, 6, 7, 8, 1")

            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, C_TBL_SYUKKA, lstParam.ToArray) < 0 Then
                PO_ErrMsg = "出荷データの読み込みに失敗しました"
                Exit Function
            End If

            GetData_Syukka = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' 対象出荷の返却を取得する (終了日・返却日の範囲で絞る)
    ''' </summary>
    Public Function GetData_Henk(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New StringBuilder
        Dim lstParam As New List(Of SqlParameter)
        GetData_Henk = -255

        Try
            PO_ErrMsg = ""
            strSQL.AppendLine("SELECT HK.SYUKKA_DATA_NO, ISNULL(HK.END_YMD, '') AS END_YMD, ISNULL(HK.HENK_YMD, '') AS HENK_YMD,")
            strSQL.AppendLine(" ISNULL(HK.HENK_SUR, 0) AS HENK_SUR")
            strSQL.AppendLine(" FROM D13_URI_HENKYAK AS HK")
            ' @KAISYA_CD is used here before MakeJokenSql adds it below. The list holds the
            ' parameter by name, so SQL order does not matter. MakeHenkSql limits the returns
            ' themselves to the end and return date ranges.
            strSQL.AppendLine(" WHERE HK.KAISYA_CD = @KAISYA_CD" & MakeHenkSql("HK", lstParam))
            ' The subquery uses the same joins and WHERE as the shipment queries, so only returns
            ' of listed shipments are read. Its inner MakeHenkSql call reuses the @END_/@HENK_
            ' parameters already added, because AddParam skips existing names.
            strSQL.AppendLine(" AND HK.SYUKKA_DATA_NO IN (SELECT SK.SYUKKA_DATA_NO" & C_SQL_FROM)
            strSQL.AppendLine(MakeJokenSql(lstParam) & ")")
            ' MakeSumData keeps this order within each shipment, so the first return it pairs with
            ' the shipment row is the earliest by end date.
            strSQL.AppendLine(" ORDER BY HK.SYUKKA_DATA_NO, HK.END_YMD, HK.HENK_YMD, HK.HENK_DATA_NO")

            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, C_TBL_HENK, lstParam.ToArray) < 0 Then
                PO_ErrMsg = "返却データの読み込みに失敗しました"
                Exit Function
            End If

            GetData_Henk = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function
#End Region

#Region "表示データ作成"
    ''' <summary>
    ''' 表示データ m_dtHyoji を作る：得意先見出し行 (最初の現場名も)、現場見出し行、
    ''' 商品行 (最初の出荷も)、出荷行 (最初の返却も)、2件目からの返却行
    ''' </summary>
    Public Function MakeSumData(ByRef PI_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' Key is customer, site and product (MakeKey). Each list holds that group's shipment rows
        ' in query order.
        Dim dicSyukka As New Dictionary(Of String, List(Of DataRow))
        ' Key is SYUKKA_DATA_NO. Each list holds that shipment's returns in query order.
        Dim dicHenk As New Dictionary(Of Integer, List(Of DataRow))
        Dim strKey As String
        Dim strTokskCd As String = Nothing
        Dim strGenba As String = Nothing
        Dim dr As DataRow
        MakeSumData = -255

        Try
            PO_ErrMsg = ""
            ' A fresh table on each call, so earlier results are dropped rather than merged.
            m_dtHyoji = New DataTable
            For Each strCol As String In {"TOKSK_CD", "TOKSK_RM", "GENBA_NM1_2", "HIN_CD", "HIN_NM1", "START_YMD", "HIN_SYU_RM", "SOUKO_RM",
                                          "HENK_YOTEI_YMD", "JYU_NO", "END_YMD", "HENK_YMD"}
                ' The "" default leaves header and return-only rows blank instead of DBNull. The
                ' Decimal columns get no default and stay DBNull where unset.
                m_dtHyoji.Columns.Add(strCol, GetType(String)).DefaultValue = ""
            Next
            For Each strCol As String In {"SUM_HENK_ZAN", "SYUKKA_SUR", "SYUKKA_HENKZAN", "TANKA", "URI_ZEIOFF", "HENK_SUR"}
                m_dtHyoji.Columns.Add(strCol, GetType(Decimal))
            Next
            For Each strCol As String In {"JDATA_NO", "JMEI_SEQ", "SYUKKA_DATA_NO"}
                m_dtHyoji.Columns.Add(strCol, GetType(Integer)).DefaultValue = 0
            Next

            '出荷を 得意先・現場・商品 ごとに、返却を出荷ごとにまとめる
            For Each drSyukka As DataRow In PI_ds.Tables(C_TBL_SYUKKA).Rows
                strKey = MakeKey(drSyukka)
                If Not dicSyukka.ContainsKey(strKey) Then dicSyukka.Add(strKey, New List(Of DataRow))
                dicSyukka(strKey).Add(drSyukka)
            Next
            For Each drHenk As DataRow In PI_ds.Tables(C_TBL_HENK).Rows
                Dim intNo As Integer = CInt(drHenk.Item("SYUKKA_DATA_NO"))
                If Not dicHenk.ContainsKey(intNo) Then dicHenk.Add(intNo, New List(Of DataRow))
                dicHenk(intNo).Add(drHenk)
            Next

            For Each drSum As DataRow In PI_ds.Tables(C_TBL_SUM).Rows
                ' Display name joins the trimmed parts with one space and trims again. Site 1 "A "
                ' with an empty site 2 gives "A".
                Dim strGenbaNm As String = (drSum.Item("GENBA_NM1").ToString.Trim & " " & drSum.Item("GENBA_NM2").ToString.Trim).Trim
                If drSum.Item("TOKSK_CD").ToString <> strTokskCd Then
                    '得意先見出し
                    strTokskCd = drSum.Item("TOKSK_CD").ToString
                    ' Tracks the raw, untrimmed pair joined by a tab, matching the grouping
                    ' values, so a site change is found even when the display names look alike.
                    strGenba = drSum.Item("GENBA_NM1").ToString & vbTab & drSum.Item("GENBA_NM2").ToString
                    dr = m_dtHyoji.NewRow
                    dr.Item("TOKSK_CD") = strTokskCd
                    dr.Item("TOKSK_RM") = drSum.Item("TOKSK_RM").ToString
                    dr.Item("GENBA_NM1_2") = strGenbaNm
                    m_dtHyoji.Rows.Add(dr)
                ElseIf drSum.Item("GENBA_NM1").ToString & vbTab & drSum.Item("GENBA_NM2").ToString <> strGenba Then
                    '現場見出し
                    strGenba = drSum.Item("GENBA_NM1").ToString & vbTab & drSum.Item("GENBA_NM2").ToString
                    ' A site header is added only for the second and later sites of a customer.
                    ' The first site's name already sits on the customer header row.
                    dr = m_dtHyoji.NewRow
                    dr.Item("GENBA_NM1_2") = strGenbaNm
                    m_dtHyoji.Rows.Add(dr)
                End If

                '商品行 (最初の出荷行を兼ねる)
                dr = m_dtHyoji.NewRow
                dr.Item("HIN_CD") = drSum.Item("HIN_CD").ToString
                dr.Item("HIN_NM1") = drSum.Item("HIN_NM1").ToString
                ' This row also takes the first shipment's columns below, so a product never
                ' stands on a row of its own when it has shipments.
                dr.Item("SUM_HENK_ZAN") = drSum.Item("SUM_HENK_ZAN")

                ' Both the summary and detail queries emit the same ISNULL key columns, so a
                ' summary row finds its shipments under an identical key.
                strKey = MakeKey(drSum)
                If dicSyukka.ContainsKey(strKey) Then
                    For Each drSyukka As DataRow In dicSyukka(strKey)
                        ' dr is non-Nothing only for the first shipment (the product row). Later
                        ' shipments get a new row.
                        If dr Is Nothing Then dr = m_dtHyoji.NewRow
                        For Each strCol As String In {"START_YMD", "SYUKKA_SUR", "SYUKKA_HENKZAN", "HIN_SYU_RM", "SOUKO_RM", "TANKA", "URI_ZEIOFF",
                                                      "HENK_YOTEI_YMD", "JYU_NO", "JDATA_NO", "JMEI_SEQ", "SYUKKA_DATA_NO"}
                            dr.Item(strCol) = drSyukka.Item(strCol)
                        Next
                        Dim intNo As Integer = CInt(drSyukka.Item("SYUKKA_DATA_NO"))
                        If dicHenk.ContainsKey(intNo) Then
                            '返却 (1件目は出荷行に、2件目からは返却だけの行に)
                            For Each drHenk As DataRow In dicHenk(intNo)
                                ' After the first return is written and the row added, dr is
                                ' Nothing, so each later return gets a new row. That row carries
                                ' only the three ID columns plus return fields. Example: one
                                ' product, shipment 1 with two returns, shipment 2 with none,
                                ' gives three rows: product+shipment 1+return 1, return 2,
                                ' shipment 2.
                                If dr Is Nothing Then
                                    dr = m_dtHyoji.NewRow
                                    For Each strCol As String In {"JDATA_NO", "JMEI_SEQ", "SYUKKA_DATA_NO"}
                                        dr.Item(strCol) = drSyukka.Item(strCol)
                                    Next
                                End If
                                dr.Item("END_YMD") = drHenk.Item("END_YMD")
                                dr.Item("HENK_YMD") = drHenk.Item("HENK_YMD")
                                dr.Item("HENK_SUR") = drHenk.Item("HENK_SUR")
                                m_dtHyoji.Rows.Add(dr)
                                dr = Nothing
                            Next
                        End If
                        ' Adds a shipment that had no returns. Either way dr ends as Nothing
                        ' before the next shipment.
                        If dr IsNot Nothing Then
                            m_dtHyoji.Rows.Add(dr)
                            dr = Nothing
                        End If
                    Next
                End If
                ' Reached with a row only when no shipment matched the key. In that case the
                ' product row is added alone.
                If dr IsNot Nothing Then m_dtHyoji.Rows.Add(dr)
            Next

            MakeSumData = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function

    ''' <summary>得意先・現場・商品のキー</summary>
    Private Function MakeKey(ByVal PI_dr As DataRow) As String
        ' The tab keeps fields apart, so "AB"+"C" and "A"+"BC" stay different keys.
        Return PI_dr.Item("TOKSK_CD").ToString & vbTab & PI_dr.Item("GENBA_NM1").ToString & vbTab &
               PI_dr.Item("GENBA_NM2").ToString & vbTab & PI_dr.Item("HIN_CD").ToString
    End Function
#End Region

#Region "条件SQL"
    ''' <summary>
    ''' 出荷の WHERE 句を m_Joken から作る (値はパラメータで渡す)
    ''' </summary>
    Private Function MakeJokenSql(ByVal PIO_Params As List(Of SqlParameter)) As String
        Dim strSQL As New StringBuilder
        Dim strHenk As String

        ' The company filter is always present, so each later condition can start with " AND ".
        strSQL.Append(" WHERE SK.KAISYA_CD = @KAISYA_CD")
        AddParam(PIO_Params, "@KAISYA_CD", gstrKaiCd)
        With m_Joken
            ' Dates become yyyyMMdd and compare as strings. Equal-length digit strings sort in
            ' date order.
            AddJoken(strSQL, PIO_Params, "SK.START_YMD >= ", "@KIKAN_FR", Ymd(.KikanYmdFr))
            AddJoken(strSQL, PIO_Params, "SK.START_YMD <= ", "@KIKAN_TO", Ymd(.KikanYmdTo))
            AddJoken(strSQL, PIO_Params, "LTRIM(SK.JYU_NO) = ", "@JYU_NO", Trim(.JyuNo))
            AddJoken(strSQL, PIO_Params, "JH.TOKSK_CD = ", "@TOKSK_CD", .TokskCd)
            AddJoken(strSQL, PIO_Params, "SK.HIN_CD = ", "@HIN_CD", .HinCd)
            If Trim(.GenbaNm_Like) <> "" Then
                ' One parameter serves both columns. A match in either site name keeps the
                ' shipment.
                strSQL.Append(" AND (JH.GENBA_NM1 LIKE @GENBA_NM OR JH.GENBA_NM2 LIKE @GENBA_NM)")
                AddParam(PIO_Params, "@GENBA_NM", "%" & Trim(.GenbaNm_Like) & "%")
            End If
            ' JB comes from a LEFT JOIN, so a shipment with no matching detail line has NULL here
            ' and is dropped whenever this bound is set.
            AddJoken(strSQL, PIO_Params, "JB.HENK_YMD >= ", "@HENK_YOTEI_FR", Ymd(.HenkYoteiYmdFr))
            AddJoken(strSQL, PIO_Params, "JB.HENK_YMD <= ", "@HENK_YOTEI_TO", Ymd(.HenkYoteiYmdTo))
            AddJoken(strSQL, PIO_Params, "JH.JIGYOU_CD = ", "@JIGYOU_CD", .JigyouCd)
            AddJoken(strSQL, PIO_Params, "SK.SOUKO_CD = ", "@SOUKO_CD", .SoukoCd)
            If .chkMiHenk Then
                ' Usable in WHERE because HZ is a joined derived table, not an aggregate of this
                ' query. Shipped 5 and returned 5 gives 0, so that row is excluded.
                strSQL.Append(" AND " & C_SQL_HENKZAN & " > 0")
            End If
        End With
        '終了日・返却日：範囲内の返却がある出荷
        strHenk = MakeHenkSql("HE", PIO_Params)
        If strHenk <> "" Then
            strSQL.Append(" AND EXISTS (SELECT 1 FROM D13_URI_HENKYAK AS HE WHERE HE.KAISYA_CD = SK.KAISYA_CD AND HE.SYUKKA_DATA_NO = SK.SYUKKA_DATA_NO" & strHenk & ")")
        End If
        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' 返却の終了日・返却日の条件 (同じ名前のパラメータは一度だけ加える)
    ''' </summary>
    Private Function MakeHenkSql(ByVal PI_Alias As String, ByVal PIO_Params As List(Of SqlParameter)) As String
        Dim strSQL As New StringBuilder
        With m_Joken
            AddJoken(strSQL, PIO_Params, PI_Alias & ".END_YMD >= ", "@END_FR", Ymd(.EndYmdFr))
            AddJoken(strSQL, PIO_Params, PI_Alias & ".END_YMD <= ", "@END_TO", Ymd(.EndYmdTo))
            AddJoken(strSQL, PIO_Params, PI_Alias & ".HENK_YMD >= ", "@HENK_FR", Ymd(.HenkYmdFr))
            AddJoken(strSQL, PIO_Params, PI_Alias & ".HENK_YMD <= ", "@HENK_TO", Ymd(.HenkYmdTo))
        End With
        Return strSQL.ToString
    End Function

    ''' <summary>値があれば " AND 式 @名前" を加える</summary>
    Private Sub AddJoken(ByVal PIO_Sql As StringBuilder, ByVal PIO_Params As List(Of SqlParameter),
                         ByVal PI_Expr As String, ByVal PI_ParamNm As String, ByVal PI_Value As String)
        ' Blank or whitespace-only values add nothing. Others are trimmed before binding.
        If Trim(PI_Value) = "" Then Exit Sub
        PIO_Sql.Append(" AND " & PI_Expr & PI_ParamNm)
        AddParam(PIO_Params, PI_ParamNm, Trim(PI_Value))
    End Sub

    Private Sub AddParam(ByVal PIO_Params As List(Of SqlParameter), ByVal PI_ParamNm As String, ByVal PI_Value As String)
        ' The first value added under a name wins. This is what lets GetData_Henk reference
        ' @KAISYA_CD early and call MakeHenkSql twice.
        If PIO_Params.Exists(Function(p) p.ParameterName = PI_ParamNm) Then Exit Sub
        ' Every value, dates included, is bound as NVarChar.
        PIO_Params.Add(New SqlParameter(PI_ParamNm, SqlDbType.NVarChar) With {.Value = PI_Value})
    End Sub

    ''' <summary>yyyy/MM/dd → yyyyMMdd</summary>
    Private Function Ymd(ByVal PI_Ymd As String) As String
        ' Only slashes are removed, so yyyyMMdd input passes through unchanged.
        Return Replace(Trim(PI_Ymd), "/", "")
    End Function
#End Region

End Module
