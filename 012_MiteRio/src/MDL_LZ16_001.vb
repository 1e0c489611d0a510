' Builds the data for a report that, per product or managed unit, compares shipped unit-days with
' stock unit-days, period sales with the same period a year earlier, and all-time sales with the
' acquisition amount. GetData loads working tables into m_dsTmp using SQL text from the MakeSql_
' builders, all filtered by the conditions in m_Joken. It then runs the SetData_ steps in a fixed
' order, filling day counts, sales sums and percentages on the HIN_MST rows. MakeDt_HyojiGroup
' copies the sorted, filtered rows into one table per group in m_ds, while SumArr_Add feeds a
' per-group and a whole-run accumulator that AddDr_Gokei turns into subtotal and grand total rows.
' Dates are 8-character yyyyMMdd strings compared as text, and the working set is disposed when
' GetData ends.
Imports System.Text
Imports MiteRio.Com06
Imports MiteRio.Com05
Imports MiteRio.Com07

''' <summary>
''' Every step reads and writes the module-level fields below, so a report run goes through GetData,
''' which resets them at the start of each run.
''' </summary>
Module MDL_LZ16_001


    ''' <summary>
    ''' Conditions for one report run, read by the SQL builders and the calculation steps through
    ''' m_Joken.
    ''' </summary>
    Public Structure Joken
        Public Tyohyo As TyohyoSyu
        ''' <summary>
        ''' When False, SetData_Ritu merges the rows of a product that has several managed units
        ''' into one row. When True, each KANRI_NO keeps its own row and the master query also
        ''' orders by KANRI_NO.
        ''' </summary>
        Public TanpinOn As Boolean
        ''' <summary>
        ''' When True, the sales queries also add D12 rows flagged KIHON that share a line's DATA_NO
        ''' and MEI_SEQ to that line's summed amount.
        ''' </summary>
        Public Fukumu_Kihon As Boolean
        ''' <summary>
        ''' Period bounds as 8-character yyyyMMdd strings. Every query and step compares them as
        ''' text, and the previous-year sales query slices them by position, so both must be filled
        ''' before GetData runs.
        ''' </summary>
        Public KikanFr As String
        Public KikanTo As String
        ''' <summary>
        ''' Optional inclusive product-code range; an empty string drops that bound from every
        ''' query.
        ''' </summary>
        Public HinCdFr As String
        Public HinCdTo As String
        ''' <summary>
        ''' Optional HIN_BNR_CD1 filter; it also limits which groups MakeSql_Read_M51_HIN_BNR
        ''' returns.
        ''' </summary>
        Public BnrCd As String
        Public SortType As enmSort
        ''' <summary>
        ''' Optional exact-match filters on HIN_KBN1 to HIN_KBN5; an empty string means no filter.
        ''' </summary>
        Public HinKbn1 As String
        Public HinKbn2 As String
        Public HinKbn3 As String
        Public HinKbn4 As String
        Public HinKbn5 As String
        ''' <summary>
        ''' Exclusion flags checked in MakeDt_HyojiGroup, each dropping rows whose TYOBO_NISSU,
        ''' SYUTOKU_KIN, KAISYU_KIN or KAISYU_KIN_ALL is zero. They are tested after SetData_Ritu,
        ''' so merged rows are judged on their totals.
        ''' </summary>
        Public Jogai_Zaiko0 As Boolean
        Public Jogai_Syutoku0 As Boolean
        Public Jogai_Kaisyu0 As Boolean
        Public Jogai_Kaisyu0_All As Boolean
        ''' <summary>
        ''' Defaults: single-table report, KIHON rows included in sales, sorted by KADO_RITU
        ''' descending, no filters and no exclusions.
        ''' </summary>
        Public Sub Initialize()
            Tyohyo = TyohyoSyu.Hin
            TanpinOn = False
            Fukumu_Kihon = True
            KikanFr = ""
            KikanTo = ""
            HinCdFr = ""
            HinCdTo = ""
            BnrCd = ""
            SortType = enmSort.KadoRitu_Desc
            HinKbn1 = ""
            HinKbn2 = ""
            HinKbn3 = ""
            HinKbn4 = ""
            HinKbn5 = ""
            Jogai_Zaiko0 = False
            Jogai_Syutoku0 = False
            Jogai_Kaisyu0 = False
            Jogai_Kaisyu0_All = False
        End Sub
    End Structure
    ''' <summary>
    ''' Hin yields one output table with no group subtotals. Bnr1Hin yields one table per
    ''' HIN_BNR_CD1 group, each closed by a subtotal row.
    ''' </summary>
    Public Enum TyohyoSyu
        Hin
        Bnr1Hin
    End Enum

    ''' <summary>
    ''' Index into the two-element sum arrays. GrpKei (0) holds the current group's totals and is
    ''' reset per group; KaiKei (1) holds the totals of every kept row in the run.
    ''' </summary>
    Public Enum enmKei
        GrpKei
        KaiKei
    End Enum
    ''' <summary>
    ''' Row order inside each output table; the three ratio sorts are descending, with HIN_CD and
    ''' KANRI_NO as tie breakers.
    ''' </summary>
    Public Enum enmSort
        HinCd_Asc
        KadoRitu_Desc
        ZennenHi_Desc
        KaisyuRitu_Desc
    End Enum

    ''' <summary>
    ''' Output of a run: one DataTable per group, holding the kept item rows plus the subtotal and
    ''' grand total rows.
    ''' </summary>
    Public m_ds As New DataSet
    ''' <summary>
    ''' Working tables filled by GetData's queries and the SetData_ steps. GetData disposes it and
    ''' sets it to Nothing at the end, so only m_ds survives a run.
    ''' </summary>
    Public m_dsTmp As New DataSet
    Public m_JokenSql As New StringBuilder

    ''' <summary>
    ''' Running totals indexed by enmKei (upper bound 1 gives indexes 0 and 1), filled by SumArr_Add
    ''' and read by AddDr_Gokei.
    ''' </summary>
    Private m_kadoNissu(1) As Decimal
    Private m_tyoboNissu(1) As Decimal
    Private m_kaisyuKin(1) As Decimal
    Private m_kaisyuKinZen(1) As Decimal
    Private m_kaisyuKinAll(1) As Decimal
    Private m_syutokuKin(1) As Decimal

    ''' <summary>
    ''' Per-exchange day counts built by SetData_KadoNissu_Kokan and summed into KADO_NISSU by
    ''' SetData_CopyToHinMst.
    ''' </summary>
    Private m_dt_Kokan As New DataTable

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal, e.g. O'Neil
    ''' becomes O''Neil; numeric values are appended to the SQL without it.
    ''' </summary>
    Private Function SqlEsc(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Runs the whole report build and returns 0 on success or -255 on failure. The step order
    ''' matters because each SetData_ step reads columns the previous one wrote.
    ''' </summary>
    Public Function GetData(ByRef PO_ErrMsg As String) As Integer


        Dim strSql As String
        ' -255 stays the result unless every step reaches the end; each failure leaves the Try
        ' through Exit Try.
        GetData = -255

        Try
            PO_ErrMsg = ""

            ' Fresh datasets, so tables from an earlier run cannot clash with the table names
            ' loaded below.
            m_ds = New DataSet
            m_dsTmp = New DataSet

            ' Both accumulators start at zero here. Only the group accumulator is reset again per
            ' group, so KaiKei collects the whole run.
            SumArr_Init(enmKei.GrpKei)
            SumArr_Init(enmKei.KaiKei)

            ' Product master rows, one per product or per managed unit, with placeholder columns
            ' that the SetData_ steps fill.
            strSql = MakeSql_Read_M52_HIN()

            ' A negative return from ExecuteAdapter counts as failure; PO_ErrMsg names the load
            ' that failed and the remaining steps are skipped.
            If gcnnMain.ExecuteAdapter(strSql, m_dsTmp, "HIN_MST") < 0 Then
                PO_ErrMsg = "読み込みに失敗しました（商品マスタ）"
                Exit Try
            End If

            ' Shipments overlapping the period that have no exchange records; SetData_KadoNissu
            ' computes their days.
            strSql = MakeSql_Read_Syukka()

            If gcnnMain.ExecuteAdapter(strSql, m_dsTmp, "SYUKKA") < 0 Then
                PO_ErrMsg = "読み込みに失敗しました（出荷データ）"
                Exit Try
            End If

            ' Exchange records, whose days SetData_KadoNissu_Kokan computes separately.
            strSql = MakeSql_Read_TanpinKokan()

            If gcnnMain.ExecuteAdapter(strSql, m_dsTmp, "KOKAN") < 0 Then
                PO_ErrMsg = "読み込みに失敗しました（単品交換データ）"
                Exit Try
            End If

            ' Returns up to KikanTo, used by both day-count steps to shorten or end a shipment's
            ' run.
            strSql = MakeSql_Read_Henk()

            If gcnnMain.ExecuteAdapter(strSql, m_dsTmp, "HENK") < 0 Then
                PO_ErrMsg = "読み込みに失敗しました（返却データ）"
                Exit Try
            End If

            ' Warehouse stock movements, used by SetData_TyoboNissu for stock unit-days.
            strSql = MakeSql_Read_Tyobo()

            If gcnnMain.ExecuteAdapter(strSql, m_dsTmp, "TYOBO") < 0 Then
                PO_ErrMsg = "読み込みに失敗しました（帳簿在庫）"
                Exit Try
            End If

            ' For each period, the unit-item and other-item queries target the same table name
            ' (URI, URI_ZEN, URI_ALL), and SetData_CopyToHinMst sums each name as one table.
            ' Period type 1 is the report period, 2 is the same dates one year earlier, and 0 has
            ' no date bounds.
            strSql = MakeSql_Read_UriKin(True, 1)

            If gcnnMain.ExecuteAdapter(strSql, m_dsTmp, "URI") < 0 Then
                PO_ErrMsg = "読み込みに失敗しました（期間内　売上金額　単品）"
                Exit Try
            End If

            strSql = MakeSql_Read_UriKin(False, 1)

            If gcnnMain.ExecuteAdapter(strSql, m_dsTmp, "URI") < 0 Then
                PO_ErrMsg = "読み込みに失敗しました（期間内　売上金額　単品以外）"
                Exit Try
            End If

            strSql = MakeSql_Read_UriKin(True, 2)

            If gcnnMain.ExecuteAdapter(strSql, m_dsTmp, "URI_ZEN") < 0 Then
                PO_ErrMsg = "読み込みに失敗しました（前年　売上金額　単品）"
                Exit Try
            End If

            strSql = MakeSql_Read_UriKin(False, 2)

            If gcnnMain.ExecuteAdapter(strSql, m_dsTmp, "URI_ZEN") < 0 Then
                PO_ErrMsg = "読み込みに失敗しました（前年　売上金額　単品以外）"
                Exit Try
            End If

            strSql = MakeSql_Read_UriKin(True, 0)

            If gcnnMain.ExecuteAdapter(strSql, m_dsTmp, "URI_ALL") < 0 Then
                PO_ErrMsg = "読み込みに失敗しました（全期間　売上金額　単品）"
                Exit Try
            End If

            strSql = MakeSql_Read_UriKin(False, 0)

            If gcnnMain.ExecuteAdapter(strSql, m_dsTmp, "URI_ALL") < 0 Then
                PO_ErrMsg = "読み込みに失敗しました（全期間　売上金額　単品以外）"
                Exit Try
            End If


            ' Fixed order: shipment days, exchange days, stock days, copy into HIN_MST, then
            ' ratios. SetData_CopyToHinMst reads SYUKKA.KADO_NISSU and m_dt_Kokan, and
            ' SetData_Ritu needs the copied totals.
            If SetData_KadoNissu(PO_ErrMsg) < 0 Then
                Exit Try
            End If

            If SetData_KadoNissu_Kokan(PO_ErrMsg) < 0 Then
                Exit Try
            End If

            If SetData_TyoboNissu(PO_ErrMsg) < 0 Then
                Exit Try
            End If

            If SetData_CopyToHinMst(PO_ErrMsg) < 0 Then
                Exit Try
            End If

            If SetData_Ritu(PO_ErrMsg) < 0 Then
                Exit Try
            End If

            ' The group list is loaded only for the grouped report, and is read from m_dsTmp
            ' before that set is disposed.
            If m_Joken.Tyohyo = TyohyoSyu.Bnr1Hin Then
                If gcnnMain.ExecuteAdapter(MakeSql_Read_M51_HIN_BNR(), m_dsTmp, "GROUP") < 0 Then
                    PO_ErrMsg = "商品分類マスタの読み込みに失敗しました"
                    Exit Try
                End If
            End If

            Select Case m_Joken.Tyohyo
                Case TyohyoSyu.Hin

                    ' An empty group code gives one table of all rows and no subtotal row.
                    If MakeDt_HyojiGroup("", "", PO_ErrMsg) < 0 Then
                        Exit Try
                    End If
                Case Else

                    Dim dt As DataTable
                    dt = m_dsTmp.Tables("GROUP")

                    Dim i As Integer
                    Dim groupCd, groupNm As String
                    Dim drProc As DataRow
                    ' One output table per group, in the order the group query returns (HIN_BNR_CD
                    ' ascending). Groups whose rows are all excluded add no table.
                    For i = 0 To dt.Rows.Count - 1
                        drProc = dt.Rows(i)
                        groupCd = drProc.Item("GROUP_CD").ToString.Trim
                        groupNm = drProc.Item("GROUP_NM").ToString.Trim
                        If MakeDt_HyojiGroup(groupCd, groupNm, PO_ErrMsg) < 0 Then
                            Exit Try
                        End If
                    Next
            End Select

            ' The grand total goes at the end of the last table, after its subtotal in grouped
            ' mode. Only tables with rows reach m_ds, so Rows(0) exists whenever a table does; its
            ' GROUP_CD labels the total row, with gstrKaiRyk as the name.
            If m_ds.Tables.Count <> 0 Then
                Dim dt As DataTable
                dt = m_ds.Tables(m_ds.Tables.Count - 1)
                If AddDr_Gokei(CStr(dt.Rows(0)("GROUP_CD")), gstrKaiRyk, enmKei.KaiKei, dt, PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End If


            GetData = 0

        Catch oExcept As Exception
            ' A StackTrace built here has the current method at frame 0, so the message names
            ' GetData rather than the method that threw.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = oExcept.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' Runs on success and on failure. The output tables were built with Clone and
            ' ImportRow, so they hold their own rows after this set is disposed.
            If m_dsTmp IsNot Nothing Then
                Try
                    m_dsTmp.Dispose()
                    m_dsTmp = Nothing
                Catch ex As Exception
                End Try
            End If
        End Try

        Exit Function

    End Function
    ''' <summary>
    ''' Builds the product master query. Each optional filter ends with AND and the company
    ''' condition always comes last, so the WHERE clause never ends with a dangling AND; every
    ''' builder below follows this pattern, and new conditions must keep it.
    ''' </summary>
    Public Function MakeSql_Read_M52_HIN() As String

        Dim strSql As New StringBuilder

        strSql.Length = 0

        strSql.AppendLine("SELECT ")

        ' GROUP_CD and GROUP_NM are blank in the single-table report, so the same columns exist
        ' for MakeDt_HyojiGroup to clone and select in both modes.
        If m_Joken.Tyohyo = TyohyoSyu.Hin Then
            strSql.AppendLine(" '' AS GROUP_CD, ")
            strSql.AppendLine(" '' AS GROUP_NM, ")
        Else
            strSql.AppendLine(" M52.HIN_BNR_CD1 AS GROUP_CD, ")
            strSql.AppendLine(" IsNull(M51.HIN_BNR_NM, '') AS GROUP_NM, ")
        End If

        strSql.AppendLine(" M52.HIN_CD, ")
        strSql.AppendLine(" M52.HIN_NM, ")
        strSql.AppendLine(" M52.HIN_RM, ")
        strSql.AppendLine(" M52.TANPIN_FL, ")
        strSql.AppendLine(" M52.HSIR_TNK_NUKI, ")

        ' Products without unit records get a blank KANRI_NO. A product with several M57 rows
        ' produces one result row per managed unit, which SetData_Ritu later merges unless
        ' TanpinOn.
        strSql.AppendLine(" IsNull(M57.KANRI_NO, '') AS KANRI_NO, ")
        ' Acquisition amount: a unit item uses its own SYUTOKU_KIN if it was acquired by KikanTo,
        ' otherwise 0. Other items use (cumulative stock quantity + receipt quantity) ×
        ' HSIR_TNK_NUKI + purchase amount, e.g. (3 + 2) × 1000 + 5000 = 10000.
        strSql.AppendLine(" (CASE WHEN M52.TANPIN_FL = 1 THEN IsNull(M57_2.SYUTOKU_KIN, 0) ")
        strSql.AppendLine("  ELSE ( ((IsNull(RUI.SUR,0) + IsNull(NYUKO.NYUKO_SUR, 0)) * M52.HSIR_TNK_NUKI) + IsNull(SIR.SIR_KIN,0)) END) AS SYUTOKU_KIN, ")
        strSql.AppendLine(" IsNull(RUI.SUR, 0) AS KAISI_SUR, ")
        strSql.AppendLine(" M52.SIYO_KBN, ")

        ' Placeholder columns, so HIN_MST, and each output table cloned from it, has the columns
        ' the later steps write. The casts make the amount columns whole-number decimals.
        strSql.AppendLine(" 0 AS KADO_NISSU, ")
        strSql.AppendLine(" 0 AS TYOBO_NISSU, ")
        strSql.AppendLine(" 0.00 AS KADO_RITU, ")
        strSql.AppendLine("  CAST(0 AS decimal(18,0)) AS KAISYU_KIN, ")
        strSql.AppendLine("  CAST(0 AS decimal(18,0)) AS KAISYU_KIN_ZEN, ")
        strSql.AppendLine(" 0.00 AS ZENNEN_HI, ")
        strSql.AppendLine(" CAST(0 AS decimal(18,0)) AS KAISYU_KIN_ALL, ")
        strSql.AppendLine(" 0.00 AS KAISYU_RITU ")

        strSql.AppendLine("FROM ")
        strSql.AppendLine(" M52_HIN AS M52 ")

        ' Name of the level-1 classification for the product's HIN_BNR_CD1; a missing one gives a
        ' blank GROUP_NM.
        strSql.AppendLine(" LEFT JOIN M51_HIN_BNR AS M51 ON ")
        strSql.AppendLine("  M51.HIN_BNR_KBN = '1' AND ")
        strSql.AppendLine("  M51.HIN_BNR_CD = M52.HIN_BNR_CD1 AND M51.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        strSql.AppendLine(" LEFT JOIN M57_TANPIN AS M57 ON ")
        strSql.AppendLine("  M57.HIN_CD = M52.HIN_CD AND M57.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        ' A second join on the same unit, restricted to acquisitions on or before KikanTo; when it
        ' finds nothing, IsNull makes SYUTOKU_KIN 0.
        strSql.AppendLine(" LEFT JOIN M57_TANPIN AS M57_2 ON ")
        strSql.AppendLine("  M57_2.SYUTOKU_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' AND ")
        strSql.AppendLine("  M57_2.HIN_CD = M57.HIN_CD AND ")
        strSql.AppendLine("  M57_2.KANRI_NO = M57.KANRI_NO AND ")
        strSql.AppendLine("  M57_2.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        strSql.AppendLine(" /* 倉庫商品累計　ここから */ ")
        ' Cumulative warehouse quantity per product up to KikanTo from rows with HIN_SYU_BNR 62,
        ' used only in the non-unit acquisition amount.
        strSql.AppendLine(" LEFT JOIN ( ")
        strSql.AppendLine("  SELECT HIN_CD, SUM(SUR) AS SUR FROM R31_SOUKO_HIN ")
        strSql.AppendLine("  WHERE ")

        ' The code-range filter is repeated inside the subquery so that it sums only products the
        ' outer query can return.
        If m_Joken.HinCdFr <> "" Then
            strSql.AppendLine(" HIN_CD >= '" & SqlEsc(m_Joken.HinCdFr) & "' AND")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSql.AppendLine(" HIN_CD <= '" & SqlEsc(m_Joken.HinCdTo) & "' AND")
        End If


        strSql.AppendLine("  HIN_SYU_BNR = " & 62 & " AND ")
        strSql.AppendLine("  INOUT_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' AND ")

        strSql.AppendLine("  KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

        strSql.AppendLine("  GROUP BY HIN_CD ")
        strSql.AppendLine(" ) AS RUI ON ")
        strSql.AppendLine("  RUI.HIN_CD = M52.HIN_CD")

        strSql.AppendLine(" /* 倉庫商品累計　ここまで */ ")

        strSql.AppendLine(" /* 入庫データ取得　ここから */ ")
        strSql.AppendLine(" LEFT JOIN ( ")
        ' Subquery text from MakeSql_Read_NyukoSur; its KANRI_NO column is blank and plays no part
        ' in the join.
        strSql.AppendLine(MakeSql_Read_NyukoSur())
        strSql.AppendLine(" ) AS NYUKO ON ")
        strSql.AppendLine("  NYUKO.HIN_CD = M52.HIN_CD")
        strSql.AppendLine(" /* 入庫データ取得　ここまで */ ")

        strSql.AppendLine(" /* 仕入データ取得　ここから */ ")
        strSql.AppendLine(" LEFT JOIN ( ")
        ' Subquery text from MakeSql_Read_SirKin, joined by HIN_CD only.
        strSql.AppendLine(MakeSql_Read_SirKin())
        strSql.AppendLine(" ) AS SIR ON ")
        strSql.AppendLine("  SIR.HIN_CD = M52.HIN_CD")
        strSql.AppendLine(" /* 仕入データ取得　ここまで */ ")

        strSql.AppendLine("WHERE ")
        ' Only products whose SIYO_KBN and ZAIKO_YOUHI equal these constants are listed.
        strSql.AppendLine(" M52.SIYO_KBN = " & CInt(C_SIYO_KBN.C_SIYO_SIYO) & " AND ")
        strSql.AppendLine(" M52.ZAIKO_YOUHI = " & CInt(C_ZAIKO_YOUHI.c_ZAIKO_ON) & " AND ")


        If m_Joken.HinCdFr <> "" Then
            strSql.AppendLine(" M52.HIN_CD >= '" & SqlEsc(m_Joken.HinCdFr) & "' AND")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSql.AppendLine(" M52.HIN_CD <= '" & SqlEsc(m_Joken.HinCdTo) & "' AND")
        End If
        If m_Joken.BnrCd <> "" Then
            strSql.AppendLine(" M52.HIN_BNR_CD1 = '" & SqlEsc(m_Joken.BnrCd) & "' AND ")
        End If
        If m_Joken.HinKbn1 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
        End If
        If m_Joken.HinKbn2 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
        End If
        If m_Joken.HinKbn3 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
        End If
        If m_Joken.HinKbn4 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
        End If
        If m_Joken.HinKbn5 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
        End If

        strSql.AppendLine(" M52.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        ' Sorting by HIN_CD keeps the rows of one product adjacent, which SetData_Ritu's merge
        ' relies on. KANRI_NO joins the order only when units stay separate.
        strSql.AppendLine("ORDER BY M52.HIN_CD " & IIf(m_Joken.TanpinOn, ", M57.KANRI_NO ", ""))


        MakeSql_Read_M52_HIN = strSql.ToString
    End Function

    ''' <summary>
    ''' Shipments whose run overlaps the period: started by KikanTo and either not returned
    ''' (HEN_SUMI_YMD blank) or returned on or after KikanFr.
    ''' </summary>
    Public Function MakeSql_Read_Syukka() As String

        Dim strSql As New StringBuilder

        strSql.Length = 0

        strSql.AppendLine("SELECT ")

        strSql.AppendLine(" D08.SYUKKA_DATA_NO, ")
        strSql.AppendLine(" D08.HIN_CD, ")
        ' KIKAKU is renamed KANRI_NO so later Compute filters can use the same key columns as
        ' HIN_MST.
        strSql.AppendLine(" D08.KIKAKU AS KANRI_NO, ")
        strSql.AppendLine(" D08.URI_SUR, ")
        strSql.AppendLine(" D08.START_YMD, ")
        ' Filled per shipment by SetData_KadoNissu.
        strSql.AppendLine(" 0 AS KADO_NISSU ")

        strSql.AppendLine("FROM ")
        strSql.AppendLine(" D08_JYU_SYUKKA AS D08 ")

        strSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        strSql.AppendLine("  M52.HIN_CD = D08.HIN_CD AND M52.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        strSql.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
        strSql.AppendLine("  M62.HIN_SYU_CD = D08.HIN_SYU_CD AND M62.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        ' Counts exchange rows per shipment, and the WHERE keeps only shipments with none, since
        ' exchanged shipments are counted from KOKAN instead.
        strSql.AppendLine(" LEFT JOIN ( SELECT KAISYA_CD, SYUKKA_DATA_NO , COUNT(*) AS D09Cnt FROM D09_TANPIN_KOKAN WHERE KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' GROUP BY KAISYA_CD, SYUKKA_DATA_NO ) AS D09Cnt ON ")
        strSql.AppendLine("  D08.SYUKKA_DATA_NO = D09Cnt.SYUKKA_DATA_NO AND D08.KAISYA_CD = D09Cnt.KAISYA_CD ")

        strSql.AppendLine("WHERE ")
        strSql.AppendLine(" D08.START_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' AND ")

        strSql.AppendLine(" (D08.HEN_SUMI_YMD = '' OR ")
        strSql.AppendLine("  '" & SqlEsc(m_Joken.KikanFr) & "' <= D08.HEN_SUMI_YMD) AND ")

        strSql.AppendLine(" M52.ZAIKO_YOUHI = " & CInt(C_ZAIKO_YOUHI.c_ZAIKO_ON) & " AND ")
        ' Only item kinds at or above 101 count here; the stock query uses the opposite bound.
        strSql.AppendLine(" M62.HIN_SYU_BNR >= " & 101 & " AND ")

        strSql.AppendLine(" ISNULL(D09Cnt.D09Cnt, 0) = 0 AND ")

        If m_Joken.HinCdFr <> "" Then
            strSql.AppendLine(" D08.HIN_CD >= '" & SqlEsc(m_Joken.HinCdFr) & "' AND")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSql.AppendLine(" D08.HIN_CD <= '" & SqlEsc(m_Joken.HinCdTo) & "' AND")
        End If

        If m_Joken.BnrCd <> "" Then
            strSql.AppendLine(" M52.HIN_BNR_CD1 = '" & SqlEsc(m_Joken.BnrCd) & "' AND ")
        End If
        If m_Joken.HinKbn1 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
        End If
        If m_Joken.HinKbn2 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
        End If
        If m_Joken.HinKbn3 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
        End If
        If m_Joken.HinKbn4 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
        End If
        If m_Joken.HinKbn5 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
        End If
        strSql.AppendLine(" D08.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        MakeSql_Read_Syukka = strSql.ToString

    End Function

    ''' <summary>
    ''' Exchange rows with their shipment's START and HAIT dates. A row passes a product filter when
    ''' its current, before (MAE) or after (ATO) product matches.
    ''' </summary>
    Public Function MakeSql_Read_TanpinKokan() As String

        Dim strSql As New StringBuilder

        strSql.Length = 0

        strSql.AppendLine("SELECT ")
        strSql.AppendLine(" D09.* ")
        strSql.AppendLine(" ,D08.START_YMD AS D08_START_YMD, D08.HAIT_YMD AS D08_HAIT_YMD")
        strSql.AppendLine("FROM ")
        strSql.AppendLine(" D09_TANPIN_KOKAN AS D09 ")
        strSql.AppendLine(" LEFT JOIN D08_JYU_SYUKKA AS D08 ON ")
        strSql.AppendLine("  D09.SYUKKA_DATA_NO = D08.SYUKKA_DATA_NO AND D08.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        strSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        strSql.AppendLine("  M52.HIN_CD = D09.HIN_CD AND M52.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        strSql.AppendLine(" LEFT JOIN M52_HIN AS M52_MAE ON ")
        strSql.AppendLine("  M52_MAE.HIN_CD = D09.HIN_CD_MAE AND M52_MAE.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        strSql.AppendLine(" LEFT JOIN M52_HIN AS M52_ATO ON ")
        strSql.AppendLine("  M52_ATO.HIN_CD = D09.HIN_CD_ATO AND M52_ATO.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        strSql.AppendLine("WHERE ")
        strSql.AppendLine(" D08.START_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' AND ")

        strSql.AppendLine(" (D08.HEN_SUMI_YMD = '' OR ")
        strSql.AppendLine("  '" & SqlEsc(m_Joken.KikanFr) & "' <= D08.HEN_SUMI_YMD) AND ")

        ' At least one of the three products must be stock-managed.
        strSql.AppendLine(" (M52.ZAIKO_YOUHI = " & CInt(C_ZAIKO_YOUHI.c_ZAIKO_ON) & " OR ")
        strSql.AppendLine("  M52_MAE.ZAIKO_YOUHI = " & CInt(C_ZAIKO_YOUHI.c_ZAIKO_ON) & " OR ")
        strSql.AppendLine("  M52_ATO.ZAIKO_YOUHI = " & CInt(C_ZAIKO_YOUHI.c_ZAIKO_ON) & ") AND ")

        ' With both bounds, each code is checked against the full range. With one bound, any of
        ' the three codes on that side qualifies.
        If m_Joken.HinCdFr <> "" AndAlso m_Joken.HinCdTo <> "" Then
            strSql.AppendLine(" ((D09.HIN_CD >= '" & SqlEsc(m_Joken.HinCdFr) & "' AND")
            strSql.AppendLine("   D09.HIN_CD <= '" & SqlEsc(m_Joken.HinCdTo) & "') OR")
            strSql.AppendLine("  (D09.HIN_CD_MAE >= '" & SqlEsc(m_Joken.HinCdFr) & "' AND")
            strSql.AppendLine("   D09.HIN_CD_MAE <= '" & SqlEsc(m_Joken.HinCdTo) & "') OR")
            strSql.AppendLine("  (D09.HIN_CD_ATO >= '" & SqlEsc(m_Joken.HinCdFr) & "' AND")
            strSql.AppendLine("   D09.HIN_CD_ATO <= '" & SqlEsc(m_Joken.HinCdTo) & "') ) AND")
        ElseIf m_Joken.HinCdFr <> "" Then
            strSql.AppendLine(" (D09.HIN_CD >= '" & SqlEsc(m_Joken.HinCdFr) & "' OR")
            strSql.AppendLine("  D09.HIN_CD_MAE >= '" & SqlEsc(m_Joken.HinCdFr) & "' OR")
            strSql.AppendLine("  D09.HIN_CD_ATO >= '" & SqlEsc(m_Joken.HinCdFr) & "') AND")
        ElseIf m_Joken.HinCdTo <> "" Then
            strSql.AppendLine(" (D09.HIN_CD <= '" & SqlEsc(m_Joken.HinCdTo) & "' OR")
            strSql.AppendLine("  D09.HIN_CD_MAE <= '" & SqlEsc(m_Joken.HinCdTo) & "' OR")
            strSql.AppendLine("  D09.HIN_CD_ATO <= '" & SqlEsc(m_Joken.HinCdTo) & "') AND")
        End If
        If m_Joken.BnrCd <> "" Then
            strSql.AppendLine(" (M52.HIN_BNR_CD1 = '" & SqlEsc(m_Joken.BnrCd) & "' OR ")
            strSql.AppendLine("  M52_MAE.HIN_BNR_CD1 = '" & SqlEsc(m_Joken.BnrCd) & "' OR ")
            strSql.AppendLine("  M52_ATO.HIN_BNR_CD1 = '" & SqlEsc(m_Joken.BnrCd) & "' ) AND ")
        End If
        If m_Joken.HinKbn1 <> "" Then
            strSql.AppendLine(" (M52.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' OR ")
            strSql.AppendLine("  M52_MAE.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' OR ")
            strSql.AppendLine("  M52_ATO.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' ) AND")
        End If
        If m_Joken.HinKbn2 <> "" Then
            strSql.AppendLine(" (M52.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' OR ")
            strSql.AppendLine("  M52_MAE.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' OR ")
            strSql.AppendLine("  M52_ATO.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' ) AND")
        End If
        If m_Joken.HinKbn3 <> "" Then
            strSql.AppendLine(" (M52.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' OR ")
            strSql.AppendLine("  M52_MAE.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' OR ")
            strSql.AppendLine("  M52_ATO.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' ) AND")
        End If
        If m_Joken.HinKbn4 <> "" Then
            strSql.AppendLine(" (M52.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' OR ")
            strSql.AppendLine("  M52_MAE.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' OR ")
            strSql.AppendLine("  M52_ATO.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' ) AND")
        End If
        If m_Joken.HinKbn5 <> "" Then
            strSql.AppendLine(" (M52.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' OR ")
            strSql.AppendLine("  M52_MAE.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' OR ")
            strSql.AppendLine("  M52_ATO.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' ) AND")
        End If
        strSql.AppendLine(" D09.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")


        MakeSql_Read_TanpinKokan = strSql.ToString

    End Function

    ''' <summary>
    ''' Returns finished by KikanTo; the shipment's product code is used only for the code-range
    ''' filter.
    ''' </summary>
    Public Function MakeSql_Read_Henk() As String

        Dim strSql As New StringBuilder

        strSql.Length = 0

        strSql.AppendLine("SELECT ")
        strSql.AppendLine(" D13.SYUKKA_DATA_NO, ")
        strSql.AppendLine(" D13.END_YMD, ")
        strSql.AppendLine(" D13.HENK_SUR ")
        strSql.AppendLine("FROM ")

        strSql.AppendLine(" D13_URI_HENKYAK AS D13 ")

        strSql.AppendLine(" LEFT JOIN D08_JYU_SYUKKA AS D08 ON ")
        strSql.AppendLine("  D08.SYUKKA_DATA_NO = D13.SYUKKA_DATA_NO AND D08.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        strSql.AppendLine("WHERE ")
        If m_Joken.HinCdFr <> "" Then
            strSql.AppendLine(" D08.HIN_CD >= '" & SqlEsc(m_Joken.HinCdFr) & "' AND")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSql.AppendLine(" D08.HIN_CD <= '" & SqlEsc(m_Joken.HinCdTo) & "' AND")
        End If

        strSql.AppendLine(" D13.END_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' AND ")

        strSql.AppendLine(" D13.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")
        MakeSql_Read_Henk = strSql.ToString
    End Function

    ''' <summary>
    ''' Stock movements from gunyZAIKO_KAISI_YMD to KikanTo, one row each with quantity and date,
    ''' which SetData_TyoboNissu accumulates in date order as the stock level.
    ''' </summary>
    Public Function MakeSql_Read_Tyobo() As String

        Dim strSql As New StringBuilder

        strSql.Length = 0

        strSql.Length = 0

        strSql.AppendLine("SELECT ")
        strSql.AppendLine(" RUI.HIN_CD, ")
        strSql.AppendLine(" RUI.KANRI_NO, ")
        strSql.AppendLine(" RUI.INOUT_YMD, ")
        strSql.AppendLine(" RUI.SUR AS SUR ")

        strSql.AppendLine("FROM")
        strSql.AppendLine(" R31_SOUKO_HIN AS RUI ")

        strSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        strSql.AppendLine("  M52.HIN_CD = RUI.HIN_CD AND M52.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        strSql.AppendLine("WHERE")
        strSql.AppendLine(" M52.ZAIKO_YOUHI = " & CInt(C_ZAIKO_YOUHI.c_ZAIKO_ON) & " AND ")
        ' Only item kinds below 101, the complement of the shipment query's bound; rows with
        ' DEN_BNR_CD 'A' are left out.
        strSql.AppendLine(" RUI.HIN_SYU_BNR < " & 101 & " AND ")
        strSql.AppendLine(" RUI.DEN_BNR_CD <> 'A' AND ")
        strSql.AppendLine(" RUI.INOUT_YMD >= '" & SqlEsc(gunyZAIKO_KAISI_YMD) & "' AND ")

        strSql.AppendLine(" RUI.INOUT_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' AND ")

        If m_Joken.HinCdFr <> "" Then
            strSql.AppendLine(" RUI.HIN_CD >= '" & SqlEsc(m_Joken.HinCdFr) & "' AND")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSql.AppendLine(" RUI.HIN_CD <= '" & SqlEsc(m_Joken.HinCdTo) & "' AND")
        End If
        If m_Joken.BnrCd <> "" Then
            strSql.AppendLine(" M52.HIN_BNR_CD1 = '" & SqlEsc(m_Joken.BnrCd) & "' AND ")
        End If
        If m_Joken.HinKbn1 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
        End If
        If m_Joken.HinKbn2 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
        End If
        If m_Joken.HinKbn3 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
        End If
        If m_Joken.HinKbn4 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
        End If
        If m_Joken.HinKbn5 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
        End If
        strSql.AppendLine(" RUI.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

        MakeSql_Read_Tyobo = strSql.ToString

    End Function

    ''' <summary>
    ''' Sums ZEIOFF per HIN_CD and KIKAKU from posted sales lines. PI_getTanpin picks unit items
    ''' (sales on or after the unit's acquisition date) or other items (sales on or after
    ''' gunyZAIKO_KAISI_YMD). PI_KikanType 1 limits to the period, 2 to the same dates one year
    ''' earlier, and any other value adds no date bounds.
    ''' </summary>
    Public Function MakeSql_Read_UriKin(ByVal PI_getTanpin As Boolean, ByVal PI_KikanType As Integer) As String

        Dim strSql As New StringBuilder

        strSql.Length = 0

        strSql.Length = 0

        strSql.AppendLine("SELECT ")
        strSql.AppendLine(" D12.HIN_CD, ")
        strSql.AppendLine(" D12.KIKAKU AS KANRI_NO, ")

        ' Amounts come from the self-joined D12_2 rows, so with Fukumu_Kihon the KIHON rows
        ' sharing DATA_NO and MEI_SEQ with a GYO line add to that line's total.
        strSql.AppendLine(" SUM(IsNull(D12_2.ZEIOFF,0)) AS KAISYU_KIN ")

        strSql.AppendLine("FROM")
        strSql.AppendLine(" D12_URI_BD AS D12 ")

        strSql.AppendLine(" LEFT JOIN D11_URI_HD AS D11 ON ")
        strSql.AppendLine("  D11.DATA_NO = D12.DATA_NO AND D11.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        strSql.AppendLine(" LEFT JOIN D12_URI_BD AS D12_2 ON ")
        If m_Joken.Fukumu_Kihon = False Then
            strSql.AppendLine(" D12_2.GYO_SYU_FL = " & C_GYO_SYU_FL.GYO & " AND ")
        Else
            strSql.AppendLine(" (D12_2.GYO_SYU_FL = " & C_GYO_SYU_FL.GYO & " OR ")
            strSql.AppendLine(" D12_2.GYO_SYU_FL = " & C_GYO_SYU_FL.KIHON & ") AND ")
        End If
        strSql.AppendLine("  D12_2.DATA_NO = D12.DATA_NO AND D12_2.MEI_SEQ = D12.MEI_SEQ AND D12_2.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        strSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        strSql.AppendLine("  M52.HIN_CD = D12.HIN_CD AND M52.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        If PI_getTanpin = True Then
            strSql.AppendLine(" LEFT JOIN M57_TANPIN AS M57 ON ")
            strSql.AppendLine("  M57.HIN_CD = D12.HIN_CD AND M57.KANRI_NO = D12.KIKAKU AND M57.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")
        End If

        strSql.AppendLine("WHERE")

        strSql.AppendLine(" M52.ZAIKO_YOUHI = " & CInt(C_ZAIKO_YOUHI.c_ZAIKO_ON) & " AND ")
        ' Only GYO lines drive the grouping; KIHON rows enter solely through D12_2.
        strSql.AppendLine(" D12.GYO_SYU_FL = " & C_GYO_SYU_FL.GYO & " AND ")

        If PI_getTanpin = True Then
            strSql.AppendLine(" M52.TANPIN_FL = 1 AND ")
            ' A comparison with the NULL from an unmatched M57 join is not true, so unit sales
            ' without a unit record are left out.
            strSql.AppendLine(" M57.SYUTOKU_YMD <= D11.DEN_YMD AND ")
        Else
            strSql.AppendLine(" M52.TANPIN_FL = 0 AND ")
            strSql.AppendLine(" '" & SqlEsc(gunyZAIKO_KAISI_YMD) & "' <= D11.DEN_YMD AND ")
        End If

        Select Case PI_KikanType
            Case 1
                strSql.AppendLine(" '" & SqlEsc(m_Joken.KikanFr) & "' <= D11.DEN_YMD AND ")
                strSql.AppendLine(" D11.DEN_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' AND ")

            ' The year is the first 4 characters minus one, and the month-day is kept: 20240401
            ' becomes 20230401 and 20250331 becomes 20240331. 20240229 becomes 20230229, which as
            ' text still falls between 20230228 and 20230301. Strings shorter than 8 characters
            ' make Substring throw.
            Case 2
                strSql.AppendLine(" '" & CStr(CInt(m_Joken.KikanFr.Substring(0, 4)) - 1) & SqlEsc(m_Joken.KikanFr.Substring(4, 4)) & "' <= D11.DEN_YMD AND ")
                strSql.AppendLine(" D11.DEN_YMD <= '" & CStr(CInt(m_Joken.KikanTo.Substring(0, 4)) - 1) & SqlEsc(m_Joken.KikanTo.Substring(4, 4)) & "' AND ")
        End Select
        strSql.AppendLine(" D11.KEIJO_FL = " & CInt(C_KEIJO_FL.KEIJO) & " AND ")

        If m_Joken.HinCdFr <> "" Then
            strSql.AppendLine(" D12.HIN_CD >= '" & SqlEsc(m_Joken.HinCdFr) & "' AND")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSql.AppendLine(" D12.HIN_CD <= '" & SqlEsc(m_Joken.HinCdTo) & "' AND")
        End If
        If m_Joken.BnrCd <> "" Then
            strSql.AppendLine(" M52.HIN_BNR_CD1 = '" & SqlEsc(m_Joken.BnrCd) & "' AND ")
        End If
        If m_Joken.HinKbn1 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
        End If
        If m_Joken.HinKbn2 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
        End If
        If m_Joken.HinKbn3 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
        End If
        If m_Joken.HinKbn4 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
        End If
        If m_Joken.HinKbn5 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
        End If
        strSql.AppendLine(" D12.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

        strSql.AppendLine("GROUP BY D12.HIN_CD, D12.KIKAKU ")

        MakeSql_Read_UriKin = strSql.ToString

    End Function

    ''' <summary>
    ''' Receipt quantity per product for non-unit items with DENKU_CD '711', from
    ''' gunyZAIKO_KAISI_YMD to KikanTo, used as the NYUKO subquery in the master query.
    ''' </summary>
    Public Function MakeSql_Read_NyukoSur() As String

        Dim strSql As New StringBuilder

        strSql.Length = 0

        strSql.Length = 0

        strSql.AppendLine("SELECT ")
        strSql.AppendLine(" D42.HIN_CD, ")
        strSql.AppendLine(" '' KANRI_NO, ")
        strSql.AppendLine(" SUM(D42.SUR) AS NYUKO_SUR ")

        strSql.AppendLine("FROM")
        strSql.AppendLine(" D42_NYUSYU_BD AS D42 ")

        strSql.AppendLine(" LEFT JOIN D41_NYUSYU_HD AS D41 ON ")
        strSql.AppendLine("  D41.DATA_NO = D42.DATA_NO AND D41.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        strSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        strSql.AppendLine("  M52.HIN_CD = D42.HIN_CD AND M52.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        strSql.AppendLine("WHERE")

        strSql.AppendLine(" M52.ZAIKO_YOUHI = " & CInt(C_ZAIKO_YOUHI.c_ZAIKO_ON) & " AND ")
        strSql.AppendLine(" M52.TANPIN_FL = 0 AND ")
        strSql.AppendLine(" D41.DENKU_CD = '711' AND ")
        strSql.AppendLine(" '" & SqlEsc(gunyZAIKO_KAISI_YMD) & "' <= D41.DEN_YMD AND ")

        strSql.AppendLine(" D41.DEN_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' AND ")

        If m_Joken.HinCdFr <> "" Then
            strSql.AppendLine(" D42.HIN_CD >= '" & SqlEsc(m_Joken.HinCdFr) & "' AND")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSql.AppendLine(" D42.HIN_CD <= '" & SqlEsc(m_Joken.HinCdTo) & "' AND")
        End If
        If m_Joken.BnrCd <> "" Then
            strSql.AppendLine(" M52.HIN_BNR_CD1 = '" & SqlEsc(m_Joken.BnrCd) & "' AND ")
        End If
        If m_Joken.HinKbn1 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
        End If
        If m_Joken.HinKbn2 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
        End If
        If m_Joken.HinKbn3 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
        End If
        If m_Joken.HinKbn4 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
        End If
        If m_Joken.HinKbn5 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
        End If
        strSql.AppendLine(" D42.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

        strSql.AppendLine("GROUP BY D42.HIN_CD ")

        MakeSql_Read_NyukoSur = strSql.ToString

    End Function

    ''' <summary>
    ''' Posted purchase amounts (ZEIOFF) per product for non-unit items over the same date range,
    ''' used as the SIR subquery.
    ''' </summary>
    Public Function MakeSql_Read_SirKin() As String

        Dim strSql As New StringBuilder

        strSql.Length = 0

        strSql.Length = 0

        strSql.AppendLine("SELECT ")
        strSql.AppendLine(" D32.HIN_CD, ")
        strSql.AppendLine(" '' KANRI_NO, ")
        strSql.AppendLine(" SUM(D32.ZEIOFF) AS SIR_KIN ")

        strSql.AppendLine("FROM")
        strSql.AppendLine(" D32_SIR_BD AS D32 ")

        strSql.AppendLine(" LEFT JOIN D31_SIR_HD AS D31 ON ")
        strSql.AppendLine("  D31.DATA_NO = D32.DATA_NO AND D31.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        strSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        strSql.AppendLine("  M52.HIN_CD = D32.HIN_CD AND M52.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")

        strSql.AppendLine("WHERE")

        strSql.AppendLine(" M52.ZAIKO_YOUHI = " & CInt(C_ZAIKO_YOUHI.c_ZAIKO_ON) & " AND ")
        strSql.AppendLine(" M52.TANPIN_FL = 0 AND ")
        strSql.AppendLine(" '" & SqlEsc(gunyZAIKO_KAISI_YMD) & "' <= D31.DEN_YMD AND ")

        strSql.AppendLine(" D31.DEN_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' AND ")

        strSql.AppendLine(" D31.KEIJO_FL = " & CInt(C_KEIJO_FL.KEIJO) & " AND ")

        If m_Joken.HinCdFr <> "" Then
            strSql.AppendLine(" D32.HIN_CD >= '" & SqlEsc(m_Joken.HinCdFr) & "' AND")
        End If
        If m_Joken.HinCdTo <> "" Then
            strSql.AppendLine(" D32.HIN_CD <= '" & SqlEsc(m_Joken.HinCdTo) & "' AND")
        End If
        If m_Joken.BnrCd <> "" Then
            strSql.AppendLine(" M52.HIN_BNR_CD1 = '" & SqlEsc(m_Joken.BnrCd) & "' AND ")
        End If
        If m_Joken.HinKbn1 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN1 = '" & SqlEsc(m_Joken.HinKbn1) & "' AND")
        End If
        If m_Joken.HinKbn2 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN2 = '" & SqlEsc(m_Joken.HinKbn2) & "' AND")
        End If
        If m_Joken.HinKbn3 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN3 = '" & SqlEsc(m_Joken.HinKbn3) & "' AND")
        End If
        If m_Joken.HinKbn4 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN4 = '" & SqlEsc(m_Joken.HinKbn4) & "' AND")
        End If
        If m_Joken.HinKbn5 <> "" Then
            strSql.AppendLine(" M52.HIN_KBN5 = '" & SqlEsc(m_Joken.HinKbn5) & "' AND")
        End If
        strSql.AppendLine(" D32.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

        strSql.AppendLine("GROUP BY D32.HIN_CD ")

        MakeSql_Read_SirKin = strSql.ToString

    End Function

    ''' <summary>
    ''' Level-1 classification codes and names for the grouped report, ordered by code; that order
    ''' sets the table order in m_ds.
    ''' </summary>
    Public Function MakeSql_Read_M51_HIN_BNR() As String

        Dim strSql As New StringBuilder

        strSql.Length = 0

        strSql.AppendLine("SELECT ")
        strSql.AppendLine(" HIN_BNR_CD AS GROUP_CD, ")
        strSql.AppendLine(" HIN_BNR_NM AS GROUP_NM ")
        strSql.AppendLine("FROM ")
        strSql.AppendLine(" M51_HIN_BNR ")
        strSql.AppendLine(" WHERE ")
        strSql.AppendLine(" HIN_BNR_KBN = '1' AND ")

        If m_Joken.BnrCd <> "" Then
            strSql.AppendLine(" HIN_BNR_CD = '" & SqlEsc(m_Joken.BnrCd) & "' AND")
        End If

        strSql.AppendLine(" KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "'")
        strSql.AppendLine("ORDER BY HIN_BNR_CD ")

        MakeSql_Read_M51_HIN_BNR = strSql.ToString

    End Function

    ''' <summary>
    ''' Builds one output table for a group from HIN_MST: sorted, filtered, and with a subtotal row
    ''' when PI_GroupCd is set. Kept rows are added to both totals.
    ''' </summary>
    Public Function MakeDt_HyojiGroup(ByVal PI_GroupCd As String, _
                                      ByVal PI_GroupNm As String, _
                                      ByRef PO_ErrMsg As String) As Integer


        MakeDt_HyojiGroup = -255

        Dim arrHinMst() As DataRow = Nothing
        Dim hinSortStr As String
        Dim dtNow As DataTable
        Dim i As Integer

        Try

            PO_ErrMsg = ""

            ' Group totals restart here; the whole-run total is never reset inside this method.
            SumArr_Init(enmKei.GrpKei)

            ' Clone copies the columns but no rows, so only the rows imported below appear.
            dtNow = m_dsTmp.Tables("HIN_MST").Clone
            ' Each table is named by its group code; in the single-table report that name is the
            ' empty string.
            dtNow.TableName = PI_GroupCd

            hinSortStr = ""
            ' DataTable.Select applies the sort, so ties on the ratio fall back to HIN_CD and then
            ' KANRI_NO.
            Select Case m_Joken.SortType
                Case enmSort.KadoRitu_Desc
                    hinSortStr = "KADO_RITU DESC, HIN_CD ASC, KANRI_NO ASC"
                Case enmSort.ZennenHi_Desc
                    hinSortStr = "ZENNEN_HI DESC, HIN_CD ASC, KANRI_NO ASC"
                Case enmSort.KaisyuRitu_Desc
                    hinSortStr = "KAISYU_RITU DESC, HIN_CD ASC, KANRI_NO ASC"
                Case Else
                    hinSortStr = "HIN_CD ASC, KANRI_NO ASC"
            End Select

            Select Case m_Joken.Tyohyo
                Case TyohyoSyu.Hin
                    ' The single-table report takes every row; grouped mode takes rows whose
                    ' GROUP_CD equals the group code.
                    arrHinMst = m_dsTmp.Tables("HIN_MST").Select("", hinSortStr)
                Case TyohyoSyu.Bnr1Hin
                    arrHinMst = m_dsTmp.Tables("HIN_MST").Select("GROUP_CD = '" & PI_GroupCd & "'", hinSortStr)
            End Select

            For i = 0 To arrHinMst.Length - 1


                ' For example, with Jogai_Zaiko0 a product with no stock unit-days in the period
                ' is skipped and added to neither total.
                If m_Joken.Jogai_Zaiko0 = True Then
                    If CDec(arrHinMst(i).Item("TYOBO_NISSU")) = 0 Then
                        Continue For
                    End If
                End If

                If m_Joken.Jogai_Syutoku0 = True Then
                    If CDec(arrHinMst(i).Item("SYUTOKU_KIN")) = 0 Then
                        Continue For
                    End If
                End If

                If m_Joken.Jogai_Kaisyu0 = True Then
                    If CDec(arrHinMst(i).Item("KAISYU_KIN")) = 0 Then
                        Continue For
                    End If
                End If

                If m_Joken.Jogai_Kaisyu0_All = True Then
                    If CDec(arrHinMst(i).Item("KAISYU_KIN_ALL")) = 0 Then
                        Continue For
                    End If
                End If

                ' ImportRow copies the row, so the output table keeps it after m_dsTmp is
                ' disposed.
                dtNow.ImportRow(arrHinMst(i))
                SumArr_Add(enmKei.GrpKei, arrHinMst(i))
                SumArr_Add(enmKei.KaiKei, arrHinMst(i))

            Next

            ' An empty group adds neither a table nor a subtotal. The subtotal row is appended
            ' after the item rows, so it comes last.
            If dtNow.Rows.Count <> 0 Then
                If PI_GroupCd <> "" Then
                    If AddDr_Gokei(PI_GroupCd, PI_GroupNm, enmKei.GrpKei, dtNow, PO_ErrMsg) < 0 Then
                        Exit Try
                    End If
                End If
                m_ds.Tables.Add(dtNow)
            End If


            MakeDt_HyojiGroup = 0
        Catch oExcept As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = oExcept.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try
        Exit Function
    End Function

    ''' <summary>
    ''' Fills KADO_NISSU on each SYUKKA row with shipped unit-days inside the period. Each returned
    ''' batch counts from the start to its return date and the remainder counts to KikanTo, both
    ''' inclusive.
    ''' </summary>
    Public Function SetData_KadoNissu(ByRef PO_ErrMsg As String) As Integer


        Dim syukkaDataNo As Integer

        Dim kikanStart, kikanEnd As String
        Dim uriSur As Decimal

        Dim ruiNissu As Long
        Dim nissu As Long

        SetData_KadoNissu = -255

        Try

            For i As Integer = 0 To m_dsTmp.Tables("SYUKKA").Rows.Count - 1

                With m_dsTmp.Tables("SYUKKA").Rows(i)

                    ruiNissu = 0
                    syukkaDataNo = CInt(.Item("SYUKKA_DATA_NO"))
                    kikanStart = CStr(.Item("START_YMD"))


                    ' Shipments that began before the period count from KikanFr.
                    If kikanStart < m_Joken.KikanFr Then
                        kikanStart = m_Joken.KikanFr
                    End If

                    uriSur = CDec(.Item("URI_SUR"))

                    ' Returns in END_YMD order. Every return reduces the open quantity even if it
                    ' ended before KikanFr, but only returns on or after KikanFr add days.
                    Dim drHenk() As DataRow = m_dsTmp.Tables("HENK").Select("SYUKKA_DATA_NO = " & syukkaDataNo, "END_YMD ASC")

                    For j As Integer = 0 To drHenk.Length - 1

                        With drHenk(j)
                            kikanEnd = CStr(.Item("END_YMD"))

                            If m_Joken.KikanFr <= kikanEnd Then
                                ' DateDiff by day leaves out the first day, hence the +1; the week
                                ' arguments have no effect on a Day interval.
                                nissu = DateDiff(DateInterval.Day, _
                                                Com06_ToDate(kikanStart, DATESTR_TYPE.YMD), Com06_ToDate(kikanEnd, DATESTR_TYPE.YMD), _
                                                FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                ruiNissu += (CLng(.Item("HENK_SUR")) * (nissu + 1))
                            End If
                            uriSur = uriSur - CDec(.Item("HENK_SUR"))


                        End With

                    Next

                    ' Example, period 20240401–20240430, shipment of 5 from 20240325 with 2
                    ' returned on 20240410: the start becomes 20240401, the return adds 2 × 10 =
                    ' 20, and the remaining 3 add 3 × 30 = 90, giving 110.
                    If uriSur > 0 Then

                        kikanEnd = m_Joken.KikanTo

                        nissu = DateDiff(DateInterval.Day, _
                                        Com06_ToDate(kikanStart, DATESTR_TYPE.YMD), Com06_ToDate(kikanEnd, DATESTR_TYPE.YMD), _
                                        FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        ' A fractional product of quantity and days is converted to Long by CLng
                        ' before it is added.
                        ruiNissu += CLng(uriSur * (nissu + 1))

                    End If

                    ' The result stays on the SYUKKA row; SetData_CopyToHinMst sums it per
                    ' product.
                    .Item("KADO_NISSU") = ruiNissu

                End With

            Next

            SetData_KadoNissu = 0

        Catch oExcept As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = oExcept.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

        Exit Function

    End Function

    ''' <summary>
    ''' Builds m_dt_Kokan, with one row per product segment of each exchanged shipment and its day
    ''' count inside the period. The segments are the product before the first exchange, and the
    ''' product after each exchange up to the next exchange, the first return, or KikanTo.
    ''' </summary>
    Public Function SetData_KadoNissu_Kokan(ByRef PO_ErrMsg As String) As Integer

        Dim nissu As Long


        Dim kikanStart, kikanEnd As String
        Dim drProc() As DataRow
        Dim drNew As DataRow

        Dim kokanSumiList As New List(Of Integer)
        Dim d As Integer

        SetData_KadoNissu_Kokan = -255

        Try
            ' The table is rebuilt with a fixed schema on every run, so rows from an earlier run
            ' never reach the sums.
            m_dt_Kokan.Clear()
            m_dt_Kokan = New DataTable

            With m_dt_Kokan
                .Columns.Add("SYUKKA_DATA_NO", GetType(Integer))
                .Columns.Add("LINE_NO", GetType(Integer))
                .Columns.Add("HIN_CD", GetType(String))
                .Columns.Add("KANRI_NO", GetType(String))
                .Columns.Add("KADO_NISSU", GetType(Decimal))

            End With

            kokanSumiList.Clear()

            Dim beginDate As String '' 加算後のずれがないように、D09_KOKAN.KOKAN_YMD_ATOの１日目として、開始年月日を生成する

            ' Collects the distinct SYUKKA_DATA_NO values in first-seen order, so each shipment is
            ' then processed once with all its lines.
            For i As Integer = 0 To m_dsTmp.Tables("KOKAN").Rows.Count - 1
                Dim kokanDataNo As Integer = CInt(m_dsTmp.Tables("KOKAN").Rows(i).Item("SYUKKA_DATA_NO"))
                If i = 0 Then
                    kokanSumiList.Add(kokanDataNo)
                ElseIf kokanSumiList.Count > 0 Then

                    Dim found As Boolean = False
                    For d = 0 To kokanSumiList.Count - 1
                        If kokanSumiList(d) = kokanDataNo Then
                            found = True
                            Exit For
                        End If
                    Next
                    If Not found Then
                        kokanSumiList.Add(kokanDataNo)
                    End If

                End If
            Next


            If kokanSumiList.Count > 0 Then
                For i As Integer = 0 To kokanSumiList.Count - 1
                    ' Lines of one shipment in LINE_NO order; the next line's exchange date bounds
                    ' the current segment.
                    drProc = m_dsTmp.Tables("KOKAN").Select("SYUKKA_DATA_NO = " & kokanSumiList(i), "LINE_NO ASC")
                    For j As Integer = 0 To drProc.Length - 1

                        ' Last day of the month before the exchange month: KOKAN_YMD_ATO 20240515
                        ' gives 20240501 and then 20240430. The product before an exchange counts
                        ' up to this day, and the product after it from the 1st.
                        beginDate = CStr(drProc(j).Item("KOKAN_YMD_ATO")).Substring(0, 6) & "01"
                        beginDate = DateAdd(DateInterval.Day, -1, Com06_ToDate(beginDate, DATESTR_TYPE.YMD)).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

                        ' Only the first line has a before segment, and it is skipped when that
                        ' segment ends before the period.
                        If CInt(drProc(j).Item("LINE_NO")) = 1 And m_Joken.KikanFr <= beginDate Then

                            kikanStart = CStr(drProc(j).Item("KOKAN_YMD_MAE"))

                            ' When the shipment's HAIT and START dates differ, the before segment
                            ' starts at START_YMD instead of KOKAN_YMD_MAE.
                            If CInt(drProc(j).Item("LINE_NO")) = 1 And CStr(drProc(j).Item("D08_HAIT_YMD")) <> CStr(drProc(j).Item("D08_START_YMD")) Then
                                kikanStart = CStr(drProc(j).Item("D08_START_YMD"))
                            End If

                            ' Clipping to KikanFr counts only days inside the period.
                            If kikanStart < m_Joken.KikanFr Then
                                kikanStart = m_Joken.KikanFr
                            End If


                            ' An exchange inside the period ends the before segment at beginDate;
                            ' otherwise the segment runs to the exchange date and is cut to
                            ' KikanTo below.
                            If m_Joken.KikanFr <= CStr(drProc(j).Item("KOKAN_YMD_ATO")) And CStr(drProc(j).Item("KOKAN_YMD_ATO")) <= m_Joken.KikanTo Then
                                kikanEnd = beginDate
                            Else
                                kikanEnd = CStr(drProc(j).Item("KOKAN_YMD_ATO"))
                            End If

                            ' The cap lets an exchange after the period still give the before
                            ' product days to the end of the period.
                            If kikanEnd > m_Joken.KikanTo Then
                                kikanEnd = m_Joken.KikanTo
                            End If

                            ' The segment must be non-empty and reach into the period. Its day
                            ' count is inclusive and carries no quantity.
                            If kikanStart <= kikanEnd AndAlso m_Joken.KikanFr <= kikanEnd Then
                                nissu = 0
                                nissu = DateDiff(DateInterval.Day, _
                                                Com06_ToDate(kikanStart, DATESTR_TYPE.YMD), Com06_ToDate(kikanEnd, DATESTR_TYPE.YMD), _
                                                FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                drNew = m_dt_Kokan.NewRow
                                drNew.Item("SYUKKA_DATA_NO") = kokanSumiList(i)
                                drNew.Item("LINE_NO") = CInt(drProc(j).Item("LINE_NO"))
                                drNew.Item("HIN_CD") = CStr(drProc(j).Item("HIN_CD_MAE"))
                                drNew.Item("KANRI_NO") = CStr(drProc(j).Item("KIKAKU_MAE"))
                                drNew.Item("KADO_NISSU") = nissu + 1
                                m_dt_Kokan.Rows.Add(drNew)
                            End If
                        End If

                        ' An after segment is counted for the last line, and for any line whose
                        ' exchange falls on or before KikanTo.
                        If j = drProc.Length - 1 Or CStr(drProc(j).Item("KOKAN_YMD_ATO")) <= m_Joken.KikanTo Then

                            Dim drHenk() As DataRow = m_dsTmp.Tables("HENK").Select("SYUKKA_DATA_NO = " & kokanSumiList(i), "END_YMD ASC")
                            ' On the last line, when returns exist, the segment ends at the
                            ' earliest return date; only drHenk(0) is used.
                            If j = drProc.Length - 1 AndAlso drHenk.Length > 0 Then

                                ' An exchange inside the period starts the after product on the
                                ' 1st of that month. For the first line, that start moves to
                                ' START_YMD or KOKAN_YMD_MAE when either is later. An exchange
                                ' outside the period starts on its own date.
                                If m_Joken.KikanFr <= CStr(drProc(j).Item("KOKAN_YMD_ATO")) And CStr(drProc(j).Item("KOKAN_YMD_ATO")) <= m_Joken.KikanTo Then

                                    kikanStart = CStr(drProc(j).Item("KOKAN_YMD_ATO")).Substring(0, 6) & "01"
                                    If CInt(drProc(j).Item("LINE_NO")) = 1 Then
                                        If CStr(drProc(j).Item("D08_HAIT_YMD")) <> CStr(drProc(j).Item("D08_START_YMD")) Then
                                            If kikanStart < CStr(drProc(j).Item("D08_START_YMD")) Then
                                                kikanStart = CStr(drProc(j).Item("D08_START_YMD"))
                                            End If
                                        ElseIf kikanStart < CStr(drProc(j).Item("KOKAN_YMD_MAE")) Then
                                            kikanStart = CStr(drProc(j).Item("KOKAN_YMD_MAE"))
                                        End If
                                    End If
                                Else
                                    kikanStart = CStr(drProc(j).Item("KOKAN_YMD_ATO"))
                                End If

                                ' The after segment is also clipped to KikanFr, so an exchange
                                ' before the period counts from KikanFr.
                                If kikanStart < m_Joken.KikanFr Then
                                    kikanStart = m_Joken.KikanFr
                                End If

                                kikanEnd = CStr(drHenk(0).Item("END_YMD"))


                                If kikanStart <= kikanEnd AndAlso m_Joken.KikanFr <= kikanEnd Then
                                    nissu = 0
                                    nissu = DateDiff(DateInterval.Day, _
                                                    Com06_ToDate(kikanStart, DATESTR_TYPE.YMD), Com06_ToDate(kikanEnd, DATESTR_TYPE.YMD), _
                                                    FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

                                    drNew = m_dt_Kokan.NewRow
                                    drNew.Item("SYUKKA_DATA_NO") = kokanSumiList(i)
                                    drNew.Item("LINE_NO") = CInt(drProc(j).Item("LINE_NO"))
                                    drNew.Item("HIN_CD") = CStr(drProc(j).Item("HIN_CD_ATO"))
                                    drNew.Item("KANRI_NO") = CStr(drProc(j).Item("KIKAKU_ATO"))
                                    drNew.Item("KADO_NISSU") = nissu + 1
                                    m_dt_Kokan.Rows.Add(drNew)

                                End If

                            Else
                                ' The start date follows the same rules as in the branch above.
                                If m_Joken.KikanFr <= CStr(drProc(j).Item("KOKAN_YMD_ATO")) And CStr(drProc(j).Item("KOKAN_YMD_ATO")) <= m_Joken.KikanTo Then

                                    kikanStart = CStr(drProc(j).Item("KOKAN_YMD_ATO")).Substring(0, 6) & "01"
                                    If CInt(drProc(j).Item("LINE_NO")) = 1 Then
                                        If CStr(drProc(j).Item("D08_HAIT_YMD")) <> CStr(drProc(j).Item("D08_START_YMD")) Then
                                            If kikanStart < CStr(drProc(j).Item("D08_START_YMD")) Then
                                                kikanStart = CStr(drProc(j).Item("D08_START_YMD"))
                                            End If
                                        ElseIf kikanStart < CStr(drProc(j).Item("KOKAN_YMD_MAE")) Then
                                            kikanStart = CStr(drProc(j).Item("KOKAN_YMD_MAE"))
                                        End If
                                    End If
                                Else
                                    kikanStart = CStr(drProc(j).Item("KOKAN_YMD_ATO"))
                                End If


                                If kikanStart < m_Joken.KikanFr Then
                                    kikanStart = m_Joken.KikanFr
                                End If

                                ' A following line ends this segment on the last day of the month
                                ' before that line's exchange; the last line runs to KikanTo.
                                If j <> drProc.Length - 1 Then

                                    kikanEnd = CStr(drProc(j + 1).Item("KOKAN_YMD_ATO")).Substring(0, 6) & "01"
                                    kikanEnd = DateAdd(DateInterval.Day, -1, Com06_ToDate(kikanEnd, DATESTR_TYPE.YMD)).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                                    If kikanEnd > m_Joken.KikanTo Then
                                        kikanEnd = m_Joken.KikanTo
                                    End If
                                Else
                                    kikanEnd = m_Joken.KikanTo
                                End If

                                ' Example, period 20240401–20240630, one line with KOKAN_YMD_MAE
                                ' 20240110, KOKAN_YMD_ATO 20240515, equal HAIT and START dates and
                                ' no returns: the before product gets 20240401–20240430 = 30 days,
                                ' the after product 20240501–20240630 = 61. A last exchange after
                                ' KikanTo starts after the end date, so this check adds nothing.
                                If kikanStart <= kikanEnd Then

                                    nissu = 0
                                    nissu = DateDiff(DateInterval.Day, _
                                                    Com06_ToDate(kikanStart, DATESTR_TYPE.YMD), Com06_ToDate(kikanEnd, DATESTR_TYPE.YMD), _
                                                    FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

                                    drNew = m_dt_Kokan.NewRow

                                    drNew.Item("SYUKKA_DATA_NO") = kokanSumiList(i)
                                    drNew.Item("LINE_NO") = CInt(drProc(j).Item("LINE_NO"))
                                    drNew.Item("HIN_CD") = CStr(drProc(j).Item("HIN_CD_ATO"))
                                    drNew.Item("KANRI_NO") = CStr(drProc(j).Item("KIKAKU_ATO"))
                                    drNew.Item("KADO_NISSU") = nissu + 1
                                    m_dt_Kokan.Rows.Add(drNew)

                                End If

                            End If

                        End If

                    Next

                Next

            End If

            SetData_KadoNissu_Kokan = 0

        Catch oExcept As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = oExcept.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

        Exit Function

    End Function

    ''' <summary>
    ''' Fills TYOBO_NISSU on each HIN_MST row with stock quantity × days held inside the period,
    ''' from the movements of that product (and unit, when KANRI_NO is set) taken in date order.
    ''' </summary>
    Private Function SetData_TyoboNissu(ByRef PO_ErrMsg As String) As Integer

        Dim strErrMsg As String = ""


        Dim dr As DataRow
        Dim drTyobo() As DataRow
        Dim i As Integer
        Dim nissu, kikanRuiNissu As Decimal
        Dim hinCd, kanriNo As String
        Dim kikanStart, kikanEnd As String
        Dim kikanRui As Decimal

        SetData_TyoboNissu = -255

        Dim uriStartYmd As String = ""

        Try

            For i = 0 To m_dsTmp.Tables("HIN_MST").Rows.Count - 1
                dr = m_dsTmp.Tables("HIN_MST").Rows(i)
                hinCd = (CStr(dr.Item("HIN_CD"))).Trim
                kanriNo = (CStr(dr.Item("KANRI_NO"))).Trim

                ' A row without a managed unit matches every movement of its product code.
                If kanriNo = "" Then

                    drTyobo = m_dsTmp.Tables("TYOBO").Select("HIN_CD = '" & hinCd & "'", "INOUT_YMD ASC")

                Else

                    drTyobo = m_dsTmp.Tables("TYOBO").Select("HIN_CD = '" & hinCd & "' AND KANRI_NO = '" & kanriNo & "'", "INOUT_YMD ASC")

                End If


                kikanRuiNissu = 0
                kikanRui = 0

                kikanStart = ""
                kikanEnd = ""

                ' Each movement on or after KikanFr closes the previous interval at the stock
                ' level before it. That interval runs from the later of the previous movement date
                ' and KikanFr to the day before this movement; movements before KikanFr only build
                ' the starting level.
                For j As Integer = 0 To drTyobo.Length - 1
                    uriStartYmd = CStr(drTyobo(j).Item("INOUT_YMD"))

                    ' The first movement has no previous date (kikanEnd is blank), so it only sets
                    ' the starting level.
                    If uriStartYmd >= m_Joken.KikanFr AndAlso kikanEnd <> "" Then
                        If kikanEnd < m_Joken.KikanFr Then
                            kikanStart = m_Joken.KikanFr
                        Else
                            kikanStart = kikanEnd
                        End If
                        kikanEnd = Com06_ToDate(uriStartYmd, DATESTR_TYPE.YMD).AddDays(-1).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                        nissu = DateDiff(DateInterval.Day, _
                                         Com06_ToDate(kikanStart, DATESTR_TYPE.YMD), Com06_ToDate(kikanEnd, DATESTR_TYPE.YMD), _
                                         FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        kikanRuiNissu = kikanRuiNissu + (CLng(kikanRui * (nissu + 1)))

                    End If

                    ' Running stock level, adding SUR as stored.
                    kikanRui = kikanRui + CDec(drTyobo(j).Item("SUR"))
                    kikanEnd = CStr(drTyobo(j).Item("INOUT_YMD"))

                Next

                ' The final interval runs from the last movement date (or KikanFr) through
                ' KikanTo. With no movements kikanRui is 0, so the row gets 0.
                If kikanEnd < m_Joken.KikanFr Then
                    kikanStart = m_Joken.KikanFr
                Else
                    kikanStart = kikanEnd
                End If

                kikanEnd = m_Joken.KikanTo

                nissu = DateDiff(DateInterval.Day, _
                                       Com06_ToDate(kikanStart, DATESTR_TYPE.YMD), Com06_ToDate(kikanEnd, DATESTR_TYPE.YMD), _
                                       FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                ' Example, period 20240401–20240430, movements 20240301 +3, 20240410 +2, 20240420
                ' −1: 3 × 9 = 27, 5 × 10 = 50 and 4 × 11 = 44, giving 121.
                kikanRuiNissu = kikanRuiNissu + (CLng(kikanRui * (nissu + 1)))


                dr.Item("TYOBO_NISSU") = kikanRuiNissu

                ' KADO_NISSU is set here from shipments alone; SetData_CopyToHinMst then
                ' overwrites it with shipments plus exchanges.
                Dim objTmp As Object
                If kanriNo = "" Then
                    objTmp = m_dsTmp.Tables("SYUKKA").Compute("SUM(KADO_NISSU)", "HIN_CD = '" & hinCd & "'")
                Else
                    objTmp = m_dsTmp.Tables("SYUKKA").Compute("SUM(KADO_NISSU)", "HIN_CD = '" & hinCd & "' AND KANRI_NO = '" & kanriNo & "'")
                End If


                ' Compute returns DBNull when no row matches the filter, so that case becomes 0.
                If objTmp Is DBNull.Value Then
                    dr.Item("KADO_NISSU") = 0
                Else
                    dr.Item("KADO_NISSU") = CDec(objTmp)
                End If

            Next


            SetData_TyoboNissu = 0
        Catch oExcept As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = oExcept.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Errors here are shown in a message box, and PO_ErrMsg stays as the caller set it, so
            ' GetData stops with -255 and an empty message.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "稼働率回収率表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Exit Function
    End Function

    ''' <summary>
    ''' Writes the per-row totals that SetData_Ritu needs: KADO_NISSU from SYUKKA plus m_dt_Kokan,
    ''' and the three sales sums from URI, URI_ZEN and URI_ALL, matched on HIN_CD and, when set,
    ''' KANRI_NO.
    ''' </summary>
    Private Function SetData_CopyToHinMst(ByRef PO_ErrMsg As String) As Integer

        Dim strErrMsg As String = ""


        Dim dr As DataRow
        Dim i As Integer
        Dim nissu As Decimal

        Dim kadoNissu As Object

        Dim kadoNissu_Tanpin As Object
        Dim kokanNissu_Tanpin As Object = Nothing

        Dim hinCd, kanriNo As String


        SetData_CopyToHinMst = -255


        Try
            For i = 0 To m_dsTmp.Tables("HIN_MST").Rows.Count - 1
                dr = m_dsTmp.Tables("HIN_MST").Rows(i)

                hinCd = (CStr(dr.Item("HIN_CD"))).Trim
                kanriNo = (CStr(dr.Item("KANRI_NO"))).Trim

                ' A blank KANRI_NO sums every unit of the product code.
                If kanriNo = "" Then
                    kadoNissu_Tanpin = m_dsTmp.Tables("SYUKKA").Compute("SUM(KADO_NISSU)", "HIN_CD = '" & hinCd & "'")
                    kokanNissu_Tanpin = m_dt_Kokan.Compute("SUM(KADO_NISSU)", "HIN_CD = '" & hinCd & "'")
                Else
                    kadoNissu_Tanpin = m_dsTmp.Tables("SYUKKA").Compute("SUM(KADO_NISSU)", "HIN_CD = '" & hinCd & "' AND KANRI_NO = '" & kanriNo & "'")
                    kokanNissu_Tanpin = m_dt_Kokan.Compute("SUM(KADO_NISSU)", "HIN_CD = '" & hinCd & "' AND KANRI_NO = '" & kanriNo & "'")
                End If

                nissu = 0
                ' Either source may have no matching rows (DBNull), so each adds only when
                ' present.
                If kadoNissu_Tanpin Is DBNull.Value = False Then
                    nissu = CDec(kadoNissu_Tanpin)
                End If
                If kokanNissu_Tanpin Is DBNull.Value = False Then
                    nissu = nissu + CDec(kokanNissu_Tanpin)
                End If

                dr.Item("KADO_NISSU") = nissu

                ' The kadoNissu variable is reused to hold each sales sum.
                If kanriNo = "" Then
                    kadoNissu = m_dsTmp.Tables("URI").Compute("SUM(KAISYU_KIN)", "HIN_CD = '" & hinCd & "'")
                Else
                    kadoNissu = m_dsTmp.Tables("URI").Compute("SUM(KAISYU_KIN)", "HIN_CD = '" & hinCd & "' AND KANRI_NO = '" & kanriNo & "'")
                End If

                If kadoNissu Is DBNull.Value Then
                    dr.Item("KAISYU_KIN") = 0
                Else
                    dr.Item("KAISYU_KIN") = CDec(kadoNissu)
                End If

                If kanriNo = "" Then
                    kadoNissu = m_dsTmp.Tables("URI_ZEN").Compute("SUM(KAISYU_KIN)", "HIN_CD = '" & hinCd & "'")
                Else
                    kadoNissu = m_dsTmp.Tables("URI_ZEN").Compute("SUM(KAISYU_KIN)", "HIN_CD = '" & hinCd & "' AND KANRI_NO = '" & kanriNo & "'")
                End If

                If kadoNissu Is DBNull.Value Then
                    dr.Item("KAISYU_KIN_ZEN") = 0
                Else
                    dr.Item("KAISYU_KIN_ZEN") = CDec(kadoNissu)
                End If


                If kanriNo = "" Then
                    kadoNissu = m_dsTmp.Tables("URI_ALL").Compute("SUM(KAISYU_KIN)", "HIN_CD = '" & hinCd & "'")
                Else
                    kadoNissu = m_dsTmp.Tables("URI_ALL").Compute("SUM(KAISYU_KIN)", "HIN_CD = '" & hinCd & "' AND KANRI_NO = '" & kanriNo & "'")
                End If

                If kadoNissu Is DBNull.Value Then
                    dr.Item("KAISYU_KIN_ALL") = 0
                Else
                    dr.Item("KAISYU_KIN_ALL") = CDec(kadoNissu)
                End If


            Next
            SetData_CopyToHinMst = 0
        Catch oExcept As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = oExcept.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "稼働率回収率表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Exit Function
    End Function

    ''' <summary>
    ''' Merges unit rows unless TanpinOn, then sets three percentages on each row, each 0 when its
    ''' denominator is 0.
    ''' </summary>
    Private Function SetData_Ritu(ByRef PO_ErrMsg As String) As Integer

        Dim strErrMsg As String = ""

        Dim drFrom, drTo As DataRow
        Dim i As Integer

        Dim kadoRitu, zennenHi, kaisyuRitu As Decimal
        Dim wk_Kin As Decimal

        SetData_Ritu = -255


        Try

            If m_Joken.TanpinOn = False Then

                ' Walks bottom-up so that RemoveAt(i) only shifts rows already visited. With rows
                ' A/1, A/2, A/3, A/3 is added into A/2 and removed, then A/2 into A/1, leaving one
                ' row with the first KANRI_NO. Same-code rows must be adjacent, which the master
                ' query's ORDER BY gives.
                For i = m_dsTmp.Tables("HIN_MST").Rows.Count - 1 To 1 Step -1
                    drFrom = m_dsTmp.Tables("HIN_MST").Rows(i)
                    drTo = m_dsTmp.Tables("HIN_MST").Rows(i - 1)

                    If CStr(drFrom.Item("HIN_CD")).Trim = CStr(drTo.Item("HIN_CD")).Trim Then

                        ' All six summed columns are carried over; the ratio columns are still
                        ' zero and are computed afterwards from the merged values.
                        drTo.Item("KADO_NISSU") = CDec(drTo.Item("KADO_NISSU")) + CDec(drFrom.Item("KADO_NISSU"))
                        drTo.Item("TYOBO_NISSU") = CDec(drTo.Item("TYOBO_NISSU")) + CDec(drFrom.Item("TYOBO_NISSU"))
                        drTo.Item("KAISYU_KIN") = CDec(drTo.Item("KAISYU_KIN")) + CDec(drFrom.Item("KAISYU_KIN"))
                        drTo.Item("KAISYU_KIN_ZEN") = CDec(drTo.Item("KAISYU_KIN_ZEN")) + CDec(drFrom.Item("KAISYU_KIN_ZEN"))
                        drTo.Item("KAISYU_KIN_ALL") = CDec(drTo.Item("KAISYU_KIN_ALL")) + CDec(drFrom.Item("KAISYU_KIN_ALL"))
                        drTo.Item("SYUTOKU_KIN") = CDec(drTo.Item("SYUTOKU_KIN")) + CDec(drFrom.Item("SYUTOKU_KIN"))

                        m_dsTmp.Tables("HIN_MST").Rows.RemoveAt(i)

                    End If

                Next

            End If

            For i = 0 To m_dsTmp.Tables("HIN_MST").Rows.Count - 1
                drFrom = m_dsTmp.Tables("HIN_MST").Rows(i)


                ' KADO_RITU = KADO_NISSU / TYOBO_NISSU × 100, rounded to 2 places, e.g. 110 / 121
                ' × 100 = 90.909….
                If CDec(drFrom.Item("TYOBO_NISSU")) = 0 Then
                    kadoRitu = 0
                Else
                    wk_Kin = CDec(drFrom.Item("KADO_NISSU")) / CDec(drFrom.Item("TYOBO_NISSU")) * 100
                    kadoRitu = COM07_RoundDecimal(wk_Kin, 2, Com07_RoundKbn.UpDown, False)
                End If

                ' ZENNEN_HI compares period sales with the same dates a year earlier; KAISYU_RITU
                ' compares all-time sales with the acquisition amount.
                If CDec(drFrom.Item("KAISYU_KIN_ZEN")) = 0 Then
                    zennenHi = 0
                Else
                    wk_Kin = CDec(drFrom.Item("KAISYU_KIN")) / CDec(drFrom.Item("KAISYU_KIN_ZEN")) * 100
                    zennenHi = COM07_RoundDecimal(wk_Kin, 2, Com07_RoundKbn.UpDown, False)
                End If

                If CDec(drFrom.Item("SYUTOKU_KIN")) = 0 Then
                    kaisyuRitu = 0
                Else
                    wk_Kin = CDec(drFrom.Item("KAISYU_KIN_ALL")) / CDec(drFrom.Item("SYUTOKU_KIN")) * 100
                    kaisyuRitu = COM07_RoundDecimal(wk_Kin, 2, Com07_RoundKbn.UpDown, False)
                End If

                drFrom.Item("KADO_RITU") = kadoRitu
                drFrom.Item("ZENNEN_HI") = zennenHi
                drFrom.Item("KAISYU_RITU") = kaisyuRitu

            Next


            SetData_Ritu = 0
        Catch oExcept As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = oExcept.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "稼働率回収率表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Exit Function
    End Function

    ''' <summary>
    ''' Zeros one accumulator; GetData resets both, and MakeDt_HyojiGroup resets the group one.
    ''' </summary>
    Public Sub SumArr_Init(ByVal PI_keiIdx As enmKei)
        m_kadoNissu(PI_keiIdx) = 0
        m_tyoboNissu(PI_keiIdx) = 0
        m_kaisyuKin(PI_keiIdx) = 0
        m_kaisyuKinZen(PI_keiIdx) = 0
        m_kaisyuKinAll(PI_keiIdx) = 0
        m_syutokuKin(PI_keiIdx) = 0

    End Sub
    ''' <summary>
    ''' Adds one kept row's six columns to one accumulator; MakeDt_HyojiGroup calls it for both
    ''' indexes on every kept row.
    ''' </summary>
    Public Sub SumArr_Add(ByVal PI_keiIdx As enmKei, ByRef PI_dr As DataRow)
        m_kadoNissu(PI_keiIdx) += CDec(PI_dr.Item("KADO_NISSU"))
        m_tyoboNissu(PI_keiIdx) += CDec(PI_dr.Item("TYOBO_NISSU"))
        m_kaisyuKin(PI_keiIdx) += CDec(PI_dr.Item("KAISYU_KIN"))
        m_kaisyuKinZen(PI_keiIdx) += CDec(PI_dr.Item("KAISYU_KIN_ZEN"))
        m_kaisyuKinAll(PI_keiIdx) += CDec(PI_dr.Item("KAISYU_KIN_ALL"))
        m_syutokuKin(PI_keiIdx) += CDec(PI_dr.Item("SYUTOKU_KIN"))
    End Sub

    ''' <summary>
    ''' Appends a total row built from one accumulator to PI_dtNow, used for group subtotals and,
    ''' from GetData, for the grand total on the last table.
    ''' </summary>
    Public Function AddDr_Gokei(ByVal PI_GroupCd As String, _
                               ByVal PI_GroupNm As String, _
                               ByVal PI_keiIdx As enmKei, _
                               ByRef PI_dtNow As DataTable, _
                               ByRef PO_ErrMsg As String) As Integer

        Dim drNewGroup As DataRow
        Dim KadoRitu, zennenHi, kaisyuRitu As Decimal

        AddDr_Gokei = -255

        Try

            PO_ErrMsg = ""

            ' An empty table gets no row, and the call still returns success.
            If PI_dtNow.Rows.Count = 0 Then
                AddDr_Gokei = 0
                Exit Try
            End If


            drNewGroup = PI_dtNow.NewRow
            drNewGroup.Item("GROUP_CD") = PI_GroupCd
            drNewGroup.Item("GROUP_NM") = PI_GroupNm
            drNewGroup.Item("HIN_CD") = ""
            ' HIN_NM carries the label built from the group name; HIN_CD and KANRI_NO are blank.
            drNewGroup.Item("HIN_NM") = "＊　" & PI_GroupNm & "計　＊"
            drNewGroup.Item("KANRI_NO") = ""
            drNewGroup.Item("KADO_NISSU") = m_kadoNissu(PI_keiIdx)
            drNewGroup.Item("TYOBO_NISSU") = m_tyoboNissu(PI_keiIdx)
            drNewGroup.Item("KAISYU_KIN") = m_kaisyuKin(PI_keiIdx)
            drNewGroup.Item("KAISYU_KIN_ZEN") = m_kaisyuKinZen(PI_keiIdx)
            drNewGroup.Item("KAISYU_KIN_ALL") = m_kaisyuKinAll(PI_keiIdx)
            drNewGroup.Item("SYUTOKU_KIN") = m_syutokuKin(PI_keiIdx)


            ' Ratios use the summed numerators and denominators, not an average of item ratios,
            ' and are rounded to 1 place instead of 2. Item rows 110/121 and 50/100 give 160 / 221
            ' × 100 = 72.39…, not the mean of about 90.9 and 50.
            If m_tyoboNissu(PI_keiIdx) = 0 Then
                KadoRitu = 0
            Else
                KadoRitu = _
                    COM07_RoundDecimal(m_kadoNissu(PI_keiIdx) / m_tyoboNissu(PI_keiIdx) * 100, 1, Com07_RoundKbn.UpDown, False)
            End If

            If m_kaisyuKinZen(PI_keiIdx) = 0 Then
                zennenHi = 0
            Else
                zennenHi = _
                        COM07_RoundDecimal(m_kaisyuKin(PI_keiIdx) / m_kaisyuKinZen(PI_keiIdx) * 100, 1, Com07_RoundKbn.UpDown, False)
            End If

            If m_syutokuKin(PI_keiIdx) = 0 Then
                kaisyuRitu = 0
            Else
                kaisyuRitu = _
                        COM07_RoundDecimal(m_kaisyuKinAll(PI_keiIdx) / m_syutokuKin(PI_keiIdx) * 100, 1, Com07_RoundKbn.UpDown, False)
            End If

            drNewGroup.Item("KADO_RITU") = KadoRitu
            drNewGroup.Item("ZENNEN_HI") = zennenHi
            drNewGroup.Item("KAISYU_RITU") = kaisyuRitu

            ' The row is appended after the item rows already in the table, so it stays last.
            PI_dtNow.Rows.Add(drNewGroup)

            AddDr_Gokei = 0

        Catch oExcept As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = oExcept.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

        Exit Function

    End Function
End Module
