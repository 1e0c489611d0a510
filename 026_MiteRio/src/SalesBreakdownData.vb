' Builds the dataset for the sales breakdown report from the conditions in m_Joken.
' Read_UtiwakeKin runs one grouped query per UtiwakeItem into Table_0 to Table_9, each giving one
' amount column per group, closing date, customer and closing type. GetData first fills m_ColNm,
' which those queries and the Subtotal accumulators use as column names, then merges the ten
' tables into Table_0 on that four-column key. It copies the merged rows in sorted order into
' AllData and, while walking them, uses the module-level accumulators m_keiSime, m_keiGroup and
' m_keiKaisya with FncAddGokeiRow and FncAddEmptyRow to insert closing-date subtotals, blank
' separators, group subtotals and a final company total.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports VBReport

Module SalesBreakdownData

    Private m_dsTmp As DataSet                    '一時作業用DataSetオブジェクト

    Public m_JokenSql As New System.Text.StringBuilder
    ''' <summary>
    ''' Report conditions; the instance in m_Joken is read by Read_UtiwakeKin for its filters and
    ''' grouping columns, and by GetData to decide whether group subtotals are produced. A blank
    ''' string field means no filter on that column.
    ''' </summary>
    Public Structure Joken
        Dim SheetKind As ReportKind               '帳票種別
        Dim KikanYm As String                     '期間
        Dim BusinessCode As String                '事業所コード
        Dim TokTanCd As String                    '営業担当者コード
        Dim TokskCdFr As String                   '得意先コードFROM
        Dim TokskCdTo As String                   '得意先コードTO
        Dim CustomerBannerCode As String          '得意先分類コード
        Dim TokskKbn1 As String                   '得意先区分1
        Dim TokskKbn2 As String                   '得意先区分2
        Dim TokskKbn3 As String                   '得意先区分3
        Dim TokskKbn4 As String                   '得意先区分4
        Dim TokskKbn5 As String                   '得意先区分5

        '初期化
        Public Sub Initialize()
            SheetKind = SalesBreakdownData.ReportKind.Unspecified
            KikanYm = ""
            ' BusinessCode starts as the login office code only when the shared setting says so;
            ' otherwise it is blank, which Read_UtiwakeKin treats as no office filter.
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                BusinessCode = gstrInpJigyou
            Else
                BusinessCode = ""
            End If
            TokTanCd = ""
            TokskCdFr = ""
            TokskCdTo = ""
            CustomerBannerCode = ""
            TokskKbn1 = ""
            TokskKbn2 = ""
            TokskKbn3 = ""
            TokskKbn4 = ""
            TokskKbn5 = ""
        End Sub
    End Structure


    ''' <summary>
    ''' Running totals for one subtotal level; GROUP_CD, GROUP_RM and SIME_YMD hold the values of
    ''' the last row added, which FncAddGokeiRow copies onto the subtotal row.
    ''' </summary>
    Private Structure Subtotal
        Dim GROUP_CD As String
        Dim GROUP_RM As String
        Dim SIME_YMD As String
        Dim UtiwakeKin() As Decimal
        Public Sub Initialize()
            GROUP_CD = ""
            GROUP_RM = ""
            SIME_YMD = ""
            ' Upper bound LumpSumTax (9) gives indexes 0 to 9, so UtiwakeKin(ii) addresses the
            ' same category as m_ColNm(ii).
            ReDim UtiwakeKin(UtiwakeItem.LumpSumTax)
            For ii As Integer = 0 To UBound(UtiwakeKin)
                UtiwakeKin(ii) = 0
            Next
        End Sub
        ''' <summary>
        ''' Needs m_ColNm to be filled, which GetData does, and the row to carry all ten amount
        ''' columns; a DBNull amount, which merged rows have for categories with no sales, adds
        ''' nothing.
        ''' </summary>
        Public Sub Kasan(ByRef PI_dr As DataRow)
            GROUP_CD = PI_dr.Item("GROUP_CD")
            GROUP_RM = PI_dr.Item("GROUP_RM")
            SIME_YMD = PI_dr.Item("SIME_YMD")
            For ii As Integer = 0 To UBound(UtiwakeKin)
                If Not IsDBNull(PI_dr.Item(m_ColNm(ii))) Then
                    UtiwakeKin(ii) += CDec(PI_dr.Item(m_ColNm(ii)))
                End If
            Next
        End Sub
    End Structure

    ''' <summary>
    ''' With Unspecified the queries give empty GROUP_CD and GROUP_RM and GetData inserts no group
    ''' subtotals; ByBusiness groups by TK.JIGYOU_CD and Tanto by TK.EIG_TNT_CD.
    ''' </summary>
    Public Enum ReportKind
        ''' <summary>
        ''' コード順(社/部門/得意先)
        ''' </summary>
        Unspecified = 0
        ''' <summary>
        ''' 事業所別
        ''' </summary>
        ByBusiness = 1
        ''' <summary>
        ''' 担当者別
        ''' </summary>
        Tanto = 2
    End Enum

    ''' <summary>
    ''' Each value 0 to 9 is at once the index into m_ColNm and UtiwakeKin and the number of the
    ''' query and table ("Table_" &amp; value) in Read_UtiwakeKin; ListEnd only sets the array size.
    ''' </summary>
    Public Enum UtiwakeItem
        Rental = 0
        Kihon = 1
        Hosyo = 2
        Untin = 3
        Syuri = 4
        Nenryo = 5
        Hanbai = 6
        Sonota = 7
        W_Rental = 8
        LumpSumTax = 9
        ListEnd = 10
    End Enum

    ''' <summary>
    ''' Ten result column names, empty until GetData fills them, so Read_UtiwakeKin and
    ''' Subtotal.Kasan rely on GetData having run first.
    ''' </summary>
    Public m_ColNm() As String = New String(UtiwakeItem.ListEnd - 1) {}

    ''' <summary>
    ''' Accumulators for the current closing date, the current group and the whole company; GetData
    ''' resets all three before its walk, and they keep their values between calls until then.
    ''' </summary>
    Dim m_keiSime As Subtotal
    Dim m_keiGroup As Subtotal
    Dim m_keiKaisya As Subtotal

    ''' <summary>
    ''' Selects which accumulator FncAddGokeiRow copies and how the row is labelled.
    ''' </summary>
    Public Enum enmGroupType
        Sime = 1
        Group = 2
        CompanySubtotal = 3
    End Enum

    ''' <summary>
    ''' 帳票出力情報を取得します
    ''' </summary>
    ''' <param name="PO_ds">(OUT)帳票項目</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0=正常終了 0以外=異常終了</returns>
    Public Function GetData(ByRef PO_ds As DataSet, _
                            ByRef PO_ErrMsg As String) As Integer

        Dim strSql As New System.Text.StringBuilder()

        Const FUNCTION_NAME As String = "GetData"
        ' Preset failure result: every Exit Function and the Catch leave -255, and only the Return
        ' RTN_OK statements report success.
        GetData = -255

        Try
            PO_ErrMsg = ""

            '' 出力データを取得する
            If Not PO_ds Is Nothing Then
                PO_ds.Dispose()
            End If
            PO_ds = New DataSet

            ' m_ColNm must be filled before the queries, whose amount column aliases come from it;
            ' LumpSumTax's column is named "Ikkatuzei".
            For ii As Integer = UtiwakeItem.Rental To UtiwakeItem.ListEnd - 1
                Select Case ii
                    Case UtiwakeItem.Rental : m_ColNm(ii) = "Rental"
                    Case UtiwakeItem.Kihon : m_ColNm(ii) = "Kihon"
                    Case UtiwakeItem.Hosyo : m_ColNm(ii) = "Hosyo"
                    Case UtiwakeItem.Untin : m_ColNm(ii) = "Untin"
                    Case UtiwakeItem.Syuri : m_ColNm(ii) = "Syuri"
                    Case UtiwakeItem.Nenryo : m_ColNm(ii) = "Nenryo"
                    Case UtiwakeItem.Hanbai : m_ColNm(ii) = "Hanbai"
                    Case UtiwakeItem.Sonota : m_ColNm(ii) = "Sonota"
                    Case UtiwakeItem.W_Rental : m_ColNm(ii) = "W_Rental"
                    Case UtiwakeItem.LumpSumTax : m_ColNm(ii) = "Ikkatuzei"
                End Select
            Next

            If Read_UtiwakeKin(PO_ds, PO_ErrMsg) < 0 Then Exit Function

            ' String comparisons on the key below become case-sensitive, so codes differing only
            ' in letter case stay separate rows.
            PO_ds.Tables("Table_0").CaseSensitive = True

            '合併
            Dim wk_pkey(3) As DataColumn
            ' With this four-column key, Merge finds for each row of Table_1 to Table_9 the
            ' Table_0 row with the same group, closing date, customer and closing type and copies
            ' its amount column onto it; unmatched rows are appended and missing columns added.
            ' Afterwards Table_0 holds all ten amount columns, with DBNull where a key had no
            ' sales in a category: a customer with only Kihon sales exists only in Table_1 and
            ' arrives as a new row whose Rental is DBNull.
            With PO_ds.Tables("Table_0")
                wk_pkey(0) = .Columns("GROUP_CD")
                wk_pkey(1) = .Columns("SIME_YMD")
                wk_pkey(2) = .Columns("TOKSK_CD")
                wk_pkey(3) = .Columns("SIME_TYPE")
                .PrimaryKey = wk_pkey
                ' The range 1 to 9 must match the ten tables Read_UtiwakeKin fills.
                For ii As Integer = 1 To 9
                    .Merge(PO_ds.Tables("Table_" & ii))
                Next
            End With


            ' With no data, success is returned without an AllData table, so callers cannot assume
            ' it exists.
            If PO_ds.Tables("Table_0").Rows.Count = 0 Then
                Return RTN_OK
            End If

            Dim dtAllData As DataTable
            ' Clone copies the schema, primary key included, without rows; every summary row
            ' inserted later therefore needs a key not already present.
            dtAllData = PO_ds.Tables("Table_0").Clone
            dtAllData.TableName = "AllData"

            ' An empty filter selects every row; the sort is by string, so the "99" pseudo-date
            ' given to accumulated-type rows puts them after the real closing dates of the period
            ' within the same group.
            Dim drWk As DataRow() = PO_ds.Tables("Table_0").Select("", "GROUP_CD ASC, SIME_YMD ASC, TOKSK_CD ASC, SIME_TYPE ASC ")
            For ii As Integer = 0 To drWk.Length - 1
                dtAllData.ImportRow(drWk(ii))
            Next

            With m_keiSime
                .Initialize()
            End With
            With m_keiGroup
                .Initialize()
            End With
            With m_keiKaisya
                .Initialize()
            End With
            ' idx points at the current detail row; each row inserted before it is followed by idx
            ' += 1 so Rows(idx) stays drSrc, and drBefore is always the previous detail row. With
            ' grouping, rows (G1,d1,C1), (G1,d2,C2), (G2,d1,C3) become C1, d1 subtotal, blank, C2,
            ' d2 subtotal, G1 subtotal, C3, then after the loop d1 subtotal, G2 subtotal and
            ' company total.
            Dim idx As Integer = 0
            While idx < dtAllData.Rows.Count
                Dim drSrc As DataRow = dtAllData.Rows(idx)
                Dim drBefore As DataRow = Nothing
                If idx <> 0 Then
                    drBefore = dtAllData.Rows(idx - 1)
                End If
                If idx <> 0 Then
                    ' Without grouping a closing block ends when the trimmed SIME_YMD changes;
                    ' with grouping a change of GROUP_CD also ends it, even when the date is the
                    ' same.
                    If (m_Joken.SheetKind = ReportKind.Unspecified AndAlso CStr(drSrc.Item("SIME_YMD")).Trim <> CStr(drBefore.Item("SIME_YMD")).Trim) OrElse (m_Joken.SheetKind <> ReportKind.Unspecified AndAlso (CStr(drSrc.Item("GROUP_CD")).Trim <> CStr(drBefore.Item("GROUP_CD")).Trim OrElse CStr(drSrc.Item("SIME_YMD")).Trim <> CStr(drBefore.Item("SIME_YMD")).Trim)) Then
                        ' 集計行を追加
                        If FncAddGokeiRow(enmGroupType.Sime, idx, dtAllData, PO_ErrMsg) < 0 Then Exit Function
                        idx += 1
                        If FncAddEmptyRow(idx, dtAllData, PO_ErrMsg) < 0 Then Exit Function
                        idx += 1
                        ' 集計情報を初期化
                        m_keiSime.Initialize()
                    End If
                End If
                ' 集計情報にデータを追加
                m_keiSime.Kasan(drSrc)
                ' Group totals are kept only when SheetKind is not Unspecified; otherwise
                ' m_keiGroup stays empty.
                If m_Joken.SheetKind <> ReportKind.Unspecified Then
                    ' drBefore is compared rather than Rows(idx - 1), which by now is the blank
                    ' separator just inserted.
                    If idx <> 0 AndAlso CStr(drSrc.Item("GROUP_CD")).Trim <> CStr(drBefore.Item("GROUP_CD")).Trim Then
                        ' 集計行を追加
                        If CStr(dtAllData.Rows(idx - 1).Item("SIME_YMD")).IndexOf("_Empty") >= 0 Then
                            ' A group change always triggered the closing subtotal and blank row
                            ' above, so the blank row is dropped and idx moved back, leaving the
                            ' group subtotal directly after the closing subtotal.
                            dtAllData.Rows.RemoveAt(idx - 1) : idx -= 1
                        End If
                        ' m_keiGroup still holds the finished group's totals here; it is reset
                        ' only after the row is written and then starts again with drSrc.
                        If FncAddGokeiRow(enmGroupType.Group, idx, dtAllData, PO_ErrMsg) < 0 Then Exit Function
                        idx += 1
                        ' 集計情報をクリア
                        m_keiGroup.Initialize()
                    End If
                    ' 集計情報にデータを追加
                    m_keiGroup.Kasan(drSrc)
                End If
                ' 集計情報にデータを追加
                m_keiKaisya.Kasan(drSrc)
                ' m_keiKaisya, added to just above for every detail row and never reset during the
                ' walk, ends with the company total.
                idx += 1
            End While
            ' 集計行を追加
            idx = dtAllData.Rows.Count - 1
            ' The last closing block and, with grouping, the last group are still unwritten; each
            ' is appended at Rows.Count, where InsertAt adds to the end, and the company total
            ' follows. The empty case returned earlier, so each accumulator holds at least one
            ' row.
            If FncAddGokeiRow(enmGroupType.Sime, idx + 1, dtAllData, PO_ErrMsg) < 0 Then Exit Function
            If m_Joken.SheetKind <> ReportKind.Unspecified Then
                idx = dtAllData.Rows.Count - 1
                If FncAddGokeiRow(enmGroupType.Group, idx + 1, dtAllData, PO_ErrMsg) < 0 Then Exit Function
            End If
            If FncAddGokeiRow(enmGroupType.CompanySubtotal, dtAllData.Rows.Count, dtAllData, PO_ErrMsg) < 0 Then Exit Function
            ' AllData is added next to Table_0 to Table_9, which stay in the dataset.
            PO_ds.Tables.Add(dtAllData)

            Return RTN_OK

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method itself, so the message names GetData
            ' and its module rather than where the exception arose; the result stays -255.
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod.ReflectedType.ToString _
              & vbCrLf & stkFrame.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 内訳金額データを読み込む
    ''' </summary>
    Public Function Read_UtiwakeKin(ByRef PO_ds As DataSet,
                                    ByRef PO_ErrMsg As String) As Integer

        Dim strSql As New System.Text.StringBuilder()

        Const FUNCTION_NAME As String = "Read_UtiwakeKin"
        ' Preset failure; a failing query leaves -255 and a message naming the query index.
        Read_UtiwakeKin = -255

        Try
            PO_ErrMsg = ""

            ' One query per UtiwakeItem 0 to 9, each filling "Table_" & ii with one summed amount
            ' column named m_ColNm(ii); all other columns are the same across the ten so GetData
            ' can merge on them.
            For ii As Integer = 0 To 9
                strSql.Length = 0
                strSql.AppendLine("SELECT ")
                strSql.AppendLine(" UH.SIME_TYPE AS SIME_TYPE,")   ''追加 2015/09/08

                ' Every fetched row is a detail row (flag 0); FncAddGokeiRow gives subtotal rows
                ' other flags.
                strSql.AppendLine(" 0 AS GOKEI_ROW_FL,")
                Select Case m_Joken.SheetKind
                    Case ReportKind.ByBusiness
                        strSql.AppendLine(" TK.JIGYOU_CD AS GROUP_CD,")
                        strSql.AppendLine(" IsNull(JG.JIGYOU_RM, '') AS GROUP_RM,")
                    Case ReportKind.Tanto
                        strSql.AppendLine(" TK.EIG_TNT_CD AS GROUP_CD,")
                        strSql.AppendLine(" IsNull(TN.TAN_RM, '') AS GROUP_RM,")
                    Case Else
                        strSql.AppendLine(" '' AS GROUP_CD,")
                        strSql.AppendLine(" '' AS GROUP_RM,")
                End Select
                ' Rows whose SIME_TYPE is FKDef.enmSimeType.Tumitate all get the pseudo-date
                ' KikanYm & "99", so they form one block per customer after the real dates, and
                ' their customer name gets "(都度)" appended.
                strSql.AppendLine(" (CASE WHEN  UH.SIME_TYPE = " & FKDef.enmSimeType.Tumitate & " THEN '" & ToSqlText(m_Joken.KikanYm) & "99'  ELSE UH.SIME_YMD END ) AS SIME_YMD,")
                strSql.AppendLine(" UH.TOKSK_CD,")
                strSql.AppendLine(" (CASE WHEN  UH.SIME_TYPE = " & FKDef.enmSimeType.Tumitate & " THEN (IsNull(TK.TOKSK_RM, '') + '(都度)')  ELSE IsNull(TK.TOKSK_RM, '') END ) AS TOKSK_RM,")
                ' LumpSumTax sums UB.IKKATUZEI; every other item sums UB.ZEIOFF.
                If ii <> UtiwakeItem.LumpSumTax Then
                    strSql.AppendLine(" SUM(UB.ZEIOFF) AS " & m_ColNm(ii) & " ")
                Else
                    strSql.AppendLine(" SUM(UB.IKKATUZEI) AS " & m_ColNm(ii) & " ")
                End If
                strSql.AppendLine("FROM ")
                strSql.AppendLine(" D11_URI_HD AS UH ")
                ' The inner joins drop sales whose customer has no matching rep or office master
                ' row for this company; the product type is only left-joined.
                strSql.AppendLine(" INNER JOIN D12_URI_BD AS UB ON  ")
                strSql.AppendLine("  UB.DATA_NO = UH.DATA_NO AND UB.KAISYA_CD = '" & ToSqlText(gstrKaiCd) & "'")
                strSql.AppendLine(" INNER JOIN M32_TOKSK AS TK ON  ")
                strSql.AppendLine("  TK.TOKSK_CD = UH.TOKSK_CD AND TK.KAISYA_CD = '" & ToSqlText(gstrKaiCd) & "'")
                strSql.AppendLine(" INNER JOIN M29_TANTO AS TN ON  ")
                strSql.AppendLine("  TN.TAN_CD = TK.EIG_TNT_CD AND TN.KAISYA_CD = '" & ToSqlText(gstrKaiCd) & "'")
                strSql.AppendLine(" INNER JOIN M20_JIGYOUSYO AS JG ON  ")
                strSql.AppendLine("  JG.JIGYOU_CD = TK.JIGYOU_CD AND JG.KAISYA_CD = '" & ToSqlText(gstrKaiCd) & "'")
                strSql.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON  ")
                strSql.AppendLine("  HNS.HIN_SYU_CD = UB.HIN_SYU_CD AND HNS.KAISYA_CD = '" & ToSqlText(gstrKaiCd) & "'")
                strSql.AppendLine("WHERE ")
                strSql.AppendLine(" UH.KEIJO_FL = " & FKDef.enmKeijoFlag.Keijo & " AND ")
                ' Rental, Kihon and Hosyo take flags 0, 1 and 2 only when UB.SIRSK_CD is empty,
                ' W_Rental takes the same flags when it is not, Untin to Hanbai take flags 3 to 6
                ' whatever SIRSK_CD is, and Sonota takes any other flag. A body row with no HNS
                ' match has a NULL flag, which neither = nor NOT IN accepts, so it counts only
                ' toward LumpSumTax, which adds no condition here.
                Select Case ii
                    Case UtiwakeItem.Rental
                        strSql.AppendLine(" HNS.HIN_SYU_UTIWAKE_FL = " & 0 & " AND ")
                        strSql.AppendLine(" UB.SIRSK_CD = '' AND ")
                    Case UtiwakeItem.Kihon
                        strSql.AppendLine(" HNS.HIN_SYU_UTIWAKE_FL = " & 1 & " AND ")
                        strSql.AppendLine(" UB.SIRSK_CD = '' AND ")
                    Case UtiwakeItem.Hosyo
                        strSql.AppendLine(" HNS.HIN_SYU_UTIWAKE_FL = " & 2 & " AND ")
                        strSql.AppendLine(" UB.SIRSK_CD = '' AND ")
                    Case UtiwakeItem.Untin
                        strSql.AppendLine(" HNS.HIN_SYU_UTIWAKE_FL = " & 3 & " AND ")
                    Case UtiwakeItem.Syuri
                        strSql.AppendLine(" HNS.HIN_SYU_UTIWAKE_FL = " & 4 & " AND ")
                    Case UtiwakeItem.Nenryo
                        strSql.AppendLine(" HNS.HIN_SYU_UTIWAKE_FL = " & 5 & " AND ")
                    Case UtiwakeItem.Hanbai
                        strSql.AppendLine(" HNS.HIN_SYU_UTIWAKE_FL = " & 6 & " AND ")
                    Case UtiwakeItem.Sonota
                        strSql.AppendLine(" NOT HNS.HIN_SYU_UTIWAKE_FL IN (")
                        strSql.AppendLine(0 & ",")
                        strSql.AppendLine(2 & ",")
                        strSql.AppendLine(3 & ",")
                        strSql.AppendLine(4 & ",")
                        strSql.AppendLine(5 & ",")
                        strSql.AppendLine(6 & ",")
                        strSql.AppendLine(1 & ") AND")
                    Case UtiwakeItem.W_Rental ''2016/02/17 追加
                        strSql.AppendLine(" (HNS.HIN_SYU_UTIWAKE_FL = " & 0 & " OR ")
                        strSql.AppendLine(" HNS.HIN_SYU_UTIWAKE_FL = " & 1 & " OR ")
                        strSql.AppendLine(" HNS.HIN_SYU_UTIWAKE_FL = " & 2 & ") AND ") ''「新」「中古」「製作」が入ったデータをWレンタルとする
                        strSql.AppendLine(" UB.SIRSK_CD <> '' AND ")
                End Select
                ' The string range KikanYm & "01" to KikanYm & "99" covers every day value of the
                ' period and applies to the stored SIME_YMD, before the pseudo-date replacement.
                strSql.AppendLine(" UH.SIME_YMD >= '" & ToSqlText(m_Joken.KikanYm) & "01' AND ")
                strSql.AppendLine(" UH.SIME_YMD <= '" & ToSqlText(m_Joken.KikanYm) & "99' AND ")
                ' Optional filters are added only when non-blank; literal values go through
                ' ToSqlText, while the classification codes below use parameters.
                If m_Joken.BusinessCode.Trim <> "" Then
                    strSql.AppendLine(" TK.JIGYOU_CD = '" & ToSqlText(m_Joken.BusinessCode) & "' AND ")
                End If
                If m_Joken.TokTanCd.Trim <> "" Then
                    strSql.AppendLine(" TK.EIG_TNT_CD = '" & ToSqlText(m_Joken.TokTanCd) & "' AND ")
                End If
                If m_Joken.TokskCdFr.Trim <> "" Then
                    strSql.AppendLine(" TK.TOKSK_CD >= '" & ToSqlText(m_Joken.TokskCdFr) & "' AND ")
                End If
                If m_Joken.TokskCdTo.Trim <> "" Then
                    strSql.AppendLine(" TK.TOKSK_CD <= '" & ToSqlText(m_Joken.TokskCdTo) & "' AND ")
                End If
                If m_Joken.CustomerBannerCode.Trim <> "" Then
                    strSql.AppendLine(" TK.TOKSK_BNR_CD = @TOKSK_BNR_CD AND ")
                End If
                If m_Joken.TokskKbn1.Trim <> "" Then
                    strSql.AppendLine(" TK.TOKSK_KBN1 = @TOKSK_KBN1 AND ")
                End If
                If m_Joken.TokskKbn2.Trim <> "" Then
                    strSql.AppendLine(" TK.TOKSK_KBN2 = @TOKSK_KBN2 AND ")
                End If
                If m_Joken.TokskKbn3.Trim <> "" Then
                    strSql.AppendLine(" TK.TOKSK_KBN3 = @TOKSK_KBN3 AND ")
                End If
                If m_Joken.TokskKbn4.Trim <> "" Then
                    strSql.AppendLine(" TK.TOKSK_KBN4 = @TOKSK_KBN4 AND ")
                End If
                If m_Joken.TokskKbn5.Trim <> "" Then
                    strSql.AppendLine(" TK.TOKSK_KBN5 = @TOKSK_KBN5 AND ")
                End If
                ' Every condition above ends with AND; this company condition closes the chain, so
                ' it must stay last.
                strSql.AppendLine(" UH.KAISYA_CD = '" & ToSqlText(gstrKaiCd) & "'")
                strSql.AppendLine("GROUP BY ")
                Select Case m_Joken.SheetKind
                    Case ReportKind.ByBusiness
                        strSql.AppendLine(" TK.JIGYOU_CD, IsNull(JG.JIGYOU_RM, ''), ")
                    Case ReportKind.Tanto
                        strSql.AppendLine(" TK.EIG_TNT_CD, IsNull(TN.TAN_RM, ''), ")
                End Select
                ' GROUP BY repeats the CASE expression because SQL Server does not accept a select
                ' alias there; the next text starts with a space, so Append without a line break
                ' still gives valid SQL.
                strSql.Append(" (CASE WHEN  UH.SIME_TYPE = " & FKDef.enmSimeType.Tumitate & " THEN '" & ToSqlText(m_Joken.KikanYm) & "99'  ELSE UH.SIME_YMD END ),") 'Mod 2011/08/02
                ' SIME_TYPE is grouped so accumulated and regular sales of one customer stay
                ' separate rows, matching the merge key in GetData.
                strSql.AppendLine(" UH.TOKSK_CD, IsNull(TK.TOKSK_RM, ''), UH.SIME_TYPE ")
                strSql.AppendLine("ORDER BY ")
                Select Case m_Joken.SheetKind
                    Case ReportKind.ByBusiness
                        strSql.AppendLine(" TK.JIGYOU_CD, ")
                    Case ReportKind.Tanto
                        strSql.AppendLine(" TK.EIG_TNT_CD, ")
                End Select
                ' ORDER BY may use the select aliases.
                strSql.AppendLine(" SIME_YMD, TOKSK_CD ")

                ' All six parameters are passed whether or not the text uses their placeholders.
                If gcnnMain.ExecuteAdapter(strSql.ToString(), PO_ds, "Table_" & ii,
                    New SqlClient.SqlParameter("@TOKSK_BNR_CD", m_Joken.CustomerBannerCode),
                    New SqlClient.SqlParameter("@TOKSK_KBN1", m_Joken.TokskKbn1), New SqlClient.SqlParameter("@TOKSK_KBN2", m_Joken.TokskKbn2),
                    New SqlClient.SqlParameter("@TOKSK_KBN3", m_Joken.TokskKbn3), New SqlClient.SqlParameter("@TOKSK_KBN4", m_Joken.TokskKbn4),
                    New SqlClient.SqlParameter("@TOKSK_KBN5", m_Joken.TokskKbn5)) < 0 Then
                    PO_ErrMsg = "内訳データの取得に失敗しました(" & ii & ")"
                    Exit Function
                End If
            Next

            Return RTN_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & stkFrame.GetMethod.ReflectedType.ToString _
              & vbCrLf & stkFrame.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープする
    ''' </summary>
    Private Function ToSqlText(ByVal PI_Value As String) As String
        ' Doubling each single quote keeps the value inside a quoted SQL literal; a'b becomes
        ' a''b.
        Return Replace(PI_Value, "'", "''")
    End Function

    ''' <summary>
    ''' 集計行を追加する
    ''' </summary>
    ''' <param name="PI_KeiType">(IN)集計行種類</param>
    ''' <param name="PI_InsertIdx">(IN)挿入位置</param>
    ''' <param name="PO_dt">(OUT)追加先テーブル</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0=正常終了 0以外=異常終了</returns>
    Private Function FncAddGokeiRow(ByVal PI_KeiType As SalesBreakdownData.enmGroupType, _
                                    ByVal PI_InsertIdx As Integer, _
                                    ByRef PO_dt As DataTable, _
                                    ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "FncAddGokeiRow"

        ' Preset failure; any exception, including a duplicate key on insert, leaves -255.
        FncAddGokeiRow = -255
        Try
            Dim drNew As DataRow
            ' NewRow gives an unattached row with AllData's schema until InsertAt adds it.
            drNew = PO_dt.NewRow

            ' グループ別集計

            Select Case PI_KeiType
                ' The company total's TOKSK_CD is a full-width space, so its key differs from a
                ' group subtotal whose group code is empty; its label uses gstrKaiRyk.
                Case enmGroupType.CompanySubtotal
                    With m_keiKaisya
                        drNew("GOKEI_ROW_FL") = FKDef.enmGokei.KaisyaKei '合計行
                        drNew("GROUP_CD") = ""
                        drNew("GROUP_RM") = ""
                        drNew("SIME_YMD") = ""
                        drNew("TOKSK_CD") = "　"
                        drNew("TOKSK_RM") = "＊　" & gstrKaiRyk & "計　＊"
                        drNew("SIME_TYPE") = 0
                        For ii As Integer = 0 To UBound(.UtiwakeKin)
                            drNew(m_ColNm(ii)) = .UtiwakeKin(ii)
                        Next
                    End With
                Case enmGroupType.Group
                    With m_keiGroup
                        ' The group subtotal flag is the literal 2, while the other two kinds use
                        ' FKDef.enmGokei values.
                        drNew("GOKEI_ROW_FL") = 2 '合計行
                        drNew("GROUP_CD") = .GROUP_CD
                        drNew("GROUP_RM") = .GROUP_RM
                        drNew("SIME_YMD") = ""
                        drNew("TOKSK_CD") = ""
                        drNew("TOKSK_RM") = "＊　" & .GROUP_RM & "計　＊"
                        drNew("SIME_TYPE") = 0
                        For ii As Integer = 0 To UBound(.UtiwakeKin)
                            drNew(m_ColNm(ii)) = .UtiwakeKin(ii)
                        Next
                    End With

                Case enmGroupType.Sime
                    With m_keiSime
                        drNew("GOKEI_ROW_FL") = FKDef.enmGokei.ShimeKei '集計行
                        drNew("GROUP_CD") = .GROUP_CD
                        drNew("GROUP_RM") = .GROUP_RM
                        drNew("SIME_YMD") = .SIME_YMD
                        drNew("TOKSK_CD") = ""
                        ' The label is built from SIME_YMD through Com06_99toDD and Com06_DayFmt,
                        ' dropping the first five characters of the result.
                        drNew("TOKSK_RM") = "＊　" & Com06_DayFmt(Com06_99toDD(.SIME_YMD)).Substring(5) & " 締 計　＊"
                        drNew("SIME_TYPE") = 0
                        For ii As Integer = 0 To UBound(.UtiwakeKin)
                            drNew(m_ColNm(ii)) = .UtiwakeKin(ii)
                        Next
                    End With
            End Select
            ' InsertAt puts the row before the row now at that index, or at the end when the index
            ' equals Rows.Count; a key already in the table raises an exception, which returns
            ' -255.
            PO_dt.Rows.InsertAt(drNew, PI_InsertIdx)

            Return RTN_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & stkFrame.GetMethod.ReflectedType.ToString _
              & vbCrLf & stkFrame.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Inserts a separator row flagged as detail (0) with zero amounts, taking group and date from
    ''' m_keiSime. The "_Empty" suffix on SIME_YMD lets GetData find and remove the row before a
    ''' group subtotal, and keeps its key apart from the closing subtotal row of the same group and
    ''' date.
    ''' </summary>
    Private Function FncAddEmptyRow(ByVal PI_InsertIdx As Integer, _
                                    ByRef PO_dt As DataTable, _
                                    ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "FncAddEmptyRow"

        ' Preset failure; only a completed insert returns RTN_OK.
        FncAddEmptyRow = -255
        Try
            Dim drNew As DataRow
            drNew = PO_dt.NewRow
            With m_keiSime
                drNew("GOKEI_ROW_FL") = 0 '明細行
                drNew("GROUP_CD") = .GROUP_CD
                drNew("GROUP_RM") = .GROUP_RM
                drNew("SIME_YMD") = .SIME_YMD & "_Empty"
                drNew("TOKSK_CD") = ""
                drNew("TOKSK_RM") = ""
                drNew("SIME_TYPE") = 0
                For ii As Integer = 0 To UBound(.UtiwakeKin)
                    drNew(m_ColNm(ii)) = 0
                Next
            End With
            PO_dt.Rows.InsertAt(drNew, PI_InsertIdx)

            Return RTN_OK

        Catch ex As Exception
            Dim stkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & stkFrame.GetMethod.ReflectedType.ToString _
              & vbCrLf & stkFrame.GetMethod.Name
        End Try

    End Function
End Module
