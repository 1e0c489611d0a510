' Builds the SQL for a stock ledger report and loads the results. GetData clears m_ds and runs the
' Read* queries in a fixed order, each appending rows with the same column names in the same order
' to the table "Hassei" through gcnnMain.ExecuteAdapter. GetZandaka and the two GetZandaka_Tanpin
' functions put balances from before m_Joken.KikanFr into a DataSet the caller supplies. Every
' query takes its period, warehouse, item, unit, category, date-basis and stock-mode settings from
' m_Joken and limits every table to gstrKaiCd. ZaikoHyoji chooses between reading moves from their
' source tables and reading ledger moves from R31_SOUKO_HIN. Each query function returns 0 on
' success, or -255 with a reason in PO_ErrMsg.
Option Strict Off
Option Explicit On

Imports System.Text

Module MDL_LZ12_001

    'データセット
    Public m_ds As DataSet
    Public m_dsZan As DataSet

    '帳票DataTypeValue
    Public Const C_DATA_TYPE_KOKAN As String = "KOKAN"

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープ
    ''' </summary>
    Private Function SqlEsc(ByVal value As String) As String
        ' Nothing passes through unchanged. When the caller then joins it with &, VB treats it as
        ' an empty string, so an unset period bound ends up as the literal ''.
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' データセット設定
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>True:OK、False:NG</returns>
    Public Function GetData(ByRef PO_ErrMsg As String) As Integer

        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try

            PO_ErrMsg = ""
            ' Removing every table, including a "Hassei" table from an earlier call, means no rows
            ' from a previous run remain in m_ds when the reads below start.
            m_ds.Tables.Clear()

            '開始在庫 SQL生成
            If ReadKaisi(PO_ErrMsg) < 0 Then
                GoTo exit_try
            End If

            '仕入 SQL生成
            If ReadSir(PO_ErrMsg) < 0 Then
                GoTo exit_try
            End If

            '売上販売 データ　SQL生成
            If ReadUri_Hanbai(PO_ErrMsg) < 0 Then
                GoTo exit_try
            End If

            ' Sales-mode stock (EigyoZaiko) takes shipments, returns, exchanges and repairs from
            ' their own tables. The other value, CyoboZaiko, takes only the return and exchange
            ' moves recorded in R31_SOUKO_HIN, through the two *_Cyobo readers. Repair rows are
            ' read only in the sales-mode branch.
            If m_Joken.ZaikoHyoji = ZaikoHyouji.EigyoZaiko Then

                '売上出荷 データ　SQL生成
                If ReadUri_Syukka(PO_ErrMsg) < 0 Then GoTo exit_try

                '返品　帳簿 データ　SQL生成
                If ReadUri_Henk(PO_ErrMsg) < 0 Then GoTo exit_try

                '交換　取得
                If ReadUri_KokanNyuko(PO_ErrMsg) < 0 Then GoTo exit_try
                If ReadUri_KokanSyukko(PO_ErrMsg) < 0 Then GoTo exit_try

                '修理入庫 取得
                If ReadSyr_Nyuko(PO_ErrMsg) < 0 Then GoTo exit_try

                '修理出庫 取得
                If ReadSyr_Syukko(PO_ErrMsg) < 0 Then GoTo exit_try

            Else
                '返却 帳簿 データ　SQL生成
                If ReadUri_Henk_Cyobo(PO_ErrMsg, 2) < 0 Then
                    GoTo exit_try
                End If

                '返却 帳簿 データ　SQL生成
                If ReadUri_Henk_Cyobo(PO_ErrMsg, 1) < 0 Then
                    GoTo exit_try
                End If

                '交換 帳簿　取得
                If ReadUri_Kokan_Cyobo(PO_ErrMsg, 2) < 0 Then GoTo exit_try
                If ReadUri_Kokan_Cyobo(PO_ErrMsg, 1) < 0 Then GoTo exit_try

            End If

            ' NskData is True after Joken.Initialize. When it is False, the slip-based inbound
            ' rows (body codes 710/711) and outbound rows (710/712/713) are left out in either
            ' stock mode.
            If m_Joken.NskData Then
                '入庫 データ　SQL生成
                If ReadNsk_Nyuko(PO_ErrMsg) < 0 Then
                    GoTo exit_try
                End If

                '出庫 データ　SQL生成
                If ReadNsk_Syukko(PO_ErrMsg) < 0 Then
                    GoTo exit_try
                End If

            End If
            '除却データ取得
            If ReadJokyaku(PO_ErrMsg) < 0 Then
                GoTo exit_try
            End If

            ' Reached only when no read returned a negative value and nothing threw; every early
            ' exit leaves rtn at -255.
            rtn = 0

        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            ' Frame 0 of a trace captured inside the catch is the method holding the catch, so the
            ' message names this module and GetData, not a deeper frame where the exception may
            ' have been raised. Every function below builds its message the same way.
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                 sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                 sf.GetMethod.Name

        End Try
exit_try:

        GetData = rtn

    End Function

    ''' <summary>
    ''' 開始在庫取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>True:OK、False:NG</returns>
    Public Function ReadKaisi(ByRef PO_ErrMsg As String) As Integer
        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try

            PO_ErrMsg = ""
            hSQL.Length = 0

            hSQL.AppendLine("SELECT")
            hSQL.AppendLine(" " & denTypeNo.KaisiZaiko & " AS DENPYO_TYPE,")
            hSQL.AppendLine(" '' AS DATA_TYPE,")
            hSQL.AppendLine(" R31.SOUKO_CD, ")
            hSQL.AppendLine(" R31.HIN_CD, ")
            hSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
            ' Hiduke decides which R31 date is shown as YMD and also which date is tested against
            ' the period further down. The two If blocks must stay in step, or a row could be
            ' selected on one date and shown with another.
            If m_Joken.Hiduke = FKDef.genmZaikoKjn.HaitYmd Then
                hSQL.AppendLine(" R31.INOUT_YMD AS YMD, ")
            Else
                hSQL.AppendLine(" R31.DEN_YMD AS YMD, ")
            End If
            hSQL.AppendLine(" 0 AS DATA_NO,")
            hSQL.AppendLine(" 0 AS DEN_NO,")
            hSQL.AppendLine(" 0 AS MEI_SEQ,")
            hSQL.AppendLine(" 0 AS LINE_NO,")
            hSQL.AppendLine(" '開始入' AS DENKU_RM,")
            hSQL.AppendLine(" '開始在庫'AS SAKI_NM,")
            hSQL.AppendLine(" '' AS SAKI_NM2,")
            hSQL.AppendLine(" R31.KANRI_NO AS KANRI_NO, ")
            hSQL.AppendLine(" R31.ZEIOFF AS TANKA,")
            hSQL.AppendLine(" 0 AS KASI_SUR,")
            hSQL.AppendLine(" 0 AS HENK_SUR,")
            hSQL.AppendLine(" 0 AS URI_SUR,")
            hSQL.AppendLine(" 0 AS SIR_SUR,")
            ' Opening stock counts as an inbound move, so the whole R31.SUR goes into NYU_SUR and
            ' every other quantity column, ZAN_SUR included, is 0.
            hSQL.AppendLine(" R31.SUR AS NYU_SUR,")
            hSQL.AppendLine(" 0 AS SYU_SUR,")
            hSQL.AppendLine(" 0 AS ZAN_SUR,")
            hSQL.AppendLine(" '' AS HIN_SYU_CD,")
            hSQL.AppendLine(" '' AS START_YMD,")
            hSQL.AppendLine(" '' AS HIN_SYU_RM,")
            hSQL.AppendLine(" '' AS JYU_NO_LINE_NO, ")
            hSQL.AppendLine(" '' AS BIKOU ")

            hSQL.AppendLine("FROM ")
            hSQL.AppendLine(" R31_SOUKO_HIN AS R31 ")
            ' Inner joins: an R31 row whose item or warehouse has no master record for gstrKaiCd
            ' produces no output row. HIN_KM still goes through IsNull, so a master row with a
            ' NULL kana name yields ''.
            hSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
                " HN.HIN_CD = R31.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON ")
            hSQL.AppendLine(" SO.SOUKO_CD = R31.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("WHERE")
            ' KaiSiZaiko selects the opening-stock rows. ReadJokyaku reads the same table with
            ' JokyakuJi instead, so the two readers cannot return the same R31 row as long as
            ' those two enum values differ.
            hSQL.AppendLine(" R31.HIN_SYU_BNR  = " & FKDef.ecHin_SYU_BNR.KaiSiZaiko & " AND")
            If m_Joken.Hiduke = FKDef.genmZaikoKjn.HaitYmd Then
                hSQL.AppendLine(" (R31.INOUT_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")
            Else
                hSQL.AppendLine(" (R31.DEN_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")
            End If
            ' Each optional filter is added only when its m_Joken field is non-empty, and each
            ' ends with AND. The company condition appended last closes the chain, so it must stay
            ' last or the WHERE clause ends in a dangling AND. A Nothing field compares equal to
            ' "" in VB and adds no filter.
            If m_Joken.SoukoCd <> "" Then
                hSQL.AppendLine(" R31.SOUKO_CD = '" & SqlEsc(m_Joken.SoukoCd) & "' AND")
            End If
            If m_Joken.HinCd <> "" Then
                hSQL.AppendLine(" R31.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            End If
            If m_Joken.KanriNo <> "" Then
                ' The N prefix sends the unit number as a Unicode (nvarchar) literal; the other
                ' filter values use plain literals.
                hSQL.AppendLine(" R31.KANRI_NO = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            End If
            If m_Joken.HinKbn1 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
            End If
            If m_Joken.HinKbn2 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
            End If
            If m_Joken.HinKbn3 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
            End If
            If m_Joken.HinKbn4 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
            End If
            If m_Joken.HinKbn5 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
            End If
            hSQL.AppendLine(" R31.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Results go to the "Hassei" table of m_ds, the same table every Read* function uses,
            ' so all readers produce the same column names in the same order. A negative return
            ' becomes a message naming the opening-stock source.
            If gcnnMain.ExecuteAdapter(hSQL.ToString, m_ds, "Hassei") < 0 Then
                PO_ErrMsg = "商品台帳データの読み込みに失敗しました（開始在庫）"
                GoTo exit_try
            End If
            rtn = 0
        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                 sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                 sf.GetMethod.Name

        End Try
exit_try:

        ReadKaisi = rtn

    End Function
    ''' <summary>
    ''' 仕入データを取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>取得できたかどうか</returns>
    Public Function ReadSir(ByRef PO_ErrMsg As String) As Integer
        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try

            PO_ErrMsg = ""
            hSQL.Length = 0

            hSQL.AppendLine("SELECT")
            hSQL.AppendLine(" " & denTypeNo.Sir & " AS DENPYO_TYPE,")
            hSQL.AppendLine(" '1' AS DATA_TYPE,")
            hSQL.AppendLine(" B.SOUKO_CD, ")
            hSQL.AppendLine(" B.HIN_CD, ")
            hSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
            If m_Joken.Hiduke = FKDef.genmZaikoKjn.HaitYmd Then
                ' Under the delivery-date basis a blank HAIT_YMD falls back to DEN_YMD. A header
                ' with HAIT_YMD '' and DEN_YMD d is shown as d; one with HAIT_YMD h is shown as h
                ' whatever its DEN_YMD.
                hSQL.AppendLine(" (CASE H.HAIT_YMD WHEN '' THEN H.DEN_YMD ELSE H.HAIT_YMD END) AS YMD, ")
            Else
                hSQL.AppendLine(" H.DEN_YMD AS YMD, ")
            End If
            hSQL.AppendLine(" H.DATA_NO,")
            hSQL.AppendLine(" H.DEN_NO,")
            hSQL.AppendLine(" B.MEI_SEQ,")
            hSQL.AppendLine(" B.LINE_NO,")
            hSQL.AppendLine(" DN.DENKU_RM,")
            hSQL.AppendLine(" SK.SIRSK_RM AS SAKI_NM,")
            hSQL.AppendLine(" '' AS SAKI_NM2,")
            hSQL.AppendLine(" B.KIKAKU AS KANRI_NO, ")
            hSQL.AppendLine(" B.TANKA AS TANKA,")
            hSQL.AppendLine(" 0 AS KASI_SUR,")
            hSQL.AppendLine(" 0 AS HENK_SUR,")
            hSQL.AppendLine(" 0 AS URI_SUR,")
            hSQL.AppendLine(" B.SUR AS SIR_SUR,")
            hSQL.AppendLine(" 0 AS NYU_SUR,")
            hSQL.AppendLine(" 0 AS SYU_SUR,")
            hSQL.AppendLine(" 0 AS ZAN_SUR,")
            hSQL.AppendLine(" B.HIN_SYU_CD AS HIN_SYU_CD,")
            hSQL.AppendLine(" '' AS START_YMD,")
            hSQL.AppendLine(" ISNULL(SB.HIN_SYU_RM,' ') AS HIN_SYU_RM,")
            hSQL.AppendLine(" (CASE WHEN B.JYU_NO <> '' THEN B.JYU_NO + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) AS JYU_NO_LINE_NO, ")
            hSQL.AppendLine(" B.BIKOU ")
            hSQL.AppendLine("FROM ")
            hSQL.AppendLine(" D31_SIR_HD AS H ")
            hSQL.AppendLine(" INNER JOIN D32_SIR_BD AS B ON " & _
                " B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
                " HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON " &
        "JB.JDATA_NO = B.JDATA_NO AND JB.JMEI_SEQ = B.JMEI_SEQ AND JB.GYO_SYU_FL = " & FKDef.genGyoSyu.Syouhin & " AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("LEFT JOIN D21_HTU_HD AS HH ON " &
        "HH.HDATA_NO = H.HDATA_NO AND HH.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("LEFT JOIN D22_HTU_BD AS HB ON " &
        "HB.HDATA_NO = B.HDATA_NO AND HB.HMEI_SEQ = B.HMEI_SEQ AND HB.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN M42_SIRSK AS SK ON ")
            hSQL.AppendLine(" SK.SIRSK_CD = H.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON ")
            hSQL.AppendLine(" SO.SOUKO_CD = B.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Inner join used as a filter: only body lines whose DENKU_CD has a C06_DENKU row with
            ' a non-zero ZAIK_FUGO survive. Slip categories whose stock sign is 0 are therefore
            ' dropped.
            hSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            hSQL.AppendLine(" DN.ZAIK_FUGO <> 0 AND ")
            hSQL.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Optional item-class lookup limited to SIYO_KBN Siyou. When there is no such row,
            ' HIN_SYU_RM becomes a single space, not an empty string.
            hSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS SB ON")
            hSQL.AppendLine(" SB.HIN_SYU_CD = B.HIN_SYU_CD AND ")
            hSQL.AppendLine(" SB.SIYO_KBN = " & FKDef.genSiyou.Siyou & " AND ")
            hSQL.AppendLine(" SB.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("WHERE")
            If m_Joken.Hiduke = FKDef.genmZaikoKjn.HaitYmd Then
                ' Matches the YMD fallback above: a header with a blank HAIT_YMD is tested on
                ' DEN_YMD, any other header on HAIT_YMD. The date shown and the date tested are
                ' therefore always the same one.
                hSQL.AppendLine(" ((H.HAIT_YMD = '' AND  " & _
                                "(H.DEN_YMD  BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "')) OR " & _
                                "(H.HAIT_YMD <> '' AND " & _
                                "(H.HAIT_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "'))) AND ")
            Else
                hSQL.AppendLine(" (H.DEN_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")
            End If
            If m_Joken.SoukoCd <> "" Then
                hSQL.AppendLine(" B.SOUKO_CD = '" & SqlEsc(m_Joken.SoukoCd) & "' AND")
            End If
            If m_Joken.HinCd <> "" Then
                hSQL.AppendLine(" B.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            End If
            If m_Joken.KanriNo <> "" Then
                ' For purchases the unit-number filter tests the body's KIKAKU, the same column
                ' returned as KANRI_NO.
                hSQL.AppendLine(" B.KIKAKU = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            End If
            If m_Joken.HinKbn1 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
            End If
            If m_Joken.HinKbn2 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
            End If
            If m_Joken.HinKbn3 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
            End If
            If m_Joken.HinKbn4 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
            End If
            If m_Joken.HinKbn5 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
            End If
            hSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")


            If gcnnMain.ExecuteAdapter(hSQL.ToString, m_ds, "Hassei") < 0 Then
                PO_ErrMsg = "商品台帳データの読み込みに失敗しました（仕入）"
                GoTo exit_try
            End If
            rtn = 0
        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                 sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                 sf.GetMethod.Name

        End Try
exit_try:

        ReadSir = rtn

    End Function
    ''' <summary>
    ''' 売上出荷データを取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>取得できたかどうか</returns>
    Public Function ReadUri_Syukka(ByRef PO_ErrMsg As String) As Integer
        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try

            PO_ErrMsg = ""
            hSQL.Length = 0

            hSQL.AppendLine("SELECT ")
            hSQL.AppendLine(" " & denTypeNo.Kasi & " AS DENPYO_TYPE,")
            hSQL.AppendLine(" 'B' AS DATA_TYPE,")
            hSQL.AppendLine(" A.SOUKO_CD, ")
            hSQL.AppendLine(" A.HIN_CD, ")
            hSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
            hSQL.AppendLine(" A.YMD, ")
            hSQL.AppendLine(" A.DATA_NO, ")
            hSQL.AppendLine(" 0 AS DEN_NO,")
            hSQL.AppendLine(" 0 AS MEI_SEQ,")
            hSQL.AppendLine(" 0 AS LINE_NO,")
            hSQL.AppendLine(" A.DENKU_RM, ")
            hSQL.AppendLine(" IsNull(TK.TOKSK_RM, '') AS SAKI_NM,")
            hSQL.AppendLine(" A.SAKI_NM2, ")
            hSQL.AppendLine(" A.KANRI_NO, ")
            hSQL.AppendLine(" A.TANKA, ")
            hSQL.AppendLine(" A.KASI_SUR, ")
            hSQL.AppendLine(" 0 AS HENK_SUR,")
            hSQL.AppendLine(" 0 AS URI_SUR,")
            hSQL.AppendLine(" 0 AS SIR_SUR,")
            hSQL.AppendLine(" 0 AS NYU_SUR,")
            hSQL.AppendLine(" 0 AS SYU_SUR,")
            hSQL.AppendLine(" 0 AS ZAN_SUR,")
            hSQL.AppendLine(" A.HIN_SYU_CD, ")
            hSQL.AppendLine(" A.START_YMD, ")
            hSQL.AppendLine(" A.HIN_SYU_RM, ")
            hSQL.AppendLine(" A.JYU_NO_LINE_NO, ")
            hSQL.AppendLine(" A.BIKOU ")
            hSQL.AppendLine("FROM ")
            ' Lines starting with -- are T-SQL comments that end at the line break AppendLine
            ' adds. Joining these fragments with Append instead would turn the SQL that follows
            ' into comment text.
            hSQL.AppendLine("------------------------------------ Table A Start")
            hSQL.AppendLine("( ")
            hSQL.AppendLine("SELECT")
            hSQL.AppendLine(" SYUKKA.KAISYA_CD, ")
            '出庫元単品の倉庫・品名・管理Noは交換データから取得する。
            hSQL.AppendLine(" IsNull(KOKAN.SOUKO_CD, SYUKKA.SOUKO_CD) AS SOUKO_CD, ")
            hSQL.AppendLine(" IsNull(KOKAN.HIN_CD_MAE, SYUKKA.HIN_CD) AS HIN_CD, ")
            ' Dated by HAIT_YMD regardless of m_Joken.Hiduke, and the period test inside A uses
            ' the same column.
            hSQL.AppendLine(" SYUKKA.HAIT_YMD AS YMD, ")
            hSQL.AppendLine(" SYUKKA.JDATA_NO AS DATA_NO,")
            hSQL.AppendLine(" DN.DENKU_RM,")
            '2011/04/26 最寄検索追加 START--------------------------------------------------
            hSQL.AppendLine(" SYUKKA.TOKSK_CD AS TOKSK_CD, ")
            hSQL.AppendLine(" SYUKKA.GENBA_CD AS GENBA_CD, ")
            '2011/04/26 最寄検索追加 END----------------------------------------------------
            hSQL.AppendLine(" (JH.GENBA_NM1 + JH.GENBA_NM2) AS SAKI_NM2,")
            hSQL.AppendLine(" IsNull(KOKAN.KIKAKU_MAE, SYUKKA.KIKAKU) AS KANRI_NO, ")
            hSQL.AppendLine(" JB.TANKA AS TANKA,")
            ' The shipment's URI_SUR is reported as KASI_SUR; every other quantity column in the
            ' outer SELECT is a fixed 0.
            hSQL.AppendLine(" SYUKKA.URI_SUR AS KASI_SUR,")
            hSQL.AppendLine(" SYUKKA.HIN_SYU_CD AS HIN_SYU_CD,")
            hSQL.AppendLine(" ISNULL(SYUKKA.START_YMD,'') AS START_YMD,")
            hSQL.AppendLine(" ISNULL(SB.HIN_SYU_RM,' ') AS HIN_SYU_RM,")
            hSQL.AppendLine(" (SYUKKA.JYU_NO + '-' + " & _
                        "RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3)) AS JYU_NO_LINE_NO, ")
            hSQL.AppendLine(" JB.BIKOU ")
            '【単品】発生なので、販売 or 交換 で発生する。ただし
            hSQL.AppendLine("FROM ")
            hSQL.AppendLine(" D08_JYU_SYUKKA AS SYUKKA ")
            '------受注のKEY項目がほしいので、明細行（基本商品最終行）の情報も取得
            hSQL.AppendLine("INNER JOIN D07_JYU_BD AS JB ON")
            hSQL.AppendLine(" JB.JDATA_NO = SYUKKA.JDATA_NO AND JB.JMEI_SEQ = SYUKKA.JMEI_SEQ AND ")
            hSQL.AppendLine(" JB.GYO_SYU_FL = " & FKDef.genGyoSyu.Syouhin & " AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("INNER JOIN D06_JYU_HD AS JH ON")
            hSQL.AppendLine(" JH.JDATA_NO = SYUKKA.JDATA_NO AND JH.KAISYA_CD = '" & gstrKaiCd & "' ")
            '------交換１行目のデータを取得する
            hSQL.AppendLine("/*  交換１行目のデータを取得する  */")
            ' Of the exchange rows for a shipment, only LINE_NO 1 supplies pre-exchange values.
            ' Shipments with no such row get NULLs here and keep their own values through the
            ' IsNull calls above.
            hSQL.AppendLine("LEFT JOIN (")
            hSQL.AppendLine(" SELECT ")
            hSQL.AppendLine("  SYUKKA_DATA_NO, ")
            hSQL.AppendLine("  SOUKO_CD_MAE_SYUKKO AS SOUKO_CD, ")
            hSQL.AppendLine("  HIN_CD_MAE, ")
            hSQL.AppendLine("  KIKAKU_MAE ")
            hSQL.AppendLine(" FROM ")
            hSQL.AppendLine("  D09_TANPIN_KOKAN  ")
            hSQL.AppendLine(" WHERE ")
            hSQL.AppendLine("  LINE_NO = 1 AND ")
            hSQL.AppendLine("  KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" ) AS KOKAN ON ")
            hSQL.AppendLine(" KOKAN.SYUKKA_DATA_NO = SYUKKA.SYUKKA_DATA_NO ")
            hSQL.AppendLine("  ")
            hSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            hSQL.AppendLine(" DN.ZAIK_FUGO <> 0 AND ")
            hSQL.AppendLine(" DN.DENKU_CD = SYUKKA.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS SB ON ")
            hSQL.AppendLine(" SB.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND ")
            hSQL.AppendLine(" SB.SIYO_KBN = " & FKDef.genSiyou.Siyou & " AND ")
            hSQL.AppendLine(" SB.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("WHERE")
            ' SB is LEFT JOINed, but testing SB.HIN_SYU_BNR in WHERE removes shipments with no
            ' matching in-use M62 row, because NULL never satisfies >=. Only item classes at or
            ' above Kaisi are kept.
            hSQL.AppendLine("SB.HIN_SYU_BNR >= " & FKDef.ecHin_SYU_BNR.Kaisi & " AND")
            ' Only shipment rows with DENKU_CD 'B10' are read. ReadUri_KokanSyukko requires the
            ' same code to exist in C06_DENKU.
            hSQL.AppendLine("SYUKKA.DENKU_CD = 'B10' AND")
            hSQL.AppendLine("SYUKKA.HAIT_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "' AND")
            hSQL.AppendLine(" SYUKKA.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(") AS A ")
            hSQL.AppendLine("------------------------------------ Table A End")
            ' All outer lookups are LEFT JOINs. Even so, a HinKbn filter below drops rows whose
            ' resolved item has no M52 row, because HN.HIN_KBNx is then NULL.
            hSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
            hSQL.AppendLine(" HN.HIN_CD = A.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
            hSQL.AppendLine(" TK.TOKSK_CD = A.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN M33_GENBA AS GE ON ")
            hSQL.AppendLine(" GE.TOKSK_CD = A.TOKSK_CD AND GE.GENBA_CD = A.GENBA_CD AND GE.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            hSQL.AppendLine(" SO.SOUKO_CD = A.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" WHERE ")
            ' These filters test the resolved values from A. A warehouse filter therefore finds
            ' exchanged shipments by their pre-exchange warehouse, not by SYUKKA.SOUKO_CD.
            If m_Joken.SoukoCd <> "" Then
                hSQL.AppendLine(" A.SOUKO_CD = '" & SqlEsc(m_Joken.SoukoCd) & "' AND ")
            End If
            If m_Joken.HinCd <> "" Then
                hSQL.AppendLine(" A.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND ")
            End If
            If m_Joken.KanriNo <> "" Then
                hSQL.AppendLine(" A.KANRI_NO = N'" & SqlEsc(m_Joken.KanriNo) & "'AND ")
            End If
            If m_Joken.HinKbn1 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND ")
            End If
            If m_Joken.HinKbn2 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND ")
            End If
            If m_Joken.HinKbn3 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND ")
            End If
            If m_Joken.HinKbn4 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND ")
            End If
            If m_Joken.HinKbn5 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND ")
            End If
            hSQL.AppendLine(" A.KAISYA_CD = '" & gstrKaiCd & "'  ")

            If gcnnMain.ExecuteAdapter(hSQL.ToString, m_ds, "Hassei") < 0 Then
                PO_ErrMsg = "商品台帳データの読み込みに失敗しました（売上出荷）"
                GoTo exit_try
            End If

            rtn = 0
        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                 sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                 sf.GetMethod.Name

        End Try

exit_try:
        ReadUri_Syukka = rtn

    End Function
    ''' <summary>
    ''' 売上販売データを取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>取得できたかどうか</returns>
    Public Function ReadUri_Hanbai(ByRef PO_ErrMsg As String) As Integer
        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try

            PO_ErrMsg = ""
            hSQL.Length = 0

            hSQL.AppendLine("SELECT")
            hSQL.AppendLine(" " & denTypeNo.Uri & " AS DENPYO_TYPE,")
            hSQL.AppendLine(" '5' AS DATA_TYPE,")
            hSQL.AppendLine(" B.SOUKO_CD, ")
            hSQL.AppendLine(" B.HIN_CD, ")
            hSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
            If m_Joken.Hiduke = FKDef.genmZaikoKjn.HaitYmd Then
                hSQL.AppendLine(" (CASE H.HAIT_YMD WHEN '' THEN H.DEN_YMD ELSE H.HAIT_YMD END) AS YMD, ")
            Else
                hSQL.AppendLine(" H.DEN_YMD AS YMD, ")
            End If
            hSQL.AppendLine(" H.DATA_NO,")
            hSQL.AppendLine(" H.DEN_NO,")
            hSQL.AppendLine(" B.MEI_SEQ,")
            hSQL.AppendLine(" B.LINE_NO,")
            hSQL.AppendLine(" DN.DENKU_RM,")
            hSQL.AppendLine(" TK.TOKSK_RM AS SAKI_NM,")
            hSQL.AppendLine(" (H.GENBA_NM1 + H.GENBA_NM2) AS SAKI_NM2,")
            hSQL.AppendLine(" B.KIKAKU AS KANRI_NO, ")
            hSQL.AppendLine(" B.TANKA AS TANKA,")
            hSQL.AppendLine(" 0 AS KASI_SUR,")
            hSQL.AppendLine(" 0 AS HENK_SUR,")
            hSQL.AppendLine(" B.SUR AS URI_SUR,")
            hSQL.AppendLine(" 0 AS SIR_SUR,")
            hSQL.AppendLine(" 0 AS NYU_SUR,")
            hSQL.AppendLine(" 0 AS SYU_SUR,")
            hSQL.AppendLine(" 0 AS ZAN_SUR,")
            hSQL.AppendLine(" B.HIN_SYU_CD AS HIN_SYU_CD,")
            ' START_YMD comes from the linked order header when one matches H.JDATA_NO, else ''.
            hSQL.AppendLine(" ISNULL(JH.START_YMD,'') AS START_YMD,")
            hSQL.AppendLine(" ISNULL(SB.HIN_SYU_RM,' ') AS HIN_SYU_RM,")
            hSQL.AppendLine(" (CASE WHEN B.JYU_NO <> '' THEN B.JYU_NO + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) AS JYU_NO_LINE_NO, ")
            hSQL.AppendLine(" B.BIKOU ")

            hSQL.AppendLine("FROM ")
            hSQL.AppendLine(" D11_URI_HD AS H ")
            hSQL.AppendLine(" INNER JOIN D12_URI_BD AS B ON " & _
                        " B.DATA_NO = H.DATA_NO AND B.GYO_SYU_FL = " & FKDef.genGyoSyu.Syouhin & " AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
                " HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("LEFT JOIN D06_JYU_HD AS JH ON " &
        "JH.JDATA_NO = H.JDATA_NO AND JH.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON " &
        "JB.JDATA_NO = B.JDATA_NO AND JB.JMEI_SEQ = B.JMEI_SEQ AND JB.GYO_SYU_FL = " & FKDef.genGyoSyu.Syouhin & " AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Inner join: a sales slip whose customer has no M32_TOKSK row for the company is not
            ' reported.
            hSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
            hSQL.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN M33_GENBA AS GE ON ")
            hSQL.AppendLine(" GE.TOKSK_CD = H.TOKSK_CD AND GE.GENBA_CD = H.GENBA_CD AND GE.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON ")
            hSQL.AppendLine(" SO.SOUKO_CD = B.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            hSQL.AppendLine(" DN.ZAIK_FUGO <> 0 AND ")
            hSQL.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS SB ON ")
            hSQL.AppendLine(" SB.HIN_SYU_CD = B.HIN_SYU_CD AND ")
            hSQL.AppendLine(" SB.SIYO_KBN = " & FKDef.genSiyou.Siyou & " AND ")
            hSQL.AppendLine(" SB.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("WHERE")

            If m_Joken.Hiduke = FKDef.genmZaikoKjn.HaitYmd Then
                hSQL.AppendLine(" ((H.HAIT_YMD = '' AND  " & _
                                "(H.DEN_YMD  BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "')) OR " & _
                                "(H.HAIT_YMD <> '' AND " & _
                                "(H.HAIT_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "'))) AND ")
            Else
                hSQL.AppendLine(" (H.DEN_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")
            End If

            If m_Joken.SoukoCd <> "" Then
                hSQL.AppendLine(" B.SOUKO_CD = '" & SqlEsc(m_Joken.SoukoCd) & "' AND")
            End If
            If m_Joken.HinCd <> "" Then
                hSQL.AppendLine(" B.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            End If
            If m_Joken.KanriNo <> "" Then
                hSQL.AppendLine(" B.KIKAKU = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            End If
            If m_Joken.HinKbn1 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
            End If
            If m_Joken.HinKbn2 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
            End If
            If m_Joken.HinKbn3 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
            End If
            If m_Joken.HinKbn4 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
            End If
            If m_Joken.HinKbn5 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
            End If
            ' Only body lines with RENTAL_FL 0 are read.
            hSQL.AppendLine(" B.RENTAL_FL = 0 AND ")
            hSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.ExecuteAdapter(hSQL.ToString, m_ds, "Hassei") < 0 Then
                PO_ErrMsg = "商品台帳データの読み込みに失敗しました（売上販売）"
                GoTo exit_try
            End If
            rtn = 0
        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                 sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                 sf.GetMethod.Name

        End Try
exit_try:

        ReadUri_Hanbai = rtn

    End Function
    ''' <summary>
    ''' 売上返品データを取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>取得できたかどうか</returns>
    Public Function ReadUri_Henk(ByRef PO_ErrMsg As String) As Integer
        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try

            PO_ErrMsg = ""
            hSQL.Length = 0

            hSQL.AppendLine("SELECT")
            hSQL.AppendLine(" " & denTypeNo.Henk & " AS DENPYO_TYPE,")
            hSQL.AppendLine(" '8' AS DATA_TYPE,")
            hSQL.AppendLine(" HEN.SOUKO_CD, ")
            ' The warehouse and the item come from different tables: HEN.SOUKO_CD (where the item
            ' came back) and SYUKKA.HIN_CD (what was shipped).
            hSQL.AppendLine(" SYUKKA.HIN_CD, ")
            hSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
            hSQL.AppendLine(" HEN.HENK_YMD AS YMD,")
            hSQL.AppendLine(" IsNull(Uri.DATA_NO, 0) AS DATA_NO,")
            hSQL.AppendLine(" IsNull(Uri.DEN_NO, 0) AS DEN_NO,")
            hSQL.AppendLine(" IsNull(Uri.MEI_SEQ, 0) AS MEI_SEQ,")
            hSQL.AppendLine(" IsNull(Uri.LINE_NO, 0) AS LINE_NO,")

            hSQL.AppendLine(" DN.DENKU_RM,")
            hSQL.AppendLine(" TK.TOKSK_RM AS SAKI_NM,")
            ' The second partner line is the order's site name, plus the shipping warehouse's
            ' short name and 'より出荷' when the item came back to a different warehouse. Shipped from
            ' warehouse name 'North' and returned elsewhere gives site name + ' Northより出荷'; the
            ' same warehouse adds nothing.
            hSQL.AppendLine(" (JH.GENBA_NM1 + JH.GENBA_NM2 + (CASE WHEN " & _
                        "SYUKKA.SOUKO_CD <> HEN.SOUKO_CD THEN ' ' + IsNull(SO_Syukka.SOUKO_RM, '') + 'より出荷' ELSE '' END)) AS SAKI_NM2,")

            hSQL.AppendLine(" SYUKKA.KIKAKU AS KANRI_NO, ")
            hSQL.AppendLine(" IsNull(Uri.TANKA, 0) AS TANKA,")

            hSQL.AppendLine(" 0 AS KASI_SUR,")
            hSQL.AppendLine(" HEN.HENK_SUR AS HENK_SUR,")
            hSQL.AppendLine(" 0 AS URI_SUR,")
            hSQL.AppendLine(" 0 AS SIR_SUR,")
            hSQL.AppendLine(" 0 AS NYU_SUR,")
            hSQL.AppendLine(" 0 AS SYU_SUR,")
            hSQL.AppendLine(" 0 AS ZAN_SUR,")
            hSQL.AppendLine(" SYUKKA.HIN_SYU_CD AS HIN_SYU_CD,")
            hSQL.AppendLine(" ISNULL(SYUKKA.START_YMD,'') AS START_YMD,")
            hSQL.AppendLine(" ISNULL(SB.HIN_SYU_RM,' ') AS HIN_SYU_RM,")
            hSQL.AppendLine(" (JB.JYU_NO + '-' + " & _
                        "RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3))  AS JYU_NO_LINE_NO, ")
            hSQL.AppendLine(" IsNull(Uri.BIKOU, '') AS BIKOU ")
            hSQL.AppendLine(" FROM ")
            hSQL.AppendLine(" D13_URI_HENKYAK AS HEN ")
            hSQL.AppendLine(" INNER JOIN D08_JYU_SYUKKA AS SYUKKA ON ")
            hSQL.AppendLine(" SYUKKA.SYUKKA_DATA_NO = HEN.SYUKKA_DATA_NO AND ")
            hSQL.AppendLine(" SYUKKA.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
            hSQL.AppendLine(" HN.HIN_CD = SYUKKA.HIN_CD AND ")
            hSQL.AppendLine(" HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
            hSQL.AppendLine(" TK.TOKSK_CD = SYUKKA.TOKSK_CD AND ")
            hSQL.AppendLine(" TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN M33_GENBA AS GE ON ")
            hSQL.AppendLine(" GE.TOKSK_CD = SYUKKA.TOKSK_CD AND ")
            hSQL.AppendLine(" GE.GENBA_CD = SYUKKA.GENBA_CD AND ")
            hSQL.AppendLine(" GE.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            hSQL.AppendLine(" SO.SOUKO_CD = HEN.SOUKO_CD AND ")
            hSQL.AppendLine(" SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO_Syukka ON ")
            hSQL.AppendLine(" SO_Syukka.SOUKO_CD = SYUKKA.SOUKO_CD AND ")
            hSQL.AppendLine(" SO_Syukka.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN D07_JYU_BD AS JB ON " & _
                " JB.JDATA_NO = SYUKKA.JDATA_NO AND JB.JMEI_SEQ = SYUKKA.JMEI_SEQ AND JB.GYO_SYU_FL = " & FKDef.genGyoSyu.Syouhin & " AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN D06_JYU_HD AS JH ON " & _
                "JH.JDATA_NO = JB.JDATA_NO AND JH.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Inner join: a return whose shipment has no in-use M62 class row is dropped. The
            ' other readers that join M62 use a LEFT JOIN.
            hSQL.AppendLine(" INNER JOIN M62_HIN_SYU AS SB ON")
            hSQL.AppendLine(" SB.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND ")
            hSQL.AppendLine(" SB.SIYO_KBN = " & FKDef.genSiyou.Siyou & " AND ")
            hSQL.AppendLine(" SB.KAISYA_CD = '" & gstrKaiCd & "' ")

            '           価格マスタが無い場合があり、帳簿の単価が未設定になるので価格マスタのJOINは外した2008.10.16
            hSQL.AppendLine(" LEFT JOIN ( ")

            hSQL.AppendLine("  SELECT  ")
            hSQL.AppendLine("   H.DEN_NO, ")
            hSQL.AppendLine("   H.GENBA_NM1, H.GENBA_NM2, ")
            hSQL.AppendLine("   B.HENK_DATA_NO, ")
            hSQL.AppendLine("   B.DATA_NO, B.MEI_SEQ, B.LINE_NO, ")
            hSQL.AppendLine("   B.TANKA, B.BIKOU ")
            hSQL.AppendLine("  FROM ")
            hSQL.AppendLine("  D12_URI_BD AS B ")
            hSQL.AppendLine("  INNER JOIN D11_URI_HD AS H ON  ")
            hSQL.AppendLine("  H.DATA_NO = B.DATA_NO AND H.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("  INNER JOIN M62_HIN_SYU AS HNS ON")
            hSQL.AppendLine("  HNS.HIN_SYU_BNR > " & 102 & " AND ")
            hSQL.AppendLine("  HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("  WHERE ")
            hSQL.AppendLine("  B.GYO_SYU_FL = " & FKDef.genGyoSyu.Syouhin & " AND ")
            hSQL.AppendLine("  B.KAISYA_CD = '" & gstrKaiCd & "' ")

            hSQL.AppendLine(" ) AS Uri ON ")
            hSQL.AppendLine(" Uri.HENK_DATA_NO = HEN.HENK_DATA_NO ")
            ' This join does not reference HEN: it attaches the single '810' category row to every
            ' return to supply DENKU_RM. If '810' is missing or has ZAIK_FUGO 0, the query returns
            ' no rows at all.
            hSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            hSQL.AppendLine(" DN.ZAIK_FUGO <> 0 AND ")
            hSQL.AppendLine(" DN.DENKU_CD = '810' AND ")
            hSQL.AppendLine(" DN.KAISYA_CD = '" & gstrKaiCd & "' ")

            hSQL.AppendLine(" WHERE")
            ' Only the return date is tested; m_Joken.Hiduke has no effect on this reader.
            hSQL.AppendLine("(HEN.HENK_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")
            If m_Joken.SoukoCd <> "" Then
                hSQL.AppendLine(" HEN.SOUKO_CD = '" & SqlEsc(m_Joken.SoukoCd) & "' AND")
            End If
            If m_Joken.HinCd <> "" Then
                hSQL.AppendLine(" SYUKKA.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            End If
            If m_Joken.KanriNo <> "" Then
                hSQL.AppendLine(" SYUKKA.KIKAKU = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            End If
            If m_Joken.HinKbn1 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
            End If
            If m_Joken.HinKbn2 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
            End If
            If m_Joken.HinKbn3 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
            End If
            If m_Joken.HinKbn4 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
            End If
            If m_Joken.HinKbn5 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
            End If
            hSQL.AppendLine(" HEN.KAISYA_CD = '" & gstrKaiCd & "' ")


            If gcnnMain.ExecuteAdapter(hSQL.ToString, m_ds, "Hassei") < 0 Then
                PO_ErrMsg = "商品台帳データの読み込みに失敗しました（売上返却）"
                GoTo exit_try
            End If
            rtn = 0
        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                 sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                 sf.GetMethod.Name

        End Try
exit_try:

        ReadUri_Henk = rtn

    End Function
    ''' <summary>
    ''' 交換データ(入庫)を取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>取得できたかどうか</returns>
    Public Function ReadUri_KokanNyuko(ByRef PO_ErrMsg As String) As Integer
        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try

            PO_ErrMsg = ""
            hSQL.Length = 0

            hSQL.AppendLine("SELECT")
            hSQL.AppendLine(" " & denTypeNo.KokanNyuko & " AS DENPYO_TYPE,")
            hSQL.AppendLine(" 'KOKAN' AS DATA_TYPE,")
            hSQL.AppendLine(" KOKAN.SOUKO_CD_MAE_NYUKO AS SOUKO_CD , ")
            hSQL.AppendLine(" KOKAN.HIN_CD_MAE AS HIN_CD, ")
            hSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
            hSQL.AppendLine(" KOKAN.KOKAN_YMD_ATO AS YMD,")
            hSQL.AppendLine(" KOKAN.SYUKKA_DATA_NO AS DATA_NO,")
            hSQL.AppendLine(" 0 AS DEN_NO,")
            hSQL.AppendLine(" 0 AS MEI_SEQ,")
            hSQL.AppendLine(" 0 AS LINE_NO,")
            hSQL.AppendLine(" IsNull(DN.DENKU_RM, '') AS DENKU_RM,")
            hSQL.AppendLine(" IsNull(TK.TOKSK_RM, '') AS SAKI_NM,")

            ' Names the replacement: site name, the replacement item code with trailing blanks
            ' trimmed, and its unit number in parentheses, followed by 'と交換入庫'. Site 'S', item 'H2
            ' ' and unit 'K9' give 'SH2 (K9) と交換入庫'.
            hSQL.AppendLine(" (IsNull(JH.GENBA_NM1, '') " & _
                        " + IsNull(JH.GENBA_NM2, '')" & _
                        " + RTRIM(KOKAN.HIN_CD_ATO)" & _
                        " + ' (' + (CASE KOKAN.KIKAKU_ATO WHEN '' THEN '' ELSE KOKAN.KIKAKU_ATO END) + ') と交換入庫') AS SAKI_NM2,")
            hSQL.AppendLine(" KOKAN.KIKAKU_MAE AS KANRI_NO, ")
            hSQL.AppendLine(" 0 AS TANKA,")

            hSQL.AppendLine(" 0 AS KASI_SUR,")
            ' Each exchange row counts as exactly one unit, whatever the shipment quantity, and
            ' TANKA is fixed at 0.
            hSQL.AppendLine(" 1 AS HENK_SUR,")
            hSQL.AppendLine(" 0 AS URI_SUR,")
            hSQL.AppendLine(" 0 AS SIR_SUR,")
            hSQL.AppendLine(" 0 AS NYU_SUR,")
            hSQL.AppendLine(" 0 AS SYU_SUR,")
            hSQL.AppendLine(" 0 AS ZAN_SUR,")
            hSQL.AppendLine(" ISNULL(SYUKKA.HIN_SYU_CD,'') AS HIN_SYU_CD,")
            hSQL.AppendLine(" ISNULL(SYUKKA.START_YMD,'') AS START_YMD,")
            hSQL.AppendLine(" ISNULL(SB.HIN_SYU_RM,' ') AS HIN_SYU_RM,")
            hSQL.AppendLine(" (JB.JYU_NO + '-' + " & _
                        "RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3))  AS JYU_NO_LINE_NO, ")
            hSQL.AppendLine(" KOKAN.MEMO AS BIKOU ")

            hSQL.AppendLine(" FROM ")
            hSQL.AppendLine(" D09_TANPIN_KOKAN AS KOKAN ")
            ' SYUKKA is LEFT JOINed, but the INNER JOINs that follow compare SYUKKA.JDATA_NO. An
            ' exchange without a matching shipment row therefore yields no output.
            hSQL.AppendLine("LEFT JOIN D08_JYU_SYUKKA AS SYUKKA ON")
            hSQL.AppendLine(" SYUKKA.SYUKKA_DATA_NO = KOKAN.SYUKKA_DATA_NO AND ")
            hSQL.AppendLine(" SYUKKA.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("INNER JOIN D07_JYU_BD AS JB ON")
            hSQL.AppendLine(" JB.JDATA_NO = SYUKKA.JDATA_NO AND JB.JMEI_SEQ = SYUKKA.JMEI_SEQ AND ")
            hSQL.AppendLine(" JB.GYO_SYU_FL = " & FKDef.genGyoSyu.Syouhin & " AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("INNER JOIN D06_JYU_HD AS JH ON")
            hSQL.AppendLine(" JH.JDATA_NO = SYUKKA.JDATA_NO AND JH.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' The item master is looked up by the shipment's HIN_CD, not HIN_CD_MAE. HIN_KM and
            ' the HinKbn filters therefore describe the shipped item, while HIN_CD and the HinCd
            ' filter use the pre-exchange item.
            hSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
            hSQL.AppendLine(" HN.HIN_CD = SYUKKA.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
            hSQL.AppendLine(" TK.TOKSK_CD = SYUKKA.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN M33_GENBA AS GE ON ")
            hSQL.AppendLine(" GE.TOKSK_CD = SYUKKA.TOKSK_CD AND GE.GENBA_CD = SYUKKA.GENBA_CD AND GE.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON ")
            hSQL.AppendLine(" SO.SOUKO_CD = KOKAN.SOUKO_CD_MAE_NYUKO AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS SB ON ")
            hSQL.AppendLine(" SB.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND ")
            hSQL.AppendLine(" SB.SIYO_KBN = " & FKDef.genSiyou.Siyou & " AND ")
            hSQL.AppendLine(" SB.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Fixed code 'B11', joined without reference to the exchange row: it supplies
            ' DENKU_RM, and the query yields nothing if 'B11' is absent or has ZAIK_FUGO 0.
            hSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            hSQL.AppendLine(" DN.ZAIK_FUGO <> 0 AND ")
            hSQL.AppendLine(" DN.DENKU_CD = 'B11' AND ")
            hSQL.AppendLine(" DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" WHERE")
            hSQL.AppendLine("(KOKAN.KOKAN_YMD_ATO BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")


            ' The warehouse, item and unit filters test the pre-exchange (MAE) columns, the same
            ' values this row reports.
            If m_Joken.SoukoCd <> "" Then
                hSQL.AppendLine(" KOKAN.SOUKO_CD_MAE_NYUKO = '" & SqlEsc(m_Joken.SoukoCd) & "' AND")
            End If
            If m_Joken.HinCd <> "" Then
                hSQL.AppendLine(" KOKAN.HIN_CD_MAE = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            End If
            If m_Joken.KanriNo <> "" Then
                hSQL.AppendLine(" KOKAN.KIKAKU_MAE = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            End If
            If m_Joken.HinKbn1 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
            End If
            If m_Joken.HinKbn2 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
            End If
            If m_Joken.HinKbn3 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
            End If
            If m_Joken.HinKbn4 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
            End If
            If m_Joken.HinKbn5 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
            End If
            hSQL.AppendLine(" KOKAN.KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.ExecuteAdapter(hSQL.ToString, m_ds, "Hassei") < 0 Then
                PO_ErrMsg = "商品台帳データの読み込みに失敗しました（交換戻り）"
                GoTo exit_try
            End If
            rtn = 0
        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                 sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                 sf.GetMethod.Name

        End Try
exit_try:

        ReadUri_KokanNyuko = rtn

    End Function
    ''' <summary>
    ''' 交換データ(出庫)を取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>取得できたかどうか</returns>
    Public Function ReadUri_KokanSyukko(ByRef PO_ErrMsg As String) As Integer
        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try

            PO_ErrMsg = ""
            hSQL.Length = 0

            hSQL.AppendLine("SELECT")
            hSQL.AppendLine(" " & denTypeNo.KokanSyukko & " AS DENPYO_TYPE,")
            hSQL.AppendLine(" 'KOKAN' AS DATA_TYPE,")
            hSQL.AppendLine(" KOKAN.SOUKO_CD_ATO_SYUKKO AS SOUKO_CD , ")
            hSQL.AppendLine(" KOKAN.HIN_CD_ATO AS HIN_CD, ")
            hSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
            hSQL.AppendLine(" KOKAN.KOKAN_YMD_ATO AS YMD,")
            hSQL.AppendLine(" KOKAN.SYUKKA_DATA_NO AS DATA_NO,")
            hSQL.AppendLine(" 0 AS DEN_NO,")
            hSQL.AppendLine(" 0 AS MEI_SEQ,")
            hSQL.AppendLine(" 0 AS LINE_NO,")
            ' DENKU_RM is a fixed label here. DN is joined below only to require a 'B10' row with
            ' a non-zero ZAIK_FUGO.
            hSQL.AppendLine(" '交換出' AS DENKU_RM,")
            hSQL.AppendLine(" IsNull(TK.TOKSK_RM, '') AS SAKI_NM,")

            ' Mirror of the inbound text: site name, the trimmed pre-exchange item code and its
            ' unit number in parentheses, followed by 'と交換出庫'.
            hSQL.AppendLine(" (IsNull(JH.GENBA_NM1, '') " & _
                        " + IsNull(JH.GENBA_NM2, '') + RTRIM(KOKAN.HIN_CD_MAE) " & _
                        " + ' (' + (CASE KOKAN.KIKAKU_MAE WHEN '' THEN '' ELSE KOKAN.KIKAKU_MAE END) + ') と交換出庫') AS SAKI_NM2,")
            hSQL.AppendLine(" KOKAN.KIKAKU_ATO AS KANRI_NO, ")
            hSQL.AppendLine(" 0 AS TANKA,")

            hSQL.AppendLine(" 1 AS KASI_SUR,")
            hSQL.AppendLine(" 0 AS HENK_SUR,")
            hSQL.AppendLine(" 0 AS URI_SUR,")
            hSQL.AppendLine(" 0 AS SIR_SUR,")
            hSQL.AppendLine(" 0 AS NYU_SUR,")
            hSQL.AppendLine(" 0 AS SYU_SUR,")
            hSQL.AppendLine(" 0 AS ZAN_SUR,")
            hSQL.AppendLine(" ISNULL(SYUKKA.HIN_SYU_CD,'') AS HIN_SYU_CD,")
            hSQL.AppendLine(" ISNULL(SYUKKA.START_YMD,'') AS START_YMD,")
            hSQL.AppendLine(" ISNULL(SB.HIN_SYU_RM,' ') AS HIN_SYU_RM,")
            hSQL.AppendLine(" (JB.JYU_NO + '-' + " & _
                        "RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3))  AS JYU_NO_LINE_NO, ")
            hSQL.AppendLine(" KOKAN.MEMO AS BIKOU ")
            hSQL.AppendLine(" FROM ")
            hSQL.AppendLine(" D09_TANPIN_KOKAN AS KOKAN ")
            hSQL.AppendLine("LEFT JOIN D08_JYU_SYUKKA AS SYUKKA ON")
            hSQL.AppendLine(" SYUKKA.SYUKKA_DATA_NO = KOKAN.SYUKKA_DATA_NO AND ")
            hSQL.AppendLine(" SYUKKA.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("INNER JOIN D07_JYU_BD AS JB ON")
            hSQL.AppendLine(" JB.JDATA_NO = SYUKKA.JDATA_NO AND JB.JMEI_SEQ = SYUKKA.JMEI_SEQ AND ")
            hSQL.AppendLine(" JB.GYO_SYU_FL = " & FKDef.genGyoSyu.Syouhin & " AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("INNER JOIN D06_JYU_HD AS JH ON")
            hSQL.AppendLine(" JH.JDATA_NO = SYUKKA.JDATA_NO AND JH.KAISYA_CD = '" & gstrKaiCd & "' ")

            hSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
            hSQL.AppendLine(" HN.HIN_CD = SYUKKA.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
            hSQL.AppendLine(" TK.TOKSK_CD = SYUKKA.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN M33_GENBA AS GE ON ")
            hSQL.AppendLine(" GE.TOKSK_CD = SYUKKA.TOKSK_CD AND GE.GENBA_CD = SYUKKA.GENBA_CD AND GE.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON ")
            hSQL.AppendLine(" SO.SOUKO_CD = KOKAN.SOUKO_CD_ATO_SYUKKO AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS SB ON ")
            hSQL.AppendLine(" SB.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND ")
            hSQL.AppendLine(" SB.SIYO_KBN = " & FKDef.genSiyou.Siyou & " AND ")
            hSQL.AppendLine(" SB.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            hSQL.AppendLine(" DN.ZAIK_FUGO <> 0 AND ")
            hSQL.AppendLine(" DN.DENKU_CD = 'B10' AND ")
            hSQL.AppendLine(" DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" WHERE")
            hSQL.AppendLine("(KOKAN.KOKAN_YMD_ATO BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")


            ' These filters test the ATO columns, the same values this row reports.
            If m_Joken.SoukoCd <> "" Then
                hSQL.AppendLine(" KOKAN.SOUKO_CD_ATO_SYUKKO = '" & SqlEsc(m_Joken.SoukoCd) & "' AND")
            End If
            If m_Joken.HinCd <> "" Then
                hSQL.AppendLine(" KOKAN.HIN_CD_ATO = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            End If
            If m_Joken.KanriNo <> "" Then
                hSQL.AppendLine(" KOKAN.KIKAKU_ATO = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            End If
            If m_Joken.HinKbn1 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
            End If
            If m_Joken.HinKbn2 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
            End If
            If m_Joken.HinKbn3 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
            End If
            If m_Joken.HinKbn4 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
            End If
            If m_Joken.HinKbn5 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
            End If
            hSQL.AppendLine(" KOKAN.KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.ExecuteAdapter(hSQL.ToString, m_ds, "Hassei") < 0 Then
                PO_ErrMsg = "商品台帳データの読み込みに失敗しました（交換出庫）"
                GoTo exit_try
            End If
            rtn = 0
        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                 sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                 sf.GetMethod.Name

        End Try
exit_try:

        ReadUri_KokanSyukko = rtn

    End Function
    ''' <summary>
    ''' 帳簿在庫返却データを取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_InOut">入庫=1 出庫=2</param>
    ''' <returns>取得できたかどうか</returns>
    Public Function ReadUri_Henk_Cyobo(ByRef PO_ErrMsg As String, ByVal PI_InOut As Integer) As Integer
        ' Ledger-basis return moves: PI_InOut 1 reads code 812 as inbound, and any other value
        ' reads 813 as outbound. Dated INOUT_YMD whatever Hiduke says.
        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try

            PO_ErrMsg = ""
            hSQL.Length = 0

            hSQL.AppendLine("SELECT")
            If PI_InOut = 1 Then
                hSQL.AppendLine(" " & denTypeNo.HenkChoboNyu & " AS DENPYO_TYPE,")
            Else
                hSQL.AppendLine(" " & denTypeNo.HenkChoboSyu & " AS DENPYO_TYPE,")
            End If
            hSQL.AppendLine(" '8' AS DATA_TYPE,")
            hSQL.AppendLine(" R31.SOUKO_CD, ")
            hSQL.AppendLine(" R31.HIN_CD, ")
            hSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
            hSQL.AppendLine(" R31.INOUT_YMD AS YMD, ")
            ' Slip fields reach the sales line through R31.DATA_NO, then HEN.HENK_DATA_NO, then
            ' UriB.HENK_DATA_NO, then UriH. A move with no linked return or sales line shows 0 in
            ' all four.
            hSQL.AppendLine(" IsNull(UriB.DATA_NO, 0) AS DATA_NO,")
            hSQL.AppendLine(" IsNull(UriH.DEN_NO, 0) AS DEN_NO,")
            hSQL.AppendLine(" IsNull(UriB.MEI_SEQ, 0) AS MEI_SEQ,")
            hSQL.AppendLine(" IsNull(UriB.LINE_NO, 0) AS LINE_NO,")
            hSQL.AppendLine(" DN.DENKU_RM,")
            If PI_InOut = 1 Then
                ' SO_2 is the warehouse of the other leg joined below. A partner warehouse named
                ' 'North' gives '返却で入庫(Northから移動)' for inbound rows and '返却で出庫(Northへ移動)' for
                ' outbound rows.
                hSQL.AppendLine(" '返却で入庫(' + SO_2.SOUKO_RM + 'から移動)' AS SAKI_NM, ")
            Else
                hSQL.AppendLine(" '返却で出庫(' + SO_2.SOUKO_RM + 'へ移動)' AS SAKI_NM, ")
            End If
            hSQL.AppendLine(" '' AS SAKI_NM2,")
            hSQL.AppendLine(" R31.KANRI_NO AS KANRI_NO, ")
            hSQL.AppendLine(" 0 AS TANKA,")

            hSQL.AppendLine(" 0 AS KASI_SUR,")
            hSQL.AppendLine(" 0 AS HENK_SUR,")
            hSQL.AppendLine(" 0 AS URI_SUR,")
            hSQL.AppendLine(" 0 AS SIR_SUR,")
            If PI_InOut = 1 Then
                ' The WHERE clause already limits R31 to '812' when PI_InOut is 1, so the CASE
                ' always takes R31.SUR; SUR 4 gives NYU_SUR 4.
                hSQL.AppendLine(" (CASE WHEN R31.DENKU_CD = '812' THEN R31.SUR ELSE 0 END) AS NYU_SUR,")
                hSQL.AppendLine(" 0 AS SYU_SUR,")
            Else
                hSQL.AppendLine(" 0 AS NYU_SUR,")
                ' Outbound rows flip the sign: SUR -4 gives SYU_SUR 4, and SUR 4 would give -4.
                hSQL.AppendLine(" (CASE WHEN R31.DENKU_CD = '813' THEN (R31.SUR * -1) ELSE 0 END) AS SYU_SUR,")
            End If
            hSQL.AppendLine(" 0 AS ZAN_SUR,")
            hSQL.AppendLine(" '' AS HIN_SYU_CD,")
            hSQL.AppendLine(" '' AS START_YMD,")
            hSQL.AppendLine(" '' AS HIN_SYU_RM,")
            hSQL.AppendLine(" '' AS JYU_NO_LINE_NO,")
            hSQL.AppendLine(" '' AS BIKOU ")
            hSQL.AppendLine(" FROM ")
            hSQL.AppendLine(" R31_SOUKO_HIN AS R31 ")
            '2008/09/12 出庫と入庫の相手の倉庫を出したいので、もう一回R31を結合する
            If PI_InOut = 1 Then
                ' Self-join to the row of the same DATA_NO and MEI_SEQ with the other code ('813'
                ' for '812' rows, '812' for '813' rows), used only to name its warehouse. Each
                ' matching row repeats the output row once.
                hSQL.AppendLine(" LEFT JOIN R31_SOUKO_HIN AS R31_2 ON ")
                hSQL.AppendLine("  R31_2.DATA_NO = R31.DATA_NO AND ")
                hSQL.AppendLine("  R31_2.MEI_SEQ = R31.MEI_SEQ AND ")
                hSQL.AppendLine("  R31_2.DENKU_CD ='813' AND ")
                hSQL.AppendLine("  R31_2.KAISYA_CD = '" & gstrKaiCd & "' ")
                hSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO_2 ON " & _
                        " SO_2.SOUKO_CD = R31_2.SOUKO_CD AND " & _
                        "SO_2.KAISYA_CD = '" & gstrKaiCd & "' ")
            Else
                hSQL.AppendLine(" LEFT JOIN R31_SOUKO_HIN AS R31_2 ON ")
                hSQL.AppendLine("  R31_2.DATA_NO = R31.DATA_NO AND ")
                hSQL.AppendLine("  R31_2.MEI_SEQ = R31.MEI_SEQ AND ")
                hSQL.AppendLine("  R31_2.DENKU_CD ='812' AND ")
                hSQL.AppendLine("  R31_2.KAISYA_CD = '" & gstrKaiCd & "' ")
                hSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO_2 ON " & _
                        " SO_2.SOUKO_CD = R31_2.SOUKO_CD AND " & _
                        "SO_2.KAISYA_CD = '" & gstrKaiCd & "' ")
            End If
            ' SYUKKA supplies the item used for the HN lookup and for the HinCd and KanriNo
            ' filters, while R31.HIN_CD is what the row reports.
            hSQL.AppendLine(" LEFT JOIN D08_JYU_SYUKKA AS SYUKKA ON ")
            hSQL.AppendLine(" SYUKKA.SYUKKA_DATA_NO = R31.SYUKKA_DATA_NO AND ")
            hSQL.AppendLine(" SYUKKA.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN  D13_URI_HENKYAK AS HEN ON ")
            hSQL.AppendLine(" HEN.HENK_DATA_NO = R31.DATA_NO AND ")
            hSQL.AppendLine(" HEN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
            hSQL.AppendLine(" HN.HIN_CD = SYUKKA.HIN_CD AND ")
            hSQL.AppendLine(" HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            hSQL.AppendLine(" SO.SOUKO_CD = R31.SOUKO_CD AND ")
            hSQL.AppendLine(" SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN D12_URI_BD AS UriB ON ")
            hSQL.AppendLine(" UriB.GYO_SYU_FL = " & FKDef.genGyoSyu.Syouhin & " AND ")
            hSQL.AppendLine(" UriB.HENK_DATA_NO = HEN.HENK_DATA_NO AND ")
            hSQL.AppendLine(" UriB.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN D11_URI_HD AS UriH ON ")
            hSQL.AppendLine(" UriH.DATA_NO = UriB.DATA_NO AND ")
            hSQL.AppendLine(" UriH.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' A LEFT JOIN here, unlike the gate joins in the sales-mode readers: a move whose code
            ' has no non-zero C06_DENKU row is still returned, with DENKU_RM NULL.
            hSQL.AppendLine(" LEFT JOIN C06_DENKU AS DN ON ")
            hSQL.AppendLine(" DN.ZAIK_FUGO <> 0 AND ")
            hSQL.AppendLine(" DN.DENKU_CD = R31.DENKU_CD AND ")
            hSQL.AppendLine(" DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" WHERE")
            hSQL.AppendLine(" (R31.INOUT_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")
            If PI_InOut = 1 Then
                hSQL.AppendLine(" (R31.DENKU_CD = '812') AND")
            Else
                hSQL.AppendLine(" (R31.DENKU_CD = '813') AND")
            End If
            If m_Joken.SoukoCd <> "" Then
                hSQL.AppendLine(" R31.SOUKO_CD = '" & SqlEsc(m_Joken.SoukoCd) & "' AND")
            End If
            ' With an item or unit filter set, moves without a matching shipment drop out, because
            ' SYUKKA.HIN_CD and SYUKKA.KIKAKU are NULL for them.
            If m_Joken.HinCd <> "" Then
                hSQL.AppendLine(" SYUKKA.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            End If
            If m_Joken.KanriNo <> "" Then
                hSQL.AppendLine(" SYUKKA.KIKAKU = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            End If
            If m_Joken.HinKbn1 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
            End If
            If m_Joken.HinKbn2 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
            End If
            If m_Joken.HinKbn3 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
            End If
            If m_Joken.HinKbn4 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
            End If
            If m_Joken.HinKbn5 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
            End If
            hSQL.AppendLine(" R31.KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.ExecuteAdapter(hSQL.ToString, m_ds, "Hassei") < 0 Then
                PO_ErrMsg = "商品台帳データの読み込みに失敗しました（返却帳簿）"
                GoTo exit_try
            End If
            rtn = 0
        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                 sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                 sf.GetMethod.Name

        End Try
exit_try:

        ReadUri_Henk_Cyobo = rtn

    End Function
    ''' <summary>
    ''' 商品交換データを取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>取得できたかどうか</returns>
    Public Function ReadUri_Kokan_Cyobo(ByRef PO_ErrMsg As String, ByVal PI_InOut As Integer) As Integer
        ' Ledger-basis exchange moves: PI_InOut 1 reads B13 as inbound, and any other value reads
        ' B14 as outbound.
        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try

            PO_ErrMsg = ""
            hSQL.Length = 0

            hSQL.AppendLine("SELECT")
            ' DENPYO_TYPE tells the two legs apart: PI_InOut 1 gives KokanChoboNyu (8), any other
            ' value KokanChoboSyu (7).
            If PI_InOut = 1 Then
                hSQL.AppendLine(" " & denTypeNo.KokanChoboNyu & " AS DENPYO_TYPE,")
            Else
                hSQL.AppendLine(" " & denTypeNo.KokanChoboSyu & " AS DENPYO_TYPE,")
            End If

            hSQL.AppendLine(" 'KOKAN' AS DATA_TYPE,")
            hSQL.AppendLine(" R31.SOUKO_CD, ")
            hSQL.AppendLine(" R31.HIN_CD, ")
            hSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
            hSQL.AppendLine(" R31.INOUT_YMD AS YMD, ")
            ' The shipment number is reported as DATA_NO, as in the sales-mode exchange readers,
            ' and no sales-slip fields are looked up.
            hSQL.AppendLine(" R31.SYUKKA_DATA_NO AS DATA_NO,")
            hSQL.AppendLine(" 0 AS DEN_NO,")
            hSQL.AppendLine(" 0 AS MEI_SEQ,")
            hSQL.AppendLine(" 0 AS LINE_NO,")
            hSQL.AppendLine(" DN.DENKU_RM,")
            If PI_InOut = 1 Then
                hSQL.AppendLine(" '交換返却で入庫(' + SO_2.SOUKO_RM + 'から移動)' AS SAKI_NM, ")
            Else
                hSQL.AppendLine(" '交換返却で出庫(' + SO_2.SOUKO_RM + 'へ移動)' AS SAKI_NM, ")
            End If
            hSQL.AppendLine(" '' AS SAKI_NM2,")
            hSQL.AppendLine(" R31.KANRI_NO AS KANRI_NO, ")
            hSQL.AppendLine(" 0 AS TANKA,")

            hSQL.AppendLine(" 0 AS KASI_SUR,")
            hSQL.AppendLine(" 0 AS HENK_SUR,")
            hSQL.AppendLine(" 0 AS URI_SUR,")
            hSQL.AppendLine(" 0 AS SIR_SUR,")
            If PI_InOut = 1 Then
                hSQL.AppendLine(" (CASE WHEN R31.DENKU_CD = 'B13' THEN R31.SUR ELSE 0 END) AS NYU_SUR,")
                hSQL.AppendLine(" 0 AS SYU_SUR,")
            Else
                hSQL.AppendLine(" 0 AS NYU_SUR,")
                hSQL.AppendLine(" (CASE WHEN R31.DENKU_CD = 'B14' THEN (R31.SUR * -1) ELSE 0 END) AS SYU_SUR,")
            End If

            hSQL.AppendLine(" 0 AS ZAN_SUR,")
            hSQL.AppendLine(" '' AS HIN_SYU_CD,")
            hSQL.AppendLine(" '' AS START_YMD,")
            hSQL.AppendLine(" '' AS HIN_SYU_RM,")
            hSQL.AppendLine(" '' AS JYU_NO_LINE_NO,")
            hSQL.AppendLine(" '' AS BIKOU ")
            hSQL.AppendLine(" FROM ")
            hSQL.AppendLine(" R31_SOUKO_HIN AS R31 ")

            If PI_InOut = 1 Then
                ' Self-join on the same DATA_NO and MEI_SEQ with DENKU_CD 'B13' when reading 'B13'
                ' rows ('B14' when reading 'B14'). SO_2 supplies the warehouse name used in
                ' SAKI_NM.
                hSQL.AppendLine(" LEFT JOIN R31_SOUKO_HIN AS R31_2 ON ")
                hSQL.AppendLine("  R31_2.DATA_NO = R31.DATA_NO AND ")
                hSQL.AppendLine("  R31_2.MEI_SEQ = R31.MEI_SEQ AND ")
                hSQL.AppendLine("  R31_2.DENKU_CD ='B13' AND ")
                hSQL.AppendLine("  R31_2.KAISYA_CD = '" & gstrKaiCd & "' ")
                hSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO_2 ON " & _
                        " SO_2.SOUKO_CD = R31_2.SOUKO_CD AND " & _
                        "SO_2.KAISYA_CD = '" & gstrKaiCd & "' ")
            Else
                hSQL.AppendLine(" LEFT JOIN R31_SOUKO_HIN AS R31_2 ON ")
                hSQL.AppendLine("  R31_2.DATA_NO = R31.DATA_NO AND ")
                hSQL.AppendLine("  R31_2.MEI_SEQ = R31.MEI_SEQ AND ")
                hSQL.AppendLine("  R31_2.DENKU_CD ='B14' AND ")
                hSQL.AppendLine("  R31_2.KAISYA_CD = '" & gstrKaiCd & "' ")
                hSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO_2 ON " & _
                        " SO_2.SOUKO_CD = R31_2.SOUKO_CD AND " & _
                        "SO_2.KAISYA_CD = '" & gstrKaiCd & "' ")
            End If

            hSQL.AppendLine(" LEFT JOIN D08_JYU_SYUKKA AS SYUKKA ON ")
            hSQL.AppendLine(" SYUKKA.SYUKKA_DATA_NO = R31.SYUKKA_DATA_NO AND ")
            hSQL.AppendLine(" SYUKKA.KAISYA_CD = '" & gstrKaiCd & "' ")

            hSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
            hSQL.AppendLine(" HN.HIN_CD = SYUKKA.HIN_CD AND ")
            hSQL.AppendLine(" HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            hSQL.AppendLine(" SO.SOUKO_CD = R31.SOUKO_CD AND ")
            hSQL.AppendLine(" SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" LEFT JOIN C06_DENKU AS DN ON ")
            hSQL.AppendLine(" DN.ZAIK_FUGO <> 0 AND ")
            hSQL.AppendLine(" DN.DENKU_CD = R31.DENKU_CD AND ")
            hSQL.AppendLine(" DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" WHERE")
            hSQL.AppendLine(" (R31.INOUT_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")
            If PI_InOut = 1 Then
                hSQL.AppendLine(" (R31.DENKU_CD = 'B13') AND")
            Else
                hSQL.AppendLine(" (R31.DENKU_CD = 'B14') AND")
            End If
            If m_Joken.SoukoCd <> "" Then
                hSQL.AppendLine(" R31.SOUKO_CD = '" & SqlEsc(m_Joken.SoukoCd) & "' AND")
            End If
            ' Unlike ReadUri_Henk_Cyobo, the item and unit filters test R31's own columns, so they
            ' work without a shipment row. The HinKbn filters still need HN, which is reached
            ' through SYUKKA.HIN_CD.
            If m_Joken.HinCd <> "" Then
                hSQL.AppendLine(" R31.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            End If
            If m_Joken.KanriNo <> "" Then
                hSQL.AppendLine(" R31.KANRI_NO = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            End If
            If m_Joken.HinKbn1 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
            End If
            If m_Joken.HinKbn2 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
            End If
            If m_Joken.HinKbn3 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
            End If
            If m_Joken.HinKbn4 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
            End If
            If m_Joken.HinKbn5 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
            End If
            hSQL.AppendLine(" R31.KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.ExecuteAdapter(hSQL.ToString, m_ds, "Hassei") < 0 Then
                PO_ErrMsg = "商品台帳データの読み込みに失敗しました（交換帳簿）"
                GoTo exit_try
            End If
            rtn = 0
        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                 sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                 sf.GetMethod.Name

        End Try
exit_try:

        ReadUri_Kokan_Cyobo = rtn

    End Function
    ''' <summary>
    ''' 修理入庫データを取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>取得できたかどうか</returns>
    Public Function ReadSyr_Nyuko(ByRef PO_ErrMsg As String) As Integer
        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try

            PO_ErrMsg = ""
            hSQL.Length = 0

            ' Appends repair records from D61_SYURI whose END_YMD falls in the period and whose
            ' SYURI_STATE is none of STATE0, STATE1 and STATE2, counting SR.SUR as inbound. The
            ' partner is the repairer name SYRSK_NM1, BIKOU is the repair content, and START_YMD
            ' is carried through.
            hSQL.AppendLine("SELECT")
            hSQL.AppendLine(" " & denTypeNo.RepareIn & " AS DENPYO_TYPE,")
            hSQL.AppendLine(" 'A11' AS DATA_TYPE,")
            hSQL.AppendLine(" SR.SOUKO_CD, ")
            hSQL.AppendLine(" SR.HIN_CD, ")
            hSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
            hSQL.AppendLine(" SR.END_YMD AS YMD, ")
            hSQL.AppendLine(" SR.DATA_NO,")
            hSQL.AppendLine(" SR.DEN_NO,")
            hSQL.AppendLine(" 0 AS MEI_SEQ,")
            ' Repairs have no body lines, so MEI_SEQ is 0 and LINE_NO a fixed 1.
            hSQL.AppendLine(" 1 AS LINE_NO,")
            hSQL.AppendLine(" DN.DENKU_RM,")
            hSQL.AppendLine(" SR.SYRSK_NM1 AS SAKI_NM, ")
            hSQL.AppendLine(" '' AS SAKI_NM2,")
            hSQL.AppendLine(" SR.KIKAKU AS KANRI_NO, ")
            hSQL.AppendLine(" 0 AS TANKA,")
            hSQL.AppendLine(" 0 AS KASI_SUR,")
            hSQL.AppendLine(" 0 AS HENK_SUR,")
            hSQL.AppendLine(" 0 AS URI_SUR,")
            hSQL.AppendLine(" 0 AS SIR_SUR,")
            hSQL.AppendLine(" SR.SUR AS NYU_SUR,")
            hSQL.AppendLine(" 0 AS SYU_SUR,")
            hSQL.AppendLine(" 0 AS ZAN_SUR,")
            hSQL.AppendLine(" '' AS HIN_SYU_CD,")
            hSQL.AppendLine(" SR.START_YMD AS START_YMD,")
            hSQL.AppendLine(" '' AS HIN_SYU_RM,")
            hSQL.AppendLine(" '' AS JYU_NO_LINE_NO,")
            hSQL.AppendLine(" SR.NAIYOU AS BIKOU ")
            hSQL.AppendLine("FROM ")
            hSQL.AppendLine(" D61_SYURI AS SR ")
            hSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
                " HN.HIN_CD = SR.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON " & _
                " SO.SOUKO_CD = SR.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Fixed code 'A11', used as a gate and as the source of DENKU_RM: if 'A11' is missing
            ' or its ZAIK_FUGO is 0, no repair rows are returned.
            hSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
                " DN.ZAIK_FUGO <> 0 AND ")
            hSQL.AppendLine(" DN.DENKU_CD = 'A11' AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("WHERE")
            ' Excludes three state codes from FKDef; any other state, including ones not listed
            ' anywhere here, counts as a completed inbound move.
            hSQL.AppendLine(" SR.SYURI_STATE NOT IN ('" & FKDef.gusySYURI_STATE0 & "','" & FKDef.gusySYURI_STATE1 & "','" & FKDef.gusySYURI_STATE2 & "') AND")
            hSQL.AppendLine(" (SR.END_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")
            If m_Joken.SoukoCd <> "" Then
                hSQL.AppendLine(" SR.SOUKO_CD = '" & SqlEsc(m_Joken.SoukoCd) & "' AND")
            End If
            If m_Joken.HinCd <> "" Then
                hSQL.AppendLine(" SR.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            End If
            If m_Joken.KanriNo <> "" Then
                hSQL.AppendLine(" SR.KIKAKU = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            End If
            If m_Joken.HinKbn1 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
            End If
            If m_Joken.HinKbn2 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
            End If
            If m_Joken.HinKbn3 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
            End If
            If m_Joken.HinKbn4 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
            End If
            If m_Joken.HinKbn5 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
            End If
            hSQL.AppendLine(" SR.KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.ExecuteAdapter(hSQL.ToString, m_ds, "Hassei") < 0 Then
                PO_ErrMsg = "商品台帳データの読み込みに失敗しました（修理入庫）"
                GoTo exit_try
            End If
            rtn = 0
        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                 sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                 sf.GetMethod.Name

        End Try

exit_try:
        ReadSyr_Nyuko = rtn

    End Function
    ''' <summary>
    ''' 修理出庫データを取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>取得できたかどうか</returns>
    Public Function ReadSyr_Syukko(ByRef PO_ErrMsg As String) As Integer
        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try

            PO_ErrMsg = ""
            hSQL.Length = 0

            ' Appends repair records whose START_YMD falls in the period and whose state is
            ' anything but STATE0, as outbound moves under code 'A12'. Otherwise the row is built
            ' like ReadSyr_Nyuko.
            hSQL.AppendLine("SELECT")
            hSQL.AppendLine(" " & denTypeNo.RepareOut & " AS DENPYO_TYPE,")
            hSQL.AppendLine(" 'A12' AS DATA_TYPE,")
            hSQL.AppendLine(" SR.SOUKO_CD, ")
            hSQL.AppendLine(" SR.HIN_CD, ")
            hSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
            hSQL.AppendLine(" SR.START_YMD AS YMD, ")
            hSQL.AppendLine(" SR.DATA_NO,")
            hSQL.AppendLine(" SR.DEN_NO,")
            hSQL.AppendLine(" 0 AS MEI_SEQ,")
            hSQL.AppendLine(" 1 AS LINE_NO,")
            hSQL.AppendLine(" DN.DENKU_RM,")
            hSQL.AppendLine(" SR.SYRSK_NM1 AS SAKI_NM, ")
            hSQL.AppendLine(" '' AS SAKI_NM2,")
            hSQL.AppendLine(" SR.KIKAKU AS KANRI_NO, ")
            hSQL.AppendLine(" 0 AS TANKA,")
            hSQL.AppendLine(" 0 AS KASI_SUR,")
            hSQL.AppendLine(" 0 AS HENK_SUR,")
            hSQL.AppendLine(" 0 AS URI_SUR,")
            hSQL.AppendLine(" 0 AS SIR_SUR,")
            hSQL.AppendLine(" 0 AS NYU_SUR,")
            ' SR.SUR is copied as is, with no sign change, unlike ReadJokyaku and the ledger
            ' outbound readers, which negate it.
            hSQL.AppendLine(" SR.SUR AS SYU_SUR,")
            hSQL.AppendLine(" 0 AS ZAN_SUR,")
            hSQL.AppendLine(" '' AS HIN_SYU_CD,")
            hSQL.AppendLine(" SR.START_YMD AS START_YMD,")
            hSQL.AppendLine(" '' AS HIN_SYU_RM,")
            hSQL.AppendLine(" '' AS JYU_NO_LINE_NO,")
            hSQL.AppendLine(" SR.NAIYOU AS BIKOU ")
            hSQL.AppendLine("FROM ")
            hSQL.AppendLine(" D61_SYURI AS SR ")
            hSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
                " HN.HIN_CD = SR.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON " & _
                " SO.SOUKO_CD = SR.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
                " DN.ZAIK_FUGO <> 0 AND ")
            hSQL.AppendLine(" DN.DENKU_CD = 'A12' AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("WHERE")
            ' Only STATE0 is excluded, so a repair in STATE1 or STATE2 appears here as an outbound
            ' move but not in ReadSyr_Nyuko as an inbound move.
            hSQL.AppendLine(" SR.SYURI_STATE <> " & FKDef.gusySYURI_STATE0 & " AND")
            hSQL.AppendLine(" (SR.START_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")
            If m_Joken.SoukoCd <> "" Then
                hSQL.AppendLine(" SR.SOUKO_CD = '" & SqlEsc(m_Joken.SoukoCd) & "' AND")
            End If
            If m_Joken.HinCd <> "" Then
                hSQL.AppendLine(" SR.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            End If
            If m_Joken.KanriNo <> "" Then
                hSQL.AppendLine(" SR.KIKAKU = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            End If
            If m_Joken.HinKbn1 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
            End If
            If m_Joken.HinKbn2 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
            End If
            If m_Joken.HinKbn3 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
            End If
            If m_Joken.HinKbn4 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
            End If
            If m_Joken.HinKbn5 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
            End If
            hSQL.AppendLine(" SR.KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.ExecuteAdapter(hSQL.ToString, m_ds, "Hassei") < 0 Then
                PO_ErrMsg = "商品台帳データの読み込みに失敗しました（修理出庫）"
                GoTo exit_try
            End If
            rtn = 0
        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                 sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                 sf.GetMethod.Name

        End Try

exit_try:
        ReadSyr_Syukko = rtn

    End Function
    ''' <summary>
    ''' 入庫データを取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>取得できたかどうか</returns>
    Public Function ReadNsk_Nyuko(ByRef PO_ErrMsg As String) As Integer
        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try

            PO_ErrMsg = ""
            hSQL.Length = 0

            hSQL.AppendLine("SELECT")
            hSQL.AppendLine(" " & denTypeNo.Nyuko & " AS DENPYO_TYPE,")
            hSQL.AppendLine(" '711' AS DATA_TYPE,")
            ' Header DENKU_CD '714' (labelled 在庫振替 below) reports each body line's own warehouse;
            ' every other slip is reported under the header's receiving warehouse NYUSOUKO_CD.
            hSQL.AppendLine(" CASE H.DENKU_CD WHEN '714' THEN B.SOUKO_CD " & _
                                        "ELSE H.NYUSOUKO_CD END AS SOUKO_CD, ")
            hSQL.AppendLine(" B.HIN_CD, ")
            hSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
            hSQL.AppendLine(" H.DEN_YMD AS YMD, ")
            hSQL.AppendLine(" H.DATA_NO,")
            hSQL.AppendLine(" H.DEN_NO,")
            hSQL.AppendLine(" B.MEI_SEQ,")
            hSQL.AppendLine(" B.LINE_NO,")
            hSQL.AppendLine(" DN.DENKU_RM,")

            ' 在庫振替の場合は名称表示追加　2008.04.28
            hSQL.AppendLine(" CASE H.DENKU_CD WHEN 714 THEN '（在庫振替）' ELSE")
            hSQL.AppendLine(" (CASE B.DENKU_CD  WHEN '710' " & _
                        "THEN '（' + IsNull(SO_SYU.SOUKO_RM, '') +'から入庫）' " & _
                        " ELSE '（入庫）' END) END AS SAKI_NM, ")
            hSQL.AppendLine(" '' AS SAKI_NM2,")
            hSQL.AppendLine(" B.KIKAKU AS KANRI_NO, ")
            hSQL.AppendLine(" B.TANKA AS TANKA,")

            hSQL.AppendLine(" 0 AS KASI_SUR,")
            hSQL.AppendLine(" 0 AS HENK_SUR,")
            hSQL.AppendLine(" 0 AS URI_SUR,")
            hSQL.AppendLine(" 0 AS SIR_SUR,")
            hSQL.AppendLine(" B.SUR AS NYU_SUR,")
            hSQL.AppendLine(" 0 AS SYU_SUR,")
            hSQL.AppendLine(" 0 AS ZAN_SUR,")
            hSQL.AppendLine(" B.HIN_SYU_CD AS HIN_SYU_CD,")
            hSQL.AppendLine(" '' AS START_YMD,")

            hSQL.AppendLine(" ISNULL(SB.HIN_SYU_RM,' ') AS HIN_SYU_RM,")
            hSQL.AppendLine(" '' AS JYU_NO_LINE_NO,")
            hSQL.AppendLine(" B.BIKOU ")
            hSQL.AppendLine("FROM ")
            hSQL.AppendLine(" D41_NYUSYU_HD AS H ")
            hSQL.AppendLine(" INNER JOIN D42_NYUSYU_BD AS B ON " & _
                " B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
                " HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")

            hSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON " & _
                        " SO.SOUKO_CD = H.NYUSOUKO_CD AND SO.KAISYA_CD = H.KAISYA_CD ")
            hSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO_SYU ON " & _
                        " SO_SYU.SOUKO_CD = H.SYUSOUKO_CD AND SO_SYU.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
                        " DN.ZAIK_FUGO <> 0 AND ")
            hSQL.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")

            hSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS SB ON")
            hSQL.AppendLine(" SB.HIN_SYU_CD = B.HIN_SYU_CD AND ")
            hSQL.AppendLine(" SB.SIYO_KBN = " & FKDef.genSiyou.Siyou & " AND ")
            hSQL.AppendLine(" SB.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("WHERE")
            '            2008.04.28 振替を入庫に含める
            hSQL.AppendLine(" (B.DENKU_CD= '710' OR ")
            hSQL.AppendLine("  B.DENKU_CD= '711') AND ")
            ' Always the slip date DEN_YMD, whatever m_Joken.Hiduke says.
            hSQL.AppendLine(" (H.DEN_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")
            If m_Joken.SoukoCd <> "" Then
                ' The warehouse filter repeats the SOUKO_CD expression so that it tests the
                ' warehouse the row reports; change both together.
                hSQL.AppendLine(" CASE H.DENKU_CD WHEN '714' THEN B.SOUKO_CD " & _
                                        "ELSE H.NYUSOUKO_CD END " & "='" & SqlEsc(m_Joken.SoukoCd) & "' AND")
            End If
            If m_Joken.HinCd <> "" Then
                hSQL.AppendLine(" B.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            End If
            If m_Joken.KanriNo <> "" Then
                hSQL.AppendLine(" B.KIKAKU = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            End If
            If m_Joken.HinKbn1 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
            End If
            If m_Joken.HinKbn2 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
            End If
            If m_Joken.HinKbn3 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
            End If
            If m_Joken.HinKbn4 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
            End If
            If m_Joken.HinKbn5 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
            End If
            hSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.ExecuteAdapter(hSQL.ToString, m_ds, "Hassei") < 0 Then
                PO_ErrMsg = "商品台帳データの読み込みに失敗しました（入庫）"
                GoTo exit_try
            End If
            rtn = 0
        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                 sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                 sf.GetMethod.Name

        End Try
exit_try:

        ReadNsk_Nyuko = rtn

    End Function
    ''' <summary>
    ''' 出庫データを取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>取得できたかどうか</returns>
    Public Function ReadNsk_Syukko(ByRef PO_ErrMsg As String) As Integer
        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try

            PO_ErrMsg = ""
            hSQL.Length = 0

            hSQL.AppendLine("SELECT")
            hSQL.AppendLine(" " & denTypeNo.Syukko & " AS DENPYO_TYPE,")
            hSQL.AppendLine(" '712' AS DATA_TYPE,")
            ' Same rule as the inbound reader, except that slips other than '714' report the
            ' issuing warehouse SYUSOUKO_CD.
            hSQL.AppendLine(" CASE H.DENKU_CD WHEN '714' THEN B.SOUKO_CD " & _
                            "ELSE H.SYUSOUKO_CD END AS SOUKO_CD, ")
            hSQL.AppendLine(" B.HIN_CD, ")
            hSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
            hSQL.AppendLine(" H.DEN_YMD AS YMD, ")
            hSQL.AppendLine(" H.DATA_NO,")
            hSQL.AppendLine(" H.DEN_NO,")
            hSQL.AppendLine(" B.MEI_SEQ,")
            hSQL.AppendLine(" B.LINE_NO,")
            hSQL.AppendLine(" DN.DENKU_RM,")

            ' 在庫振替の場合は名称表示追加　2008.04.28
            hSQL.AppendLine(" CASE H.DENKU_CD WHEN 714 THEN '（在庫振替）' ELSE")
            hSQL.AppendLine(" (CASE B.DENKU_CD  WHEN '710' " & _
                        "THEN '（' + IsNull(SO_NYU.SOUKO_RM,'') +'へ出庫）' " & _
                        " WHEN '712' " & _
                        "THEN '（出庫）' " & _
                         " ELSE '（棚卸差異）' END) END AS SAKI_NM, ")
            hSQL.AppendLine(" '' AS SAKI_NM2,")
            hSQL.AppendLine(" B.KIKAKU AS KANRI_NO, ")
            hSQL.AppendLine(" B.TANKA AS TANKA,")
            hSQL.AppendLine(" 0 AS KASI_SUR,")
            hSQL.AppendLine(" 0 AS HENK_SUR,")
            hSQL.AppendLine(" 0 AS URI_SUR,")
            hSQL.AppendLine(" 0 AS SIR_SUR,")
            hSQL.AppendLine(" 0 AS NYU_SUR,")
            ' B.SUR is copied without a sign change.
            hSQL.AppendLine(" B.SUR AS SYU_SUR, ")
            hSQL.AppendLine(" 0 AS ZAN_SUR,")
            hSQL.AppendLine(" B.HIN_SYU_CD AS HIN_SYU_CD,")
            hSQL.AppendLine(" '' AS START_YMD,")
            hSQL.AppendLine(" ISNULL(SB.HIN_SYU_RM,' ') AS HIN_SYU_RM,")
            hSQL.AppendLine(" '' AS JYU_NO_LINE_NO, ")
            hSQL.AppendLine(" B.BIKOU ")


            hSQL.AppendLine("FROM ")
            hSQL.AppendLine(" D41_NYUSYU_HD AS H ")
            hSQL.AppendLine(" INNER JOIN D42_NYUSYU_BD AS B ON " & _
                " B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
                " HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")

            hSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON " & _
                        " SO.SOUKO_CD = H.SYUSOUKO_CD AND SO.KAISYA_CD = B.KAISYA_CD ")
            hSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO_NYU ON " & _
                        " SO_NYU.SOUKO_CD = H.NYUSOUKO_CD AND SO_NYU.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON " & _
                        " DN.ZAIK_FUGO <> 0 AND ")
            hSQL.AppendLine(" DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")

            hSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS SB ON")
            hSQL.AppendLine(" SB.HIN_SYU_CD = B.HIN_SYU_CD AND ")
            hSQL.AppendLine(" SB.SIYO_KBN = " & FKDef.genSiyou.Siyou & " AND ")
            hSQL.AppendLine(" SB.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("WHERE")
            ' 2008.04.28 棚卸　棚卸差異を出庫に含める
            hSQL.AppendLine(" (B.DENKU_CD= '710' OR ")
            hSQL.AppendLine("  B.DENKU_CD= '712' OR ")
            hSQL.AppendLine("  B.DENKU_CD= '713') AND ")

            hSQL.AppendLine(" (H.DEN_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")

            If m_Joken.SoukoCd <> "" Then
                hSQL.AppendLine(" CASE H.DENKU_CD WHEN '714' THEN B.SOUKO_CD " & _
                                            "ELSE H.SYUSOUKO_CD END " & "='" & SqlEsc(m_Joken.SoukoCd) & "' AND")
            End If
            If m_Joken.HinCd <> "" Then
                hSQL.AppendLine(" B.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            End If
            If m_Joken.KanriNo <> "" Then
                hSQL.AppendLine(" B.KIKAKU = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            End If
            If m_Joken.HinKbn1 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
            End If
            If m_Joken.HinKbn2 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
            End If
            If m_Joken.HinKbn3 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
            End If
            If m_Joken.HinKbn4 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
            End If
            If m_Joken.HinKbn5 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
            End If
            hSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.ExecuteAdapter(hSQL.ToString, m_ds, "Hassei") < 0 Then
                PO_ErrMsg = "商品台帳データの読み込みに失敗しました（出庫）"
                GoTo exit_try
            End If
            rtn = 0
        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                 sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                 sf.GetMethod.Name

        End Try
exit_try:

        ReadNsk_Syukko = rtn

    End Function
    ''' <summary>
    ''' 除却データを取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>取得できたかどうか</returns>
    Public Function ReadJokyaku(ByRef PO_ErrMsg As String) As Integer
        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try

            PO_ErrMsg = ""
            hSQL.Length = 0

            ' Appends disposal entries from R31_SOUKO_HIN (HIN_SYU_BNR JokyakuJi) dated in the
            ' period on the Hiduke basis, as outbound moves with ZEIOFF as the unit price. Item
            ' and warehouse must exist in the masters, and no slip numbers are linked.
            hSQL.AppendLine("SELECT")
            hSQL.AppendLine(" " & denTypeNo.Jokyaku & " AS DENPYO_TYPE,")
            hSQL.AppendLine(" '' AS DATA_TYPE,")
            hSQL.AppendLine(" R31.SOUKO_CD, ")
            hSQL.AppendLine(" R31.HIN_CD, ")
            hSQL.AppendLine(" IsNull(HN.HIN_KM, '') AS HIN_KM, ")
            If m_Joken.Hiduke = FKDef.genmZaikoKjn.HaitYmd Then
                hSQL.AppendLine(" R31.INOUT_YMD AS YMD, ")
            Else
                hSQL.AppendLine(" R31.DEN_YMD AS YMD, ")
            End If
            hSQL.AppendLine(" 0 AS DATA_NO,")
            hSQL.AppendLine(" 0 AS DEN_NO,")
            hSQL.AppendLine(" 0 AS MEI_SEQ,")
            hSQL.AppendLine(" 0 AS LINE_NO,")
            hSQL.AppendLine(" '除却' AS DENKU_RM,")
            hSQL.AppendLine(" '除却'AS SAKI_NM,")
            hSQL.AppendLine(" '' AS SAKI_NM2,")
            hSQL.AppendLine(" R31.KANRI_NO AS KANRI_NO, ")
            hSQL.AppendLine(" R31.ZEIOFF AS TANKA,")
            hSQL.AppendLine(" 0 AS KASI_SUR,")
            hSQL.AppendLine(" 0 AS HENK_SUR,")
            hSQL.AppendLine(" 0 AS URI_SUR,")
            hSQL.AppendLine(" 0 AS SIR_SUR,")
            hSQL.AppendLine(" 0 AS NYU_SUR,")
            ' Negates the stored quantity: SUR -1 gives SYU_SUR 1, and SUR 2 gives -2.
            hSQL.AppendLine(" -(R31.SUR) AS SYU_SUR,")
            hSQL.AppendLine(" 0 AS ZAN_SUR,")
            hSQL.AppendLine(" '' AS HIN_SYU_CD,")
            hSQL.AppendLine(" '' AS START_YMD,")
            hSQL.AppendLine(" '' AS HIN_SYU_RM,")
            hSQL.AppendLine(" '' AS JYU_NO_LINE_NO, ")
            hSQL.AppendLine(" '' AS BIKOU ")

            hSQL.AppendLine("FROM ")
            hSQL.AppendLine(" R31_SOUKO_HIN AS R31 ")
            hSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON " & _
                        " HN.HIN_CD = R31.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(" INNER JOIN M50_SOUKO AS SO ON ")
            hSQL.AppendLine(" SO.SOUKO_CD = R31.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("WHERE")
            hSQL.AppendLine(" R31.HIN_SYU_BNR  = " & FKDef.ecHin_SYU_BNR.JokyakuJi & " AND")
            If m_Joken.Hiduke = FKDef.genmZaikoKjn.HaitYmd Then
                hSQL.AppendLine(" (R31.INOUT_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")
            Else
                hSQL.AppendLine(" (R31.DEN_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")
            End If
            If m_Joken.SoukoCd <> "" Then
                hSQL.AppendLine(" R31.SOUKO_CD = '" & SqlEsc(m_Joken.SoukoCd) & "' AND")
            End If
            If m_Joken.HinCd <> "" Then
                hSQL.AppendLine(" R31.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            End If
            If m_Joken.KanriNo <> "" Then
                hSQL.AppendLine(" R31.KANRI_NO = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            End If

            If m_Joken.HinKbn1 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
            End If
            If m_Joken.HinKbn2 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
            End If
            If m_Joken.HinKbn3 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
            End If
            If m_Joken.HinKbn4 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
            End If
            If m_Joken.HinKbn5 <> "" Then
                hSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
            End If
            hSQL.AppendLine(" R31.KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.ExecuteAdapter(hSQL.ToString, m_ds, "Hassei") < 0 Then
                PO_ErrMsg = "商品台帳データの読み込みに失敗しました（単品除却）"
                GoTo exit_try
            End If
            rtn = 0
        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                 sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                 sf.GetMethod.Name

        End Try
exit_try:

        ReadJokyaku = rtn

    End Function

    ''' <summary>
    ''' 指定年月日の倉庫商品累計残高をDatasetから取得
    ''' </summary>
    ''' <param name="PO_ds">DataSet</param>
    ''' <param name="PO_ErrMsg">エラーMSG</param>
    ''' <returns>取得結果 (True:成功/False:失敗) </returns>
    Public Function GetZandaka(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try
            PO_ErrMsg = ""
            hSQL.Length = 0
            '単品明細から残高を取得 開始在庫と仮残高の取得総数量の合計
            hSQL.Length = 0
            ' Returns one row per warehouse and stock-managed item that has at least one R31 row
            ' for the company, with START_ZAN_SUR as the balance before KikanFr. Ledger mode takes
            ' one sum over qualifying R31 rows; sales mode adds three separately grouped sources.
            ' KANRI_NO is always '' because this balance is per item; the Tanpin functions give
            ' balances per unit.
            hSQL.AppendLine("SELECT ")
            hSQL.AppendLine(" M50.SOUKO_CD, ")       '倉庫コード
            hSQL.AppendLine(" M50.SOUKO_RM, ")       '倉庫名
            hSQL.AppendLine(" M52.HIN_CD, ")  '商品コード
            hSQL.AppendLine(" M52.HIN_NM, ")  '品名
            hSQL.AppendLine(" M52.HIN_KM, ")  '品名
            hSQL.AppendLine(" M52.HIN_RM, ")  '品名
            hSQL.AppendLine(" '' AS KANRI_NO, ")  '管理No
            ' With Tyohyo Cd the aliased HIN_KM column is blank; the plain M52.HIN_KM column
            ' selected just above is present in every case.
            If m_Joken.Tyohyo = TyohyoSyu.Cd Then 'コードのみならば
                hSQL.AppendLine(" '' AS HIN_KM, ")      '品名
            Else
                hSQL.AppendLine(" IsNull(M52.HIN_KM, '') AS HIN_KM, ")      '品名
            End If
            ' Ledger mode sums R31 directly. Sales mode adds three pre-grouped sources, with
            ' IsNull so that a missing source counts as 0: opening 10, sales side -4 and no
            ' rental-side rows give 10 + -4 + 0 = 6.
            If m_Joken.ZaikoHyoji = ZaikoHyouji.CyoboZaiko Then
                hSQL.AppendLine(" IsNull(SUM(R31.SUR), 0) AS START_ZAN_SUR  ")    '累計残高
            Else
                hSQL.AppendLine(" IsNull(SUM(R31.SUR), 0)+IsNull(SUM(R31_2.SUR), 0)+IsNull(SUM(R31_3.SUR), 0) AS START_ZAN_SUR  ")    '累計残高
            End If
            hSQL.AppendLine("FROM")
            hSQL.AppendLine(" M52_HIN AS M52 ")             '品名マスタを指定します
            ' Joined only on the company, so every warehouse pairs with every item. The INNER JOIN
            ' below then keeps only the pairs that occur in R31_SOUKO_HIN.
            hSQL.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            hSQL.AppendLine(" M50.KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine("")
            hSQL.AppendLine("  /* 期間Toまでに一度でも発生があるものを取得 取得レコード数が商品数×倉庫数にならないように　*/ ")
            hSQL.AppendLine(" INNER JOIN (")
            ' DISTINCT yields one row per item and warehouse pair, so this join narrows the pairs
            ' without multiplying rows before the SUM. When given, the item and unit filters also
            ' apply here.
            hSQL.AppendLine("  SELECT DISTINCT HIN_CD, SOUKO_CD FROM R31_SOUKO_HIN ")
            hSQL.AppendLine("  WHERE")
            If m_Joken.HinCd <> "" Then
                hSQL.AppendLine("  HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            End If
            If m_Joken.KanriNo <> "" Then
                hSQL.AppendLine("  KANRI_NO = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            End If
            hSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
            hSQL.AppendLine(") AS R31_All ON ")
            hSQL.AppendLine(" R31_All.HIN_CD = M52.HIN_CD AND ")
            hSQL.AppendLine(" R31_All.SOUKO_CD = M50.SOUKO_CD ")

            If m_Joken.ZaikoHyoji = ZaikoHyouji.CyoboZaiko Then
                '商品在庫関連テーブルの残高が出せる数量を取得
                hSQL.AppendLine("")
                hSQL.AppendLine("  /* 倉庫商品累計　残高取得用　*/ ")
                ' Ledger mode joins raw R31 rows to each pair and lets the outer GROUP BY sum
                ' them. A pair with no rows before the period gets one NULL row, which IsNull
                ' turns into a balance of 0.
                hSQL.AppendLine(" LEFT JOIN R31_SOUKO_HIN AS R31 ON ")
                ' The lower bound is gunyZAIKO_KAISI_YMD and the upper bound is strictly before
                ' KikanFr, on the date column Hiduke chooses. A row dated exactly KikanFr belongs
                ' to the period, not to the opening balance.
                If m_Joken.Hiduke = FKDef.genmZaikoKjn.DenYmd Then
                    hSQL.AppendLine(" R31.DEN_YMD >= '" & FK01.gunyZAIKO_KAISI_YMD & "' AND ")
                    hSQL.AppendLine(" R31.DEN_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                Else
                    hSQL.AppendLine(" R31.INOUT_YMD >= '" & FK01.gunyZAIKO_KAISI_YMD & "' AND ")
                    hSQL.AppendLine(" R31.INOUT_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                End If
                hSQL.AppendLine(" R31.HIN_CD = M52.HIN_CD AND ")

                If m_Joken.HinCd <> "" Then
                    hSQL.AppendLine(" R31.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
                End If
                If m_Joken.KanriNo <> "" Then
                    hSQL.AppendLine(" R31.KANRI_NO = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
                End If
                ' Only slip categories '', '1', '5' and '7', or the return and exchange codes 812,
                ' 813, B13 and B14, count. GetZandaka_Tanpin_Chobo uses the same list, and the two
                ' must keep it identical for their balances to agree.
                hSQL.AppendLine(" (")
                hSQL.AppendLine(" R31.DEN_BNR_CD IN ('', '1','5','7') OR ")
                hSQL.AppendLine(" R31.DENKU_CD IN ('812','813', ")
                hSQL.AppendLine("                  'B13','B14') ")
                hSQL.AppendLine(" ) AND ")

                hSQL.AppendLine(" R31.SOUKO_CD = M50.SOUKO_CD AND ")
                hSQL.AppendLine(" R31.KAISYA_CD = '" & gstrKaiCd & "' ")
            Else
                hSQL.AppendLine("")
                hSQL.AppendLine("  /* 倉庫商品累計　残高取得用 開始在庫　*/ ")
                ' Each sales-mode source is grouped to one row per warehouse and item before the
                ' join. Joining all three to a pair therefore adds at most one value from each and
                ' never multiplies rows.
                hSQL.AppendLine(" LEFT JOIN ( ")
                hSQL.AppendLine("SELECT   ")
                hSQL.AppendLine("R31.SOUKO_CD,R31.HIN_CD, ")
                hSQL.AppendLine("SUM(R31.SUR) AS SUR  ")
                hSQL.AppendLine("FROM R31_SOUKO_HIN AS R31  ")
                hSQL.AppendLine("WHERE  ")
                If m_Joken.Hiduke = FKDef.genmZaikoKjn.DenYmd Then
                    hSQL.AppendLine(" R31.DEN_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                Else
                    hSQL.AppendLine(" R31.INOUT_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                End If
                ' Opening source: opening-stock rows or DEN_BNR_CD 'A', with no lower date bound.
                hSQL.AppendLine("(R31.HIN_SYU_BNR = " & FKDef.ecHin_SYU_BNR.KaiSiZaiko & " OR R31.DEN_BNR_CD = 'A') AND  ")
                If m_Joken.HinCd <> "" Then
                    hSQL.AppendLine(" R31.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
                End If
                If m_Joken.KanriNo <> "" Then
                    hSQL.AppendLine(" R31.KANRI_NO = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
                End If
                hSQL.AppendLine(" R31.KAISYA_CD = '" & gstrKaiCd & "' ")
                hSQL.AppendLine(" GROUP BY R31.SOUKO_CD ,R31.HIN_CD ")
                hSQL.AppendLine(" ) AS R31 ON ")
                hSQL.AppendLine(" R31.HIN_CD = M52.HIN_CD AND ")
                hSQL.AppendLine(" R31.SOUKO_CD = M50.SOUKO_CD ")

                hSQL.AppendLine("")
                hSQL.AppendLine("  /* 倉庫商品累計　残高取得用 販売系　*/ ")
                ' Sales-side source, starting at gunyZAIKO_KAISI_YMD and ending before KikanFr.
                hSQL.AppendLine(" LEFT JOIN ( ")
                hSQL.AppendLine("SELECT   ")
                hSQL.AppendLine("R31.SOUKO_CD,R31.HIN_CD, ")
                hSQL.AppendLine("SUM(R31.SUR) AS SUR  ")
                hSQL.AppendLine("FROM R31_SOUKO_HIN AS R31  ")
                hSQL.AppendLine("WHERE  ")
                If m_Joken.Hiduke = FKDef.genmZaikoKjn.DenYmd Then
                    hSQL.AppendLine(" R31.DEN_YMD >= '" & FK01.gunyZAIKO_KAISI_YMD & "' AND ")
                    hSQL.AppendLine(" R31.DEN_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                Else
                    hSQL.AppendLine(" R31.INOUT_YMD >= '" & FK01.gunyZAIKO_KAISI_YMD & "' AND ")
                    hSQL.AppendLine(" R31.INOUT_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                End If
                If m_Joken.HinCd <> "" Then
                    hSQL.AppendLine(" R31.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
                End If
                If m_Joken.KanriNo <> "" Then
                    hSQL.AppendLine(" R31.KANRI_NO = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
                End If
                ' Excludes the return and exchange move codes, opening stock, category 'A',
                ' HIN_SYU_BNR at or above Kaisi, and rows with no slip category or with DATA_NO 0.
                hSQL.AppendLine(" R31.DENKU_CD <> '813' AND ")
                hSQL.AppendLine(" R31.DENKU_CD <> '812' AND ")
                hSQL.AppendLine(" R31.DENKU_CD <> 'B14' AND ")
                hSQL.AppendLine(" R31.DENKU_CD <> 'B13' AND ")
                hSQL.AppendLine(" R31.HIN_SYU_BNR <> " & FKDef.ecHin_SYU_BNR.KaiSiZaiko & " AND  ")
                hSQL.AppendLine(" R31.DEN_BNR_CD <> 'A' AND  ")
                hSQL.AppendLine(" R31.HIN_SYU_BNR < '" & FKDef.ecHin_SYU_BNR.Kaisi & "' AND  ")
                hSQL.AppendLine(" R31.DEN_BNR_CD <>'' AND R31.DATA_NO <> 0 AND  ")
                hSQL.AppendLine(" R31.KAISYA_CD = '" & gstrKaiCd & "' ")
                hSQL.AppendLine(" GROUP BY R31.SOUKO_CD ,R31.HIN_CD ")
                hSQL.AppendLine(" ) AS R31_2 ON ")
                hSQL.AppendLine(" R31_2.HIN_CD = M52.HIN_CD AND ")
                hSQL.AppendLine(" R31_2.SOUKO_CD = M50.SOUKO_CD ")

                hSQL.AppendLine("")
                hSQL.AppendLine("  /* 倉庫商品累計　残高取得用 レンタル系　*/ ")
                hSQL.AppendLine(" LEFT JOIN ( ")
                hSQL.AppendLine("SELECT   ")
                hSQL.AppendLine("R31.SOUKO_CD,R31.HIN_CD, ")
                hSQL.AppendLine("SUM(R31.SUR) AS SUR  ")
                hSQL.AppendLine("FROM R31_SOUKO_HIN AS R31  ")
                hSQL.AppendLine("WHERE  ")
                If m_Joken.Hiduke = FKDef.genmZaikoKjn.DenYmd Then
                    hSQL.AppendLine(" R31.DEN_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                Else
                    hSQL.AppendLine(" R31.INOUT_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                End If
                If m_Joken.HinCd <> "" Then
                    hSQL.AppendLine(" R31.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
                End If
                If m_Joken.KanriNo <> "" Then
                    hSQL.AppendLine(" R31.KANRI_NO = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
                End If
                hSQL.AppendLine(" R31.DENKU_CD <> '813' AND ")
                hSQL.AppendLine(" R31.DENKU_CD <> '812' AND ")
                hSQL.AppendLine(" R31.DENKU_CD <> 'B14' AND ")
                hSQL.AppendLine(" R31.DENKU_CD <> 'B13' AND ")
                ' Rental-side source: HIN_SYU_BNR at or above Kaisi, the same code and slip
                ' exclusions, and no lower date bound.
                hSQL.AppendLine(" R31.HIN_SYU_BNR >= '" & FKDef.ecHin_SYU_BNR.Kaisi & "' AND ")
                hSQL.AppendLine(" R31.DEN_BNR_CD <>'' AND R31.DATA_NO <> 0 AND  ")
                hSQL.AppendLine(" R31.KAISYA_CD = '" & gstrKaiCd & "' ")
                hSQL.AppendLine(" GROUP BY R31.SOUKO_CD ,R31.HIN_CD ")
                hSQL.AppendLine(" ) AS R31_3 ON ")
                hSQL.AppendLine(" R31_3.HIN_CD = M52.HIN_CD AND ")
                hSQL.AppendLine(" R31_3.SOUKO_CD = M50.SOUKO_CD ")
            End If

            hSQL.AppendLine("WHERE ")
            ' Only items whose ZAIKO_YOUHI is Zaiko are listed, whatever moves exist for other
            ' items.
            hSQL.AppendLine("M52.ZAIKO_YOUHI = " & FKDef.genZaiko_YOUHI.Zaiko & " AND ")
            ' The warehouse filter applies here on M50 in both modes. The subqueries aggregate
            ' every warehouse and are matched to the pair by SOUKO_CD.
            If m_Joken.SoukoCd <> "" Then
                hSQL.AppendLine(" M50.SOUKO_CD = '" & SqlEsc(m_Joken.SoukoCd) & "' AND")
            End If
            If m_Joken.HinCd <> "" Then
                hSQL.AppendLine(" M52.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            End If
            If m_Joken.HinKbn1 <> "" Then
                hSQL.AppendLine(" M52.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
            End If
            If m_Joken.HinKbn2 <> "" Then
                hSQL.AppendLine(" M52.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
            End If
            If m_Joken.HinKbn3 <> "" Then
                hSQL.AppendLine(" M52.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
            End If
            If m_Joken.HinKbn4 <> "" Then
                hSQL.AppendLine(" M52.HIN_KBN4= '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
            End If
            If m_Joken.HinKbn5 <> "" Then
                hSQL.AppendLine(" M52.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
            End If
            hSQL.AppendLine(" M52.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Km sorts each warehouse's items by kana name HIN_KM; Cd and CdTanpin both fall to
            ' code order.
            Select Case m_Joken.Tyohyo
                Case TyohyoSyu.Km
                    hSQL.AppendLine("GROUP BY M50.SOUKO_CD, M50.SOUKO_RM, M52.HIN_CD, M52.HIN_NM, M52.HIN_KM, M52.HIN_RM ")
                    hSQL.AppendLine("ORDER BY M50.SOUKO_CD, M52.HIN_KM ")          'カナ順で並べる
                Case Else
                    hSQL.AppendLine("GROUP BY M50.SOUKO_CD, M50.SOUKO_RM, M52.HIN_CD, M52.HIN_NM, M52.HIN_KM, M52.HIN_RM ")
                    hSQL.AppendLine("ORDER BY M50.SOUKO_CD, M52.HIN_CD ")          'コード順で並べる
            End Select

            ' Fills the caller's DataSet, not m_ds, so the balances and the "Hassei" detail rows
            ' end up in separate DataSets.
            If gcnnMain.ExecuteAdapter(hSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "残高の取得に失敗しました"
                GoTo exit_try
            End If


            rtn = 0
        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name

        End Try

exit_try:
        GetZandaka = rtn

    End Function
    ''' <summary>
    ''' 指定年月日時点の倉庫商品単品残高をDatasetから取得　帳簿在庫による
    ''' </summary>
    ''' <param name="PO_ds">DataSet</param>
    ''' <param name="PO_ErrMsg">エラーMSG</param>
    ''' <returns>取得結果 (True:成功/False:失敗) </returns>
    Public Function GetZandaka_Tanpin_Chobo(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try
            PO_ErrMsg = ""
            hSQL.Length = 0

            '単品在庫関連テーブルから残高を取得
            hSQL.Length = 0
            ' Per-unit opening balances, one row per warehouse, item and KANRI_NO. A UNION ALL of
            ' a presence part (rows inside the period, each adding 0) and a quantity part (rows
            ' before KikanFr, each adding SUR) is summed per key. A unit that only moves inside
            ' the period therefore still gets a row with balance 0. Results go into table "Tanpin"
            ' of PO_ds.
            hSQL.AppendLine("SELECT ")
            hSQL.AppendLine(" SOUKO_CD, ")       '倉庫
            hSQL.AppendLine(" HIN_CD, ")       '商品コード
            hSQL.AppendLine(" KANRI_NO, ")     '管理No
            hSQL.AppendLine(" SUM(START_ZAN_SUR) AS START_ZAN_SUR ")
            hSQL.AppendLine("FROM ")
            hSQL.AppendLine("(")
            ' j 0 writes the presence SELECT and j 1 the quantity SELECT after UNION ALL. Both
            ' share the item, unit, category, warehouse and company conditions appended after the
            ' date test.
            For j As Integer = 0 To 1
                If j = 0 Then
                    hSQL.AppendLine(" /* 期間内発生レコードがあれば取得。レコードだけがほしいので数量は取得しない*/")
                Else
                    hSQL.AppendLine(" ")
                    hSQL.AppendLine(" UNION ALL ")
                    hSQL.AppendLine(" /* 開始残高数量を取得。*/")
                End If

                '商品在庫関連テーブルの残高が出せる数量を取得
                hSQL.AppendLine("SELECT ")
                hSQL.AppendLine(" R31.SOUKO_CD, ")              '倉庫コード
                hSQL.AppendLine(" R31.HIN_CD, ")              '商品コード
                hSQL.AppendLine(" R31.KANRI_NO, ")            '管理No
                If j = 0 Then
                    ' A unit with SUR +1 and -1 before the period and one move inside it sums to 0
                    ' + 1 - 1 = 0 and is listed. A unit with no qualifying rows up to KikanTo is
                    ' not listed.
                    hSQL.AppendLine(" 0 AS START_ZAN_SUR  ")    '累計残高　期間内発生ならば開始残高は
                Else
                    hSQL.AppendLine(" R31.SUR AS START_ZAN_SUR  ")    '累計残高
                End If
                hSQL.AppendLine("FROM ")
                hSQL.AppendLine(" R31_SOUKO_HIN AS R31 ")
                hSQL.AppendLine("WHERE ")
                If j = 0 Then                                     '期間条件が入るタイミングは期間内発生
                    If m_Joken.Hiduke = FKDef.genmZaikoKjn.DenYmd Then   '伝票日付が期間内
                        hSQL.AppendLine(" R31.DEN_YMD >= '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                        hSQL.AppendLine(" R31.DEN_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' AND ")
                    Else                                         '入出庫日付が期間内
                        hSQL.AppendLine(" R31.INOUT_YMD >= '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                        hSQL.AppendLine(" R31.INOUT_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' AND ")
                    End If
                Else                                              '期間条件が入るタイミングは開始残高
                    If m_Joken.Hiduke = FKDef.genmZaikoKjn.DenYmd Then   '伝票日付
                        ' The gunyZAIKO_KAISI_YMD lower bound is added only in ledger mode;
                        ' otherwise the quantity part sums every earlier qualifying row.
                        If m_Joken.ZaikoHyoji = ZaikoHyouji.CyoboZaiko Then  '伝票日付の帳簿
                            hSQL.AppendLine(" R31.DEN_YMD >= '" & FK01.gunyZAIKO_KAISI_YMD & "' AND ")
                        End If
                        hSQL.AppendLine(" R31.DEN_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                    Else                                              '入出庫日付
                        If m_Joken.ZaikoHyoji = ZaikoHyouji.CyoboZaiko Then     '入出庫日付の帳簿
                            hSQL.AppendLine(" R31.INOUT_YMD >= '" & FK01.gunyZAIKO_KAISI_YMD & "' AND ")
                        End If
                        hSQL.AppendLine(" R31.INOUT_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                    End If
                End If

                If m_Joken.HinCd <> "" Then
                    hSQL.AppendLine(" R31.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
                End If
                If m_Joken.KanriNo <> "" Then
                    hSQL.AppendLine(" R31.KANRI_NO = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
                End If
                ' The same category list as GetZandaka's ledger branch, applied to both parts.
                hSQL.AppendLine(" (")
                hSQL.AppendLine(" R31.DEN_BNR_CD IN ('', '1','5','7') OR ")
                hSQL.AppendLine(" R31.DENKU_CD IN ('812','813', ")
                hSQL.AppendLine("                  'B13','B14') ")
                hSQL.AppendLine(" ) AND ")

                If m_Joken.SoukoCd <> "" Then
                    hSQL.AppendLine(" R31.SOUKO_CD = '" & SqlEsc(m_Joken.SoukoCd) & "' AND")
                End If
                hSQL.AppendLine(" R31.KAISYA_CD = '" & gstrKaiCd & "' ")
            Next
            hSQL.AppendLine(") AS A ")

            ' Grouping by the three key columns makes each key unique, which the primary key set
            ' below relies on.
            hSQL.AppendLine("GROUP BY SOUKO_CD, HIN_CD, KANRI_NO ")
            hSQL.AppendLine("ORDER BY SOUKO_CD, HIN_CD, KANRI_NO ")

            If gcnnMain.ExecuteAdapter(hSQL.ToString, PO_ds, "Tanpin") < 0 Then
                PO_ErrMsg = "単品の残高取得に失敗しました"
                GoTo exit_try
            End If
            ' A key on warehouse, item and unit number lets a caller look up one unit's balance
            ' with Rows.Find. Setting it requires those columns to be unique and non-null across
            ' the rows; otherwise ADO.NET throws and the catch returns -255.
            PO_ds.Tables("Tanpin").PrimaryKey = New DataColumn() _
                                {PO_ds.Tables("Tanpin").Columns("SOUKO_CD"), _
                                 PO_ds.Tables("Tanpin").Columns("HIN_CD"), _
                                 PO_ds.Tables("Tanpin").Columns("KANRI_NO")}

            rtn = 0
        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name

        End Try

exit_try:
        GetZandaka_Tanpin_Chobo = rtn

    End Function
    ''' <summary>
    ''' 指定年月日時点の倉庫商品単品残高をDatasetから取得　営業在庫による
    ''' </summary>
    ''' <param name="PO_ds">DataSet</param>
    ''' <param name="PO_ErrMsg">エラーMSG</param>
    ''' <returns>取得結果 (True:成功/False:失敗) </returns>
    Public Function GetZandaka_Tanpin_Eigyo(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim hSQL As New StringBuilder
        Dim rtn As Integer
        rtn = -255

        Try
            PO_ErrMsg = ""
            hSQL.Length = 0

            '単品在庫関連テーブルから残高を取得
            hSQL.Length = 0
            hSQL.AppendLine("SELECT ")
            hSQL.AppendLine(" SOUKO_CD, ")       '倉庫
            hSQL.AppendLine(" HIN_CD, ")       '商品コード
            hSQL.AppendLine(" KANRI_NO, ")     '管理No
            hSQL.AppendLine(" SUM(START_ZAN_SUR) AS START_ZAN_SUR ")
            hSQL.AppendLine("FROM ")
            hSQL.AppendLine("(")
            '開始1は期間内発生レコードがあれば取得。レコードだけがほしいので数量は取得しない。
            '開始2から4までは開始在庫の取得
            For j As Integer = 0 To 3
                If j = 0 Then
                    hSQL.AppendLine(" /* 期間内発生レコードがあれば取得。レコードだけがほしいので数量は取得しない*/")
                Else
                    hSQL.AppendLine(" ")
                    hSQL.AppendLine(" UNION ALL ")
                    hSQL.AppendLine(" /* 開始残高数量を取得*/")
                End If

                '商品在庫関連テーブルの残高が出せる数量を取得
                hSQL.AppendLine("SELECT ")
                hSQL.AppendLine(" R31.SOUKO_CD, ")              '倉庫コード
                hSQL.AppendLine(" R31.HIN_CD, ")              '商品コード
                hSQL.AppendLine(" R31.KANRI_NO, ")            '管理No
                If j = 0 Then
                    hSQL.AppendLine(" 0 AS START_ZAN_SUR  ")    '累計残高　期間内発生ならば開始残高は
                Else
                    ' A unit with opening 1 from branch 1 and a sales-side -1 from branch 2 sums
                    ' to 0 + 1 - 1 = 0.
                    hSQL.AppendLine(" R31.SUR AS START_ZAN_SUR  ")    '累計残高
                End If
                hSQL.AppendLine("FROM ")
                hSQL.AppendLine(" R31_SOUKO_HIN AS R31 ")
                hSQL.AppendLine("WHERE ")
                ' The three quantity branches mirror the three sources in GetZandaka's sales-side
                ' branch. Branch 1 is opening stock or DEN_BNR_CD 'A' with no lower date bound.
                ' Branch 2 is HIN_SYU_BNR below Kaisi from gunyZAIKO_KAISI_YMD onward with a slip link. Branch 3 is
                ' HIN_SYU_BNR at or above Kaisi with a slip link. If a condition changes on one
                ' side and not the other, the per-unit and per-item balances drift apart.
                Select Case j
                    Case 0
                        If m_Joken.Hiduke = FKDef.genmZaikoKjn.DenYmd Then   '伝票日付が期間内
                            hSQL.AppendLine(" R31.DEN_YMD >= '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                            hSQL.AppendLine(" R31.DEN_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' AND ")
                        Else                                         '入出庫日付が期間内
                            hSQL.AppendLine(" R31.INOUT_YMD >= '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                            hSQL.AppendLine(" R31.INOUT_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' AND ")
                        End If
                    Case 1
                        If m_Joken.Hiduke = FKDef.genmZaikoKjn.DenYmd Then   '伝票日付
                            hSQL.AppendLine(" R31.DEN_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                        Else                                              '入出庫日付
                            hSQL.AppendLine(" R31.INOUT_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                        End If
                        hSQL.AppendLine("(R31.HIN_SYU_BNR = " & FKDef.ecHin_SYU_BNR.KaiSiZaiko & " OR R31.DEN_BNR_CD = 'A') AND  ")
                    ' Sales part: HIN_SYU_BNR below Kaisi, from gunyZAIKO_KAISI_YMD onward,
                    ' excluding opening rows and rows without a slip category or number.
                    Case 2
                        If m_Joken.Hiduke = FKDef.genmZaikoKjn.DenYmd Then   '伝票日付
                            hSQL.AppendLine(" R31.DEN_YMD >= '" & FK01.gunyZAIKO_KAISI_YMD & "' AND ")
                            hSQL.AppendLine(" R31.DEN_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                        Else                                              '入出庫日付
                            hSQL.AppendLine(" R31.INOUT_YMD >= '" & FK01.gunyZAIKO_KAISI_YMD & "' AND ")
                            hSQL.AppendLine(" R31.INOUT_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                        End If
                        hSQL.AppendLine(" R31.HIN_SYU_BNR <> " & FKDef.ecHin_SYU_BNR.KaiSiZaiko & " AND  ")
                        hSQL.AppendLine(" R31.DEN_BNR_CD <> 'A' AND  ")
                        hSQL.AppendLine(" R31.HIN_SYU_BNR < '" & FKDef.ecHin_SYU_BNR.Kaisi & "' AND  ")
                        hSQL.AppendLine(" R31.DEN_BNR_CD <>'' AND R31.DATA_NO <> 0 AND  ")
                    Case Else
                        If m_Joken.Hiduke = FKDef.genmZaikoKjn.DenYmd Then   '伝票日付
                            hSQL.AppendLine(" R31.DEN_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                        Else                                              '入出庫日付
                            hSQL.AppendLine(" R31.INOUT_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
                        End If
                        hSQL.AppendLine(" R31.HIN_SYU_BNR >= '" & FKDef.ecHin_SYU_BNR.Kaisi & "' AND ")
                        hSQL.AppendLine(" R31.DEN_BNR_CD <>'' AND R31.DATA_NO <> 0 AND  ")
                End Select

                If m_Joken.HinCd <> "" Then
                    hSQL.AppendLine(" R31.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
                End If
                If m_Joken.KanriNo <> "" Then
                    hSQL.AppendLine(" R31.KANRI_NO = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
                End If
                ' These exclusions are appended for every j, the presence part included. In sales
                ' mode, a return or exchange ledger move (812, 813, B13, B14) inside the period
                ' therefore does not make a unit appear on its own.
                hSQL.AppendLine(" R31.DENKU_CD <> '813' AND ")
                hSQL.AppendLine(" R31.DENKU_CD <> '812' AND ")
                hSQL.AppendLine(" R31.DENKU_CD <> 'B14' AND ")
                hSQL.AppendLine(" R31.DENKU_CD <> 'B13' AND ")

                If m_Joken.SoukoCd <> "" Then
                    hSQL.AppendLine(" R31.SOUKO_CD = '" & SqlEsc(m_Joken.SoukoCd) & "' AND")
                End If
                hSQL.AppendLine(" R31.KAISYA_CD = '" & gstrKaiCd & "' ")
            Next
            hSQL.AppendLine(") AS A ")

            hSQL.AppendLine("GROUP BY SOUKO_CD, HIN_CD, KANRI_NO ")
            hSQL.AppendLine("ORDER BY SOUKO_CD, HIN_CD, KANRI_NO ")

            If gcnnMain.ExecuteAdapter(hSQL.ToString, PO_ds, "Tanpin") < 0 Then
                PO_ErrMsg = "単品の残高取得に失敗しました"
                GoTo exit_try
            End If
            ' Same three-column key as GetZandaka_Tanpin_Chobo, so either result can be searched
            ' the same way.
            PO_ds.Tables("Tanpin").PrimaryKey = New DataColumn() _
                                {PO_ds.Tables("Tanpin").Columns("SOUKO_CD"), _
                                 PO_ds.Tables("Tanpin").Columns("HIN_CD"), _
                                 PO_ds.Tables("Tanpin").Columns("KANRI_NO")}

            rtn = 0
        Catch ex As Exception
            'ビジネスロジック層で発生したエラーをキャッチ

            Dim st As New StackTrace()   '発生元のメソッドを取得するため
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name

        End Try

exit_try:
        GetZandaka_Tanpin_Eigyo = rtn

    End Function
    ''' <summary>
    ''' 打ち出し条件
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure Joken

        ''' <summary>
        ''' Cd blanks the aliased HIN_KM column and sorts by code in GetZandaka; Km sorts by kana.
        ''' </summary>
        Public Tyohyo As TyohyoSyu              '帳票種類
        ''' <summary>
        ''' KikanFr and KikanTo are spliced as quoted strings into every date test. The detail
        ''' readers include both ends (BETWEEN, or &gt;= and &lt;=), while the balance functions
        ''' take only rows strictly before KikanFr.
        ''' </summary>
        Public KikanFr As String                '期間
        Public KikanTo As String                '期間
        ''' <summary>
        ''' An empty or Nothing SoukoCd means no warehouse filter in every query; the same holds for
        ''' HinCd, KanriNo and HinKbn1 to HinKbn5.
        ''' </summary>
        Public SoukoCd As String                '倉庫コード
        Public HinCd As String                  '品名コード
        Public KanriNo As String                '管理No
        ''' <summary>
        ''' Chooses which move readers GetData runs and which balance formula GetZandaka and the
        ''' Tanpin functions use.
        ''' </summary>
        Public ZaikoHyoji As ZaikoHyouji        '在庫表示
        Public HinKbn1 As String                '品区分1
        Public HinKbn2 As String                '品区分2
        Public HinKbn3 As String                '品区分3
        Public HinKbn4 As String                '品区分4
        Public HinKbn5 As String                '品区分5
        ''' <summary>
        ''' Chooses between DEN_YMD and INOUT_YMD/HAIT_YMD in ReadKaisi, ReadSir, ReadUri_Hanbai,
        ''' ReadJokyaku and the balance functions. The other readers date their rows by their own
        ''' fixed column.
        ''' </summary>
        Public Hiduke As FKDef.genmZaikoKjn     '日付区分　伝票日付か入出庫日付か
        ''' <summary>
        ''' When True, GetData adds the D41/D42 inbound and outbound slip rows.
        ''' </summary>
        Public NskData As Boolean               '入出庫表示(旧除却データ表示に変更）
        Public Jogai_Hassei0 As Boolean
        Public Jogai_EndZan0 As Boolean
        Public Jogai_All0 As Boolean
        ''' <summary>
        ''' Resets every field: code-order report, no filters, ledger mode, date basis from
        ''' FK01.gunyZAIKO_KJN, slip rows included and all Jogai flags off. Without this call the
        ''' string fields are Nothing, which the queries treat as no filter, and ZaikoHyoji is 0
        ''' (EigyoZaiko) while NskData is False.
        ''' </summary>
        Public Sub Initialize()

            Tyohyo = TyohyoSyu.Cd
            KikanFr = ""
            KikanTo = ""
            SoukoCd = ""
            HinCd = ""
            KanriNo = ""
            ZaikoHyoji = ZaikoHyouji.CyoboZaiko
            HinKbn1 = ""
            HinKbn2 = ""
            HinKbn3 = ""
            HinKbn4 = ""
            HinKbn5 = ""
            ' The date basis default comes from the shared FK01 setting rather than a fixed value.
            Hiduke = FK01.gunyZAIKO_KJN
            NskData = True
            Jogai_Hassei0 = False
            Jogai_EndZan0 = False
            Jogai_All0 = False

        End Sub
    End Structure

    ''' <summary>
    ''' 帳票種類
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum TyohyoSyu As Integer
        ''' <summary>
        ''' Code order; in GetZandaka the aliased HIN_KM column is left blank.
        ''' </summary>
        Cd = 0
        ''' <summary>
        ''' Kana order: GetZandaka sorts by warehouse, then HIN_KM.
        ''' </summary>
        Km = 1
        ''' <summary>
        ''' Has no case of its own in GetZandaka, so it sorts in code order, and HIN_KM is filled
        ''' because only Cd blanks it.
        ''' </summary>
        CdTanpin = 2
    End Enum

    ''' <summary>
    ''' 在庫表示方法 0:営業在庫   1:帳簿在庫 
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ZaikoHyouji As Integer
        ''' <summary>
        ''' Sales-mode stock: the shipment, return, exchange and repair readers, and the
        ''' three-source opening balance.
        ''' </summary>
        EigyoZaiko = 0
        ''' <summary>
        ''' Ledger stock: the R31 return and exchange moves and the single-sum balance with a
        ''' gunyZAIKO_KAISI_YMD lower bound; Joken.Initialize sets this value.
        ''' </summary>
        CyoboZaiko = 1
    End Enum

    ''' <summary>
    '''   伝票種類インデックス
    ''' </summary>
    Public Enum denTypeNo
        ''' <summary>
        ''' Each reader concatenates one of these numbers into its SQL as DENPYO_TYPE, so
        ''' renumbering a member changes the values in the "Hassei" rows. ReadKaisi writes
        ''' KaisiZaiko, ReadSir Sir, ReadNsk_Nyuko Nyuko, ReadUri_Henk Henk, ReadUri_Henk_Cyobo the
        ''' two HenkChobo values, and ReadUri_KokanNyuko KokanNyuko. ReadUri_Kokan_Cyobo writes the
        ''' two KokanChobo values, ReadSyr_Nyuko RepareIn, ReadUri_Syukka Kasi, ReadUri_KokanSyukko
        ''' KokanSyukko, ReadUri_Hanbai Uri, ReadNsk_Syukko Syukko, ReadSyr_Syukko RepareOut and
        ''' ReadJokyaku Jokyaku.
        ''' </summary>
        KaisiZaiko = 0          ' 開始在庫
        Sir = 1                 ' 仕入
        Nyuko = 2               ' 入庫
        Henk = 3                ' 返品 
        HenkChoboSyu = 4        ' 返品による出庫
        HenkChoboNyu = 5        ' 返品による入庫
        KokanNyuko = 6          ' 交換入庫
        KokanChoboSyu = 7       ' 交換による出庫
        KokanChoboNyu = 8       ' 交換による入庫
        RepareIn = 9            ' 修理入庫
        Kasi = 10               ' 売上貸し
        KokanSyukko = 11        ' 交換出庫
        Uri = 12                ' 売上
        Syukko = 13             ' 出庫
        RepareOut = 14          ' 修理出庫
        Jokyaku = 15            ' 除却
    End Enum

End Module
