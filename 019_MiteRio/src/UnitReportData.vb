' Builds the in-memory data behind a day-by-day unit transition report: a per-day column list for
' the search period, the list of single units to report on, optional per-unit recovered sales
' totals, and one combined table of order backlog, shipment, exchange and repair rows. GetData is
' the only public function. It calls the private loaders in a fixed order; each loader returns 0
' or -255 and fills PO_ErrMsg, and the first failure ends the chain. Every query reads the shared
' search conditions in m_Joken and the company code gstrKaiCd, splices them into SQL text through
' SqlEsc, and loads its result into the module-level ReportDataSet under the table-name constants.
' Callers get the results through the public fields m_kikanList, HinTable, m_dtUriKin and m_dtUri,
' not through return values.
Option Explicit On
Option Strict On

Imports System.Text
Imports System.Globalization
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports System.Reflection
Imports VBReport.Viewer
Imports FarPoint.Win.Spread


Module UnitReportData


    ''' <summary>一覧に表示するデータテーブル　テーブル名</summary>
    Public Const HinTableName As String = "Hin"
    ''' <summary>
    ''' Both GetJyu and GetSyukka pass this table name. Its schema is also the template that
    ''' GetSyuri and MakeUriUnitTable clone, so the other row tables must use the same column
    ''' aliases.
    ''' </summary>
    Public Const JyuZanTableName As String = "JyuZan"
    ''' <summary>
    ''' Kokan is filled by GetKokan and Syuri by GetSyuri. unitUri is built by MakeUriUnitTable from
    ''' those two and JyuZan, and it is the table m_dtUri ends up pointing at.
    ''' </summary>
    Public Const C_T_KOKAN As String = "Kokan"
    Public Const C_T_SYURI As String = "Syuri"
    Public Const C_T_UNIT_URI As String = "unitUri"
    ''' <summary>
    ''' Filled by GetKaisyuKin, which GetData calls only when IsDisplayed is True.
    ''' </summary>
    Public Const KaisyuKinTableName As String = "KaisyuKin"

    ''' <summary>検索条件</summary>
    Public Structure Joken
        ''' <summary>
        ''' The period bounds are kept as text because every query compares them as strings against
        ''' the date columns. Set them through SetKikanFr and SetKikanTo so the Date copies below
        ''' stay in step with the text.
        ''' </summary>
        Public KikanFr As String
        Public KikanTo As String
        ''' <summary>
        ''' An empty string means no filter. A non-empty product or banner code adds one equality
        ''' condition to each query that supports it.
        ''' </summary>
        Public ProductCode As String
        Public ProductBannerCode1 As String
        Public ProductBannerCode2 As String
        ''' <summary>
        ''' Only GetHinMaster and GetKaisyuKin read this filter; the order, shipment, exchange and
        ''' repair queries ignore it.
        ''' </summary>
        Public SoukoCd_Zaiseki As String
        ''' <summary>
        ''' These bounds are tested after Trim but spliced untrimmed. Setting either bound filters
        ''' order, shipment and exchange rows by JYU_NO, and it makes GetSyuri return an empty
        ''' repair table.
        ''' </summary>
        Public OrderNoFrom As String
        Public OrderNoTo As String

        ''' <summary>
        ''' MakeKikanList walks the days between these two Date values. They are set only by the
        ''' SetKikan methods, not by Initialize.
        ''' </summary>
        Public dateKikanFr As Date
        Public dateKikanTo As Date
        ''' <summary>
        ''' IsDisplayed decides whether GetKaisyuKin runs. blnKihonKin and blnHosyoKin decide which
        ''' companion detail lines are added into its ZEIOFF sum.
        ''' </summary>
        Public IsDisplayed As Boolean
        Public blnKihonKin As Boolean
        Public blnHosyoKin As Boolean

        ''' <summary>
        ''' Resets every text condition to empty, which means no filter, and turns all three flags
        ''' on. The Date fields keep their old values, so the SetKikan methods are still needed
        ''' before GetData.
        ''' </summary>
        Public Sub Initialize()
            KikanFr = ""
            KikanTo = ""
            ProductCode = ""
            ProductBannerCode1 = ""
            ProductBannerCode2 = ""
            SoukoCd_Zaiseki = ""
            OrderNoFrom = ""
            OrderNoTo = ""

            IsDisplayed = True
            blnKihonKin = True
            blnHosyoKin = True
        End Sub
        Public Sub SetKikanFr(ByVal PI_ymd As String)
            KikanFr = PI_ymd
            ' The Date copy comes from Com06_ToDate, and MakeKikanList depends on it, so KikanFr
            ' should not be assigned directly.
            dateKikanFr = Com06_ToDate(KikanFr, False)
        End Sub
        Public Sub SetKikanTo(ByVal PI_ymd As String)
            KikanTo = PI_ymd
            dateKikanTo = Com06_ToDate(KikanTo, False)
        End Sub

    End Structure
    ''' <summary>
    ''' One report day column. ColSpan is a positive day count only on the first listed day of each
    ''' month, covering that month's part of the range. Every other day keeps -1.
    ''' </summary>
    Public Structure typKikan
        Public Ymd As String
        Public dateYmd As Date
        Public WeekdayName As String
        Public ColSpan As Long

        ''' <summary>
        ''' Ymd uses the invariant culture so it has the same yyyyMMdd shape as the date
        ''' columns, whatever the machine locale.
        ''' </summary>
        Public Sub Initialize(ByVal PI_date As Date, Optional ByVal PI_ColSpan As Long = -1)
            dateYmd = PI_date
            Ymd = PI_date.ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo)
            ' The label is the single-character Japanese weekday name. All seven DayOfWeek values
            ' have a case, so WeekdayName is always set.
            Select Case PI_date.DayOfWeek
                Case DayOfWeek.Monday
                    WeekdayName = "月"
                Case DayOfWeek.Tuesday
                    WeekdayName = "火"
                Case DayOfWeek.Wednesday
                    WeekdayName = "水"
                Case DayOfWeek.Thursday
                    WeekdayName = "木"
                Case DayOfWeek.Friday
                    WeekdayName = "金"
                Case DayOfWeek.Saturday
                    WeekdayName = "土"
                Case DayOfWeek.Sunday
                    WeekdayName = "日"
            End Select
            ' When the argument is omitted, -1 marks a day that does not open a month block.
            ColSpan = PI_ColSpan
        End Sub

    End Structure
    ''' <summary>
    ''' Rebuilt by MakeKikanList on every GetData call, with one entry per day of the period in
    ''' ascending date order.
    ''' </summary>
    Public m_kikanList As New List(Of typKikan)

    ''' <summary>返却用データセット</summary>
    Public ReportDataSet As DataSet
    ''' <summary>商品マスタ</summary>
    Public HinTable As DataTable
    ''' <summary>売上明細</summary>
    Public m_dtUri As DataTable
    ''' <summary>売上再計算済金額</summary>
    Public m_dtUriKin As DataTable

    ''' <summary>SQL文字列リテラル用に単一引用符をエスケープ</summary>
    Private Function SqlEsc(ByVal PI_value As String) As String
        ' Doubling each single quote keeps a value inside its SQL string literal. Every user or
        ' company value spliced into a query passes through here, while the numeric flags are
        ' built from constants.
        Return Replace(PI_value, "'", "''")
    End Function

    ''' <summary>
    ''' 帳票データの取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0：エラーなし、-255：エラーあり</returns>
    Public Function GetData(ByRef PO_ErrMsg As String) As Integer

        ' -255 is set first, so every Exit Try below leaves the failure code in place. Only the
        ' two explicit assignments report success.
        GetData = -255

        Try

            PO_ErrMsg = ""
            ' A new DataSet on each call means the table names added later, such as Syuri and
            ' unitUri, cannot clash with tables from an earlier call.
            ReportDataSet = New DataSet

            ' The day list depends only on the period dates, so it is built before any database
            ' read.
            If MakeKikanList(PO_ErrMsg) < 0 Then
                Exit Try
            End If
            If GetHinMaster(PO_ErrMsg) < 0 Then
                Exit Try
            End If

            ' With no matching units, the call returns 0 after building only the day list and
            ' HinTable. The later tables are not loaded, and m_dtUri and m_dtUriKin keep whatever
            ' an earlier call left in them.
            If HinTable.Rows.Count = 0 Then
                GetData = 0
                Exit Try

            End If

            ' The recovered-amount totals are loaded only when the report shows them; otherwise
            ' m_dtUriKin is left as it was.
            If m_Joken.IsDisplayed = True Then
                If GetKaisyuKin(PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End If

            ' This order is required. GetJyu and GetSyukka fill the JyuZan table, GetSyuri may
            ' clone its schema, and MakeUriUnitTable needs JyuZan, Kokan and Syuri to exist before
            ' it runs.
            If GetJyu(PO_ErrMsg) < 0 Then
                Exit Try
            End If
            If GetSyukka(PO_ErrMsg) < 0 Then
                Exit Try
            End If
            If GetSyuri(PO_ErrMsg) < 0 Then
                Exit Try
            End If
            If GetKokan(PO_ErrMsg) < 0 Then
                Exit Try
            End If
            If MakeUriUnitTable(PO_ErrMsg) < 0 Then
                Exit Try
            End If

            GetData = 0

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is the method running this handler, so the message
            ' names GetData and its module. The loaders catch their own exceptions, so this
            ' handler mostly sees failures raised in GetData itself.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Finally runs on success too, so the DataSet is always disposed and the field
            ' cleared. HinTable, m_dtUriKin and m_dtUri still hold references to its tables for
            ' the caller.
            If ReportDataSet IsNot Nothing Then
                ReportDataSet.Dispose()
                ReportDataSet = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' 推移表_期間リスト作成
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーMSG</param>
    ''' <returns>0：エラー無し、-255：エラー</returns>
    ''' <remarks></remarks>
    Private Function MakeKikanList(ByRef PO_ErrMsg As String) As Integer

        MakeKikanList = -255

        Try
            PO_ErrMsg = ""
            ' The list is cleared first so it reflects only the current period. If dateKikanFr is
            ' after dateKikanTo, the loop never runs and the result is an empty list with a return
            ' value of 0.
            m_kikanList.Clear()

            Dim curDate As Date
            ' nowMonth starts at 0, which is never a real month number, so the first day of the
            ' range always opens a month block.
            Dim nowMonth As Integer

            curDate = m_Joken.dateKikanFr
            ' The loop includes both bounds, so a one-day range yields exactly one entry.
            Do Until curDate > m_Joken.dateKikanTo
                ' 対象の期間
                Dim kikan As New typKikan

                ' 月終わりの日付を設定（コマ数のため）
                If nowMonth <> curDate.Month Then
                    ' 月終わり
                    Dim dateMonthLast As Date = New Date(curDate.AddMonths(1).Year, curDate.AddMonths(1).Month, 1).AddDays(-1)
                    ' dateMonthLast is the last day of curDate's month: the 1st of the following month
                    ' minus one day. When the range ends before that day, the span stops at the
                    ' range end instead.
                    If dateMonthLast < m_Joken.dateKikanTo Then
                        ' The block ends inside the range, so the span runs to the month end.
                        ' Example: a range from the 28th of a 31-day month to the 3rd of the next
                        ' gives the 28th a span of DateDiff 3 + 1 = 4. Days 29 to 31 get -1, and
                        ' the 1st of the next month opens a new block.
                        kikan.Initialize(curDate, DateDiff(DateInterval.Day, curDate, dateMonthLast) + 1)
                    Else
                        ' In the last month of the range the span stops at the range end. In the
                        ' example above, the 1st gets DateDiff 2 + 1 = 3, so the spans 4 and 3 add
                        ' up to the 7 listed days.
                        kikan.Initialize(curDate, DateDiff(DateInterval.Day, curDate, m_Joken.dateKikanTo) + 1)
                    End If
                    ' Only the month number is compared. Because days advance one at a time, the
                    ' month number always changes at a month boundary, so the year never needs
                    ' checking.
                    nowMonth = curDate.Month
                Else
                    kikan.Initialize(curDate)
                End If

                ' 期間に追加
                m_kikanList.Add(kikan)
                curDate = curDate.AddDays(1)
            Loop

            MakeKikanList = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' 「商品マスタ」よりデータの取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーMSG</param>
    ''' <returns>0：エラー無し、-255：エラー</returns>
    ''' <remarks></remarks>
    Private Function GetHinMaster(ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New StringBuilder

        GetHinMaster = -255

        Try

            PO_ErrMsg = ""
            strSQL.Length = 0

            ' Returns one row per individual unit record (M57_TANPIN) of products flagged
            ' ZAIKO_YOUHI, TANPIN_FL and SIYO_KBN = 1. A product with several units therefore
            ' appears once per unit.
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" HN.HIN_CD, ")
            strSQL.AppendLine(" HN.HIN_NM, ")
            ' The IsNull defaults give later readers '' or 0 instead of NULL for the unit columns.
            strSQL.AppendLine(" IsNull(TP.KANRI_NO, '') AS KANRI_NO, ")
            strSQL.AppendLine(" IsNull(TP.SYUTOKU_YMD, '') AS SYUTOKU_YMD, ")
            strSQL.AppendLine(" IsNull(TP.SYUTOKU_KIN, 0) AS SYUTOKU_KIN, ")
            ' When no warehouse row matches, the raw current warehouse code is shown in place of
            ' its short name.
            strSQL.AppendLine(" IsNull(SO.SOUKO_RM, TP.SOUKO_CD_NOW) AS SOUKO_RM_NOW, ")
            strSQL.AppendLine(" IsNull(SO.SOUKO_COLOR, '') AS SOUKO_COLOR ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine("  M52_HIN AS HN ")
            strSQL.AppendLine(" INNER JOIN M57_TANPIN AS TP ON ")
            ' Every joined table repeats the company-code condition, so rows belonging to another
            ' company never pair up across the join.
            strSQL.AppendLine("  TP.HIN_CD = HN.HIN_CD AND TP.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            strSQL.AppendLine("  SO.SOUKO_CD = TP.SOUKO_CD_NOW AND SO.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" HN.ZAIKO_YOUHI = " & CType(1, String) & " AND ")
            strSQL.AppendLine(" HN.TANPIN_FL = " & CType(1, String) & " AND ")
            ' Each optional condition ends in AND. The chain is always closed by the fixed
            ' company-code condition below, so any mix of filters still yields valid SQL.
            If m_Joken.ProductCode <> "" Then
                strSQL.AppendLine(" HN.HIN_CD = '" & SqlEsc(m_Joken.ProductCode) & "' AND ")
            End If
            If m_Joken.ProductBannerCode1 <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD1 = '" & SqlEsc(m_Joken.ProductBannerCode1) & "' AND ")
            End If
            If m_Joken.ProductBannerCode2 <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD2 = '" & SqlEsc(m_Joken.ProductBannerCode2) & "' AND ")
            End If
            If m_Joken.SoukoCd_Zaiseki <> "" Then
                strSQL.AppendLine("  TP.SOUKO_CD_SEKI = '" & SqlEsc(m_Joken.SoukoCd_Zaiseki) & "' AND ")
            End If
            strSQL.AppendLine(" HN.SIYO_KBN = " & CType(1, String) & " AND ")
            ' Keeps units with no disposal date and units disposed on or after the period start.
            ' Both sides are yyyyMMdd text, so string order matches date order.
            strSQL.AppendLine(" (TP.JOKYAKU_YMD = '' OR '" & SqlEsc(m_Joken.KikanFr) & "' <= TP.JOKYAKU_YMD) AND ")
            strSQL.AppendLine(" HN.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            ' The ordering groups all units of a product together, with management numbers
            ' ascending within each product.
            strSQL.AppendLine("ORDER BY HN.HIN_CD ASC, TP.KANRI_NO ASC ")

            ' A negative result from ExecuteAdapter is treated as failure, with a fixed message in
            ' place of the exception text.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, ReportDataSet, HinTableName) < 0 Then
                PO_ErrMsg = "商品マスタの読み込みに失敗しました"
                Exit Try
            End If

            HinTable = ReportDataSet.Tables(HinTableName)

            GetHinMaster = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>内部関数：売上再計算済金額を取得</summary>
    Private Function GetKaisyuKin(ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New StringBuilder

        GetKaisyuKin = -255

        Try

            PO_ErrMsg = ""
            strSQL.Length = 0

            ' Returns one row per product code and KIKAKU with a summed ZEIOFF. KIKAKU is matched
            ' to the unit's KANRI_NO below, so each row totals one unit.
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" UB.HIN_CD, ")
            strSQL.AppendLine(" UB.KIKAKU, ")
            If m_Joken.blnKihonKin = True AndAlso m_Joken.blnHosyoKin = True Then
                strSQL.AppendLine(" SUM(UB.ZEIOFF + IsNull(UB_Kihon.ZEIOFF,0) + IsNull(UB_Hosyo.ZEIOFF,0)) AS ZEIOFF ")
            ElseIf m_Joken.blnKihonKin = True Then
                strSQL.AppendLine(" SUM(UB.ZEIOFF + IsNull(UB_Kihon.ZEIOFF,0)) AS ZEIOFF ")
            ElseIf m_Joken.blnHosyoKin = True Then
                strSQL.AppendLine(" SUM(UB.ZEIOFF + IsNull(UB_Hosyo.ZEIOFF,0)) AS ZEIOFF ")
            Else
                strSQL.AppendLine(" SUM(UB.ZEIOFF) AS ZEIOFF ")
            End If
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D11_URI_HD AS UH ")
            strSQL.AppendLine(" INNER JOIN D12_URI_BD AS UB ON ")
            strSQL.AppendLine("  UB.DATA_NO = UH.DATA_NO AND UB.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            ' These self-joins find the companion detail lines that share the main line's DATA_NO
            ' and MEI_SEQ. The IsNull calls above count a missing companion line as 0.
            strSQL.AppendLine(" LEFT JOIN D12_URI_BD AS UB_Kihon ON ")
            strSQL.AppendLine("  UB_Kihon.GYO_SYU_FL = " & CType(1, String) & " AND ")
            strSQL.AppendLine("  UB_Kihon.DATA_NO = UB.DATA_NO AND UB_Kihon.MEI_SEQ = UB.MEI_SEQ AND UB_Kihon.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN D12_URI_BD AS UB_Hosyo ON ")
            strSQL.AppendLine("  UB_Hosyo.GYO_SYU_FL = " & CType(2, String) & " AND ")
            strSQL.AppendLine("  UB_Hosyo.DATA_NO = UB.DATA_NO AND UB_Hosyo.MEI_SEQ = UB.MEI_SEQ AND UB_Hosyo.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
            strSQL.AppendLine("  HN.HIN_CD = UB.HIN_CD AND HN.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" INNER JOIN M57_TANPIN AS TP ON ")
            ' The unit row is matched on KANRI_NO = KIKAKU. Its SYUTOKU_YMD sets the start of the
            ' sales window used below.
            strSQL.AppendLine("  TP.HIN_CD = UB.HIN_CD AND TP.KANRI_NO = UB.KIKAKU AND TP.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine("WHERE ")
            ' Counts only headers with KEIJO_FL = 1 whose slip date falls between the unit's
            ' acquisition date and today's date in invariant yyyyMMdd form. The report period is
            ' not applied here.
            strSQL.AppendLine(" UH.KEIJO_FL = " & CType(1, String) & " AND ")
            strSQL.AppendLine(" UH.DEN_YMD >= TP.SYUTOKU_YMD AND ")
            strSQL.AppendLine(" UH.DEN_YMD <= '" & Now.ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo) & "' AND ")
            strSQL.AppendLine(" HN.TANPIN_FL = " & CType(1, String) & " AND ")
            If m_Joken.SoukoCd_Zaiseki <> "" Then
                strSQL.AppendLine(" TP.SOUKO_CD_SEKI = '" & SqlEsc(m_Joken.SoukoCd_Zaiseki) & "' AND ")
            End If
            If m_Joken.ProductCode <> "" Then
                strSQL.AppendLine(" HN.HIN_CD = '" & SqlEsc(m_Joken.ProductCode) & "' AND ")
            End If
            If m_Joken.ProductBannerCode1 <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD1 = '" & SqlEsc(m_Joken.ProductBannerCode1) & "' AND ")
            End If
            If m_Joken.ProductBannerCode2 <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD2 = '" & SqlEsc(m_Joken.ProductBannerCode2) & "' AND ")
            End If
            strSQL.AppendLine(" HN.SIYO_KBN = " & CType(1, String) & " AND ")
            strSQL.AppendLine(" UH.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine("GROUP BY ")
            ' The grouping keys match the selected columns, which is what keeps one total per
            ' unit.
            strSQL.AppendLine(" UB.HIN_CD, UB.KIKAKU ")
            strSQL.AppendLine("ORDER BY ")
            strSQL.AppendLine(" UB.HIN_CD, UB.KIKAKU ")

            If gcnnMain.ExecuteAdapter(strSQL.ToString, ReportDataSet, KaisyuKinTableName) < 0 Then
                PO_ErrMsg = "商品の回収額の読み込みに失敗しました"
                Exit Try
            End If

            ' m_dtUriKin is set only after a successful load, so a failed call leaves the previous
            ' reference in place.
            m_dtUriKin = ReportDataSet.Tables(KaisyuKinTableName)

            GetKaisyuKin = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 「受注データ(残取得：とり混ぜデータ)」よりデータの取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーMSG</param>
    ''' <returns>0：エラー無し、-255：エラー</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function GetJyu(ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New StringBuilder

        GetJyu = -255

        Try

            PO_ErrMsg = ""
            strSQL.Length = 0

            ' Fetches order detail lines that have not been shipped. Each row is labelled 受注残, and
            ' DEN_NO is fixed at 0.
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" '受注残' AS DATA_SYU, ")
            strSQL.AppendLine(" H.TOKSK_CD, ")
            strSQL.AppendLine(" H.GENBA_CD, ")
            strSQL.AppendLine(" H.JDATA_NO AS DATA_NO, ")
            strSQL.AppendLine(" H.JYU_NO, ")
            strSQL.AppendLine(" 0 AS DEN_NO, ")
            strSQL.AppendLine(" H.GENBA_NM1, ")
            strSQL.AppendLine(" H.GENBA_NM2, ")
            strSQL.AppendLine(" H.ADR1, ")
            strSQL.AppendLine(" H.ADR2, ")
            strSQL.AppendLine(" B.HIN_CD, ")
            strSQL.AppendLine(" B.KIKAKU, ")
            strSQL.AppendLine(" H.HAIT_YMD, ")
            strSQL.AppendLine(" H.HAIT_TIME, ")
            strSQL.AppendLine(" H.START_YMD, ")
            strSQL.AppendLine(" B.HENK_YMD, ")
            ' The exchange columns are filled with fixed empty values so this result has the same
            ' column names as the shipment, exchange and repair queries.
            strSQL.AppendLine(" 0 AS KOKAN_LINE_NO, ") ' 交換ライン数(0が新規)
            strSQL.AppendLine(" '' AS KOKAN_YMD_MAE, ") '　交換新たれた日付
            strSQL.AppendLine(" '' AS HIN_CD_PREV, ")   ' 交換前
            strSQL.AppendLine(" '' AS KIKAKU_PREV, ")
            strSQL.AppendLine(" '' AS KOKAN_YMD_ATO, ")   ' 交換後
            strSQL.AppendLine(" '' AS HIN_CD_AFTER, ")
            strSQL.AppendLine(" '' AS KIKAKU_AFTER, ")
            strSQL.AppendLine(" B.HIN_SYU_CD, ")

            strSQL.AppendLine(" IsNull(HaitKB.HAIHEN_NM, '') AS HAIT_KBN_NM,")
            strSQL.AppendLine(" IsNull(HenkKB.HAIHEN_NM, '') AS HENK_KBN_NM,")

            strSQL.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM, ")
            strSQL.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM, ")
            strSQL.AppendLine(" IsNull(TK.TOKSK_RM, '') AS TOKSK_RM ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine("  D06_JYU_HD AS H ")
            strSQL.AppendLine(" INNER JOIN D07_JYU_BD AS B ON ")
            strSQL.AppendLine("  B.JDATA_NO = H.JDATA_NO AND B.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
            strSQL.AppendLine("  HN.TANPIN_FL = " & CType(1, String) & " AND ")
            strSQL.AppendLine("  HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
            strSQL.AppendLine("  TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            strSQL.AppendLine("  HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            strSQL.AppendLine("  SO.SOUKO_CD = B.SOUKO_CD AND SO.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine("LEFT JOIN M37_HAIHEN AS HaitKB ON ")
            strSQL.AppendLine("  HaitKB.HAIHEN_FL =  " & CType(0, String) & " AND ")
            strSQL.AppendLine("  HaitKB.HAIHEN_CD = B.HAIT_KBN AND HaitKB.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine("LEFT JOIN M37_HAIHEN AS HenkKB ON ")
            strSQL.AppendLine("  HenkKB.HAIHEN_FL =  " & CType(1, String) & " AND ")
            strSQL.AppendLine("  HenkKB.HAIHEN_CD = B.HENK_KBN AND HenkKB.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine("WHERE ")
            ' Takes only detail lines with GYO_SYU_FL 0, SYUKKA_FL other than 1, and DENKU_CD 410
            ' or 420.
            strSQL.AppendLine(" B.GYO_SYU_FL = " & CType(0, String) & " AND ")
            strSQL.AppendLine(" B.SYUKKA_FL <> " & CType(1, String) & " AND ")
            strSQL.AppendLine(" (B.DENKU_CD = '410' OR ")
            strSQL.AppendLine("  B.DENKU_CD = '420') AND ")
            If m_Joken.ProductCode <> "" Then
                strSQL.AppendLine(" B.HIN_CD = '" & SqlEsc(m_Joken.ProductCode) & "' AND ")
            End If
            If m_Joken.ProductBannerCode1 <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD1 = '" & SqlEsc(m_Joken.ProductBannerCode1) & "' AND ")
            End If
            If m_Joken.ProductBannerCode2 <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD2 = '" & SqlEsc(m_Joken.ProductBannerCode2) & "' AND ")
            End If
            ' Trim is used only to test whether a bound is present; the untrimmed text is what
            ' goes into the query.
            If Trim(m_Joken.OrderNoFrom) <> "" Then
                strSQL.AppendLine(" B.JYU_NO >= '" & SqlEsc(m_Joken.OrderNoFrom) & "' AND ")
            End If
            If Trim(m_Joken.OrderNoTo) <> "" Then
                strSQL.AppendLine(" B.JYU_NO <= '" & SqlEsc(m_Joken.OrderNoTo) & "' AND ")
            End If

            ' HIN_SYU_BNR is compared as text against '101', so the order is by characters, not by
            ' number.
            strSQL.AppendLine("  HNS.HIN_SYU_BNR >= '" & CType(101, String) & "' AND ")


            ' A row qualifies in three cases: its return date is set and on or after the start
            ' while delivery is on or before the end; it has no return date and delivery is on or
            ' before the end; or its delivery date lies inside the period. Example: delivered
            ' before the period and returned on its 5th day qualifies, while returned before the
            ' period does not.
            strSQL.AppendLine(" (")
            strSQL.AppendLine(" (B.HENK_YMD <> '' AND '" & SqlEsc(m_Joken.KikanFr) & "' <= B.HENK_YMD AND H.HAIT_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "') OR ")
            strSQL.AppendLine(" (B.HENK_YMD = '' AND H.HAIT_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "') OR ")
            strSQL.AppendLine(" ('" & SqlEsc(m_Joken.KikanFr) & "' <= H.HAIT_YMD AND H.HAIT_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "')")
            strSQL.AppendLine(" ) AND ")

            strSQL.AppendLine(" H.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            ' Rows come back in order data number order; MakeUriUnitTable keeps this order when it
            ' merges the tables.
            strSQL.AppendLine("ORDER BY H.JDATA_NO ASC ")


            If gcnnMain.ExecuteAdapter(strSQL.ToString, ReportDataSet, JyuZanTableName) < 0 Then
                PO_ErrMsg = "受注データの読み込みに失敗しました"
                Exit Try
            End If

            GetJyu = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>「出荷・返却データ（日付）」よりデータの取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーMSG</param>
    ''' <returns>0：エラー無し、-255：エラー</returns>
    ''' <remarks></remarks>
    Private Function GetSyukka(ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New StringBuilder

        GetSyukka = -255

        Try

            PO_ErrMsg = ""
            strSQL.Length = 0

            strSQL.AppendLine("SELECT ")
            ' HEN_SUMI_FL 0 labels a shipment as 出荷済; any other value labels it 返却済.
            strSQL.AppendLine(" (CASE WHEN (SYUKKA.HEN_SUMI_FL = 0) THEN '出荷済' " & " ELSE '返却済' END) AS DATA_SYU, ")
            strSQL.AppendLine(" SYUKKA.TOKSK_CD, ")
            strSQL.AppendLine(" SYUKKA.GENBA_CD, ")
            ' When a sales header matches the shipment's latest return, its data and slip numbers
            ' are used. Otherwise the order data number is used and DEN_NO falls back to 0.
            strSQL.AppendLine(" IsNull(UH.DATA_NO, SYUKKA.JDATA_NO) AS DATA_NO, ")
            strSQL.AppendLine(" JH.JYU_NO, ")
            strSQL.AppendLine(" IsNull(UH.DEN_NO, 0) AS DEN_NO, ")
            strSQL.AppendLine(" JH.GENBA_NM1, ")
            strSQL.AppendLine(" JH.GENBA_NM2, ")
            strSQL.AppendLine(" JH.ADR1, ")
            strSQL.AppendLine(" JH.ADR2, ")
            strSQL.AppendLine(" JB.HIN_CD, ")
            strSQL.AppendLine(" JB.KIKAKU, ")
            strSQL.AppendLine(" JH.HAIT_YMD, ")
            strSQL.AppendLine(" JH.HAIT_TIME, ")
            strSQL.AppendLine(" JH.START_YMD, ")
            ' A shipment not yet returned takes the planned return date from the order line. A
            ' returned one takes its latest actual return date, or '' when none exists.
            strSQL.AppendLine(" (CASE WHEN (SYUKKA.HEN_SUMI_FL = 0) THEN JB.HENK_YMD ELSE ISNULL(HENK.HENK_YMD,'') END) AS HENK_YMD, ")
            ' Only the exchange record flagged SAISIN_FL = 1 is joined, so the previous unit shown
            ' is the one before the latest exchange. Without an exchange the line number is 0 and
            ' the other fields are ''.
            strSQL.AppendLine(" IsNull(KOKAN.LINE_NO, 0) AS KOKAN_LINE_NO, ") ' 交換ライン数(0が新規)
            strSQL.AppendLine(" IsNull(KOKAN.KOKAN_YMD_ATO, '')  AS KOKAN_YMD_MAE, ") '　交換新たれた日付
            strSQL.AppendLine(" IsNull(KOKAN.HIN_CD_MAE, '')  AS HIN_CD_PREV, ")   ' 交換前
            strSQL.AppendLine(" IsNull(KOKAN.KIKAKU_MAE, '')  AS KIKAKU_PREV, ")
            strSQL.AppendLine(" '' AS KOKAN_YMD_ATO, ")   ' 交換後
            strSQL.AppendLine(" '' AS HIN_CD_AFTER, ")
            strSQL.AppendLine(" '' AS KIKAKU_AFTER, ")
            strSQL.AppendLine(" SYUKKA.HIN_SYU_CD, ")

            strSQL.AppendLine(" IsNull(HaitKB.HAIHEN_NM, '') AS HAIT_KBN_NM,")
            strSQL.AppendLine(" IsNull(HenkKB.HAIHEN_NM, '') AS HENK_KBN_NM,")

            strSQL.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM, ")
            strSQL.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM, ")
            strSQL.AppendLine(" IsNull(TK.TOKSK_RM, '') AS TOKSK_RM ")

            strSQL.AppendLine("FROM ")
            strSQL.AppendLine("  D08_JYU_SYUKKA AS SYUKKA ")
            strSQL.AppendLine(" INNER JOIN D07_JYU_BD AS JB ON ")
            strSQL.AppendLine("  JB.JDATA_NO = SYUKKA.JDATA_NO AND JB.JMEI_SEQ = SYUKKA.JMEI_SEQ AND JB.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" INNER JOIN D06_JYU_HD AS JH ON ")
            strSQL.AppendLine("  JH.JDATA_NO = JB.JDATA_NO AND JH.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
            strSQL.AppendLine("  HN.TANPIN_FL = " & CType(1, String) & " AND ")
            strSQL.AppendLine("  HN.HIN_CD = SYUKKA.HIN_CD AND HN.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
            strSQL.AppendLine("  TK.TOKSK_CD = SYUKKA.TOKSK_CD AND TK.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            strSQL.AppendLine("  HNS.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND HNS.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            strSQL.AppendLine("  SO.SOUKO_CD = SYUKKA.SOUKO_CD AND SO.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            strSQL.AppendLine("LEFT JOIN M37_HAIHEN AS HaitKB ON ")
            strSQL.AppendLine("  HaitKB.HAIHEN_FL =  " & CType(0, String) & " AND ")
            strSQL.AppendLine("  HaitKB.HAIHEN_CD = JB.HAIT_KBN AND HaitKB.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine("LEFT JOIN M37_HAIHEN AS HenkKB ON ")
            strSQL.AppendLine("  HenkKB.HAIHEN_FL =  " & CType(1, String) & " AND ")
            strSQL.AppendLine("  HenkKB.HAIHEN_CD = JB.HENK_KBN AND HenkKB.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")


            ' This subquery collapses the return records to one row per shipment, holding the
            ' latest return date and the total returned quantity.
            strSQL.AppendLine(" LEFT JOIN (")
            strSQL.AppendLine("  SELECT SYUKKA_DATA_NO, MAX(HENK_YMD) AS HENK_YMD, SUM(HENK_SUR) AS HENK_SUR FROM D13_URI_HENKYAK ")
            strSQL.AppendLine("  WHERE KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine("  GROUP BY SYUKKA_DATA_NO) AS HENK ON ")
            strSQL.AppendLine("  HENK.SYUKKA_DATA_NO = SYUKKA.SYUKKA_DATA_NO ")
            ' The sales header is matched on both the shipment and that latest return date, so it
            ' is the header of the final return.
            strSQL.AppendLine(" LEFT JOIN D11_URI_HD AS UH ON ")
            strSQL.AppendLine("  UH.SYUKKA_DATA_NO = HENK.SYUKKA_DATA_NO AND ")
            strSQL.AppendLine("  UH.HENK_YMD = HENK.HENK_YMD AND ")
            strSQL.AppendLine("  UH.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN D09_TANPIN_KOKAN AS KOKAN ON ")
            strSQL.AppendLine("  KOKAN.SAISIN_FL = 1 AND ")
            strSQL.AppendLine("  SYUKKA.SYUKKA_DATA_NO = KOKAN.SYUKKA_DATA_NO AND ")
            strSQL.AppendLine("  KOKAN.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" JB.GYO_SYU_FL = " & CType(0, String) & " AND ")
            If m_Joken.ProductCode <> "" Then
                strSQL.AppendLine(" SYUKKA.HIN_CD = '" & SqlEsc(m_Joken.ProductCode) & "' AND ")
            End If
            If m_Joken.ProductBannerCode1 <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD1 = '" & SqlEsc(m_Joken.ProductBannerCode1) & "' AND ")
            End If
            If m_Joken.ProductBannerCode2 <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD2 = '" & SqlEsc(m_Joken.ProductBannerCode2) & "' AND ")
            End If

            If Trim(m_Joken.OrderNoFrom) <> "" Then
                strSQL.AppendLine(" SYUKKA.JYU_NO >= '" & SqlEsc(m_Joken.OrderNoFrom) & "' AND ")
            End If
            If Trim(m_Joken.OrderNoTo) <> "" Then
                strSQL.AppendLine(" SYUKKA.JYU_NO <= '" & SqlEsc(m_Joken.OrderNoTo) & "' AND ")
            End If


            strSQL.AppendLine("  HNS.HIN_SYU_BNR >= '" & CType(101, String) & "' AND ")

            ' Returned shipments qualify when their latest return is on or after the start and
            ' delivery is on or before the end. Open shipments use the same two rules as the first
            ' two branches of GetJyu, but without its delivered-inside-period branch.
            strSQL.AppendLine(" (")
            strSQL.AppendLine(" (")
            strSQL.AppendLine("  SYUKKA.HEN_SUMI_FL = 1 AND ")
            strSQL.AppendLine(" ('" & SqlEsc(m_Joken.KikanFr) & "' <= IsNull(HENK.HENK_YMD,'') AND JH.HAIT_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' ) ")
            strSQL.AppendLine(" ) OR ")
            strSQL.AppendLine("  SYUKKA.HEN_SUMI_FL = 0 AND ")
            strSQL.AppendLine(" (")
            strSQL.AppendLine(" (JB.HENK_YMD <> '' AND '" & SqlEsc(m_Joken.KikanFr) & "' <= JB.HENK_YMD AND JH.HAIT_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "') OR ")
            strSQL.AppendLine(" (JB.HENK_YMD = '' AND JH.HAIT_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "')")
            strSQL.AppendLine(" ) ")
            strSQL.AppendLine(" ) AND ")
            strSQL.AppendLine(" SYUKKA.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine("ORDER BY SYUKKA.JDATA_NO ASC, SYUKKA.JMEI_SEQ ASC, SYUKKA.SYUKKA_DATA_NO ASC ")

            ' This passes the same JyuZan table name as GetJyu. MakeUriUnitTable reads no other
            ' table for order-side rows, so shipment rows reach the combined table only through
            ' this name.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, ReportDataSet, JyuZanTableName) < 0 Then
                PO_ErrMsg = "出荷データの読み込みに失敗しました"
                Exit Try
            End If

            GetSyukka = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 「単品交換」よりデータの取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーMSG</param>
    ''' <returns>0：エラー無し、-255：エラー</returns>
    ''' <remarks></remarks>
    Private Function GetKokan(ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New StringBuilder

        GetKokan = -255

        Try

            PO_ErrMsg = ""
            strSQL.Length = 0
            ' Fetches one row per exchange record, labelled 交換済. HIN_CD and KIKAKU hold the unit
            ' before this exchange, and the AFTER columns hold its replacement.
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" '交換済'  AS DATA_SYU, ")
            strSQL.AppendLine(" IsNull(SYUKKA.TOKSK_CD, '') AS TOKSK_CD, ")
            strSQL.AppendLine(" IsNull(SYUKKA.GENBA_CD, '') AS GENBA_CD, ")
            strSQL.AppendLine(" IsNull(SYUKKA.JDATA_NO, 0) AS DATA_NO, ")
            strSQL.AppendLine(" IsNull(JH.JYU_NO, '') AS JYU_NO, ")
            strSQL.AppendLine(" 0 AS DEN_NO, ")
            strSQL.AppendLine(" IsNull(JH.GENBA_NM1, '') AS GENBA_NM1, ")
            strSQL.AppendLine(" IsNull(JH.GENBA_NM2, '') AS GENBA_NM2, ")
            strSQL.AppendLine(" IsNull(JH.ADR1, '')AS ADR1, ")
            strSQL.AppendLine(" IsNull(JH.ADR2, '') AS ADR2, ")
            strSQL.AppendLine(" IsNull(KOKAN.HIN_CD_MAE, '')  AS HIN_CD, ")
            strSQL.AppendLine(" IsNull(KOKAN.KIKAKU_MAE, '') AS KIKAKU, ")
            strSQL.AppendLine(" IsNull(JH.HAIT_YMD, '') AS HAIT_YMD, ")
            strSQL.AppendLine(" IsNull(JH.HAIT_TIME, '') AS HAIT_TIME, ")
            strSQL.AppendLine(" IsNull(JH.START_YMD, '') AS START_YMD, ")
            strSQL.AppendLine(" (CASE WHEN (SYUKKA.HEN_SUMI_FL = 0) THEN JB.HENK_YMD ELSE ISNULL(HENK.HENK_YMD,'') END) AS HENK_YMD, ")
            strSQL.AppendLine(" KOKAN.LINE_NO AS KOKAN_LINE_NO, ") ' 交換ライン数(0が新規)
            strSQL.AppendLine(" KOKAN.KOKAN_YMD_MAE, ") '　交換新たれた日付
            ' The earlier exchange on the same shipment (LINE_NO - 1) supplies the unit before
            ' that one. The value is '' when no such line exists.
            strSQL.AppendLine(" IsNull(KOKAN_MAE.HIN_CD_MAE , '') AS HIN_CD_PREV, ")   ' 交換前
            strSQL.AppendLine(" IsNull(KOKAN_MAE.KIKAKU_MAE , '') AS KIKAKU_PREV, ")
            strSQL.AppendLine(" KOKAN.KOKAN_YMD_ATO, ")   ' 交換後
            strSQL.AppendLine(" KOKAN.HIN_CD_ATO AS HIN_CD_AFTER, ")
            strSQL.AppendLine(" KOKAN.KIKAKU_ATO AS KIKAKU_AFTER, ")
            strSQL.AppendLine(" IsNull(SYUKKA.HIN_SYU_CD, '') AS HIN_SYU_CD, ")

            strSQL.AppendLine(" IsNull(HaitKB.HAIHEN_NM, '') AS HAIT_KBN_NM,")
            strSQL.AppendLine(" IsNull(HenkKB.HAIHEN_NM, '') AS HENK_KBN_NM,")

            strSQL.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM, ")
            strSQL.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM, ")
            strSQL.AppendLine(" IsNull(TK.TOKSK_RM, '') AS TOKSK_RM ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine("  D09_TANPIN_KOKAN AS KOKAN ")
            strSQL.AppendLine(" LEFT JOIN D09_TANPIN_KOKAN AS KOKAN_MAE ON ")
            strSQL.AppendLine("  KOKAN_MAE.SYUKKA_DATA_NO = KOKAN.SYUKKA_DATA_NO AND ")
            strSQL.AppendLine("  KOKAN_MAE.LINE_NO = (KOKAN.LINE_NO - 1) AND ")
            strSQL.AppendLine("  KOKAN_MAE.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            ' These joins are LEFT joins, but the WHERE conditions on JB, HNS and SYUKKA reject
            ' NULLs. As a result, exchanges without a matching shipment, order line and product
            ' type drop out.
            strSQL.AppendLine(" LEFT JOIN D08_JYU_SYUKKA AS SYUKKA ON ")
            strSQL.AppendLine("  SYUKKA.SYUKKA_DATA_NO = KOKAN.SYUKKA_DATA_NO AND SYUKKA.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            strSQL.AppendLine("  JB.JDATA_NO = SYUKKA.JDATA_NO AND JB.JMEI_SEQ = SYUKKA.JMEI_SEQ AND JB.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN D06_JYU_HD AS JH ON ")
            strSQL.AppendLine("  JH.JDATA_NO = JB.JDATA_NO AND JH.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
            strSQL.AppendLine("  HN.TANPIN_FL = " & CType(1, String) & " AND ")
            strSQL.AppendLine("  HN.HIN_CD = SYUKKA.HIN_CD AND HN.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
            strSQL.AppendLine("  TK.TOKSK_CD = SYUKKA.TOKSK_CD AND TK.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            strSQL.AppendLine("  HNS.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND HNS.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            strSQL.AppendLine("  SO.SOUKO_CD = SYUKKA.SOUKO_CD AND SO.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            strSQL.AppendLine("LEFT JOIN M37_HAIHEN AS HaitKB ON ")
            strSQL.AppendLine("  HaitKB.HAIHEN_FL =  " & CType(0, String) & " AND ")
            strSQL.AppendLine("  HaitKB.HAIHEN_CD = JB.HAIT_KBN AND HaitKB.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine("LEFT JOIN M37_HAIHEN AS HenkKB ON ")
            strSQL.AppendLine("  HenkKB.HAIHEN_FL =  " & CType(1, String) & " AND ")
            strSQL.AppendLine("  HenkKB.HAIHEN_CD = JB.HENK_KBN AND HenkKB.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")


            strSQL.AppendLine(" LEFT JOIN (")
            strSQL.AppendLine("  SELECT SYUKKA_DATA_NO, MAX(HENK_YMD) AS HENK_YMD, SUM(HENK_SUR) AS HENK_SUR FROM D13_URI_HENKYAK ")
            strSQL.AppendLine("  WHERE KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine("  GROUP BY SYUKKA_DATA_NO) AS HENK ON ")
            strSQL.AppendLine("  HENK.SYUKKA_DATA_NO = SYUKKA.SYUKKA_DATA_NO ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" JB.GYO_SYU_FL = " & CType(0, String) & " AND ")
            If m_Joken.ProductCode <> "" Then
                ' The product filter matches the product code before the exchange, which is also
                ' the code shown in HIN_CD.
                strSQL.AppendLine(" KOKAN.HIN_CD_MAE = '" & SqlEsc(m_Joken.ProductCode) & "' AND ")
            End If
            If m_Joken.ProductBannerCode1 <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD1 = '" & SqlEsc(m_Joken.ProductBannerCode1) & "' AND ")
            End If
            If m_Joken.ProductBannerCode2 <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD2 = '" & SqlEsc(m_Joken.ProductBannerCode2) & "' AND ")
            End If

            If Trim(m_Joken.OrderNoFrom) <> "" Then
                strSQL.AppendLine(" SYUKKA.JYU_NO >= '" & SqlEsc(m_Joken.OrderNoFrom) & "' AND ")
            End If
            If Trim(m_Joken.OrderNoTo) <> "" Then
                strSQL.AppendLine(" SYUKKA.JYU_NO <= '" & SqlEsc(m_Joken.OrderNoTo) & "' AND ")
            End If

            strSQL.AppendLine("  HNS.HIN_SYU_BNR >= '" & CType(101, String) & "' AND ")
            ' Keeps exchanges whose span, from KOKAN_YMD_MAE to KOKAN_YMD_ATO, overlaps the
            ' period: the span must end on or after its start and begin on or before its end.
            strSQL.AppendLine(" ('" & SqlEsc(m_Joken.KikanFr) & "' <= KOKAN.KOKAN_YMD_ATO AND KOKAN.KOKAN_YMD_MAE <= '" & SqlEsc(m_Joken.KikanTo) & "') AND ")
            strSQL.AppendLine(" SYUKKA.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            strSQL.AppendLine("ORDER BY SYUKKA.JDATA_NO ASC, SYUKKA.JMEI_SEQ ASC, SYUKKA.SYUKKA_DATA_NO ASC ")

            If gcnnMain.ExecuteAdapter(strSQL.ToString, ReportDataSet, C_T_KOKAN) < 0 Then
                PO_ErrMsg = "交換データの読み込みに失敗しました"
                Exit Try
            End If

            GetKokan = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 「修理データ」を推移表は売上として取得
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーMSG</param>
    ''' <returns>0：エラー無し、-255：エラー</returns>
    ''' <remarks></remarks>
    Private Function GetSyuri(ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New StringBuilder

        GetSyuri = -255

        Try

            PO_ErrMsg = ""
            strSQL.Length = 0

            ' Repairs carry no order number (JYU_NO is ''), so they are dropped whenever an order
            ' range is given. An empty copy of the JyuZan schema named Syuri is added instead, so
            ' MakeUriUnitTable still finds the table.
            If Trim(m_Joken.OrderNoFrom) <> "" Or _
                Trim(m_Joken.OrderNoTo) <> "" Then
                '受注№が指定される時　修理データは除外
                Dim dtWk As DataTable = (ReportDataSet.Tables(JyuZanTableName)).Clone
                dtWk.TableName = C_T_SYURI
                Call ReportDataSet.Tables.Add(dtWk)

                Return 0
            End If

            strSQL.AppendLine("SELECT ")
            ' SYURI_STATE 0, 1, 2 and 10 get their own labels; any other value becomes 修理.
            strSQL.AppendLine(" (CASE H.SYURI_STATE WHEN " & CType(0, String) & " THEN '修理予' " & _
                                                   "WHEN " & CType(1, String) & " THEN '修理中' " & _
                                                   "WHEN " & CType(2, String) & " THEN 'ﾒﾝﾃ中' " & _
                                                   "WHEN " & CType(10, String) & " THEN '修理済' ELSE '修理' END) AS DATA_SYU, ")
            strSQL.AppendLine(" '' AS TOKSK_CD, ")
            strSQL.AppendLine(" '' AS GENBA_CD, ")
            strSQL.AppendLine(" H.DATA_NO, ")
            strSQL.AppendLine(" '' AS JYU_NO, ")
            strSQL.AppendLine(" H.DEN_NO, ")
            ' The repair destination is put into the site name and address columns with a 修理先:
            ' prefix. START_YMD is also used as the delivery date and END_YMD as the return date,
            ' so repair spans line up with rental spans in the combined table.
            strSQL.AppendLine(" '修理先:' + H.SYRSK_NM1 AS GENBA_NM1, ")
            strSQL.AppendLine(" H.SYRSK_NM2 AS GENBA_NM2, ")
            strSQL.AppendLine(" '修理先:' + H.SYRSK_ADR1 AS ADR1, ")
            strSQL.AppendLine(" H.SYRSK_ADR2 AS ADR2, ")
            strSQL.AppendLine(" H.HIN_CD, ")
            strSQL.AppendLine(" H.KIKAKU, ")
            strSQL.AppendLine(" H.START_YMD AS HAIT_YMD, ")
            strSQL.AppendLine(" '' AS HAIT_TIME, ")
            strSQL.AppendLine(" H.START_YMD, ")
            strSQL.AppendLine(" H.END_YMD AS HENK_YMD, ")
            strSQL.AppendLine(" 0 AS KOKAN_LINE_NO, ") ' 交換ライン数(0が新規)
            strSQL.AppendLine(" '' AS KOKAN_YMD_MAE, ") '　交換新たれた日付
            strSQL.AppendLine(" '' AS HIN_CD_PREV, ")   ' 交換前
            strSQL.AppendLine(" '' AS KIKAKU_PREV, ")
            strSQL.AppendLine(" '' AS KOKAN_YMD_ATO, ")   ' 交換後
            strSQL.AppendLine(" '' AS HIN_CD_AFTER, ")
            strSQL.AppendLine(" '' AS KIKAKU_AFTER, ")
            strSQL.AppendLine(" '' AS HIN_SYU_CD, ")

            strSQL.AppendLine(" '' AS HAIT_KBN_NM,")
            strSQL.AppendLine(" '' AS HENK_KBN_NM,")

            strSQL.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM, ")
            strSQL.AppendLine(" '' AS TOKSK_RM ")

            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D61_SYURI AS H ")
            strSQL.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
            strSQL.AppendLine("  HN.TANPIN_FL = " & CType(1, String) & " AND ")
            strSQL.AppendLine("  HN.HIN_CD = H.HIN_CD AND HN.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            strSQL.AppendLine("  SO.SOUKO_CD = H.SOUKO_CD AND SO.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine("WHERE ")
            If m_Joken.ProductCode <> "" Then
                strSQL.AppendLine(" H.HIN_CD = '" & SqlEsc(m_Joken.ProductCode) & "' AND ")
            End If
            If m_Joken.ProductBannerCode1 <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD1 = '" & SqlEsc(m_Joken.ProductBannerCode1) & "' AND ")
            End If
            If m_Joken.ProductBannerCode2 <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD2 = '" & SqlEsc(m_Joken.ProductBannerCode2) & "' AND ")
            End If
            strSQL.AppendLine(" (")
            ' Uses the same three overlap cases as GetJyu, with START_YMD in place of the delivery
            ' date and END_YMD in place of the return date.
            strSQL.AppendLine(" (H.END_YMD <> '' AND '" & SqlEsc(m_Joken.KikanFr) & "' <= H.END_YMD AND H.START_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "') OR ")
            strSQL.AppendLine(" (H.END_YMD = '' AND H.START_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "') OR ")
            strSQL.AppendLine(" ('" & SqlEsc(m_Joken.KikanFr) & "' <= H.START_YMD AND H.START_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "')")
            strSQL.AppendLine(" ) AND ")
            strSQL.AppendLine(" H.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            strSQL.AppendLine("ORDER BY H.DATA_NO ASC ")

            ' On success the repair rows sit under Syuri, ready for MakeUriUnitTable to append
            ' after the exchange rows.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, ReportDataSet, C_T_SYURI) < 0 Then
                PO_ErrMsg = "修理データの読み込みに失敗しました"
                Exit Try
            End If

            GetSyuri = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>「売上」として表示する処理の　連結テーブルの作成（売上、交換、修理）</summary>
    Private Function MakeUriUnitTable(ByRef PO_ErrMsg As String) As Integer

        MakeUriUnitTable = -255

        Try
            PO_ErrMsg = ""

            ' Clone copies only the JyuZan columns, so the new table starts empty with the
            ' order-row schema.
            Dim dtWk As DataTable = (ReportDataSet.Tables(JyuZanTableName)).Clone
            dtWk.TableName = C_T_UNIT_URI
            Dim intRow As Integer
            '受注
            For intRow = 0 To (ReportDataSet.Tables(JyuZanTableName).Rows.Count - 1)
                Call dtWk.ImportRow(ReportDataSet.Tables(JyuZanTableName).Rows(intRow))
            Next
            '交換
            For intRow = 0 To (ReportDataSet.Tables(C_T_KOKAN).Rows.Count - 1)
                Call dtWk.ImportRow(ReportDataSet.Tables(C_T_KOKAN).Rows(intRow))
            Next
            '修理
            For intRow = 0 To (ReportDataSet.Tables(C_T_SYURI).Rows.Count - 1)
                Call dtWk.ImportRow(ReportDataSet.Tables(C_T_SYURI).Rows(intRow))
            Next

            ' The table is added once per GetData call. That call always starts a new DataSet, so
            ' the unitUri name is never already present.
            Call ReportDataSet.Tables.Add(dtWk)

            ' m_dtUri is the combined table the rest of the program reads as the sales-side rows.
            m_dtUri = ReportDataSet.Tables(C_T_UNIT_URI)

            MakeUriUnitTable = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
    End Function

End Module
