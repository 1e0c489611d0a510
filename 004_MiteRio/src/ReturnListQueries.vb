' Builds and runs the two SQL queries behind the return list. GetData_Sumi reads recorded return
' rows from D13_URI_HENKYAK joined to shipment, sales, order and master tables. GetData_Zan reads
' D08_JYU_SYUKKA shipment rows whose HEN_SUMI_FL is 0. Both first call SubMakeJokenSql, which
' turns the shared m_Joken filters into an AND-terminated fragment in m_JokenSql. They then splice
' that fragment into their WHERE clause and build ORDER BY from m_Joken.Key, which Joken.SetKeys
' derives from the chosen ReportKind. Each returns 0 on success and -255 otherwise.
Imports System.Text


Module ReturnListQueries

#Region "印刷/PDF作成処理"

    ''' ***************************************************************************
    ''' <summary>
    ''' 印刷データ取得処理
    ''' </summary>
    ''' <param name="PO_ds"></param>出力データセット
    ''' <param name="PO_ErrMsg"></param>エラーメッセージ
    ''' <returns>0:OK  0以外:NG</returns>
    ''' ***************************************************************************
    Public Function GetData_Sumi(ByRef PO_ds As DataSet, _
                                     ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New StringBuilder
        ' Stays -255 unless the query runs; every early Exit Function and the Catch path return
        ' this value.
        GetData_Sumi = -255

        Try
            PO_ErrMsg = ""

            '条件用SQLを生成する
            If SubMakeJokenSql(PO_ErrMsg) < 0 Then
                Exit Function
            End If

            strSQL.Length = 0
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" HEN.JDATA_NO, ")
            strSQL.AppendLine(" HEN.JMEI_SEQ, ")
            strSQL.AppendLine(" UH.DATA_NO AS URI_DATA_NO, ")
            strSQL.AppendLine(" HEN.SYUKKA_DATA_NO, ")
            strSQL.AppendLine(" HEN.HENK_YMD, ")
            strSQL.AppendLine(" HEN.JYU_NO, ")
            ' MAIN_YMD, MAIN_TIME and MAIN_SUR alias HENK_YMD, HENK_TIME and HENK_SUR; GetData_Zan
            ' fills the same aliases from shipment columns, so both result sets share these names.
            strSQL.AppendLine(" HEN.HENK_YMD AS MAIN_YMD, ")
            strSQL.AppendLine(" HEN.HENK_TIME AS MAIN_TIME, ")
            strSQL.AppendLine(" HEN.HENK_SUR AS MAIN_SUR, ")
            strSQL.AppendLine(" HEN.END_YMD AS END_YMD, ")
            ' URI_SUR minus HEN_SUMI_SUR; for example, 10 and 4 give 6.
            strSQL.AppendLine(" (SYUKKA.URI_SUR - SYUKKA.HEN_SUMI_SUR) AS ZAN_SUR, ")
            strSQL.AppendLine(" IsNull(HENKBN.HAIHEN_NM, '') AS HENK_KBN_NM, ")
            strSQL.AppendLine(" IsNull(SYUKKA.ODOMETER_START,0) AS ODOMETER_START, ")
            strSQL.AppendLine(" IsNull(SYUKKA.ODOMETER_END,0) AS ODOMETER_END, ")
            strSQL.AppendLine(" UH.DEN_NO AS DEN_NO, ")
            strSQL.AppendLine(" UH.GENBA_NM1, ")
            strSQL.AppendLine(" UH.GENBA_NM2, ")
            strSQL.AppendLine(" TK.TOKSK_RM, ")
            strSQL.AppendLine(" HNS.HIN_SYU_RM, ")
            strSQL.AppendLine(" UH.TOKSK_CD, ")
            strSQL.AppendLine(" SYUKKA.START_YMD, ")
            strSQL.AppendLine(" UB.HIN_CD, ")
            strSQL.AppendLine(" UB.HIN_NM1, ")
            strSQL.AppendLine(" UB.KIKAKU ")

            strSQL.AppendLine("FROM ")
            strSQL.AppendLine("D13_URI_HENKYAK AS HEN ")         '売上返却データ
            strSQL.AppendLine("INNER JOIN D08_JYU_SYUKKA AS SYUKKA ON ")
            strSQL.AppendLine(" HEN.SYUKKA_DATA_NO = SYUKKA.SYUKKA_DATA_NO AND SYUKKA.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSQL.AppendLine("INNER JOIN D11_URI_HD AS UH ON ")  '売上HD
            strSQL.AppendLine(" HEN.HENK_DATA_NO = UH.HENK_DATA_NO AND UH.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("INNER JOIN D12_URI_BD AS UB ON ")  '売上BD
            ' Only body lines with GYO_SYU_FL 0 are joined, and each join repeats the KAISYA_CD =
            ' gstrKaiCd test.
            strSQL.AppendLine(" UB.GYO_SYU_FL = " & 0 & " AND ")
            strSQL.AppendLine(" UB.DATA_NO = UH.DATA_NO AND ")
            strSQL.AppendLine(" UB.HENK_DATA_NO = UH.HENK_DATA_NO AND ")
            strSQL.AppendLine(" UB.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSQL.AppendLine("INNER JOIN M62_HIN_SYU AS HNS ON ")
            strSQL.AppendLine(" HNS.HIN_SYU_CD = UB.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSQL.AppendLine("INNER JOIN D06_JYU_HD AS JH ON ")          '受注HD
            strSQL.AppendLine(" SYUKKA.JDATA_NO = JH.JDATA_NO AND JH.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' LEFT JOIN keeps return rows with no matching D07_JYU_BD line; HENKBN then finds no
            ' match, and IsNull turns HENK_KBN_NM into ''.
            strSQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON ")          '受注BD
            strSQL.AppendLine(" SYUKKA.JDATA_NO = JB.JDATA_NO AND SYUKKA.JMEI_SEQ = JB.JMEI_SEQ AND JB.GYO_SYU_FL = " & 0 & " AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSQL.AppendLine("INNER JOIN M32_TOKSK AS TK ON ")          '得意先マスタ
            strSQL.AppendLine(" TK.TOKSK_CD = SYUKKA.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M37_HAIHEN AS HENKBN ON ")
            strSQL.AppendLine(" HENKBN.HAIHEN_FL = " & 1 & " AND HENKBN.HAIHEN_CD = JB.HENK_KBN AND HENKBN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("WHERE ")
            ' This fixed predicate ends in AND, as does every m_JokenSql line, so the closing
            ' KAISYA_CD test completes the clause whether zero or many filters were added.
            strSQL.AppendLine(" HNS.HIN_SYU_BNR >= " & 101 & " AND ")
            ' When no filter is set this is empty, giving WHERE HNS.HIN_SYU_BNR >= 101 AND
            ' HEN.KAISYA_CD = gstrKaiCd.
            strSQL.Append(m_JokenSql)
            strSQL.AppendLine(" HEN.KAISYA_CD = '" & gstrKaiCd & "' ")


            '印刷順用SQL作成
            strSQL.Append(" ORDER BY ")
            ' Exactly three keys are read, and SetKeys always assigns three; a comma follows
            ' entries 0 and 1 only. For example, keys MainYmd, GenbaNm, OrderNumber give ORDER BY
            ' HEN.HENK_YMD, HEN.HENK_TIME, UH.TOKSK_CD, UH.GENBA_NM1, UH.GENBA_NM2, UH.JDATA_NO,
            ' UH.JMEI_SEQ.
            For intLoop As Integer = 0 To 2
                Select Case m_Joken.Key(intLoop)
                    Case enmKey.MainYmd
                        strSQL.Append(" HEN.HENK_YMD, HEN.HENK_TIME ")
                    Case enmKey.GenbaNm
                        strSQL.Append(" UH.TOKSK_CD, UH.GENBA_NM1, UH.GENBA_NM2  ")
                    Case enmKey.ProductCode
                        strSQL.Append(" SYUKKA.HIN_CD ")
                    Case enmKey.OrderNumber
                        strSQL.Append(" UH.JDATA_NO, UH.JMEI_SEQ ")
                End Select

                If intLoop <> 2 Then strSQL.Append(", ")
            Next

            ' A negative ExecuteAdapter result counts as failure: PO_ErrMsg gets a fixed message
            ' and the -255 result stands.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "データの読み込みに失敗しました"
                Exit Function
            End If

            GetData_Sumi = 0

        Catch ex As Exception
            ' A new StackTrace without the exception starts at the current frame, so the message
            ' names this method and its declaring type.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name
        End Try
    End Function


    ''' ***************************************************************************
    ''' <summary>
    ''' 印刷データ取得処理(未済)
    ''' </summary>
    ''' <param name="PO_ds"></param>出力データセット
    ''' <param name="PO_ErrMsg"></param>エラーメッセージ
    ''' <returns>0:OK  0以外:NG</returns>
    ''' ***************************************************************************
    Public Function GetData_Zan(ByRef PO_ds As DataSet, _
                                     ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New StringBuilder
        GetData_Zan = -255

        Try
            PO_ErrMsg = ""

            '条件用SQLを生成する
            If SubMakeJokenSql(PO_ErrMsg) < 0 Then
                Exit Function
            End If

            strSQL.Length = 0

            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" SYUKKA.JDATA_NO, ")
            strSQL.AppendLine(" SYUKKA.JMEI_SEQ, ")
            ' This query joins no sales or return table, so URI_DATA_NO, HENK_YMD and DEN_NO are
            ' constants under the names that GetData_Sumi also returns.
            strSQL.AppendLine(" 0 AS URI_DATA_NO, ")
            strSQL.AppendLine(" SYUKKA.SYUKKA_DATA_NO, ")
            strSQL.AppendLine(" '' AS HENK_YMD, ")
            ' MAIN_YMD and MAIN_SUR come from HAIT_YMD and URI_SUR here, in place of the return
            ' columns used by GetData_Sumi.
            strSQL.AppendLine(" SYUKKA.HAIT_YMD  AS MAIN_YMD, ")
            strSQL.AppendLine(" SYUKKA.URI_SUR AS MAIN_SUR, ")
            strSQL.AppendLine(" (SYUKKA.URI_SUR - SYUKKA.HEN_SUMI_SUR) AS ZAN_SUR, ")
            strSQL.AppendLine(" IsNull(HENKBN.HAIHEN_NM, '') AS HENK_KBN_NM, ")
            strSQL.AppendLine(" '' AS DEN_NO, ")
            strSQL.AppendLine(" SYUKKA.JYU_NO, ")
            strSQL.AppendLine(" JH.TOKSK_CD, ")
            strSQL.AppendLine(" TK.TOKSK_RM, ")
            strSQL.AppendLine(" HNS.HIN_SYU_RM, ")
            strSQL.AppendLine(" IsNull(SYUKKA.ODOMETER_START,0) AS ODOMETER_START, ")
            strSQL.AppendLine(" IsNull(SYUKKA.ODOMETER_END,0) AS ODOMETER_END, ")

            strSQL.AppendLine(" JH.TOKSK_NM1, ")
            strSQL.AppendLine(" JH.TOKSK_NM2, ")
            strSQL.AppendLine(" JH.GENBA_NM1, ")
            strSQL.AppendLine(" JH.GENBA_NM2, ")
            strSQL.AppendLine(" JH.START_YMD, ")
            strSQL.AppendLine(" JH.HAIT_TIME AS MAIN_TIME, ")
            strSQL.AppendLine(" JB.HENK_YMD AS END_YMD, ")

            strSQL.AppendLine(" SYUKKA.HIN_CD, ")
            strSQL.AppendLine(" SYUKKA.HIN_NM1, ")
            strSQL.AppendLine(" SYUKKA.KIKAKU ")

            strSQL.AppendLine("FROM ")
            strSQL.AppendLine("D08_JYU_SYUKKA AS SYUKKA ")   '受注出荷データ
            strSQL.AppendLine("INNER JOIN D06_JYU_HD AS JH ON ")          '受注HD
            strSQL.AppendLine(" SYUKKA.JDATA_NO = JH.JDATA_NO AND JH.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("INNER JOIN D07_JYU_BD AS JB ON ")          '受注BD
            strSQL.AppendLine(" JB.GYO_SYU_FL = " & 0 & " AND ")
            strSQL.AppendLine(" SYUKKA.JDATA_NO = JB.JDATA_NO AND SYUKKA.JMEI_SEQ = JB.JMEI_SEQ AND ")
            strSQL.AppendLine(" JB.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSQL.AppendLine("INNER JOIN M32_TOKSK AS TK ON ")          '得意先マスタ
            strSQL.AppendLine(" TK.TOKSK_CD = SYUKKA.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' This is a LEFT JOIN, but the WHERE test on HNS.HIN_SYU_BNR is not true for NULL, so
            ' shipments without a matching M62_HIN_SYU row are still left out.
            strSQL.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON ")          '品種マスタ
            strSQL.AppendLine(" HNS.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSQL.AppendLine("LEFT JOIN M37_HAIHEN AS HENKBN ON ")
            strSQL.AppendLine(" HENKBN.HAIHEN_FL = " & 1 & " AND HENKBN.HAIHEN_CD = JB.HENK_KBN AND HENKBN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" HNS.HIN_SYU_BNR >= " & 101 & " AND ")
            strSQL.AppendLine(" SYUKKA.HEN_SUMI_FL = 0 AND ")  '返却済で無い
            ' With HenkStatus False, the GenbaNm_Like condition in this fragment targets JH
            ' columns, which this query joins.
            strSQL.Append(m_JokenSql)
            strSQL.AppendLine(" SYUKKA.KAISYA_CD = '" & gstrKaiCd & "' ")

            '印刷順用SQL作成
            strSQL.Append(" ORDER BY ")
            ' This is the same three-key loop as in GetData_Sumi, except that OrderNumber appends
            ' nothing; the order columns are added once after the loop instead.
            For intLoop As Integer = 0 To 2
                Select Case m_Joken.Key(intLoop)
                    Case enmKey.MainYmd
                        strSQL.Append(" SYUKKA.HAIT_YMD, JH.HAIT_TIME ")
                    Case enmKey.GenbaNm
                        strSQL.Append(" SYUKKA.TOKSK_CD, JH.GENBA_NM1, JH.GENBA_NM2  ")
                    Case enmKey.ProductCode
                        strSQL.Append(" SYUKKA.HIN_CD ")
                    Case enmKey.OrderNumber
                End Select

                If intLoop <> 2 Then strSQL.Append(", ")
            Next

            ' The text ends with ", " only when the last key appended nothing. For example,
            ' ProductCode, MainYmd, GenbaNm ends in GENBA_NM2 and gets a comma here. MainYmd,
            ' GenbaNm, OrderNumber already ends with the comma after entry 1 and gets none.
            If Not strSQL.ToString.EndsWith(", ") Then strSQL.Append(", ")
            ' JDATA_NO and JMEI_SEQ are the final sort keys for every Zan report, which also
            ' serves the OrderNumber key.
            strSQL.Append(" SYUKKA.JDATA_NO, SYUKKA.JMEI_SEQ ")

            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "データの読み込みに失敗しました"
                Exit Function
            End If

            GetData_Zan = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Shared by SubMakeJokenSql and both GetData functions; it holds the fragment from the most
    ''' recent SubMakeJokenSql call.
    ''' </summary>
    Public m_JokenSql As New StringBuilder

    '***********************************************************************************
    '機　能:条件用SQL作成
    '
    '引　数:PO_ErrMsg        A  :エラーメッセージを返す　　（必須項目）
    '
    '戻り値:  0   :正常終了
    '       : 0以外   :異常終了
    '***********************************************************************************
    Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer
        ' Clearing first keeps conditions from a previous call out of the new fragment.
        m_JokenSql.Length = 0

        ' There is no Try block, so an exception here reaches the caller's Catch; only a completed
        ' run returns 0.
        SubMakeJokenSql = -255

        With m_Joken

            ' Each non-empty field adds one line ending in AND; an empty string adds no condition
            ' for that field.
            If .HenkYmdFr <> "" Then
                m_JokenSql.AppendLine(" HEN.HENK_YMD >= '" & EscapeSql(.HenkYmdFr) & "' AND")
            End If

            If .HenkYmdTo <> "" Then
                m_JokenSql.AppendLine(" HEN.HENK_YMD <= '" & EscapeSql(.HenkYmdTo) & "' AND")
            End If

            If .HaitYmdFr <> "" Then
                m_JokenSql.AppendLine(" SYUKKA.HAIT_YMD >= '" & EscapeSql(.HaitYmdFr) & "' AND")
            End If

            If .HaitYmdTo <> "" Then
                m_JokenSql.AppendLine(" SYUKKA.HAIT_YMD <= '" & EscapeSql(.HaitYmdTo) & "' AND")
            End If

            ' Checked after Trim, so a value of only spaces adds no condition; when a condition is
            ' added, the untrimmed value is what gets compared.
            If .OrderNo.Trim <> "" Then
                m_JokenSql.AppendLine(" SYUKKA.JYU_NO = '" & EscapeSql(.OrderNo) & "' AND")
            End If

            If .TokskCd <> "" Then
                m_JokenSql.AppendLine(" SYUKKA.TOKSK_CD = '" & EscapeSql(.TokskCd) & "' AND")
            End If

            If .ProductCode <> "" Then
                m_JokenSql.AppendLine(" SYUKKA.HIN_CD = '" & EscapeSql(.ProductCode) & "' AND")
            End If

            If .SoukoCd_Syukka <> "" Then
                m_JokenSql.AppendLine(" SYUKKA.SOUKO_CD = '" & EscapeSql(.SoukoCd_Syukka) & "' AND")
            End If

            If .SoukoCd_Henk <> "" Then
                m_JokenSql.AppendLine(" HEN.SOUKO_CD = '" & EscapeSql(.SoukoCd_Henk) & "' AND")
            End If

            If .GenbaNm_Like <> "" Then
                ' HenkStatus picks the table: True uses UH, which GetData_Sumi joins, and False
                ' uses JH, which GetData_Zan joins. A match in either name column counts, e.g. abc
                ' becomes LIKE N'%abc%'.
                If m_Joken.HenkStatus Then
                    m_JokenSql.AppendLine(" (UH.GENBA_NM1 LIKE N'%" & EscapeSql(.GenbaNm_Like) & "%' OR UH.GENBA_NM2 LIKE N'%" & EscapeSql(.GenbaNm_Like) & "%' ) AND")
                Else
                    m_JokenSql.AppendLine(" (JH.GENBA_NM1 LIKE N'%" & EscapeSql(.GenbaNm_Like) & "%' OR JH.GENBA_NM2 LIKE N'%" & EscapeSql(.GenbaNm_Like) & "%' ) AND")
                End If
            End If

        End With

        SubMakeJokenSql = 0
    End Function

    'SQL文字列リテラル用に単一引用符をエスケープする
    Private Function EscapeSql(ByVal value As String) As String
        ' Doubles each single quote so the value stays inside its literal, e.g. a'b becomes a''b.
        Return Replace(value, "'", "''")
    End Function

#End Region

    ''' <summary>
    ''' Filter and sort settings read through m_Joken by SubMakeJokenSql and both GetData functions;
    ''' Key must be set through Initialize or SetKeys before either query runs.
    ''' </summary>
    Structure Joken
        Dim HenkStatus As Boolean
        Dim Report As ReportKind

        Dim HenkYmdFr As String
        Dim HenkYmdTo As String

        Dim HaitYmdFr As String
        Dim HaitYmdTo As String

        Dim OrderNo As String
        Dim TokskCd As String
        Dim ProductCode As String
        Dim GenbaNm_Like As String

        Dim SoukoCd_Syukka As String
        Dim SoukoCd_Henk As String

        ''' <summary>
        ''' Sort keys in priority order; the ORDER BY loops read entries 0 to 2.
        ''' </summary>
        Dim Key() As enmKey

        ''' <summary>
        ''' Clears every filter to empty, selects Sumi_HenkYmd_GenbaNm with HenkStatus True, and
        ''' derives Key from that report.
        ''' </summary>
        Public Sub Initialize()
            HenkStatus = True
            Report = ReportKind.Sumi_HenkYmd_GenbaNm

            HenkYmdFr = ""
            HenkYmdTo = ""
            HaitYmdFr = ""
            HaitYmdTo = ""
            OrderNo = ""
            TokskCd = ""
            ProductCode = ""
            GenbaNm_Like = ""
            SoukoCd_Syukka = ""
            SoukoCd_Henk = ""

            SetKeys()
        End Sub

        ''' <summary>
        ''' Key is derived from Report, so call this again after changing Report. Case Else covers
        ''' Zan_HinCd_HaitYmd_GenbaNm and any other value, giving ProductCode, MainYmd, GenbaNm.
        ''' </summary>
        Public Sub SetKeys()

            Select Case Report
                Case ReportKind.Sumi_HenkYmd_GenbaNm
                    Key = {enmKey.MainYmd, enmKey.GenbaNm, enmKey.OrderNumber}

                Case ReportKind.Sumi_GenbaNm_HenkYmd
                    Key = {enmKey.GenbaNm, enmKey.MainYmd, enmKey.OrderNumber}

                Case ReportKind.Sumi_HinCd_HenkYmd_GenbaNm
                    Key = {enmKey.ProductCode, enmKey.MainYmd, enmKey.GenbaNm}

                Case ReportKind.Zan_HaitYmd_GenbaNm
                    Key = {enmKey.MainYmd, enmKey.GenbaNm, enmKey.OrderNumber}

                Case ReportKind.Zan_GenbaNm_HaitYmd
                    Key = {enmKey.GenbaNm, enmKey.MainYmd, enmKey.OrderNumber}

                Case Else
                    Key = {enmKey.ProductCode, enmKey.MainYmd, enmKey.GenbaNm}
            End Select
        End Sub
    End Structure

    ''' <summary>
    ''' Values 0 to 2 are Sumi reports and 3 to 5 are Zan reports, each named by its sort order.
    ''' </summary>
    Public Enum ReportKind As Integer
        Sumi_GenbaNm_HenkYmd = 0
        Sumi_HenkYmd_GenbaNm = 1
        Sumi_HinCd_HenkYmd_GenbaNm = 2
        Zan_GenbaNm_HaitYmd = 3
        Zan_HaitYmd_GenbaNm = 4
        Zan_HinCd_HaitYmd_GenbaNm = 5
    End Enum

    ''' <summary>
    ''' Sort key kinds that each query's ORDER BY loop translates into its own columns.
    ''' </summary>
    Public Enum enmKey As Integer
        MainYmd = 0

        GenbaNm = 1

        ProductCode = 2

        OrderNumber = 3
    End Enum
End Module
