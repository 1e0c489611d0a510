' Loads the data behind one screen into the shared DataSet m_ds. The rows are filtered by the
' fields of m_Joken and by the company code gstrKaiCd. GetData clears m_ds and then runs four
' readers in a fixed order. Rental shipments, non-rental sales and repairs all go to the table
' named "main", each row tagged with a constant DATA_TYPE ('4', '5' or 'A'), and sales detail
' lines go to "uriMeisai". Each reader builds its SQL text in a StringBuilder, passes every
' condition value through SqlEsc, and returns 0 on success or -255 with PO_ErrMsg filled. The
' first failure stops the chain, and m_dtMain and m_dtUri are set only after all four readers have
' succeeded.
Imports System.Text
Module MDL_LZ15_001

#Region "TYPE"

    ''' <summary>
    ''' Search conditions, read by the queries below through m_Joken. An empty HinCd or KanriNo
    ''' drops that filter. KikanFr and KikanTo bound the period only in Read_Rental. Fukumu_Hosyo
    ''' decides whether sales lines beyond GYO_SYU_FL 0 and 1 count in Read_NotRental's amount and
    ''' in Read_Rental_UriMeisai's rows.
    ''' </summary>
    Public Structure Joken
        Dim HinCd As String
        Dim KanriNo As String
        Dim KikanFr As String
        Dim KikanTo As String
        Dim Fukumu_Hosyo As Boolean
        ''' <summary>
        ''' Resets every condition to its unfiltered state. The empty strings make the &lt;&gt; ""
        ''' checks skip the HinCd and KanriNo clauses, and False keeps the GYO_SYU_FL 2 lines out.
        ''' </summary>
        Public Sub Initialize()
            HinCd = ""
            KanriNo = "" 'ADD 2021.02.01 企画№ＬＯＴ№検索対応
            KikanFr = ""
            KikanTo = ""
            Fukumu_Hosyo = False
        End Sub
    End Structure

#End Region

#Region "PUBLIC INSTANCE"

    '----- DataSet -----
    Public m_ds As New DataSet()      '複数テーブルを格納

    ''' <summary>
    ''' Set by GetData to the "main" table inside m_ds, or to an empty table when none came back.
    ''' The next GetData clears m_ds, but this field keeps pointing at the old table until it is
    ''' reassigned.
    ''' </summary>
    Public m_dtMain As DataTable
    ''' <summary>
    ''' Works like m_dtMain, for the sales detail lines read by Read_Rental_UriMeisai.
    ''' </summary>
    Public m_dtUri As DataTable

#End Region

#Region "PUBLIC METHOD"
    'データ取得
    Public Function GetData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim SS As New StringBuilder '処理概要
        ' Stays -255 unless every reader succeeds, so a negative result always comes with a reason
        ' in PO_ErrMsg.
        Dim rtn As Integer = -255

        Try
            ' Cleared first so that a message from an earlier call does not survive a successful
            ' one. Each reader also writes its own failure text into this same ByRef string.
            PO_ErrMsg = ""

            'データセットのクリア
            m_ds.Tables.Clear()

            'レンタルデータ取得
            If Read_Rental(PO_ErrMsg) < 0 Then GoTo PROC_EXIT

            'レンタル以外取得
            If Read_NotRental(PO_ErrMsg) < 0 Then GoTo PROC_EXIT

            '修理データ取得
            If ReadSyr(PO_ErrMsg) < 0 Then GoTo PROC_EXIT

            'レンタルの売上明細データ取得
            If Read_Rental_UriMeisai(PO_ErrMsg) < 0 Then GoTo PROC_EXIT

            ' The main table is never Nothing after a successful call; an empty table is used when
            ' m_ds has none.
            If m_ds.Tables("main") IsNot Nothing Then
                ' Reached only when all four reads returned 0, so a failed load leaves m_dtMain
                ' and m_dtUri as they were.
                m_dtMain = m_ds.Tables("main")
            Else
                m_dtMain = New DataTable
            End If

            ' The reader stores this table as "uriMeisai". The DataTableCollection lookup falls
            ' back to a case-insensitive match, so this lowercase name still finds it.
            If m_ds.Tables("urimeisai") IsNot Nothing Then
                m_dtUri = m_ds.Tables("urimeisai")
            Else
                m_dtUri = New DataTable
            End If

            rtn = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message gains the declaring type
            ' and the method name. rtn is not touched here, so an exception also returns -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

