Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports VBReport
Imports VBReport.Report
Imports VBReport.Database
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports FarPoint.CalcEngine
Imports VBFar.FarPoint
Imports VBFar.NumericFP
Imports VBFar.LABELFP
Imports VBFar.DateFP
Imports System.Text
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Builds and runs SQL Server queries for two vehicle reports for the company in gstrKaiCd: a
''' totals report and a per-office list of vehicles by quarter. GetData_JissekiHoukoku runs an
''' office count, then runs five aggregate queries twice: once over all vehicles and once limited to
''' CAR_KEI_FL 2. Each result goes into PO_ds under one of the table-name constants.
''' GetData_HaitiItiran builds a single UNION query that counts vehicles per office and car type for
''' each quarter of the year in m_Joken.Nendo. Every SQL builder reads m_Joken, so its year and
''' period must be set before either GetData function is called.
''' </summary>
Module MDL_LG06_001


#Region "定数"

    ''' <summary>
    ''' DataSet table names that callers use to find each result. The _All tables hold results over
    ''' every vehicle, and the _Kei tables hold results limited to CAR_KEI_FL 2.
    ''' </summary>
    Public Const C_T_JIGYOUSUU As String = "Tbl_JIGYOUSUU"
    Public Const C_T_SYAROUSUU_ALL As String = "Tbl_SYAROUSUU_All"
    Public Const C_T_KAISUU_ALL As String = "Tbl_KAISUU_All"
    Public Const C_T_NISUU_ALL As String = "Tbl_NISUU_All"
    Public Const C_T_KYORI_ALL As String = "Tbl_KYORI_All"
    Public Const C_T_KIN_ALL As String = "Tbl_KIN_All"
    Public Const C_T_SYAROUSUU_KEI As String = "Tbl_SYAROUSUU_Kei"
    Public Const C_T_KAISUU_KEI As String = "Tbl_KAISUU_Kei"
    Public Const C_T_NISUU_KEI As String = "Tbl_NISUU_Kei"
    Public Const C_T_KYORI_KEI As String = "Tbl_KYORI_Kei"
    Public Const C_T_KIN_KEI As String = "Tbl_KIN_Kei"
    Public Const C_T_HAITIITIRAN As String = "Tbl_HaitiItiran"
    ''' <summary>
    ''' MMdd bounds of the four quarters, which run April to March. They are appended to the year in
    ''' m_Joken.Nendo, except the fourth pair, which is appended to Nendo + 1 because January to
    ''' March falls in the next calendar year.
    ''' </summary>
    Public Const C_KIKANFR1 As String = "0401"
    Public Const C_KIKANTO1 As String = "0630"
    Public Const C_KIKANFR2 As String = "0701"
    Public Const C_KIKANTO2 As String = "0930"
    Public Const C_KIKANFR3 As String = "1001"
    Public Const C_KIKANTO3 As String = "1231"
    Public Const C_KIKANFR4 As String = "0101"
    Public Const C_KIKANTO4 As String = "0331"
