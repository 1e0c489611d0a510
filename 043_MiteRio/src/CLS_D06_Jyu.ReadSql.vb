Option Strict Off
Imports System.Text

Partial Public Class CLS_D06_Jyu

    ' SQL文作成
    Private Function MakeSqlRead(Optional PI_GetHdOnly As Boolean = False) As String
        ' One StringBuilder is used twice: first to assemble the filter text from m_Joken, then
        ' cleared and reused for the full statement, which is returned as text for the caller to
        ' run.
        Dim buf As New StringBuilder
        buf.Length = 0

        ' whereFL holds the filter built from m_Joken and is pasted unchanged into the outer WHERE
        ' and into both the D08_G and D12_G subqueries, so their totals cover only lines of
        ' headers the same search selects. Each optional condition ends in " AND " and the
        ' required company condition comes last, so the text is a valid predicate even with no
        ' optional filter; with only TokskCd "A1" it reads "D06.TOKSK_CD = 'A1' AND D06.KAISYA_CD
        ' = '...'".
        Dim whereFL As String
        ' 検索条件
        With m_Joken
            ' Comparing with Nothing treats the default value of the bound's type as "no bound";
            ' the data number bounds are inclusive and are concatenated without quotes, so they
            ' compare as numbers.
            If .DataNo_Fr <> Nothing Then
                buf.AppendLine(" D06.JDATA_NO >= " & .DataNo_Fr & " AND ")
            End If
            If .DataNo_To <> Nothing Then
                buf.AppendLine(" D06.JDATA_NO <= " & .DataNo_To & " AND ")
            End If
            ' The order number is trimmed and left-padded with spaces to width 9 before the string
            ' comparison, so values of different length still sort by size; "123" becomes "
            ' 123", which stays below "     1000", whereas unpadded "123" would sort above "1000".
            If .JyuNo_Fr <> "" Then
                buf.AppendLine(" D06.JYU_NO >= '" & .JyuNo_Fr.Trim().PadLeft(9).Replace("'", "''") & "' AND ")
            End If
            If .JyuNo_To <> "" Then
                buf.AppendLine(" D06.JYU_NO <= '" & .JyuNo_To.Trim().PadLeft(9).Replace("'", "''") & "' AND ")
            End If
            ' Code filters are exact matches, and embedded single quotes are doubled so the value
            ' stays inside its SQL literal, e.g. O'X is written as 'O''X'.
            If .TokskCd <> "" Then
                buf.AppendLine(" D06.TOKSK_CD = '" & .TokskCd.Replace("'", "''") & "' AND ")
            End If
            If .GenbaCd <> "" Then
                buf.AppendLine(" D06.GENBA_CD = '" & .GenbaCd.Replace("'", "''") & "' AND ")
            End If
            If .TanCd <> "" Then
                buf.AppendLine(" D06.TAN_CD = '" & .TanCd.Replace("'", "''") & "' AND ")
            End If
            ' Slip dates are compared as strings, with both ends inclusive, so they only order
            ' correctly when both sides use the same fixed-width date text.
            If .DenYmd_Fr <> "" Then
                buf.AppendLine(" D06.DEN_YMD >= '" & .DenYmd_Fr.Replace("'", "''") & "' AND ")
            End If
            If .DenYmd_To <> "" Then
                buf.AppendLine(" D06.DEN_YMD <= '" & .DenYmd_To.Replace("'", "''") & "' AND ")
            End If

            If .TokskTno <> "" Then
                ' 商談No
                buf.AppendLine(" D06.TOKSK_TNO = '" & .TokskTno.Replace("'", "''") & "' AND ")
            End If
            ' The import flag uses -1 for "no filter" instead of the type default, so 0 is a real
            ' value that can be searched for.
            If .ImportFl <> -1 Then
                ' 取込
                buf.AppendLine(" D06.IMPORT_FL = " & .ImportFl & " AND ")
            End If
            ' Registration dates follow the same inclusive string-range rule as the slip dates,
            ' and the entry-person filter is an exact match.
            If .Trk_Ymd_Fr <> "" Then
                ' 登録日_開始
                buf.AppendLine(" D06.TRK_YMD >= '" & .Trk_Ymd_Fr.Replace("'", "''") & "' AND ")
            End If
            If .Trk_Ymd_To <> "" Then
                ' 登録日_終了
                buf.AppendLine(" D06.TRK_YMD <= '" & .Trk_Ymd_To.Replace("'", "''") & "' AND ")
            End If
            If .Inpman <> "" Then
                ' 入力者
                buf.AppendLine(" D06.INPMAN = '" & .Inpman.Replace("'", "''") & "' AND ")
            End If


            ' 必須
            buf.AppendLine(" D06.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The filter text is captured here before the buffer is cleared on the next line, so
            ' the SELECT starts in an empty buffer.
            whereFL = buf.ToString
            buf.Length = 0
        End With


        ' SQL文作成
        buf.AppendLine("SELECT ")
        ' Header columns are returned in both modes, so code reading either result can rely on
        ' them.
        buf.AppendLine(" D06.KAISYA_CD, ")
        buf.AppendLine(" D06.JDATA_NO, ")
        buf.AppendLine(" D06.JYU_NO, ")
        buf.AppendLine(" D06.MDATA_NO, ")
        buf.AppendLine(" D06.MIT_NO, ")
        buf.AppendLine(" D06.SETL_YMD, ")
        buf.AppendLine(" D06.DEN_YMD, ")
        buf.AppendLine(" D06.START_YMD, ")
        buf.AppendLine(" D06.HAIT_YMD, ")
        buf.AppendLine(" D06.HAIT_TIME, ")
        buf.AppendLine(" D06.TOKSK_CD, ")
        buf.AppendLine(" D06.TOKSK_NM1, ")
        buf.AppendLine(" D06.TOKSK_NM2, ")
        buf.AppendLine(" D06.GENBA_CD, ")
        buf.AppendLine(" D06.GENBA_NM1, ")
        buf.AppendLine(" D06.GENBA_NM2, ")
        buf.AppendLine(" D06.TELNO, ")
        buf.AppendLine(" D06.GOTANTOU, ")
        buf.AppendLine(" D06.TOKSK_TNO, ")
        buf.AppendLine(" D06.GENKAKE_FL, ")
        buf.AppendLine(" D06.SIME_TYPE, ")
        buf.AppendLine(" D06.TAX_PROC_FL, ")
        buf.AppendLine(" D06.TAN_CD, ")
        buf.AppendLine(" D06.BUKA_CD, ")
        buf.AppendLine(" D06.JIGYOU_CD, ")
        buf.AppendLine(" D06.KENMEI, ")
        buf.AppendLine(" D06.TEKI_CD, ")
        buf.AppendLine(" D06.TEKI_NM, ")
        buf.AppendLine(" D06.MEMO, ")
        buf.AppendLine(" D06.FILE_PATH, ")
        buf.AppendLine(" D06.CHECK_FL, ")
        buf.AppendLine(" D06.DENHA_FL, ")
        buf.AppendLine(" D06.HOSYO_FROM_FL, ")
        buf.AppendLine(" D06.IMPORT_FL, ")
        buf.AppendLine(" D06.TRK_YMD, ")
        buf.AppendLine(" D06.MNT_YMD, ")
        buf.AppendLine(" D06.CHG_YMD, ")
        buf.AppendLine(" D06.INPMAN, ")
        buf.AppendLine(" D06.CNTER, ")

        ' In detail mode the query returns one row per D07 line instead of one per header, adding
        ' line columns, lookup names and per-line totals. Line columns whose names clash with
        ' header columns (MDATA_NO, MIT_NO, TRK_YMD, MNT_YMD, CHG_YMD, INPMAN, CNTER) get a Bd_
        ' alias so both can be read from the same row.
        If Not PI_GetHdOnly Then
            buf.AppendLine(" D07.JMEI_SEQ, ")
            buf.AppendLine(" D07.LINE_NO, ")
            buf.AppendLine(" D07.MDATA_NO AS Bd_MDATA_NO, ")
            buf.AppendLine(" D07.MIT_NO AS Bd_MIT_NO, ")
            buf.AppendLine(" D07.GYO_SYU_FL, ")
            buf.AppendLine(" D07.DENKU_CD, ")
            buf.AppendLine(" D07.SYUKKA_FL, ")
            buf.AppendLine(" D07.SOUKO_CD, ")
            buf.AppendLine(" D07.HIN_CD, ")
            buf.AppendLine(" D07.HIN_NM1, ")
            buf.AppendLine(" D07.KIKAKU, ")
            buf.AppendLine(" D07.HIN_SYU_CD, ")
            buf.AppendLine(" D07.KAZEI_CD, ")
            buf.AppendLine(" D07.ZEIRIT, ")
            buf.AppendLine(" D07.SUR, ")
            buf.AppendLine(" D07.TANI_NM, ")
            buf.AppendLine(" D07.TANKA, ")
            buf.AppendLine(" D07.TANKA_HIWARI, ")
            buf.AppendLine(" D07.KIRIKAE_NISSU, ")
            buf.AppendLine(" D07.KIN, ")
            buf.AppendLine(" D07.ZEIOFF, ")
            buf.AppendLine(" D07.ZEI, ")
            buf.AppendLine(" D07.IKKATUZEI, ")
            buf.AppendLine(" D07.GENTANKA, ")
            buf.AppendLine(" D07.GENKA, ")
            buf.AppendLine(" D07.GEN_ZEIOFF, ")
            buf.AppendLine(" D07.GEN_ZEI, ")
            buf.AppendLine(" D07.HAIT_KBN, ")
            buf.AppendLine(" D07.HENK_KBN, ")
            buf.AppendLine(" D07.HENK_YMD, ")
            buf.AppendLine(" D07.TUKISU, ")
            buf.AppendLine(" D07.NISSU, ")
            buf.AppendLine(" D07.ODOMETER_START, ")
            ' ODOMETER_END comes from the D08_G aggregate, not from D07, and is 0 when the line
            ' has no shipment rows or its GYO_SYU_FL is not 0.
            buf.AppendLine(" ISNULL(D08_G.ODOMETER_END, 0) AS ODOMETER_END, ")
            buf.AppendLine(" D07.HOSYO_NISSU, ")
            buf.AppendLine(" D07.BIKOU, ")
            buf.AppendLine(" D07.SIRSK_CD, ")
            buf.AppendLine(" D07.SET_OYAKO_FL, ")
            buf.AppendLine(" D07.B_MIT_NO, ")
            buf.AppendLine(" D07.B_HTU_NO, ")
            buf.AppendLine(" D07.B_RECORD_NO, ")
            buf.AppendLine(" D07.B_KIBOU_NOUKI_YMD, ")
            buf.AppendLine(" D07.B_MIT_YMD, ")
            buf.AppendLine(" D07.B_HTU_YMD, ")
            buf.AppendLine(" D07.B_USER_NAME, ")
            buf.AppendLine(" D07.B_USER_MAIL, ")
            buf.AppendLine(" D07.CHECK_MK, ")
            buf.AppendLine(" D07.TRK_YMD AS Bd_TRK_YMD, ")
            buf.AppendLine(" D07.MNT_YMD AS Bd_MNT_YMD, ")
            buf.AppendLine(" D07.CHG_YMD AS Bd_CHG_YMD, ")
            buf.AppendLine(" D07.INPMAN AS Bd_INPMAN, ")
            buf.AppendLine(" D07.CNTER AS Bd_CNTER, ")
            ' The lookup tables are LEFT JOINed, so a line with no matching master row would give
            ' NULL; ISNULL turns that into '' or 0 so readers need no null checks.
            buf.AppendLine(" ISNULL(C06.DENKU_RM, '') AS DENKU_RM, ")
            buf.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS SOUKO_RM, ")
            buf.AppendLine(" ISNULL(M62.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            ' The concatenated 0 yields the same literal default as the other numeric ISNULL
            ' columns.
            buf.AppendLine(" ISNULL(M62.HIN_SYU_BNR, " & 0 & ") AS HIN_SYU_BNR, ")
            buf.AppendLine(" ISNULL(M01.KAZEI_RM, '') AS KAZEI_RM, ")
            buf.AppendLine(" ISNULL(M42.SIRSK_RM, '') AS SIRSK_RM, ")
            ' Per-line shipment totals from D08_G (count, quantity, amount, returned quantity) are
            ' 0 when the line has no matching D08 rows.
            buf.AppendLine(" ISNULL(D08_G.SyukkaCnt, 0) AS SyukkaCnt, ")
            buf.AppendLine(" ISNULL(D08_G.SyukkaSur, 0) AS SyukkaSur, ")
            buf.AppendLine(" ISNULL(D08_G.SyukkaKin, 0) AS SyukkaKin, ")
            buf.AppendLine(" ISNULL(D08_G.SyukkaHenSur, 0) AS SyukkaHenSur, ")
            ' The period range is the earliest KIKAN_FROM and latest KIKAN_TO over the line's D12
            ' rows, and '' when there are none.
            buf.AppendLine(" ISNULL(D12_G.KIKAN_FROM_Min, '') AS KIKAN_FROM_Min, ")
            buf.AppendLine(" ISNULL(D12_G.KIKAN_TO_Max, '') AS KIKAN_TO_Max, ")
            buf.AppendLine(" ISNULL(D09_G.KokanCnt, 0) AS KokanCnt, ")
            ' Item master columns from M52 get a Hin_ prefix so they don't collide with D07
            ' columns of the same name, such as JIGYOU_CD or the HOSYO_NISSU line column.
            buf.AppendLine(" ISNULL(M52.JIGYOU_CD, '') AS Hin_JIGYOU_CD, ")
            buf.AppendLine(" ISNULL(M52.KAZEI_URICD, '') AS Hin_KAZEI_URICD, ")
            buf.AppendLine(" ISNULL(M52.KAZEI_SIRCD, '') AS Hin_KAZEI_SIRCD, ")
            buf.AppendLine(" ISNULL(M52.KAZEI_URICD_HOSYO, '') AS Hin_KAZEI_URICD_HOSYO, ")
            buf.AppendLine(" ISNULL(M52.HOSYO_TYPE_FL, " & 0 & ") AS Hin_HOSYO_TYPE_FL, ")
            buf.AppendLine(" ISNULL(M52.HOSYO_RITU, 0) AS Hin_HOSYO_RITU, ")
            buf.AppendLine(" ISNULL(M52.HOSYO_NISSU, 0) AS Hin_HOSYO_NISSU, ")
            buf.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI, 0) AS Hin_HGEN_TNK_NUKI, ")
            buf.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_RENT, 0) AS Hin_HGEN_TNK_NUKI_RENT, ")
            buf.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_HI, 0) AS Hin_HGEN_TNK_NUKI_HI, ")
            buf.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_TUKI, 0) AS Hin_HGEN_TNK_NUKI_TUKI, ")
            buf.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_KIHON, 0) AS Hin_HGEN_TNK_NUKI_KIHON, ")
            buf.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_HOSYO, 0) AS Hin_HGEN_TNK_NUKI_HOSYO, ")
            buf.AppendLine(" ISNULL(M52.HURI_TNK_NUKI_KIHON, 0) AS Hin_HURI_TNK_NUKI_KIHON, ")
            buf.AppendLine(" ISNULL(M52.MESSON_TNK_NUKI, 0) AS Hin_MESSON_TNK_NUKI, ")
            buf.AppendLine(" ISNULL(M52.LEAD_TIME, 0) AS Hin_LEAD_TIME, ")
            buf.AppendLine(" ISNULL(M52.TANI_JUR, 0) AS Hin_TANI_JUR, ")
            buf.AppendLine(" ISNULL(M52.ZAIKO_YOUHI, " & 0 & ") AS Hin_ZAIKO_YOUHI, ")
            buf.AppendLine(" ISNULL(M52.GENKA_HOU, " & 0 & ") AS Hin_GENKA_HOU, ")
            buf.AppendLine(" ISNULL(M52.TANPIN_FL, 0) AS Hin_TANPIN_FL, ")
            buf.AppendLine(" ISNULL(M52.KIZAI_FL, 0) AS Hin_KIZAI_FL, ")
        End If

        ' CNTER_Mit and M32_CNTER are -1 when no D01 or M32 row matches, which marks a missing row
        ' apart from a counter read from the table.
        buf.AppendLine(" ISNULL(D01.CNTER, -1) AS CNTER_Mit, ")
        buf.AppendLine(" ISNULL(M32.TOKSK_RM, '') AS M32_TOKSK_RM, ")
        buf.AppendLine(" ISNULL(M32.EIG_TNT_CD, '') AS M32_TAN_CD, ")
        buf.AppendLine(" ISNULL(M32.KNG_HSU_FL, " & 0 & ") AS M32_KNG_HSU_FL, ")
        buf.AppendLine(" ISNULL(M32.TAX_HSU_FL, " & 0 & ") AS M32_TAX_HSU_FL, ")
        buf.AppendLine(" ISNULL(M32.CNTER, -1) AS M32_CNTER, ")
        buf.AppendLine(" ISNULL(M29.TAN_RM, '') AS TAN_RM, ")
        ' The count of headers sharing this header's MDATA_NO comes from D06_G and is 0 when
        ' MDATA_NO is 0, because that subquery excludes 0.
        buf.AppendLine(" ISNULL(D06_G.RelayCnt_as_MDATA_NO, 0) AS RelayCnt_as_MDATA_NO, ")
        buf.AppendLine(" ISNULL(M20.JIGYOU_RM, '') AS JIGYOU_RM, ")
        ' This is the last select item and has no trailing comma; any column added after it must
        ' move the comma.
        buf.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")

        buf.AppendLine("FROM ")
        ' The header table drives the query, and the header-level joins below apply in both modes.
        buf.AppendLine(" D06_JYU_HD AS D06 ")

        If Not PI_GetHdOnly Then
            ' INNER JOIN means that in detail mode a header with no D07 lines is left out, while
            ' header-only mode still returns it.
            buf.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
            buf.AppendLine("  (D06.KAISYA_CD = D07.KAISYA_CD AND ")
            buf.AppendLine("   D06.JDATA_NO = D07.JDATA_NO) ")
            buf.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            buf.AppendLine("  (D07.KAISYA_CD = C06.KAISYA_CD AND ")
            buf.AppendLine("   D07.DENKU_CD = C06.DENKU_CD) ")
            buf.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            buf.AppendLine("  (D07.KAISYA_CD = M50.KAISYA_CD AND ")
            buf.AppendLine("   D07.SOUKO_CD = M50.SOUKO_CD) ")
            buf.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            buf.AppendLine("  (D07.KAISYA_CD = M62.KAISYA_CD AND ")
            buf.AppendLine("   D07.HIN_SYU_CD = M62.HIN_SYU_CD) ")
            buf.AppendLine(" LEFT JOIN M01_KAZEI_HD AS M01 ON ")
            ' The tax master is matched on the tax code alone, without a company key.
            buf.AppendLine("  (D07.KAZEI_CD = M01.KAZEI) ")
            buf.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON ")
            buf.AppendLine("  (D07.KAISYA_CD = M42.KAISYA_CD AND ")
            buf.AppendLine("   D07.SIRSK_CD = M42.SIRSK_CD) ")

            ' D08_G totals D08 shipments per line, only for lines with GYO_SYU_FL 0. Grouping to
            ' one row per line keeps the outer join from repeating D07 rows, and lines of other
            ' kinds find no match and fall to the ISNULL defaults.
            buf.AppendLine(" LEFT JOIN ")
            buf.AppendLine("  (")
            buf.AppendLine()
            buf.AppendLine("--- 受注出荷履歴_集計 ")
            buf.AppendLine("SELECT ")
            buf.AppendLine(" D07.KAISYA_CD, D07.JDATA_NO, D07.JMEI_SEQ, D07.GYO_SYU_FL, ")
            buf.AppendLine(" MAX(D08.ODOMETER_END) AS ODOMETER_END, ")
            buf.AppendLine(" COUNT(D08.SYUKKA_DATA_NO) AS SyukkaCnt, ")
            buf.AppendLine(" SUM(D08.URI_SUR) AS SyukkaSur, ")
            buf.AppendLine(" SUM(D08.URI_KIN) AS SyukkaKin, ")
            buf.AppendLine(" SUM(D08.HEN_SUMI_SUR) AS SyukkaHenSur ")
            buf.AppendLine("FROM ")
            buf.AppendLine(" D06_JYU_HD AS D06 ")
            buf.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
            buf.AppendLine("  (D06.KAISYA_CD = D07.KAISYA_CD AND ")
            buf.AppendLine("   D06.JDATA_NO = D07.JDATA_NO AND ")
            buf.AppendLine("   D07.GYO_SYU_FL = " & 0 & ") ")
            buf.AppendLine(" INNER JOIN D08_JYU_SYUKKA AS D08 ON ")
            buf.AppendLine("  (D07.KAISYA_CD = D08.KAISYA_CD AND ")
            buf.AppendLine("   D07.JDATA_NO = D08.JDATA_NO AND ")
            buf.AppendLine("   D07.JMEI_SEQ = D08.JMEI_SEQ) ")
            buf.AppendLine("WHERE ")
            ' whereFL refers to D06 columns, which works here only because this subquery also
            ' aliases the header table as D06.
            buf.AppendLine(whereFL)
            buf.AppendLine("GROUP BY ")
            buf.AppendLine(" D07.KAISYA_CD, D07.JDATA_NO, D07.JMEI_SEQ, D07.GYO_SYU_FL ")
            buf.AppendLine()
            buf.AppendLine("  ) AS D08_G ON ")
            buf.AppendLine("  (D07.KAISYA_CD = D08_G.KAISYA_CD AND ")
            buf.AppendLine("   D07.JDATA_NO = D08_G.JDATA_NO AND ")
            buf.AppendLine("   D07.JMEI_SEQ = D08_G.JMEI_SEQ AND ")
            buf.AppendLine("   D07.GYO_SYU_FL = D08_G.GYO_SYU_FL) ")

            ' D12_G follows the same pattern as D08_G, over D12 rows keyed by company, data
            ' number, line sequence and line kind.
            buf.AppendLine(" LEFT JOIN ")
            buf.AppendLine("  (")
            buf.AppendLine()
            buf.AppendLine("--- 売上ボディ_集計 ")
            buf.AppendLine("SELECT ")
            buf.AppendLine(" D07.KAISYA_CD, D07.JDATA_NO, D07.JMEI_SEQ, D07.GYO_SYU_FL, ")
            buf.AppendLine(" MIN(D12.KIKAN_FROM) AS KIKAN_FROM_Min, ")
            buf.AppendLine(" MAX(D12.KIKAN_TO) AS KIKAN_TO_Max ")
            buf.AppendLine("FROM ")
            buf.AppendLine(" D06_JYU_HD AS D06 ")
            buf.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
            buf.AppendLine("  (D06.KAISYA_CD = D07.KAISYA_CD AND ")
            buf.AppendLine("   D06.JDATA_NO = D07.JDATA_NO AND ")
            buf.AppendLine("   D07.GYO_SYU_FL = " & 0 & ") ")
            buf.AppendLine(" INNER JOIN D12_URI_BD AS D12 ON ")
            buf.AppendLine("  (D07.KAISYA_CD = D12.KAISYA_CD AND ")
            buf.AppendLine("   D07.JDATA_NO = D12.JDATA_NO AND ")
            buf.AppendLine("   D07.JMEI_SEQ = D12.JMEI_SEQ AND ")
            buf.AppendLine("   D07.GYO_SYU_FL = D12.GYO_SYU_FL) ")
            buf.AppendLine("WHERE ")
            buf.AppendLine(whereFL)
            buf.AppendLine("GROUP BY ")
            buf.AppendLine(" D07.KAISYA_CD, D07.JDATA_NO, D07.JMEI_SEQ, D07.GYO_SYU_FL ")
            buf.AppendLine()
            buf.AppendLine("  ) AS D12_G ON ")
            buf.AppendLine("  (D07.KAISYA_CD = D12_G.KAISYA_CD AND ")
            buf.AppendLine("   D07.JDATA_NO = D12_G.JDATA_NO AND ")
            buf.AppendLine("   D07.JMEI_SEQ = D12_G.JMEI_SEQ AND ")
            buf.AppendLine("   D07.GYO_SYU_FL = D12_G.GYO_SYU_FL) ")

            ' D09_G counts D09 rows per data number and line sequence, reached through D08 by
            ' SYUKKA_DATA_NO. D06 is not in this subquery, so whereFL can't be used, and a reduced
            ' filter is rebuilt against D08 columns instead.
            buf.AppendLine(" LEFT JOIN ")
            buf.AppendLine("  (")
            buf.AppendLine()
            buf.AppendLine("--- 単品交換データ_集計 ")
            buf.AppendLine("SELECT ")
            buf.AppendLine(" D08.JDATA_NO, D08.JMEI_SEQ, ")
            buf.AppendLine(" COUNT(D09.SYUKKA_DATA_NO) AS KokanCnt ")
            buf.AppendLine("FROM ")
            buf.AppendLine(" D09_TANPIN_KOKAN AS D09 ")
            buf.AppendLine(" LEFT JOIN D08_JYU_SYUKKA AS D08 ON  ")
            buf.AppendLine("  (D08.SYUKKA_DATA_NO = D09.SYUKKA_DATA_NO AND ")
            buf.AppendLine("   D08.KAISYA_CD = '" & gstrKaiCd & "') ")
            buf.AppendLine("WHERE ")

            ' Only the data number, order number, customer and site conditions are repeated here;
            ' the other search fields do not narrow this count, but the outer join still ties each
            ' count to its own line.
            With m_Joken
                If .DataNo_Fr <> Nothing Then
                    buf.AppendLine(" D08.JDATA_NO >= " & .DataNo_Fr & " AND ")
                End If
                If .DataNo_To <> Nothing Then
                    buf.AppendLine(" D08.JDATA_NO <= " & .DataNo_To & " AND ")
                End If
                If .JyuNo_Fr <> "" Then
                    buf.AppendLine(" D08.JYU_NO >= '" & .JyuNo_Fr.Trim().PadLeft(9).Replace("'", "''") & "' AND ")
                End If
                If .JyuNo_To <> "" Then
                    buf.AppendLine(" D08.JYU_NO <= '" & .JyuNo_To.Trim().PadLeft(9).Replace("'", "''") & "' AND ")
                End If
                If .TokskCd <> "" Then
                    buf.AppendLine(" D08.TOKSK_CD = '" & .TokskCd.Replace("'", "''") & "' AND ")
                End If
                If .GenbaCd <> "" Then
                    buf.AppendLine(" D08.GENBA_CD = '" & .GenbaCd.Replace("'", "''") & "' AND ")
                End If
                ' 必須
                buf.AppendLine(" D09.KAISYA_CD = '" & gstrKaiCd & "' ")
            End With

            buf.AppendLine("GROUP BY ")
            buf.AppendLine(" D08.JDATA_NO, D08.JMEI_SEQ ")
            buf.AppendLine("  ) AS D09_G ON ")
            ' This join has no company key; the company restriction sits inside the subquery's
            ' WHERE.
            buf.AppendLine("  (D09_G.JDATA_NO = D07.JDATA_NO AND ")
            buf.AppendLine("   D09_G.JMEI_SEQ = D07.JMEI_SEQ) ")

            ' The item master is matched on item code plus the session company code as a literal.
            buf.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            buf.AppendLine("   M52.HIN_CD = D07.HIN_CD AND ")
            buf.AppendLine("   M52.KAISYA_CD = '" & gstrKaiCd & "'")
        End If

        ' The D01 join links the header to its quote header through MDATA_NO and supplies
        ' CNTER_Mit.
        buf.AppendLine(" LEFT JOIN D01_MIT_HD AS D01 ON ")
        buf.AppendLine("  (D06.KAISYA_CD = D01.KAISYA_CD AND ")
        buf.AppendLine("   D06.MDATA_NO = D01.MDATA_NO) ")

        buf.AppendLine(" LEFT JOIN M32_TOKSK AS M32 ON ")
        buf.AppendLine("   M32.TOKSK_CD = D06.TOKSK_CD AND ")
        buf.AppendLine("   M32.KAISYA_CD = '" & gstrKaiCd & "'")

        ' D06_G counts all headers of the company per MDATA_NO without applying whereFL, so the
        ' count includes headers outside the current search.
        buf.AppendLine(" LEFT JOIN ")
        buf.AppendLine("  (")
        buf.AppendLine()
        buf.AppendLine("--- 受注ヘッダ_集計 ")
        buf.AppendLine("SELECT ")
        buf.AppendLine(" D06.KAISYA_CD, D06.MDATA_NO, ")
        buf.AppendLine(" COUNT(D06.JDATA_NO) AS RelayCnt_as_MDATA_NO ")
        buf.AppendLine("FROM ")
        buf.AppendLine(" D06_JYU_HD AS D06 ")
        buf.AppendLine("WHERE ")
        ' Excluding 0 means headers without an MDATA_NO never match D06_G and show a count of 0.
        buf.AppendLine(" D06.MDATA_NO <> 0 AND ")
        buf.AppendLine(" D06.KAISYA_CD = '" & gstrKaiCd & "' ")
        buf.AppendLine("GROUP BY ")
        buf.AppendLine(" D06.KAISYA_CD, D06.MDATA_NO ")
        buf.AppendLine()
        buf.AppendLine("  ) AS D06_G ON ")
        buf.AppendLine("  (D06.KAISYA_CD = D06_G.KAISYA_CD AND ")
        buf.AppendLine("   D06.MDATA_NO = D06_G.MDATA_NO) ")

        ' M29 is joined twice under different aliases: here by TAN_CD for TAN_RM, and below by
        ' INPMAN for INPMAN_RM.
        buf.AppendLine(" LEFT JOIN M29_TANTO AS M29 ON ")
        buf.AppendLine("   M29.TAN_CD = D06.TAN_CD AND ")
        buf.AppendLine("   M29.KAISYA_CD = '" & gstrKaiCd & "'")

        buf.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS M20 ON ")
        buf.AppendLine("   M20.JIGYOU_CD = D06.JIGYOU_CD AND ")
        buf.AppendLine("   M20.KAISYA_CD = '" & gstrKaiCd & "'")

        buf.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
        buf.AppendLine("   M29_INP.TAN_CD = D06.INPMAN AND ")
        buf.AppendLine("   M29_INP.KAISYA_CD = '" & gstrKaiCd & "' ")

        buf.AppendLine("WHERE ")
        ' The outer WHERE applies the same filter that limits the D08_G and D12_G totals.
        buf.AppendLine(whereFL)
        buf.AppendLine("ORDER BY ")

        ' ソート順
        With m_Joken
            ' With no custom order, rows sort by data number, and in detail mode then by line
            ' number, sequence and line kind, so each header's lines come out together in display
            ' order.
            If .OrderBy = "" Then
                buf.AppendLine(" D06.JDATA_NO ASC ")
                If Not PI_GetHdOnly Then
                    buf.AppendLine(" , D07.LINE_NO ASC, D07.JMEI_SEQ ASC, D07.GYO_SYU_FL ASC ")
                End If
            Else
                ' A custom OrderBy replaces the whole sort and must name only aliases present in
                ' the chosen mode; D07 columns do not exist when PI_GetHdOnly is True.
                buf.AppendLine(" " & .OrderBy & " ")
            End If
        End With

        Return buf.ToString

    End Function

End Class
