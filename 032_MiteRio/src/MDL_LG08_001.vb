''' <summary>
''' Builds, for each work site of one customer, a ledger of lent items for printing. For each item
''' and spec it holds the quantity carried over from before the period, the net movement and running
''' balance on each date in the period, and the remaining count. GetData loads the site list first.
''' For each site it then runs one SQL statement that MakeSqlHinYmdSurData assembles from five UNION
''' ALL parts (shipments, returns, exchange out, exchange back, carry-over), and pivots the returned
''' rows into one column pair per date. Results go into the shared DataSets m_ds (item rows) and
''' m_ds_Kikan (date header rows), both keyed by site code. m_dsTmp holds the raw query tables and
''' is disposed at the end. Every SQL part reads its filters from m_Joken and the company code
''' gstrKaiCd, so both must be set before GetData is called.
''' </summary>
Module MDL_LG08_001

    '処理条件を保持する構造体
    Public Structure Joken
        ''' <summary>
        ''' KikanFr and KikanTo bound the period inclusively in the shipment, return and exchange
        ''' queries; KikanFr also splits carry-over (strictly before it) from in-period movement.
        ''' </summary>
        Public KikanFr As String
        Public KikanTo As String
        ''' <summary>
        ''' TokskCd limits every query, including the site list, to one customer.
        ''' </summary>
        Public TokskCd As String
        Public TokskRm As String
        ''' <summary>
        ''' An empty GenbaCd lists every site of the customer; a non-empty value filters only the
        ''' site master half of MakeSqlGanba.
        ''' </summary>
        Public GenbaCd As String

        ''' <summary>
        ''' Sets all five fields to empty strings, which for GenbaCd means no site filter when the
        ''' site list is built.
        ''' </summary>
        Sub Initialize()
            KikanFr = ""
            KikanTo = ""
            TokskCd = ""
            TokskRm = ""
            GenbaCd = ""
        End Sub

    End Structure

    ''' <summary>
    ''' Table name under which the site list is loaded into m_dsTmp.
    ''' </summary>
    Public Const C_GENBA As String = "Genba"
    ''' <summary>
    ''' Prefix of the per-site raw tables in m_dsTmp; GetData appends "_" and the site code, so a
    ''' site code A01 gives the table name "Hin_A01".
    ''' </summary>
    Public Const C_HIN As String = "Hin"      '単位の数だけ
    Public Const C_KURIKOSI As String = "Kurikosi"      '繰越の数だけ

    ''' <summary>出荷日</summary>
    Public Const C_SYUKKA As String = "Syukka"
    ''' <summary>返却日</summary>
    Public Const C_HENK As String = "Henk"

    ''' <summary>一時データテーブル</summary>
    Public m_dsTmp As New DataSet
    ''' <summary>作成データテーブル</summary>
    Public m_ds As New DataSet
    ''' <summary>作成データテーブル</summary>
    Public m_ds_Kikan As New DataSet

    ''' <summary>
    ''' SQL文・抽出条件の文字列リテラル用に単一引用符をエスケープする
    ''' </summary>
    ''' <param name="value">埋め込む値</param>
    ''' <returns>エスケープ後の文字列</returns>
    Private Function EscSql(ByVal value As String) As String
        ' Doubling each single quote keeps a value inside its quoted literal. The same escape rule
        ' holds for DataTable.Select filter strings, so GetData reuses this helper for its
        ' in-memory filters; a spec value 5'B becomes 5''B.
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' データ取得関数
    ''' </summary>
    ''' <remarks>
    ''' mod 20230518 全体修正
    ''' add 20231109 繰越のYmdに文字を設定する
    ''' add 2015/03/12 バグ処理 交換が発生している場合の考慮漏れ
    ''' </remarks>
    Public Function GetData(ByRef PO_ErrMsg As String) As Integer
        ' RtCd holds the result code of each ExecuteAdapter call: negative means failure, and
        ' Com01Err.Inv is handled as a query that returned no rows.
        Dim RtCd As Com01Def.Com01Err
        ' Stays -255 on every early exit (query failure, cancel, exception); only a full pass over
        ' all sites sets 0, and PO_ErrMsg carries the reason otherwise.
        GetData = -255

        Dim drZen As DataRow
        Dim drYmd As DataRow
        ' dtBase is recreated on the first item of each site, filled with one row per item and
        ' then handed to m_ds.
        Dim dtBase As New DataTable
        Dim dtHin As New DataTable
        Dim dtGenba As New DataTable
        ' dtBase_Kikan is the date header table for one site, handed to m_ds_Kikan.
        Dim dtBase_Kikan As New DataTable

        Try
            PO_ErrMsg = ""
            ' New DataSets on each call, so the per-site table names added below do not clash with
            ' tables left from a previous run.
            m_dsTmp = New DataSet       '現場データ,品名データ,日付データ用DataSet
            m_ds = New DataSet          '品名ごと繰越印字用DataSet
            m_ds_Kikan = New DataSet    '操作期間日付印字用

            '------------------------------------------------------------------------------------------------
            ' 現場情報データを抽出する
            '------------------------------------------------------------------------------------------------
            RtCd = FK01.gcnnMain.ExecuteAdapter(MakeSqlGanba(), m_dsTmp, C_GENBA)
            ' Any nonzero code aborts here, unlike the per-site query below, which treats an empty
            ' result as a site to skip.
            If RtCd <> 0 Then
                PO_ErrMsg = "読み込みに失敗しました（現場）"
                GoTo PROC_EXIT
            End If
            dtGenba = m_dsTmp.Tables(C_GENBA)

            'プログレスバー設定
            MDL_LG08_Main.m_frmSyori.SetBarValue(dtGenba.Rows.Count, 0, 0)

            ' The progress bar was sized to the site count, and CountUp runs once per site at the
            ' bottom of this loop, including sites that returned no data.
            For i As Integer = 0 To dtGenba.Rows.Count - 1

                '------------------------------------------------------------------------------------------------
                ' 商品単位入出庫データ取得
                '  ※取得順 品名順、日付順(繰越を除く。最後に表示)
                '------------------------------------------------------------------------------------------------
                dtHin.Clear()
                ' The query returns one row per item, spec, name and date with the net quantity
                ' SUR, plus one row per item whose YMD is the carry-over marker.
                RtCd = FK01.gcnnMain.ExecuteAdapter(MakeSqlHinYmdSurData(CStr(dtGenba.Rows(i)("GENBA_CD"))), m_dsTmp, C_HIN & "_" & CStr(dtGenba.Rows(i)("GENBA_CD")))
                If RtCd < 0 Then            'エラーならばそこで終了
                    PO_ErrMsg = "読み込みに失敗しました（商品別日付別入出庫数量）"
                    GoTo PROC_EXIT
                ElseIf RtCd = Com01Def.Com01Err.Inv Then        'データなし

                Else                                             'データあり
                    ' A site with no rows adds nothing to m_ds or m_ds_Kikan, so those DataSets
                    ' can hold fewer tables than there are sites.
                    dtHin = m_dsTmp.Tables(C_HIN & "_" & CStr(dtGenba.Rows(i)("GENBA_CD")))
                    ' Case-sensitive comparison makes the Select filters below match codes, names
                    ' and specs exactly, so values that differ only in letter case stay on
                    ' separate rows.
                    dtHin.CaseSensitive = True


                    '商品（品コード・品名・規格）取得(繰越を除く。最後に印字するため使わない)
                    Dim oView_Hin As New DataView(dtHin)
                    Dim dtHin_Bn As DataTable
                    ' Distinct item keys across all rows, so an item that has only a carry-over
                    ' row still gets a ledger row.
                    dtHin_Bn = oView_Hin.ToTable(True, "HIN_CD", "KIKAKU", "HIN_NM1")

                    '日付（繰越を除く）取得 ※印字するため
                    Dim dtYmd_Bn As DataTable = oView_Hin.ToTable(True, "YMD")
                    ' The carry-over marker is excluded and the dates are sorted here, because the
                    ' SQL orders only by item. Index n in this array becomes column pair
                    ' ymd_Upper_n / ymd_Lower_n and row n of the date table.
                    Dim rwYmd() As DataRow = dtYmd_Bn.Select("YMD <> '繰越'", "YMD")

                    '------------------------------------------------------------------------------------------------
                    ' 日付印字データ作成
                    '------------------------------------------------------------------------------------------------
                    dtBase_Kikan = New DataTable
                    ' Named by site code, the same name as the matching table in m_ds, so header
                    ' and body can be paired by name.
                    dtBase_Kikan.TableName = CStr(dtGenba.Rows(i)("GENBA_CD"))
                    dtBase_Kikan.Columns.Add("GenbaCd", GetType(String))            '現場コード
                    dtBase_Kikan.Columns.Add("GenbaNm", GetType(String))            '現場名
                    dtBase_Kikan.Columns.Add("Ymd", GetType(String))            '日付

                    ' With no in-period dates the table stays empty but is still added.
                    If rwYmd.Length > 0 Then
                        For yyy As Integer = 0 To rwYmd.Length - 1 Step 1
                            drYmd = dtBase_Kikan.NewRow()
                            drYmd("GenbaCd") = CStr(dtGenba.Rows(i)("GENBA_CD"))            '現場コード
                            drYmd("GenbaNm") = CStr(dtGenba.Rows(i)("RM"))            '現場名
                            drYmd("Ymd") = CStr(rwYmd(yyy)("YMD"))

                            'データセット
                            dtBase_Kikan.Rows.Add(drYmd)
                        Next
                    End If

                    m_ds_Kikan.Tables.Add(dtBase_Kikan)

                    '------------------------------------------------------------------------------------------------
                    ' 印字データ作成
                    '------------------------------------------------------------------------------------------------
                    For iHin As Integer = 0 To dtHin_Bn.Rows.Count - 1

                        'ベース商品データ作成
                        Dim ymdSur As Decimal
                        ymdSur = 0

                        ' The date columns depend on this site's date count, so the table is built
                        ' once, on the first item; the previous site's table has already gone into
                        ' m_ds.
                        If iHin = 0 Then
                            dtBase = New DataTable
                            dtBase.TableName = CStr(dtGenba.Rows(i)("GENBA_CD"))          '現場単位でテーブル作成
                            dtBase.Columns.Add("GenbaCd", GetType(String))          '現場コード
                            dtBase.Columns.Add("GenbaNm", GetType(String))          '現場名
                            dtBase.Columns.Add("HinCd", GetType(String))            '品コード
                            dtBase.Columns.Add("HinNm", GetType(String))            '品名
                            dtBase.Columns.Add("KanriNo", GetType(String))          '管理No
                            dtBase.Columns.Add("Kurikoshi", GetType(Decimal))       '繰越数量

                            '日付単位のテーブル定義
                            If rwYmd.Length > 0 Then
                                For yyy As Integer = 0 To rwYmd.Length - 1 Step 1
                                    ' Upper holds the day's net movement and lower holds the
                                    ' running balance after it. Both are strings so that a day
                                    ' with nothing prints blank.
                                    dtBase.Columns.Add("ymd_Upper_" & CStr(yyy), GetType(String))           '日付単位の数量(上段)
                                    dtBase.Columns.Add("ymd_Lower_" & CStr(yyy), GetType(String))           '日付単位の数量(下段)
                                Next
                            End If

                            dtBase.Columns.Add("ZanSur", GetType(Decimal))          '残数
                        End If

                        drZen = dtBase.NewRow()
                        drZen("GenbaCd") = CStr(dtGenba.Rows(i)("GENBA_CD"))
                        drZen("GenbaNm") = CStr(dtGenba.Rows(i)("RM"))
                        drZen("HinCd") = CStr(dtHin_Bn.Rows(iHin)("HIN_CD"))
                        drZen("HinNm") = CStr(dtHin_Bn.Rows(iHin)("HIN_NM1"))     '2015/02/19 たしかに規格カナへ移送！！
                        drZen("KanriNo") = CStr(dtHin_Bn.Rows(iHin)("KIKAKU"))     '2015/02/19 たしかに管理No.へ規格を移す！！

                        '２．繰越数量を取得
                        Dim row() As DataRow = dtHin.Select("HIN_CD = '" & EscSql(CStr(dtHin_Bn.Rows(iHin)("HIN_CD"))) & _
                                                            "' AND HIN_NM1 = '" & EscSql(CStr(dtHin_Bn.Rows(iHin)("HIN_NM1"))) & _
                                                            "' AND KIKAKU = '" & EscSql(CStr(dtHin_Bn.Rows(iHin)("KIKAKU"))) & _
                                                            "' AND YMD = '繰越'", "")


                        ' Filters on all three key columns plus the marker. The SQL groups by
                        ' these keys and the date, so at most one carry-over row matches.
                        If row.Length > 0 Then
                            drZen("Kurikoshi") = row(0)("SUR")       '繰越数量
                        Else
                            ' Missing carry-over counts as zero, so the running balance then
                            ' starts from 0.
                            drZen("Kurikoshi") = 0D
                        End If

                        '残数初期化
                        ymdSur = CDec(drZen("Kurikoshi"))

                        '３．日数分の数量を設定
                        If rwYmd.Length > 0 Then
                            ' Trace: carry-over 5 and movements +3, none and -8 on dates d0, d1
                            ' and d2 give upper "3", "", "-8" and lower "8", "8", "". ZanSur is 0.
                            ' A blank lower cell means the balance is zero at that point.
                            For zzz As Integer = 0 To rwYmd.Length - 1 Step 1

                                Dim ymd_out() As DataRow = Nothing

                                ' Same key filter, this time for one date; the SQL grouping again
                                ' leaves at most one row.
                                ymd_out = dtHin.Select("HIN_CD = '" & EscSql(CStr(dtHin_Bn.Rows(iHin)("HIN_CD"))) & _
                                                       "' AND HIN_NM1 = '" & EscSql(CStr(dtHin_Bn.Rows(iHin)("HIN_NM1"))) & _
                                                       "' AND KIKAKU = '" & EscSql(CStr(dtHin_Bn.Rows(iHin)("KIKAKU"))) & _
                                                       "' AND YMD = '" & EscSql(CStr(rwYmd(zzz)("YMD"))) & "'", "")

                                If ymd_out.Length > 0 Then
                                    drZen("ymd_Upper_" & zzz) = ymd_out(0)("SUR")
                                    ' Shipments arrive positive and returns negative, so adding
                                    ' the day's value keeps the count still out at the site.
                                    ymdSur = ymdSur + CDec(drZen("ymd_Upper_" & zzz))
                                Else
                                    ' An empty upper cell leaves the balance unchanged, and the
                                    ' cleanup below reads it as no movement on that date.
                                    drZen("ymd_Upper_" & zzz) = ""
                                End If

                                'ymdSur = 0の時は空欄
                                If ymdSur = 0 Then
                                    drZen("ymd_Lower_" & zzz) = ""
                                Else
                                    ' The Decimal balance is stored as text in the string column.
                                    drZen("ymd_Lower_" & zzz) = ymdSur
                                End If

                            Next
                        End If

                        '３．残数を算出(繰越数量＋日数分の合計数量)
                        drZen("ZanSur") = ymdSur

                        '４．データセット
                        dtBase.Rows.Add(drZen)

                    Next

                    '---------------------------------------
                    '2023/05/18
                    '繰越数量と残数が両方0の場合、削除する
                    '---------------------------------------
                    'Row件数分ループ
                    For jj As Integer = dtBase.Rows.Count - 1 To 0 Step -1
                        ' The loop runs backwards because Delete on a row that was added but never
                        ' accepted removes it from the collection at once, which would shift later
                        ' indexes in a forward loop.
                        With dtBase.Rows(jj)
                            '繰越と残数の確認
                            If CDec(dtBase.Rows(jj)("Kurikoshi")) = 0 AndAlso CDec(dtBase.Rows(jj)("ZanSur")) = 0 Then
                                '日数分の数量の確認
                                If rwYmd.Length > 0 Then
                                    'Column件数分ループ
                                    For gg As Integer = 0 To rwYmd.Length - 1
                                        ' Any date with a movement keeps the row; for example,
                                        ' carry-over 0 with +2 and then -2 ends at 0 but still
                                        ' prints.
                                        If CStr(dtBase.Rows(jj)("ymd_Upper_" & gg)) <> "" Then
                                            ' Jumps to the label at the end of the With block, so
                                            ' only the Delete is skipped for this row.
                                            GoTo MEI_Next
                                        End If
                                    Next
                                End If

                                ' Reached only when carry-over, remaining count and every upper
                                ' cell are zero or blank, which happens for items the carry-over
                                ' query lists even though nothing moved.
                                dtBase.Rows(jj).Delete()
                            End If
MEI_Next:
                        End With
                    Next

                    '作成データ保持
                    m_ds.Tables.Add(dtBase)

                End If

                '処理件数カウントアップ
                MDL_LG08_Main.m_frmSyori.CountUp(0)
                ' DoEvents lets the processing form handle a Cancel click between sites; the
                ' cancel check therefore runs only after a whole site is finished.
                System.Windows.Forms.Application.DoEvents()
                'キャンセルボタン押下時は中断
                If MDL_LG08_Main.m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    ' Leaving the Try this way still runs Finally, so m_dsTmp is disposed, while
                    ' tables already added to m_ds and m_ds_Kikan remain.
                    GoTo PROC_EXIT
                End If

            Next

            GetData = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            ' Frame 0 of a fresh StackTrace is GetData itself, so the message names this module
            ' and method after the exception text.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            '終了処理
            '作業テーブルの削除
            If m_dsTmp IsNot Nothing Then
                ' m_dsTmp is released on every exit path, so callers cannot read the raw tables
                ' afterwards; an error while disposing is ignored.
                Try
                    m_dsTmp.Dispose()
                    m_dsTmp = Nothing
                Catch ex As Exception
                End Try
            End If
        End Try

' The label lies outside the Try, so each GoTo to it passes through Finally.
PROC_EXIT:
    End Function

    ''' <summary>
    ''' 一時テーブル作成用データを取得するSQL文を作成するんやで
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    Private Function MakeSqlGanba() As String

        ' The first SELECT adds one extra site row with an empty code and a fixed "no site" name
        ' when the customer exists in M32, so shipments recorded with an empty site code get their
        ' own section. The second SELECT lists the customer's sites from M33. Ordering by code
        ' puts the empty-code row first.
        Dim strSQL As New System.Text.StringBuilder

        With strSQL
            .Length = 0

            .AppendLine("SELECT ")
            .AppendLine(" * ")
            .AppendLine("FROM ( ")
            .AppendLine("SELECT ")
            .AppendLine(" M32.TOKSK_CD, ")
            .AppendLine(" '' AS GENBA_CD, ")
            .AppendLine(" '現場指定なし' AS RM ")
            .AppendLine("FROM ")
            .AppendLine("M32_TOKSK AS M32 ")
            .AppendLine("WHERE ")
            .AppendLine("  M32.TOKSK_CD = '" & EscSql(m_Joken.TokskCd) & "' AND ")
            .AppendLine(" M32.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("UNION ALL ")
            .AppendLine("SELECT ")
            .AppendLine(" M33.TOKSK_CD, ")
            .AppendLine(" M33.GENBA_CD, ")
            .AppendLine(" M33.GENBA_RM AS RM ")
            .AppendLine("FROM ")
            .AppendLine("M33_GENBA AS M33 ")
            .AppendLine("WHERE ")
            .AppendLine("  M33.TOKSK_CD = '" & EscSql(m_Joken.TokskCd) & "' AND ")
            ' The site filter applies only to the M33 half; the empty-code row is returned
            ' whatever GenbaCd holds.
            If m_Joken.GenbaCd <> "" Then
                .AppendLine("  M33.GENBA_CD = '" & EscSql(m_Joken.GenbaCd) & "' AND ")
            End If
            .AppendLine(" M33.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine(") AS A ")
            .AppendLine("ORDER BY A.TOKSK_CD,A.GENBA_CD ")

            MakeSqlGanba = .ToString
        End With
    End Function

    ''' <summary>
    ''' 一時テーブル作成用データを取得するSQL文を作成するんやで
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    Private Function MakeSqlHinYmdSurData(ByVal PI_GenbaCd As String) As String

        ' Each of the five parts yields HIN_CD, HIN_NM1, KIKAKU, YMD and SUR in that order, as
        ' UNION ALL needs, with movements out positive and movements back negative. Summing per
        ' item, spec, name and date nets same-day shipments against returns.
        Dim strSQL As New System.Text.StringBuilder

        With strSQL
            .Length = 0

            .Length = 0
            .AppendLine("SELECT ")
            .AppendLine(" AA.HIN_CD, ")
            .AppendLine(" AA.KIKAKU, ")
            .AppendLine(" AA.HIN_NM1, ")
            .AppendLine(" AA.YMD, ")
            .AppendLine(" SUM(AA.SUR) AS SUR ")
            .AppendLine("FROM ")
            .AppendLine(" ( ")
            .Append(MakeSqlHinYmdSurData_Syukka(PI_GenbaCd))
            .AppendLine(" ")
            .AppendLine(" UNION ALL")
            .AppendLine(" ")
            .Append(MakeSqlHinYmdSurData_Henk(PI_GenbaCd))
            .AppendLine(" ")
            .AppendLine(" UNION ALL")
            .AppendLine(" ")
            .Append(MakeSqlHinYmdSurData_KokanSyukka(PI_GenbaCd))
            .AppendLine(" ")
            .AppendLine(" UNION ALL")
            .AppendLine(" ")
            .Append(MakeSqlHinYmdSurData_KokanHenk(PI_GenbaCd))
            .AppendLine(" ")
            .AppendLine(" UNION ALL")
            .AppendLine(" ")
            .Append(MakeSqlHinYmdSurData_Kurikosi(PI_GenbaCd))
            .AppendLine(" ) AS AA ")
            .AppendLine("WHERE ")
            ' Each part lists every lent item through a LEFT JOIN, so an item with no movement in
            ' the period comes back with YMD ''. This filter drops those rows, while carry-over
            ' rows keep their marker and therefore always survive.
            .AppendLine(" AA.YMD <> '' ")
            .AppendLine("GROUP BY ")
            .AppendLine(" AA.HIN_CD, AA.KIKAKU, AA.HIN_NM1, AA.YMD ")
            .AppendLine("ORDER BY ")
            ' Only items are ordered; GetData sorts the dates itself.
            .AppendLine(" AA.HIN_CD ASC, AA.KIKAKU ASC, AA.HIN_NM1 ASC ")

            MakeSqlHinYmdSurData = .ToString
        End With
    End Function

    ''' <summary>
    ''' 一時テーブル作成用データを取得するSQL文を作成するんやで
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    Private Function MakeSqlHinYmdSurData_Syukka(ByVal PI_GenbaCd As String) As String

        ' Lists the items shipped to this customer and site (HN), then attaches their in-period
        ' shipment totals per date (SYK).
        Dim strSQL As New System.Text.StringBuilder

        With strSQL
            .Length = 0
            .AppendLine(" ")
            .AppendLine(" --- 出荷発生データ ")
            .AppendLine(" ")
            .AppendLine(" SELECT ")
            .AppendLine("  HN.HIN_CD, ")
            .AppendLine("  HN.HIN_NM1, ")
            .AppendLine("  HN.KIKAKU, ")
            .AppendLine("  ISNULL(SYK.HAIT_YMD,'') AS YMD, ")
            .AppendLine("  ISNULL(SYK.URI_SUR,0) AS SUR ")
            .AppendLine(" FROM ")
            .AppendLine(" ")
            .AppendLine(" --現場貸出商品 ")
            .AppendLine(" (")
            .AppendLine("  SELECT DISTINCT")
            .AppendLine("   HIN_CD, HIN_NM1, KIKAKU ")
            .AppendLine("  FROM")
            .AppendLine("   D08_JYU_SYUKKA AS D08 ")
            .AppendLine("  LEFT JOIN M62_HIN_SYU AS HNS ON ")
            .AppendLine("   HNS.HIN_SYU_CD = D08.HIN_SYU_CD AND HNS.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("  WHERE")
            .AppendLine("   D08.TOKSK_CD = '" & EscSql(m_Joken.TokskCd) & "' AND ")
            ' The item type must have HIN_SYU_BNR of at least the literal '101'. Because M62 is
            ' reached by LEFT JOIN but filtered in WHERE, shipments with no matching item type row
            ' drop out.
            .AppendLine("   HNS.HIN_SYU_BNR >= '" & 101 & "' AND ")
            .AppendLine("   D08.GENBA_CD= '" & EscSql(PI_GenbaCd) & "' AND ")
            .AppendLine("   D08.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ) AS HN ")
            .AppendLine(" ")
            .AppendLine(" --今回発生出荷データ ")
            .AppendLine(" LEFT JOIN ( ")
            .AppendLine("  SELECT ")
            ' When a current exchange record exists (SAISIN_FL = 1), the shipment is dated on its
            ' post-exchange date instead of the dispatch date.
            .AppendLine("   D08.HIN_CD, D08.HIN_NM1, D08.KIKAKU, ISNULL(D09.KOKAN_YMD_ATO, D08.HAIT_YMD) AS HAIT_YMD, SUM(D08.URI_SUR) AS URI_SUR")
            .AppendLine("  FROM ")
            .AppendLine("   D08_JYU_SYUKKA AS D08 ")
            .AppendLine("  LEFT JOIN M62_HIN_SYU AS HNS ON ")
            .AppendLine("   HNS.HIN_SYU_CD = D08.HIN_SYU_CD AND HNS.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("  LEFT JOIN D09_TANPIN_KOKAN AS D09 ON ")
            .AppendLine("   D09.SAISIN_FL = 1 AND ")
            .AppendLine("   D09.SYUKKA_DATA_NO = D08.SYUKKA_DATA_NO AND D09.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("  WHERE ")
            .AppendLine("   D08.TOKSK_CD = '" & EscSql(m_Joken.TokskCd) & "' AND ")
            .AppendLine("   D08.GENBA_CD= '" & EscSql(PI_GenbaCd) & "' AND ")
            .AppendLine("   HNS.HIN_SYU_BNR >= '" & 101 & "' AND ")
            .AppendLine("  (")
            ' The period test follows the same choice: a shipment dispatched before KikanFr whose
            ' post-exchange date falls inside the period counts in this period, on that later
            ' date.
            .AppendLine("  (D09.KOKAN_YMD_ATO IS NULL AND  (D08.HAIT_YMD >= '" & EscSql(m_Joken.KikanFr) & "' AND D08.HAIT_YMD <= '" & EscSql(m_Joken.KikanTo) & "' )) OR ")
            .AppendLine("  (D09.KOKAN_YMD_ATO IS NOT NULL AND  (D09.KOKAN_YMD_ATO >= '" & EscSql(m_Joken.KikanFr) & "' AND D09.KOKAN_YMD_ATO <= '" & EscSql(m_Joken.KikanTo) & "' )) ")
            .AppendLine("  ) AND ")
            .AppendLine("   D08.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("   GROUP BY D09.KOKAN_YMD_ATO, D08.HAIT_YMD, D08.HIN_CD,D08.HIN_NM1,D08.KIKAKU  ")
            .AppendLine("　) AS SYK ON  ")
            .AppendLine(" ")
            ' Joining on all three keys keeps each spec's quantities on its own row; an unmatched
            ' item yields YMD '' and SUR 0.
            .AppendLine("  SYK.HIN_CD = HN.HIN_CD AND SYK.HIN_NM1 = HN.HIN_NM1 AND SYK.KIKAKU = HN.KIKAKU ")

            MakeSqlHinYmdSurData_Syukka = .ToString
        End With
    End Function

    ''' <summary>
    ''' 一時テーブル作成用データを取得するSQL文を作成するんやで
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    Private Function MakeSqlHinYmdSurData_Henk(ByVal PI_GenbaCd As String) As String

        ' Uses the same item list; returns in D13 are tied to their shipment through
        ' SYUKKA_DATA_NO to get the item keys and are summed per return date in the period.
        Dim strSQL As New System.Text.StringBuilder

        With strSQL
            .Length = 0
            .AppendLine(" ")
            .AppendLine(" --- 返却発生データ ")
            .AppendLine(" ")
            .AppendLine(" SELECT ")
            .AppendLine("  HN.HIN_CD, ")
            .AppendLine("  HN.HIN_NM1, ")
            .AppendLine("  HN.KIKAKU, ")
            .AppendLine("  ISNULL(HNK.HENK_YMD,'') AS YMD, ")
            ' Negated, so that returns lower the running balance in GetData.
            .AppendLine("  ISNULL(HNK.HENK_SUR,0) * -1 AS SUR ")
            .AppendLine(" FROM ")
            .AppendLine(" --現場貸出商品 ")
            .AppendLine(" (")
            .AppendLine("  SELECT DISTINCT")
            .AppendLine("   HIN_CD, HIN_NM1, KIKAKU ")
            .AppendLine("  FROM")
            .AppendLine("   D08_JYU_SYUKKA AS D08 ")
            .AppendLine("  LEFT JOIN M62_HIN_SYU AS HNS ON ")
            .AppendLine("   HNS.HIN_SYU_CD = D08.HIN_SYU_CD AND HNS.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("  WHERE")
            .AppendLine("   D08.TOKSK_CD = '" & EscSql(m_Joken.TokskCd) & "' AND ")
            .AppendLine("   HNS.HIN_SYU_BNR >= '" & 101 & "' AND ")
            .AppendLine("   D08.GENBA_CD= '" & EscSql(PI_GenbaCd) & "' AND ")
            .AppendLine("   D08.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ) AS HN ")
            .AppendLine(" ")
            .AppendLine(" --今回発生返却データ ")
            .AppendLine(" LEFT JOIN ( ")
            .AppendLine("  SELECT ")
            .AppendLine("   D08.HIN_CD, D08.HIN_NM1, D08.KIKAKU, D13.HENK_YMD, SUM(D13.HENK_SUR) AS HENK_SUR")
            .AppendLine("  FROM ")
            .AppendLine("   D13_URI_HENKYAK AS D13 ")
            .AppendLine("  LEFT JOIN D08_JYU_SYUKKA AS D08 ON")
            .AppendLine("   D13.SYUKKA_DATA_NO = D08.SYUKKA_DATA_NO AND D08.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("  LEFT JOIN M62_HIN_SYU AS HNS ON ")
            .AppendLine("   HNS.HIN_SYU_CD = D08.HIN_SYU_CD AND HNS.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("  WHERE ")
            .AppendLine("   D08.TOKSK_CD = '" & EscSql(m_Joken.TokskCd) & "' AND ")
            .AppendLine("   D08.GENBA_CD= '" & EscSql(PI_GenbaCd) & "' AND ")
            .AppendLine("   HNS.HIN_SYU_BNR >= '" & 101 & "' AND ")
            .AppendLine("  (D13.HENK_YMD >= '" & EscSql(m_Joken.KikanFr) & "' AND D13.HENK_YMD <= '" & EscSql(m_Joken.KikanTo) & "' )AND")
            .AppendLine("   D13.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("  GROUP BY D13.HENK_YMD, D08.HIN_CD, D08.HIN_NM1, D08.KIKAKU  ")
            .AppendLine("　) AS HNK ON  ")
            .AppendLine(" ")
            .AppendLine("  HNK.HIN_CD = HN.HIN_CD AND HNK.HIN_NM1 = HN.HIN_NM1 AND HNK.KIKAKU = HN.KIKAKU ")

            MakeSqlHinYmdSurData_Henk = .ToString
        End With
    End Function

    '2015/02/20 Add 交換で交換先に切り替わった場合の考慮漏れ対応
    ''' <summary>
    ''' 一時テーブル作成用データを取得するSQL文を作成するんやで
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    Private Function MakeSqlHinYmdSurData_KokanSyukka(ByVal PI_GenbaCd As String) As String

        ' For exchanged shipments, the pre-exchange spec KIKAKU_MAE counts as shipped on
        ' KOKAN_YMD_MAE with the shipment's full quantity, so the old spec gets its own ledger
        ' row.
        Dim strSQL As New System.Text.StringBuilder

        With strSQL
            .Length = 0
            .AppendLine(" ")
            .AppendLine(" --- 交換出庫データ　（交換前の規格の出荷データ） ")
            .AppendLine(" ")
            .AppendLine(" SELECT ")
            .AppendLine("  HN.HIN_CD, ")
            .AppendLine("  HN.HIN_NM1, ")
            .AppendLine("  HN.KIKAKU, ")
            .AppendLine("  ISNULL(KOKAN_SYK.HAIT_YMD,'') AS YMD, ")
            .AppendLine("  ISNULL(KOKAN_SYK.URI_SUR,0) AS SUR")
            .AppendLine(" FROM ")
            .AppendLine(" --現場貸出商品 ")
            .AppendLine(" (")
            .AppendLine("  SELECT DISTINCT")
            ' The item list here comes from exchange records and is keyed by the old spec instead
            ' of the shipment's own spec.
            .AppendLine("   D08.HIN_CD, D08.HIN_NM1, D09.KIKAKU_MAE AS KIKAKU ")
            .AppendLine("  FROM")
            .AppendLine("   D09_TANPIN_KOKAN AS D09  ")
            .AppendLine("  LEFT JOIN D08_JYU_SYUKKA AS D08 ON ")
            .AppendLine("   D08.SYUKKA_DATA_NO = D09.SYUKKA_DATA_NO AND D08.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("  LEFT JOIN M62_HIN_SYU AS HNS ON ")
            .AppendLine("   HNS.HIN_SYU_CD = D08.HIN_SYU_CD AND HNS.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("  WHERE")
            .AppendLine("   D08.TOKSK_CD = '" & EscSql(m_Joken.TokskCd) & "' AND ")
            .AppendLine("   HNS.HIN_SYU_BNR >= '" & 101 & "' AND ")
            .AppendLine("   D08.GENBA_CD= '" & EscSql(PI_GenbaCd) & "' AND ")
            .AppendLine("   D09.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ) AS HN ")
            .AppendLine(" ")
            .AppendLine(" --今回発生　交換出荷データ ")
            .AppendLine(" LEFT JOIN ( ")
            .AppendLine("  SELECT ")
            .AppendLine("   D08.HIN_CD, D08.HIN_NM1, D09.KIKAKU_MAE AS KIKAKU, D09.KOKAN_YMD_MAE AS HAIT_YMD, SUM(D08.URI_SUR) AS URI_SUR")
            .AppendLine("  FROM ")
            .AppendLine("   D09_TANPIN_KOKAN AS D09  ")
            .AppendLine("  LEFT JOIN D08_JYU_SYUKKA AS D08 ON ")
            .AppendLine("   D08.SYUKKA_DATA_NO = D09.SYUKKA_DATA_NO AND D08.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("  LEFT JOIN M62_HIN_SYU AS HNS ON ")
            .AppendLine("   HNS.HIN_SYU_CD = D08.HIN_SYU_CD AND HNS.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("  WHERE ")
            .AppendLine("   D08.TOKSK_CD = '" & EscSql(m_Joken.TokskCd) & "' AND ")
            .AppendLine("   D08.GENBA_CD= '" & EscSql(PI_GenbaCd) & "' AND ")
            .AppendLine("   HNS.HIN_SYU_BNR >= '" & 101 & "' AND ")
            .AppendLine("  (D09.KOKAN_YMD_MAE >= '" & EscSql(m_Joken.KikanFr) & "' AND D09.KOKAN_YMD_MAE <= '" & EscSql(m_Joken.KikanTo) & "' )AND")
            .AppendLine("   D09.KAISYA_CD = '" & EscSql(gstrKaiCd) & "'  ")
            .AppendLine("   GROUP BY D09.KOKAN_YMD_MAE,D08.HIN_CD,D08.HIN_NM1,D09.KIKAKU_MAE ")
            .AppendLine("　) AS KOKAN_SYK ON  ")
            .AppendLine(" ")
            .AppendLine("  KOKAN_SYK.HIN_CD = HN.HIN_CD AND KOKAN_SYK.HIN_NM1 = HN.HIN_NM1 AND KOKAN_SYK.KIKAKU = HN.KIKAKU ")

            MakeSqlHinYmdSurData_KokanSyukka = .ToString
        End With
    End Function

    ''' <summary>
    ''' 一時テーブル作成用データを取得するSQL文を作成するんやで
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    Private Function MakeSqlHinYmdSurData_KokanHenk(ByVal PI_GenbaCd As String) As String

        ' Mirrors the exchange-out part: the same old-spec quantity comes back, negated, on the
        ' post-exchange date KOKAN_YMD_ATO.
        Dim strSQL As New System.Text.StringBuilder

        With strSQL
            .Length = 0
            .AppendLine(" ")
            .AppendLine(" --- 交換入庫データ　（交換前の規格の入庫データ） ")
            .AppendLine(" ")
            .AppendLine(" SELECT ")
            .AppendLine("  HN.HIN_CD, ")
            .AppendLine("  HN.HIN_NM1, ")
            .AppendLine("  HN.KIKAKU, ")
            .AppendLine("  ISNULL(KOKAN_HNK.HENK_YMD,'') AS YMD,  ")
            .AppendLine("  ISNULL(KOKAN_HNK.HENK_SUR,0) * -1 AS SUR ")
            .AppendLine(" FROM ")
            .AppendLine(" --現場貸出商品 ")
            .AppendLine(" (")
            .AppendLine("  SELECT DISTINCT")
            .AppendLine("   D08.HIN_CD, D08.HIN_NM1, D09.KIKAKU_MAE AS KIKAKU ")
            .AppendLine("  FROM")
            .AppendLine("   D09_TANPIN_KOKAN AS D09  ")
            .AppendLine("  LEFT JOIN D08_JYU_SYUKKA AS D08 ON ")
            .AppendLine("   D08.SYUKKA_DATA_NO = D09.SYUKKA_DATA_NO AND D08.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("  LEFT JOIN M62_HIN_SYU AS HNS ON ")
            .AppendLine("   HNS.HIN_SYU_CD = D08.HIN_SYU_CD AND HNS.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("  WHERE")
            .AppendLine("   D08.TOKSK_CD = '" & EscSql(m_Joken.TokskCd) & "' AND ")
            .AppendLine("   HNS.HIN_SYU_BNR >= '" & 101 & "' AND ")
            .AppendLine("   D08.GENBA_CD= '" & EscSql(PI_GenbaCd) & "' AND ")
            .AppendLine("   D09.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ) AS HN ")
            .AppendLine(" ")
            .AppendLine(" --今回発生　交換返却データ ")
            .AppendLine(" LEFT JOIN ( ")
            .AppendLine("  SELECT ")
            ' Example: 2 units with both exchange dates in the period give +2 and -2 on the old
            ' spec, netting 0, while the shipment part can add +2 for the shipment's spec on the
            ' post-exchange date.
            .AppendLine("   D08.HIN_CD, D08.HIN_NM1, D09.KIKAKU_MAE AS KIKAKU, D09.KOKAN_YMD_ATO AS HENK_YMD, SUM(D08.URI_SUR) AS HENK_SUR")
            .AppendLine("  FROM ")
            .AppendLine("   D09_TANPIN_KOKAN AS D09  ")
            .AppendLine("  LEFT JOIN D08_JYU_SYUKKA AS D08 ON ")
            .AppendLine("   D08.SYUKKA_DATA_NO = D09.SYUKKA_DATA_NO AND D08.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("  LEFT JOIN M62_HIN_SYU AS HNS ON ")
            .AppendLine("   HNS.HIN_SYU_CD = D08.HIN_SYU_CD AND HNS.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("  WHERE ")
            .AppendLine("   D08.TOKSK_CD = '" & EscSql(m_Joken.TokskCd) & "' AND ")
            .AppendLine("   D08.GENBA_CD= '" & EscSql(PI_GenbaCd) & "' AND ")
            .AppendLine("   HNS.HIN_SYU_BNR >= '" & 101 & "' AND ")
            .AppendLine("  (D09.KOKAN_YMD_ATO >= '" & EscSql(m_Joken.KikanFr) & "' AND D09.KOKAN_YMD_ATO <= '" & EscSql(m_Joken.KikanTo) & "' )AND")
            .AppendLine("   D09.KAISYA_CD = '" & EscSql(gstrKaiCd) & "'  ")
            .AppendLine("   GROUP BY D09.KOKAN_YMD_ATO,D08.HIN_CD,D08.HIN_NM1,D09.KIKAKU_MAE ")
            .AppendLine(") AS KOKAN_HNK ON  ")
            .AppendLine(" ")
            .AppendLine("  KOKAN_HNK.HIN_CD = HN.HIN_CD AND KOKAN_HNK.HIN_NM1 = HN.HIN_NM1 AND KOKAN_HNK.KIKAKU = HN.KIKAKU ")

            MakeSqlHinYmdSurData_KokanHenk = .ToString
        End With
    End Function

    ''' <summary>
    ''' 一時テーブル作成用データを取得するSQL文を作成するんやで
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    ''' <remarks>mod 20230518 全体修正</remarks>
    Private Function MakeSqlHinYmdSurData_Kurikosi(ByVal PI_GenbaCd As String) As String

        ' Produces one row per lent item and spec with the fixed YMD marker and the quantity still
        ' out at KikanFr. That quantity is the sum of KUR1, for shipments under their own spec,
        ' and KUR2, for old specs still out across the period start.
        Dim strSQL As New System.Text.StringBuilder With {.Length = 0}

        With strSQL

            .AppendLine(" ")
            .AppendLine(" --- 繰越データ ")
            .AppendLine(" ")
            .AppendLine(" SELECT ")
            .AppendLine("  HN.HIN_CD, ")
            .AppendLine("  HN.HIN_NM1, ")
            .AppendLine("  HN.KIKAKU, ")
            ' GetData filters on this exact marker to tell carry-over apart from dates, so the two
            ' strings must stay identical.
            .AppendLine("  '繰越' AS YMD, ")
            .AppendLine("  (ISNULL(KUR1.KURI_SUR, 0) + ISNULL(KUR2.KURI_SUR, 0)) AS SUR ")

            .AppendLine(" FROM ")

            .AppendLine(" --現場貸出商品 start")
            .AppendLine(" (")
            .AppendLine("  SELECT DISTINCT")
            ' DISTINCT over both halves removes the duplicates the UNION ALL produces.
            .AppendLine("   KIKAKU_ALL.HIN_CD, KIKAKU_ALL.HIN_NM1, KIKAKU_ALL.KIKAKU ")
            .AppendLine("  FROM ")
            .AppendLine("  (")

            .AppendLine(" --現場貸出商品１（出荷データから規格を取得） ")
            .AppendLine("    (")
            .AppendLine("     SELECT  HIN_CD, HIN_NM1, KIKAKU ")

            .AppendLine("     FROM ")
            .AppendLine("      D08_JYU_SYUKKA AS D08 ")
            .AppendLine("     LEFT JOIN M62_HIN_SYU AS HNS ON ")
            .AppendLine("      HNS.HIN_SYU_CD = D08.HIN_SYU_CD AND HNS.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("     WHERE")
            .AppendLine("      D08.TOKSK_CD = '" & EscSql(m_Joken.TokskCd) & "' AND ")
            .AppendLine("      HNS.HIN_SYU_BNR >= '" & 101 & "' AND ")
            .AppendLine("      D08.GENBA_CD= '" & EscSql(PI_GenbaCd) & "' AND ")
            .AppendLine("      D08.KAISYA_CD = '" & EscSql(gstrKaiCd) & "'  ")
            .AppendLine("    )")

            .AppendLine("  UNION ALL")

            .AppendLine(" --現場貸出商品２（交換データから規格を取得） ")
            .AppendLine("    (")
            ' A shipment with no exchange record gives an empty spec here.
            .AppendLine("     SELECT  D08.HIN_CD, D08.HIN_NM1, ISNULL(D09.KIKAKU_MAE,'') AS KIKAKU ")

            .AppendLine("     FROM ")
            .AppendLine("      D08_JYU_SYUKKA AS D08 ")
            .AppendLine("     LEFT JOIN D09_TANPIN_KOKAN AS D09 ON ")
            .AppendLine("      D09.SYUKKA_DATA_NO = D08.SYUKKA_DATA_NO AND D09.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("     LEFT JOIN M62_HIN_SYU AS HNS ON ")
            .AppendLine("      HNS.HIN_SYU_CD = D08.HIN_SYU_CD AND HNS.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("     WHERE")
            .AppendLine("      D08.TOKSK_CD = '" & EscSql(m_Joken.TokskCd) & "' AND ")
            .AppendLine("      HNS.HIN_SYU_BNR >= '" & 101 & "' AND ")
            .AppendLine("      D08.GENBA_CD= '" & EscSql(PI_GenbaCd) & "' AND ")
            .AppendLine("      D08.KAISYA_CD = '" & EscSql(gstrKaiCd) & "'  ")
            .AppendLine("    )")

            .AppendLine("  ) AS KIKAKU_ALL ")
            .AppendLine(" ) AS HN  ")
            .AppendLine(" --現場貸出商品 end ")

            .AppendLine(" ------------繰越データ１ （出荷データまたは、最後の交換データ） start  ")
            .AppendLine(" LEFT JOIN ( ")

            .AppendLine("SELECT ")
            .AppendLine(" D08.HIN_CD, ")
            .AppendLine(" D08.HIN_NM1, ")
            .AppendLine(" D08.KIKAKU, ")
            ' Shipped minus returned before KikanFr. Returns are first summed per shipment in the
            ' inner query, so several returns against one shipment still join as a single row.
            .AppendLine(" (SUM(ISNULL(D08.URI_SUR,0)) - SUM(ISNULL(D13.HENK_SUR,0))) AS KURI_SUR ")
            .AppendLine(" FROM ")
            .AppendLine(" D08_JYU_SYUKKA AS D08")
            .AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON")
            .AppendLine("  HNS.HIN_SYU_CD = D08.HIN_SYU_CD AND")
            .AppendLine("  HNS.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine(" LEFT JOIN D09_TANPIN_KOKAN AS D09 ON")
            ' An exchange is matched only when its post-exchange spec equals the shipment's spec,
            ' and its post-exchange date then replaces the dispatch date in the before-period
            ' test.
            .AppendLine("  D09.KIKAKU_ATO = D08.KIKAKU AND")
            .AppendLine("  D09.SYUKKA_DATA_NO = D08.SYUKKA_DATA_NO AND D09.KAISYA_CD = '" & EscSql(gstrKaiCd) & "'  ")
            .AppendLine(" LEFT JOIN ( ")
            .AppendLine("  SELECT ")
            .AppendLine("   SYUKKA_DATA_NO,")
            .AppendLine("   SUM(HENK_SUR) AS HENK_SUR")
            .AppendLine("  FROM")
            .AppendLine("   D13_URI_HENKYAK")
            .AppendLine("  WHERE")
            ' Only returns dated before the period start reduce the carry-over; later returns
            ' appear as in-period movements instead.
            .AppendLine("   HENK_YMD < '" & EscSql(m_Joken.KikanFr) & "' AND")
            .AppendLine("   KAISYA_CD = '" & EscSql(gstrKaiCd) & "'")
            .AppendLine("  GROUP BY ")
            .AppendLine("   SYUKKA_DATA_NO ")
            .AppendLine(" ) AS D13 ON ")
            .AppendLine(" D08.SYUKKA_DATA_NO = D13.SYUKKA_DATA_NO ")

            .AppendLine("WHERE ")
            .AppendLine(" D08.TOKSK_CD = '" & EscSql(m_Joken.TokskCd) & "' AND ")
            .AppendLine(" D08.GENBA_CD= '" & EscSql(PI_GenbaCd) & "' AND ")
            .AppendLine(" HNS.HIN_SYU_BNR >= '" & 101 & "' AND ")
            .AppendLine(" ((D09.KOKAN_YMD_ATO IS NULL AND  D08.HAIT_YMD < '" & EscSql(m_Joken.KikanFr) & "') OR ")
            .AppendLine("  (D09.KOKAN_YMD_ATO IS NOT NULL AND  D09.KOKAN_YMD_ATO < '" & EscSql(m_Joken.KikanFr) & "'))  AND ")
            .AppendLine(" D08.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("GROUP BY ")
            .AppendLine(" D08.TOKSK_CD, D08.GENBA_CD, D08.HIN_CD, D08.HIN_NM1, D08.KIKAKU")

            .AppendLine("　) AS KUR1 ON  ")
            .AppendLine(" ")
            .AppendLine("  KUR1.HIN_CD = HN.HIN_CD AND KUR1.HIN_NM1 = HN.HIN_NM1 AND KUR1.KIKAKU = HN.KIKAKU ")
            .AppendLine(" ------------繰越データ１ （出荷データまたは、最後の交換データ） end  ")
            .AppendLine(" ")
            .AppendLine(" ")
            .AppendLine(" ------------繰越データ２ （交換が発生しているもの。交換前側） start ")
            .AppendLine(" LEFT JOIN ( ")

            .AppendLine("SELECT ")
            .AppendLine(" D08.HIN_CD, ")
            .AppendLine(" D08.HIN_NM1, ")
            .AppendLine(" D09.KIKAKU_MAE AS KIKAKU, ")
            .AppendLine(" SUM(D08.URI_SUR) AS KURI_SUR ")
            .AppendLine(" FROM ")
            .AppendLine(" D09_TANPIN_KOKAN AS D09 ")
            .AppendLine(" LEFT JOIN D08_JYU_SYUKKA AS D08 ON")
            .AppendLine("  D08.SYUKKA_DATA_NO = D09.SYUKKA_DATA_NO AND D09.KAISYA_CD = '" & EscSql(gstrKaiCd) & "'  ")
            .AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            .AppendLine("  HNS.HIN_SYU_CD = D08.HIN_SYU_CD AND ")
            .AppendLine("  HNS.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("WHERE ")
            .AppendLine(" D08.TOKSK_CD = '" & EscSql(m_Joken.TokskCd) & "' AND ")
            .AppendLine(" D08.GENBA_CD= '" & EscSql(PI_GenbaCd) & "' AND ")
            .AppendLine(" HNS.HIN_SYU_BNR >= '" & 101 & "' AND ")
            ' Take an old spec exchanged out before KikanFr whose exchange back falls on or after
            ' it: those units were out at the start. The exchange-back part then returns them as a
            ' negative movement on KOKAN_YMD_ATO.
            .AppendLine(" D09.KOKAN_YMD_MAE < '" & EscSql(m_Joken.KikanFr) & "' AND ")
            .AppendLine(" D09.KOKAN_YMD_ATO >= '" & EscSql(m_Joken.KikanFr) & "' AND ")
            .AppendLine(" D09.KAISYA_CD = '" & EscSql(gstrKaiCd) & "' ")
            .AppendLine("GROUP BY ")
            .AppendLine(" D08.TOKSK_CD, D08.GENBA_CD, D08.HIN_CD, D08.HIN_NM1, D09.KIKAKU_MAE ")

            .AppendLine("　) AS KUR2 ON  ")
            .AppendLine(" ")
            .AppendLine("  KUR2.HIN_CD = HN.HIN_CD AND KUR2.HIN_NM1 = HN.HIN_NM1 AND KUR2.KIKAKU = HN.KIKAKU ")
            .AppendLine(" ------------繰越データ２ （交換が発生しているもの。交換前側） end  ")

            MakeSqlHinYmdSurData_Kurikosi = .ToString
        End With

    End Function
End Module