PROC_EXIT:
        Return rtn

    End Function

    '画面表示用レンタルデータ取得
    Public Function Read_Rental(ByRef PO_ErrMsg As String) As Integer
        ' Reads rental rows (HIN_SYU_BNR 101 and up) into "main" with DATA_TYPE '4'. The inner
        ' SYUKKA set turns each shipment and its D09 exchange chain into one row per item held.
        ' The outer query then adds names, ledger values and the last return date, and keeps only
        ' rows whose holding period touches KikanFr to KikanTo.
        Dim SS As New StringBuilder '処理概要
        Dim rtn As Integer = -255

        Try
            '初期処理
            PO_ErrMsg = ""
            SS.Length = 0

            SS.AppendLine("SELECT ")
            SS.AppendLine(" '4' AS DATA_TYPE, ") 'レンタルデータはdel_kbnを考慮しないため
            SS.AppendLine(" SYUKKA.JDATA_NO, ")
            SS.AppendLine(" SYUKKA.JMEI_SEQ, ")
            SS.AppendLine(" SYUKKA.JDATA_NO AS DATA_NO, ") 'Mainのdata_no対応
            SS.AppendLine(" IsNull(SYUKKA.SYUKKA_DATA_NO, 0) AS SYUKKA_DATA_NO, ") 'Mainの返品数取得用
            SS.AppendLine(" SYUKKA.HIN_CD, ")
            SS.AppendLine(" SYUKKA.KIKAKU AS KANRI_NO, ")
            SS.AppendLine(" HN.HIN_RM, ")
            SS.AppendLine(" IsNull(TP.SYUTOKU_YMD, '') AS SYUTOKU_YMD, ")
            SS.AppendLine(" IsNull(TP.SYUTOKU_KIN, 0) AS SYUTOKU_KIN, ") '今回は取得定価としてでしかほしくない
            SS.AppendLine(" IsNull(TP.TAIYO_NENSU,0) AS TAIYO_NENSU, ")
            SS.AppendLine(" TK.TOKSK_RM AS SAKI_NM, ")
            SS.AppendLine(" IsNull(HNS.HIN_SYU_BNR, 0) AS HIN_SYU_BNR, ")
            SS.AppendLine(" IsNull(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            SS.AppendLine(" SYUKKA.START_YMD, ")
            ' An exchange date from the inner set ends the period of the item that was swapped
            ' out. Otherwise the latest D13 return date for the order line is used, or '' when
            ' there is none.
            SS.AppendLine(" CASE WHEN SYUKKA.HENK_YMD = '' THEN ISNULL(HENK_MAXYMD.HENK_YMD, '') ELSE SYUKKA.HENK_YMD END AS HENK_YMD, ")
            ' Forced to 1 when an exchange ended the row. Otherwise it takes the shipment's own
            ' flag, or 0 when that is null.
            SS.AppendLine(" CASE WHEN SYUKKA.HENK_YMD = '' THEN IsNull(SYUKKA.HEN_SUMI_FL, 0) ELSE 1 END AS HEN_SUMI_FL, ")
            SS.AppendLine(" SYUKKA.KokanFl, ")
            SS.AppendLine(" SYUKKA.TANKA, ")
            ' KIN, SYR_KIN and KADO_NISSU are constants here so that this column list lines up
            ' with the other two queries that fill "main".
            SS.AppendLine(" 0 AS KIN, ")
            SS.AppendLine(" SYUKKA.JYU_NO, ")
            SS.AppendLine(" SYUKKA.URI_SUR AS SUR, ")
            SS.AppendLine(" 0 AS SYR_KIN, ")  'フィルタ属性追加対応
            SS.AppendLine(" JH.GENBA_NM1, ")
            SS.AppendLine(" 0 AS KADO_NISSU ")
            SS.AppendLine(" FROM ")

            '出荷データの作成
            SS.AppendLine("---追加Start ")
            SS.AppendLine(" ( SELECT ")
            SS.AppendLine("  D08.KAISYA_CD, ")
            SS.AppendLine("  D08.SYUKKA_DATA_NO, ")
            SS.AppendLine("  D08.JMEI_SEQ, ")
            SS.AppendLine("  D08.JDATA_NO, ")
            SS.AppendLine("  D08.TOKSK_CD, ")
            SS.AppendLine("  D08.HIN_SYU_CD, ")
            SS.AppendLine("  D08.TANKA, ")
            SS.AppendLine("  D08.HEN_SUMI_FL, ")
            SS.AppendLine("  D08.JYU_NO, ")
            SS.AppendLine("  D08.URI_SUR, ")
            SS.AppendLine("  CASE WHEN D09.SYUKKA_DATA_NO IS NULL THEN 0 ELSE 1 END AS KokanFl, ")
            SS.AppendLine("  CASE WHEN D09.SYUKKA_DATA_NO IS NULL THEN D08.HIN_CD ELSE D09.HIN_CD_MAE END AS HIN_CD, ")
            SS.AppendLine("  CASE WHEN D09.SYUKKA_DATA_NO IS NULL THEN D08.KIKAKU ELSE D09.KIKAKU_MAE END AS KIKAKU, ")
            SS.AppendLine("  D08.START_YMD, ")
            SS.AppendLine("  ISNULL(D09.KOKAN_YMD_ATO,'') AS HENK_YMD, ")
            SS.AppendLine("  CASE WHEN D09.SYUKKA_DATA_NO IS NULL THEN 0 ELSE 1 END AS HENK_SUR ")
            SS.AppendLine(" FROM ")
            SS.AppendLine("  D08_JYU_SYUKKA AS D08 ")
            SS.AppendLine("  LEFT JOIN D09_TANPIN_KOKAN AS D09 ON ")
            SS.AppendLine("  D08.SYUKKA_DATA_NO = D09.SYUKKA_DATA_NO AND ")
            SS.AppendLine("  D08.KAISYA_CD = D09.KAISYA_CD AND ")
            ' Only LINE_NO 1 is joined here, so this branch yields one row per shipment; later
            ' exchange lines come from the second branch.
            SS.AppendLine("  D09.LINE_NO = 1 ")
            SS.AppendLine(" WHERE ")
            ' The optional filters end in AND so that the fixed KAISYA_CD condition always closes
            ' the WHERE. They test the same CASE as the HIN_CD and KIKAKU columns, so they match
            ' the item the row shows. N'' makes the management number a Unicode literal.
            If m_Joken.HinCd <> "" Then SS.AppendLine(" (CASE WHEN D09.SYUKKA_DATA_NO IS NULL THEN D08.HIN_CD ELSE D09.HIN_CD_MAE END) = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            '2021.02.01 企画№ＬＯＴ№検索対応
            If m_Joken.KanriNo <> "" Then SS.AppendLine(" (CASE WHEN D09.SYUKKA_DATA_NO IS NULL THEN D08.KIKAKU ELSE D09.KIKAKU_MAE END) = N'" & SqlEsc(m_Joken.KanriNo) & "' AND ")
            SS.AppendLine(" D08.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            SS.AppendLine("  ")
            SS.AppendLine("UNION ALL  ")
            SS.AppendLine("  ")
            SS.AppendLine(" SELECT ")
            SS.AppendLine("  D08.KAISYA_CD, ")
            SS.AppendLine("  D08.SYUKKA_DATA_NO, ")
            SS.AppendLine("  D08.JMEI_SEQ, ")
            SS.AppendLine("  D08.JDATA_NO, ")
            SS.AppendLine("  D08.TOKSK_CD, ")
            SS.AppendLine("  D08.HIN_SYU_CD, ")
            SS.AppendLine("  D08.TANKA, ")
            SS.AppendLine("  D08.HEN_SUMI_FL, ")
            SS.AppendLine("  D08.JYU_NO, ")
            SS.AppendLine("  D08.URI_SUR, ")
            SS.AppendLine("  1 AS KokanFl, ")
            SS.AppendLine("  D09.HIN_CD_ATO AS HIN_CD, ")
            SS.AppendLine("  D09.KIKAKU_ATO AS KIKAKU, ")
            SS.AppendLine("  D09.KOKAN_YMD_ATO AS START_YMD, ")
            SS.AppendLine("  ISNULL(D09_1.KOKAN_YMD_ATO,'') AS HENK_YMD, ")
            SS.AppendLine("  CASE WHEN D09_1.SYUKKA_DATA_NO IS NULL THEN 0 ELSE 1 END AS HENK_SUR ")
            SS.AppendLine(" FROM ")
            SS.AppendLine("  D09_TANPIN_KOKAN AS D09 ")
            SS.AppendLine(" LEFT JOIN D08_JYU_SYUKKA AS D08 ON ")
            SS.AppendLine("  D08.SYUKKA_DATA_NO = D09.SYUKKA_DATA_NO AND ")
            SS.AppendLine("  D09.KAISYA_CD = D08.KAISYA_CD ")
            SS.AppendLine(" LEFT JOIN D09_TANPIN_KOKAN AS D09_1 ON ")
            SS.AppendLine("  D09_1.SYUKKA_DATA_NO = D09.SYUKKA_DATA_NO AND ")
            SS.AppendLine("  D09_1.LINE_NO  = (D09.LINE_NO + 1) AND ")
            SS.AppendLine("  D09_1.KAISYA_CD = D09.KAISYA_CD ")
            SS.AppendLine(" WHERE ")
            ' These filters test HIN_CD_ATO and KIKAKU_ATO because those are the item columns this
            ' branch returns.
            If m_Joken.HinCd <> "" Then SS.AppendLine(" D09.HIN_CD_ATO = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            '2021.02.01 企画№ＬＯＴ№検索対応
            If m_Joken.KanriNo <> "" Then SS.AppendLine(" D09.KIKAKU_ATO = N'" & SqlEsc(m_Joken.KanriNo) & "' AND ")
            SS.AppendLine(" D09.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            ' UNION ALL pairs columns by position. A new column must therefore be added to both
            ' branches at the same place.
            SS.AppendLine(") AS SYUKKA  ")
            SS.AppendLine("---追加END  ")
            SS.AppendLine("  ")

            '受注ヘッダの付加
            SS.AppendLine(" INNER JOIN D06_JYU_HD AS JH ON  ")
            ' The inner joins here drop any SYUKKA row that has no matching order header, active
            ' item (SIYO_KBN 1) or customer.
            SS.AppendLine(" JH.JDATA_NO = SYUKKA.JDATA_NO AND JH.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            '品番名、品種区分取得
            SS.AppendLine(" INNER JOIN M52_HIN AS HN ON  ")
            SS.AppendLine(" HN.SIYO_KBN = 1 AND ")
            SS.AppendLine(" HN.HIN_CD = SYUKKA.HIN_CD AND HN.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            '出荷先名の付加
            SS.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
            SS.AppendLine(" TK.TOKSK_CD = SYUKKA.TOKSK_CD AND TK.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            '品種項目マスタ：レンタルフラグの取得
            SS.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            ' This is a LEFT JOIN, but the later test on HIN_SYU_BNR rejects NULL. Rows without an
            ' M62 match are therefore dropped anyway.
            SS.AppendLine(" HNS.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND HNS.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            '品番単品マスタ：台帳取得
            SS.AppendLine(" LEFT JOIN M57_TANPIN AS TP ON  ")
            ' Ledger values are matched by item and management number. When no M57 row exists, the
            ' IsNull defaults in the select list apply.
            SS.AppendLine(" TP.HIN_CD = SYUKKA.HIN_CD AND ")
            SS.AppendLine(" TP.KANRI_NO = SYUKKA.KIKAKU AND ")
            SS.AppendLine(" TP.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            SS.AppendLine(" /*----------　最終返却日 ここから　----------*/ ")
            ' Gives the latest D13 return date per shipment line, joined back on JDATA_NO and
            ' JMEI_SEQ. Inside it, the HinCd and KanriNo filters are tested against the D08 item
            ' columns.
            SS.AppendLine(" LEFT JOIN ( SELECT ")
            SS.AppendLine(" SYUKKA1.SYUKKA_DATA_NO, SYUKKA1.JDATA_NO, SYUKKA1.JMEI_SEQ, ")
            SS.AppendLine(" MAX(HENK1.HENK_YMD) AS HENK_YMD ")
            SS.AppendLine(" FROM ")
            SS.AppendLine(" D13_URI_HENKYAK AS HENK1 ")
            SS.AppendLine(" INNER JOIN D08_JYU_SYUKKA AS SYUKKA1 ON ")
            SS.AppendLine(" SYUKKA1.SYUKKA_DATA_NO = HENK1.SYUKKA_DATA_NO AND SYUKKA1.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            '品番名、品種区分その１取得
            SS.AppendLine(" INNER JOIN M52_HIN AS HN1 ON  ")
            SS.AppendLine(" HN1.SIYO_KBN = 1 AND ")
            SS.AppendLine(" HN1.HIN_CD = SYUKKA1.HIN_CD AND HN1.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            SS.AppendLine(" WHERE ")
            If m_Joken.HinCd <> "" Then SS.AppendLine(" SYUKKA1.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            '2021.02.16 出荷・返却・売上データ抽出追加
            If m_Joken.KanriNo <> "" Then SS.AppendLine(" SYUKKA1.KIKAKU = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            SS.AppendLine(" HENK1.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            SS.AppendLine(" GROUP BY SYUKKA1.SYUKKA_DATA_NO, SYUKKA1.JDATA_NO, SYUKKA1.JMEI_SEQ ")
            SS.AppendLine(" ) AS HENK_MAXYMD ON ")
            SS.AppendLine(" HENK_MAXYMD.JDATA_NO = SYUKKA.JDATA_NO AND HENK_MAXYMD.JMEI_SEQ = SYUKKA.JMEI_SEQ ")
            SS.AppendLine(" /*----------　最終返却日 ここまで　----------*/ ")

            SS.AppendLine(" /*----------　返却数SUM ここから　----------*/ ")
            ' Sums D13 HENK_SUR per shipment line, joined on the same keys as HENK_MAXYMD.
            SS.AppendLine(" LEFT JOIN ( SELECT ")
            SS.AppendLine(" SYUKKA2.SYUKKA_DATA_NO, SYUKKA2.JDATA_NO, SYUKKA2.JMEI_SEQ, ")
            SS.AppendLine(" SUM(HENK2.HENK_SUR) AS HENK_SUR ")
            SS.AppendLine(" FROM ")
            SS.AppendLine(" D13_URI_HENKYAK AS HENK2 ")
            SS.AppendLine(" INNER JOIN D08_JYU_SYUKKA AS SYUKKA2 ON ")
            SS.AppendLine(" SYUKKA2.SYUKKA_DATA_NO = HENK2.SYUKKA_DATA_NO AND SYUKKA2.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            '品番名、品種区分その１取得
            SS.AppendLine(" INNER JOIN M52_HIN AS HN2 ON  ")
            SS.AppendLine(" HN2.SIYO_KBN = 1 AND ")
            SS.AppendLine(" HN2.HIN_CD = SYUKKA2.HIN_CD AND HN2.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            SS.AppendLine(" WHERE ")
            If m_Joken.HinCd <> "" Then SS.AppendLine(" SYUKKA2.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            '2021.02.16 出荷・返却・売上データ抽出追加
            If m_Joken.KanriNo <> "" Then SS.AppendLine(" SYUKKA2.KIKAKU = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            SS.AppendLine(" HENK2.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            SS.AppendLine(" GROUP BY SYUKKA2.SYUKKA_DATA_NO, SYUKKA2.JDATA_NO, SYUKKA2.JMEI_SEQ ")
            SS.AppendLine(" ) AS HENK_SUMSUR ON ")
            SS.AppendLine(" HENK_SUMSUR.JDATA_NO = SYUKKA.JDATA_NO AND HENK_SUMSUR.JMEI_SEQ = SYUKKA.JMEI_SEQ ")
            SS.AppendLine(" /*----------　返却数SUM ここまで　----------*/ ")

            SS.AppendLine(" WHERE ")
            'レンタル（101～199）取得
            SS.AppendLine(" HNS.HIN_SYU_BNR >= 101 AND ")

            ' A row is kept when any of three cases holds. The dates are compared as stored
            ' strings, as text.
            SS.AppendLine(" (")

            '期間FROにて出荷済
            SS.AppendLine(" (SYUKKA.START_YMD >= '" & SqlEsc(m_Joken.KikanFr) & "' AND")
            SS.AppendLine("  SYUKKA.START_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' ) OR ")

            '期間TO以前にて出荷済みで開始日がTO以前で返却されていない
            SS.AppendLine(" (SYUKKA.START_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' AND")
            SS.AppendLine("  (CASE WHEN SYUKKA.HENK_YMD = '' THEN IsNull(SYUKKA.HEN_SUMI_FL, 0) ELSE 1 END) = 0 ) OR ")


            '期間TO以前にて出荷済みで開始日がTO以前で返却されている
            SS.AppendLine(" ((CASE WHEN SYUKKA.HENK_YMD = '' THEN ISNULL(HENK_MAXYMD.HENK_YMD, '') ELSE SYUKKA.HENK_YMD END) >= '" & SqlEsc(m_Joken.KikanFr) & "' AND")
            SS.AppendLine("  (CASE WHEN SYUKKA.HENK_YMD = '' THEN ISNULL(HENK_MAXYMD.HENK_YMD, '') ELSE SYUKKA.HENK_YMD END) <= '" & SqlEsc(m_Joken.KikanTo) & "' ) ")
            SS.AppendLine(") AND ")

            ' These filters repeat the inner ones on the SYUKKA columns, which already hold the
            ' shown item for both branches.
            If m_Joken.HinCd <> "" Then SS.AppendLine(" SYUKKA.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            '2021.02.01 企画№ＬＯＴ№検索対応
            If m_Joken.KanriNo <> "" Then SS.AppendLine(" SYUKKA.KIKAKU = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            SS.AppendLine(" SYUKKA.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            'データ取得
            If gcnnMain.ExecuteAdapter(SS.ToString(), m_ds, "main") < 0 Then
                PO_ErrMsg = "出荷データの読み込みに失敗しました（ﾚﾝﾀﾙ）"
                GoTo PROC_EXIT
            End If

            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

PROC_EXIT:
        Return rtn

    End Function

    'レンタル以外取得
    Public Function Read_NotRental(ByRef PO_ErrMsg As String) As Integer
        ' Reads non-rental sales rows into "main" with DATA_TYPE '5'. These are rows with
        ' HIN_SYU_BNR below 101 and DENKU_CD '510' or '520', taken from D11 and D12. KikanFr and
        ' KikanTo are not applied in this query.
        Dim SS As New StringBuilder '処理概要
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""
            SS.Length = 0

            SS.AppendLine("SELECT ")
            SS.AppendLine(" '5' AS DATA_TYPE, ")
            SS.AppendLine(" B.JDATA_NO, ")
            SS.AppendLine(" B.JMEI_SEQ, ")
            SS.AppendLine(" H.DATA_NO AS DATA_NO, ")
            SS.AppendLine(" 0 AS SYUKKA_DATA_NO, ")
            SS.AppendLine(" B.HIN_CD, ")
            SS.AppendLine(" B.KIKAKU AS KANRI_NO, ")
            SS.AppendLine(" HN.HIN_RM, ")
            SS.AppendLine(" IsNull(TP.SYUTOKU_YMD, '') AS SYUTOKU_YMD, ")
            SS.AppendLine(" IsNull(TP.SYUTOKU_KIN, 0) AS SYUTOKU_KIN, ") '今回は取得定価としてでしかほしくない
            SS.AppendLine(" IsNull(TP.TAIYO_NENSU,0) AS TAIYO_NENSU, ")
            SS.AppendLine(" TK.TOKSK_RM AS SAKI_NM,")
            SS.AppendLine(" IsNull(HNS.HIN_SYU_BNR, 0) AS HIN_SYU_BNR, ")
            SS.AppendLine(" IsNull(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            ' HAIT_YMD fills START_YMD and HENK_YMD is '', so these rows carry the same date
            ' columns as the rental rows.
            SS.AppendLine(" H.HAIT_YMD AS START_YMD, ")
            SS.AppendLine(" '' AS HENK_YMD, ")
            SS.AppendLine(" B.TANKA, ")
            '保証を含める場合、売上データの売上明細データから保証金額を取得、明細番号１の同データから合算する
            If m_Joken.Fukumu_Hosyo Then
                SS.AppendLine(" (B.KIN + IsNull(B_Kihon.KIN,0) + IsNull(B_Hosyo.KIN,0)) AS KIN, ")
            Else
                SS.AppendLine(" (B.KIN + IsNull(B_Kihon.KIN,0)) AS KIN, ")
            End If
            SS.AppendLine(" H.JYU_NO, ")
            SS.AppendLine(" B.SUR, ")
            SS.AppendLine(" 0 AS SYR_KIN, ")  'フィルタ属性追加対応
            SS.AppendLine(" H.GENBA_NM1, ")
            SS.AppendLine(" 0 AS KokanFl, ")
            SS.AppendLine(" 0 AS KADO_NISSU ")
            SS.AppendLine("FROM ")

            '売上データ
            SS.AppendLine(" D11_URI_HD AS H ")
            ' GYO_SYU_FL 0 selects the main line of each detail. The 1 and 2 lines are attached to
            ' it below instead of being read as rows of their own.
            SS.AppendLine(" INNER JOIN D12_URI_BD AS B ON  B.DATA_NO = H.DATA_NO AND B.GYO_SYU_FL = 0 AND B.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            '売上データ：明細情報として基本を追加
            SS.AppendLine(" LEFT JOIN D12_URI_BD AS B_Kihon ON ")
            SS.AppendLine("  B_Kihon.GYO_SYU_FL = 1  AND ")
            SS.AppendLine("  B_Kihon.DATA_NO = B.DATA_NO AND ")
            SS.AppendLine("  B_Kihon.MEI_SEQ = B.MEI_SEQ AND ")
            SS.AppendLine("  B_Kihon.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            '売上データ：明細情報として保証情報取得
            If m_Joken.Fukumu_Hosyo Then
                SS.AppendLine(" LEFT JOIN D12_URI_BD AS B_Hosyo ON ")
                SS.AppendLine("  B_Hosyo.GYO_SYU_FL = 2  AND ")
                SS.AppendLine("  B_Hosyo.DATA_NO = B.DATA_NO AND ")
                SS.AppendLine("  B_Hosyo.MEI_SEQ = B.MEI_SEQ AND ")
                SS.AppendLine("  B_Hosyo.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            End If

            '品番名、品種区分その１取得
            SS.AppendLine(" INNER JOIN M52_HIN AS HN ON  ")
            SS.AppendLine(" HN.SIYO_KBN = 1 AND ")
            SS.AppendLine(" HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            '出荷先名の付加
            SS.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
            SS.AppendLine(" TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            '品種項目マスタ：レンタルフラグの取得
            SS.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            SS.AppendLine(" HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            '品番単品マスタの台帳取得
            SS.AppendLine(" LEFT JOIN M57_TANPIN AS TP ON  ")
            SS.AppendLine(" TP.HIN_CD = B.HIN_CD AND ")
            SS.AppendLine(" TP.KANRI_NO = B.KIKAKU AND ")
            SS.AppendLine(" TP.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            SS.AppendLine("WHERE")
            'レンタル（101～199）取得以外を出力
            SS.AppendLine(" HNS.HIN_SYU_BNR < 101 AND ")

            SS.AppendLine("( B.DENKU_CD = '510' OR ")
            SS.AppendLine(" B.DENKU_CD = '520' ) AND ")

            If m_Joken.HinCd <> "" Then SS.AppendLine(" B.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            '2021.02.01 企画№ＬＯＴ№検索対応
            If m_Joken.KanriNo <> "" Then SS.AppendLine(" B.KIKAKU = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            SS.AppendLine(" H.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            SS.AppendLine(" ORDER BY B.HIN_CD, H.START_YMD, H.JYU_NO, H.JMEI_SEQ, B.DATA_NO, B.MEI_SEQ ")

            'データ取得
            If gcnnMain.ExecuteAdapter(SS.ToString(), m_ds, "main") < 0 Then
                PO_ErrMsg = "売上データの読み込みに失敗しました(ﾚﾝﾀﾙ以外)"
                GoTo PROC_EXIT
            End If

            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

PROC_EXIT:
        Return rtn

    End Function

    '修理データの読み込み
    Public Function ReadSyr(ByRef PO_ErrMsg As String) As Integer
        ' Reads repair records from D61 into "main" with DATA_TYPE 'A' and leaves out rows whose
        ' SYURI_STATE is 0. The order and shipment keys are 0. The repair amount goes to SYR_KIN
        ' while KIN is 0, and NAIYOU fills GENBA_NM1 so the row fits the shared column list.
        ' HIN_SYU_BNR 0 keeps these rows below the rental range. No customer, product-kind or
        ' period condition is used here.
        Dim SS As New StringBuilder '処理概要
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""
            SS.Length = 0

            SS.AppendLine("SELECT")
            SS.AppendLine(" 'A' AS DATA_TYPE,")
            SS.AppendLine(" 0 AS JDATA_NO, ")
            SS.AppendLine(" 0 AS JMEI_SEQ, ")
            SS.AppendLine(" SR.DATA_NO, ")
            SS.AppendLine(" 0 AS SYUKKA_DATA_NO, ")
            SS.AppendLine(" SR.HIN_CD, ")
            SS.AppendLine(" SR.KIKAKU AS KANRI_NO, ")
            SS.AppendLine(" HN.HIN_RM, ")
            SS.AppendLine(" IsNull(TP.SYUTOKU_YMD, '') AS SYUTOKU_YMD, ")
            SS.AppendLine(" IsNull(TP.SYUTOKU_KIN, 0) AS SYUTOKU_KIN, ") '今回は取得定価としてでしかほしくない
            SS.AppendLine(" IsNull(TP.TAIYO_NENSU,0) AS TAIYO_NENSU, ")
            SS.AppendLine(" SR.SYRSK_NM1 AS SAKI_NM, ")
            SS.AppendLine(" SR.START_YMD, ")
            SS.AppendLine(" SR.END_YMD AS HENK_YMD, ") '入力で使用しないため、同じデータが入る
            SS.AppendLine(" 0 AS HIN_SYU_BNR, ")
            SS.AppendLine(" '修理' AS HIN_SYU_RM,")
            SS.AppendLine(" 0 AS TANKA, ")
            SS.AppendLine(" 0 AS KIN, ")
            SS.AppendLine(" '' AS JYU_NO, ")
            SS.AppendLine(" SR.SUR, ")
            SS.AppendLine(" SR.KIN AS SYR_KIN, ")
            SS.AppendLine(" SR.NAIYOU AS GENBA_NM1, ")
            SS.AppendLine(" 0 AS KokanFl, ")
            SS.AppendLine(" 0 AS KADO_NISSU ")
            SS.AppendLine("FROM ")
            SS.AppendLine(" D61_SYURI AS SR ")

            '品番名、品種区分その１取得
            SS.AppendLine(" INNER JOIN M52_HIN AS HN ON  ")
            SS.AppendLine(" HN.SIYO_KBN = 1 AND ")
            SS.AppendLine(" HN.HIN_CD = SR.HIN_CD AND HN.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            '品番単品マスタの台帳取得
            SS.AppendLine(" LEFT JOIN M57_TANPIN AS TP ON  ")
            SS.AppendLine(" TP.HIN_CD = SR.HIN_CD AND ")
            SS.AppendLine(" TP.KANRI_NO = SR.KIKAKU AND ")
            SS.AppendLine(" TP.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            SS.AppendLine("WHERE")
            '修理中（未）しか読み込まない
            SS.AppendLine(" SR.SYURI_STATE <> 0 AND ")

            '品番の指定
            If m_Joken.HinCd <> "" Then SS.AppendLine(" SR.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            '2021.02.16 出荷・返却・売上データ抽出追加
            If m_Joken.KanriNo <> "" Then SS.AppendLine(" SR.KIKAKU = N'" & SqlEsc(m_Joken.KanriNo) & "' AND")
            SS.AppendLine(" SR.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            'データ取得
            If gcnnMain.ExecuteAdapter(SS.ToString(), m_ds, "main") < 0 Then
                PO_ErrMsg = "修理データの読み込みに失敗しました"
                GoTo PROC_EXIT
            End If

            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

PROC_EXIT:
        Return rtn

    End Function

    'レンタルの場合の売上明細データを取得
    Public Function Read_Rental_UriMeisai(ByRef PO_ErrMsg As String) As Integer
        ' Reads sales detail lines into the table "uriMeisai". They carry JDATA_NO and JMEI_SEQ,
        ' the same keys as the rental rows in "main". No rental-range, DENKU_CD or period filter
        ' is applied.
        Dim SS As New StringBuilder '処理概要
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""
            SS.Length = 0

            SS.AppendLine("SELECT ")
            SS.AppendLine(" B.JDATA_NO, ")
            SS.AppendLine(" B.JMEI_SEQ, ")
            SS.AppendLine(" H.DEN_YMD, ")
            SS.AppendLine(" B.LINE_NO, ")
            SS.AppendLine(" B.SUR, ")
            SS.AppendLine(" B.ZEIOFF ")
            SS.AppendLine(" FROM ")

            '売上データ明細：実数をとる
            SS.AppendLine(" D12_URI_BD AS B   ")
            SS.AppendLine(" INNER JOIN D11_URI_HD AS H ON  ")
            SS.AppendLine(" H.DATA_NO = B.DATA_NO AND H.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            '品番名、品種区分その１取得
            SS.AppendLine(" INNER JOIN M52_HIN AS HN ON  ")
            SS.AppendLine(" HN.SIYO_KBN = 1 AND ")
            SS.AppendLine(" HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")

            SS.AppendLine(" WHERE ")
            '保証が含まれない場合で基本データ以外の場合
            If Not m_Joken.Fukumu_Hosyo Then
                SS.AppendLine(" B.GYO_SYU_FL IN (0,1) AND ")
            End If

            If m_Joken.HinCd <> "" Then SS.AppendLine(" B.HIN_CD = '" & SqlEsc(m_Joken.HinCd) & "' AND")
            '2021.02.01 企画№ＬＯＴ№検索対応
            If m_Joken.KanriNo <> "" Then SS.AppendLine(" B.KIKAKU = N'" & SqlEsc(m_Joken.KanriNo) & "' AND ")
            SS.AppendLine(" B.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")


            'データ取得
            If gcnnMain.ExecuteAdapter(SS.ToString(), m_ds, "uriMeisai") < 0 Then
                PO_ErrMsg = "売上明細データの読み込みに失敗しました"
                GoTo PROC_EXIT
            End If

            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

PROC_EXIT:
        Return rtn

    End Function

#End Region

#Region "PRIVATE METHOD"

    'SQL文字列リテラル用にシングルクォートをエスケープ
    Private Function SqlEsc(ByVal value As String) As String
        ' Doubles each single quote so the value stays inside its '...' literal; for example, a'b
        ' becomes a''b. Nothing returns an empty string, so the concatenation never fails on a
        ' null value.
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function

#End Region

End Module
