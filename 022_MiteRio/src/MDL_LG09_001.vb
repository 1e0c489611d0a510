' Holds the search conditions and the query that loads exchange rows for the list. GetData builds
' one SELECT from D09_TANPIN_KOKAN with left joins to the warehouse, shipment, order and customer
' tables, each limited to company gstrKaiCd. It adds a WHERE clause from the non-empty fields of
' m_Joken, then runs the query twice on gcnnMain: once ordered into table "kokan", and once
' grouped by SYUKKA_DATA_NO into "syukkaDataCount". It returns 0 on success or -255 with a
' message.
Imports System.Text


Module MDL_LG09_001

    ''' <summary>
    ''' Each field is a string filter, and an empty value means that filter is left out of the
    ''' query.
    ''' </summary>
    Public Structure Joken
        Dim kokanYmdFr As String        '交換日付FROM
        Dim kokanYmdTo As String        '交換日付TO
        Dim JigyouCd As String          '事業所コード
        Dim JyuNo As String             '受注No
        Dim TokskCd As String           '得意先コード
        Dim HinCd As String             '品番
        Dim GenbaNm_Like As String      '現場名LIKE

        ''' <summary>
        ''' Initialize must run before GetData, because the string fields of a new structure are
        ''' Nothing and GetData calls Trim on JyuNo, TokskCd, HinCd and GenbaNm_Like. JigyouCd
        ''' defaults to the login office only under the LoginJigyou setting.
        ''' </summary>
        Public Sub Initialize()
            kokanYmdFr = ""
            kokanYmdTo = ""
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                JigyouCd = gstrInpJigyou
            Else
                JigyouCd = ""
            End If
            JyuNo = ""
            TokskCd = ""
            HinCd = ""
            GenbaNm_Like = ""
        End Sub
    End Structure

    ''' <summary>
    ''' The filters come from m_Joken rather than from a parameter, so m_Joken must be filled before
    ''' the call. PO_ds is replaced with a new DataSet on every call.
    ''' </summary>
    Public Function GetData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strSql As New StringBuilder
        GetData = -255

        Try

            PO_ErrMsg = ""
            strSql.Length = 0

            'SQL作成
            strSql.AppendLine("SELECT ")
            strSql.AppendLine(" D09.SYUKKA_DATA_NO, ")
            strSql.AppendLine(" D09.HIN_CD, ")
            strSql.AppendLine(" D09.KOKAN_YMD_MAE, ")
            strSql.AppendLine(" D09.KOKAN_YMD_ATO, ")
            strSql.AppendLine(" D09.HIN_CD_ATO, ")
            strSql.AppendLine(" D09.KIKAKU_ATO, ")
            strSql.AppendLine(" D09.SOUKO_CD_ATO_SYUKKO, ")
            strSql.AppendLine(" D09.MEMO, ")
            strSql.AppendLine(" D09.HIN_CD_MAE, ")
            strSql.AppendLine(" D09.KIKAKU_MAE, ")
            strSql.AppendLine(" D09.SOUKO_CD_MAE_SYUKKO, ")
            strSql.AppendLine(" D09.SOUKO_CD_MAE_NYUKO, ")

            ' IsNull turns columns from unmatched joined rows into '', so rows with no shipment or
            ' order still load without DBNull values.
            strSql.AppendLine(" IsNull(D08.JYU_NO, '') AS JYU_NO, ")
            strSql.AppendLine(" IsNull(D08.TOKSK_CD, '') AS TOKSK_CD, ")
            strSql.AppendLine(" IsNull(D08.HIN_NM1, '') AS HIN_NM1, ")
            strSql.AppendLine(" IsNull(D08.HAIT_YMD, '') AS HAIT_YMD, ")
            strSql.AppendLine(" IsNull(M32.TOKSK_RM, '') AS TOKSK_RM, ")
            strSql.AppendLine(" IsNull(D06.GENBA_NM1, '') AS GENBA_NM1, ")
            strSql.AppendLine(" IsNull(SO_MAE_SYU.SOUKO_RM, '') AS SOUKO_RM_MAE_SYUKKO, ")
            strSql.AppendLine(" IsNull(SO_MAE_NYU.SOUKO_RM, '') AS SOUKO_RM_MAE_NYUKO, ")
            strSql.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM_ATO_SYUKKO ")

            strSql.AppendLine("FROM ")
            strSql.AppendLine(" D09_TANPIN_KOKAN  AS D09 ")
            ' M50_SOUKO is joined three times under different aliases so that each of the three
            ' warehouse codes gets its own name column.
            strSql.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            strSql.AppendLine(" SO.SOUKO_CD = D09.SOUKO_CD_ATO_SYUKKO AND ")
            strSql.AppendLine(" SO.KAISYA_CD = '" & gstrKaiCd & "'")
            strSql.AppendLine(" LEFT JOIN M50_SOUKO AS SO_MAE_SYU ON ")
            strSql.AppendLine(" SO_MAE_SYU.SOUKO_CD = D09.SOUKO_CD_MAE_SYUKKO AND ")
            strSql.AppendLine(" SO_MAE_SYU.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN M50_SOUKO AS SO_MAE_NYU ON ")
            strSql.AppendLine(" SO_MAE_NYU.SOUKO_CD = D09.SOUKO_CD_MAE_NYUKO AND ")
            strSql.AppendLine(" SO_MAE_NYU.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSql.AppendLine(" LEFT JOIN D08_JYU_SYUKKA AS D08 ON ")
            strSql.AppendLine(" D08.SYUKKA_DATA_NO = D09.SYUKKA_DATA_NO AND ")
            strSql.AppendLine(" D08.KAISYA_CD = '" & gstrKaiCd & "'")
            strSql.AppendLine(" LEFT JOIN D06_JYU_HD AS D06 ON ")
            strSql.AppendLine(" D06.JDATA_NO = D08.JDATA_NO AND ")
            strSql.AppendLine(" D06.KAISYA_CD = '" & gstrKaiCd & "'")
            strSql.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
            ' D07 supplies no selected column and is joined only so that its LINE_NO can order the
            ' rows, using only rows whose GYO_SYU_FL is 0.
            strSql.AppendLine(" D07.GYO_SYU_FL = " & CStr(0) & "AND ")
            strSql.AppendLine(" D07.JDATA_NO = D08.JDATA_NO AND ")
            strSql.AppendLine(" D07.JMEI_SEQ = D08.JMEI_SEQ AND ")
            strSql.AppendLine(" D07.KAISYA_CD = '" & gstrKaiCd & "'")
            strSql.AppendLine(" LEFT JOIN M32_TOKSK AS M32 ON ")
            strSql.AppendLine(" M32.TOKSK_CD = D06.TOKSK_CD AND ")
            strSql.AppendLine(" M32.KAISYA_CD = '" & gstrKaiCd & "'")
            ' Every optional condition ends in AND and the company condition is always appended
            ' last, so the WHERE clause is complete whichever filters are set.
            strSql.AppendLine("WHERE ")

            '画面からの条件をセット【SQLを状況に応じてかえる】

            With m_Joken
                ' The dates are compared as strings against KOKAN_YMD_ATO, and both bounds are
                ' inclusive.
                If .kokanYmdFr <> "" Then strSql.AppendLine(" D09.KOKAN_YMD_ATO >= '" & Replace(.kokanYmdFr, "'", "''") & "' AND ")
                If .kokanYmdTo <> "" Then strSql.AppendLine(" D09.KOKAN_YMD_ATO <= '" & Replace(.kokanYmdTo, "'", "''") & "' AND ")
                ' Filtering on D06 drops the rows whose left join found no order header, because a
                ' NULL JIGYOU_CD never matches.
                If .JigyouCd <> "" Then strSql.AppendLine(" D06.JIGYOU_CD = '" & Replace(.JigyouCd, "'", "''") & "' AND ")
                ' The order number is trimmed and padded on the left with spaces to 9 characters,
                ' so "123" is sent with six leading spaces before it.
                If .JyuNo.Trim <> "" Then strSql.AppendLine(" D08.JYU_NO = '" & Replace(.JyuNo.Trim.PadLeft(9), "'", "''") & "' AND ")
                If .TokskCd.Trim <> "" Then strSql.AppendLine(" D08.TOKSK_CD = '" & Replace(.TokskCd, "'", "''") & "' AND ")
                If .HinCd.Trim <> "" Then strSql.AppendLine(" D08.HIN_CD = '" & Replace(.HinCd, "'", "''") & "' AND ")
                ' The N prefix and the surrounding % signs make this a contains-match on the site
                ' name.
                If .GenbaNm_Like.Trim <> "" Then strSql.AppendLine(" D06.GENBA_NM1 LIKE N'%" & Replace(.GenbaNm_Like, "'", "''") & "%' AND ")
                strSql.AppendLine("  D09.KAISYA_CD = '" & gstrKaiCd & "' ")
            End With

            '実行
            '印刷対象のデータセットを取得します
            PO_ds = New DataSet
            ' ORDER BY is added only to this first query, which fills table "kokan".
            If gcnnMain.ExecuteAdapter(strSql.ToString & " ORDER BY D08.JYU_NO ASC, D07.LINE_NO ASC, D09.LINE_NO ASC ", PO_ds, "kokan") < 0 Then
                PO_ErrMsg = "交換データの読み込みに失敗しました"
                Exit Function
            End If

            ' The same SQL, without ORDER BY, is wrapped as a subquery and grouped, so
            ' "syukkaDataCount" holds one row per distinct SYUKKA_DATA_NO.
            If gcnnMain.ExecuteAdapter("SELECT SYUKKA_DATA_NO FROM (" & strSql.ToString & ") AS A GROUP BY SYUKKA_DATA_NO ", PO_ds, "syukkaDataCount") < 0 Then
                PO_ErrMsg = "交換データの読み込みに失敗しました"
                Exit Function
            End If

            ' 0 is returned only after both tables have loaded, and either failure leaves the -255
            ' result.
            GetData = 0
            Exit Function

        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try

    End Function

End Module