#End Region

    ''' <summary>
    ''' Query conditions. Nendo is a year string that is prefixed to the MMdd constants. KikanFr and
    ''' KikanTo are the date bounds compared against the date columns in the performance-report SQL.
    ''' </summary>
    Public Structure Joken
        Dim Nendo As String
        Dim KikanFr As String
        Dim KikanTo As String
        ''' <summary>
        ''' Blanks all three fields, so a later query cannot pick up a period left over from an
        ''' earlier run.
        ''' </summary>
        Sub Initialize()
            Nendo = ""
            KikanFr = ""
            KikanTo = ""
        End Sub
    End Structure

    Enum enmBase
        OutYmd = 0
        InYmd = 1
    End Enum


    '******************************************************************************
    '処理概要：データ取得(実績報告)
    '処理説明：全車種,事業用毎にデータ取得を行う。
    '
    '引数　：PO_ds:DataSet
    '戻値　：0:データあり　15:データなし　-255:エラー
    '******************************************************************************
    Public Function GetData_JissekiHoukoku(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless every query succeeds. Each early Exit Function and the
        ' Catch block leave that error code in place.
        Dim strSQL As New StringBuilder
        Dim intRtn As Integer
        GetData_JissekiHoukoku = -255

        Try
            ' PO_ds is replaced by a new DataSet, so tables from an earlier call never mix with
            ' this run.
            PO_ErrMsg = ""
            PO_ds = New DataSet

            'SQLの作成
            intRtn = gcnnMain.ExecuteAdapter(MakeSql_Read_JigyousyoCount(), PO_ds, C_T_JIGYOUSUU)
            ' A negative return from ExecuteAdapter is treated as failure, and the message names
            ' the query that failed.
            If intRtn < 0 Then
                PO_ErrMsg = "読み込みに失敗しました（事業所数）"
                Exit Function
            End If

            Dim strTBL1, strTBL2, strTBL3, strTBL4, strTBL5 As String
            ' Two passes. Pass 0 uses kubun -1, which adds no CAR_KEI_FL filter in the builders,
            ' and fills the _All tables. Pass 1 uses kubun 2, which adds CAR_KEI_FL = 2, and fills
            ' the _Kei tables. The same five queries run in both passes.
            For i As Integer = 0 To 1
                Dim intKubun As Integer
                If i = 0 Then
                    intKubun = -1
                    strTBL1 = C_T_SYAROUSUU_ALL
                    strTBL2 = C_T_KAISUU_ALL
                    strTBL3 = C_T_NISUU_ALL
                    strTBL4 = C_T_KYORI_ALL
                    strTBL5 = C_T_KIN_ALL
                Else
                    intKubun = 2
                    strTBL1 = C_T_SYAROUSUU_KEI
                    strTBL2 = C_T_KAISUU_KEI
                    strTBL3 = C_T_NISUU_KEI
                    strTBL4 = C_T_KYORI_KEI
                    strTBL5 = C_T_KIN_KEI
                End If

                ' Vehicle count per car type. It is bounded only by m_Joken.KikanTo.
                intRtn = gcnnMain.ExecuteAdapter(MakeSql_Read_SyaryouCount(intKubun), PO_ds, strTBL1)
                If intRtn < 0 Then
                    PO_ErrMsg = "読み込みに失敗しました（車両数）"
                    Exit Function
                End If

                ' Rental count, filtered by dispatch date within the period.
                intRtn = gcnnMain.ExecuteAdapter(MakeSql_Read_Kaisuu(intKubun), PO_ds, strTBL2)
                If intRtn < 0 Then
                    PO_ErrMsg = "読み込みに失敗しました（延貸渡回数）"
                    Exit Function
                End If

                ' Rental days, distance and fee are all filtered by return date. A rental is
                ' therefore counted in the period in which it was returned.
                intRtn = gcnnMain.ExecuteAdapter(MakeSql_Read_Nissuu(intKubun), PO_ds, strTBL3)
                If intRtn < 0 Then
                    PO_ErrMsg = "読み込みに失敗しました（延貸渡日数）"
                    Exit Function
                End If

                intRtn = gcnnMain.ExecuteAdapter(MakeSql_Read_Kyori(intKubun), PO_ds, strTBL4)
                If intRtn < 0 Then
                    PO_ErrMsg = "読み込みに失敗しました（延走行距離）"
                    Exit Function
                End If

                intRtn = gcnnMain.ExecuteAdapter(MakeSql_Read_Kin(intKubun), PO_ds, strTBL5)
                If intRtn < 0 Then
                    PO_ErrMsg = "読み込みに失敗しました（貸渡料金）"
                    Exit Function
                End If
            Next

            ' Only the all-vehicle count table decides "no data" (15). The other tables can be
            ' empty while the function still returns 0.
            If PO_ds.Tables(C_T_SYAROUSUU_ALL).Rows.Count = 0 Then
                GetData_JissekiHoukoku = 15       'NO DATA
            Else
                GetData_JissekiHoukoku = 0   'OK
            End If
        Catch ex As Exception
            ' Frame 0 is this method itself, so the message ends with this module's type name and
            ' this function's name. The return value stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
            st.GetMethod().ReflectedType.ToString() & vbCrLf &
            st.GetMethod().Name
        End Try
    End Function

    '******************************************************************************
    '処理概要：SQL生成（事業所数）
    '処理説明：事業所数取得用SQLの生成を行う。
    '引数　：
    '戻値　：SQL String
    '******************************************************************************
    Public Function MakeSql_Read_JigyousyoCount() As String
        ' Counts every office row for the company. The single value comes back in column
        ' JIGYOUSYO_SUU of the Tbl_JIGYOUSUU table.
        Dim strSQL As New StringBuilder
        strSQL.Length = 0

        strSQL.AppendLine("SELECT COUNT(JIGYOU_CD) AS JIGYOUSYO_SUU ")
        strSQL.AppendLine("FROM M20_JIGYOUSYO ")
        strSQL.AppendLine("WHERE KAISYA_CD ='" & gstrKaiCd & "' ")
        MakeSql_Read_JigyousyoCount = strSQL.ToString

    End Function

    '******************************************************************************
    '処理概要：SQL生成（車両数）
    'PI_CarKeiFl:車両使用フラグ 2:事業用
    '処理説明：車両数取得用SQLの生成を行う。
    '引数　：
    '戻値　：SQL String
    '******************************************************************************
    Public Function MakeSql_Read_SyaryouCount(PI_CarKeiFl As Integer) As String
        ' Counts vehicles in service at the end of the period, grouped by car type. A vehicle is
        ' counted if it was acquired on or before KikanTo and its disposal date is either empty or
        ' after KikanTo. Example: KikanTo 20250331. Acquired 20240101 and disposed '' → counted.
        ' Disposed 20250331 → not counted.
        Dim strSQL As New StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT  ")
        ' CAR_SYU_FL 0 is folded into 1. Vehicles flagged 0 and 1 therefore fall into one group
        ' reported as 1. The GROUP BY repeats the same CASE expression so the select and the
        ' grouping stay aligned.
        strSQL.AppendLine("CASE WHEN M57.CAR_SYU_FL = " & 0 & " THEN " & 1 & " ELSE M57.CAR_SYU_FL END AS CAR_SYU_FL, ")
        strSQL.AppendLine("COUNT(KANRI_NO) AS SUR ")
        strSQL.AppendLine("FROM M57_TANPIN AS M57 ")
        strSQL.AppendLine("LEFT JOIN M52_HIN AS M52 ON  ")
        strSQL.AppendLine("M52.HIN_CD = M57.HIN_CD AND  ")
        strSQL.AppendLine("M52.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("WHERE  ")
        ' Only items with KIZAI_FL 1 are counted. Because this condition sits in WHERE, tanpin
        ' rows with no matching M52 item are dropped even though the join is a LEFT JOIN.
        strSQL.AppendLine("M52.KIZAI_FL =" & 1 & " AND  ")
        ' Only the value 2 adds the CAR_KEI_FL filter. Any other argument, such as -1, counts
        ' every vehicle use type.
        If PI_CarKeiFl = 2 Then
            strSQL.AppendLine("M57.CAR_KEI_FL = " & PI_CarKeiFl & " AND ")
        End If
        strSQL.AppendLine("M57.SYUTOKU_YMD <= '" & m_Joken.KikanTo & "' AND ")
        strSQL.AppendLine("(M57.JOKYAKU_YMD ='' OR M57.JOKYAKU_YMD > '" & m_Joken.KikanTo & "') AND ")
        strSQL.AppendLine("M57.KAISYA_CD ='" & gstrKaiCd & "' ")
        strSQL.AppendLine("GROUP BY  ")
        strSQL.AppendLine("CASE WHEN M57.CAR_SYU_FL = " & 0 & " THEN " & 1 & " ELSE M57.CAR_SYU_FL END ")
        MakeSql_Read_SyaryouCount = strSQL.ToString
    End Function

    '******************************************************************************
    '処理概要：SQL生成（延貸渡回数）
    'PI_CarKeiFl:車両使用フラグ 2:事業用
    '処理説明：延貸渡回数取得用SQLの生成を行う。
    '引数　：
    '戻値　：SQL String
    '******************************************************************************
    Public Function MakeSql_Read_Kaisuu(PI_CarKeiFl As Integer) As String
        ' Counts dispatch records (D08) whose HAIT_YMD lies between KikanFr and KikanTo inclusive.
        ' Rows are grouped by the car type of the tanpin matched through HIN_CD and KIKAKU =
        ' KANRI_NO.
        Dim strSQL As New StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("CASE WHEN M57.CAR_SYU_FL = " & 0 & " THEN " & 1 & " ELSE M57.CAR_SYU_FL END AS CAR_SYU_FL, ")
        strSQL.AppendLine("COUNT(SYUKKA_DATA_NO) AS KAISUU ")
        strSQL.AppendLine("FROM D08_JYU_SYUKKA AS D08 ")
        strSQL.AppendLine("LEFT JOIN M52_HIN AS M52 ON  ")
        strSQL.AppendLine("M52.HIN_CD = D08.HIN_CD AND  ")
        strSQL.AppendLine("M52.KAISYA_CD = '" & gstrKaiCd & "'  ")
        strSQL.AppendLine("LEFT JOIN M57_TANPIN AS M57 ON ")
        strSQL.AppendLine("M57.HIN_CD = D08.HIN_CD AND ")
        strSQL.AppendLine("M57.KANRI_NO = D08.KIKAKU AND ")
        strSQL.AppendLine("M57.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine("M52.KIZAI_FL = " & 1 & " AND  ")
        ' Only single-unit items (TANPIN_FL 1) are counted. A D08 row whose KIKAKU matches no
        ' tanpin gets a NULL CAR_SYU_FL and forms its own NULL group. With the CAR_KEI_FL = 2
        ' filter added, such rows are excluded entirely.
        strSQL.AppendLine("M52.TANPIN_FL = 1 AND ")
        If PI_CarKeiFl = 2 Then
            strSQL.AppendLine("M57.CAR_KEI_FL = " & PI_CarKeiFl & " AND ")
        End If
        strSQL.AppendLine("D08.HAIT_YMD >= '" & m_Joken.KikanFr & "' AND  ")
        strSQL.AppendLine("D08.HAIT_YMD <= '" & m_Joken.KikanTo & "' AND ")
        strSQL.AppendLine("D08.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("GROUP BY  ")
        strSQL.AppendLine("CASE WHEN M57.CAR_SYU_FL = " & 0 & " THEN " & 1 & " ELSE M57.CAR_SYU_FL END ")
        MakeSql_Read_Kaisuu = strSQL.ToString

    End Function

    '******************************************************************************
    '処理概要：SQL生成（延貸渡日数）
    'PI_CarKeiFl:車両使用フラグ 2:事業用
    '処理説明：延貸渡日数取得用SQLの生成を行う。
    '引数　：
    '戻値　：SQL String
    '******************************************************************************
    Public Function MakeSql_Read_Nissuu(PI_CarKeiFl As Integer) As String
        ' Sums rental days per car type in a derived table. Each record counts both end days:
        ' HAIT_YMD 20240401 to HEN_SUMI_YMD 20240403 gives DATEDIFF 2 + 1 = 3 days.
        Dim strSQL As New StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("CASE WHEN A.CAR_SYU_FL = " & 0 & " THEN " & 1 & " ELSE A.CAR_SYU_FL END AS CAR_SYU_FL, ")
        strSQL.AppendLine("SUM(TOTAL_DAYS) AS NISUU ")
        strSQL.AppendLine("FROM( ")
        strSQL.AppendLine("SELECT ")
        strSQL.AppendLine("M57.CAR_SYU_FL, ")
        strSQL.AppendLine("D08.HAIT_YMD, ")
        strSQL.AppendLine("D08.HEN_SUMI_YMD, ")
        strSQL.AppendLine("DATEDIFF(day,D08.HAIT_YMD,D08.HEN_SUMI_YMD)+1 AS TOTAL_DAYS ")
        strSQL.AppendLine("FROM D08_JYU_SYUKKA AS D08 ")
        strSQL.AppendLine("LEFT JOIN M52_HIN AS M52 ON  ")
        strSQL.AppendLine("M52.HIN_CD = D08.HIN_CD AND  ")
        strSQL.AppendLine("M52.KAISYA_CD = '" & gstrKaiCd & "'  ")
        strSQL.AppendLine("LEFT JOIN M57_TANPIN AS M57 ON ")
        strSQL.AppendLine("M57.HIN_CD = D08.HIN_CD AND ")
        strSQL.AppendLine("M57.KANRI_NO = D08.KIKAKU AND ")
        strSQL.AppendLine("M57.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine("M52.KIZAI_FL = " & 1 & " AND  ")
        strSQL.AppendLine("M52.TANPIN_FL = 1 AND ")
        If PI_CarKeiFl = 2 Then
            strSQL.AppendLine("M57.CAR_KEI_FL = " & PI_CarKeiFl & " AND ")
        End If
        ' The filter uses the return date rather than the dispatch date. A rental that started
        ' before KikanFr but was returned inside the period contributes all of its days to this
        ' period.
        strSQL.AppendLine("D08.HEN_SUMI_YMD >= '" & m_Joken.KikanFr & "' AND  ")
        strSQL.AppendLine("D08.HEN_SUMI_YMD <= '" & m_Joken.KikanTo & "' AND ")
        strSQL.AppendLine("D08.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine(") AS A ")
        strSQL.AppendLine("GROUP BY  ")
        strSQL.AppendLine("CASE WHEN A.CAR_SYU_FL = " & 0 & " THEN " & 1 & " ELSE A.CAR_SYU_FL END ")
        MakeSql_Read_Nissuu = strSQL.ToString
    End Function

    '******************************************************************************
    '処理概要：SQL生成（延走行距離）
    'PI_CarKeiFl:車両使用フラグ 2:事業用
    '処理説明：延走行距離取得用SQLの生成を行う。
    '引数　：
    '戻値　：SQL String
    '******************************************************************************
    Public Function MakeSql_Read_Kyori(PI_CarKeiFl As Integer) As String
        ' Sums distance per car type as odometer end minus odometer start. Example: START 12000
        ' and END 12500 give 500. Records are selected by return date, in the same way as the
        ' rental-days query.
        Dim strSQL As New StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("CASE WHEN A.CAR_SYU_FL = " & 0 & " THEN " & 1 & " ELSE A.CAR_SYU_FL END AS CAR_SYU_FL, ")
        strSQL.AppendLine("SUM(KYORI) AS KYORI ")
        strSQL.AppendLine("FROM( ")
        strSQL.AppendLine("SELECT ")
        strSQL.AppendLine("M57.CAR_SYU_FL, ")
        ' If either odometer value is NULL, KYORI is NULL for that record, and SUM skips it.
        strSQL.AppendLine("D08.ODOMETER_END - D08.ODOMETER_START AS KYORI ")
        strSQL.AppendLine("FROM D08_JYU_SYUKKA AS D08 ")
        strSQL.AppendLine("LEFT JOIN M52_HIN AS M52 ON  ")
        strSQL.AppendLine("M52.HIN_CD = D08.HIN_CD AND  ")
        strSQL.AppendLine("M52.KAISYA_CD = '" & gstrKaiCd & "'  ")
        strSQL.AppendLine("LEFT JOIN M57_TANPIN AS M57 ON ")
        strSQL.AppendLine("M57.HIN_CD = D08.HIN_CD AND ")
        strSQL.AppendLine("M57.KANRI_NO = D08.KIKAKU AND ")
        strSQL.AppendLine("M57.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine("M52.KIZAI_FL = " & 1 & " AND  ")
        strSQL.AppendLine("M52.TANPIN_FL = 1 AND ")
        If PI_CarKeiFl = 2 Then
            strSQL.AppendLine("M57.CAR_KEI_FL = " & PI_CarKeiFl & " AND ")
        End If
        strSQL.AppendLine("D08.HEN_SUMI_YMD >= '" & m_Joken.KikanFr & "' AND  ")
        strSQL.AppendLine("D08.HEN_SUMI_YMD <= '" & m_Joken.KikanTo & "' AND ")
        strSQL.AppendLine("D08.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine(") AS A ")
        strSQL.AppendLine("GROUP BY  ")
        strSQL.AppendLine("CASE WHEN A.CAR_SYU_FL = " & 0 & " THEN " & 1 & " ELSE A.CAR_SYU_FL END ")
        MakeSql_Read_Kyori = strSQL.ToString
    End Function

    '******************************************************************************
    '処理概要：SQL生成（貸渡料金）
    'PI_CarKeiFl:車両使用フラグ 2:事業用
    '処理説明：貸渡料金取得用SQLの生成を行う。
    '引数　：
    '戻値　：SQL String
    '******************************************************************************
    Public Function MakeSql_Read_Kin(PI_CarKeiFl As Integer) As String
        ' Sums the pre-tax amounts (ZEIOFF) of sales detail rows per car type. The rows are linked
        ' to each dispatch record through SYUKKA_DATA_NO, and only detail rows with GYO_SYU_FL 0
        ' are used.
        Dim strSQL As New StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT ")
        strSQL.AppendLine("CASE WHEN A.CAR_SYU_FL = " & 0 & " THEN " & 1 & " ELSE A.CAR_SYU_FL END AS CAR_SYU_FL, ")
        strSQL.AppendLine("SUM(A.ZEIOFF) AS KIN ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine("( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("M57.CAR_SYU_FL, ")
        strSQL.AppendLine("D12.ZEIOFF ")
        strSQL.AppendLine("FROM D08_JYU_SYUKKA AS D08 ")
        strSQL.AppendLine("LEFT JOIN D12_URI_BD AS D12 ON  ")
        strSQL.AppendLine("D12.SYUKKA_DATA_NO = D08.SYUKKA_DATA_NO AND  ")
        ' GYO_SYU_FL = 0 is a join condition, not a WHERE condition. A dispatch record with no
        ' such detail row still passes the join, with NULL D12 columns.
        strSQL.AppendLine("D12.GYO_SYU_FL = 0 AND ")
        strSQL.AppendLine("D12.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M52_HIN AS M52 ON  ")
        strSQL.AppendLine("M52.HIN_CD = D08.HIN_CD AND  ")
        strSQL.AppendLine("M52.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M57_TANPIN AS M57 ON ")
        strSQL.AppendLine("M57.HIN_CD = D08.HIN_CD AND ")
        strSQL.AppendLine("M57.KANRI_NO = D08.KIKAKU AND  ")
        strSQL.AppendLine("M57.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' Item-category master joined through the sales detail's HIN_SYU_CD. It supplies
        ' HIN_SYU_BNR for the filter below.
        strSQL.AppendLine("LEFT JOIN M62_HIN_SYU AS M62 ON ")
        strSQL.AppendLine("M62.HIN_SYU_CD = D12.HIN_SYU_CD AND  ")
        strSQL.AppendLine("M62.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine("M52.KIZAI_FL = " & 1 & " AND  ")
        strSQL.AppendLine("M52.TANPIN_FL = 1 AND ")
        If PI_CarKeiFl = 2 Then
            strSQL.AppendLine("M57.CAR_KEI_FL = " & PI_CarKeiFl & " AND ")
        End If
        strSQL.AppendLine("D08.HEN_SUMI_YMD >= '" & m_Joken.KikanFr & "' AND  ")
        strSQL.AppendLine("D08.HEN_SUMI_YMD <= '" & m_Joken.KikanTo & "' AND ")
        ' Only sales rows in categories with HIN_SYU_BNR of 101 or more are summed. Because this
        ' test is in WHERE, records with no matching D12 or M62 row are dropped.
        strSQL.AppendLine("M62.HIN_SYU_BNR >= " & 101 & " AND ")
        strSQL.AppendLine("D08.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine(") AS A ")
        strSQL.AppendLine("GROUP BY  ")
        strSQL.AppendLine("CASE WHEN A.CAR_SYU_FL = " & 0 & " THEN " & 1 & " ELSE A.CAR_SYU_FL END ")
        MakeSql_Read_Kin = strSQL.ToString

    End Function


    '******************************************************************************
    '処理概要：データ取得(配置一覧)
    '処理説明：事業所別,車種別毎にデータ取得を行う。
    '
    '引数　：PO_ds:DataSet
    '戻値　：0:データあり　15:データなし　-255:エラー
    '******************************************************************************
    Public Function GetData_HaitiItiran(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Builds one statement and runs it into Tbl_HaitiItiran. The result has one row per office
        ' and car type, and columns SUR_1 to SUR_4 hold the vehicle counts for quarters 1 to 4.
        Dim strSQL As New StringBuilder
        Dim intRtn As Integer
        GetData_HaitiItiran = -255

        Try
            PO_ErrMsg = ""
            PO_ds = New DataSet

            'SQLの作成
            strSQL.Length = 0
            ' First UNION branch: every office of the company, with CAR_SYU_FL -1 and zero counts.
            ' Each office therefore appears even if it has no vehicles, and the -1 row sorts ahead
            ' of that office's car-type rows.
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine("JIGYOU_NM, ")
            strSQL.AppendLine("PRINT_MOJI1, ")
            strSQL.AppendLine("PRINT_MOJI2, ")
            strSQL.AppendLine("PRINT_MOJI3, ")
            strSQL.AppendLine("JIGYOU_CD, ")
            strSQL.AppendLine("-1 AS CAR_SYU_FL, ")
            strSQL.AppendLine("0 AS SUR_1, ")
            strSQL.AppendLine("0 AS SUR_2, ")
            strSQL.AppendLine("0 AS SUR_3, ")
            strSQL.AppendLine("0 AS SUR_4 ")
            strSQL.AppendLine("FROM  ")
            strSQL.AppendLine("M20_JIGYOUSYO  ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("KAISYA_CD ='" & gstrKaiCd & "' ")
            strSQL.AppendLine("UNION ALL ")
            strSQL.AppendLine("SELECT  ")
            ' An office code in M57 with no M20 row gets empty strings instead of NULL names.
            strSQL.AppendLine("ISNULL(M20.JIGYOU_NM,'') AS JIGYOU_NM, ")
            strSQL.AppendLine("ISNULL(M20.PRINT_MOJI1,'') AS PRINT_MOJI1, ")
            strSQL.AppendLine("ISNULL(M20.PRINT_MOJI2,'') AS PRINT_MOJI2, ")
            strSQL.AppendLine("ISNULL(M20.PRINT_MOJI3,'') AS PRINT_MOJI3, ")
            strSQL.AppendLine("A.SYOZOKU_JIGYOU_CD AS JIGYOU_CD, ")
            strSQL.AppendLine("A.CAR_SYU_FL, ")
            strSQL.AppendLine("SUM(A.SUR_1) AS SUR_1, ")
            strSQL.AppendLine("SUM(A.SUR_2) AS SUR_2, ")
            strSQL.AppendLine("SUM(A.SUR_3) AS SUR_3, ")
            strSQL.AppendLine("SUM(A.SUR_4) AS SUR_4 ")
            strSQL.AppendLine("FROM  ")
            strSQL.AppendLine("( ")

            ' Adds two subqueries for each quarter j, eight in all. The first counts vehicles per
            ' office and car type, with 0 folded into 1. The second counts all vehicles per office
            ' under CAR_SYU_FL 99, which sorts after the real types. Each quarter writes its count
            ' only into its own SUR column and zeros elsewhere.
            For j As Integer = 0 To 3
                strSQL.AppendLine("SELECT  ")
                strSQL.AppendLine("M57.SYOZOKU_JIGYOU_CD, ")
                strSQL.AppendLine("CASE WHEN M57.CAR_SYU_FL = " & 0 & " THEN " & 1 & " ELSE M57.CAR_SYU_FL END AS CAR_SYU_FL, ")
                Select Case j
                    Case 0
                        strSQL.AppendLine("COUNT(KANRI_NO) AS SUR_1, ")
                        strSQL.AppendLine("0 AS SUR_2, ")
                        strSQL.AppendLine("0 AS SUR_3, ")
                        strSQL.AppendLine("0 AS SUR_4 ")
                    Case 1
                        strSQL.AppendLine("0 AS SUR_1, ")
                        strSQL.AppendLine("COUNT(KANRI_NO) AS SUR_2, ")
                        strSQL.AppendLine("0 AS SUR_3, ")
                        strSQL.AppendLine("0 AS SUR_4 ")
                    Case 2
                        strSQL.AppendLine("0 AS SUR_1, ")
                        strSQL.AppendLine("0 AS SUR_2, ")
                        strSQL.AppendLine("COUNT(KANRI_NO) AS SUR_3, ")
                        strSQL.AppendLine("0 AS SUR_4 ")
                    Case 3
                        strSQL.AppendLine("0 AS SUR_1, ")
                        strSQL.AppendLine("0 AS SUR_2, ")
                        strSQL.AppendLine("0 AS SUR_3, ")
                        strSQL.AppendLine("COUNT(KANRI_NO) AS SUR_4 ")
                End Select
                strSQL.AppendLine("FROM M57_TANPIN AS M57 ")
                strSQL.AppendLine("LEFT JOIN M52_HIN AS M52 ON  ")
                strSQL.AppendLine("M52.HIN_CD = M57.HIN_CD AND  ")
                strSQL.AppendLine("M52.KAISYA_CD = '" & gstrKaiCd & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("M52.KIZAI_FL =" & 1 & " AND  ")
                ' A vehicle counts for a quarter if it was acquired on or before the quarter's
                ' first day and not disposed by its last day. Example with Nendo "2024" and j=0:
                ' SYUTOKU_YMD <= '20240401' and JOKYAKU_YMD empty or > '20240630'.
                Select Case j
                    Case 0
                        strSQL.AppendLine("M57.SYUTOKU_YMD <= '" & m_Joken.Nendo & C_KIKANFR1 & "' AND ")
                        strSQL.AppendLine("(M57.JOKYAKU_YMD ='' OR M57.JOKYAKU_YMD > '" & m_Joken.Nendo & C_KIKANTO1 & "') AND ")
                    Case 1
                        strSQL.AppendLine("M57.SYUTOKU_YMD <= '" & m_Joken.Nendo & C_KIKANFR2 & "' AND ")
                        strSQL.AppendLine("(M57.JOKYAKU_YMD ='' OR M57.JOKYAKU_YMD > '" & m_Joken.Nendo & C_KIKANTO2 & "') AND ")
                    Case 2
                        strSQL.AppendLine("M57.SYUTOKU_YMD <= '" & m_Joken.Nendo & C_KIKANFR3 & "' AND ")
                        strSQL.AppendLine("(M57.JOKYAKU_YMD ='' OR M57.JOKYAKU_YMD > '" & m_Joken.Nendo & C_KIKANTO3 & "') AND ")
                    Case 3
                        ' The fourth quarter uses the next calendar year. Nendo "2024" gives CInt
                        ' + 1 = 2025, so the bounds are '20250101' and '20250331'. A Nendo that
                        ' CInt cannot convert, such as "", throws here, and the Catch block
                        ' returns -255.
                        strSQL.AppendLine("M57.SYUTOKU_YMD <= '" & CInt(m_Joken.Nendo) + 1 & C_KIKANFR4 & "' AND ")
                        strSQL.AppendLine("(M57.JOKYAKU_YMD ='' OR M57.JOKYAKU_YMD > '" & CInt(m_Joken.Nendo) + 1 & C_KIKANTO4 & "') AND ")
                End Select
                strSQL.AppendLine("M57.KAISYA_CD ='" & gstrKaiCd & "' ")
                strSQL.AppendLine("GROUP BY  ")
                strSQL.AppendLine("M57.SYOZOKU_JIGYOU_CD, ")
                strSQL.AppendLine("CASE WHEN M57.CAR_SYU_FL = " & 0 & " THEN " & 1 & " ELSE M57.CAR_SYU_FL END ")
                strSQL.AppendLine("UNION ALL  ")
                strSQL.AppendLine("SELECT  ")
                strSQL.AppendLine("M57.SYOZOKU_JIGYOU_CD, ")
                ' A constant 99 groups every car type of an office into a single total row.
                strSQL.AppendLine("99 AS CAR_SYU_FL, ")
                Select Case j
                    Case 0
                        strSQL.AppendLine("COUNT(KANRI_NO) AS SUR_1, ")
                        strSQL.AppendLine("0 AS SUR_2, ")
                        strSQL.AppendLine("0 AS SUR_3, ")
                        strSQL.AppendLine("0 AS SUR_4 ")
                    Case 1
                        strSQL.AppendLine("0 AS SUR_1, ")
                        strSQL.AppendLine("COUNT(KANRI_NO) AS SUR_2, ")
                        strSQL.AppendLine("0 AS SUR_3, ")
                        strSQL.AppendLine("0 AS SUR_4 ")
                    Case 2
                        strSQL.AppendLine("0 AS SUR_1, ")
                        strSQL.AppendLine("0 AS SUR_2, ")
                        strSQL.AppendLine("COUNT(KANRI_NO) AS SUR_3, ")
                        strSQL.AppendLine("0 AS SUR_4 ")
                    Case 3
                        strSQL.AppendLine("0 AS SUR_1, ")
                        strSQL.AppendLine("0 AS SUR_2, ")
                        strSQL.AppendLine("0 AS SUR_3, ")
                        strSQL.AppendLine("COUNT(KANRI_NO) AS SUR_4 ")
                End Select
                strSQL.AppendLine("FROM M57_TANPIN AS M57 ")
                strSQL.AppendLine("LEFT JOIN M52_HIN AS M52 ON  ")
                strSQL.AppendLine("M52.HIN_CD = M57.HIN_CD AND  ")
                strSQL.AppendLine("M52.KAISYA_CD = '" & gstrKaiCd & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("M52.KIZAI_FL =" & 1 & " AND  ")
                Select Case j
                    Case 0
                        strSQL.AppendLine("M57.SYUTOKU_YMD <= '" & m_Joken.Nendo & C_KIKANFR1 & "' AND ")
                        strSQL.AppendLine("(M57.JOKYAKU_YMD ='' OR M57.JOKYAKU_YMD > '" & m_Joken.Nendo & C_KIKANTO1 & "') AND ")
                    Case 1
                        strSQL.AppendLine("M57.SYUTOKU_YMD <= '" & m_Joken.Nendo & C_KIKANFR2 & "' AND ")
                        strSQL.AppendLine("(M57.JOKYAKU_YMD ='' OR M57.JOKYAKU_YMD > '" & m_Joken.Nendo & C_KIKANTO2 & "') AND ")
                    Case 2
                        strSQL.AppendLine("M57.SYUTOKU_YMD <= '" & m_Joken.Nendo & C_KIKANFR3 & "' AND ")
                        strSQL.AppendLine("(M57.JOKYAKU_YMD ='' OR M57.JOKYAKU_YMD > '" & m_Joken.Nendo & C_KIKANTO3 & "') AND ")
                    Case 3
                        strSQL.AppendLine("M57.SYUTOKU_YMD <= '" & CInt(m_Joken.Nendo) + 1 & C_KIKANFR4 & "' AND ")
                        strSQL.AppendLine("(M57.JOKYAKU_YMD ='' OR M57.JOKYAKU_YMD > '" & CInt(m_Joken.Nendo) + 1 & C_KIKANTO4 & "') AND ")
                End Select
                strSQL.AppendLine("M57.KAISYA_CD ='" & gstrKaiCd & "' ")
                strSQL.AppendLine("GROUP BY  ")
                strSQL.AppendLine("M57.SYOZOKU_JIGYOU_CD ")
                ' UNION ALL joins the eight subqueries. After the last one (j = 3) it is left out
                ' so the closing parenthesis follows directly.
                If j <> 3 Then
                    strSQL.AppendLine("UNION ALL  ")
                End If
            Next

            strSQL.AppendLine(") AS A ")
            strSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS M20 ON  ")
            strSQL.AppendLine("M20.JIGYOU_CD = A.SYOZOKU_JIGYOU_CD AND  ")
            strSQL.AppendLine("M20.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' SUM over the four quarter rows merges them into one row per office and type.
            ' Example: type 1 at office 001 with 3 vehicles in quarter 1 and 4 in quarter 2 gives
            ' (3,4,0,0).
            strSQL.AppendLine("GROUP BY  ")
            strSQL.AppendLine("M20.JIGYOU_NM, ")
            strSQL.AppendLine("M20.PRINT_MOJI1, ")
            strSQL.AppendLine("M20.PRINT_MOJI2, ")
            strSQL.AppendLine("M20.PRINT_MOJI3, ")
            strSQL.AppendLine("A.SYOZOKU_JIGYOU_CD, ")
            strSQL.AppendLine("A.CAR_SYU_FL ")
            ' Sorting by office code, then CAR_SYU_FL, gives this order within each office: the -1
            ' header row, then the types in ascending order, then the 99 total.
            strSQL.AppendLine("ORDER BY  ")
            strSQL.AppendLine("JIGYOU_CD, ")
            strSQL.AppendLine("CAR_SYU_FL ")

            intRtn = gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, C_T_HAITIITIRAN)
            If intRtn < 0 Then
                PO_ErrMsg = "読み込みに失敗しました（事務所別車種別配置車両数）"
                Exit Function
            End If
            ' Zero rows only occurs when the company has no offices and no matching vehicles. The
            ' first branch otherwise always returns at least one row per office.
            If PO_ds.Tables(C_T_HAITIITIRAN).Rows.Count = 0 Then
                GetData_HaitiItiran = 15       'NO DATA
            Else
                GetData_HaitiItiran = 0   'OK
            End If
        Catch ex As Exception
            ' Same error path as the performance report: the message gets this method's type and
            ' name, and the return stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
            st.GetMethod().ReflectedType.ToString() & vbCrLf &
            st.GetMethod().Name
        End Try
    End Function

End Module
