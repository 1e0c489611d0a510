' Loads outbound and inbound order lines for the shipping schedule screen, builds a sorted display
' table from them, and writes transport assignments back to the order body rows. GetData is the
' entry point. Depending on the flags in m_Joken, it runs the outbound query, the inbound query,
' or both, and each names "Moto" as its target table in the shared m_ds. It then copies the rows
' of that set's first table, ordered by m_Joken.Key, into a new "AllData" table that m_allData
' exposes. Both queries return the same column aliases, so their rows share one schema.
' Update_D07_JYU_BD_Unso opens one transaction, locks each order through Lock_D07_JYU_BD before
' updating its line, and commits only when every line succeeded.
Option Explicit On
Option Strict On

Imports System.Text

Module MDL_LG02_001
    ''' <summary>
    ''' Created on the first GetData and reused afterwards. GetData adds a table named AllData to it
    ''' on each run, and DataSet table names must be unique, so that table has to be removed before
    ''' GetData runs again on the same set.
    ''' </summary>
    Public m_ds As DataSet
    ''' <summary>
    ''' Set to the AllData table inside m_ds only after a successful GetData; it holds the rows in
    ''' display order.
    ''' </summary>
    Public m_allData As DataTable

    '=========================================================
    'CNM：データ取得
    'PARAM：PO_ErrMsg=メッセージ
    'RETURN：-255=処理失敗、0=処理成功
    '=========================================================
    Public Function GetData(ByRef PO_ErrMsg As String) As Integer
        ' Starts as the failure code. Only the last assignment, reached after every step succeeds,
        ' changes it, so any Exit Try or exception returns -255.
        GetData = -255  '処理失敗

        Try
            PO_ErrMsg = ""

            If m_ds Is Nothing = True Then
                m_ds = New DataSet
            End If

            '出荷データを取得する
            If m_Joken.chkGetOut = True Then
                ' A negative result means the query failed; PO_ErrMsg already holds the callee's
                ' message and is passed on unchanged.
                If GetSyukko_FromJyu(PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End If

            '入庫データ(当日)を取得する
            If m_Joken.chkGetIn = True Then
                If GetNyuko_FromJyu(PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End If

            '画面表示用にAllDataデータテーブルとして作成
            Dim dtAllData As DataTable
            Dim strSort As String = ""
            ' Clone copies the schema only. If neither flag is set, no table exists, the Tables(0)
            ' indexer throws, and the Catch turns that into the error message.
            dtAllData = m_ds.Tables(0).Clone()
            dtAllData.TableName = "AllData"
            ' The date always sorts first. Up to three user-chosen keys follow, then fixed
            ' tie-breakers.
            strSort = "YMD ASC"
            For intCnt As Integer = 1 To 3
                ' Key(0) is never read, and an empty entry means no key at that position. Example:
                ' Key(1)="OUT_IN", Key(2)="", Key(3)="UNSO_TIME" gives "YMD ASC, OUT_IN ASC,
                ' UNSO_TIME ASC, SORT_NO ASC, JDATA_NO ASC, LINE_NO ASC ". Entries go into the
                ' expression as they stand, so each must be a column name of the loaded table.
                If m_Joken.Key(intCnt) <> "" Then
                    strSort = strSort & ", " & m_Joken.Key(intCnt) & " ASC"
                End If
            Next
            ' SORT_NO is the constant 0 in both queries, so rows with equal keys are ordered by
            ' order number and then line number.
            strSort = strSort & ", SORT_NO ASC, JDATA_NO ASC, LINE_NO ASC "

            Dim arrRow As DataRow()
            ' An empty filter selects every row, and Select returns them already ordered by
            ' strSort. ImportRow copies them in that order, so the row order of AllData is the
            ' display order.
            arrRow = m_ds.Tables(0).Select("", strSort)
            For intCnt As Integer = 0 To arrRow.Length - 1 Step 1
                dtAllData.ImportRow(arrRow(intCnt))
            Next
            '作成したデータテーブルをdsに一時追加
            m_ds.Tables.Add(dtAllData)

            m_allData = m_ds.Tables("AllData")

            GetData = 0  '処理成功

        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is this method's own frame, so the message names
            ' the catching method and its type, not the place that threw.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function

    '=========================================================
    'CNM：出荷データを取得する
    'PARAM：PO_ErrMsg=メッセージ
    'RETURN：-255=処理失敗、0=処理成功
    '=========================================================
    Public Function GetSyukko_FromJyu(ByRef PO_ErrMsg As String) As Integer
        GetSyukko_FromJyu = -255    '処理失敗
        Dim strSQL As New StringBuilder

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("SELECT ")
            '始発対応のため、元々のソートNo1→日付順として0に
            strSQL.AppendLine(0 & " AS SORT_NO, ")
            strSQL.AppendLine(" B.LINE_NO, ")
            strSQL.AppendLine(" B.JDATA_NO, ")
            strSQL.AppendLine(" B.JMEI_SEQ, ")
            ' Outbound rows are tagged 0 and inbound rows 1. This lets the two kinds be told apart
            ' and sorted by OUT_IN after they are merged.
            strSQL.AppendLine(" 0 AS OUT_IN, ")
            strSQL.AppendLine(" '出' AS OUT_IN_NM, ")
            strSQL.AppendLine(" H.JYU_NO, ")
            strSQL.AppendLine(" H.TOKSK_CD, ")
            ' The two name halves are trimmed and joined into one display string; these aliases
            ' match those of GetNyuko_FromJyu.
            strSQL.AppendLine(" (RTRIM(LTRIM(H.TOKSK_NM1)) + RTRIM(LTRIM(H.TOKSK_NM2))) AS TOKSK_NM, ")
            strSQL.AppendLine(" (RTRIM(LTRIM(H.GENBA_NM1)) + RTRIM(LTRIM(H.GENBA_NM2))) AS GENBA_NM, ")
            ' The site master is left-joined, so a line with no site record gets empty addresses
            ' instead of being dropped.
            strSQL.AppendLine(" IsNull(GB.ADR1, '') AS ADR1, ")
            strSQL.AppendLine(" IsNull(GB.ADR2, '') AS ADR2, ")
            strSQL.AppendLine(" H.TELNO AS GENBA_TEL, ")
            ' The header delivery date becomes YMD, the first sort key in GetData; the inbound
            ' query puts the return date there instead.
            strSQL.AppendLine(" H.HAIT_YMD AS YMD, ")
            strSQL.AppendLine(" H.HAIT_TIME AS UNSO_TIME, ")
            strSQL.AppendLine(" B.HIN_NM1, ")
            strSQL.AppendLine(" B.KIKAKU, ")
            strSQL.AppendLine(" B.SUR, ")
            strSQL.AppendLine(" B.HIN_SYU_CD, ")
            strSQL.AppendLine(" B.HENK_YMD, ")
            strSQL.AppendLine(" B.BIKOU, ")
            strSQL.AppendLine(" B.SYUKKA_FL, ")
            ' Return-only columns are fixed at 0 here so that outbound rows carry every column the
            ' inbound query returns.
            strSQL.AppendLine(" 0 AS HENK_SUR, ")
            strSQL.AppendLine(" 0 AS HEN_SUMI_FL, ")
            strSQL.AppendLine(" B.UNSO_SYUKKA_TAN_CD AS UNSO_TAN_CD, ")
            strSQL.AppendLine(" B.UNSO_SYUKKA_MEMO AS UNSO_MEMO, ")
            '2015/03/03 追加↓↓
            strSQL.AppendLine(" B.HAIT_KBN AS HAIHEN_CD,  ")
            ' Each lookup name comes from a left join and falls back to an empty string when no
            ' master row matches.
            strSQL.AppendLine(" IsNull(HaitKB.HAIHEN_NM, '') AS HAIHEN_NM, ")
            strSQL.AppendLine(" TK.TELNO AS TOKSK_TEL, ")
            strSQL.AppendLine(" IsNull(TN.TAN_RM, '') AS UNSO_TAN_RM, ")
            strSQL.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM, ")
            strSQL.AppendLine(" IsNull(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            strSQL.AppendLine(" IsNull(SK.SIRSK_RM, '') AS SIRSK_RM ")
            '2015/03/03 追加↑↑
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine("  D06_JYU_HD AS H ")
            ' This is an inner join, so each body line of a matching header yields one row, and a
            ' header with no body lines yields none.
            strSQL.AppendLine(" INNER JOIN D07_JYU_BD AS B ON ")
            strSQL.AppendLine("  B.JDATA_NO = H.JDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            '2015/03/03 追加↓↓
            strSQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
            strSQL.AppendLine("  TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M33_GENBA AS GB ON ")
            strSQL.AppendLine("  GB.TOKSK_CD = H.TOKSK_CD AND GB.GENBA_CD = H.GENBA_CD AND GB.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M37_HAIHEN AS HaitKB ON ")
            ' The same master table holds codes for both directions; the direction flag selects
            ' the outbound set.
            strSQL.AppendLine("  HaitKB.HAIHEN_FL = '" & enmGyOutIn.Out & "' AND ")
            strSQL.AppendLine("  HaitKB.HAIHEN_CD = B.HAIT_KBN AND HaitKB.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            strSQL.AppendLine("  SO.SOUKO_CD = B.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            strSQL.AppendLine("  HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M42_SIRSK AS SK ON ")
            strSQL.AppendLine("  SK.SIRSK_CD = B.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
            strSQL.AppendLine("  TN.TAN_CD = B.UNSO_SYUKKA_TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            '2015/03/03 追加↑↑
            strSQL.AppendLine("WHERE ")
            ' The range is inclusive and compared as text, so the bounds and the stored dates must
            ' share a format whose text order equals date order. Single quotes in the input are
            ' doubled so they cannot close the literal.
            strSQL.AppendLine(" H.HAIT_YMD >= '" & Replace(m_Joken.kikanFr, "'", "''") & "' AND ")
            strSQL.AppendLine(" H.HAIT_YMD <= '" & Replace(m_Joken.kikanTo, "'", "''") & "' AND ")
            ' Only lines with GYO_SYU_FL 0 and one of the two document kinds are listed.
            strSQL.AppendLine(" B.GYO_SYU_FL = " & 0 & " AND ")
            strSQL.AppendLine(" (B.DENKU_CD = '" & enmDenkuCd.Genb & "' OR ")
            strSQL.AppendLine("  B.DENKU_CD = '" & enmDenkuCd.Comp & "') AND ")
            With m_Joken
                ' Each optional filter is added only when set and ends with AND. The company
                ' condition after the With block always follows, so the chain never ends on a
                ' dangling AND.
                If .unsoTanCd <> "" Then
                    strSQL.AppendLine(" B.UNSO_SYUKKA_TAN_CD = '" & Replace(.unsoTanCd, "'", "''") & "' AND ")
                End If
                If .GenbaNm_Like <> "" Then
                    ' This matches the text anywhere in either half of the site name; the N prefix
                    ' makes the pattern a Unicode literal.
                    strSQL.AppendLine(" (H.GENBA_NM1 LIKE N'%" & Replace(.GenbaNm_Like, "'", "''") & "%' OR H.GENBA_NM2 LIKE N'%" & Replace(.GenbaNm_Like, "'", "''") & "%') AND ")
                End If
                If .SoukoCd <> "" Then
                    strSQL.AppendLine(" B.SOUKO_CD = '" & Replace(m_Joken.SoukoCd, "'", "''") & "' AND ")
                End If
                ' This limits the result to lines whose delivery kind equals the Haiso value.
                If .chkGetHaisoOnly = True Then
                    strSQL.AppendLine(" B.HAIT_KBN = '" & CInt(enmHaiKB.Haiso) & "' AND ")
                End If

            End With
            strSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' The result goes into the table named Moto in the shared set, the set GetData reads
            ' afterwards.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, m_ds, "Moto") < 0 Then
                PO_ErrMsg = "受注データの読み込みに失敗しました（出庫）"
                Exit Try
            End If

            GetSyukko_FromJyu = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function
    '=========================================================
    'CNM：入庫データ(当日)を取得する
    'PARAM：PO_ErrMsg=メッセージ
    'RETURN：-255=処理失敗、0=処理成功
    '=========================================================
    Public Function GetNyuko_FromJyu(ByRef PO_ErrMsg As String) As Integer
        GetNyuko_FromJyu = -255    '処理失敗
        Dim strSQL As New StringBuilder

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("SELECT ")
            '始発対応のため、元々のソートNo1→日付順として0に
            strSQL.AppendLine(0 & " AS SORT_NO, ")
            strSQL.AppendLine(" B.LINE_NO, ")
            ' Taken from the header here; the join condition makes it equal to B.JDATA_NO.
            strSQL.AppendLine(" H.JDATA_NO, ")
            strSQL.AppendLine(" B.JMEI_SEQ, ")
            strSQL.AppendLine(" 1 AS OUT_IN, ")
            strSQL.AppendLine(" '入' AS OUT_IN_NM, ")
            strSQL.AppendLine(" H.JYU_NO, ")
            strSQL.AppendLine(" H.TOKSK_CD, ")
            strSQL.AppendLine(" (RTRIM(LTRIM(H.TOKSK_NM1)) + RTRIM(LTRIM(H.TOKSK_NM2))) AS TOKSK_NM, ")
            strSQL.AppendLine(" (RTRIM(LTRIM(H.GENBA_NM1)) + RTRIM(LTRIM(H.GENBA_NM2))) AS GENBA_NM, ")
            ' The address comes from the order header here, not from the site master used for
            ' outbound rows.
            strSQL.AppendLine(" H.ADR1, ")
            strSQL.AppendLine(" H.ADR2, ")
            strSQL.AppendLine(" H.TELNO AS GENBA_TEL, ")
            ' The return date becomes YMD, so inbound lines sort by the day the goods come back.
            strSQL.AppendLine(" B.HENK_YMD AS YMD, ")
            strSQL.AppendLine(" B.UNSO_NYUUKA_TIME AS UNSO_TIME, ")
            strSQL.AppendLine(" B.HIN_NM1, ")
            strSQL.AppendLine(" B.KIKAKU, ")
            strSQL.AppendLine(" B.SUR, ")
            strSQL.AppendLine(" B.HIN_SYU_CD, ")
            ' The return date already sits in YMD, so HENK_YMD is blanked and SYUKKA_FL is fixed
            ' at 0, which keeps the column set equal to the outbound query.
            strSQL.AppendLine(" '' AS HENK_YMD, ")
            strSQL.AppendLine(" B.BIKOU, ")
            strSQL.AppendLine(" 0 AS SYUKKA_FL, ")
            ' A missing return record gives a quantity of 0, and a missing shipment record gives a
            ' flag of 0.
            strSQL.AppendLine(" IsNull(HEN.HENK_SUR, 0) AS HENK_SUR, ")
            strSQL.AppendLine(" IsNull(SYUKKA.HEN_SUMI_FL,0) HEN_SUMI_FL, ")
            strSQL.AppendLine(" B.UNSO_NYUUKA_TAN_CD AS UNSO_TAN_CD, ")
            strSQL.AppendLine(" B.UNSO_NYUUKA_MEMO AS UNSO_MEMO, ")
            '2015/03/03 追加↓↓
            strSQL.AppendLine(" B.HENK_KBN AS HAIHEN_CD,  ")
            strSQL.AppendLine(" IsNull(HenkKB.HAIHEN_NM, '') AS HAIHEN_NM, ")
            strSQL.AppendLine(" TK.TELNO AS TOKSK_TEL, ")
            strSQL.AppendLine(" IsNull(TN.TAN_RM, '') AS UNSO_TAN_RM, ")
            strSQL.AppendLine(" IsNull(SO.SOUKO_RM, '') AS SOUKO_RM, ")
            strSQL.AppendLine(" IsNull(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            strSQL.AppendLine(" IsNull(SK.SIRSK_RM, '') AS SIRSK_RM ")
            '2015/03/03 追加↑↑
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine("  D06_JYU_HD AS H ")
            strSQL.AppendLine(" INNER JOIN D07_JYU_BD AS B ON ")
            strSQL.AppendLine("  B.JDATA_NO = H.JDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            '2015/03/03 追加↓↓
            strSQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
            strSQL.AppendLine("  TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M37_HAIHEN AS HenkKB ON ")
            strSQL.AppendLine("  HenkKB.HAIHEN_FL = '" & enmGyOutIn.IN & "' AND ")
            strSQL.AppendLine("  HenkKB.HAIHEN_CD = B.HENK_KBN AND HenkKB.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SO ON ")
            strSQL.AppendLine("  SO.SOUKO_CD = B.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            strSQL.AppendLine("  HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M42_SIRSK AS SK ON ")
            strSQL.AppendLine("  SK.SIRSK_CD = B.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
            strSQL.AppendLine("  TN.TAN_CD = B.UNSO_NYUUKA_TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN D08_JYU_SYUKKA AS SYUKKA ON ")
            strSQL.AppendLine("  SYUKKA.JDATA_NO = B.JDATA_NO AND SYUKKA.JMEI_SEQ = B.JMEI_SEQ AND SYUKKA.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN D13_URI_HENKYAK AS HEN ON ")
            ' The return record must also match the line's return date, so a record for another
            ' date yields a quantity of 0.
            strSQL.AppendLine("  HEN.JDATA_NO = B.JDATA_NO AND HEN.JMEI_SEQ = B.JMEI_SEQ AND HEN.HENK_YMD = B.HENK_YMD AND HEN.KAISYA_CD = '" & gstrKaiCd & "' ")
            '2015/03/03 追加↑↑
            strSQL.AppendLine("WHERE ")
            ' Lines without a return date are excluded before the range test.
            strSQL.AppendLine(" B.HENK_YMD <> '' AND ")
            strSQL.AppendLine(" B.HENK_YMD >= '" & Replace(m_Joken.kikanFr, "'", "''") & "' AND ")
            strSQL.AppendLine(" B.HENK_YMD <= '" & Replace(m_Joken.kikanTo, "'", "''") & "' AND ")
            ' The item-kind conditions that follow sit in WHERE, so a line with no matching
            ' item-kind row fails them and is dropped even though HNS is left-joined.
            strSQL.AppendLine(" B.GYO_SYU_FL = " & 0 & " AND ")
            strSQL.AppendLine(" (B.DENKU_CD = '" & enmDenkuCd.Genb & "' OR ")
            strSQL.AppendLine("  B.DENKU_CD = '" & enmDenkuCd.Comp & "') AND ")
            '2010/11/25 追加↓ この２つの品種は入庫対象から外します（両方）
            strSQL.AppendLine(" (HNS.HIN_SYU_UTIWAKE_FL = " & CInt(enmUriwakU.Kaesyu) & " OR ")
            '2010/11/25 追加↑
            strSQL.AppendLine(" HNS.HIN_SYU_UTIWAKE_FL = " & CInt(enmUriwakU.Nasi) & ") AND ")
            With m_Joken
                If .unsoTanCd <> "" Then
                    strSQL.AppendLine(" B.UNSO_NYUUKA_TAN_CD = '" & Replace(.unsoTanCd, "'", "''") & "' AND ")
                End If
                If .GenbaNm_Like <> "" Then
                    strSQL.AppendLine(" (H.GENBA_NM1 LIKE N'%" & Replace(.GenbaNm_Like, "'", "''") & "%' OR H.GENBA_NM2 LIKE N'%" & Replace(.GenbaNm_Like, "'", "''") & "%') AND ")
                End If
                If .SoukoCd <> "" Then
                    strSQL.AppendLine(" B.SOUKO_CD = '" & Replace(m_Joken.SoukoCd, "'", "''") & "' AND ")
                End If
                If .chkGetHaisoOnly = True Then
                    ' The return kind column takes the place of the delivery kind used by the
                    ' outbound query.
                    strSQL.AppendLine(" B.HENK_KBN = '" & CInt(enmHaiKB.Haiso) & "' AND ")
                End If
            End With
            strSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Inbound rows name the same Moto table as the outbound rows.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, m_ds, "Moto") < 0 Then
                PO_ErrMsg = "受注残データの読み込みに失敗しました（入庫）"
                Exit Try
            End If

            GetNyuko_FromJyu = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function
    '=========================================================
    'CNM：受注データの運送項目を更新する
    'PARAM：PI_List=更新データ
    '       PO_ErrMsg=メッセージ
    'RETURN：-255=処理失敗、0=処理成功
    '=========================================================
    Public Function Update_D07_JYU_BD_Unso( _
        ByRef PI_List As List(Of JyuUnso) _
        , ByRef PO_ErrMsg As String _
    ) As Integer
        Update_D07_JYU_BD_Unso = -255
        Dim strSQL As New StringBuilder
        ' True only while a transaction begun here is open; Finally reads it to decide on
        ' rollback.
        Dim blnTrans As Boolean

        Try
            PO_ErrMsg = ""

            ' Lock_D07_JYU_BD relies on this transaction to keep its update lock until Commit or
            ' RollBack.
            If gcnnMain.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnTrans = True

            ' Every line is locked and updated inside one transaction. The first failure leaves
            ' the loop, and Finally rolls back all lines written so far. An empty list begins a
            ' transaction and commits it without any update.
            For intCnt As Integer = 0 To PI_List.Count - 1
                ' This locks every line of the order, not just this one. If the same order number
                ' appears again in the list, it is locked again within the same transaction.
                If Lock_D07_JYU_BD(PI_List(intCnt).JDATA_NO, PO_ErrMsg) < 0 Then
                    Exit Try
                End If

                With PI_List(intCnt)

                    strSQL.Length = 0
                    strSQL.AppendLine("UPDATE D07_JYU_BD SET ")
                    ' Inbound items set the three receiving columns, including the time. Any other
                    ' OUT_IN value sets the two shipping columns, and UNSO_NYUUKA_TIME is not
                    ' written.
                    If .OUT_IN = enmGyOutIn.IN Then
                        strSQL.AppendLine(" UNSO_NYUUKA_TAN_CD = '" & Replace(.UNSO_TAN_CD, "'", "''") & "', ")
                        strSQL.AppendLine(" UNSO_NYUUKA_MEMO = '" & Replace(.UNSO_MEMO, "'", "''") & "', ")
                        strSQL.AppendLine(" UNSO_NYUUKA_TIME = '" & Replace(.UNSO_NYUUKA_TIME, "'", "''") & "', ")
                    Else
                        strSQL.AppendLine(" UNSO_SYUKKA_TAN_CD = '" & Replace(.UNSO_TAN_CD, "'", "''") & "', ")
                        strSQL.AppendLine(" UNSO_SYUKKA_MEMO = '" & Replace(.UNSO_MEMO, "'", "''") & "', ")
                    End If
                    strSQL.AppendLine(" MNT_PG_ID = '" & C_PG_ID & "', ")
                    strSQL.AppendLine(" MNT_PC_NM = '" & gstrTanmatuName & "', ")
                    ' The server time is fetched for each line, so lines in one call can carry
                    ' different timestamps.
                    strSQL.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',")
                    strSQL.AppendLine(" INPMAN = '" & gstrInpMan & "' ")
                    strSQL.AppendLine("WHERE ")
                    ' Order and line numbers are integers and go in unquoted; the company code
                    ' limits the update to the current company.
                    strSQL.AppendLine(" JDATA_NO = " & .JDATA_NO & " AND ")
                    strSQL.AppendLine(" JMEI_SEQ = " & .JMEI_SEQ & " AND ")
                    strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

                    If gcnnMain.RunSql(strSQL.ToString, 0) < 0 Then
                        PO_ErrMsg = "受注ボディの更新に失敗しました（運送関連項目）"
                        Exit Try
                    End If

                End With
            Next

            ' blnTrans is cleared only after Commit succeeds, so a failed commit still reaches the
            ' rollback in Finally.
            If gcnnMain.Commit() <> 0 Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Try
            End If
            blnTrans = False
            Update_D07_JYU_BD_Unso = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' Runs on every exit path. The result is nonzero unless the commit succeeded, so an
            ' exception, a lock failure or an update failure all lead to a rollback.
            If Update_D07_JYU_BD_Unso <> 0 And blnTrans = True Then
                gcnnMain.RollBack()
                blnTrans = False
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads every body line of one order WITH (UPDLOCK). The rows read are thrown away; only the
    ''' lock matters, and it lasts as long as the caller's transaction. Returns 0 on success and
    ''' -255 otherwise.
    ''' </summary>
    Private Function Lock_D07_JYU_BD(ByVal PI_JDataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New StringBuilder
        Dim lngErr As Com01Def.Com01Err
        Dim ds As System.Data.DataSet = Nothing

        Try
            Lock_D07_JYU_BD = -255
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("SELECT CNTER FROM D07_JYU_BD WITH (UPDLOCK) ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            ds = New Data.DataSet
            lngErr = gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")
            ' A lock conflict and any other nonzero code fail with different messages, while the
            ' Inv code counts as success.
            If lngErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の処理で処理中のためロックできません"
                Exit Try
            ElseIf lngErr = Com01Def.Com01Err.Inv Then
                Lock_D07_JYU_BD = 0
                Exit Try
            ElseIf lngErr <> 0 Then
                PO_ErrMsg = "ロックに失敗しました。"
                Exit Try
            End If

            ' Set to Nothing after disposal so Finally does not dispose it again; on early exits
            ' Finally does the disposal.
            ds.Dispose()
            ds = Nothing
            Lock_D07_JYU_BD = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally

            ' Errors from disposal are swallowed so they cannot replace the result or message
            ' already set.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try

        End Try
    End Function

    '初期処理(ソートドロップダウンリストセット処理)
    Public Sub SetSortCombo( _
        ByRef PO_Combo1 As Ctl_GcColorCombo _
        , ByRef PO_Combo2 As Ctl_GcColorCombo _
        , ByRef PO_Combo3 As Ctl_GcColorCombo _
    )
        ' The text of any exception is collected here and shown once, in Finally.
        Dim strMsg As String = ""

        Try

            'コンボボックスに表示する項目と内部データを設定
            Dim cmbTarget As Ctl_GcColorCombo

            ' enmSort.Syukka is 1, so the loop runs for 1, 2 and 3, one pass per picker.
            For intCnt As Integer = enmSort.Syukka To 3 Step 1
                Select Case intCnt
                    Case 1
                        cmbTarget = PO_Combo1
                        '2016/03/24 md↓ 追加↓出荷・返品は選択できなくする
                    Case 2
                        cmbTarget = PO_Combo2
                    Case Else
                        cmbTarget = PO_Combo3
                        '2016/03/24 md↑ 追加↑
                End Select

                With cmbTarget
                    ' Clearing first keeps repeated calls from duplicating entries.
                    .Items.Clear()
                    ' Only the second and third pickers get a blank first entry. A blank key makes
                    ' GetData skip that position, while the first picker always holds a real
                    ' column.
                    If intCnt <> 1 Then
                        .AddList("", "")
                    End If
                    ' Each entry shows a label and carries a column name of the loaded rows as its
                    ' value, the form the sort expression in GetData takes.
                    .AddList("出庫/入庫", "OUT_IN")
                    .AddList("時刻", "UNSO_TIME")
                    .AddList("配送", "HAIHEN_CD")
                    .AddList("運送担当者", "UNSO_TAN_CD")
                    .AddList("得意先ｺｰﾄﾞ", "TOKSK_CD")
                    .AddList("現場名", "GENBA_NM")
                End With
            Next

            'デフォルト選択状態にする
            PO_Combo1.SelectedIndex = 0
            ' Index 0 selects OUT_IN in the first picker and the blank entry in the other two.
            PO_Combo2.SelectedIndex = 0
            PO_Combo3.SelectedIndex = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#Region "構造体"
    ''' <summary>
    ''' 検索項目構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure Joken
        ''' <summary>期間FR</summary>
        Public kikanFr As String
        ''' <summary>期間TO</summary>
        Public kikanTo As String
        ''' <summary>運送担当者CD</summary>
        Public unsoTanCd As String
        ''' <summary>現場名（部分一致）</summary>
        Public GenbaNm_Like As String
        ''' <summary>出庫データを含む</summary>
        Public chkGetOut As Boolean
        ''' <summary>入庫データを含む</summary>
        Public chkGetIn As Boolean
        ''' <summary>配送有りのみ</summary>
        Public chkGetHaisoOnly As Boolean
        ''' <summary>倉庫CD</summary>
        Public SoukoCd As String
        ''' <summary>画面左ペーン初期表示_期間FROM</summary>
        Public dateKikanFr As Date
        ''' <summary>画面左ペーン初期表示_期間TO</summary>
        Public dateKikanTo As Date

        '2016/03/24 md↓ 追加↓
        ''' <summary>キー項目</summary>
        Public Key() As String
        ''' <summary>キー項目表示名(項目名)</summary>
        Public ColNm_Key() As String
        ''' <summary>キー項目表示名(略称)</summary>
        Public ColNm_KeyRm() As String
        '2016/03/24 md↑ 追加↑

        '2016/11/24 追加
        Public chkHaiso As Boolean
        Public chkHikitori As Boolean

        '----------------------------------------------------------------------------------------
        'Function   　:Sub Initialize()
        'Description　:初期値設定
        'Parameter　　:なし
        'Return       :なし
        'Create　　 　:2010/11/23
        '----------------------------------------------------------------------------------------
        Public Sub Initialize()
            ' The arrays of a new Joken are Nothing until this runs, and GetData indexes Key(1) to
            ' Key(3). The Date copies of the period are not reset here.
            kikanFr = ""
            kikanTo = ""
            unsoTanCd = ""
            GenbaNm_Like = ""
            chkGetOut = True
            chkGetIn = True
            chkGetHaisoOnly = False
            SoukoCd = ""
            '2011/03/03 追加↓
            Key = {"", "現場", "時刻", ""}
            ' Like Key above, each array has four slots, index 0 to 3.
            ColNm_Key = {"", "", "", ""}
            '2016/03/24 md↓ 追加↓
            ColNm_KeyRm = {"", "", "", ""}
            '2016/03/24 md↑ 追加↑
            '2011/03/03 追加↑
            '2016/11/24 追加
            chkHaiso = True
            chkHikitori = True
        End Sub

        '----------------------------------------------------------------------------------------
        'Function   　:Sub SetKikanFr(PI_ymd As String)
        'Description　:期間FROMをセット
        'Parameter　　:PI_ymd (IN)	yyyy/MM/dd文字列
        'Return       :なし
        'Create　　 　:2010/11/23
        '----------------------------------------------------------------------------------------
        Public Sub SetKikanFr(ByVal PI_ymd As String)
            ' The text feeds the SQL range, and the Date holds the same day. Assigning kikanFr
            ' directly leaves dateKikanFr unchanged.
            kikanFr = PI_ymd
            dateKikanFr = Com06_ToDate(kikanFr, False)
        End Sub

        '----------------------------------------------------------------------------------------
        'Function   　:Sub SetKikanTo(PI_ymd As String)
        'Description　:期間TOをセット
        'Parameter　　:PI_ymd (IN)	yyyy/MM/dd文字列
        'Return       :なし
        'Create　　 　:2010/11/23
        '----------------------------------------------------------------------------------------
        Public Sub SetKikanTo(ByVal PI_ymd As String)
            ' Keeps kikanTo and dateKikanTo in step, in the same way as SetKikanFr.
            kikanTo = PI_ymd
            dateKikanTo = Com06_ToDate(kikanTo, False)
        End Sub
    End Structure

    ''' <summary>
    ''' 出庫一覧における運送情報データ構造体（ｸｲｯｸファインダ用）
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure JyuUnso
        ''' <summary>受注伝票番号</summary>
        Public JDATA_NO As Integer
        ''' <summary>受注明細行番号</summary>
        Public JMEI_SEQ As Integer
        ''' <summary>
        ''' Compared with enmGyOutIn.IN in Update_D07_JYU_BD_Unso to choose between the receiving
        ''' and shipping columns.
        ''' </summary>
        Public OUT_IN As Integer
        ''' <summary>運送担当者CD</summary>
        Public UNSO_TAN_CD As String
        ''' <summary>運送担当者備考</summary>
        Public UNSO_MEMO As String
        ''' <summary>運搬時間</summary>
        Public UNSO_NYUUKA_TIME As String

        ''' <summary>
        ''' Text fields are reset to empty strings rather than Nothing, since the update pastes them
        ''' into SQL.
        ''' </summary>
        Public Sub Initialize()
            JDATA_NO = 0
            JMEI_SEQ = 0
            OUT_IN = 0
            UNSO_TAN_CD = ""
            UNSO_MEMO = ""
            UNSO_NYUUKA_TIME = ""
        End Sub
    End Structure
#End Region

#Region "列挙型"
    ''' <summary>
    ''' ソート項目enum
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enmSort As Integer
        ''' <summary>日付</summary>
        Jyu
        ''' <summary>出荷</summary>
        Syukka
        ''' <summary>売上</summary>
        Uri
        ''' <summary>返品</summary>
        Henk
    End Enum
#End Region

End Module
