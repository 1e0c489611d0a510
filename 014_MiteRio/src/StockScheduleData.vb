' Builds a day-by-day stock schedule for one item, and optionally one warehouse, over the range
' held in MDL_LG01_Main.m_Joken. GetData first lists every day of the range in m_kikanList, then
' runs SQL queries into the shared DataSet m_ds and folds their rows into per-day quantity and
' memo lists. Rental and sale lines become m_meiRent detail rows plus the m_ftRent and m_ftSale
' totals, repairs fill m_ftSyuri, and orders, purchases, stock moves and opening stock fill
' m_ftHoka. A starting quantity m_kaisiSur is derived from stock and open orders before the range,
' and each day's planned stock in m_ftYotei is that figure minus rentals, sales and repairs plus
' the incoming quantities. Every per-day list is indexed like m_kikanList, the steps must run in
' GetData's order because later steps read totals written by earlier ones, and m_ds is disposed
' when GetData ends.
Option Explicit On
Option Strict On

Imports System.Text

''' <summary>
''' Keeps its state in module-level fields, so there is one schedule at a time; each GetData call
''' clears and rebuilds the lists and totals it exposes.
''' </summary>
Module StockScheduleData
    '============================================================
    'モジュール I/O
    '============================================================
    Public Const C_TABLE_RUI As String = "HinRui"
    Public Const C_TABLE_JYU As String = "JyuZan"
    Public Const C_TABLE_MIT As String = "Mitumori"
    Public Const C_TABLE_PUT As String = "Syukka"
    Public Const C_TABLE_URI As String = "Uri"
    Public Const C_TABLE_UNIT As String = "DataUnit"
    Public Const C_TABLE_HTUZAN As String = "HtuZan"

    Public Const C_TABLE_SIR As String = "Sir"
    Public Const C_TABLE_SIR_UNIT As String = "SirUnit"
    Public Const C_TABLE_NYUUKO As String = "Nyuuko"
    Public Const C_TABLE_SYUKKO As String = "Syukko"
    Public Const C_TABLE_KAISIZAI As String = "KaisiZai"

    Public Const C_TABLE_SYURI As String = "Syuri"

    ''' <summary>
    ''' Holds the query results for one GetData run. GetData creates it at the start and disposes it
    ''' and sets it to Nothing in Finally, so the functions that read m_ds.Tables depend on being
    ''' called from inside GetData; on their own they reach m_ds.Tables on Nothing and end in their
    ''' Catch with -255.
    ''' </summary>
    Private m_ds As DataSet

    ''' <summary>
    ''' One day of the schedule range. Ymd is the date as an eight-digit yyyyMMdd string so it can
    ''' be compared directly with the date strings in the query results; ColSpan holds a day count
    ''' only on the first listed day of each month, other days keep -1.
    ''' </summary>
    Structure typKikan
        Dim Ymd As String
        Dim dateYmd As Date
        Dim Youbi As String
        Dim ColSpan As Long

        ''' <summary>
        ''' Fills all four fields from one date; GetData passes PI_ColSpan for the first day of a
        ''' month group and omits it elsewhere, leaving -1.
        ''' </summary>
        Public Sub Initialize(PI_date As Date,
                              Optional PI_ColSpan As Long = -1)
            'データスペース初期化

            '日付データ
            Me.dateYmd = PI_date
            ' Invariant yyyyMMdd text has fixed width and runs from year to day, so ordinal string
            ' order equals date order; the >=, <= and = tests against HAIT_YMD, HENK_YMD,
            ' START_YMD and DEN_YMD later in this module depend on that, and on the database
            ' columns using the same form.
            Me.Ymd = PI_date.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            ' Maps the weekday to its one-character Japanese name; all seven DayOfWeek values have
            ' a case, so Youbi is set for any date.
            Select Case PI_date.DayOfWeek
                Case DayOfWeek.Monday : Me.Youbi = "月"
                Case DayOfWeek.Tuesday : Me.Youbi = "火"
                Case DayOfWeek.Wednesday : Me.Youbi = "水"
                Case DayOfWeek.Thursday : Me.Youbi = "木"
                Case DayOfWeek.Friday : Me.Youbi = "金"
                Case DayOfWeek.Saturday : Me.Youbi = "土"
                Case DayOfWeek.Sunday : Me.Youbi = "日"
            End Select

            Me.ColSpan = PI_ColSpan
        End Sub
    End Structure
    ''' <summary>
    ''' One typKikan per day from dateKikanFr up to the day before dateKikanTo. Index k here is the
    ''' same index k in every SUR and memo list below, so those lists must be sized to
    ''' m_kikanList.Count before they are written by index.
    ''' </summary>
    Public m_kikanList As New List(Of typKikan)

    ''' <summary>
    ''' One schedule row: identifying fields from one result row plus two day-aligned lists. SUR(k)
    ''' is the quantity on day m_kikanList(k) and memo(k) is text for that day; footer rows use
    ''' TOKSK_RM as their caption.
    ''' </summary>
    Public Structure OneLine
        'データID
        Dim DATA_SYU As String
        Dim DATA_NO As Integer
        Dim DEN_NO As String
        '得意先コード
        Dim TOKSK_CD As String
        Dim TOKSK_RM As String
        '配達日
        Dim HAIT_YMD As String
        Dim HAIT_TIME As String
        '返却日
        Dim HENK_YMD As String
        '倉庫コード
        Dim SOUKO_CD As String
        Dim SOUKO_RM As String

        ''' <summary>
        ''' SUR and memo are List references, so a copy of a OneLine shares them with the original;
        ''' updating m_ftRent.SUR(k) through the field changes the one list that every copy sees.
        ''' </summary>
        Dim SUR As List(Of Decimal)
        Dim memo As List(Of String)

        ''' <summary>
        ''' Gives the row new empty lists and clears the text fields; PI_Nm lands in TOKSK_RM.
        ''' Because the lists start empty, callers must add one entry per day before indexing them,
        ''' as GetData does for the footers and SetRentalData does per detail row.
        ''' </summary>
        Public Sub Initialize(PI_Nm As String)
            'データスペース初期化

            'データID
            Me.DATA_SYU = ""
            Me.DATA_NO = 0
            Me.DEN_NO = ""
            '得意先コード
            Me.TOKSK_CD = ""
            Me.TOKSK_RM = PI_Nm
            '配達日
            Me.HAIT_YMD = ""
            Me.HAIT_TIME = ""
            '返却日
            Me.HENK_YMD = ""
            '倉庫コード
            Me.SOUKO_CD = ""
            Me.SOUKO_RM = ""

            Me.SUR = New List(Of Decimal)
            Me.memo = New List(Of String)
        End Sub
    End Structure
    ''' <summary>
    ''' Detail rows for rental-class items, one per DataUnit row in the order chosen by
    ''' SetRentalData; GetData replaces the list on each run.
    ''' </summary>
    Public m_meiRent As List(Of OneLine)

    ''' <summary>
    ''' Footer rows, one per total line. Rent holds the quantity out on each day, Sale and Hoka hold
    ''' running totals, Gokei is Rent plus Sale, Syuri is the quantity under repair per day, and
    ''' Yotei is the planned stock derived from the others in SetYoteiZaiko.
    ''' </summary>
    Public m_ftRent As OneLine
    Public m_ftSale As OneLine
    Public m_ftGokei As OneLine
    Public m_ftSyuri As OneLine
    Public m_ftHoka As OneLine
    Public m_ftYotei As OneLine

    ''' <summary>
    ''' Search conditions for one run: item code, optional warehouse code and the range, held both
    ''' as strings for the SQL text and as Date values for building m_kikanList. The queries here
    ''' read them from MDL_LG01_Main.m_Joken.
    ''' </summary>
    Public Structure Joken

        Public KikanFr As String
        Public KikanTo As String
        Public HinCd As String
        Public SoukoCd As String

        Public dateKikanFr As Date
        Public dateKikanTo As Date

        ''' <summary>
        ''' Clears the four strings only; dateKikanFr and dateKikanTo keep their previous values
        ''' until SetKikanFr and SetKikanTo are called.
        ''' </summary>
        Public Sub Initialize()
            Me.KikanFr = ""
            Me.KikanTo = ""
            Me.HinCd = ""
            Me.SoukoCd = ""
        End Sub

        ''' <summary>
        ''' Sets the string and its Date together so the SQL range and the day list agree; assigning
        ''' KikanFr directly would leave dateKikanFr stale.
        ''' </summary>
        Public Sub SetKikanFr(PI_ymd As String)
            Me.KikanFr = PI_ymd
            Me.dateKikanFr = Com06.Com06_ToDate(Me.KikanFr, False)
        End Sub
        Public Sub SetKikanTo(ByVal PI_ymd As String)
            Me.KikanTo = PI_ymd
            Me.dateKikanTo = Com06.Com06_ToDate(Me.KikanTo, False)
        End Sub
    End Structure

    ''' <summary>
    ''' Parts of the opening-stock formula in SetKaisiSur: m_zaikoSur is the R31_SOUKO_HIN quantity
    ''' sum before the range, m_keizokuUri and m_keizokuSyuri are rental shipments and repairs still
    ''' out when the range starts, and m_kaisiSur is the result.
    ''' </summary>
    Public m_zaikoSur As Decimal
    Public m_kaisiSur As Decimal
    Public m_keizokuUri As Decimal
    Public m_keizokuSyuri As Decimal

    ''' <summary>
    ''' Open order remainder (m_zanJyu) and open purchase-order remainder (m_zanHtu) for sale-class
    ''' lines dated before the range, set by GetKaisi_JyuZan and GetKaisi_HtuZan.
    ''' </summary>
    Public m_zanJyu As Decimal
    Public m_zanHtu As Decimal

    Private m_tojitu_UriRental As Decimal
    Private m_tojitu_UriHanbai As Decimal
    Private m_tojitu_Syuri As Decimal
    Private m_tojitu_Sir As Decimal
    Private m_tojitu_Nyuuko As Decimal
    Private m_tojitu_Syukko As Decimal

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal without ending it
    ''' early; Nothing becomes an empty string.
    ''' </summary>
    Private Function EscSql(PI_str As String) As String
        If PI_str Is Nothing Then
            Return ""
        End If
        Return PI_str.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Runs the whole build and returns 0 when every step succeeded. A step that returns a negative
    ''' code stops the run, and that code and the step's message in PO_ErrMsg come back to the
    ''' caller.
    ''' </summary>
    Public Function GetData(ByRef PO_ErrMsg As String) As Integer
        '返り値　：0      = 登録成功
        Dim sv_month As Integer = Nothing
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            ' Resets the shared results before rebuilding. m_ftGokei and m_ftYotei are not cleared
            ' here, but all six footers are re-initialised further down, which replaces their
            ' lists.
            m_ds = New DataSet
            m_meiRent = New List(Of OneLine)
            m_ftRent = Nothing
            m_ftSale = Nothing
            m_ftSyuri = Nothing
            m_ftHoka = Nothing
            ' Assigning Nothing to a Decimal gives 0, so the carry-over totals start from zero;
            ' SetRentalData and SetSyuriData add to them with +=.
            m_zaikoSur = Nothing
            m_kaisiSur = Nothing
            m_keizokuUri = Nothing
            m_keizokuSyuri = Nothing

            m_zanJyu = Nothing
            m_zanHtu = Nothing

            '期間リストの作成
            m_kikanList.Clear()


            ' Walks day by day and stops when dte_ equals dateKikanTo, so that day is not listed.
            ' A range from the 1st to the 8th of a month lists seven days; equal From and To dates
            ' list none.
            Dim dte_ As Date = MDL_LG01_Main.m_Joken.dateKikanFr
            While dte_ <> MDL_LG01_Main.m_Joken.dateKikanTo
                Dim Dat_Add As typKikan = Nothing
                ' sv_month starts at 0, which no Month value equals, so the first listed day
                ' always opens a group; after that a group opens whenever the month number
                ' changes.
                If sv_month <> dte_.Month Then
                    Dim MonthEnd = (New DateTime(dte_.AddMonths(1).Year, dte_.AddMonths(1).Month, 1)).
                        AddDays(-1)

                    ' MonthEnd is the last day of dte_'s month. If that day lies before
                    ' dateKikanTo, the rest of the month is listed in full, so the day count
                    ' includes it (+1). Otherwise the list stops the day before dateKikanTo, so
                    ' there is no +1. For example, a group opening on day 20 of a 31-day month
                    ' that the range runs past gets 31 - 20 + 1 = 12, and a group opening on day
                    ' 25 with dateKikanTo on day 28 gets 3 (days 25, 26 and 27).
                    If MonthEnd < MDL_LG01_Main.m_Joken.dateKikanTo Then
                        Dat_Add.Initialize(dte_, DateDiff(DateInterval.Day,
                                                          dte_,
                                                          MonthEnd,
                                                          DayOfWeek:=FirstDayOfWeek.Sunday, WeekOfYear:=FirstWeekOfYear.Jan1) + 1)
                    Else
                        Dat_Add.Initialize(dte_, DateDiff(DateInterval.Day,
                                                          dte_,
                                                          MDL_LG01_Main.m_Joken.dateKikanTo,
                                                          DayOfWeek:=FirstDayOfWeek.Sunday, WeekOfYear:=FirstWeekOfYear.Jan1))
                    End If
                    sv_month = dte_.Month
                Else
                    ' Days after the first listed day of their month get the default ColSpan of
                    ' -1.
                    Dat_Add.Initialize(dte_)
                End If
                m_kikanList.Add(Dat_Add)

                dte_ = dte_.AddDays(1)
            End While

            '総合計
            m_ftRent.Initialize("貸出")
            m_ftSale.Initialize("販売")
            m_ftGokei.Initialize("合計")
            m_ftSyuri.Initialize("修理")
            m_ftHoka.Initialize("△発注・仕入・入出庫")
            m_ftYotei.Initialize("予定在庫")
            ' Zero-fills all six footers to one entry per listed day, so the later steps can add
            ' into SUR(k) and append to memo(k) by index.
            For z As Integer = 0 To m_kikanList.Count - 1
                m_ftRent.SUR.Add(0)
                m_ftSale.SUR.Add(0)
                m_ftGokei.SUR.Add(0)
                m_ftSyuri.SUR.Add(0)
                m_ftHoka.SUR.Add(0)
                m_ftYotei.SUR.Add(0)

                m_ftRent.memo.Add("")
                m_ftSale.memo.Add("")
                m_ftGokei.memo.Add("")
                m_ftSyuri.memo.Add("")
                m_ftHoka.memo.Add("")
                m_ftYotei.memo.Add("")
            Next

            'データ抽出（受注残データ）
            RtnCode = Get_JyuZan(PO_ErrMsg)
            ' Nothing is 0 for an Integer, so this is a test for a negative return. Exit Try skips
            ' the remaining steps while Finally still disposes m_ds.
            If RtnCode < Nothing Then
                Exit Try
            End If

            '見積は除外

            '出荷データ取得
            RtnCode = Get_PutRental(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If

            '売上データ取得
            RtnCode = Get_UriHanbai(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If

            'データ抽出　処理###########################################################
            '出荷データ、売上データ、受注残データの情報をマージ
            Dim dtUnit As DataTable = m_ds.Tables(C_TABLE_JYU).Clone
            ' Clone copies the JyuZan columns without rows. JyuZan, Syukka and Uri select the same
            ' column aliases in the same order, so ImportRow can copy rows of all three into this
            ' one table, which is then added to m_ds under C_TABLE_UNIT for SetRentalData and
            ' SetSaleData to filter.
            dtUnit.TableName = C_TABLE_UNIT
            '受注残1行取り出し
            For dt_r = 0 To m_ds.Tables(C_TABLE_JYU).Rows.Count - 1
                dtUnit.ImportRow(m_ds.Tables(C_TABLE_JYU).Rows(dt_r))
            Next
            '出荷1行取り出し
            For dt_r = 0 To m_ds.Tables(C_TABLE_PUT).Rows.Count - 1
                dtUnit.ImportRow(m_ds.Tables(C_TABLE_PUT).Rows(dt_r))
            Next
            '売上1行取り出し
            For dt_r = 0 To m_ds.Tables(C_TABLE_URI).Rows.Count - 1
                dtUnit.ImportRow(m_ds.Tables(C_TABLE_URI).Rows(dt_r))
            Next
            '処理単位データテーブルに追加
            m_ds.Tables.Add(dtUnit)
            '################################################################################

            RtnCode = SetRentalData(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If

            RtnCode = SetSaleData(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If

            ' SetGokei reads m_ftRent and m_ftSale, so it has to follow both Set steps above.
            RtnCode = SetGokei(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If

            ' Repairs fill m_ftSyuri and m_keizokuSyuri, both read later by SetKaisiSur and
            ' SetYoteiZaiko.
            RtnCode = SetSyuriData(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If

            RtnCode = SetSonota(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If

            ' SetKaisiSur combines the carry-over totals gathered above with its own queries, and
            ' SetYoteiZaiko needs its result, so these two stay last and in this order.
            RtnCode = SetKaisiSur(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If

            RtnCode = SetYoteiZaiko(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If

            RtnCode = 0

        Catch ex As Exception
            ' GetFrame(0) is this method, so the message names the method where the exception was
            ' caught. RtnCode is set to -255.
            RtnCode = -255
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        Finally
            ' Runs on success, failure and exception alike; the footers, m_meiRent and the Decimal
            ' totals stay filled after m_ds is gone.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
        End Try
        Return RtnCode

    End Function
    ''' <summary>
    ''' Reads open order lines for the selected item into the JyuZan table, tagged '残', with SUR set
    ''' to what is still unshipped. Rental-class lines are taken when their span reaches into the
    ''' range and sale-class lines when delivered inside it.
    ''' </summary>
    Public Function Get_JyuZan(ByRef PO_ErrMsg As String) As Integer
        '機能　　：受注残データ取得
        '
        '返り値　：0      = 登録成功
        Dim sb As New System.Text.StringBuilder
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            sb.Length = 0

            sb.AppendLine("SELECT ")
            sb.AppendLine(" '残' AS DATA_SYU, ")
            ' JYU_URI_FL is a sort key: SetRentalData orders rows of one delivery day by it, so
            ' rows tagged 1 here and in Get_PutRental sort before rows tagged 2 in Get_UriHanbai.
            sb.AppendLine(" 1 AS JYU_URI_FL, ")
            sb.AppendLine(" H.TOKSK_CD, ")
            sb.AppendLine(" H.JDATA_NO AS DATA_NO, ")
            sb.AppendLine(" H.JYU_NO, ")
            sb.AppendLine(" 0 AS DEN_NO, ")

            sb.AppendLine(" B.SOUKO_CD, ")

            sb.AppendLine(" H.HAIT_YMD, ")
            sb.AppendLine(" H.HAIT_TIME, ")
            sb.AppendLine(" B.HENK_YMD, ")
            sb.AppendLine(" B.HIN_SYU_CD, ")
            ' Unshipped remainder: ordered quantity minus the summed shipped quantity of the same
            ' detail line. A line of 10 with shipments of 4 and 3 gives 3; a line with no
            ' shipments has no SYUKKA match and keeps 10 through IsNull.
            sb.AppendLine(" (B.SUR - IsNull(SYUKKA.URI_SUR,0)) AS SUR, ")

            ' IsNull gives the class and caption columns a value even when a master row is
            ' missing, so the CStr calls and comparisons on them in the Set functions do not meet
            ' DBNull.
            sb.AppendLine(" IsNull(HNS.HIN_SYU_BNR, 0) AS HIN_SYU_BNR, ")
            sb.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM, ")
            sb.AppendLine(" IsNull(TK.TOKSK_RM, '') AS TOKSK_RM ")

            sb.AppendLine("FROM ")
            sb.AppendLine("  D06_JYU_HD AS H ")
            '受注明細データ読込み
            sb.AppendLine(" INNER JOIN D07_JYU_BD AS B ON ")
            ' Every joined table is restricted to the current company code gstrKaiCd, as is the
            ' header in the final WHERE line.
            sb.AppendLine("  B.JDATA_NO = H.JDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            '得意先マスタ読込み
            sb.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
            sb.AppendLine("  TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            '倉庫マスタ読込み
            sb.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            sb.AppendLine("  SO.SOUKO_CD = B.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            '商品種別マスタ
            sb.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            sb.AppendLine("  HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            '出荷残
            sb.AppendLine(" LEFT JOIN (")
            ' Sums shipments per order number and detail sequence before joining, so a line with
            ' several shipments still joins once.
            sb.AppendLine("  SELECT JDATA_NO, JMEI_SEQ, SUM(URI_SUR) AS URI_SUR FROM D08_JYU_SYUKKA WHERE KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("  GROUP BY JDATA_NO, JMEI_SEQ")
            sb.AppendLine("  ) AS SYUKKA ON ")
            sb.AppendLine("  SYUKKA.JDATA_NO = B.JDATA_NO AND SYUKKA.JMEI_SEQ = B.JMEI_SEQ ")

            'ワーク条件
            sb.AppendLine("WHERE ")

            sb.AppendLine(" B.GYO_SYU_FL = " & FKDef.genmGoysyuRec.Basyo & " AND ")
            sb.AppendLine(" B.SYUKKA_FL <> " & FKDef.genmSyukkaFL.TotuZumi & " AND ")
            '貸出・レンタル
            sb.AppendLine(" (B.DENKU_CD = '410' OR ")
            sb.AppendLine("  B.DENKU_CD = '420') AND ")
            '指定された品番
            sb.AppendLine(" B.HIN_CD = '" & EscSql(MDL_LG01_Main.m_Joken.HinCd) & "' AND ")
            '指定された倉庫
            If MDL_LG01_Main.m_Joken.SoukoCd <> "" Then
                ' Added only when a warehouse code is set; with an empty SoukoCd, lines from every
                ' warehouse are read. The same pattern appears in each query below.
                sb.AppendLine("  B.SOUKO_CD = '" & EscSql(MDL_LG01_Main.m_Joken.SoukoCd) & "' AND ")
            End If
            ' Three alternatives decide whether a line touches the range. A rental-class line with
            ' a return date passes when delivered by KikanTo and returned on or after KikanFr,
            ' e.g. delivered on the 5th, returned on the 12th, range 10th to 20th. A rental-class
            ' line with an empty return date passes when delivered by KikanTo. A sale-class line
            ' passes only when delivered inside the range. A line without a matching class master
            ' row has HNS.HIN_SYU_BNR null and fails all three.
            sb.AppendLine(" (")
            '期間内の商品（レンタル）
            sb.AppendLine(" (HNS.HIN_SYU_BNR >= " & FKDef.genmHinSyu_BunruiRec.Rental & " AND B.HENK_YMD <> '' AND '" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' <= B.HENK_YMD AND H.HAIT_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "') OR ")
            sb.AppendLine(" (HNS.HIN_SYU_BNR >= " & FKDef.genmHinSyu_BunruiRec.Rental & " AND B.HENK_YMD = '' AND H.HAIT_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "') OR ")
            '期間内の商品（販売）
            sb.AppendLine(" (HNS.HIN_SYU_BNR < " & FKDef.genmHinSyu_BunruiRec.Rental & " AND '" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' <= H.HAIT_YMD AND H.HAIT_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "')")
            sb.AppendLine(" ) AND ")

            sb.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Sorted by delivery date then order number; SetRentalData and SetSaleData apply their
            ' own sort to the merged table.
            sb.AppendLine("ORDER BY H.HAIT_YMD ASC, H.JYU_NO ASC ")

            '文字列をもとにデータアダプタへデータを抽出
            If gcnnMain.ExecuteAdapter(sb.ToString, m_ds, C_TABLE_JYU) < Nothing Then
                ' A negative return from ExecuteAdapter is taken as a failed read; RtnCode stays
                ' -255 and this message goes back through GetData.
                PO_ErrMsg = "受注残データの読み込みに失敗しました"
                Exit Try
            End If

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode

    End Function

    ''' <summary>
    ''' Reads quote lines for the item into the Mitumori table, tagged '見' with JYU_URI_FL 0 and the
    ''' quote number in MIT_NO. SUR is the full line quantity, since no shipment subtraction is made
    ''' here. The range test matches Get_JyuZan.
    ''' </summary>
    Public Function Get_Mitumori(ByRef PO_ErrMsg As String) As Integer
        '機能　　：見積データ取得
        '
        '返り値　：0      = 登録成功
        Dim sb As New System.Text.StringBuilder
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            sb.Length = 0

            sb.AppendLine("SELECT ")
            sb.AppendLine("'見' AS DATA_SYU, ")
            sb.AppendLine(" 0 AS JYU_URI_FL, ")
            sb.AppendLine(" H.TOKSK_CD, ")
            sb.AppendLine(" H.MDATA_NO AS DATA_NO, ")
            sb.AppendLine(" H.MIT_NO, ")
            sb.AppendLine(" 0 AS DEN_NO, ")
            sb.AppendLine(" B.SOUKO_CD, ")
            sb.AppendLine(" H.HAIT_YMD, ")
            sb.AppendLine(" H.HAIT_TIME, ")
            sb.AppendLine(" B.HENK_YMD, ")
            sb.AppendLine(" B.HIN_SYU_CD, ")
            sb.AppendLine(" B.SUR, ")

            sb.AppendLine(" IsNull(HNS.HIN_SYU_BNR, 0) AS HIN_SYU_BNR, ")
            sb.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM, ")
            sb.AppendLine(" IsNull(TK.TOKSK_RM, '') AS TOKSK_RM ")

            sb.AppendLine("FROM ")
            sb.AppendLine("  D01_MIT_HD AS H ")
            '見積明細データ読込み
            sb.AppendLine(" INNER JOIN D02_MIT_BD AS B ON ")
            sb.AppendLine("  B.MDATA_NO = H.MDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            '得意先マスタ読込み
            sb.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
            sb.AppendLine("  TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            '商品種別マスタ
            sb.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            sb.AppendLine("  HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            '倉庫マスタ読込み
            sb.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            sb.AppendLine("  SO.SOUKO_CD = B.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")

            'ワーク条件
            sb.AppendLine("WHERE ")

            sb.AppendLine(" B.GYO_SYU_FL = " & FKDef.genmGoysyuRec.Basyo & " AND ")
            ' Quote lines are further restricted by header state, loss flag and the single
            ' DENKU_CD 'C10', on top of the item, warehouse and range tests shared with the other
            ' queries.
            sb.AppendLine(" H.MIT_STATE <> " & FKDef.genmMitumoriJyotai.mysMiseagari & " AND ")
            sb.AppendLine(" B.LOSS_FL = " & FKDef.genmMisyu_LossFL_Rec.Yuko & " AND ")
            'レンタル商品
            sb.AppendLine(" B.DENKU_CD = 'C10' AND ")
            '指定された品番
            sb.AppendLine(" B.HIN_CD = '" & EscSql(MDL_LG01_Main.m_Joken.HinCd) & "' AND ")
            '指定された倉庫
            If MDL_LG01_Main.m_Joken.SoukoCd <> "" Then
                sb.AppendLine("  B.SOUKO_CD = '" & EscSql(MDL_LG01_Main.m_Joken.SoukoCd) & "' AND ")
            End If
            sb.AppendLine(" (")
            '期間内の商品（レンタル）
            sb.AppendLine(" (HNS.HIN_SYU_BNR >= " & FKDef.genmHinSyu_BunruiRec.Rental & " AND B.HENK_YMD <> '' AND '" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' <= B.HENK_YMD AND H.HAIT_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "') OR ")
            sb.AppendLine(" (HNS.HIN_SYU_BNR >= " & FKDef.genmHinSyu_BunruiRec.Rental & " AND B.HENK_YMD = '' AND H.HAIT_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "') OR ")
            '期間内の商品（販売）
            sb.AppendLine(" (HNS.HIN_SYU_BNR < " & FKDef.genmHinSyu_BunruiRec.Rental & " AND '" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' <= H.HAIT_YMD AND H.HAIT_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "')")
            sb.AppendLine(" ) AND ")

            sb.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("ORDER BY H.HAIT_YMD ASC, H.MIT_NO ASC ")

            '文字列をもとにデータアダプタへデータを抽出
            If gcnnMain.ExecuteAdapter(sb.ToString, m_ds, C_TABLE_MIT) < Nothing Then
                PO_ErrMsg = "見積データの読み込みに失敗しました"
                Exit Try
            End If

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode

    End Function

    ''' <summary>
    ''' Reads shipped rental quantities for the item into the Syukka table, tagged '出'. Each row is
    ''' one shipment record joined to its order header and detail, and SUR is what was still out at
    ''' KikanFr.
    ''' </summary>
    Public Function Get_PutRental(ByRef PO_ErrMsg As String) As Integer
        '機能　　：レンタルでの出荷データ取得
        '
        '返り値　：0      = 登録成功
        Dim sb As New System.Text.StringBuilder
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            sb.Length = 0

            ' HENK_YMD switches source: when returns dated up to KikanTo add up to the shipped
            ' quantity, the latest of those return dates is used; otherwise the order line's
            ' planned return date is kept. Shipped 5 with returns of 2 and 3 by KikanTo gives the
            ' later return date; with only the 2 returned it gives the planned date.
            sb.AppendLine("SELECT ")
            sb.AppendLine(" '出' AS DATA_SYU, ")
            sb.AppendLine(" 1 AS JYU_URI_FL, ")
            sb.AppendLine(" SYUKKA.TOKSK_CD, ")
            sb.AppendLine(" SYUKKA.JDATA_NO AS DATA_NO, ")
            sb.AppendLine(" SYUKKA.JYU_NO, ")
            sb.AppendLine(" 0 AS DEN_NO, ")
            sb.AppendLine(" JB.SOUKO_CD, ")
            sb.AppendLine(" JH.HAIT_YMD, ")
            sb.AppendLine(" JH.HAIT_TIME, ")
            '返却日
            sb.AppendLine(" (CASE WHEN  (SYUKKA.URI_SUR = IsNull(HENK_YOTEI.HENK_SUR,0)) THEN IsNull(HENK_YOTEI.HENK_YMD, '') ELSE JB.HENK_YMD END) AS HENK_YMD, ")
            sb.AppendLine(" SYUKKA.HIN_SYU_CD, ")
            ' Shipped quantity minus returns dated before KikanFr. Shipped 5 with 2 returned
            ' before the range gives 3; rows where this reaches 0 are removed by the first WHERE
            ' condition.
            sb.AppendLine(" (SYUKKA.URI_SUR - IsNull(HENK_SUMI.HENK_SUR,0)) AS SUR, ")

            sb.AppendLine(" IsNull(HNS.HIN_SYU_BNR, 0) AS HIN_SYU_BNR, ")
            sb.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM, ")
            sb.AppendLine(" IsNull(TK.TOKSK_RM, '') AS TOKSK_RM ")

            sb.AppendLine("FROM ")
            sb.AppendLine(" D08_JYU_SYUKKA AS SYUKKA ")
            sb.AppendLine(" INNER JOIN D07_JYU_BD AS JB ON ")
            sb.AppendLine("  JB.JDATA_NO = SYUKKA.JDATA_NO AND JB.JMEI_SEQ = SYUKKA.JMEI_SEQ AND ")
            sb.AppendLine("  JB.GYO_SYU_FL = " & FKDef.genmGoysyuRec.Basyo & " AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine(" INNER JOIN D06_JYU_HD AS JH ON ")
            sb.AppendLine("  JH.JDATA_NO = JB.JDATA_NO AND JH.KAISYA_CD = '" & gstrKaiCd & "' ")

            sb.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
            sb.AppendLine("  TK.TOKSK_CD = SYUKKA.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            sb.AppendLine("  HNS.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            sb.AppendLine("  SO.SOUKO_CD = SYUKKA.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' HENK_SUMI sums returns per shipment strictly before KikanFr and feeds SUR;
            ' HENK_YOTEI below sums returns up to and including KikanTo and feeds HENK_YMD.
            sb.AppendLine(" LEFT JOIN (")
            sb.AppendLine("  SELECT SYUKKA_DATA_NO, SUM(HENK_SUR) AS HENK_SUR FROM D13_URI_HENKYAK ")
            sb.AppendLine("  WHERE HENK_YMD < '" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' AND KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("  GROUP BY SYUKKA_DATA_NO ")
            sb.AppendLine("  ) AS HENK_SUMI ON ")
            sb.AppendLine("  HENK_SUMI.SYUKKA_DATA_NO = SYUKKA.SYUKKA_DATA_NO ")

            sb.AppendLine(" LEFT JOIN (")
            sb.AppendLine("  SELECT SYUKKA_DATA_NO, MAX(HENK_YMD)AS HENK_YMD, SUM(HENK_SUR) AS HENK_SUR FROM D13_URI_HENKYAK ")
            sb.AppendLine("  WHERE HENK_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "' AND KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("  GROUP BY SYUKKA_DATA_NO ")
            sb.AppendLine("  ) AS HENK_YOTEI ON ")
            sb.AppendLine("  HENK_YOTEI.SYUKKA_DATA_NO = SYUKKA.SYUKKA_DATA_NO ")

            'ワーク条件
            sb.AppendLine("WHERE ")

            ' Keeps only shipments with something still out at the range start.
            sb.AppendLine(" (SYUKKA.URI_SUR - IsNull(HENK_SUMI.HENK_SUR,0)) > 0 AND ")

            '指定された品番
            sb.AppendLine(" SYUKKA.HIN_CD = '" & EscSql(MDL_LG01_Main.m_Joken.HinCd) & "' AND ")
            '指定された倉庫
            If MDL_LG01_Main.m_Joken.SoukoCd <> "" Then
                sb.AppendLine("  SYUKKA.SOUKO_CD = '" & EscSql(MDL_LG01_Main.m_Joken.SoukoCd) & "' AND ")
            End If
            ' Only the two rental-class branches of the range test are used, and they test the
            ' planned return date JB.HENK_YMD, not the HENK_YMD computed in the select list.
            sb.AppendLine(" (")
            '期間内の商品（レンタル）
            sb.AppendLine(" (HNS.HIN_SYU_BNR >= " & FKDef.genmHinSyu_BunruiRec.Rental & " AND JB.HENK_YMD <> '' AND '" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' <= JB.HENK_YMD AND JH.HAIT_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "') OR ")
            sb.AppendLine(" (HNS.HIN_SYU_BNR >= " & FKDef.genmHinSyu_BunruiRec.Rental & " AND JB.HENK_YMD = '' AND JH.HAIT_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "') ")
            sb.AppendLine(" ) AND ")

            sb.AppendLine(" SYUKKA.KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("ORDER BY JH.HAIT_YMD ASC, SYUKKA.JYU_NO ASC ")

            '文字列をもとにデータアダプタへデータを抽出
            If gcnnMain.ExecuteAdapter(sb.ToString, m_ds, C_TABLE_PUT) < Nothing Then
                PO_ErrMsg = "出荷データの読み込みに失敗しました（ﾚﾝﾀﾙ）"
                Exit Try
            End If

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode

    End Function

    ''' <summary>
    ''' Reads sales slip lines for sale-class items delivered inside the range into the Uri table,
    ''' tagged '売' with JYU_URI_FL 2. JYU_NO and HENK_YMD are empty strings so the rows fit the
    ''' JyuZan layout, and DEN_NO carries the slip number instead.
    ''' </summary>
    Public Function Get_UriHanbai(ByRef PO_ErrMsg As String) As Integer
        '機能　　：売上データ取得
        '
        '返り値　：0      = 登録成功
        Dim sb As New System.Text.StringBuilder
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            sb.Length = 0

            sb.AppendLine("SELECT ")
            sb.AppendLine(" '売' AS DATA_SYU, ")
            sb.AppendLine(" 2 AS JYU_URI_FL, ")
            sb.AppendLine(" H.TOKSK_CD, ")
            sb.AppendLine(" H.DATA_NO, ")
            sb.AppendLine(" '' AS JYU_NO, ")
            sb.AppendLine(" H.DEN_NO, ")

            sb.AppendLine(" B.SOUKO_CD, ")

            sb.AppendLine(" H.HAIT_YMD, ")
            sb.AppendLine(" H.HAIT_TIME, ")
            sb.AppendLine(" '' AS HENK_YMD, ")
            sb.AppendLine(" B.HIN_SYU_CD, ")
            sb.AppendLine(" B.SUR, ")

            sb.AppendLine(" IsNull(HNS.HIN_SYU_BNR, 0) AS HIN_SYU_BNR, ")
            sb.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM, ")
            sb.AppendLine(" IsNull(TK.TOKSK_RM, '') AS TOKSK_RM ")

            sb.AppendLine("FROM ")
            sb.AppendLine("  D11_URI_HD AS H ")
            '売上明細データ読込み
            sb.AppendLine(" INNER JOIN D12_URI_BD AS B ON ")
            sb.AppendLine("  B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            '得意先マスタ読込み
            '受注ヘッダー読込み
            sb.AppendLine(" LEFT JOIN D06_JYU_HD AS JH ON ")
            sb.AppendLine("  B.JDATA_NO = JH.JDATA_NO AND JH.KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
            sb.AppendLine("  TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            sb.AppendLine("  HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            '倉庫マスタ読込み
            sb.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            sb.AppendLine("  SO.SOUKO_CD = B.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")

            'ワーク条件
            sb.AppendLine("WHERE ")

            sb.AppendLine(" B.GYO_SYU_FL = " & FKDef.genmGoysyuRec.Basyo & " AND ")

            ' Lines delivered before gunyZAIKO_KAISI_YMD are excluded in addition to the range
            ' test.
            sb.AppendLine(" '" & gunyZAIKO_KAISI_YMD & "' <= H.HAIT_YMD AND ")
            '貸出・レンタル
            sb.AppendLine(" (B.DENKU_CD = '510' OR ")
            sb.AppendLine("  B.DENKU_CD = '520') AND ")
            '指定された品番
            sb.AppendLine(" B.HIN_CD = '" & EscSql(MDL_LG01_Main.m_Joken.HinCd) & "' AND ")
            '指定された倉庫
            If MDL_LG01_Main.m_Joken.SoukoCd <> "" Then
                sb.AppendLine("  B.SOUKO_CD = '" & EscSql(MDL_LG01_Main.m_Joken.SoukoCd) & "' AND ")
            End If

            ' Only the sale-class branch applies here, so these rows reach SetSaleData and never
            ' SetRentalData.
            sb.AppendLine(" (")
            '期間内の商品（販売）
            sb.AppendLine(" (HNS.HIN_SYU_BNR < " & FKDef.genmHinSyu_BunruiRec.Rental & " AND '" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' <= H.HAIT_YMD AND H.HAIT_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "')")
            sb.AppendLine(" ) AND ")

            sb.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("ORDER BY H.HAIT_YMD ASC, H.JYU_NO ASC ")

            '文字列をもとにデータアダプタへデータを抽出
            If gcnnMain.ExecuteAdapter(sb.ToString, m_ds, C_TABLE_URI) < Nothing Then
                PO_ErrMsg = "売上データの読み込みに失敗しました（ﾚﾝﾀﾙ以外）"
                Exit Try
            End If

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode

    End Function

    ''' <summary>
    ''' Turns each rental-class row of the merged DataUnit table into a detail row in m_meiRent with
    ''' one quantity per listed day, adds those quantities into m_ftRent, and collects the
    ''' carry-over m_keizokuUri.
    ''' </summary>
    Public Function SetRentalData(ByRef PO_ErrMsg As String) As Integer
        '機能　　：入力データの水平分割
        '
        '返り値　：0      = 成功
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            Dim dtRows() As DataRow
            ' Sorting by delivery date, then JYU_URI_FL, then order and data number fixes the
            ' order of the detail rows in m_meiRent.
            dtRows = m_ds.Tables(C_TABLE_UNIT).Select("HIN_SYU_BNR >= " & FKDef.genmHinSyu_BunruiRec.Rental & " ", "HAIT_YMD ASC, JYU_URI_FL ASC, JYU_NO ASC, DATA_NO ASC")
            'データ抽出　処理----------------------------------------------------------------------
            For dr = 0 To dtRows.Length - 1
                Dim udtLine As OneLine = Nothing
                ' Initialize gives this row its own SUR and memo lists; memo stays empty for
                ' detail rows.
                udtLine.Initialize("")

                '01.データ情報
                udtLine.DATA_SYU = CStr(dtRows(dr)("DATA_SYU"))
                udtLine.DATA_NO = CInt(dtRows(dr)("DATA_NO"))
                ' '残', '見' and '出' rows carry the order or quote number in JYU_NO, trimmed; '売'
                ' rows use DEN_NO. Other tags get an empty number.
                Select Case udtLine.DATA_SYU
                    Case "残", "見", "出"
                        udtLine.DEN_NO = CStr(dtRows(dr)("JYU_NO")).Trim
                    Case "売"
                        udtLine.DEN_NO = CStr(dtRows(dr)("DEN_NO"))
                    Case Else
                        udtLine.DEN_NO = ""
                End Select

                '02.得意先
                udtLine.TOKSK_CD = CStr(dtRows(dr)("TOKSK_CD"))
                udtLine.TOKSK_RM = CStr(dtRows(dr)("TOKSK_RM"))

                '03.配達日
                '04.配達時間
                udtLine.HAIT_YMD = CStr(dtRows(dr)("HAIT_YMD"))
                udtLine.HAIT_TIME = CStr(dtRows(dr)("HAIT_TIME"))
                '05.返却日
                udtLine.HENK_YMD = CStr(dtRows(dr)("HENK_YMD"))

                udtLine.SOUKO_CD = CStr(dtRows(dr)("SOUKO_CD"))
                udtLine.SOUKO_RM = CStr(dtRows(dr)("SOUKO_RM"))

                '期間情報
                For k As Integer = 0 To m_kikanList.Count - 1
                    ' Day k counts when it lies between delivery and return date inclusive, or on
                    ' or after delivery when no return date is set. Delivered on the 3rd, returned
                    ' on the 5th, quantity 2, over days 1 to 7 gives 0,0,2,2,2,0,0. With an empty
                    ' HENK_YMD the first test fails, since a non-empty Ymd is never <= an empty
                    ' string, so only the second applies.
                    If (
                        (m_kikanList(k).Ymd >= CStr(dtRows(dr)("HAIT_YMD")) And m_kikanList(k).Ymd <= CStr(dtRows(dr)("HENK_YMD"))) Or
                        (CStr(dtRows(dr)("HENK_YMD")).Trim = "" And m_kikanList(k).Ymd >= CStr(dtRows(dr)("HAIT_YMD")))
                    ) Then
                        udtLine.SUR.Add(CDec(dtRows(dr)("SUR")))

                        ' m_ftRent.SUR(k) becomes the total quantity out on day k; it is not a
                        ' running total, because a returned item stops counting after its return
                        ' day.
                        m_ftRent.SUR(k) += CDec(dtRows(dr)("SUR"))

                    Else
                        udtLine.SUR.Add(0)
                    End If
                Next


                ' The row is added even when all its days are 0.
                m_meiRent.Add(udtLine)

                ' A shipment delivered before KikanFr and not yet returned at KikanFr adds to the
                ' carry-over. SUR(0) is the first listed day's quantity, which equals the row's
                ' SUR when that day falls inside the delivery-to-return span.
                If udtLine.DATA_SYU = "出" And
                    udtLine.HAIT_YMD < MDL_LG01_Main.m_Joken.KikanFr And
                    (udtLine.HENK_YMD.Trim() = "" Or
                    MDL_LG01_Main.m_Joken.KikanFr <= udtLine.HENK_YMD) Then
                    '繰越用賃貸出荷数
                    m_keizokuUri += udtLine.SUR(0)
                End If
            Next
            '-------------------------------------------------------------------------

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode
    End Function

    ''' <summary>
    ''' Adds sale-class rows from the merged table into m_ftSale as running totals and writes one
    ''' memo line per row on its delivery day. Both '残' order remainders and '売' sales rows reach
    ''' here.
    ''' </summary>
    Public Function SetSaleData(ByRef PO_ErrMsg As String) As Integer
        '機能　　：入力データの水平分割
        '
        '返り値　：0      = 成功
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            Dim dtRows() As DataRow
            ' Only rows delivered inside the range are taken; the sort by HAIT_YMD sets the order
            ' of memo lines within a day.
            dtRows = m_ds.Tables(C_TABLE_UNIT).Select("HIN_SYU_BNR < " & FKDef.genmHinSyu_BunruiRec.Rental & " AND HAIT_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "' AND HAIT_YMD >= '" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' ", "HAIT_YMD ASC")
            'データ抽出　処理----------------------------------------------------------------------
            For dr = 0 To dtRows.Length - 1
                '期間情報
                For k As Integer = 0 To m_kikanList.Count - 1
                    If m_kikanList(k).Ymd = CStr(dtRows(dr)("HAIT_YMD")) Then
                        ' Memo format: tag and data number in brackets, customer caption, quantity
                        ' formatted with gstrFmtSurSyosuDisp, then a line break, so several rows
                        ' on one day stack as separate lines.
                        m_ftSale.memo(k) &= "(" & CStr(dtRows(dr)("DATA_SYU")) & " No" & CStr(dtRows(dr)("DATA_NO")) & ")" & CStr(dtRows(dr)("TOKSK_RM")) & " " & CDec(dtRows(dr)("SUR")).ToString(gstrFmtSurSyosuDisp) & "個" & " " & vbCrLf
                        Dim decSur = CDec(dtRows(dr)("SUR"))
                        ' A sale is added to its delivery day and to every later day, since sold
                        ' stock does not come back. 3 sold on day 2 of 5 gives 0,3,3,3,3.
                        For i = k To m_kikanList.Count - 1
                            m_ftSale.SUR(i) += decSur
                        Next
                    End If
                Next
            Next
            '-------------------------------------------------------------------------

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode
    End Function


    ''' <summary>
    ''' Per-day sum of the quantity out on rental and the cumulative quantity sold; both lists
    ''' already have one entry per day, so index k is valid for both.
    ''' </summary>
    Public Function SetGokei(ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""


            For k = 0 To m_kikanList.Count - 1
                m_ftGokei.SUR(k) = m_ftRent.SUR(k) + m_ftSale.SUR(k)
            Next


            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode

    End Function

    ''' <summary>
    ''' Loads repairs with GetSyuri, counts each repair's quantity on every listed day between its
    ''' start and end, writes a memo on the start day, and collects the carry-over m_keizokuSyuri.
    ''' </summary>
    Public Function SetSyuriData(ByRef PO_ErrMsg As String) As Integer
        '機能　　：入力データの水平分割
        '
        '返り値　：0      = 成功
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            RtnCode = GetSyuri(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If
            ' Reset after the load so an exception in the loop below returns -255 rather than the
            ' 0 that GetSyuri left behind.
            RtnCode = -255

            Dim dt As DataTable = m_ds.Tables(C_TABLE_SYURI)
            'データ抽出　処理----------------------------------------------------------------------
            For dt_ = 0 To dt.Rows.Count - 1
                For k As Integer = 0 To m_kikanList.Count - 1

                    '期間の開始日… 先頭にメモ
                    If m_kikanList(k).Ymd = CStr(dt.Rows(dt_)("START_YMD")) Then

                        Dim strM As String
                        ' The memo label depends on SYURI_STATE; states other than the four listed
                        ' get no label but still get the date span and quantity.
                        Select Case CInt(dt.Rows(dt_)("SYURI_STATE"))
                            Case FKDef.genmSyuriState.Yoyaku
                                strM = "修理予 "
                            Case FKDef.genmSyuriState.Syuri
                                strM = "修理中 "
                            Case FKDef.genmSyuriState.Maintenance
                                strM = "ﾒﾝﾃ中 "
                            Case FKDef.genmSyuriState.Sumi
                                strM = "済 "
                            Case Else
                                strM = ""
                        End Select

                        m_ftSyuri.memo(k) &=
                            strM & Com06.Com06_DayFmt(CStr(dt.Rows(dt_)("START_YMD"))) & "～" & Com06.Com06_DayFmt(CStr(dt.Rows(dt_)("HENK_YMD"))) & " " &
                            CDec(dt.Rows(dt_)("SUR")).ToString(gstrFmtSurSyosuDisp) & "個" & " " & vbCrLf
                    End If

                    ' Counts the repair from its start day through HENK_YMD inclusive, or to the
                    ' end of the range when HENK_YMD is blank. Start on day 2, end on day 4,
                    ' quantity 1, over days 1 to 5 gives 0,1,1,1,0.
                    If m_kikanList(k).Ymd >= CStr(dt.Rows(dt_)("START_YMD")) And
                        (CStr(dt.Rows(dt_)("HENK_YMD")).Trim = "" Or
                         m_kikanList(k).Ymd <= CStr(dt.Rows(dt_)("HENK_YMD")).Trim) Then
                        m_ftSyuri.SUR(k) += CDec(dt.Rows(dt_)("SUR"))
                    End If

                Next
                ' A repair with a non-zero state that started before KikanFr and is still open at
                ' KikanFr adds its full quantity to m_keizokuSyuri, which SetKaisiSur adds to the
                ' opening stock.
                If CInt(dt.Rows(dt_)("SYURI_STATE")) <> 0 _
                    And CStr(dt.Rows(dt_)("START_YMD")) < MDL_LG01_Main.m_Joken.KikanFr _
                    And (CStr(dt.Rows(dt_)("HENK_YMD")).Trim = "" Or
                        MDL_LG01_Main.m_Joken.KikanFr <= CStr(dt.Rows(dt_)("HENK_YMD"))) Then
                    '繰越用賃貸出荷数
                    m_keizokuSyuri += CDec(dt.Rows(dt_)("SUR"))
                End If
            Next
            '-------------------------------------------------------------------------

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode
    End Function

    ''' <summary>
    ''' Reads repairs for the item into the Syuri table. END_YMD is selected as HENK_YMD so the span
    ''' logic in SetSyuriData uses the same column name as the rental rows.
    ''' </summary>
    Public Function GetSyuri(ByRef PO_ErrMsg As String) As Integer
        '機能　　：修理データ取得
        '
        '返り値　：0      = 登録成功
        Dim sb As New System.Text.StringBuilder
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            sb.Length = 0

            sb.AppendLine("SELECT ")

            sb.AppendLine(" H.SYURI_STATE, ")
            sb.AppendLine(" H.START_YMD, ")
            sb.AppendLine(" H.END_YMD AS HENK_YMD, ")
            sb.AppendLine(" H.SUR ")

            sb.AppendLine("FROM ")
            sb.AppendLine(" D61_SYURI AS H ")

            'ワーク条件
            sb.AppendLine("WHERE ")

            ' Repairs started before gunyZAIKO_KAISI_YMD are left out.
            sb.AppendLine(" '" & gunyZAIKO_KAISI_YMD & "' <= H.START_YMD AND ")

            '指定された品番
            sb.AppendLine(" H.HIN_CD = '" & EscSql(MDL_LG01_Main.m_Joken.HinCd) & "' AND ")
            '指定された倉庫
            If MDL_LG01_Main.m_Joken.SoukoCd <> "" Then
                sb.AppendLine(" H.SOUKO_CD = '" & EscSql(MDL_LG01_Main.m_Joken.SoukoCd) & "' AND ")
            End If

            sb.AppendLine(" (")
            ' Rows in the Yoteiwari state pass when their end date is on or after KikanFr and they
            ' start by KikanTo, so a blank end date fails for them. Other states pass with a
            ' non-blank end inside the same overlap test, or with a blank end when started by
            ' KikanTo.
            sb.AppendLine("  (H.SYURI_STATE = '" & FKDef.genmSyuriState.Yoteiwari & "' AND '" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' <= H.END_YMD AND H.START_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "') OR ")
            sb.AppendLine("  (H.SYURI_STATE <> '" & FKDef.genmSyuriState.Yoteiwari & "' AND H.END_YMD <> '' AND '" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' <= H.END_YMD AND H.START_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "') OR ")
            sb.AppendLine("  (H.SYURI_STATE <> '" & FKDef.genmSyuriState.Yoteiwari & "' AND H.END_YMD = '' AND H.START_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "')")
            sb.AppendLine(" ) AND ")

            sb.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("ORDER BY H.DATA_NO ASC ")

            '文字列をもとにデータアダプタへデータを抽出
            If gcnnMain.ExecuteAdapter(sb.ToString, m_ds, C_TABLE_SYURI) < Nothing Then
                PO_ErrMsg = "修理データの読み込みに失敗しました"
                Exit Try
            End If

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode

    End Function

    ''' <summary>
    ''' Runs the five inputs to m_ftHoka in a fixed order; the first negative code stops the rest
    ''' and is returned with its message. All five add into the same footer, so its SUR ends as
    ''' their combined running total.
    ''' </summary>
    Public Function SetSonota(ByRef PO_ErrMsg As String) As Integer
        '機能　　：入力データの水平分割
        '
        '返り値　：0      = 成功
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            RtnCode = SetSonota_Htu(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If
            RtnCode = SetSonota_Sir(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If
            RtnCode = SetSonota_Nyuuko(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If
            RtnCode = SetSonota_Syukko(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If
            RtnCode = SetSonota_KaisiZai(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If

            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode

    End Function

    ''' <summary>
    ''' Loads open purchase-order remainders and adds each to m_ftHoka as a running total from its
    ''' due date, with a memo line per row.
    ''' </summary>
    Public Function SetSonota_Htu(ByRef PO_ErrMsg As String) As Integer
        '機能　　：入力データの水平分割
        '
        '返り値　：0      = 成功
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            RtnCode = GetSonota_HtuZan(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If
            ' Reset for the same reason as in SetSyuriData.
            RtnCode = -255

            Dim dt As DataTable = m_ds.Tables(C_TABLE_HTUZAN)
            'データ抽出　処理----------------------------------------------------------------------
            For dt_ = 0 To dt.Rows.Count - 1
                For k As Integer = 0 To m_kikanList.Count - 1
                    ' A row due before the first listed day is noted on day 0 with its due date
                    ' spelled out, since it has no column of its own; a row due on a listed day is
                    ' noted on that day.
                    If CStr(dt.Rows(dt_)("HAIT_YMD")) < m_kikanList(0).Ymd And k = 0 Then
                        m_ftHoka.memo(k) &= "(発)販売 No" & CStr(dt.Rows(dt_)("HTU_NO")).Trim & " " & CStr(dt.Rows(dt_)("SIRSK_RM")) & " " & CDec(dt.Rows(dt_)("SUR")).ToString(gstrFmtSurSyosuDisp) & "個" & " " &
                            "配達日 " & Com06.Com06_DayFmt(CStr(dt.Rows(dt_)("HAIT_YMD"))) & vbCrLf
                    ElseIf m_kikanList(k).Ymd = CStr(dt.Rows(dt_)("HAIT_YMD")) Then
                        m_ftHoka.memo(k) &= "(発)販売 No" & CStr(dt.Rows(dt_)("HTU_NO")).Trim & " " & CStr(dt.Rows(dt_)("SIRSK_RM")) & " " & CDec(dt.Rows(dt_)("SUR")).ToString(gstrFmtSurSyosuDisp) & "個" & " " & vbCrLf
                    End If

                    ' Added to its due day and every later day: 4 due on day 3 of 5 gives
                    ' 0,0,4,4,4, and a row due before the first listed day counts on every day.
                    If CStr(dt.Rows(dt_)("HAIT_YMD")) <= m_kikanList(k).Ymd Then
                        m_ftHoka.SUR(k) += CDec(dt.Rows(dt_)("SUR"))
                    End If
                Next
            Next
            '-------------------------------------------------------------------------

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode
    End Function

    ''' <summary>
    ''' Loads purchase slips and adds them to m_ftHoka the same way SetSonota_Htu does, keyed by
    ''' HAIT_YMD and labelled with DEN_NO.
    ''' </summary>
    Public Function SetSonota_Sir(ByRef PO_ErrMsg As String) As Integer
        '機能　　：入力データの水平分割
        '
        '返り値　：0      = 成功
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            RtnCode = GetSonota_Sir_Hanbai(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If
            RtnCode = -255
            ' Renames the loaded table, so from here on it is found only under C_TABLE_SIR_UNIT;
            ' looking it up as C_TABLE_SIR again would not find it.
            m_ds.Tables(C_TABLE_SIR).TableName = C_TABLE_SIR_UNIT

            Dim dtRows() As DataRow
            ' An empty filter selects every row; the sort by date then slip number orders the memo
            ' lines.
            dtRows = m_ds.Tables(C_TABLE_SIR_UNIT).Select("", "HAIT_YMD ASC, DEN_NO ASC ")
            'データ抽出　処理----------------------------------------------------------------------
            For dr = 0 To dtRows.Length - 1
                For k As Integer = 0 To m_kikanList.Count - 1
                    If CStr(dtRows(dr)("HAIT_YMD")) < m_kikanList(0).Ymd And k = 0 Then
                        m_ftHoka.memo(k) &= "(仕)販売 No" & CStr(dtRows(dr)("DEN_NO")) & " " & CStr(dtRows(dr)("SIRSK_RM")) & " " & CDec(dtRows(dr)("SUR")).ToString(gstrFmtSurSyosuDisp) & "個" & " " &
                            "配達日 " & Com06.Com06_DayFmt(CStr(dtRows(dr)("HAIT_YMD"))) & vbCrLf
                    ElseIf m_kikanList(k).Ymd = CStr(dtRows(dr)("HAIT_YMD")) Then
                        m_ftHoka.memo(k) &= "(仕)販売 No" & CStr(dtRows(dr)("DEN_NO")) & " " & CStr(dtRows(dr)("SIRSK_RM")) & " " & CDec(dtRows(dr)("SUR")).ToString(gstrFmtSurSyosuDisp) & "個" & " " & vbCrLf
                    End If

                    If CStr(dtRows(dr)("HAIT_YMD")) <= m_kikanList(k).Ymd Then
                        m_ftHoka.SUR(k) += CDec(dtRows(dr)("SUR"))
                    End If
                Next
            Next
            '-------------------------------------------------------------------------

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode
    End Function

    ''' <summary>
    ''' Loads inbound stock moves and adds each quantity from its DEN_YMD onward into m_ftHoka, with
    ''' a memo on that day.
    ''' </summary>
    Public Function SetSonota_Nyuuko(ByRef PO_ErrMsg As String) As Integer
        '機能　　：入力データの水平分割
        '
        '返り値　：0      = 成功
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            RtnCode = GetSonota_Nyuuko(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If
            RtnCode = -255

            Dim dt As DataTable = m_ds.Tables(C_TABLE_NYUUKO)
            'データ抽出　処理----------------------------------------------------------------------
            For dt_ = 0 To dt.Rows.Count - 1
                For k As Integer = 0 To m_kikanList.Count - 1
                    If m_kikanList(k).Ymd = CStr(dt.Rows(dt_)("DEN_YMD")) Then
                        m_ftHoka.memo(k) &= "(入庫) No" & CStr(dt.Rows(dt_)("DEN_NO")) & " " & CDec(dt.Rows(dt_)("SUR")).ToString(gstrFmtSurSyosuDisp) & "個" & " " & vbCrLf
                    End If

                    If CStr(dt.Rows(dt_)("DEN_YMD")) <= m_kikanList(k).Ymd Then
                        m_ftHoka.SUR(k) += CDec(dt.Rows(dt_)("SUR"))
                    End If
                Next
            Next
            '-------------------------------------------------------------------------

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode
    End Function

    ''' <summary>
    ''' Loads outbound stock moves and subtracts each quantity from its DEN_YMD onward. 1 out on day
    ''' 4 after 4 in on day 3 turns 0,0,4,4,4 into 0,0,4,3,3.
    ''' </summary>
    Public Function SetSonota_Syukko(ByRef PO_ErrMsg As String) As Integer
        '機能　　：入力データの水平分割
        '
        '返り値　：0      = 成功
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            RtnCode = GetSonota_Syukko(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If
            RtnCode = -255

            Dim dt As DataTable = m_ds.Tables(C_TABLE_SYUKKO)
            'データ抽出　処理----------------------------------------------------------------------
            For dt_ = 0 To dt.Rows.Count - 1
                For k As Integer = 0 To m_kikanList.Count - 1
                    If m_kikanList(k).Ymd = CStr(dt.Rows(dt_)("DEN_YMD")) Then
                        ' Rows with detail DENKU_CD '713' get a different memo label from the
                        ' rest; both are subtracted alike.
                        If CStr(dt.Rows(dt_)("DENKU_CD")) = "713" Then
                            m_ftHoka.memo(k) &= "(棚卸差) No" & CStr(dt.Rows(dt_)("DEN_NO")) & " " & CDec(dt.Rows(dt_)("SUR")).ToString(gstrFmtSurSyosuDisp) & "個 " & vbCrLf
                        Else
                            m_ftHoka.memo(k) &= "(出庫) No" & CStr(dt.Rows(dt_)("DEN_NO")) & " " & CDec(dt.Rows(dt_)("SUR")).ToString(gstrFmtSurSyosuDisp) & "個 " & vbCrLf
                        End If
                    End If

                    If CStr(dt.Rows(dt_)("DEN_YMD")) <= m_kikanList(k).Ymd Then
                        m_ftHoka.SUR(k) -= CDec(dt.Rows(dt_)("SUR"))
                    End If
                Next
            Next
            '-------------------------------------------------------------------------

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode
    End Function

    ''' <summary>
    ''' Loads opening-stock entries inside the range and adds them from their DEN_YMD onward into
    ''' m_ftHoka, with a memo on that day.
    ''' </summary>
    Public Function SetSonota_KaisiZai(ByRef PO_ErrMsg As String) As Integer
        '機能　　：入力データの水平分割
        '
        '返り値　：0      = 成功
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            RtnCode = GetSonota_KaisiZai(PO_ErrMsg)
            If RtnCode < Nothing Then
                Exit Try
            End If
            RtnCode = -255

            Dim dt As DataTable = m_ds.Tables(C_TABLE_KAISIZAI)
            'データ抽出　処理----------------------------------------------------------------------
            For dt_ = 0 To dt.Rows.Count - 1
                For k As Integer = 0 To m_kikanList.Count - 1
                    If m_kikanList(k).Ymd = CStr(dt.Rows(dt_)("DEN_YMD")) Then
                        m_ftHoka.memo(k) &= "(開始在庫) " & CDec(dt.Rows(dt_)("SUR")).ToString(gstrFmtSurSyosuDisp) & "個 " & vbCrLf
                    End If

                    If CStr(dt.Rows(dt_)("DEN_YMD")) <= m_kikanList(k).Ymd Then
                        m_ftHoka.SUR(k) += CDec(dt.Rows(dt_)("SUR"))
                    End If
                Next
            Next
            '-------------------------------------------------------------------------

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode
    End Function

    ''' <summary>
    ''' Reads open purchase-order lines due inside the range into the HtuZan table. HAIT_YMD here is
    ''' the due date NOUKI_YMD under the name the Set code expects, and SUR is ordered minus
    ''' received.
    ''' </summary>
    Public Function GetSonota_HtuZan(ByRef PO_ErrMsg As String) As Integer
        '機能　　：発注残データ取得
        '
        '返り値　：0      = 登録成功
        Dim sb As New System.Text.StringBuilder
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            sb.Length = 0

            sb.AppendLine("SELECT ")
            sb.AppendLine(" H.HTU_NO, ")

            sb.AppendLine(" B.NOUKI_YMD AS HAIT_YMD, ")
            sb.AppendLine(" '' AS HENK_YMD, ")
            sb.AppendLine(" B.HIN_SYU_CD, ")
            ' Received quantity is summed per order and detail sequence before the join; a line
            ' with nothing received keeps its full quantity through IsNull.
            sb.AppendLine(" (B.SUR - IsNull(NYUUKA.SIR_SUR,0)) AS SUR, ")

            sb.AppendLine(" IsNull(SK.SIRSK_RM, '') AS SIRSK_RM ")

            sb.AppendLine("FROM ")
            sb.AppendLine("  D21_HTU_HD AS H ")
            '発注明細データ読込み
            sb.AppendLine(" INNER JOIN D22_HTU_BD AS B ON ")
            sb.AppendLine("  B.HDATA_NO = H.HDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            '仕入先マスタ読込み
            sb.AppendLine(" LEFT JOIN M42_SIRSK AS SK ON ")
            sb.AppendLine("  SK.SIRSK_CD = H.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' ")
            '入荷残
            sb.AppendLine(" LEFT JOIN ( ")
            sb.AppendLine("  SELECT HDATA_NO, HMEI_SEQ, SUM(SIR_SUR) AS SIR_SUR FROM D23_HTU_NYUUKA WHERE KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("  GROUP BY HDATA_NO, HMEI_SEQ")
            sb.AppendLine("  ) AS NYUUKA ON ")
            sb.AppendLine("  NYUUKA.HDATA_NO = B.HDATA_NO AND NYUUKA.HMEI_SEQ = B.HMEI_SEQ ")

            'ワーク条件
            sb.AppendLine("WHERE ")

            sb.AppendLine(" B.NYUUKA_FL <> " & FKDef.genmNyukaFL.TotuZumi & " AND ")
            sb.AppendLine(" H.HTU_STATE = " & FKDef.genmMisyuJyotai.mysMiseagari & " AND")
            '貸出・レンタル
            sb.AppendLine(" (B.DENKU_CD = '010' OR ")
            sb.AppendLine("  B.DENKU_CD = '020') AND ")
            '指定された品番
            sb.AppendLine(" B.HIN_CD = '" & EscSql(MDL_LG01_Main.m_Joken.HinCd) & "' AND ")
            '指定された倉庫
            If MDL_LG01_Main.m_Joken.SoukoCd <> "" Then
                sb.AppendLine(" B.SOUKO_CD = '" & EscSql(MDL_LG01_Main.m_Joken.SoukoCd) & "' AND ")
            End If
            '期間内の商品（販売）
            sb.AppendLine(" ('" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' <= B.NOUKI_YMD AND B.NOUKI_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "') AND ")

            sb.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("ORDER BY B.NOUKI_YMD ASC, H.HTU_NO ASC ")

            '文字列をもとにデータアダプタへデータを抽出
            If gcnnMain.ExecuteAdapter(sb.ToString, m_ds, C_TABLE_HTUZAN) < Nothing Then
                PO_ErrMsg = "発注残データの読み込みに失敗しました"
                Exit Try
            End If

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode

    End Function

    ''' <summary>
    ''' Reads purchase slip lines for the item delivered inside the range into the Sir table, with
    ''' the supplier caption from M42_SIRSK.
    ''' </summary>
    Public Function GetSonota_Sir_Hanbai(ByRef PO_ErrMsg As String) As Integer
        '機能　　：仕入データ取得
        '
        '返り値　：0      = 登録成功
        Dim sb As New System.Text.StringBuilder
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            sb.Length = 0

            sb.AppendLine("SELECT ")

            sb.AppendLine(" H.DEN_NO, ")
            sb.AppendLine(" H.HAIT_YMD, ")
            sb.AppendLine(" '' AS HENK_YMD, ")
            sb.AppendLine(" B.HIN_SYU_CD, ")
            sb.AppendLine(" B.SUR, ")

            sb.AppendLine(" IsNull(SK.SIRSK_RM, '') AS SIRSK_RM ")

            sb.AppendLine("FROM ")
            sb.AppendLine("  D31_SIR_HD AS H ")
            '仕入明細データ読込み
            sb.AppendLine(" INNER JOIN D32_SIR_BD AS B ON ")
            sb.AppendLine("  B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            '発注データ読込み
            sb.AppendLine(" LEFT JOIN D21_HTU_HD AS HH ON ")
            sb.AppendLine("  B.HDATA_NO = HH.HDATA_NO AND HH.KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine(" LEFT JOIN D22_HTU_BD AS HB ON ")
            sb.AppendLine("  B.HDATA_NO = HB.HDATA_NO AND B.HMEI_SEQ = HB.HMEI_SEQ AND HB.KAISYA_CD = '" & gstrKaiCd & "' ")

            '仕入先マスタ読込み
            sb.AppendLine(" LEFT JOIN M42_SIRSK AS SK ON ")
            sb.AppendLine("  SK.SIRSK_CD = H.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' ")

            'ワーク条件
            sb.AppendLine("WHERE ")

            sb.AppendLine(" '" & gunyZAIKO_KAISI_YMD & "' <= H.HAIT_YMD AND ")

            '貸出・レンタル
            sb.AppendLine(" (B.DENKU_CD = '110' OR ")
            sb.AppendLine("  B.DENKU_CD = '120') AND ")
            '指定された品番
            sb.AppendLine(" B.HIN_CD = '" & EscSql(MDL_LG01_Main.m_Joken.HinCd) & "' AND ")
            '指定された倉庫
            If MDL_LG01_Main.m_Joken.SoukoCd <> "" Then
                sb.AppendLine("  B.SOUKO_CD = '" & EscSql(MDL_LG01_Main.m_Joken.SoukoCd) & "' AND ")
            End If

            sb.AppendLine(" (")
            ' The range test is on the slip's HAIT_YMD, which is also the key SetSonota_Sir uses
            ' to place each row.
            sb.AppendLine(" ('" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' <= H.HAIT_YMD AND H.HAIT_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "')")
            sb.AppendLine(" ) AND ")

            sb.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("ORDER BY H.HAIT_YMD ASC, H.DEN_NO ASC ")


            '文字列をもとにデータアダプタへデータを抽出
            If gcnnMain.ExecuteAdapter(sb.ToString, m_ds, C_TABLE_SIR) < Nothing Then
                PO_ErrMsg = "仕入データの読み込みに失敗しました"
                Exit Try
            End If

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode

    End Function

    ''' <summary>
    ''' Reads inbound move lines into the Nyuuko table. With a warehouse set, the warehouse checked
    ''' depends on the header code: header '714' rows use the detail warehouse and other rows the
    ''' header's NYUSOUKO_CD. Detail lines coded '790' are excluded.
    ''' </summary>
    Public Function GetSonota_Nyuuko(ByRef PO_ErrMsg As String) As Integer
        '機能　　：入庫データ取得
        '
        '返り値　：0      = 登録成功
        Dim sb As New System.Text.StringBuilder
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            sb.Length = 0

            sb.AppendLine("SELECT ")

            sb.AppendLine(" H.DEN_NO, ")
            sb.AppendLine(" H.DEN_YMD, ")
            sb.AppendLine(" B.SUR ")

            sb.AppendLine("FROM ")
            sb.AppendLine("  D41_NYUSYU_HD AS H ")
            '明細データ読込み
            sb.AppendLine(" INNER JOIN D42_NYUSYU_BD AS B ON ")
            sb.AppendLine("  B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            'ワーク条件
            sb.AppendLine("WHERE ")
            sb.AppendLine(" '" & gunyZAIKO_KAISI_YMD & "' <= H.DEN_YMD AND ")
            sb.AppendLine(" (B.DENKU_CD <> '790') AND ")
            sb.AppendLine(" B.HIN_CD = '" & EscSql(MDL_LG01_Main.m_Joken.HinCd) & "' AND ")
            '指定された倉庫
            If MDL_LG01_Main.m_Joken.SoukoCd <> "" Then
                sb.AppendLine("  ((H.DENKU_CD <> '714' AND H.NYUSOUKO_CD = '" & EscSql(MDL_LG01_Main.m_Joken.SoukoCd) & "') OR (H.DENKU_CD = '714' AND B.SOUKO_CD = '" & EscSql(MDL_LG01_Main.m_Joken.SoukoCd) & "')) AND ")
            End If
            sb.AppendLine(" ('" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' <= H.DEN_YMD AND H.DEN_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "') AND ")

            ' Which header codes count as inbound depends on whether a warehouse is set: with one,
            ' header '710' rows also count; without one they do not. Header '714' rows count only
            ' through detail lines coded '711'.
            If MDL_LG01_Main.m_Joken.SoukoCd <> "" Then
                sb.AppendLine(" (H.DENKU_CD = '711' OR H.DENKU_CD = '710' OR (H.DENKU_CD = '714' AND B.DENKU_CD = '711')) AND ")
            Else
                sb.AppendLine(" (H.DENKU_CD = '711' OR (H.DENKU_CD = '714' AND B.DENKU_CD = '711')) AND ")
            End If

            sb.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("ORDER BY H.DEN_YMD ASC, H.DEN_NO ASC ")

            '文字列をもとにデータアダプタへデータを抽出
            If gcnnMain.ExecuteAdapter(sb.ToString, m_ds, C_TABLE_NYUUKO) < Nothing Then
                PO_ErrMsg = "入庫データの読み込みに失敗しました"
                Exit Try
            End If

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode

    End Function

    ''' <summary>
    ''' Reads outbound move lines into the Syukko table, mirroring GetSonota_Nyuuko with SYUSOUKO_CD
    ''' and the codes '712' and '713'. The detail DENKU_CD is selected so SetSonota_Syukko can
    ''' choose the memo label.
    ''' </summary>
    Public Function GetSonota_Syukko(ByRef PO_ErrMsg As String) As Integer
        '機能　　：出庫データ取得
        '
        '返り値　：0      = 登録成功
        Dim sb As New System.Text.StringBuilder
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            sb.Length = 0

            sb.AppendLine("SELECT ")

            sb.AppendLine(" H.DEN_NO, ")
            sb.AppendLine(" H.DEN_YMD, ")
            sb.AppendLine(" B.DENKU_CD, ")
            sb.AppendLine(" B.SUR ")

            sb.AppendLine("FROM ")
            sb.AppendLine("  D41_NYUSYU_HD AS H ")
            '明細データ読込み
            sb.AppendLine(" INNER JOIN D42_NYUSYU_BD AS B ON ")
            sb.AppendLine("  B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")

            'ワーク条件
            sb.AppendLine("WHERE ")

            sb.AppendLine(" '" & gunyZAIKO_KAISI_YMD & "' <= H.DEN_YMD AND ")
            sb.AppendLine(" (B.DENKU_CD <> '790') AND ")
            '指定された品番
            sb.AppendLine(" B.HIN_CD = '" & EscSql(MDL_LG01_Main.m_Joken.HinCd) & "' AND ")
            '指定された倉庫
            If MDL_LG01_Main.m_Joken.SoukoCd <> "" Then
                sb.AppendLine("  ((H.DENKU_CD <> '714' AND H.SYUSOUKO_CD = '" & EscSql(MDL_LG01_Main.m_Joken.SoukoCd) & "') OR (H.DENKU_CD = '714' AND B.SOUKO_CD = '" & EscSql(MDL_LG01_Main.m_Joken.SoukoCd) & "')) AND ")
            End If
            sb.AppendLine(" ('" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' <= H.DEN_YMD AND H.DEN_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "') AND ")
            ' As in GetSonota_Nyuuko, header '710' rows are included only when a warehouse is set.
            If MDL_LG01_Main.m_Joken.SoukoCd <> "" Then
                sb.AppendLine(" (H.DENKU_CD = '712' OR H.DENKU_CD = '713' OR H.DENKU_CD = '710' OR (H.DENKU_CD = '714' AND B.DENKU_CD = '712')) AND ")
            Else
                sb.AppendLine(" (H.DENKU_CD = '712' OR H.DENKU_CD = '713' OR (H.DENKU_CD = '714' AND B.DENKU_CD = '712')) AND ")
            End If
            sb.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("ORDER BY H.DEN_YMD ASC, H.DEN_NO ASC ")


            '文字列をもとにデータアダプタへデータを抽出
            If gcnnMain.ExecuteAdapter(sb.ToString, m_ds, C_TABLE_SYUKKO) < Nothing Then
                PO_ErrMsg = "出庫データの読み込みに失敗しました"
                Exit Try
            End If

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode

    End Function

    ''' <summary>
    ''' Sums R31_SOUKO_HIN quantities of the Seihin class by date and code inside the range into the
    ''' KaisiZai table. DEN_NO is fixed at 0 because the rows are grouped.
    ''' </summary>
    Public Function GetSonota_KaisiZai(ByRef PO_ErrMsg As String) As Integer
        '機能　　：開始在庫データ取得
        '
        '返り値　：0      = 登録成功
        Dim sb As New System.Text.StringBuilder
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            sb.Length = 0

            sb.AppendLine("SELECT ")

            sb.AppendLine(" 0 AS DEN_NO, ")
            sb.AppendLine(" R31.DEN_YMD, ")
            sb.AppendLine(" R31.DENKU_CD, ")
            sb.AppendLine(" SUM(R31.SUR) AS SUR ")

            sb.AppendLine("FROM ")
            sb.AppendLine("  R31_SOUKO_HIN AS R31 ")

            'ワーク条件
            sb.AppendLine("WHERE ")
            sb.AppendLine(" '" & gunyZAIKO_KAISI_YMD & "' <= R31.DEN_YMD AND ")
            sb.AppendLine(" R31.HIN_SYU_BNR = " & FKDef.genmHinSyu_BunruiRec.Seihin & " AND ")
            '指定された品番
            sb.AppendLine(" R31.HIN_CD = '" & EscSql(MDL_LG01_Main.m_Joken.HinCd) & "' AND ")
            '指定された倉庫
            If MDL_LG01_Main.m_Joken.SoukoCd <> "" Then
                sb.AppendLine("  R31.SOUKO_CD = '" & EscSql(MDL_LG01_Main.m_Joken.SoukoCd) & "' AND ")
            End If

            sb.AppendLine(" ('" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' <= R31.DEN_YMD AND R31.DEN_YMD <= '" & EscSql(MDL_LG01_Main.m_Joken.KikanTo) & "') AND ")
            sb.AppendLine(" R31.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Grouping by date and code gives one row per pair, so SetSonota_KaisiZai writes one
            ' memo per pair on its date.
            sb.AppendLine("GROUP BY R31.DEN_YMD, R31.DENKU_CD ")
            sb.AppendLine("ORDER BY R31.DEN_YMD ASC")


            '文字列をもとにデータアダプタへデータを抽出
            If gcnnMain.ExecuteAdapter(sb.ToString, m_ds, C_TABLE_KAISIZAI) < Nothing Then
                PO_ErrMsg = "開始在庫データの読み込みに失敗しました"
                Exit Try
            End If

            'リターン設定
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode

    End Function

    ''' <summary>
    ''' Builds the starting quantity from three queries plus the carry-over totals already gathered
    ''' by SetRentalData and SetSyuriData, so it must run after both.
    ''' </summary>
    Public Function SetKaisiSur(ByRef PO_ErrMsg As String) As Integer
        '機能　　：開始在庫 設定
        '
        '返り値　：0      = 成功
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            m_kaisiSur = Nothing

            m_zaikoSur = Nothing
            Dim zaikoSur As Decimal = Nothing
            ' The sum comes back through the local zaikoSur and is copied into m_zaikoSur only
            ' after a successful read.
            RtnCode = GetKaisi_SoukoHin(zaikoSur, PO_ErrMsg)
            If RtnCode < 0 Then
                Exit Try
            End If
            m_zaikoSur = zaikoSur


            RtnCode = GetKaisi_JyuZan(PO_ErrMsg)
            If RtnCode < 0 Then
                Exit Try
            End If

            RtnCode = GetKaisi_HtuZan(PO_ErrMsg)
            If RtnCode < 0 Then
                Exit Try
            End If



            ' Ledger stock before the range, plus rentals and repairs still out at the range
            ' start, minus open order remainders, plus open purchase-order remainders. Stock 10,
            ' rentals out 3, repairs 1, orders 2 and purchases 4 give 10 + 3 + 1 - 2 + 4 = 16.
            m_kaisiSur =
                m_zaikoSur + m_keizokuUri + m_keizokuSyuri -
                m_zanJyu +
                m_zanHtu


            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode
    End Function
    ''' <summary>
    ''' Sums R31_SOUKO_HIN quantity before KikanFr for the item in two parts joined with UNION ALL,
    ''' added together by the outer SUM. The result comes back through PO_Sur, which stays 0 when
    ''' the read returns Com01Def.Com01Err.Inv.
    ''' </summary>
    Public Function GetKaisi_SoukoHin(ByRef PO_Sur As Decimal, _
                                      ByRef PO_ErrMsg As String) As Integer
        '機能　　：商品在庫一覧表データから、開始在庫計算
        '
        '返り値　：0      = 登録成功
        Dim sb As New System.Text.StringBuilder
        Dim RtnCode As Com01Def.Com01Err
        Dim ds As DataSet = Nothing
        Dim RtnVal As Integer = -255
        Try
            PO_ErrMsg = ""

            PO_Sur = Nothing

            sb.Length = 0

            sb.AppendLine("SELECT  ")
            sb.AppendLine("SUM(A.SUR) AS SUR ")
            sb.AppendLine("FROM  ")
            sb.AppendLine("( ")
            sb.AppendLine("SELECT ")
            sb.AppendLine(" IsNull(SUM(RUI.SUR), 0) AS SUR ")
            sb.AppendLine("FROM ")
            sb.AppendLine("  R31_SOUKO_HIN AS RUI ")
            sb.AppendLine("WHERE ")
            sb.AppendLine(" RUI.DENKU_CD <> '812' AND ")
            sb.AppendLine(" RUI.DENKU_CD <> '813' AND ")
            ' The sale-class part counts only from gunyZAIKO_KAISI_YMD up to the day before
            ' KikanFr.
            sb.AppendLine(" '" & gunyZAIKO_KAISI_YMD & "' <= RUI.INOUT_YMD AND ")
            sb.AppendLine(" RUI.INOUT_YMD < '" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' AND ")
            sb.AppendLine(" RUI.HIN_CD = '" & EscSql(MDL_LG01_Main.m_Joken.HinCd) & "' AND ")
            If MDL_LG01_Main.m_Joken.SoukoCd <> "" Then
                sb.AppendLine("  RUI.SOUKO_CD = '" & EscSql(MDL_LG01_Main.m_Joken.SoukoCd) & "' AND ")
            End If
            ' The class boundary is split with < here and >= in the second part on the same value,
            ' so a ledger row falls into one part at most; codes '812' and '813' are excluded from
            ' both.
            sb.AppendLine(" RUI.HIN_SYU_BNR < '" & FKDef.genmHinSyu_BunruiRec.Rental & "' AND ")
            sb.AppendLine(" RUI.KAISYA_CD = '" & gstrKaiCd & "' ")

            sb.AppendLine(" UNION ALL ")

            sb.AppendLine("SELECT ")
            sb.AppendLine(" IsNull(SUM(RUI.SUR), 0) AS SUR ")
            sb.AppendLine("FROM ")
            sb.AppendLine("  R31_SOUKO_HIN AS RUI ")
            sb.AppendLine("WHERE ")
            sb.AppendLine(" RUI.DENKU_CD <> '812' AND ")
            sb.AppendLine(" RUI.DENKU_CD <> '813' AND ")
            ' The rental-class part has no lower date bound, so it counts from the first ledger
            ' entry.
            sb.AppendLine(" RUI.INOUT_YMD < '" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' AND ")
            sb.AppendLine(" RUI.HIN_CD = '" & EscSql(MDL_LG01_Main.m_Joken.HinCd) & "' AND ")
            If MDL_LG01_Main.m_Joken.SoukoCd <> "" Then
                sb.AppendLine("  RUI.SOUKO_CD = '" & EscSql(MDL_LG01_Main.m_Joken.SoukoCd) & "' AND ")
            End If
            sb.AppendLine(" RUI.HIN_SYU_BNR >= '" & FKDef.genmHinSyu_BunruiRec.Rental & "' AND ")
            sb.AppendLine(" RUI.KAISYA_CD = '" & gstrKaiCd & "' ")

            sb.AppendLine(" ) AS A ")

            '文字列をもとにデータアダプタへデータを抽出
            ds = New DataSet
            RtnCode = gcnnMain.ExecuteAdapter(sb.ToString, ds, "")
            If RtnCode < Nothing Then
                PO_ErrMsg = "倉庫別商品累計の読み込みに失敗しました（開始残取得）"
                Exit Try
            End If

            ' Rows(0) is read only when the return code is not Inv; the inner IsNull makes each
            ' part 0 when nothing matches.
            If RtnCode <> Com01Def.Com01Err.Inv Then
                PO_Sur = CDec(ds.Tables(0).Rows(0)("SUR"))
            End If

            'リターン設定
            RtnVal = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        Finally
            If ds IsNot Nothing Then
                ds.Dispose()
                ds = Nothing
            End If
        End Try
        Return RtnVal

    End Function

    ''' <summary>
    ''' Sums the unshipped remainder of sale-class order lines delivered after gunyZAIKO_KAISI_YMD
    ''' and before KikanFr into m_zanJyu.
    ''' </summary>
    Public Function GetKaisi_JyuZan(ByRef PO_ErrMsg As String) As Integer
        '機能　　：受注残データから、開始在庫計算
        '
        '返り値　：0      = 登録成功
        Dim sb As New System.Text.StringBuilder
        Dim RtnCode As Com01Def.Com01Err
        Dim ds As DataSet = Nothing
        Dim RtnVal As Integer = -255
        Try
            PO_ErrMsg = ""

            sb.Length = 0

            sb.AppendLine("SELECT ")
            sb.AppendLine(" IsNull(SUM(B.SUR - IsNull(SYUKKA.URI_SUR, 0)), 0) AS SUR ")

            sb.AppendLine("FROM ")
            sb.AppendLine("  D06_JYU_HD AS H ")
            '受注明細データ読込み
            sb.AppendLine(" INNER JOIN D07_JYU_BD AS B ON ")
            sb.AppendLine("  B.JDATA_NO = H.JDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            '商品マスタ読込み
            sb.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            sb.AppendLine("  HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")

            '出荷残
            sb.AppendLine(" LEFT JOIN (")
            sb.AppendLine("  SELECT JDATA_NO, JMEI_SEQ, SUM(URI_SUR) AS URI_SUR FROM D08_JYU_SYUKKA WHERE KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("  GROUP BY JDATA_NO, JMEI_SEQ")
            sb.AppendLine("  ) AS SYUKKA ON ")
            sb.AppendLine("  SYUKKA.JDATA_NO = B.JDATA_NO AND SYUKKA.JMEI_SEQ = B.JMEI_SEQ ")

            'ワーク条件
            sb.AppendLine("WHERE ")
            sb.AppendLine(" B.GYO_SYU_FL = " & FKDef.genmGoysyuRec.Basyo & " AND ")

            ' The lower bound is strict, so lines delivered exactly on gunyZAIKO_KAISI_YMD are not
            ' counted; GetKaisi_HtuZan uses the same strict test, while the per-day queries use
            ' <=.
            sb.AppendLine(" '" & gunyZAIKO_KAISI_YMD & "' < H.HAIT_YMD AND ")
            sb.AppendLine(" B.SYUKKA_FL <> " & FKDef.genmSyukkaFL.TotuZumi & " AND ")
            '貸出・レンタル
            sb.AppendLine(" (B.DENKU_CD = '410' OR ")
            sb.AppendLine("  B.DENKU_CD = '420') AND ")
            '指定された品番
            sb.AppendLine(" B.HIN_CD = '" & EscSql(MDL_LG01_Main.m_Joken.HinCd) & "' AND ")
            '指定された倉庫
            If MDL_LG01_Main.m_Joken.SoukoCd <> "" Then
                sb.AppendLine("  B.SOUKO_CD = '" & EscSql(MDL_LG01_Main.m_Joken.SoukoCd) & "' AND ")
            End If
            ' Only sale-class lines count; through the LEFT JOIN, a line without a class master
            ' row has a null class and fails this test.
            sb.AppendLine(" HNS.HIN_SYU_BNR < " & FKDef.genmHinSyu_BunruiRec.Rental & " AND ")
            sb.AppendLine(" H.HAIT_YMD < '" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' AND ")

            sb.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            '文字列をもとにデータアダプタへデータを抽出
            ds = New DataSet
            RtnCode = gcnnMain.ExecuteAdapter(sb.ToString, ds, "")
            If RtnCode < Nothing Then
                PO_ErrMsg = "受注残データの読み込みに失敗しました（開始残取得）"
                Exit Try
            End If

            ' Reset before reading so an Inv return leaves 0 rather than an earlier value.
            m_zanJyu = Nothing
            If RtnCode <> Com01Def.Com01Err.Inv Then
                m_zanJyu = CDec(ds.Tables(0).Rows(0)("SUR"))
            End If

            'リターン設定
            RtnVal = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        Finally
            If ds IsNot Nothing Then
                ds.Dispose()
                ds = Nothing
            End If
        End Try
        Return RtnVal

    End Function

    ''' <summary>
    ''' Sums the not-yet-received remainder of sale-class purchase-order lines due after
    ''' gunyZAIKO_KAISI_YMD and before KikanFr into m_zanHtu, following the same pattern as
    ''' GetKaisi_JyuZan.
    ''' </summary>
    Public Function GetKaisi_HtuZan(ByRef PO_ErrMsg As String) As Integer
        '機能　　：発注残データから、開始在庫計算
        '
        '返り値　：0      = 登録成功
        Dim sb As New System.Text.StringBuilder
        Dim RtnCode As Com01Def.Com01Err
        Dim ds As DataSet = Nothing
        Dim RtnVal As Integer = -255
        Try
            PO_ErrMsg = ""

            sb.Length = 0

            sb.AppendLine("SELECT ")
            sb.AppendLine(" IsNull(SUM(B.SUR - IsNull(NYUUKA.SIR_SUR, 0)), 0) AS SUR ")

            sb.AppendLine("FROM ")
            sb.AppendLine("  D21_HTU_HD AS H ")
            '発注明細データ読込み
            sb.AppendLine(" INNER JOIN D22_HTU_BD AS B ON ")
            sb.AppendLine("  B.HDATA_NO = H.HDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            '商品マスタ読込み
            sb.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            sb.AppendLine("  HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")

            '入荷残
            sb.AppendLine(" LEFT JOIN (")
            sb.AppendLine("  SELECT HDATA_NO, HMEI_SEQ, SUM(SIR_SUR) AS SIR_SUR FROM D23_HTU_NYUUKA WHERE KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("  GROUP BY HDATA_NO, HMEI_SEQ")
            sb.AppendLine("  ) AS NYUUKA ON ")
            sb.AppendLine("  NYUUKA.HDATA_NO = B.HDATA_NO AND NYUUKA.HMEI_SEQ = B.HMEI_SEQ ")

            'ワーク条件
            sb.AppendLine("WHERE ")
            sb.AppendLine(" H.HTU_STATE = " & FKDef.genmMisyuJyotai.mysMiseagari & " AND")
            sb.AppendLine(" '" & gunyZAIKO_KAISI_YMD & "' < B.NOUKI_YMD AND ")

            sb.AppendLine(" B.NYUUKA_FL <> " & FKDef.genmNyukaFL.TotuZumi & " AND ")
            '貸出・レンタル
            sb.AppendLine(" (B.DENKU_CD = '010' OR ")
            sb.AppendLine("  B.DENKU_CD = '020') AND ")
            '指定された品番
            sb.AppendLine(" B.HIN_CD = '" & EscSql(MDL_LG01_Main.m_Joken.HinCd) & "' AND ")
            '指定された倉庫
            If MDL_LG01_Main.m_Joken.SoukoCd <> "" Then
                sb.AppendLine("  B.SOUKO_CD = '" & EscSql(MDL_LG01_Main.m_Joken.SoukoCd) & "' AND ")
            End If

            sb.AppendLine(" HNS.HIN_SYU_BNR < " & FKDef.genmHinSyu_BunruiRec.Rental & " AND ")
            sb.AppendLine(" B.NOUKI_YMD < '" & EscSql(MDL_LG01_Main.m_Joken.KikanFr) & "' AND ")

            sb.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            '文字列をもとにデータアダプタへデータを抽出
            ds = New DataSet
            RtnCode = gcnnMain.ExecuteAdapter(sb.ToString, ds, "")
            If RtnCode < Nothing Then
                PO_ErrMsg = "発注残データの読み込みに失敗しました（開始残取得）"
                Exit Try
            End If

            ' Reset before reading for the same reason as m_zanJyu.
            m_zanHtu = Nothing
            If RtnCode <> Com01Def.Com01Err.Inv Then
                m_zanHtu = CDec(ds.Tables(0).Rows(0)("SUR"))
            End If

            'リターン設定
            RtnVal = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        Finally
            If ds IsNot Nothing Then
                ds.Dispose()
                ds = Nothing
            End If
        End Try
        Return RtnVal
    End Function

    ''' <summary>
    ''' Fills m_ftYotei from the other footers and logs the first day's breakdown.
    ''' </summary>
    Public Function SetYoteiZaiko(ByRef PO_ErrMsg As String) As Integer
        '機能　　：予定在庫 設定
        '
        '返り値　：0      = 成功
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""

            Dim memoYotei As String = ""
            '期間情報
            For k As Integer = 0 To m_kikanList.Count - 1
                ' Planned stock on day k: start quantity, minus what is out on rental or sold by
                ' that day, minus what is under repair that day, plus incoming less outgoing moves
                ' by that day. With start 16, Gokei 5, Syuri 1 and Hoka 4 the day shows 14.
                m_ftYotei.SUR(k) = m_kaisiSur - m_ftGokei.SUR(k) - m_ftSyuri.SUR(k) + m_ftHoka.SUR(k)

                ' Only day 0 builds memoYotei, listing the non-zero parts with their signs; it
                ' goes to the run log through FK01_WriteJikkoLog and is not written to
                ' m_ftYotei.memo.
                If k = 0 Then
                    If m_ftGokei.SUR(k) <> 0 Then
                        memoYotei &= "-当日合計 " & m_ftGokei.SUR(k).ToString(gstrFmtSurSyosuDisp) & "個 " & vbCrLf
                    End If
                    If m_ftSyuri.SUR(k) <> 0 Then
                        memoYotei &= "-当日修理 " & m_ftSyuri.SUR(k).ToString(gstrFmtSurSyosuDisp) & "個 " & vbCrLf
                    End If
                    If m_ftHoka.SUR(k) <> 0 Then
                        memoYotei &= "+当日発注・仕入・入出庫 " & m_ftHoka.SUR(k).ToString(gstrFmtSurSyosuDisp) & "個 " & vbCrLf
                    End If
                    ' Line breaks become spaces so the log entry stays on one line.
                    FK01_WriteJikkoLog("商品予定表　予定在庫 初日の予定在庫数メモ = 開始数" & m_kaisiSur.ToString(gstrFmtSurSyosuDisp) & memoYotei.Replace(vbCrLf, " "))
                End If
            Next

            RtnCode = 0


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf +
                vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf +
                st.GetMethod().Name
        End Try
        Return RtnCode
    End Function

End Module
