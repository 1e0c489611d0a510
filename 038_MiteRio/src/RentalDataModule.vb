' Builds a day-by-day rental chart. GetData turns the period in m_Joken into one typKikan per day
' in m_kikanList and runs up to three SQL queries: order lines, items still out on rent, and items
' fully returned. It merges their rows into one DataUnit table and has SetRentalData turn that
' table into m_meiRent. Each query stores its result in m_ds under a C_TABLE_ name, and the merge
' and SetRentalData find the tables by those names. m_meiRent holds, for each key, a heading row
' followed by its detail rows, each with a 0/1 flag per day. Each data function returns 0 on
' success and -255 on failure, with the reason in PO_ErrMsg.
Option Strict On

Module RentalDataModule
    ''' <summary>
    ''' Working DataSet for one GetData run. It is recreated at the start of the run and disposed
    ''' and set to Nothing in its Finally, so the query functions and SetRentalData can only use it
    ''' while GetData is running.
    ''' </summary>
    Private m_ds As DataSet
    ''' <summary>
    ''' Result of the last GetData: heading and detail rows in the order SetRentalData adds them. A
    ''' new list is made on each run, so a run that fails part way leaves only the rows added before
    ''' the failure.
    ''' </summary>
    Public m_meiRent As List(Of OneLine)

    ''' <summary>
    ''' Names under which the query results and the merged table are stored in m_ds; the query calls
    ''' and the later lookups in GetData and SetRentalData must use the same constant for a table to
    ''' be found.
    ''' </summary>
    Public Const C_TABLE_KAISI_ZAN As String = "KaisiZan"
    Public Const C_TABLE_RUI As String = "HinRui"
    Public Const C_TABLE_JYU As String = "JyuZan"
    Public Const C_TABLE_KASI As String = "Kasi"
    Public Const C_TABLE_SUMI As String = "Sumi"
    Public Const C_TABLE_UNIT As String = "DataUnit"
    Public m_keizokuUri As Decimal
    Public m_keizokuSir As Decimal
    Public m_keizokuSyuri As Decimal
    Public m_zanJyu As Decimal
    Public m_zanHtu As Decimal
    ''' <summary>
    ''' One entry per day of the search period in date order, rebuilt by GetData; every KASI_FL list
    ''' in m_meiRent is indexed in step with it.
    ''' </summary>
    Public m_kikanList As New List(Of typKikan)
    ''' <summary>
    ''' Search criteria, read through m_Joken. Empty code strings mean no filter. Syokai picks the
    ''' row sets (0 all, 1 order lines only, otherwise rentals and returns). Syuyaku 0 keys rows by
    ''' product, other values by customer. Tanpin 0 appends KIKAKU or the site code to the key in
    ''' brackets. SyuZan, SyuKasi and SyuSumi set to 0 empty their set.
    ''' </summary>
    Public Structure Joken
        Public KikanFr As String
        Public KikanTo As String
        Public HinCd As String
        Public KanriNo As String
        Public HinBnrCd1 As String
        Public SoukoCd As String
        Public TokskCd As String
        Public Syuyaku As Integer
        Public Syokai As Integer
        Public SyuMit As Integer
        Public SyuZan As Integer
        Public SyuKasi As Integer
        Public SyuSumi As Integer
        Public HaitYmd As String
        Public EndYmd As String
        Public Meisai As Integer
        Public Tanpin As Integer

        ''' <summary>
        ''' Parsed forms of KikanFr and KikanTo; GetData walks the days with these, while the SQL
        ''' compares the string forms, so set the period through SetKikanFr and SetKikanTo to keep
        ''' both in step.
        ''' </summary>
        Public dateKikanFr As DateTime
        Public dateKikanTo As DateTime

        ''' <summary>
        ''' Resets the filters and flags to empty or 0; dateKikanFr and dateKikanTo are left as they
        ''' were.
        ''' </summary>
        Public Sub Initialize()
            KikanFr = ""
            KikanTo = ""
            HinCd = ""
            KanriNo = ""
            HinBnrCd1 = ""
            SoukoCd = ""
            TokskCd = ""
            Syuyaku = 0
            Syokai = 0
            SyuMit = 0
            SyuZan = 0
            SyuKasi = 0
            SyuSumi = 0
            HaitYmd = ""
            EndYmd = ""
            Meisai = 0
            Tanpin = 0
        End Sub

#Region "メソッド"
        ''' <summary>
        ''' Stores the start string and its parsed DateTime together; SetKikanTo does the same for
        ''' the end.
        ''' </summary>
        Public Sub SetKikanFr(PI_ymd As String)
            KikanFr = PI_ymd
            dateKikanFr = DateUtil.Com06_ToDate(KikanFr, False)
        End Sub
        Public Sub SetKikanTo(PI_ymd As String)
            KikanTo = PI_ymd
            dateKikanTo = DateUtil.Com06_ToDate(KikanTo, False)
        End Sub
#End Region
    End Structure

    ''' <summary>
    ''' One day column of the chart.
    ''' </summary>
    Public Structure typKikan
        Public Ymd As String
        Public dateYmd As DateTime
        Public Youbi As String
        Public ColSpan As Long

        ''' <summary>
        ''' PI_ColSpan is the number of day columns the month heading starting on this day covers;
        ''' it stays -1 for a day that is not the first listed day of its month.
        ''' </summary>
        Public Sub Initialize(PI_date As DateTime, Optional PI_ColSpan As Long = -1)
            dateYmd = PI_date
            ' Invariant format info keeps the yyyyMMdd text independent of the current culture, so
            ' it compares as text with the stored yyyyMMdd dates in SetRentalData.
            Ymd = PI_date.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            Select Case PI_date.DayOfWeek
                Case DayOfWeek.Monday
                    Youbi = "月"
                Case DayOfWeek.Tuesday
                    Youbi = "火"
                Case DayOfWeek.Wednesday
                    Youbi = "水"
                Case DayOfWeek.Thursday
                    Youbi = "木"
                Case DayOfWeek.Friday
                    Youbi = "金"
                Case DayOfWeek.Saturday
                    Youbi = "土"
                Case DayOfWeek.Sunday
                    Youbi = "日"
            End Select
            ColSpan = PI_ColSpan
        End Sub
    End Structure


    ''' <summary>
    ''' One output row. A heading row fills only JYU_NO, KEY_CD and KEY_NM and leaves DATA_SYU
    ''' empty. A detail row carries one source row, with DATA_SYU holding the set label from its
    ''' query.
    ''' </summary>
    Public Structure OneLine
        Public DATA_SYU As String
        Public DATA_NO As Integer
        Public JYU_NO As String
        Public KEY_CD As String
        Public KEY_NM As String
        Public HIN_CD As String
        Public HIN_NM As String
        Public TOKSK_CD As String
        Public TOKSK_NM As String
        Public GENBA_NM As String
        Public KANRI_NO As String
        Public HAIT_YMD As String
        Public HENK_YMD As String
        Public ALL_HENK_YMD As String
        Public END_YMD As String
        Public SOUKO_CD As String
        Public SOUKO_RM As String
        Public HIN_SYU_RM As String
        Public SUR As Decimal
        Public SUMI_SUR As Decimal
        Public ZAN_SUR As Decimal

        ''' <summary>
        ''' One 0/1 per m_kikanList entry, same order: 1 when the row covers that day, or on a
        ''' heading when any row of its key does.
        ''' </summary>
        Public KASI_FL As List(Of Integer)
        Public memo As List(Of String)

        ''' <summary>
        ''' Resets every field and gives both lists new instances; a New OneLine has Nothing lists,
        ''' so this must run before flags are added.
        ''' </summary>
        Public Sub Initialize()
            DATA_SYU = ""
            DATA_NO = 0
            JYU_NO = ""
            KEY_CD = ""
            KEY_NM = ""
            HIN_CD = ""
            HIN_NM = ""
            TOKSK_CD = ""
            TOKSK_NM = ""
            GENBA_NM = ""
            KANRI_NO = ""
            HAIT_YMD = ""
            HENK_YMD = ""
            ALL_HENK_YMD = ""
            END_YMD = ""
            SOUKO_CD = ""
            SOUKO_RM = ""
            HIN_SYU_RM = ""
            SUR = 0
            SUMI_SUR = 0
            ZAN_SUR = 0
            KASI_FL = New List(Of Integer)
            memo = New List(Of String)
        End Sub

    End Structure
#Region "データ取得"
    ''' <summary>
    ''' Runs one full load: builds the day list, runs the queries chosen by Syokai, merges their
    ''' rows and builds m_meiRent. Child failures stop the run with their message kept in PO_ErrMsg.
    ''' </summary>
    Public Function GetData(ByRef PO_ErrMsg As String) As Integer
        Dim Ret As Integer = -255

        Try
            PO_ErrMsg = ""
            ' Fresh DataSet and result list for each run; the queries below add their tables to
            ' m_ds.
            m_ds = New DataSet
            m_meiRent = New List(Of OneLine)

            ' Cleared so the day list always matches the current period.
            m_kikanList.Clear()

            Dim BeforeMonth As Integer

            Dim ymd As DateTime
            ymd = m_Joken.dateKikanFr
            ' Stops only when ymd equals dateKikanTo, so the end date is never listed and a start
            ' equal to the end gives no days; the start must not lie after the end.
            While ymd <> m_Joken.dateKikanTo
                Dim Kikan As New typKikan
                ' BeforeMonth starts at 0, so the first day always opens a month heading, and each
                ' later change of month opens another.
                If BeforeMonth <> ymd.Month Then
                    Dim monthEnd As DateTime
                    ' Last day of ymd's month: first day of the next month minus one day, e.g.
                    ' 2024-02-10 gives 2024-02-29.
                    monthEnd = New DateTime(ymd.AddMonths(1).Year, ymd.AddMonths(1).Month, 1).AddDays(-1)
                    If monthEnd < m_Joken.dateKikanTo Then
                        ' The month ends before the period end, so the span counts days from ymd
                        ' through month end inclusive, e.g. 2024-03-15 to 2024-03-31 gives 16 + 1
                        ' = 17.
                        Kikan.Initialize(ymd, DateDiff(DateInterval.Day, ymd, monthEnd) + 1)
                    Else
                        ' The month reaches the period end, and there is no +1 because the end
                        ' date is not listed; e.g. 2024-04-01 with end 2024-04-10 gives 9,
                        ' matching days 1 to 9 that the loop adds.
                        Kikan.Initialize(ymd, DateDiff(DateInterval.Day, ymd, m_Joken.dateKikanTo))
                    End If
                    BeforeMonth = ymd.Month
                Else
                    ' Days inside a month keep ColSpan -1.
                    Kikan.Initialize(ymd)
                End If
                m_kikanList.Add(Kikan)
                ymd = ymd.AddDays(1)
            End While

            '受注残データの読み込み
            If m_Joken.Syokai = 0 Or m_Joken.Syokai = 1 Then
                ' Exit Try leaves Ret at -255 and keeps the message set by the query function; the
                ' Finally still disposes m_ds.
                If GetJyuZan(PO_ErrMsg) < 0 Then Exit Try
            End If

            '売上データの読み込み
            If m_Joken.Syokai = 0 Or m_Joken.Syokai = 2 Then
                ' Both the rental and returned queries must succeed before the merge.
                If GetUri_Kasi(PO_ErrMsg) < 0 Then Exit Try
                If GetUri_Sumi(PO_ErrMsg) < 0 Then Exit Try
            End If

            Dim tbl As DataTable
            ' Clone copies only the columns of the first set. ImportRow then copies each row's
            ' values into them by column name, which works because all three queries select the
            ' same column list.
            If m_Joken.Syokai = 0 Then
                tbl = m_ds.Tables(C_TABLE_JYU).Clone
                tbl.TableName = C_TABLE_UNIT
                ' Rows are appended set by set; their order here does not matter, since
                ' SetRentalData sorts the merged table.
                For i = 0 To m_ds.Tables(C_TABLE_JYU).Rows.Count - 1
                    tbl.ImportRow(m_ds.Tables(C_TABLE_JYU).Rows(i))
                Next
                For i = 0 To m_ds.Tables(C_TABLE_KASI).Rows.Count - 1
                    tbl.ImportRow(m_ds.Tables(C_TABLE_KASI).Rows(i))
                Next
                For i = 0 To m_ds.Tables(C_TABLE_SUMI).Rows.Count - 1
                    tbl.ImportRow(m_ds.Tables(C_TABLE_SUMI).Rows(i))
                Next
            ElseIf m_Joken.Syokai = 1 Then
                tbl = m_ds.Tables(C_TABLE_JYU).Clone
                tbl.TableName = C_TABLE_UNIT
                For i = 0 To m_ds.Tables(C_TABLE_JYU).Rows.Count - 1
                    tbl.ImportRow(m_ds.Tables(C_TABLE_JYU).Rows(i))
                Next
            Else
                tbl = m_ds.Tables(C_TABLE_KASI).Clone
                tbl.TableName = C_TABLE_UNIT
                For i = 0 To m_ds.Tables(C_TABLE_KASI).Rows.Count - 1
                    tbl.ImportRow(m_ds.Tables(C_TABLE_KASI).Rows(i))
                Next
                For i = 0 To m_ds.Tables(C_TABLE_SUMI).Rows.Count - 1
                    tbl.ImportRow(m_ds.Tables(C_TABLE_SUMI).Rows(i))
                Next
            End If
            ' Added under C_TABLE_UNIT so SetRentalData can find it in m_ds.
            m_ds.Tables.Add(tbl)

            ' Must run here, before the Finally disposes m_ds.
            If SetRentalData(PO_ErrMsg) < 0 Then Exit Try

            Ret = 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method itself, so the message names this
            ' method, not the frame where the exception arose.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString() & vbNewLine & sf.GetMethod.Name
        Finally
            ' Runs on success and failure alike, so the query tables are gone once GetData
            ' returns; only m_meiRent and m_kikanList keep the results.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
        End Try

        Return Ret
    End Function

    ''' <summary>
    ''' Builds and runs the order-line query (label 受残, JYU_URI_FL 2) and stores the rows in m_ds as
    ''' C_TABLE_JYU. SUR is the ordered quantity, SUMI_SUR the shipped total and ZAN_SUR their
    ''' difference. m_ds must already exist, as it does inside GetData.
    ''' </summary>
    Public Function GetJyuZan(ByRef PO_ErrMsg As String) As Integer
        Dim cmd As New System.Text.StringBuilder
        Dim Ret As Integer = -255

        Try
            PO_ErrMsg = ""

            cmd.Length = 0
            cmd.AppendLine("SELECT ")
            cmd.AppendLine(" '受残' AS DATA_SYU, ")
            ' JYU_URI_FL tells the sets apart (2 here, 3 rentals, 4 returns) and is the last sort
            ' key in SetRentalData.
            cmd.AppendLine(" 2 AS JYU_URI_FL, ")

            ' KEY_CD decides grouping in SetRentalData. With Tanpin 0 a non-blank suffix is
            ' appended, e.g. product A100 with KIKAKU X1 gives 'A100 [X1]', and a blank KIKAKU
            ' leaves 'A100'.
            If m_Joken.Syuyaku = 0 Then
                If m_Joken.Tanpin = 0 Then
                    cmd.AppendLine(" CASE WHEN RTRIM(B.KIKAKU) = '' THEN ")
                    cmd.AppendLine(" RTRIM(B.HIN_CD) ELSE ")
                    cmd.AppendLine(" RTRIM(B.HIN_CD) + ' [' + RTRIM(B.KIKAKU)  + ']' END AS KEY_CD, ")
                    cmd.AppendLine(" RTRIM(ISNULL(M52.HIN_NM,'')) AS KEY_NM, ")
                Else
                    cmd.AppendLine(" RTRIM(B.HIN_CD) AS KEY_CD, ")
                    cmd.AppendLine(" RTRIM(ISNULL(M52.HIN_NM,'')) AS KEY_NM, ")
                End If
            Else
                If m_Joken.Tanpin = 0 Then
                    cmd.AppendLine(" CASE WHEN RTRIM(H.GENBA_CD) = '' THEN ")
                    cmd.AppendLine(" RTRIM(H.TOKSK_CD) ELSE ")
                    cmd.AppendLine(" RTRIM(H.TOKSK_CD) + ' [' + RTRIM(H.GENBA_CD)  + ']' END AS KEY_CD, ")
                    cmd.AppendLine(" CASE WHEN  RTRIM(ISNULL(GK.GENBA_NM1,'')) = '' AND  RTRIM(ISNULL(GK.GENBA_NM2,'')) = '' THEN ")
                    cmd.AppendLine(" ISNULL(RTRIM(TK.TOKSK_NM1),'') + ' ' + ISNULL(RTRIM(TK.TOKSK_NM2),'')  ELSE ")
                    cmd.AppendLine(" ISNULL(RTRIM(TK.TOKSK_NM1),'') + ' ' + ISNULL(RTRIM(TK.TOKSK_NM2),'')  + ' [' + RTRIM(ISNULL(GK.GENBA_NM1,'')) + ' ' +  RTRIM(ISNULL(GK.GENBA_NM2,'')) + '] ' END  AS KEY_NM, ")
                Else
                    cmd.AppendLine(" RTRIM(H.TOKSK_CD) AS KEY_CD, ")
                    cmd.AppendLine(" RTRIM(ISNULL(TK.TOKSK_NM1,'')) + ' ' + RTRIM(ISNULL(TK.TOKSK_NM2,'')) AS KEY_NM, ")
                End If
            End If
            ' TOKSK_NM and GENBA_NM come from the order header, while KEY_NM uses the customer and
            ' site masters.
            cmd.AppendLine(" RTRIM(H.TOKSK_CD) AS TOKSK_CD, ")
            cmd.AppendLine(" RTRIM(H.TOKSK_NM1) + ' ' + RTRIM(H.TOKSK_NM2) AS TOKSK_NM, ")
            cmd.AppendLine(" RTRIM(B.HIN_CD) AS HIN_CD, ")
            cmd.AppendLine(" RTRIM(B.HIN_NM1) AS HIN_NM, ")
            cmd.AppendLine(" RTRIM(B.KIKAKU) AS KANRI_NO, ")
            cmd.AppendLine(" RTRIM(H.GENBA_NM1) + ' ' + RTRIM(H.GENBA_NM2) AS GENBA_NM, ")
            cmd.AppendLine(" H.JDATA_NO AS JDATA_NO, ")
            cmd.AppendLine(" H.JYU_NO, ")
            cmd.AppendLine(" B.LINE_NO AS JLINE_NO, ")
            cmd.AppendLine(" B.SOUKO_CD, ")
            cmd.AppendLine(" H.HAIT_YMD, ")
            cmd.AppendLine(" B.HENK_YMD, ")
            ' Blank for this set; only returned rows carry a return date here.
            cmd.AppendLine(" '' AS ALL_HENK_YMD, ")
            ' END_YMD is the date SetRentalData treats as the last covered day; for order lines it
            ' is the line's HENK_YMD.
            cmd.AppendLine(" B.HENK_YMD AS END_YMD, ")
            cmd.AppendLine(" B.HIN_SYU_CD, ")
            cmd.AppendLine(" B.SUR, ")
            cmd.AppendLine(" IsNull(SYUKKA.URI_SUR,0) AS SUMI_SUR, ")
            cmd.AppendLine(" (B.SUR - IsNull(SYUKKA.URI_SUR,0)) AS ZAN_SUR, ")
            cmd.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM, ")
            cmd.AppendLine(" IsNull(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            cmd.AppendLine(" IsNull(TK.TOKSK_RM, '') AS TOKSK_RM ")
            cmd.AppendLine("FROM ")
            cmd.AppendLine("  D06_JYU_HD AS H ")
            cmd.AppendLine(" INNER JOIN D07_JYU_BD AS B ON ")
            ' Every table is restricted to the company code in ScreenUtil.gstrKaiCd, passed
            ' through EscapeSql.
            cmd.AppendLine("  B.JDATA_NO = H.JDATA_NO AND B.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
            cmd.AppendLine("  TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN M33_GENBA AS GK ON ")
            cmd.AppendLine("  GK.TOKSK_CD = H.TOKSK_CD AND GK.GENBA_CD = H.GENBA_CD AND GK.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            cmd.AppendLine("  SO.SOUKO_CD = B.SOUKO_CD AND SO.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            ' INNER JOIN, so order lines whose product has no M52_HIN record are left out.
            cmd.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
            cmd.AppendLine("  M52.HIN_CD = B.HIN_CD AND M52.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN M57_TANPIN AS M57 ON ")
            cmd.AppendLine("  M57.HIN_CD = B.HIN_CD AND M57.KANRI_NO = B.KIKAKU AND M57.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            cmd.AppendLine("  HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN (")
            ' Shipments are summed per JDATA_NO and JMEI_SEQ before the join, so each order line
            ' meets at most one row and SUMI_SUR is 0 when nothing has shipped.
            cmd.AppendLine("  SELECT JDATA_NO, JMEI_SEQ, SUM(URI_SUR) AS URI_SUR FROM D08_JYU_SYUKKA WHERE KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine("  GROUP BY JDATA_NO, JMEI_SEQ")
            cmd.AppendLine("  ) AS SYUKKA ON ")
            cmd.AppendLine("  SYUKKA.JDATA_NO = B.JDATA_NO AND SYUKKA.JMEI_SEQ = B.JMEI_SEQ ")
            cmd.AppendLine("WHERE ")
            ' Both this and the final H.KAISYA_CD condition must hold, so unless the company code
            ' is itself '99999' the query returns its columns with no rows; GetData still gets a
            ' JyuZan table to clone when SyuZan is 0.
            If m_Joken.Syokai = 2 Or m_Joken.SyuZan = 0 Then
                '相殺一覧でなかったら
                cmd.AppendLine(" H.KAISYA_CD = '99999' AND ")
            End If
            '出荷先以外の場合
            cmd.AppendLine(" B.SYUKKA_FL <> 1 AND ")
            cmd.AppendLine(" (B.DENKU_CD = '410' OR ")
            cmd.AppendLine("  B.DENKU_CD = '420') AND ")

            ' Optional filters. Each clause ends in AND, and the company condition at the end
            ' closes the chain, so any added filter must keep that trailing AND.
            If m_Joken.TokskCd <> "" Then
                cmd.AppendLine(" H.TOKSK_CD = '" & EscapeSql(m_Joken.TokskCd) & "' AND ")
            End If
            If m_Joken.HinCd <> "" Then
                cmd.AppendLine(" B.HIN_CD = '" & EscapeSql(m_Joken.HinCd) & "' AND ")
            End If
            If m_Joken.KanriNo <> "" Then
                cmd.AppendLine(" B.KIKAKU = '" & EscapeSql(m_Joken.KanriNo) & "' AND ")
            End If
            If m_Joken.HinBnrCd1 <> "" Then
                cmd.AppendLine(" M52.HIN_BNR_CD1 = '" & EscapeSql(m_Joken.HinBnrCd1) & "' AND ")
            End If
            If m_Joken.SoukoCd <> "" Then
                cmd.AppendLine("  B.SOUKO_CD = '" & EscapeSql(m_Joken.SoukoCd) & "' AND ")
            End If
            If m_Joken.HaitYmd <> "" Then
                cmd.AppendLine(" H.HAIT_YMD = '" & EscapeSql(m_Joken.HaitYmd) & "' AND ")
            End If
            If m_Joken.EndYmd <> "" Then
                cmd.AppendLine(" B.HENK_YMD = '" & EscapeSql(m_Joken.EndYmd) & "' AND ")
            End If

            cmd.AppendLine("  B.GYO_SYU_FL = 0 AND ")
            ' Comparing a LEFT JOIN column here drops rows with no M62_HIN_SYU match, since NULL
            ' never satisfies >= 101.
            cmd.AppendLine("  HNS.HIN_SYU_BNR >= 101 AND ") '101レコードのみ

            ' Period window on HAIT_YMD and HENK_YMD, compared as text. A line is kept if it
            ' starts before KikanFr (any end), starts within the period and ends on or after
            ' KikanFr, or has no end and starts by KikanTo. For 20240301–20240331, start 20240215
            ' with end 20240220 passes the first alternative; start 20240310 with end 20240225
            ' matches none.
            cmd.AppendLine(" (")
            cmd.AppendLine(" (RTRIM(B.HENK_YMD) <> '' AND " &
                                 " H.HAIT_YMD < '" & EscapeSql(m_Joken.KikanFr) & "' AND B.HENK_YMD < '" & EscapeSql(m_Joken.KikanFr) & "') OR ")
            cmd.AppendLine(" (RTRIM(B.HENK_YMD) <> '' AND " &
                                 " H.HAIT_YMD <= '" & EscapeSql(m_Joken.KikanFr) & "' AND '" & EscapeSql(m_Joken.KikanFr) & "' <= B.HENK_YMD AND B.HENK_YMD <= '" & EscapeSql(m_Joken.KikanTo) & "') OR ")
            cmd.AppendLine(" (RTRIM(B.HENK_YMD) <> '' AND " &
                                 " H.HAIT_YMD <= '" & EscapeSql(m_Joken.KikanFr) & "' AND '" & EscapeSql(m_Joken.KikanTo) & "' < B.HENK_YMD) OR ")
            cmd.AppendLine(" (RTRIM(B.HENK_YMD) <> '' AND " &
                                 "'" & EscapeSql(m_Joken.KikanFr) & "' <= H.HAIT_YMD AND H.HAIT_YMD <= '" & EscapeSql(m_Joken.KikanTo) & "' AND " &
                                 "'" & EscapeSql(m_Joken.KikanFr) & "' <= B.HENK_YMD AND B.HENK_YMD <= '" & EscapeSql(m_Joken.KikanTo) & "') OR ")
            cmd.AppendLine(" (RTRIM(B.HENK_YMD) <> '' AND " &
                                 "'" & EscapeSql(m_Joken.KikanFr) & "' <= H.HAIT_YMD AND H.HAIT_YMD <= '" & EscapeSql(m_Joken.KikanTo) & "' AND " &
                                 "'" & EscapeSql(m_Joken.KikanTo) & "' <= B.HENK_YMD) OR ")
            ' Lines with a blank HENK_YMD are open-ended and are kept if they start by the period
            ' end.
            cmd.AppendLine(" (RTRIM(B.HENK_YMD) = ''  AND " &
                                 " H.HAIT_YMD <= '" & EscapeSql(m_Joken.KikanTo) & "')")

            cmd.AppendLine(" ) AND ")
            cmd.AppendLine(" H.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            ' SetRentalData re-sorts the merged rows, so this order does not decide the output
            ' order.
            cmd.AppendLine("ORDER BY H.HAIT_YMD ASC, B.HENK_YMD ASC, H.JDATA_NO ASC, H.JYU_NO ASC, B.LINE_NO ASC ")

            ' A negative result from ExecuteAdapter counts as failure; the table name given here
            ' is the one GetData reads and clones.
            If ScreenUtil.gcnnMain.ExecuteAdapter(cmd.ToString, m_ds, C_TABLE_JYU) < 0 Then
                PO_ErrMsg = "受注残データの読み込みに失敗しました"
                Exit Try
            End If
            Ret = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString() & vbNewLine & sf.GetMethod.Name
        End Try

        Return Ret
    End Function

    ''' <summary>
    ''' Builds and runs the query for shipments still out (label 貸中, JYU_URI_FL 3), where shipped
    ''' minus returned quantity from D13_URI_HENKYAK is above zero. END_YMD is the order line's
    ''' HENK_YMD, so the chart shows the item out until that date. Stored as C_TABLE_KASI.
    ''' </summary>
    Public Function GetUri_Kasi(ByRef PO_ErrMsg As String) As Integer
        Dim cmd As New System.Text.StringBuilder
        Dim Ret As Integer = -255

        Try
            PO_ErrMsg = ""

            cmd.Length = 0
            cmd.AppendLine("SELECT ")
            cmd.AppendLine(" '貸中' AS DATA_SYU, ")
            cmd.AppendLine(" 3 AS JYU_URI_FL, ")
            If m_Joken.Syuyaku = 0 Then
                If m_Joken.Tanpin = 0 Then
                    cmd.AppendLine(" CASE WHEN RTRIM(SYUKKA.KIKAKU) = '' THEN ")
                    cmd.AppendLine(" RTRIM(SYUKKA.HIN_CD) ELSE ")
                    cmd.AppendLine(" RTRIM(SYUKKA.HIN_CD) + ' [' + RTRIM(SYUKKA.KIKAKU)  + ']' END AS KEY_CD, ")
                    cmd.AppendLine(" RTRIM(ISNULL(M52.HIN_NM,'')) AS KEY_NM, ")
                Else
                    cmd.AppendLine(" RTRIM(SYUKKA.HIN_CD) AS KEY_CD, ")
                    cmd.AppendLine(" RTRIM(ISNULL(M52.HIN_NM,'')) AS KEY_NM, ")
                End If
            Else
                If m_Joken.Tanpin = 0 Then
                    cmd.AppendLine(" CASE WHEN RTRIM(SYUKKA.GENBA_CD) = '' THEN ")
                    cmd.AppendLine(" RTRIM(SYUKKA.TOKSK_CD) ELSE ")
                    cmd.AppendLine(" RTRIM(SYUKKA.TOKSK_CD) + ' [' + RTRIM(SYUKKA.GENBA_CD)  + ']' END AS KEY_CD, ")
                    cmd.AppendLine(" CASE WHEN  RTRIM(ISNULL(GK.GENBA_NM1,'')) = '' AND  RTRIM(ISNULL(GK.GENBA_NM2,'')) = '' THEN ")
                    cmd.AppendLine(" RTRIM(ISNULL(TK.TOKSK_NM1,'')) + ' ' + RTRIM(ISNULL(TK.TOKSK_NM2,''))  ELSE ")
                    cmd.AppendLine(" RTRIM(ISNULL(TK.TOKSK_NM1,'')) + ' ' + RTRIM(ISNULL(TK.TOKSK_NM2,''))  + ' [' + RTRIM(ISNULL(GK.GENBA_NM1,'')) + ' ' +  RTRIM(ISNULL(GK.GENBA_NM2,'')) + '] ' END  AS KEY_NM, ")
                Else
                    cmd.AppendLine(" RTRIM(SYUKKA.TOKSK_CD) AS KEY_CD, ")
                    cmd.AppendLine(" RTRIM(ISNULL(TK.TOKSK_NM1,'')) + ' ' + RTRIM(ISNULL(TK.TOKSK_NM2,'')) AS KEY_NM, ")
                End If
            End If
            cmd.AppendLine(" RTRIM(SYUKKA.TOKSK_CD) AS TOKSK_CD, ")
            cmd.AppendLine(" RTRIM(H.TOKSK_NM1) + ' ' + RTRIM(H.TOKSK_NM2) AS TOKSK_NM, ")
            cmd.AppendLine(" RTRIM(SYUKKA.HIN_CD) AS HIN_CD, ")
            cmd.AppendLine(" RTRIM(SYUKKA.HIN_NM1) AS HIN_NM, ")
            cmd.AppendLine(" RTRIM(SYUKKA.KIKAKU) AS KANRI_NO, ")
            cmd.AppendLine(" RTRIM(H.GENBA_NM1) + ' ' + RTRIM(H.GENBA_NM2) AS GENBA_NM, ")
            cmd.AppendLine(" SYUKKA.JDATA_NO AS JDATA_NO, ")
            cmd.AppendLine(" SYUKKA.JYU_NO AS JYU_NO, ")
            cmd.AppendLine(" B.LINE_NO AS JLINE_NO, ")
            cmd.AppendLine(" SYUKKA.SOUKO_CD, ")
            cmd.AppendLine(" SYUKKA.HAIT_YMD, ")
            cmd.AppendLine(" B.HENK_YMD, ")
            cmd.AppendLine(" '' AS ALL_HENK_YMD, ")
            cmd.AppendLine(" B.HENK_YMD AS END_YMD, ")
            cmd.AppendLine(" SYUKKA.HIN_SYU_CD, ")
            ' SUR here is the shipped quantity, not the ordered quantity as in the order-line set.
            cmd.AppendLine(" SYUKKA.URI_SUR AS SUR, ")
            cmd.AppendLine(" IsNull(HENK.HENK_SUR,0) AS SUMI_SUR, ")
            ' ZAN_SUR subtracts returns from the shipment's URI_SUR, the same quantity as SUR in
            ' this row.
            cmd.AppendLine(" (SYUKKA.URI_SUR - IsNull(HENK.HENK_SUR,0)) AS ZAN_SUR, ")
            cmd.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM, ")
            cmd.AppendLine(" IsNull(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            cmd.AppendLine(" IsNull(TK.TOKSK_RM, '') AS TOKSK_RM ")
            cmd.AppendLine("FROM ")
            cmd.AppendLine(" D08_JYU_SYUKKA AS SYUKKA ")
            cmd.AppendLine(" INNER JOIN D07_JYU_BD AS B ON ")
            cmd.AppendLine("  B.JDATA_NO = SYUKKA.JDATA_NO AND B.JMEI_SEQ = SYUKKA.JMEI_SEQ AND ")
            cmd.AppendLine("  B.GYO_SYU_FL = 0 AND B.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")

            cmd.AppendLine(" INNER JOIN D06_JYU_HD AS H ON ")
            cmd.AppendLine("  H.JDATA_NO = B.JDATA_NO AND H.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
            cmd.AppendLine("  TK.TOKSK_CD = SYUKKA.TOKSK_CD AND TK.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN M33_GENBA AS GK ON ")
            cmd.AppendLine("  GK.TOKSK_CD = SYUKKA.TOKSK_CD AND GK.GENBA_CD = SYUKKA.GENBA_CD AND GK.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            cmd.AppendLine("  HNS.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND HNS.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            cmd.AppendLine("  SO.SOUKO_CD = SYUKKA.SOUKO_CD AND SO.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN (")
            ' Returns are summed per shipment number before the join, so each shipment meets at
            ' most one row and SUMI_SUR is 0 when nothing came back.
            cmd.AppendLine("  SELECT SYUKKA_DATA_NO, SUM(HENK_SUR) AS HENK_SUR FROM D13_URI_HENKYAK ")
            cmd.AppendLine("  WHERE KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine("  GROUP BY SYUKKA_DATA_NO")
            cmd.AppendLine("  ) AS HENK ON ")
            cmd.AppendLine("  HENK.SYUKKA_DATA_NO = SYUKKA.SYUKKA_DATA_NO ")
            cmd.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
            cmd.AppendLine("  M52.HIN_CD = SYUKKA.HIN_CD AND M52.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN M57_TANPIN AS M57 ON ")
            cmd.AppendLine("  M57.HIN_CD = SYUKKA.HIN_CD AND M57.KANRI_NO = SYUKKA.KIKAKU AND M57.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine("WHERE ")
            ' Same empty-result device as in GetJyuZan, here when Syokai is 1 or SyuKasi is 0; the
            ' columns still reach GetData.
            If m_Joken.Syokai = 1 Or m_Joken.SyuKasi = 0 Then
                cmd.AppendLine(" SYUKKA.KAISYA_CD = '99999' AND ")
            End If
            '返却されてない
            cmd.AppendLine(" (SYUKKA.URI_SUR - IsNull(HENK.HENK_SUR,0)) > 0 AND ")

            cmd.AppendLine(" (B.DENKU_CD = '410' OR ")
            cmd.AppendLine("  B.DENKU_CD = '420') AND ")
            If m_Joken.TokskCd <> "" Then
                cmd.AppendLine(" SYUKKA.TOKSK_CD = '" & EscapeSql(m_Joken.TokskCd) & "' AND ")
            End If
            If m_Joken.HinCd <> "" Then
                cmd.AppendLine(" SYUKKA.HIN_CD = '" & EscapeSql(m_Joken.HinCd) & "' AND ")
            End If
            If m_Joken.KanriNo <> "" Then
                cmd.AppendLine(" SYUKKA.KIKAKU = '" & EscapeSql(m_Joken.KanriNo) & "' AND ")
            End If
            If m_Joken.HinBnrCd1 <> "" Then
                cmd.AppendLine(" M52.HIN_BNR_CD1 = '" & EscapeSql(m_Joken.HinBnrCd1) & "' AND ")
            End If
            If m_Joken.SoukoCd <> "" Then
                cmd.AppendLine("  SYUKKA.SOUKO_CD = '" & EscapeSql(m_Joken.SoukoCd) & "' AND ")
            End If
            If m_Joken.HaitYmd <> "" Then
                cmd.AppendLine(" SYUKKA.HAIT_YMD = '" & EscapeSql(m_Joken.HaitYmd) & "' AND ")
            End If
            If m_Joken.EndYmd <> "" Then
                cmd.AppendLine(" B.HENK_YMD = '" & EscapeSql(m_Joken.EndYmd) & "' AND ")
            End If

            cmd.AppendLine("  B.GYO_SYU_FL = 0 AND ")
            cmd.AppendLine("  HNS.HIN_SYU_BNR >= 101 AND ") '101レコードのみ

            ' Same six-way period window as the order-line query, applied to SYUKKA.HAIT_YMD and
            ' the order line's HENK_YMD.
            cmd.AppendLine(" (")
            cmd.AppendLine(" (RTRIM(B.HENK_YMD) <> '' AND " &
                                 " SYUKKA.HAIT_YMD < '" & EscapeSql(m_Joken.KikanFr) & "' AND B.HENK_YMD < '" & EscapeSql(m_Joken.KikanFr) & "') OR ")
            cmd.AppendLine(" (RTRIM(B.HENK_YMD) <> '' AND " &
                                 " SYUKKA.HAIT_YMD <= '" & EscapeSql(m_Joken.KikanFr) & "' AND '" & EscapeSql(m_Joken.KikanFr) & "' <= B.HENK_YMD AND B.HENK_YMD <= '" & EscapeSql(m_Joken.KikanTo) & "') OR ")
            cmd.AppendLine(" (RTRIM(B.HENK_YMD) <> '' AND " &
                                 " SYUKKA.HAIT_YMD <= '" & EscapeSql(m_Joken.KikanFr) & "' AND '" & EscapeSql(m_Joken.KikanTo) & "' < B.HENK_YMD) OR ")
            cmd.AppendLine(" (RTRIM(B.HENK_YMD) <> '' AND " &
                                 "'" & EscapeSql(m_Joken.KikanFr) & "' <= SYUKKA.HAIT_YMD AND SYUKKA.HAIT_YMD <= '" & EscapeSql(m_Joken.KikanTo) & "' AND " &
                                 "'" & EscapeSql(m_Joken.KikanFr) & "' <= B.HENK_YMD AND B.HENK_YMD <= '" & EscapeSql(m_Joken.KikanTo) & "') OR ")
            cmd.AppendLine(" (RTRIM(B.HENK_YMD) <> '' AND " &
                                 "'" & EscapeSql(m_Joken.KikanFr) & "' <= SYUKKA.HAIT_YMD AND SYUKKA.HAIT_YMD <= '" & EscapeSql(m_Joken.KikanTo) & "' AND " &
                                 "'" & EscapeSql(m_Joken.KikanTo) & "' <= B.HENK_YMD) OR ")
            cmd.AppendLine(" (RTRIM(B.HENK_YMD) = ''  AND " &
                                 " SYUKKA.HAIT_YMD <= '" & EscapeSql(m_Joken.KikanTo) & "')")

            cmd.AppendLine(" ) AND ")
            cmd.AppendLine(" SYUKKA.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine("ORDER BY SYUKKA.HAIT_YMD ASC, B.HENK_YMD ASC, SYUKKA.JDATA_NO ASC, SYUKKA.JYU_NO ASC, JLINE_NO ASC ")


            ' Stored as C_TABLE_KASI, which GetData merges for Syokai 0 and clones for the
            ' rentals-and-returns view.
            If ScreenUtil.gcnnMain.ExecuteAdapter(cmd.ToString, m_ds, C_TABLE_KASI) < 0 Then
                PO_ErrMsg = "売上（貸出中）データの読み込みに失敗しました"
                Exit Try
            End If
            Ret = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString() & vbNewLine & sf.GetMethod.Name
        End Try

        Return Ret
    End Function
    ''' <summary>
    ''' Builds and runs the query for shipments fully returned (label 返済, JYU_URI_FL 4), where
    ''' shipped minus returned is zero or less. The return subquery also takes the latest HENK_YMD
    ''' per shipment. That date becomes both ALL_HENK_YMD and END_YMD, so the chart shows the item
    ''' out until its last return. Stored as C_TABLE_SUMI.
    ''' </summary>
    Public Function GetUri_Sumi(ByRef PO_ErrMsg As String) As Integer
        Dim cmd As New System.Text.StringBuilder
        Dim Ret As Integer = -255

        Try
            PO_ErrMsg = ""

            cmd.Length = 0
            cmd.AppendLine("SELECT ")
            cmd.AppendLine(" '返済' AS DATA_SYU, ")
            cmd.AppendLine(" 4 AS JYU_URI_FL, ")
            If m_Joken.Syuyaku = 0 Then
                If m_Joken.Tanpin = 0 Then
                    cmd.AppendLine(" CASE WHEN RTRIM(SYUKKA.KIKAKU) = '' THEN ")
                    cmd.AppendLine(" RTRIM(SYUKKA.HIN_CD) ELSE ")
                    cmd.AppendLine(" RTRIM(SYUKKA.HIN_CD) + ' [' + RTRIM(SYUKKA.KIKAKU)  + ']' END AS KEY_CD, ")
                    cmd.AppendLine(" RTRIM(ISNULL(M52.HIN_NM,'')) AS KEY_NM, ")
                Else
                    cmd.AppendLine(" RTRIM(SYUKKA.HIN_CD) AS KEY_CD, ")
                    cmd.AppendLine(" RTRIM(ISNULL(M52.HIN_NM,'')) AS KEY_NM, ")
                End If
            Else
                If m_Joken.Tanpin = 0 Then
                    cmd.AppendLine(" CASE WHEN RTRIM(SYUKKA.GENBA_CD) = '' THEN ")
                    cmd.AppendLine(" RTRIM(SYUKKA.TOKSK_CD) ELSE ")
                    cmd.AppendLine(" RTRIM(SYUKKA.TOKSK_CD) + ' [' + RTRIM(SYUKKA.GENBA_CD)  + ']' END AS KEY_CD, ")
                    cmd.AppendLine(" CASE WHEN  RTRIM(ISNULL(GK.GENBA_NM1,'')) = '' AND  RTRIM(ISNULL(GK.GENBA_NM2,'')) = '' THEN ")
                    cmd.AppendLine(" RTRIM(ISNULL(TK.TOKSK_NM1,'')) + ' ' + RTRIM(ISNULL(TK.TOKSK_NM2,''))  ELSE ")
                    cmd.AppendLine(" RTRIM(ISNULL(TK.TOKSK_NM1,'')) + ' ' + RTRIM(ISNULL(TK.TOKSK_NM2,''))  + ' [' + RTRIM(ISNULL(GK.GENBA_NM1,'')) + ' ' +  RTRIM(ISNULL(GK.GENBA_NM2,'')) + '] ' END  AS KEY_NM, ")
                Else
                    cmd.AppendLine(" RTRIM(SYUKKA.TOKSK_CD) AS KEY_CD, ")
                    cmd.AppendLine(" RTRIM(ISNULL(TK.TOKSK_NM1,'')) + ' ' + RTRIM(ISNULL(TK.TOKSK_NM2,'')) AS KEY_NM, ")
                End If
            End If
            cmd.AppendLine(" RTRIM(SYUKKA.TOKSK_CD) AS TOKSK_CD, ")
            cmd.AppendLine(" RTRIM(H.TOKSK_NM1) + ' ' + RTRIM(H.TOKSK_NM2) AS TOKSK_NM, ")
            cmd.AppendLine(" RTRIM(SYUKKA.HIN_CD) AS HIN_CD, ")
            cmd.AppendLine(" RTRIM(SYUKKA.HIN_NM1) AS HIN_NM, ")
            cmd.AppendLine(" RTRIM(SYUKKA.KIKAKU) AS KANRI_NO, ")
            cmd.AppendLine(" RTRIM(H.GENBA_NM1) + ' ' + RTRIM(H.GENBA_NM2) AS GENBA_NM, ")
            cmd.AppendLine(" SYUKKA.JDATA_NO AS JDATA_NO, ")
            cmd.AppendLine(" SYUKKA.JYU_NO AS JYU_NO, ")
            cmd.AppendLine(" B.LINE_NO AS JLINE_NO, ")
            cmd.AppendLine(" SYUKKA.SOUKO_CD, ")
            cmd.AppendLine(" SYUKKA.HAIT_YMD, ")
            cmd.AppendLine(" B.HENK_YMD, ")
            ' '' when the shipment has no return record.
            cmd.AppendLine(" ISNULL(HENK.HENK_YMD,'') AS ALL_HENK_YMD, ")
            cmd.AppendLine(" ISNULL(HENK.HENK_YMD,'') AS END_YMD, ")
            cmd.AppendLine(" SYUKKA.HIN_SYU_CD, ")
            cmd.AppendLine(" SYUKKA.URI_SUR AS SUR, ")
            cmd.AppendLine(" IsNull(HENK.HENK_SUR,0) AS SUMI_SUR, ")
            cmd.AppendLine(" (SYUKKA.URI_SUR - IsNull(HENK.HENK_SUR,0)) AS ZAN_SUR, ")
            cmd.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM, ")
            cmd.AppendLine(" IsNull(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            cmd.AppendLine(" IsNull(TK.TOKSK_RM, '') AS TOKSK_RM ")
            cmd.AppendLine("FROM ")
            cmd.AppendLine(" D08_JYU_SYUKKA AS SYUKKA ")
            cmd.AppendLine(" INNER JOIN D07_JYU_BD AS B ON ")
            cmd.AppendLine("  B.JDATA_NO = SYUKKA.JDATA_NO AND B.JMEI_SEQ = SYUKKA.JMEI_SEQ AND ")
            cmd.AppendLine("  B.GYO_SYU_FL = 0 AND B.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" INNER JOIN D06_JYU_HD AS H ON ")
            cmd.AppendLine("  H.JDATA_NO = B.JDATA_NO AND H.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
            cmd.AppendLine("  TK.TOKSK_CD = SYUKKA.TOKSK_CD AND TK.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN M33_GENBA AS GK ON ")
            cmd.AppendLine("  GK.TOKSK_CD = SYUKKA.TOKSK_CD AND GK.GENBA_CD = SYUKKA.GENBA_CD AND GK.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            cmd.AppendLine("  HNS.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND HNS.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            cmd.AppendLine("  SO.SOUKO_CD = SYUKKA.SOUKO_CD AND SO.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN (")
            cmd.AppendLine("  SELECT SYUKKA_DATA_NO, SUM(HENK_SUR) AS HENK_SUR, MAX(HENK_YMD) AS HENK_YMD FROM D13_URI_HENKYAK ")
            cmd.AppendLine("  WHERE KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine("  GROUP BY SYUKKA_DATA_NO")
            cmd.AppendLine("  ) AS HENK ON ")
            cmd.AppendLine("  HENK.SYUKKA_DATA_NO = SYUKKA.SYUKKA_DATA_NO ")
            cmd.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
            cmd.AppendLine("  M52.HIN_CD = SYUKKA.HIN_CD AND M52.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine(" LEFT JOIN M57_TANPIN AS M57 ON ")
            cmd.AppendLine("  M57.HIN_CD = SYUKKA.HIN_CD AND M57.KANRI_NO = SYUKKA.KIKAKU AND M57.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine("WHERE ")
            ' Gives no rows unless the company code is '99999' when Syokai is 1 or SyuSumi is 0.
            If m_Joken.Syokai = 1 Or m_Joken.SyuSumi = 0 Then
                cmd.AppendLine(" SYUKKA.KAISYA_CD = '99999' AND ")
            End If
            '返却されてる
            cmd.AppendLine(" (SYUKKA.URI_SUR - IsNull(HENK.HENK_SUR,0)) <= 0 AND ")

            cmd.AppendLine(" (B.DENKU_CD = '410' OR ")
            cmd.AppendLine("  B.DENKU_CD = '420') AND ")
            If m_Joken.TokskCd <> "" Then
                cmd.AppendLine(" SYUKKA.TOKSK_CD = '" & EscapeSql(m_Joken.TokskCd) & "' AND ")
            End If
            If m_Joken.HinCd <> "" Then
                cmd.AppendLine(" SYUKKA.HIN_CD = '" & EscapeSql(m_Joken.HinCd) & "' AND ")
            End If
            If m_Joken.KanriNo <> "" Then
                cmd.AppendLine(" SYUKKA.KIKAKU = '" & EscapeSql(m_Joken.KanriNo) & "' AND ")
            End If
            If m_Joken.HinBnrCd1 <> "" Then
                cmd.AppendLine(" M52.HIN_BNR_CD1 = '" & EscapeSql(m_Joken.HinBnrCd1) & "' AND ")
            End If
            If m_Joken.SoukoCd <> "" Then
                cmd.AppendLine("  SYUKKA.SOUKO_CD = '" & EscapeSql(m_Joken.SoukoCd) & "' AND ")
            End If
            If m_Joken.HaitYmd <> "" Then
                cmd.AppendLine(" SYUKKA.HAIT_YMD = '" & EscapeSql(m_Joken.HaitYmd) & "' AND ")
            End If
            If m_Joken.EndYmd <> "" Then
                cmd.AppendLine(" B.HENK_YMD = '" & EscapeSql(m_Joken.EndYmd) & "' AND ")
            End If

            cmd.AppendLine("  B.GYO_SYU_FL = 0 AND ")
            cmd.AppendLine("  HNS.HIN_SYU_BNR >= 101 AND ") '101レコードのみ

            ' Only four alternatives, on the last return date. Nothing returned before KikanFr is
            ' kept, and since NULL never passes RTRIM(...) <> '', a shipment with no return record
            ' is left out. For 20240301–20240331, shipped 20240210 and returned 20240305 is kept;
            ' returned 20240225 is not.
            cmd.AppendLine(" (")
            cmd.AppendLine(" (RTRIM(HENK.HENK_YMD) <> '' AND " &
                                 " SYUKKA.HAIT_YMD <= '" & EscapeSql(m_Joken.KikanFr) & "' AND '" & EscapeSql(m_Joken.KikanFr) & "' <= HENK.HENK_YMD AND HENK.HENK_YMD <= '" & EscapeSql(m_Joken.KikanTo) & "') OR ")
            cmd.AppendLine(" (RTRIM(HENK.HENK_YMD) <> '' AND " &
                                 " SYUKKA.HAIT_YMD <= '" & EscapeSql(m_Joken.KikanFr) & "' AND '" & EscapeSql(m_Joken.KikanTo) & "' < HENK.HENK_YMD) OR ")
            cmd.AppendLine(" (RTRIM(HENK.HENK_YMD) <> '' AND " &
                                 "'" & EscapeSql(m_Joken.KikanFr) & "' <= SYUKKA.HAIT_YMD AND SYUKKA.HAIT_YMD <= '" & EscapeSql(m_Joken.KikanTo) & "' AND " &
                                 "'" & EscapeSql(m_Joken.KikanFr) & "' <= HENK.HENK_YMD AND HENK.HENK_YMD <= '" & EscapeSql(m_Joken.KikanTo) & "') OR ")
            cmd.AppendLine(" (RTRIM(HENK.HENK_YMD) <> '' AND " &
                                 "'" & EscapeSql(m_Joken.KikanFr) & "' <= SYUKKA.HAIT_YMD AND SYUKKA.HAIT_YMD <= '" & EscapeSql(m_Joken.KikanTo) & "' AND " &
                                 "'" & EscapeSql(m_Joken.KikanTo) & "' <= HENK.HENK_YMD) ")

            cmd.AppendLine(" ) AND ")
            cmd.AppendLine(" SYUKKA.KAISYA_CD = '" & EscapeSql(ScreenUtil.gstrKaiCd) & "' ")
            cmd.AppendLine("ORDER BY SYUKKA.HAIT_YMD ASC, B.HENK_YMD ASC, SYUKKA.JDATA_NO ASC, SYUKKA.JYU_NO ASC, JLINE_NO ASC ")

            ' Stored as C_TABLE_SUMI for the merge in GetData.
            If ScreenUtil.gcnnMain.ExecuteAdapter(cmd.ToString, m_ds, C_TABLE_SUMI) < 0 Then
                PO_ErrMsg = "売上（返却済）データの読み込みに失敗しました"
                Exit Try
            End If
            Ret = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString() & vbNewLine & sf.GetMethod.Name
        End Try

        Return Ret
    End Function

    ''' <summary>
    ''' Turns the DataUnit table into m_meiRent: each KEY_CD group gets a heading row whose flags
    ''' combine those of all its rows, followed by one detail row per source row. A row covers a day
    ''' when HAIT_YMD &lt;= day &lt;= END_YMD, or from HAIT_YMD on when END_YMD is blank, with dates
    ''' compared as yyyyMMdd text. Needs m_kikanList built and C_TABLE_UNIT in m_ds.
    ''' </summary>
    Public Function SetRentalData(ByRef PO_ErrMsg As String) As Integer
        Dim Ret As Integer = -255

        ' 1 while the current row starts a new KEY_CD group; reset once the heading is written.
        Dim chgKey As Integer = 0

        Try
            PO_ErrMsg = ""

            '受注残の整形
            Dim rowData() As DataRow = m_ds.Tables(C_TABLE_UNIT).Select("", "KEY_CD ASC, HAIT_YMD ASC, END_YMD ASC, JDATA_NO ASC, JYU_NO ASC, JLINE_NO ASC, JYU_URI_FL ASC ")
            Dim meiO As OneLine
            For dataCnt As Integer = 0 To rowData.Length - 1
                meiO = New OneLine
                meiO.Initialize()


                '品コードのチェック
                If dataCnt = 0 Then
                    chgKey = 1
                ElseIf CType(rowData(dataCnt - 1).Item("KEY_CD"), String) <> CType(rowData(dataCnt).Item("KEY_CD"), String) Then
                    chgKey = 1
                End If


                ' The heading is added before the current row, which still becomes the first
                ' detail row below it.
                If chgKey = 1 Then
                    meiO.DATA_SYU = ""
                    meiO.DATA_NO = 0
                    ' The heading's JYU_NO joins key code and name with a space, e.g. 'A100 [X1]'
                    ' and its name.
                    meiO.JYU_NO = CType(rowData(dataCnt).Item("KEY_CD"), String) & " " & CType(rowData(dataCnt).Item("KEY_NM"), String)
                    meiO.KEY_CD = CType(rowData(dataCnt).Item("KEY_CD"), String)
                    meiO.KEY_NM = CType(rowData(dataCnt).Item("KEY_NM"), String)
                    meiO.TOKSK_CD = ""
                    meiO.TOKSK_NM = ""
                    meiO.GENBA_NM = ""
                    meiO.HIN_CD = ""
                    meiO.HIN_NM = ""
                    meiO.KANRI_NO = ""
                    meiO.HAIT_YMD = ""
                    meiO.HENK_YMD = ""
                    meiO.ALL_HENK_YMD = ""
                    meiO.END_YMD = ""
                    meiO.SOUKO_CD = ""
                    meiO.SOUKO_RM = ""
                    meiO.HIN_SYU_RM = ""

                    ' For each day, scans forward from the group's first row until KEY_CD changes
                    ' and sets 1 as soon as any row covers the day. E.g. rows covering
                    ' 20240310–20240312 and 20240314 onward give the heading 1 on the 10th, 11th,
                    ' 12th and from the 14th.
                    For kCnt As Integer = 0 To m_kikanList.Count - 1
                        Dim flg As Integer = 0
                        For dataCnt2 As Integer = dataCnt To rowData.Length - 1
                            ' The sort guarantees no later row shares this key once a different
                            ' key appears.
                            If CType(rowData(dataCnt2).Item("KEY_CD"), String) <> CType(rowData(dataCnt).Item("KEY_CD"), String) Then Exit For
                            If (m_kikanList(kCnt).Ymd >= CType(rowData(dataCnt2).Item("HAIT_YMD"), String) And m_kikanList(kCnt).Ymd <= CType(rowData(dataCnt2).Item("END_YMD"), String)) Or
                                (CType(rowData(dataCnt2).Item("END_YMD"), String).Trim = "" And m_kikanList(kCnt).Ymd >= CType(rowData(dataCnt2).Item("HAIT_YMD"), String)) Then
                                flg = 1
                                Exit For
                            End If
                        Next
                        meiO.KASI_FL.Add(flg)
                    Next
                    ' The heading goes into m_meiRent before its detail rows.
                    m_meiRent.Add(meiO)
                    ' List.Add stores a copy of the structure, but KASI_FL is a reference, so new
                    ' lists are needed here; otherwise the detail row's flags would be appended to
                    ' the heading's list.
                    meiO.Initialize()
                    chgKey = 0
                End If

                ' CType on a DBNull value throws, and the Catch then returns -255 with the rows
                ' added so far left in m_meiRent.
                meiO.DATA_SYU = CType(rowData(dataCnt).Item("DATA_SYU"), String)
                meiO.DATA_NO = CType(rowData(dataCnt).Item("JDATA_NO"), Integer)
                meiO.JYU_NO = CType(rowData(dataCnt).Item("JYU_NO"), String)
                meiO.KEY_CD = CType(rowData(dataCnt).Item("KEY_CD"), String)
                meiO.KEY_NM = CType(rowData(dataCnt).Item("KEY_NM"), String)
                meiO.TOKSK_CD = CType(rowData(dataCnt).Item("TOKSK_CD"), String)
                meiO.TOKSK_NM = CType(rowData(dataCnt).Item("TOKSK_NM"), String)
                meiO.GENBA_NM = CType(rowData(dataCnt).Item("GENBA_NM"), String)
                meiO.HIN_CD = CType(rowData(dataCnt).Item("HIN_CD"), String)
                meiO.HIN_NM = CType(rowData(dataCnt).Item("HIN_NM"), String)
                meiO.KANRI_NO = CType(rowData(dataCnt).Item("KANRI_NO"), String)
                meiO.HAIT_YMD = CType(rowData(dataCnt).Item("HAIT_YMD"), String)
                meiO.HENK_YMD = CType(rowData(dataCnt).Item("HENK_YMD"), String)
                meiO.ALL_HENK_YMD = CType(rowData(dataCnt).Item("ALL_HENK_YMD"), String)
                meiO.END_YMD = CType(rowData(dataCnt).Item("END_YMD"), String)
                meiO.SOUKO_CD = CType(rowData(dataCnt).Item("SOUKO_CD"), String)
                meiO.SOUKO_RM = CType(rowData(dataCnt).Item("SOUKO_RM"), String)
                meiO.HIN_SYU_RM = CType(rowData(dataCnt).Item("HIN_SYU_RM"), String)
                meiO.SUR = CType(rowData(dataCnt).Item("SUR"), Decimal)
                meiO.SUMI_SUR = CType(rowData(dataCnt).Item("SUMI_SUR"), Decimal)
                meiO.ZAN_SUR = CType(rowData(dataCnt).Item("ZAN_SUR"), Decimal)

                ' Per-day flags for this row alone, using the same test as the heading. HAIT_YMD
                ' 20240310 and END_YMD 20240312 over days 20240308–20240314 give 0,0,1,1,1,0,0. A
                ' blank END_YMD gives 1 from 20240310 to the last day.
                For kCnt As Integer = 0 To m_kikanList.Count - 1
                    If (m_kikanList(kCnt).Ymd >= CType(rowData(dataCnt).Item("HAIT_YMD"), String) And m_kikanList(kCnt).Ymd <= CType(rowData(dataCnt).Item("END_YMD"), String)) Or
                        (CType(rowData(dataCnt).Item("END_YMD"), String).Trim = "" And m_kikanList(kCnt).Ymd >= CType(rowData(dataCnt).Item("HAIT_YMD"), String)) Then
                        meiO.KASI_FL.Add(1)
                    Else
                        meiO.KASI_FL.Add(0)
                    End If
                Next
                ' Detail rows follow their heading, so each group in m_meiRent is one heading plus
                ' its rows.
                m_meiRent.Add(meiO)
            Next

            Ret = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString() & vbNewLine & sf.GetMethod.Name
        End Try

        Return Ret
    End Function

#End Region

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a '...' SQL literal, e.g. O'Neil becomes
    ''' O''Neil.
    ''' </summary>
    Private Function EscapeSql(value As String) As String
        ' Nothing is returned as is, and the & concatenations treat it as an empty string.
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

End Module
