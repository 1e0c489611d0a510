' Builds the query for unshipped order lines, turns the chosen order rows into in-memory write
' lists, and writes those lists to the database in one transaction. MakeSqlRead returns the SELECT
' text, and the rows it yields supply the DataTable passed to MakeTourokuList and the dataset m_ds
' that Select_D07_JYU_BD_SubLine searches. MakeTourokuList fills four private lists: shipment
' records, order-line flag updates, sales slips with their body lines, and order-header counter
' updates. WriteDataToDb then consumes the lists in a fixed order under one transaction, and any
' failure or cancel rolls back. AddToSeiqSimChkLst separately gathers billing-close checks per
' billing destination into m_SeiqSimChk, using CheckSeiqSimeZumi.
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports System.Text
Imports System.Text.RegularExpressions

Module MDL_F32_001

    'データグリッドViewに連動するデータセット
    Public m_ds As DataSet

    '処理進捗画面
    Public m_frmSyori As FRM_COM09_001

    'CLS_D11_Uriクラスオブジェクト
    Public g_clsUri As CLS_D11_Uri

    'CLS_M23_Kaisyuクラスオブジェクト
    Public g_clsKaisyu As CLS_M23_Kaisyu

    '課税区分テーブル
    Public g_Kazei() As MDL_FK14.gtypFK14Kazei

    '伝区テーブル（売上）
    Public g_DenkuUriAll() As FK07.gtypFK07Denku

    '請求締めチェック用構造体
    Public m_SeiqSimChk As New typSeiqSimChk

    '消費税用商品種別（CM.SET_KEY = "119"のKEY_VALUE）
    Public g_sHinSyuCd_Zei As String = ""

    '伝票消費税行の品名
    Private Const C_DENPYOUZEI_HINMEI As String = "消費税"

    '処理概要
    Public Const C_NOTICE_0 As String = "データ登録内容の編集"
    ''' <summary>
    ''' The indexes 0 to 4 follow the EdtiData to UpdateJyuBd values of enmStepNo. That is also the
    ''' order in which WriteDataToDb performs the counter, shipment, sales and line-flag steps.
    ''' </summary>
    Public Const C_NOTICE_1 As String = "受注の更新カウンタの加算"
    Public Const C_NOTICE_2 As String = "出荷データの登録"
    Public Const C_NOTICE_3 As String = "売上データの登録"
    Public Const C_NOTICE_4 As String = "受注の出荷区分の更新"

    ''' <summary>
    ''' Filter for MakeSqlRead. A field left empty adds no condition, so after Initialize only the
    ''' fixed conditions and the company code apply.
    ''' </summary>
    Public Structure gtypSijiJoken
        Dim HAIT_YMD_Fr As String
        Dim HAIT_YMD_To As String
        Dim TAN_CD As String
        Dim JYU_NO As String
        Dim TOKSK_CD As String
        Dim GENBA_CD As String
        Dim JIGYOU_CD As String

        Sub Initialize()
            HAIT_YMD_Fr = ""
            HAIT_YMD_To = ""
            TAN_CD = ""
            JYU_NO = ""
            TOKSK_CD = ""
            GENBA_CD = ""
            JIGYOU_CD = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Result for one close date of one billing destination. At most one of WrnMsg and ErrMsg is
    ''' filled, from the message CheckSeiqSimeZumi returns.
    ''' </summary>
    Public Structure typSimeYmdChk
        Dim SIME_YMD As String
        Dim WrnMsg As String
        Dim ErrMsg As String
        Sub Initialize()
            SIME_YMD = ""
            WrnMsg = ""
            ErrMsg = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Per billing destination, the close-date fields copied from the first order row seen for it,
    ''' the distinct close dates already checked, and that destination's error and warning counts.
    ''' </summary>
    Public Structure typSeqskChk
        Dim SEQSK_CD As String
        Dim SEQSK_RM As String
        Dim SEIQ_SIM_YMD As String
        Dim SEIQ_KAKUTEI_YMD As String
        Dim SEIQ_FL As genmSeiqFl
        Dim SEK_PRN_FL As genmSekPrnFl
        Dim SimeYmdLst As List(Of typSimeYmdChk)
        Dim ErrCnt As Integer
        Dim WrnCnt As Integer
        Sub Initialize()
            SEQSK_CD = ""
            SEQSK_RM = ""
            SEIQ_SIM_YMD = ""
            SEIQ_KAKUTEI_YMD = ""
            SEIQ_FL = genmSeiqFl.Mi
            SEK_PRN_FL = genmSekPrnFl.Common
            SimeYmdLst = New List(Of typSimeYmdChk)
            SimeYmdLst.Clear()
            ErrCnt = 0
            WrnCnt = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Totals across all destinations. ErrCnt counts close dates that CheckSeiqSimeZumi rejected
    ''' with -100, and WrnCnt counts those that got 100.
    ''' </summary>
    Public Structure typSeiqSimChk
        Dim SeqskLst As List(Of typSeqskChk)
        Dim ErrCnt As Integer
        Dim WrnCnt As Integer
        Sub Initialize()
            SeqskLst = New List(Of typSeqskChk)
            SeqskLst.Clear()
            ErrCnt = 0
            WrnCnt = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Sales slips built by MakeList_UriHd_Hanbai_Ikkkatu, already renumbered and finished by
    ''' UpdateUriStruct. InsertUriDataFromList inserts them one slip at a time.
    ''' </summary>
    Private m_UriData_AddLst_Hanbai As New List(Of CLS_D11_Uri.gtypUriHd)
    ''' <summary>
    ''' One entry per order header, built by MakeTourokuList. It carries the CNTER value read with
    ''' the rows, which Lock_D06_JYU_HD receives.
    ''' </summary>
    Private m_JyuHd_UpdLst As New List(Of typJyuHdUpd)
    ''' <summary>
    ''' Filled by MakeList_Syukka. InsertSyukkaDataFromList writes each entry back after numbering
    ''' it, so after that step the entries carry their SYUKKA_DATA_NO.
    ''' </summary>
    Private m_SyukkaData_AddLst As New List(Of CLS_D11_Uri.gtypJyuSyukka)
    ''' <summary>
    ''' Filled by MakeList_JyuBd in table order. WriteDataToDb also walks it to update each header's
    ''' all-shipped flag once per run of equal JDATA_NO.
    ''' </summary>
    Private m_JyuBd_UpdLst As New List(Of typJyuBdUpd)

    ''' <summary>
    ''' Step numbers handed to the progress form. The two groups reuse 0 and 1, so DispJyuData and
    ''' UpdateJyuHd are the same value; WriteDataToDb passes DispJyuData for the counter step.
    ''' </summary>
    Public Enum enmStepNo
        ReadJyuData = 0
        DispJyuData = 1
        EdtiData = 0
        UpdateJyuHd = 1
        InsertSyukkaData = 2
        InsertUriData = 3
        UpdateJyuBd = 4
    End Enum
    Private Structure typJyuBdUpd
        Dim JDATA_NO As Integer
        Dim JMEI_SEQ As Integer
        Dim SYUKKA_FL As genmSyukkaFl
    End Structure
    ''' <summary>
    ''' CNTER is passed to Lock_D06_JYU_HD as read at selection time. When that call returns -100 or
    ''' -150, WriteDataToDb hands the code back to its caller.
    ''' </summary>
    Public Structure typJyuHdUpd
        Dim JDATA_NO As Integer
        Dim CNTER As Integer
    End Structure

    ''' <summary>
    ''' Builds the WHERE text once and uses it twice: inside the inline view that totals shipment
    ''' history, and in the outer query. The totals therefore cover only orders the outer query
    ''' returns. Each result row is one order-body line joined to its header, with the masters
    ''' attached by LEFT JOIN. Headers with no body line drop out through the INNER JOIN to D07.
    ''' </summary>
    Public Function MakeSqlRead(ByVal PI_SijiJoken As gtypSijiJoken) As String

        '現在の指示条件の抽出SQL(Where句以降)を生成
        Dim sBuf As New StringBuilder
        Dim sWhere As String

        sBuf.Length = 0
        '出荷全済フラグ=0（未出荷削除を含む）、出荷フラグ<>1（済み）、行番号＜消費税行番号、伝票区コード<>490（受注移動）
        sBuf.AppendLine(" D06.SYUKKA_ALL_FL = 0 AND ")
        ' Lines whose SYUKKA_FL already equals genmSyukkaFl.All are excluded, and so are lines
        ' numbered at or above gunyTAX_LAST_LINE_NO.
        sBuf.AppendLine(" D07.SYUKKA_FL <> " & genmSyukkaFl.All & " AND ")
        sBuf.AppendLine(" D07.LINE_NO < " & gunyTAX_LAST_LINE_NO & " AND ")
        sBuf.AppendLine(" D07.DENKU_CD <> '490' AND ")

        '配送年月日（自）
        If PI_SijiJoken.HAIT_YMD_Fr <> "" Then
            ' Doubling single quotes keeps the value inside its literal. HAIT_YMD is compared as a
            ' string, so From and To must use the same fixed-width form the column stores for the
            ' range to order correctly.
            sBuf.AppendLine(" D06.HAIT_YMD >= '" & PI_SijiJoken.HAIT_YMD_Fr.Replace("'", "''") & "' AND ")
        End If

        '配送年月日（至）
        If PI_SijiJoken.HAIT_YMD_To <> "" Then
            sBuf.AppendLine(" D06.HAIT_YMD <= '" & PI_SijiJoken.HAIT_YMD_To.Replace("'", "''") & "' AND ")
        End If

        '担当者
        If PI_SijiJoken.TAN_CD <> "" Then
            sBuf.AppendLine(" D06.TAN_CD = '" & PI_SijiJoken.TAN_CD.Replace("'", "''") & "' AND ")
        End If

        '受注№
        If PI_SijiJoken.JYU_NO <> "" Then
            ' The order number is trimmed and left-padded to 9 characters before comparison; for
            ' example "123" becomes six spaces followed by "123".
            sBuf.AppendLine(" D06.JYU_NO = '" & PI_SijiJoken.JYU_NO.Trim.PadLeft(9).Replace("'", "''") & "' AND ")
        End If

        '得意先
        If PI_SijiJoken.TOKSK_CD <> "" Then
            sBuf.AppendLine(" D06.TOKSK_CD = '" & PI_SijiJoken.TOKSK_CD.Replace("'", "''") & "' AND ")
        End If

        '現場
        If PI_SijiJoken.GENBA_CD <> "" Then
            sBuf.AppendLine(" D06.GENBA_CD = '" & PI_SijiJoken.GENBA_CD.Replace("'", "''") & "' AND ")
        End If

        '事業
        If PI_SijiJoken.JIGYOU_CD <> "" Then
            sBuf.AppendLine(" D06.JIGYOU_CD = '" & PI_SijiJoken.JIGYOU_CD.Replace("'", "''") & "' AND ")
        End If

        '会社コード
        sBuf.AppendLine(" D06.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' Saved before sBuf is cleared, because the same text is appended again inside the inline
        ' view and after the outer FROM.
        sWhere = sBuf.ToString


        'ＳＱＬの構築
        sBuf.Length = 0
        sBuf.AppendLine("SELECT ")
        sBuf.AppendLine(" D06.KAISYA_CD, ")
        sBuf.AppendLine(" D06.JDATA_NO, ")
        sBuf.AppendLine(" D06.JYU_NO, ")
        sBuf.AppendLine(" D06.SETL_YMD, ")
        sBuf.AppendLine(" D06.DEN_YMD, ")
        sBuf.AppendLine(" D06.START_YMD, ")
        sBuf.AppendLine(" D06.HAIT_YMD, ")
        sBuf.AppendLine(" D06.HAIT_TIME, ")
        sBuf.AppendLine(" D06.TOKSK_CD, ")
        sBuf.AppendLine(" D06.TOKSK_NM1, ")
        sBuf.AppendLine(" D06.TOKSK_NM2, ")
        sBuf.AppendLine(" D06.GENBA_CD, ")
        sBuf.AppendLine(" D06.GENBA_NM1, ")
        sBuf.AppendLine(" D06.GENBA_NM2, ")
        sBuf.AppendLine(" D06.TELNO, ")
        sBuf.AppendLine(" D06.GOTANTOU, ")
        sBuf.AppendLine(" D06.TOKSK_TNO, ")
        sBuf.AppendLine(" D06.GENKAKE_FL, ")
        sBuf.AppendLine(" D06.SIME_TYPE, ")
        sBuf.AppendLine(" D06.TAX_PROC_FL, ")
        sBuf.AppendLine(" D06.TAN_CD, ")
        sBuf.AppendLine(" D06.BUKA_CD, ")
        sBuf.AppendLine(" D06.JIGYOU_CD, ")
        sBuf.AppendLine(" D06.KENMEI, ")
        sBuf.AppendLine(" D06.TEKI_CD, ")
        sBuf.AppendLine(" D06.TEKI_NM, ")
        sBuf.AppendLine(" D06.MEMO, ")
        sBuf.AppendLine(" D06.CHECK_FL, ")
        sBuf.AppendLine(" D06.DENHA_FL, ")
        sBuf.AppendLine(" D06.HOSYO_FROM_FL, ")
        sBuf.AppendLine(" D06.TRK_YMD, ")
        sBuf.AppendLine(" D06.MNT_YMD, ")
        sBuf.AppendLine(" D06.CHG_YMD, ")
        sBuf.AppendLine(" D06.INPMAN, ")
        sBuf.AppendLine(" D06.CNTER, ")
        sBuf.AppendLine(" M32.TOKSK_RM AS M32_TOKSK_RM, ")
        sBuf.AppendLine(" M32.SEQSK_CD AS M32_SEQSK_CD, ")
        sBuf.AppendLine(" M32.EIG_TNT_CD AS M32_EIG_TNT_CD, ")
        sBuf.AppendLine(" M32.TKA_SYURUI AS M32_TKA_SYURUI, ")
        sBuf.AppendLine(" M32.TKA_KAKE_RATE AS M32_TKA_KAKE_RATE, ")
        sBuf.AppendLine(" M32.TKA_SYURUI_RENT AS M32_TKA_SYURUI_RENT, ")
        sBuf.AppendLine(" M32.TKA_KAKE_RATE_RENT AS M32_TKA_KAKE_RATE_RENT, ")
        sBuf.AppendLine(" M32.NHN_PRN_FL AS M32_NHN_PRN_FL, ")
        sBuf.AppendLine(" M32.KNG_HSU_FL AS M32_KNG_HSU_FL, ")
        sBuf.AppendLine(" M32.TAX_HSU_FL AS M32_TAX_HSU_FL, ")
        sBuf.AppendLine(" M32.SIYO_KBN AS M32_SIYO_KBN, ")
        sBuf.AppendLine(" M32.CNTER AS M32_CNTER, ")
        ' The query returns an empty string here. SetUriHdStruct_Common and AddToSeiqSimChkLst
        ' read this column as the close date, so any value they use must be written to the row
        ' after loading.
        sBuf.AppendLine(" '' AS CALC_SIME_YMD, ")
        sBuf.AppendLine(" M32S.TOKSK_RM AS M32S_TOKSK_RM, ")
        sBuf.AppendLine(" M32S.SEK_PRN_FL AS M32S_SEK_PRN_FL, ")
        sBuf.AppendLine(" M32S.SEIQ_SIM_YMD AS M32S_SEIQ_SIM_YMD, ")
        sBuf.AppendLine(" M32S.SEIQ_KAKUTEI_YMD AS M32S_SEIQ_KAKUTEI_YMD, ")
        sBuf.AppendLine(" M32S.SEIQ_FL AS M32S_SEIQ_FL, ")
        sBuf.AppendLine(" M32S.KAISYU_CD_TUDO AS M32S_KAISYU_CD_TUDO, ")
        sBuf.AppendLine(" M32S.SIME_YMD1 AS M32S_SIME_YMD1, ")
        sBuf.AppendLine(" M32S.KAISYU_CD1 AS M32S_KAISYU_CD1, ")
        sBuf.AppendLine(" M32S.CHUKET_MD AS M32S_CHUKET_MD, ")
        sBuf.AppendLine(" M32S.CHUKET_KAISYU_CD AS M32S_CHUKET_KAISYU_CD, ")
        sBuf.AppendLine(" M32S.HONKET_MD AS M32S_HONKET_MD, ")
        sBuf.AppendLine(" M32S.HONKET_KAISYU_CD AS M32S_HONKET_KAISYU_CD, ")
        sBuf.AppendLine(" M32S.SIYO_KBN AS M32S_SIYO_KBN, ")
        ' A missing site master row is reported as genmSiyoKbn.Siyou instead of NULL.
        sBuf.AppendLine(" ISNULL(M33.SIYO_KBN, " & genmSiyoKbn.Siyou & ") AS M33_SIYO_KBN, ")
        sBuf.AppendLine(" ISNULL(M29.TAN_RM, '') AS M29_TAN_RM, ")
        sBuf.AppendLine(" D07.JMEI_SEQ, ")
        sBuf.AppendLine(" D07.LINE_NO, ")
        sBuf.AppendLine(" D07.GYO_SYU_FL, ")
        sBuf.AppendLine(" D07.DENKU_CD, ")
        sBuf.AppendLine(" D07.SYUKKA_FL, ")
        sBuf.AppendLine(" D07.SOUKO_CD, ")
        sBuf.AppendLine(" D07.HIN_CD, ")
        sBuf.AppendLine(" D07.HIN_NM1, ")
        sBuf.AppendLine(" D07.KIKAKU, ")
        sBuf.AppendLine(" D07.HIN_SYU_CD, ")
        sBuf.AppendLine(" D07.KAZEI_CD, ")
        sBuf.AppendLine(" D07.ZEIRIT, ")
        sBuf.AppendLine(" D07.SUR, ")
        sBuf.AppendLine(" D07.TANI_NM, ")
        sBuf.AppendLine(" D07.TANKA, ")
        sBuf.AppendLine(" D07.TANKA_HIWARI, ")
        sBuf.AppendLine(" D07.KIN, ")
        sBuf.AppendLine(" D07.ZEIOFF, ")
        sBuf.AppendLine(" D07.ZEI, ")
        sBuf.AppendLine(" D07.IKKATUZEI, ")
        sBuf.AppendLine(" D07.GENTANKA, ")
        sBuf.AppendLine(" D07.GENTANKA_HIWARI, ")
        sBuf.AppendLine(" D07.GENKA, ")
        sBuf.AppendLine(" D07.GEN_ZEIOFF, ")
        sBuf.AppendLine(" D07.GEN_ZEI, ")
        sBuf.AppendLine(" D07.HAIT_KBN, ")
        sBuf.AppendLine(" D07.HENK_KBN, ")
        sBuf.AppendLine(" D07.HENK_YMD, ")
        sBuf.AppendLine(" D07.TUKISU, ")
        sBuf.AppendLine(" D07.NISSU, ")
        sBuf.AppendLine(" D07.BIKOU, ")
        sBuf.AppendLine(" D07.ODOMETER_START, ")
        sBuf.AppendLine(" D07.SIRSK_CD, ")
        sBuf.AppendLine(" D07.CHECK_MK, ")
        sBuf.AppendLine(" ISNULL(C06.DENKU_RM, '') AS C06_DENKU_RM, ")
        sBuf.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS M50_SOUKO_RM, ")
        sBuf.AppendLine(" ISNULL(M62.HIN_SYU_RM, '') AS M62_HIN_SYU_RM, ")
        ' A line whose product kind is not in M62 gets the Zaiko classification. This column
        ' decides every classification branch in MakeList_Syukka and
        ' MakeList_UriHd_Hanbai_Ikkkatu, so the default changes which lists a line lands in.
        sBuf.AppendLine(" ISNULL(M62.HIN_SYU_BNR, " & genmHinSyuBnr.Zaiko & ") AS M62_HIN_SYU_BNR, ")
        sBuf.AppendLine(" ISNULL(M01.KAZEI_RM, '') AS M01_KAZEI_RM, ")
        sBuf.AppendLine(" ISNULL(M42.SIRSK_RM, '') AS M42_SIRSK_RM, ")
        sBuf.AppendLine(" ISNULL(M52.KAZEI_URICD, '') AS M52_KAZEI_URICD, ")
        sBuf.AppendLine(" ISNULL(M52.KAZEI_SIRCD, '') AS M52_KAZEI_SIRCD, ")
        sBuf.AppendLine(" ISNULL(M52.KAZEI_URICD_HOSYO, '') AS M52_KAZEI_URICD_HOSYO, ")
        ' Without a product master row, the compensation type defaults to Tuki and the rate to 0.
        ' In SetUriBdStruct_Ikkatu such a line gets monthly compensation of 0.
        sBuf.AppendLine(" ISNULL(M52.HOSYO_TYPE_FL, " & genmHosyouType.Tuki & ") AS M52_HOSYO_TYPE_FL, ")
        sBuf.AppendLine(" ISNULL(M52.HOSYO_RITU, 0) AS M52_HOSYO_RITU, ")
        sBuf.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI, 0) AS M52_HGEN_TNK_NUKI, ")
        sBuf.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_RENT, 0) AS M52_HGEN_TNK_NUKI_RENT, ")
        sBuf.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_HI, 0) AS M52_HGEN_TNK_NUKI_HI, ")
        sBuf.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_TUKI, 0) AS M52_HGEN_TNK_NUKI_TUKI, ")
        sBuf.AppendLine(" ISNULL(M52.HURI_TNK_NUKI_KIHON, 0) AS M52_HURI_TNK_NUKI_KIHON, ")
        sBuf.AppendLine(" ISNULL(M52.MESSON_TNK_NUKI, 0) AS M52_MESSON_TNK_NUKI, ")
        sBuf.AppendLine(" ISNULL(M52.TANI_JUR, 0) AS M52_TANI_JUR, ")
        sBuf.AppendLine(" ISNULL(M52.ZAIKO_YOUHI, " & genmZaikoYouhi.Tujyou & ") AS M52_ZAIKO_YOUHI, ")
        sBuf.AppendLine(" ISNULL(M52.GENKA_HOU, " & genmGenkaHou.Penden & ") AS M52_GENKA_HOU, ")
        sBuf.AppendLine(" ISNULL(M52.TANPIN_FL, 0) AS M52_TANPIN_FL, ")
        ' Lines with no shipment history get 0 count, quantity and amount instead of NULL.
        sBuf.AppendLine(" ISNULL(D08_G.SyukkaCnt, 0) AS SyukkaCnt, ")
        sBuf.AppendLine(" ISNULL(D08_G.SyukkaSur, 0) AS SyukkaSur, ")
        sBuf.AppendLine(" ISNULL(D08_G.SyukkaKin, 0) AS SyukkaKin ")

        sBuf.AppendLine("FROM ")
        sBuf.AppendLine(" D06_JYU_HD AS D06 ")
        sBuf.AppendLine(" LEFT JOIN M32_TOKSK AS M32 ON ")
        sBuf.AppendLine("   M32.TOKSK_CD = D06.TOKSK_CD AND ")
        sBuf.AppendLine("   M32.KAISYA_CD = '" & gstrKaiCd & "'")
        ' Second copy of the customer master, reached through the customer's SEQSK_CD. It supplies
        ' the billing destination's close dates, print flag and collection codes that are copied
        ' into typSeqskChk and the slip header.
        sBuf.AppendLine(" LEFT JOIN M32_TOKSK AS M32S ON ")
        sBuf.AppendLine("   M32S.TOKSK_CD = M32.SEQSK_CD AND ")
        sBuf.AppendLine("   M32S.KAISYA_CD = '" & gstrKaiCd & "'")
        sBuf.AppendLine(" LEFT JOIN M33_GENBA AS M33 ON ")
        sBuf.AppendLine("   M33.TOKSK_CD = D06.TOKSK_CD AND ")
        sBuf.AppendLine("   M33.GENBA_CD = D06.GENBA_CD AND ")
        sBuf.AppendLine("   M33.KAISYA_CD = '" & gstrKaiCd & "'")
        sBuf.AppendLine(" LEFT JOIN M29_TANTO AS M29 ON ")
        sBuf.AppendLine("   M29.TAN_CD = D06.TAN_CD AND ")
        sBuf.AppendLine("   M29.KAISYA_CD = '" & gstrKaiCd & "'")
        sBuf.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
        sBuf.AppendLine("   D07.JDATA_NO = D06.JDATA_NO AND ")
        sBuf.AppendLine("   D07.KAISYA_CD = '" & gstrKaiCd & "'")
        sBuf.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
        sBuf.AppendLine("   C06.DENKU_CD = D07.DENKU_CD AND ")
        sBuf.AppendLine("   C06.KAISYA_CD = '" & gstrKaiCd & "'")
        sBuf.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
        sBuf.AppendLine("   M50.SOUKO_CD = D07.SOUKO_CD AND ")
        sBuf.AppendLine("   M50.KAISYA_CD = '" & gstrKaiCd & "'")
        sBuf.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
        sBuf.AppendLine("   M62.HIN_SYU_CD = D07.HIN_SYU_CD AND ")
        sBuf.AppendLine("   M62.KAISYA_CD = '" & gstrKaiCd & "'")
        sBuf.AppendLine(" LEFT JOIN M01_KAZEI_HD AS M01 ON ")
        sBuf.AppendLine("  (D07.KAZEI_CD = M01.KAZEI) ")
        sBuf.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON ")
        sBuf.AppendLine("   M42.SIRSK_CD = D07.SIRSK_CD AND ")
        sBuf.AppendLine("   M42.KAISYA_CD = '" & gstrKaiCd & "'")
        sBuf.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        sBuf.AppendLine("   M52.HIN_CD = D07.HIN_CD AND ")
        sBuf.AppendLine("   M52.KAISYA_CD = '" & gstrKaiCd & "'")

        '受注出荷履歴から集計値を求めるインライン・ビュー
        sBuf.AppendLine(" LEFT JOIN ")
        sBuf.AppendLine("  (")
        sBuf.AppendLine()
        sBuf.AppendLine("--- 受注出荷履歴_集計 ")
        sBuf.AppendLine("SELECT ")
        sBuf.AppendLine(" D07.JDATA_NO, D07.JMEI_SEQ, ")
        sBuf.AppendLine(" COUNT(D08.SYUKKA_DATA_NO) AS SyukkaCnt, ")
        sBuf.AppendLine(" SUM(D08.URI_SUR) AS SyukkaSur, ")
        sBuf.AppendLine(" SUM(D08.URI_KIN) AS SyukkaKin ")
        sBuf.AppendLine("FROM ")
        sBuf.AppendLine(" D06_JYU_HD AS D06 ")
        sBuf.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
        sBuf.AppendLine("   D07.JDATA_NO = D06.JDATA_NO AND ")
        sBuf.AppendLine("   D07.GYO_SYU_FL = " & genmGyoSyuFl.Honline & " AND ")
        sBuf.AppendLine("   D07.KAISYA_CD = '" & gstrKaiCd & "'")
        sBuf.AppendLine(" INNER JOIN D08_JYU_SYUKKA AS D08 ON ")
        sBuf.AppendLine("   D08.JDATA_NO = D07.JDATA_NO AND ")
        sBuf.AppendLine("   D08.JMEI_SEQ = D07.JMEI_SEQ AND ")
        sBuf.AppendLine("   D08.KAISYA_CD = '" & gstrKaiCd & "' ")
        sBuf.AppendLine("WHERE ")
        sBuf.AppendLine(sWhere)
        sBuf.AppendLine("GROUP BY ")
        ' GYO_SYU_FL is fixed to one value by the join above, so grouping by it still yields one
        ' row per JDATA_NO and JMEI_SEQ.
        sBuf.AppendLine(" D07.JDATA_NO, D07.JMEI_SEQ, D07.GYO_SYU_FL ")
        sBuf.AppendLine()
        sBuf.AppendLine("  ) AS D08_G ON ")
        sBuf.AppendLine("   D07.JDATA_NO = D08_G.JDATA_NO AND ")
        sBuf.AppendLine("   D07.JMEI_SEQ = D08_G.JMEI_SEQ ")

        sBuf.AppendLine("WHERE ")
        sBuf.AppendLine(sWhere)

        sBuf.AppendLine("ORDER BY ")
        ' All rows of one JDATA_NO come out together, because its header fixes HAIT_YMD and
        ' DEN_YMD. MakeTourokuList, MakeList_UriHd_Hanbai_Ikkkatu and the header loop in
        ' WriteDataToDb detect a new slip only by comparing each row with the previous one, so
        ' they depend on this grouping.
        sBuf.AppendLine(" D06.HAIT_YMD, D06.DEN_YMD, D06.JDATA_NO, ")
        sBuf.AppendLine(" D07.LINE_NO, D07.JMEI_SEQ, D07.GYO_SYU_FL ")

        Return sBuf.ToString
    End Function

    ''' <summary>
    ''' Writes every list built by MakeTourokuList inside one transaction, in this order: header
    ''' counters, shipments, sales slips, line flags, header all-shipped flags, then commit. It
    ''' returns RTN_OK, 100 on cancel, -100 or -150 from the lock or slip insert, and -255
    ''' otherwise. PO_ErrMsg explains any non-zero result.
    ''' </summary>
    Public Function WriteDataToDb(ByVal PI_OwnerForm As Form, _
                        ByRef PO_SokudenMark As Decimal, _
                        ByRef PO_ErrMsg As String, _
                        ByRef PO_SaiWrnMsg As String) As Integer

        Dim lngSts As Integer
        Dim strSysTime As String
        Dim blnBeginTran As Boolean

        '戻り値= 0：データ登録 , 100：ユーザーにより中止, -100,-150：更新対象のレコードのエラー,
        '        -255：エラー
        WriteDataToDb = -255

        Try
            PO_SokudenMark = 0
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""
            ' The mark is the current local time as a 17-digit yyyyMMddHHmmssfff number. It is
            ' computed again after BeginTrans, and that later value is the one stamped on
            ' shipments and slips.
            PO_SokudenMark = CDec(Now.ToString("yyyyMMddHHmmssfff", System.Globalization.DateTimeFormatInfo.InvariantInfo))

            'トランザクション開始
            If gcnnMain.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            ' From here on, Finally rolls back on every exit that does not pass the commit,
            ' including cancel and exceptions.
            blnBeginTran = True

            PO_SokudenMark = CDec(Now.ToString("yyyyMMddHHmmssfff", System.Globalization.DateTimeFormatInfo.InvariantInfo))
            ' A single server time is used as the maintenance date for every record in the run.
            strSysTime = gcnnMain.GetSvrTime(False)

            '受注の更新カウンタの加算
            lngSts = UpdateJyuHdCnterFromList(enmStepNo.DispJyuData, PO_ErrMsg)
            If lngSts <> RTN_OK Then
                ' Only these codes are passed to the caller. Any other failure leaves the result
                ' at -255 with PO_ErrMsg set by the step.
                If lngSts = -150 OrElse lngSts = -100 OrElse lngSts = 100 Then
                    'ユーザーにより中止 , -150：更新対象のレコードが存在しない
                    WriteDataToDb = lngSts
                End If
                Exit Function
            End If

            '出荷データ個数分ループ {
            '出荷データの登録
            lngSts = InsertSyukkaDataFromList(enmStepNo.InsertSyukkaData, strSysTime, PO_SokudenMark, PO_ErrMsg)
            ' This step returns only RTN_OK, 100 or -255, so only the cancel code is passed
            ' through.
            If lngSts <> RTN_OK Then
                If lngSts = 100 Then
                    WriteDataToDb = lngSts
                End If
                Exit Function
            End If
            '} 出荷データ個数分ループ

            '売上データ行数分ループ {
            '売上データの登録
            lngSts = InsertUriDataFromList(enmStepNo.InsertUriData, strSysTime, PO_SokudenMark, PO_ErrMsg, PO_SaiWrnMsg)
            If lngSts <> RTN_OK Then
                If lngSts = -150 OrElse lngSts = -100 OrElse lngSts = 100 Then
                    'ユーザーにより中止 , -150：更新対象のレコードが存在しない
                    WriteDataToDb = lngSts
                End If
                Exit Function
            End If
            '} 売上データ行数分ループ

            ' '売上データ１伝票分ループ {
            '受注の出荷区分の更新
            lngSts = UpdateJyuBdSyukkaFlFromList(enmStepNo.UpdateJyuBd, strSysTime, PO_ErrMsg)
            If lngSts <> RTN_OK Then
                If lngSts = 100 Then
                    WriteDataToDb = lngSts
                End If
                Exit Function
            End If
            Dim i As Integer
            ' The flag is updated once per run of equal JDATA_NO. For example, lines of orders 5,
            ' 5, 7 give calls for 5 and 7, and an order that reappears after another order is
            ' updated again.
            For i = 0 To m_JyuBd_UpdLst.Count - 1
                If i = 0 OrElse m_JyuBd_UpdLst(i - 1).JDATA_NO <> m_JyuBd_UpdLst(i).JDATA_NO Then
                    lngSts = g_clsUri.Update_D06_JYU_HD_SyukkaAllFl(gstrKaiCd, _
                                                                m_JyuBd_UpdLst(i).JDATA_NO, _
                                                                strSysTime, _
                                                                PO_ErrMsg)
                    If lngSts <> RTN_OK Then
                        ' A failure here returns -255 whatever code Update_D06_JYU_HD_SyukkaAllFl
                        ' gave, and Finally rolls everything back.
                        Exit Function
                    End If
                End If
            Next
            ' '} 売上データ１伝票分ループ

            'コミット
            If gcnnMain.Commit() <> RTN_OK Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Function
            End If
            ' The flag is cleared before returning so that Finally does not roll back work that is
            ' already committed.
            blnBeginTran = False

            Return RTN_OK

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this module
            ' and method after the exception text. The other methods build their messages the same
            ' way.
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                       SF.GetMethod.Name
        Finally
            If blnBeginTran = True Then
                gcnnMain.RollBack()
                blnBeginTran = False
            End If
        End Try

    End Function

    ''' <summary>
    ''' Cost amount for sales lines. Only sales codes 510 and 520 produce a value: the bulk
    ''' daily-close rental multiplies quantity by days and cost price, and every other
    ''' classification multiplies quantity by cost price. For example, 3 × 2 days × 500 gives 3000.
    ''' Rounding always uses UpDown rather than the customer's amount flag. Other codes return 0.
    ''' </summary>
    Private Function AutoCalc_Genka(ByVal PI_DenkuCd As String, _
                                    ByVal PI_HinSyuBnr As genmHinSyuBnr, _
                                    ByVal PI_Sur As Decimal, _
                                    ByVal PI_Gentanka As Decimal, _
                                    ByVal PI_Nissu As Decimal _
                                    ) As Decimal

        '原価額を計算

        Dim sMsg As String = ""
        Dim bOverFlow As Boolean = False
        Dim dcmRtn As Decimal = 0

        Try
            ' Classification values of 111 and above are refused. Exit Try leads to Finally, which
            ' shows the message, and the method returns 0 without signalling an error to the
            ' caller.
            If PI_HinSyuBnr >= 111 Then
                dcmRtn = 0
                sMsg = "一括ではないレンタルの商品種別分類が指定されています"
                Exit Try
            End If

            Select Case PI_DenkuCd
                Case "510", "520"
                    '在庫品／商品／仮伝票
                    Select Case PI_HinSyuBnr
                        Case genmHinSyuBnr.Rent_HigimeIkkatu
                            dcmRtn = COM07_RoundDecimal(PI_Sur * PI_Nissu * PI_Gentanka, 0, Com07_RoundKbn.UpDown, True)
                        Case Else
                            dcmRtn = COM07_RoundDecimal(PI_Sur * PI_Gentanka, 0, Com07_RoundKbn.UpDown, True)
                    End Select
            End Select

            ' Results outside ±99,999,999,999 (eleven digits) count as overflow, the same as an
            ' OverflowException from the multiplication.
            If dcmRtn < -99999999999D OrElse dcmRtn > 99999999999D Then bOverFlow = True

        Catch exOvf As OverflowException
            bOverFlow = True

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                   SF.GetMethod.Name

        Finally
            ' Overflow replaces any other message with its own, and the result becomes 0. The box
            ' is modal, and the caller carries on with 0 either way.
            If bOverFlow = True Then
                dcmRtn = 0
                sMsg = "原価の自動計算でオーバーフローしました。"
            End If
            If sMsg <> "" Then
                MessageBox.Show(sMsg, "一括出荷処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return dcmRtn

    End Function
    ''' <summary>
    ''' Sales amount per line. The sales code selects the formula: 510/520 follow the classification
    ''' like AutoCalc_Genka, 512/522 multiply by days only when days are non-zero, and 513/523
    ''' multiply quantity by unit price. For example, 512 with quantity 2, 3 days and price 1000
    ''' gives 6000, and with 0 days gives 2000. Rounding uses the customer's amount flag.
    ''' </summary>
    Private Function AutoCalc_Kin(ByVal PI_DenkuCd As String, _
                                  ByVal PI_HinSyuBnr As genmHinSyuBnr, _
                                  ByVal PI_Sur As Decimal, _
                                  ByVal PI_Tanka As Decimal, _
                                  ByVal PI_Nissu As Decimal, _
                                  ByVal PI_KngHsuFl As genmKngHsuFl _
                                  ) As Decimal

        '金額を計算

        Dim sMsg As String = ""
        Dim bOverFlow As Boolean = False
        Dim dcmRtn As Decimal = 0

        Try
            ' This check runs before the sales code is looked at, so a classification of 111 or
            ' more returns 0 for every sales code.
            If PI_HinSyuBnr >= 111 Then
                dcmRtn = 0
                sMsg = "一括ではないレンタルの商品種別分類が指定されています"
                Exit Try
            End If

            Select Case PI_DenkuCd
                Case "510", "520"
                    '在庫品／商品／仮伝票
                    Select Case PI_HinSyuBnr
                        Case genmHinSyuBnr.Rent_HigimeIkkatu
                            ' The customer's rounding flag is cast to Com07_RoundKbn by its
                            ' numeric value, so the two enums must keep matching values.
                            dcmRtn = COM07_RoundDecimal(PI_Sur * PI_Nissu * PI_Tanka, 0, CType(PI_KngHsuFl, Com07_RoundKbn), True)
                        Case Else
                            dcmRtn = COM07_RoundDecimal(PI_Sur * PI_Tanka, 0, CType(PI_KngHsuFl, Com07_RoundKbn), True)
                    End Select
                Case "512", "522"
                    '仕入品
                    '商品種別分類の判定は不要
                    If PI_Nissu = 0 Then
                        dcmRtn = COM07_RoundDecimal(PI_Sur * PI_Tanka, 0, CType(PI_KngHsuFl, Com07_RoundKbn), True)
                    Else
                        dcmRtn = COM07_RoundDecimal(PI_Sur * PI_Nissu * PI_Tanka, 0, CType(PI_KngHsuFl, Com07_RoundKbn), True)
                    End If
                Case "513", "523"
                    'その他品
                    '商品種別分類の判定は不要
                    dcmRtn = COM07_RoundDecimal(PI_Sur * PI_Tanka, 0, CType(PI_KngHsuFl, Com07_RoundKbn), True)
            End Select

            If dcmRtn < -99999999999D OrElse dcmRtn > 99999999999D Then bOverFlow = True

        Catch exOvf As OverflowException
            bOverFlow = True

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                   SF.GetMethod.Name

        Finally
            If bOverFlow = True Then
                dcmRtn = 0
                sMsg = "金額の自動計算でオーバーフローしました。"
            End If
            If sMsg <> "" Then
                MessageBox.Show(sMsg, "一括出荷処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return dcmRtn

    End Function
    ''' <summary>
    ''' Basic-fee amount: quantity × basic unit price for sales codes 510/520 when the
    ''' classification is at least 101, and 0 otherwise. SetUriBdStruct_Ikkatu uses it for both the
    ''' amount and the cost of the basic-fee line.
    ''' </summary>
    Private Function AutoCalc_KihonKin(ByVal PI_DenkuCd As String, _
                                  ByVal PI_HinSyuBnr As genmHinSyuBnr, _
                                  ByVal PI_Sur As Decimal, _
                                  ByVal PI_KihonTanka As Decimal, _
                                  ByVal PI_KngHsuFl As genmKngHsuFl _
                                  ) As Decimal

        '金額を計算（レンタルのみ）

        Dim sMsg As String = ""
        Dim bOverFlow As Boolean = False
        Dim dcmRtn As Decimal = 0

        Try
            Select Case PI_DenkuCd
                Case "510", "520"
                    '在庫品／商品／仮伝票
                    If PI_HinSyuBnr >= 101 Then
                        dcmRtn = COM07_RoundDecimal(PI_Sur * PI_KihonTanka, 0, CType(PI_KngHsuFl, Com07_RoundKbn), True)
                    End If
            End Select

            If dcmRtn < -99999999999D OrElse dcmRtn > 99999999999D Then bOverFlow = True

        Catch exOvf As OverflowException
            bOverFlow = True

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                   SF.GetMethod.Name

        Finally
            If bOverFlow = True Then
                dcmRtn = 0
                sMsg = "基本料の自動計算でオーバーフローしました。"
            End If
            If sMsg <> "" Then
                MessageBox.Show(sMsg, "一括出荷処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return dcmRtn

    End Function
    ''' <summary>
    ''' Compensation by days: quantity × total days × compensation unit price for 510/520 when the
    ''' classification is at least 101. For example, 2 × 10 days × 50 gives 1000. It is chosen over
    ''' the rate overload by its six arguments.
    ''' </summary>
    Private Function AutoCalc_HosyoKin(ByVal PI_DenkuCd As String, _
                                       ByVal PI_HinSyuBnr As genmHinSyuBnr, _
                                       ByVal PI_Sur As Decimal, _
                                       ByVal PI_HosyoTanka As Decimal, _
                                       ByVal PI_NobeNissu As Decimal, _
                                       ByVal PI_KngHsuFl As genmKngHsuFl _
                                       ) As Decimal

        '金額を計算（レンタルのみ）

        Dim sMsg As String = ""
        Dim bOverFlow As Boolean = False
        Dim dcmRtn As Decimal = 0

        Try
            Select Case PI_DenkuCd
                Case "510", "520"
                    '在庫品／商品／仮伝票
                    If PI_HinSyuBnr >= 101 Then
                        dcmRtn = COM07_RoundDecimal(PI_Sur * PI_NobeNissu * PI_HosyoTanka, 0, CType(PI_KngHsuFl, Com07_RoundKbn), True)
                    End If
            End Select

            If dcmRtn < -99999999999D OrElse dcmRtn > 99999999999D Then bOverFlow = True

        Catch exOvf As OverflowException
            bOverFlow = True
        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                   SF.GetMethod.Name
        Finally
            If bOverFlow = True Then
                dcmRtn = 0
                sMsg = "補償料の自動計算でオーバーフローしました。"
            End If
            If sMsg <> "" Then
                MessageBox.Show(sMsg, "一括出荷処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return dcmRtn
    End Function
    ''' <summary>
    ''' Compensation by rate: the main line's amount × rate / 100, rounded by the customer's flag.
    ''' For example, 12345 at 8 gives 987.6 before rounding. It applies only for 510/520 with a
    ''' classification of at least 101.
    ''' </summary>
    Private Function AutoCalc_HosyoKin(ByVal PI_DenkuCd As String, _
                                       ByVal PI_HinSyuBnr As genmHinSyuBnr, _
                                       ByVal PI_Kin As Decimal, _
                                       ByVal PI_HosyoRitu As Integer, _
                                       ByVal PI_KngHsuFl As genmKngHsuFl _
                                       ) As Decimal

        '補償料金額を計算（レンタルのみ）

        Dim sMsg As String = ""
        Dim bOverFlow As Boolean = False
        Dim dcmRtn As Decimal = 0

        Try
            Select Case PI_DenkuCd
                Case "510", "520"
                    '在庫品／商品／仮伝票
                    If PI_HinSyuBnr >= 101 Then
                        dcmRtn = COM07_RoundDecimal((PI_Kin * PI_HosyoRitu) / 100, 0, CType(PI_KngHsuFl, Com07_RoundKbn), True)
                    End If
            End Select

            If dcmRtn < -99999999999D OrElse dcmRtn > 99999999999D Then bOverFlow = True

        Catch exOvf As OverflowException
            bOverFlow = True

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                   SF.GetMethod.Name

        Finally
            If bOverFlow = True Then
                dcmRtn = 0
                sMsg = "補償料の自動計算でオーバーフローしました。"
            End If
            If sMsg <> "" Then
                MessageBox.Show(sMsg, "一括出荷処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return dcmRtn

    End Function

    ''' <summary>
    ''' Splits a line amount into pre-tax amount and tax. TAX_PROC_FL 0, 1, 3 and 4 are handed to
    ''' COM07_CalcZeiOff as tax-exclusive; any other value keeps the whole amount as pre-tax with no
    ''' tax. The line's lump-tax output gets the tax only when the flag is GyoSoto, and 0 otherwise.
    ''' </summary>
    Private Sub AutoCalc_LineZei(ByVal PI_Kin As Decimal, _
                                 ByVal PI_TaxProcFl As genmTaxProcFl, _
                                 ByVal PI_TaxHsuFl As genmTaxHsuFl, _
                                 ByVal PI_Zeirit As Integer, _
                                 ByRef PO_Zeioff As Decimal, _
                                 ByRef PO_Zei As Decimal, _
                                 ByRef PO_LineIkkatuZei As Decimal)

        '行別消費税額、内消費税額を計算

        Dim sMsg As String = ""
        Dim bOverFlow As Boolean = False
        Dim dcmZeioff As Decimal = 0
        Dim dcmZei As Decimal = 0

        Try
            Select Case PI_TaxProcFl
                Case 0, 1, 3, 4

                    COM07_CalcZeiOff(PI_Kin, _
                                     PI_Zeirit, _
                                     Com07_Zeikbn.Soto, _
                                     PI_TaxHsuFl, _
                                     dcmZeioff, _
                                     dcmZei)
                Case Else
                    '税抜額＝金額、消費税なし
                    dcmZeioff = PI_Kin
                    dcmZei = 0
            End Select

            If PI_TaxProcFl = genmTaxProcFl.GyoSoto Then
                PO_LineIkkatuZei = dcmZei
            Else
                PO_LineIkkatuZei = 0
            End If

            ' Either figure beyond eleven digits counts as overflow, and Finally then zeroes both
            ' the tax and the pre-tax amount.
            If dcmZei < -99999999999D OrElse dcmZei > 99999999999D _
                OrElse _
               dcmZeioff < -99999999999D OrElse dcmZeioff > 99999999999D Then

                bOverFlow = True
            End If

        Catch exOvf As OverflowException
            bOverFlow = True

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                   SF.GetMethod.Name

        Finally
            If bOverFlow = True Then
                dcmZei = 0
                dcmZeioff = 0
                sMsg = "行別消費税の自動計算でオーバーフローしました。"
            End If
            If sMsg <> "" Then
                MessageBox.Show(sMsg, "一括出荷処理", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        ' The outputs are assigned after the Try, so a caught exception leaves them at whatever
        ' the locals held, starting from 0.
        PO_Zei = dcmZei
        PO_Zeioff = dcmZeioff
    End Sub

    ''' <summary>
    ''' Reads a basic-fee or compensation row for one order line from m_ds rather than from the
    ''' database. It copies tax, price, amount, cost and counter columns into PO_SubLine and marks
    ''' ExistLine. If no row matches, it returns 15 with a message naming which kind of line is
    ''' missing. When several rows match, only the first is used.
    ''' </summary>
    Private Function Select_D07_JYU_BD_SubLine(ByVal PI_JDataNo As Integer, _
                                         ByVal PI_JMeiSeq As Integer, _
                                         ByVal PI_GyoSyuFl As genmGyoSyuFl, _
                                         ByRef PO_SubLine As CLS_D11_Uri.gtypUriBd2, _
                                         ByRef PO_ErrMsg As String _
                                         ) As Integer

        Dim strSQL As New StringBuilder
        Dim dsD07 As DataSet = Nothing

        '戻り値= 0：正常終了 , 0以外：エラー
        Select_D07_JYU_BD_SubLine = -255

        Try
            PO_SubLine.Initialize()
            PO_ErrMsg = ""
            ' The filter is built from numbers, for example "JDATA_NO = 12 AND JMEI_SEQ = 3 AND
            ' GYO_SYU_FL = " followed by the enum's numeric value, so no quoting is needed.
            Dim drs() As DataRow = m_ds.Tables(0).Select("JDATA_NO = " & PI_JDataNo & _
                                                       " AND JMEI_SEQ = " & PI_JMeiSeq & _
                                                       " AND GYO_SYU_FL = " & PI_GyoSyuFl)
            If drs.Length = 0 Then
                '該当レコードなし
                If PI_GyoSyuFl = genmGyoSyuFl.KihonLine Then
                    PO_ErrMsg = "受注データボディ（基本料）が存在しません。（受注データNo＝" & PI_JDataNo & _
                        "、受注明細SEQ＝" & PI_JMeiSeq & "）"
                Else
                    PO_ErrMsg = "受注データボディ（補償料）が存在しません。（受注データNo＝" & PI_JDataNo & _
                        "、受注明細SEQ＝" & PI_JMeiSeq & "）"
                End If
                ' Callers test for anything other than RTN_OK, so 15 stops SetUriBdStruct_Ikkatu
                ' and, through it, the whole list build.
                Return 15
            End If

            With drs(0)
                PO_SubLine.ExistLine = True
                PO_SubLine.KAZEI_CD = CStr(.Item("KAZEI_CD")).Trim
                PO_SubLine.ZEIRIT = CType(.Item("ZEIRIT"), Integer)
                PO_SubLine.TANKA = CType(.Item("TANKA"), Decimal)
                PO_SubLine.KIN = CType(.Item("KIN"), Decimal)
                PO_SubLine.ZEIOFF = CType(.Item("ZEIOFF"), Decimal)
                PO_SubLine.ZEI = CType(.Item("ZEI"), Decimal)
                PO_SubLine.IKKATUZEI = CType(.Item("IKKATUZEI"), Decimal)
                PO_SubLine.GENTANKA = CType(.Item("GENTANKA"), Decimal)
                PO_SubLine.GENKA = CType(.Item("GENKA"), Decimal)
                PO_SubLine.GEN_ZEIOFF = CType(.Item("GEN_ZEIOFF"), Decimal)
                PO_SubLine.GEN_ZEI = CType(.Item("GEN_ZEI"), Decimal)
                PO_SubLine.CNTER = CType(.Item("CNTER"), Integer)
            End With

            Return RTN_OK

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                       SF.GetMethod.Name

        Finally
            Try
                If dsD07 IsNot Nothing Then
                    dsD07.Dispose()
                    dsD07 = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try


    End Function

    ''' <summary>
    ''' Finishes one slip before it is queued. Body lines get MEI_SEQ and LINE_NO 1, 2, 3 and so on
    ''' in list order, then SetBdList_DenpyoZei processes the slip using its tax and cash/credit
    ''' flags. For Tudo slips, SetHd_KaisyuKin also runs with the billing destination's collection
    ''' code.
    ''' </summary>
    Private Function UpdateUriStruct(ByRef P_UriData As CLS_D11_Uri.gtypUriHd, _
                                                            ByRef PO_ErrMsg As String) As Integer
        '売上データ更新前処理

        Dim iSeq As Integer = 0
        UpdateUriStruct = -255

        Try
            PO_ErrMsg = ""

            Dim i As Integer
            Dim uriBDStruct As CLS_D11_Uri.gtypUriBd
            For i = 0 To P_UriData.Bd.Count - 1
                uriBDStruct = New CLS_D11_Uri.gtypUriBd
                ' The item is copied out, renumbered and stored back at the same index, so the
                ' list holds the new numbers; three lines end up numbered 1, 2 and 3.
                uriBDStruct = P_UriData.Bd(i)
                iSeq += 1
                uriBDStruct.MEI_SEQ = iSeq
                uriBDStruct.LINE_NO = iSeq
                P_UriData.Bd(i) = uriBDStruct
            Next

            ' 売上データボディの前処理
            If g_clsUri.SetBdList_DenpyoZei(P_UriData.TAX_PROC_FL, _
                                            P_UriData.M32_TAX_HSU_FL, _
                                            P_UriData.GENKAKE_FL, _
                                            False, _
                                            Nothing, _
                                            P_UriData, _
                                            Nothing, _
                                            PO_ErrMsg) <> RTN_OK Then
                Exit Function
            End If

            '売上データのヘッダーの締め集計処理--<<<
            If P_UriData.SIME_TYPE = genmSimeType.Tudo Then
                ' Only a negative code from SetHd_KaisyuKin aborts here, so a positive code is
                ' accepted and the slip continues.
                If g_clsUri.SetHd_KaisyuKin(P_UriData.M32_KAISYU_CD_TUDO, P_UriData, PO_ErrMsg) < 0 Then
                    Exit Function
                End If
            End If
            'ここまで--------------------------------------->>>
            Return RTN_OK

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                       SF.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 請求締めチェックリストへの追加
    ''' </summary>
    ''' <param name="PI_dr">受注データ行</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0：正常, -255：エラー</returns>
    ''' <remarks></remarks>
    Public Function AddToSeiqSimChkLst(ByVal PI_dr As DataRow, _
                                ByRef PO_ErrMsg As String) As Integer
        Dim lngSts As Integer
        Dim iSeqskIdx As Integer = -1
        Dim iSimeIdx As Integer = -1
        Dim findSeqsk As New typSeqskChk
        Dim findSJ As New typSimeYmdChk
        Dim sWrnMsg As String = ""

        AddToSeiqSimChkLst = -255

        Try
            PO_ErrMsg = ""

            If CInt(CStr(PI_dr.Item("SIME_TYPE"))) = 2 Then
                '明細別伝票毎締めの場合は、請求締めチェックの対象外
                Return RTN_OK
            End If

            With m_SeiqSimChk
                ' Billing destinations are matched by trimmed code with a linear search, and close
                ' dates by exact string.
                Dim sSeqsk As String = CStr(PI_dr.Item("M32_SEQSK_CD")).Trim
                Dim sSimeDt As String = CStr(PI_dr.Item("CALC_SIME_YMD")).Trim
                For i As Integer = 0 To .SeqskLst.Count - 1

                    If .SeqskLst.Item(i).SEQSK_CD.Trim = sSeqsk Then
                        iSeqskIdx = i
                        Exit For
                    End If
                Next

                ' A destination seen for the first time takes its name, close dates and flags from
                ' this row. Later rows for the same destination do not refresh them.
                If iSeqskIdx < 0 Then
                    findSeqsk.Initialize()
                    findSeqsk.SEQSK_CD = sSeqsk
                    findSeqsk.SEQSK_RM = CStr(PI_dr.Item("M32S_TOKSK_RM")).Trim
                    findSeqsk.SEIQ_SIM_YMD = CStr(PI_dr.Item("M32S_SEIQ_SIM_YMD")).Trim
                    findSeqsk.SEIQ_KAKUTEI_YMD = CStr(PI_dr.Item("M32S_SEIQ_KAKUTEI_YMD")).Trim
                    findSeqsk.SEIQ_FL = CType(PI_dr.Item("M32S_SEIQ_FL"), Integer)
                    findSeqsk.SEK_PRN_FL = CType(PI_dr.Item("M32S_SEK_PRN_FL"), Integer)
                    m_SeiqSimChk.SeqskLst.Add(findSeqsk)
                    iSeqskIdx = m_SeiqSimChk.SeqskLst.Count - 1
                End If

                ' The list entry is copied here, and the counters changed below are written back
                ' at the end of the With. SimeYmdLst is a shared list reference, so the Add also
                ' reaches the stored entry.
                findSeqsk = m_SeiqSimChk.SeqskLst.Item(iSeqskIdx)
                For i As Integer = 0 To findSeqsk.SimeYmdLst.Count - 1

                    If findSeqsk.SimeYmdLst.Item(i).SIME_YMD = sSimeDt Then
                        iSimeIdx = i
                        Exit For
                    End If
                Next

                If iSimeIdx < 0 Then
                    findSJ.Initialize()
                    findSJ.SIME_YMD = sSimeDt
                    ' The check runs once per destination and close-date pair. Three rows with the
                    ' same destination and date give one check and raise the counters at most
                    ' once.
                    lngSts = CheckSeiqSimeZumi(m_SeiqSimChk.SeqskLst(iSeqskIdx), sSimeDt, sWrnMsg, PO_ErrMsg)
                    If lngSts = -100 Then
                        findSJ.ErrMsg = sWrnMsg
                        findSeqsk.ErrCnt += 1
                        m_SeiqSimChk.ErrCnt += 1
                    ElseIf lngSts = 100 Then
                        findSJ.WrnMsg = sWrnMsg
                        findSeqsk.WrnCnt += 1
                        m_SeiqSimChk.WrnCnt += 1
                    ElseIf lngSts <> RTN_OK Then
                        ' On a system error the date is not recorded and -255 is returned. A later
                        ' call for the same pair runs the check again.
                        Exit Function
                    End If
                    findSeqsk.SimeYmdLst.Add(findSJ)
                End If
                .SeqskLst.Item(iSeqskIdx) = findSeqsk
            End With

            Return RTN_OK

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                       SF.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' 請求締チェック
    ''' </summary>
    ''' <param name="PI_Seqsk">請求先チェック情報</param>
    ''' <param name="PI_SimeYmd">締年月日</param>
    ''' <param name="PO_WrnMsg">警告・エラーメッセージ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>戻り値=[(-255)：ｼｽﾃﾑｴﾗｰ, 0：正常, 100：警告, -100：請求確定済み]</returns>
    ''' <remarks></remarks>
    Private Function CheckSeiqSimeZumi(ByVal PI_Seqsk As typSeqskChk, _
                                        ByVal PI_SimeYmd As String, _
                                        ByRef PO_WrnMsg As String, _
                                        ByRef PO_ErrMsg As String) As Integer

        Dim sToday As String
        Dim sSimeYmd As String
        Dim sBuf As String

        CheckSeiqSimeZumi = -255

        Try
            PO_WrnMsg = ""
            PO_ErrMsg = ""

            If Trim(PI_Seqsk.SEIQ_KAKUTEI_YMD) <> "" Then
                'A.	当該受注データの伝票日付と M32_TOKSK(得意先マスタ).SEIQ_KAKUTEI_YMD(請求確定年月日)を比較する
                sBuf = Com06_99toDD(PI_Seqsk.SEIQ_KAKUTEI_YMD)      'M32(請求先)
                sSimeYmd = Com06_99toDD(PI_SimeYmd)     'D06
                ' sToday holds the close date formatted with slashes and is used only inside the
                ' messages.
                sToday = Com06.ToYMDFormat(sSimeYmd, FORMAT_DATE_TYPE.SLASH_YMD)
                ' Because the test includes equality, a confirmed date equal to the close date
                ' blocks the line with -100 before the close-date check is reached.
                If sBuf >= sSimeYmd Then
                    '〇伝票日が締め日以前の締済（D06.DEN_YMD <= M32(請求先).SEIQ_KAKUTEI_YMD)の場合
                    CheckSeiqSimeZumi = -100
                    PO_WrnMsg = sToday & "の請求確定済みのため、一括出荷処理できません。"
                    Exit Function
                End If
                'A. ここまで -----------------------------------<<<
            End If

            'B.	当該受注データの伝票日付と M32_TOKSK(得意先マスタ).SEIQ_SIM_YMD(請求締年月日)を比較する
            If Trim(PI_Seqsk.SEIQ_SIM_YMD) <> "" Then
                '請求締年月日
                sBuf = Com06_99toDD(PI_Seqsk.SEIQ_SIM_YMD)      'M32(請求先)
                sSimeYmd = Com06_99toDD(PI_SimeYmd)     'D06
                sToday = Com06.ToYMDFormat(sSimeYmd, FORMAT_DATE_TYPE.SLASH_YMD)
                'SEIQ_FL:請求確定フラグ
                Select Case sBuf
                    Case Is >= sSimeYmd
                        ' Equal dates give 100 in every branch; only the message text changes with
                        ' the confirmed flag and the invoice-print flag.
                        If sBuf = sSimeYmd Then
                            '〇伝票日が締め日当日の締済（M32(請求先).SEIQ_SIM_YMD = D06.DEN_YMD）の場合
                            CheckSeiqSimeZumi = 100
                            If PI_Seqsk.SEIQ_FL = genmSeiqFl.Sumi Then
                                If PI_Seqsk.SEK_PRN_FL = 0 Then
                                    PO_WrnMsg = sToday & "の請求締切済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & sToday & "の請求締切処理を行って下さい。）"
                                Else
                                    PO_WrnMsg = sToday & "の請求締切済み、請求書発行済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & sToday & "の請求締切処理及び請求書発行を行って下さい。）"
                                End If
                            Else
                                CheckSeiqSimeZumi = 100
                                If PI_Seqsk.SEK_PRN_FL = 0 Then
                                    PO_WrnMsg = sToday & "の請求締切済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & sToday & "の請求締切処理を行って下さい。）"
                                Else
                                    PO_WrnMsg = sToday & "の請求締切済み、請求書未発行です。" & vbCrLf & "（[はい]を押下した場合は、再度" & sToday & "の請求締切処理を行って下さい。）"
                                End If
                            End If
                            Exit Function
                        End If
                        '〇該当受注が締め処理済みの場合(M32(請求先).SEIQ_SIM_YMD > D06.DEN_YMD）の場合
                        CheckSeiqSimeZumi = 100
                        If PI_Seqsk.SEK_PRN_FL = 0 Then
                            PO_WrnMsg = sToday & "の請求締切済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & sToday & "の請求締切処理を行って下さい。）"
                        Else
                            PO_WrnMsg = sToday & "の請求締切済みです。" & vbCrLf & "（[はい]を押下した場合は、再度" & sToday & "の請求締切処理及び請求書発行を行って下さい。）"
                        End If
                        Exit Function
                End Select
            End If
            'B. ここまで --------------------------------------<<<

            Return RTN_OK

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                       SF.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Builds every write list from the selected rows in a fixed order: shipments, line flags,
    ''' sales slips, then one header entry per change of JDATA_NO. The table must be grouped by
    ''' JDATA_NO, as MakeSqlRead's ORDER BY leaves it. Sales slips also need m_ds loaded for the
    ''' sub-lines. Any failed builder returns -255 with its message.
    ''' </summary>
    Public Function MakeTourokuList(ByVal PI_OwnerForm As Form, _
                        ByRef PI_dtTaisyo As DataTable, _
                        ByRef PO_ErrMsg As String, _
                        ByRef PO_SaiWrnMsg As String) As Integer

        MakeTourokuList = -255

        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            If MakeList_Syukka(PI_dtTaisyo, PO_ErrMsg) <> RTN_OK Then
                Exit Function
            End If

            If MakeList_JyuBd(PI_dtTaisyo, PO_ErrMsg) <> RTN_OK Then
                Exit Function
            End If

            If MakeList_UriHd_Hanbai_Ikkkatu(PI_dtTaisyo, PO_ErrMsg) <> RTN_OK Then
                Exit Function
            End If

            '売上データ作成対象の伝票数分ループ
            m_JyuHd_UpdLst.Clear()
            Dim i As Integer
            For i = 0 To PI_dtTaisyo.Rows.Count - 1

                ' A new entry starts whenever JDATA_NO differs from the previous row. Rows 5, 5, 8
                ' give entries 5 and 8, while 5, 8, 5 would give three entries.
                If i = 0 OrElse _
                   CType(PI_dtTaisyo.Rows(i).Item("JDATA_NO"), Integer) <> CType(PI_dtTaisyo.Rows(i - 1).Item("JDATA_NO"), Integer) Then

                    Dim JyuHd_Upd As New typJyuHdUpd
                    JyuHd_Upd.JDATA_NO = CType(PI_dtTaisyo.Rows(i).Item("JDATA_NO"), Integer)
                    ' CNTER comes from the first row of each order, which is the value the lock
                    ' compares later.
                    JyuHd_Upd.CNTER = CType(PI_dtTaisyo.Rows(i).Item("CNTER"), Integer)
                    m_JyuHd_UpdLst.Add(JyuHd_Upd)
                End If
            Next

            Return RTN_OK

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                       SF.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' For each header it first calls Lock_D06_JYU_HD with the saved CNTER, then Update_D06_JYU_HD.
    ''' The lock's -100 and -150 are returned unchanged, and other failures leave -255. Cancel is
    ''' checked after each header and returns 100.
    ''' </summary>
    Private Function UpdateJyuHdCnterFromList(ByRef PI_stepNo As enmStepNo, _
                                  ByRef PO_ErrMsg As String) As Integer

        '受注の更新カウンタの加算
        Dim lngSts As Integer
        Dim i As Integer

        UpdateJyuHdCnterFromList = -255

        Try
            PO_ErrMsg = ""
            m_frmSyori.ShowProgress(PI_stepNo, 0, m_JyuHd_UpdLst.Count)
            For i = 0 To m_JyuHd_UpdLst.Count - 1
                lngSts = g_clsUri.Lock_D06_JYU_HD(gstrKaiCd, _
                                                    m_JyuHd_UpdLst(i).JDATA_NO, _
                                                    PO_ErrMsg, _
                                                    m_JyuHd_UpdLst(i).CNTER)
                If lngSts = -150 OrElse lngSts = -100 Then
                    Return lngSts
                ElseIf lngSts <> RTN_OK Then
                    Exit Function
                End If

                '更新カウンタ加算
                lngSts = g_clsUri.Update_D06_JYU_HD(gstrKaiCd, _
                                                    m_JyuHd_UpdLst(i).JDATA_NO, _
                                                    PO_ErrMsg)
                If lngSts <> RTN_OK Then
                    Exit Function
                End If

                m_frmSyori.CountUp(PI_stepNo)
                ' DoEvents lets the progress form handle a cancel click between records.
                ' Everything done so far is undone by WriteDataToDb's rollback.
                Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    UpdateJyuHdCnterFromList = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If
            Next

            Return RTN_OK

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                       SF.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Inserts each queued slip through InsertOneDenpyo with the run's maintenance date and mark.
    ''' -100 and -150 are passed back as they come, cancel returns 100, and other failures return
    ''' -255.
    ''' </summary>
    Private Function InsertUriDataFromList(ByRef PI_stepNo As enmStepNo, _
                                             ByVal PI_MntYmd As String, _
                                             ByVal PI_SokudenMark As Decimal, _
                                             ByRef PO_ErrMsg As String, _
                                             ByRef PO_SaiWrnMsg As String) As Integer

        '売上データの登録
        Dim lngSts As Integer
        Dim i As Integer

        InsertUriDataFromList = -255

        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            m_frmSyori.ShowProgress(PI_stepNo, 0, m_UriData_AddLst_Hanbai.Count)
            For i = 0 To m_UriData_AddLst_Hanbai.Count - 1
                lngSts = g_clsUri.InsertOneDenpyo(m_UriData_AddLst_Hanbai(i), _
                                                    PI_MntYmd, _
                                                    False, _
                                                    PO_ErrMsg, _
                                                    PO_SaiWrnMsg, _
                                                    True, _
                                                    False, _
                                                    PI_SokudenMark, _
                                                    True)
                If lngSts = -150 OrElse lngSts = -100 Then
                    Return lngSts
                ElseIf lngSts <> RTN_OK Then
                    Exit Function
                End If

                m_frmSyori.CountUp(PI_stepNo)
                Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    InsertUriDataFromList = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If
            Next

            Return RTN_OK

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                       SF.GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' For each shipment it checks the site (when one is set) and the customer against FK02 with
    ''' SiyoOn, and gets a number from FK01_GetSaiban_Oya. It then stamps the mark, inserts the D08
    ''' row, calls Insert_R31_SOUKO_HIN_Rental and, when KIKAKU is set,
    ''' FK01_Update_M57_TANPIN_SoukoNow. Codes that passed are cached so each customer or site is
    ''' looked up once. The first failure stops the run with -255.
    ''' </summary>
    Private Function InsertSyukkaDataFromList(ByRef PI_stepNo As enmStepNo, _
                                             ByVal PI_MntYmd As String, _
                                             ByVal PI_SokudenMark As Decimal, _
                                             ByRef PO_ErrMsg As String) As Integer

        '出荷データの登録
        Dim lngSts As Integer
        Dim strGenbaLst As New List(Of String)
        Dim strTokskLst As New List(Of String)

        InsertSyukkaDataFromList = -255

        Try
            PO_ErrMsg = ""

            m_frmSyori.ShowProgress(PI_stepNo, 0, m_SyukkaData_AddLst.Count)

            For i As Integer = 0 To m_SyukkaData_AddLst.Count - 1
                '使用と使用停止と休止の現場マスタは処理不能

                If m_SyukkaData_AddLst(i).GENBA_CD.Trim <> "" Then
                    Dim sKey As String
                    ' The key pads the customer code to 14 and the site code to 6, a 20-character
                    ' value. Fixed widths keep customer "AB" with site "1" apart from customer "A"
                    ' with site "B1".
                    sKey = m_SyukkaData_AddLst(i).TOKSK_CD.PadLeft(14) & m_SyukkaData_AddLst(i).GENBA_CD.PadLeft(6)
                    ' Only passing keys are cached. A failing site or customer ends the method at
                    ' once, so it is never looked up twice.
                    If strGenbaLst.LastIndexOf(sKey) < 0 Then
                        lngSts = FK02.FK02_Search_Genba(m_SyukkaData_AddLst(i).TOKSK_CD, _
                                                       m_SyukkaData_AddLst(i).GENBA_CD, _
                                                       False, _
                                                       FK02.FK02Siyokbn.SiyoOn)
                        If lngSts = 0 Then
                            strGenbaLst.Add(sKey)
                        Else
                            PO_ErrMsg = "現場の使用区分が「使用する」ではないため、出荷できません" & vbCrLf & _
                                        "(得意先ｺｰﾄﾞ：" & m_SyukkaData_AddLst(i).TOKSK_CD & "、現場ｺｰﾄﾞ：" & m_SyukkaData_AddLst(i).GENBA_CD & ")"
                            Exit Function
                        End If
                    End If
                End If

                ' The customer code is used untrimmed here, while the site test above trims before
                ' its empty check.
                If strTokskLst.LastIndexOf(m_SyukkaData_AddLst(i).TOKSK_CD) < 0 Then
                    lngSts = FK02.FK02_Search_Toksk(m_SyukkaData_AddLst(i).TOKSK_CD, False, FK02.FK02Siyokbn.SiyoOn, "")
                    If lngSts = 0 Then
                        strTokskLst.Add(m_SyukkaData_AddLst(i).TOKSK_CD)
                    Else
                        PO_ErrMsg = "得意先の使用区分が「使用する」ではないため、出荷できません" & vbCrLf & _
                                    "(得意先ｺｰﾄﾞ：" & m_SyukkaData_AddLst(i).TOKSK_CD & ")"
                        Exit Function
                    End If
                End If

                Dim sykStruct As CLS_D11_Uri.gtypJyuSyukka = m_SyukkaData_AddLst(i)

                '採番処理
                lngSts = FK01_GetSaiban_Oya(True, "B", 0, sykStruct.SYUKKA_DATA_NO, PO_ErrMsg, 0, 0)
                If lngSts <> 0 Then
                    Exit Function
                End If

                '速伝マークをセット
                sykStruct.SOKUDEN_MARK = PI_SokudenMark

                '出荷データの登録
                lngSts = g_clsUri.Insert_D08_JYU_SYUKKA(sykStruct, PI_MntYmd, PO_ErrMsg)
                If lngSts <> RTN_OK Then
                    Exit Function
                End If

                '倉庫品テーブルの更新
                lngSts = g_clsUri.Insert_R31_SOUKO_HIN_Rental(sykStruct.KAISYA_CD, _
                                                            sykStruct.SYUKKA_DATA_NO, _
                                                            PI_MntYmd, _
                                                            PO_ErrMsg)
                If lngSts <> RTN_OK Then
                    Exit Function
                End If

                ' KIKAKU is compared untrimmed, and MakeList_Syukka does not trim it, so a value
                ' of only spaces still triggers the update.
                If sykStruct.KIKAKU <> "" Then
                    lngSts = FK01_Update_M57_TANPIN_SoukoNow(sykStruct.HIN_CD, _
                                                             sykStruct.KIKAKU, _
                                                             PO_ErrMsg, _
                                                             "", _
                                                             0)
                    If lngSts <> RTN_OK Then
                        Exit Function
                    End If
                End If

                ' Writing the copy back keeps the assigned SYUKKA_DATA_NO and mark in the list for
                ' ReturnSyukkaDataNo.
                m_SyukkaData_AddLst(i) = sykStruct
                m_frmSyori.CountUp(PI_stepNo)

                Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    InsertSyukkaDataFromList = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If

            Next

            Return RTN_OK

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                       SF.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Sets SYUKKA_FL on each queued order line through Update_D07_JYU_BD. Any failure returns
    ''' -255, and cancel returns 100.
    ''' </summary>
    Private Function UpdateJyuBdSyukkaFlFromList(ByRef PI_stepNo As enmStepNo, _
                                             ByVal PI_MntYmd As String, _
                                             ByRef PO_ErrMsg As String) As Integer

        '受注の出荷区分の更新
        Dim lngSts As Integer
        Dim i As Integer

        UpdateJyuBdSyukkaFlFromList = -255

        Try
            PO_ErrMsg = ""
            m_frmSyori.ShowProgress(PI_stepNo, 0, m_JyuBd_UpdLst.Count)
            For i = 0 To m_JyuBd_UpdLst.Count - 1
                lngSts = g_clsUri.Update_D07_JYU_BD(gstrKaiCd, _
                                                    m_JyuBd_UpdLst(i).JDATA_NO, _
                                                    m_JyuBd_UpdLst(i).JMEI_SEQ, _
                                                    m_JyuBd_UpdLst(i).SYUKKA_FL, _
                                                    PI_MntYmd, _
                                                    PO_ErrMsg)
                If lngSts <> RTN_OK Then
                    Exit Function
                End If

                m_frmSyori.CountUp(PI_stepNo)
                Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    UpdateJyuBdSyukkaFlFromList = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If
            Next

            Return RTN_OK

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                       SF.GetMethod.Name
        End Try

    End Function

    '出荷データ登録用リスト構造へのデータセット
    Public Function MakeList_Syukka(ByRef PI_dtJyuZan As DataTable, _
                             ByRef PO_ErrMsg As String) As Integer

        '戻り値= 0：正常終了 , 0以外：エラー
        MakeList_Syukka = -255

        Try
            PO_ErrMsg = ""
            m_frmSyori.ShowProgress(enmStepNo.DispJyuData, 0, PI_dtJyuZan.Rows.Count - 1)

            m_SyukkaData_AddLst.Clear()

            Dim strDenkuCd As String
            For i As Integer = 0 To PI_dtJyuZan.Rows.Count - 1
                '出荷データ作成対象のデータテーブル内のデータから更新データを作成

                With PI_dtJyuZan.Rows(i)

                    strDenkuCd = CStr(.Item("DENKU_CD")).Trim

                    Dim enmHinSyuBnr As genmHinSyuBnr = CInt(.Item("M62_HIN_SYU_BNR"))
                    ' GoTo NEXT_D07 jumps to the label at the end of the With body and moves on to
                    ' the next row.
                    If CInt(.Item("GYO_SYU_FL")) <> genmGyoSyuFl.Honline Then GoTo NEXT_D07
                    If enmHinSyuBnr = genmHinSyuBnr.Rent_Ikkatu OrElse _
                        enmHinSyuBnr = genmHinSyuBnr.Rent_HigimeIkkatu Then GoTo NEXT_D07

                    '受注の伝区が通常出荷のみ

                    If strDenkuCd <> "410" AndAlso _
                        strDenkuCd <> "420" Then GoTo NEXT_D07
                    '通常出荷品種以下の場合は対象外
                    If enmHinSyuBnr < 101 Then GoTo NEXT_D07

                    Dim SyukkaData_Add As New CLS_D11_Uri.gtypJyuSyukka       '出荷データ１行
                    SyukkaData_Add.Initialize()

                    SyukkaData_Add.Initialize()

                    SyukkaData_Add.KAISYA_CD = CStr(.Item("KAISYA_CD")).Trim()
                    SyukkaData_Add.JDATA_NO = CInt(.Item("JDATA_NO"))
                    SyukkaData_Add.JYU_NO = CStr(.Item("JYU_NO"))
                    SyukkaData_Add.JMEI_SEQ = CInt(.Item("JMEI_SEQ"))
                    ' The whole ordered SUR is shipped; the SyukkaSur total from the query is not
                    ' subtracted.
                    SyukkaData_Add.URI_SUR = CDec(.Item("SUR"))
                    SyukkaData_Add.START_YMD = CStr(.Item("START_YMD"))
                    SyukkaData_Add.HAIT_YMD = CStr(.Item("HAIT_YMD"))
                    SyukkaData_Add.TOKSK_CD = CStr(.Item("TOKSK_CD"))
                    SyukkaData_Add.GENBA_CD = CStr(.Item("GENBA_CD"))
                    SyukkaData_Add.DENKU_CD = "B10"         'デフォルト一般（一括出荷がマーク）
                    SyukkaData_Add.SOUKO_CD = CStr(.Item("SOUKO_CD"))
                    SyukkaData_Add.HIN_CD = CStr(.Item("HIN_CD"))
                    SyukkaData_Add.HIN_NM1 = CStr(.Item("HIN_NM1"))
                    SyukkaData_Add.KIKAKU = CStr(.Item("KIKAKU"))
                    SyukkaData_Add.HIN_SYU_CD = CStr(.Item("HIN_SYU_CD"))
                    SyukkaData_Add.TANKA = CDec(.Item("TANKA"))
                    SyukkaData_Add.GENTANKA = CDec(.Item("GENTANKA"))
                    SyukkaData_Add.ODOMETER_START = CInt(.Item("ODOMETER_START"))
                    SyukkaData_Add.DEN_FL = 0

                    m_SyukkaData_AddLst.Add(SyukkaData_Add)

NEXT_D07:

                End With
            Next

            Return RTN_OK

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                       SF.GetMethod.Name
        End Try

    End Function
    '更新データ構造（受注明細）へのデータセット
    Public Function MakeList_JyuBd(ByRef PI_dtJyuZan As DataTable, _
                             ByRef PO_ErrMsg As String) As Integer

        '戻り値= 0：正常終了 , 0以外：エラー
        MakeList_JyuBd = -255

        Try
            PO_ErrMsg = ""

            m_JyuBd_UpdLst.Clear()
            For i As Integer = 0 To PI_dtJyuZan.Rows.Count - 1

                With PI_dtJyuZan.Rows(i)
                    '本行のみ
                    If CInt(.Item("GYO_SYU_FL")) = genmGyoSyuFl.Honline Then
                        Dim JyuBd_upd As New typJyuBdUpd        '受注明細更新データ１行
                        JyuBd_upd.JDATA_NO = CInt(.Item("JDATA_NO"))
                        JyuBd_upd.JMEI_SEQ = CInt(.Item("JMEI_SEQ"))
                        JyuBd_upd.SYUKKA_FL = genmSyukkaFl.All      '出荷フラグ
                        m_JyuBd_UpdLst.Add(JyuBd_upd)
                    End If
                End With
            Next

            Return RTN_OK

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                       SF.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Fills a new slip header from the first row of an order. DEN_YMD comes from START_YMD, and
    ''' SIME_YMD from CALC_SIME_YMD converted by Com06_DDto99. The billing destination comes from
    ''' M32_SEQSK_CD, and the collection code from M32S. SETL_YMD is computed from DEN_YMD, and -100
    ''' there produces the fiscal-year message.
    ''' </summary>
    Public Function SetUriHdStruct_Common(ByRef PI_dr As DataRow, _
                                    ByRef PO_UriHd As CLS_D11_Uri.gtypUriHd, _
                                    ByRef PO_ErrMsg As String) As Integer

        '共通処理
        Dim lngSts As Integer

        SetUriHdStruct_Common = -255

        Try
            PO_ErrMsg = ""

            PO_UriHd.Initialize()

            PO_UriHd.M32_KNG_HSU_FL = CInt(PI_dr.Item("M32_KNG_HSU_FL"))                '金額端数処理区分
            PO_UriHd.M32_TAX_HSU_FL = CInt(PI_dr.Item("M32_TAX_HSU_FL"))                '消費税端数処理区分
            PO_UriHd.M32_KAISYU_CD_TUDO = CType(PI_dr.Item("M32S_KAISYU_CD_TUDO"), String)  '通常回収項目コード

            PO_UriHd.KAISYA_CD = CStr(PI_dr.Item("KAISYA_CD")).Trim                      '会社コード

            PO_UriHd.DEN_YMD = CStr(PI_dr.Item("START_YMD")).Trim                         '伝票年月日（開始日）

            ' Whatever CALC_SIME_YMD holds on the row is used as is, so an empty value reaches
            ' Com06_DDto99 unchanged.
            PO_UriHd.SIME_YMD = Com06_DDto99(CStr(PI_dr.Item("CALC_SIME_YMD")).Trim)        '締年月日
            PO_UriHd.KEIJO_FL = genmKeijoFl.Sumi                 '計上フラグ()

            ' The posting date must fall inside a registered fiscal period. -100 gets the specific
            ' message, and any other failure gets the generic one; both return -255.
            lngSts = FK01_CalcKessanYmd(PO_UriHd.DEN_YMD, PO_UriHd.SETL_YMD)
            If lngSts <> RTN_OK Then
                If lngSts = -100 Then
                    PO_ErrMsg = "登録されている販売年度情報の最古の決算期より古い日付を売上日に設定することはできません。" & vbCrLf & "「" & _
                                Com06.ToYMDFormat(PO_UriHd.DEN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & "」を含む決算期の販売年度情報の登録を行って下さい。"
                Else
                    PO_ErrMsg = "決算年月日の算出に失敗しました。"
                End If
                Exit Function
            End If

            ' The return code of FK01_CalcMonSimYmd is not checked, so the header keeps whatever
            ' MON_SIMYMD it leaves.
            FK01_CalcMonSimYmd(PO_UriHd.DEN_YMD, PO_UriHd.MON_SIMYMD) '月次処理年月日

            PO_UriHd.HAIT_YMD = CStr(PI_dr.Item("HAIT_YMD")).Trim             '配送年月日
            PO_UriHd.HAIT_TIME = CStr(PI_dr.Item("HAIT_TIME")).Trim           '配送時間

            PO_UriHd.SEQSK_CD = CStr(PI_dr.Item("M32_SEQSK_CD")).Trim         '請求先コード
            PO_UriHd.TOKSK_CD = CStr(PI_dr.Item("TOKSK_CD")).Trim
            PO_UriHd.TOKSK_NM1 = CStr(PI_dr.Item("TOKSK_NM1")).Trim           '得意先名１
            PO_UriHd.TOKSK_NM2 = CStr(PI_dr.Item("TOKSK_NM2")).Trim
            PO_UriHd.GENBA_CD = CStr(PI_dr.Item("GENBA_CD")).Trim
            PO_UriHd.GENBA_NM1 = CStr(PI_dr.Item("GENBA_NM1")).Trim
            PO_UriHd.GENBA_NM2 = CStr(PI_dr.Item("GENBA_NM2")).Trim
            PO_UriHd.TELNO = CStr(PI_dr.Item("TELNO")).Trim                   '電話番号
            PO_UriHd.GOTANTOU = CStr(PI_dr.Item("GOTANTOU")).Trim             'ご担当

            PO_UriHd.SIME_TYPE = CType(PI_dr.Item("SIME_TYPE"), genmSimeType)           '締集計区分()
            PO_UriHd.TAX_PROC_FL = CType(PI_dr.Item("TAX_PROC_FL"), genmTaxProcFl)      '消費税処理区分()
            PO_UriHd.GENKAKE_FL = CType(PI_dr.Item("GENKAKE_FL"), genmGenKakeFl)        '現掛区分()
            ' With TAX_PROC_FL 0, a cash order becomes credit. Under any other tax flag the
            ' order's cash/credit setting stays as is.
            If PO_UriHd.TAX_PROC_FL = 0 AndAlso _
                PO_UriHd.GENKAKE_FL = genmGenKakeFl.Cash Then
                PO_UriHd.GENKAKE_FL = genmGenKakeFl.Kake
            End If

            PO_UriHd.JDATA_NO = CInt(PI_dr.Item("JDATA_NO"))                            '受注データNo
            PO_UriHd.JYU_NO = CStr(PI_dr.Item("JYU_NO")).Trim                           '受注№
            PO_UriHd.TOKSK_TNO = CStr(PI_dr.Item("TOKSK_TNO")).Trim                     '得意先担当者名
            PO_UriHd.TAN_CD = CStr(PI_dr.Item("TAN_CD")).Trim                           '担当者コード
            PO_UriHd.BUKA_CD = CStr(PI_dr.Item("BUKA_CD")).Trim
            PO_UriHd.JIGYOU_CD = CStr(PI_dr.Item("JIGYOU_CD")).Trim                     '事業コード
            PO_UriHd.KENMEI = CStr(PI_dr.Item("KENMEI")).Trim                           '件名
            PO_UriHd.TEKI_CD = CStr(PI_dr.Item("TEKI_CD")).Trim                         '摘要コード
            PO_UriHd.TEKI_NM = CStr(PI_dr.Item("TEKI_NM")).Trim                         '摘要

            PO_UriHd.CHECK_FL = 0                           'チェックフラグ
            PO_UriHd.DEN_FL = 0                             '伝票フラグ(1:伝票印刷済み)
            PO_UriHd.TENSO_FL = genmTensoFl.Mi             '転送フラグ
            PO_UriHd.SEIQ_FL = 0                            '請求フラグ(1:請求集計済み)
            PO_UriHd.INPMAN = gstrInpMan                    '入力者
            PO_UriHd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add     '更新区分（新規）

            Return RTN_OK

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                       SF.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Maps the order code to a sales code using the slip's cash/credit setting: 410/420 become 520
    ''' on cash and 510 otherwise, 412/422 become 522 or 512, 413/423 become 523 or 513, and 490
    ''' becomes 590. Any other code ends with an error naming the line. It then copies the line
    ''' fields and computes amount, cost and their taxes with days set to 0.
    ''' </summary>
    Public Function SetUriBdStruct_Common(ByRef PI_dr As DataRow, _
                                    ByRef PI_UriHd As CLS_D11_Uri.gtypUriHd, _
                                    ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd, _
                                    ByRef PO_ErrMsg As String) As Integer

        '共通処理
        SetUriBdStruct_Common = -255

        Try
            PO_ErrMsg = ""
            PO_UriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add     '更新区分（新規）
            PO_UriBd.MEI_SEQ = 0
            PO_UriBd.LINE_NO = 0

            With PI_dr
                Dim strDenkuCd As String
                strDenkuCd = CType(.Item("DENKU_CD"), String).Trim
                Select Case strDenkuCd
                    Case "410", "420"
                        Select Case PI_UriHd.GENKAKE_FL
                            Case genmGenKakeFl.Cash
                                PO_UriBd.DENKU_CD = "520"              '伝区：現金
                            Case Else
                                PO_UriBd.DENKU_CD = "510"              '伝区：掛
                        End Select
                    Case "412", "422"
                        Select Case PI_UriHd.GENKAKE_FL
                            Case genmGenKakeFl.Cash
                                PO_UriBd.DENKU_CD = "522"              '伝区：仕入品(現金)
                            Case Else
                                PO_UriBd.DENKU_CD = "512"              '伝区：仕入品(掛)
                        End Select
                    Case "413", "423"
                        Select Case PI_UriHd.GENKAKE_FL
                            Case genmGenKakeFl.Cash
                                PO_UriBd.DENKU_CD = "523"              '伝区：その他品(現金)
                            Case Else
                                PO_UriBd.DENKU_CD = "513"              '伝区：その他品(掛)
                        End Select
                    Case "490"
                        PO_UriBd.DENKU_CD = "590"
                    Case Else
                        PO_ErrMsg = "システムエラーです。" & vbCrLf & _
                                    "出荷対象の受注明細に予期しない伝区が入力されています。" & vbCrLf & _
                                    "（受注No＝" & PI_UriHd.JYU_NO & vbCrLf & _
                                    "  受注データNo＝" & CStr(PI_UriHd.JDATA_NO) & vbCrLf & _
                                    "　受注明細SEQ＝" & CStr(CType(PI_dr.Item("JMEI_SEQ"), Integer)) & vbCrLf & _
                                    "　受注行No＝" & CStr(CType(PI_dr.Item("LINE_NO"), Integer)) & vbCrLf & _
                                    "　伝区コード＝" & CType(PI_dr.Item("DENKU_CD"), String).Trim & "）"
                        Exit Function
                End Select

                PO_UriBd.JDATA_NO = CInt(PI_dr.Item("JDATA_NO"))                        '受注データNo
                PO_UriBd.JYU_NO = CStr(PI_dr.Item("JYU_NO"))                            '受注№
                PO_UriBd.JMEI_SEQ = CInt(PI_dr.Item("JMEI_SEQ"))
                PO_UriBd.JLINE_NO = CInt(PI_dr.Item("LINE_NO"))                         '受注行No
                PO_UriBd.RENTAL_FL = 0                                                  'レンタルフラグ(0:通常品)
                PO_UriBd.RENT_MEIS_TYPE = genmRentMeisType.Mihen                        'レンタル明細種別(0:未編集)
                PO_UriBd.TUKITANKA_KOTEI_FL = 0                                         '月単価固定フラグ

                PO_UriBd.SOUKO_CD = CStr(PI_dr.Item("SOUKO_CD")).Trim                   '倉庫コード
                PO_UriBd.HIN_CD = CStr(PI_dr.Item("HIN_CD")).Trim                       '品名コード
                PO_UriBd.HIN_NM1 = CStr(PI_dr.Item("HIN_NM1")).Trim                     '品名１
                PO_UriBd.KIKAKU = CStr(PI_dr.Item("KIKAKU")).Trim                       '規格
                PO_UriBd.HIN_SYU_CD = CStr(PI_dr.Item("HIN_SYU_CD")).Trim               '品種コード
                PO_UriBd.HIN_SYU_BNR = CType(PI_dr.Item("M62_HIN_SYU_BNR"), genmHinSyuBnr)
                PO_UriBd.TANI_NM = CType(PI_dr.Item("TANI_NM"), String).Trim            '単位名
                PO_UriBd.HAIT_KBN = CType(PI_dr.Item("HAIT_KBN"), String).Trim          '配送区分
                PO_UriBd.KIKAN_FROM = ""
                PO_UriBd.KIKAN_TO = ""
                PO_UriBd.OFF_YMD_Lst.Clear()
                PO_UriBd.OFF_YMD = Com06_ListToStr(PO_UriBd.OFF_YMD_Lst, " ")
                ' With months and days at 0, the amounts below use quantity × price. The bulk
                ' daily-close rental gets 0 here until SetUriBdStruct_Ikkatu sets the days and
                ' recalculates.
                PO_UriBd.TUKISU = 0                             '月数
                PO_UriBd.NISSU = 0                           '日数
                PO_UriBd.BIKOU = CType(PI_dr.Item("BIKOU"), String).Trim               '備考
                PO_UriBd.ODOMETER_START = CInt(PI_dr.Item("ODOMETER_START"))           'オドメータ開始数
                PO_UriBd.SIRSK_CD = CType(PI_dr.Item("SIRSK_CD"), String).Trim         '仕入先コード
                PO_UriBd.CHECK_MK = CInt(PI_dr.Item("CHECK_MK"))                       'チェック済マーク
                PO_UriBd.KAZEI_CD = CType(PI_dr.Item("KAZEI_CD"), String).Trim         '課税区分
                PO_UriBd.TANKA = CDec(PI_dr.Item("TANKA"))                             '単価
                PO_UriBd.SUR = CDec(PI_dr.Item("SUR"))                                 '数量
                PO_UriBd.GENTANKA = CDec(PI_dr.Item("GENTANKA"))                       '原単価
                PO_UriBd.INPMAN = gstrInpMan                                           '入力者
                ' The rate is looked up for the slip date, which equals the order's START_YMD.
                PO_UriBd.ZEIRIT = FK14_GetZeirit(g_Kazei, PO_UriBd.KAZEI_CD, PI_UriHd.DEN_YMD)    '税率

                'この時点では参照用項目
                PO_UriBd.KIN = AutoCalc_Kin(PO_UriBd.DENKU_CD, _
                                              PO_UriBd.HIN_SYU_BNR, _
                                              PO_UriBd.SUR, _
                                              PO_UriBd.TANKA, _
                                              PO_UriBd.NISSU, _
                                              PI_UriHd.M32_KNG_HSU_FL)

                'この時点では参照用項目
                PO_UriBd.GENKA = AutoCalc_Genka(PO_UriBd.DENKU_CD, _
                                               PO_UriBd.HIN_SYU_BNR, _
                                               PO_UriBd.SUR, _
                                               PO_UriBd.GENTANKA, _
                                               PO_UriBd.NISSU)

                AutoCalc_LineZei(PO_UriBd.KIN, _
                                 PI_UriHd.TAX_PROC_FL, _
                                 PI_UriHd.M32_TAX_HSU_FL, _
                                 PO_UriBd.ZEIRIT, _
                                 PO_UriBd.ZEIOFF, _
                                 PO_UriBd.ZEI, _
                                 PO_UriBd.IKKATUZEI)

                ' A literal 0 is passed for the lump-tax output, so the cost's lump tax is thrown
                ' away.
                AutoCalc_LineZei(PO_UriBd.GENKA, _
                                 PI_UriHd.TAX_PROC_FL, _
                                 PI_UriHd.M32_TAX_HSU_FL, _
                                 PO_UriBd.ZEIRIT, _
                                 PO_UriBd.GEN_ZEIOFF, _
                                 PO_UriBd.GEN_ZEI, _
                                 0)

            End With 'PI_dr

            Return RTN_OK

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                       SF.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Builds a bulk-rental body line. It starts from the common fields and sets the rental flag,
    ''' period and days, then recalculates the main amounts. Next it loads and prices the basic-fee
    ''' line and the compensation line from m_ds, and fails with 15's message if either is missing.
    ''' PI_UriHd.START_YMD must already be set, because the rental period starts from it.
    ''' </summary>
    Private Function SetUriBdStruct_Ikkatu(ByRef PI_dr As DataRow, _
                                     ByRef PI_UriHd As CLS_D11_Uri.gtypUriHd, _
                                     ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd, _
                                     ByRef PO_ErrMsg As String) As Integer

        '一括レンタル用明細行データ更新用構造の基本情報部へのデータセット

        SetUriBdStruct_Ikkatu = -255

        Try

            PO_ErrMsg = ""

            ' SetUriBdStruct_Common does not initialize the body, so Initialize is done here
            ' first.
            PO_UriBd.Initialize()

            '共通情報部へのデータセット
            If SetUriBdStruct_Common(PI_dr, _
                                    PI_UriHd, _
                                    PO_UriBd, _
                                    PO_ErrMsg) < 0 Then
                Exit Function
            End If

            PO_UriBd.RENTAL_FL = 1                                            'レンタルフラグ
            PO_UriBd.KIKAN_FROM = PI_UriHd.START_YMD                                        '期間（自）
            PO_UriBd.KIKAN_TO = CType(PI_dr.Item("HENK_YMD"), String).Trim                        '期間（至）

            PO_UriBd.TUKISU = CDec(PI_dr.Item("TUKISU"))
            PO_UriBd.NISSU = CDec(PI_dr.Item("NISSU"))

            PO_UriBd.ZEIRIT = FK14_GetZeirit(g_Kazei, PO_UriBd.KAZEI_CD, PI_UriHd.DEN_YMD)    '税率

            'この時点では参照用項目
            PO_UriBd.KIN = AutoCalc_Kin(PO_UriBd.DENKU_CD, _
                                              PO_UriBd.HIN_SYU_BNR, _
                                              PO_UriBd.SUR, _
                                              PO_UriBd.TANKA, _
                                              PO_UriBd.NISSU, _
                                              PI_UriHd.M32_KNG_HSU_FL)

            'この時点では参照用項目
            PO_UriBd.GENKA = AutoCalc_Genka(PO_UriBd.DENKU_CD, _
                                           PO_UriBd.HIN_SYU_BNR, _
                                           PO_UriBd.SUR, _
                                           PO_UriBd.GENTANKA, _
                                           PO_UriBd.NISSU)

            AutoCalc_LineZei(PO_UriBd.KIN, _
                             PI_UriHd.TAX_PROC_FL, _
                             PI_UriHd.M32_TAX_HSU_FL, _
                             PO_UriBd.ZEIRIT, _
                             PO_UriBd.ZEIOFF, _
                             PO_UriBd.ZEI, _
                             PO_UriBd.IKKATUZEI)

            AutoCalc_LineZei(PO_UriBd.GENKA, _
                             PI_UriHd.TAX_PROC_FL, _
                             PI_UriHd.M32_TAX_HSU_FL, _
                             PO_UriBd.ZEIRIT, _
                             PO_UriBd.GEN_ZEIOFF, _
                             PO_UriBd.GEN_ZEI, _
                             0)

            '基本料行を取得(レンタルの必須項目)
            PO_UriBd.KihonLine.Initialize()
            If Select_D07_JYU_BD_SubLine(PO_UriBd.JDATA_NO, _
                                     PO_UriBd.JMEI_SEQ, _
                                     genmGyoSyuFl.KihonLine, _
                                     PO_UriBd.KihonLine, _
                                     PO_ErrMsg) <> RTN_OK Then
                Exit Function
            End If

            With PO_UriBd.KihonLine
                .KousinSiji = CLS_D11_Uri.enmKouSiji.Add '更新区分（新規）
                ' The basic-fee line's tax rate is looked up again for the slip date, while its
                ' price and cost price stay as read from the order row.
                .ZEIRIT = FK14_GetZeirit(g_Kazei, .KAZEI_CD, PI_UriHd.DEN_YMD)    '税率
                ' The basic-fee amount uses the main line's sales code, classification and
                ' quantity with the basic-fee line's own price. It is 0 unless the code is 510/520
                ' and the classification is at least 101.
                .KIN = AutoCalc_KihonKin(PO_UriBd.DENKU_CD, _
                                         PO_UriBd.HIN_SYU_BNR, _
                                         PO_UriBd.SUR, _
                                         .TANKA, _
                                         PI_UriHd.M32_KNG_HSU_FL)
                .GENKA = AutoCalc_KihonKin(PO_UriBd.DENKU_CD, _
                                         PO_UriBd.HIN_SYU_BNR, _
                                         PO_UriBd.SUR, _
                                         .GENTANKA, _
                                         PI_UriHd.M32_KNG_HSU_FL)

                AutoCalc_LineZei(.KIN, _
                                 PI_UriHd.TAX_PROC_FL, _
                                 PI_UriHd.M32_TAX_HSU_FL, _
                                 .ZEIRIT, _
                                 .ZEIOFF, _
                                 .ZEI, _
                                 .IKKATUZEI)

                AutoCalc_LineZei(.GENKA, _
                                 PI_UriHd.TAX_PROC_FL, _
                                 PI_UriHd.M32_TAX_HSU_FL, _
                                 .ZEIRIT, _
                                 .GEN_ZEIOFF, _
                                 .GEN_ZEI, _
                                 0)

            End With 'PO_UriBd.KihonLine

            '補償料行を取得(レンタルの必須項目)
            PO_UriBd.HosyoLine.Initialize()
            If Select_D07_JYU_BD_SubLine(PO_UriBd.JDATA_NO, _
                                     PO_UriBd.JMEI_SEQ, _
                                     genmGyoSyuFl.HosyoLine, _
                                     PO_UriBd.HosyoLine, _
                                     PO_ErrMsg) <> RTN_OK Then
                Exit Function
            End If

            With PO_UriBd.HosyoLine
                .KousinSiji = CLS_D11_Uri.enmKouSiji.Add '更新区分（新規）

                ' Monthly compensation takes the main line's period and days and is a percentage
                ' of the main amount and cost computed above. For example, an amount of 8000 at
                ' rate 10 gives 800. Its price fields are zeroed.
                If CInt(PI_dr.Item("M52_HOSYO_TYPE_FL")) = genmHosyouType.Tuki Then
                    '月契約
                    .KIKAN_FROM = PO_UriBd.KIKAN_FROM
                    .KIKAN_TO = PO_UriBd.KIKAN_TO
                    .NISSU = PO_UriBd.NISSU
                    .TANKA = 0  '補償料には単価と原単価なし
                    .GENTANKA = 0  '補償料には単価と原単価なし
                    .KIN = AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, _
                                         PO_UriBd.HIN_SYU_BNR, _
                                         PO_UriBd.KIN, _
                                         CInt(PI_dr.Item("M52_HOSYO_RITU")), _
                                         PI_UriHd.M32_KNG_HSU_FL)
                    .GENKA = AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, _
                                         PO_UriBd.HIN_SYU_BNR, _
                                         PO_UriBd.GENKA, _
                                         CInt(PI_dr.Item("M52_HOSYO_RITU")), _
                                         PI_UriHd.M32_KNG_HSU_FL)
                Else
                    '日契約
                    'レンタル補償料行のFROMとTOをセット
                    If CInt(PI_dr.Item("HOSYO_FROM_FL")) = 0 Then
                        .KIKAN_FROM = CStr(PI_dr.Item("HAIT_YMD"))
                    Else
                        .KIKAN_FROM = CStr(PI_dr.Item("START_YMD"))
                    End If
                    .KIKAN_TO = CStr(PI_dr.Item("HENK_YMD"))

                    Dim dcmNobeNissu As Decimal = 0
                    ' The total days come back through dcmNobeNissu and price the line as quantity
                    ' × days × compensation price; for example, 2 × 10 × 50 gives 1000.
                    FK21.CalcNobeNissu(.KIKAN_FROM, _
                                       .KIKAN_TO, _
                                       dcmNobeNissu, _
                                       0, _
                                       0)

                    .NISSU = dcmNobeNissu
                    .KIN = AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, _
                                         PO_UriBd.HIN_SYU_BNR, _
                                         PO_UriBd.SUR, _
                                         .TANKA, _
                                         dcmNobeNissu, _
                                         PI_UriHd.M32_KNG_HSU_FL)
                    .GENKA = AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, _
                                         PO_UriBd.HIN_SYU_BNR, _
                                         PO_UriBd.SUR, _
                                         .GENTANKA, _
                                         dcmNobeNissu, _
                                         PI_UriHd.M32_KNG_HSU_FL)

                End If

                ' Unlike the basic-fee line, this line's ZEIRIT is used as read from the order row
                ' when its tax is computed.
                AutoCalc_LineZei(.KIN, _
                                 PI_UriHd.TAX_PROC_FL, _
                                 PI_UriHd.M32_TAX_HSU_FL, _
                                 .ZEIRIT, _
                                 .ZEIOFF, _
                                 .ZEI, _
                                 .IKKATUZEI)

                AutoCalc_LineZei(.GENKA, _
                                 PI_UriHd.TAX_PROC_FL, _
                                 PI_UriHd.M32_TAX_HSU_FL, _
                                 .ZEIRIT, _
                                 .GEN_ZEIOFF, _
                                 .GEN_ZEI, _
                                 0)

            End With 'PO_UriBd.HosyoLine

            Return RTN_OK

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                       SF.GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' Groups table rows into sales slips by JDATA_NO. A slip is finished and queued when the order
    ''' number changes, and the last one after the loop. Slips with no eligible body line are never
    ''' queued. For example, orders 5, 5, 8 give slip 5 with two lines, queued on reaching 8, and
    ''' slip 8, queued at the end.
    ''' </summary>
    Private Function MakeList_UriHd_Hanbai_Ikkkatu(ByRef PI_dtJyuZan As DataTable, _
                             ByRef PO_ErrMsg As String) As Integer

        '売上データへの更新用リスト構造へのデータセット

        Dim strDenkuCd As String

        Dim UriData_Add As New CLS_D11_Uri.gtypUriHd             '処理中の売上データ伝票１伝票分

        MakeList_UriHd_Hanbai_Ikkkatu = -255

        Try
            PO_ErrMsg = ""

            m_UriData_AddLst_Hanbai.Clear()

            For i As Integer = 0 To PI_dtJyuZan.Rows.Count - 1

                Dim dr As DataRow = PI_dtJyuZan.Rows(i)
                With dr

                    ' A finished slip is queued only if it collected at least one body line, so an
                    ' order whose rows were all filtered out produces nothing.
                    If i <> 0 AndAlso _
                        CType(.Item("JDATA_NO"), Integer) <> CType(PI_dtJyuZan.Rows(i - 1).Item("JDATA_NO"), Integer) AndAlso _
                        UriData_Add.Bd.Count <> 0 Then
                        '受注データNo切り替わりのため、前の伝票を売上データ登録用リストへ追加

                        If UpdateUriStruct(UriData_Add, PO_ErrMsg) <> RTN_OK Then
                            Exit Function
                        End If
                        If i <> 0 Then
                            m_UriData_AddLst_Hanbai.Add(UriData_Add)
                        End If
                    End If

                    If i = 0 OrElse _
                        CType(.Item("JDATA_NO"), Integer) <> CType(PI_dtJyuZan.Rows(i - 1).Item("JDATA_NO"), Integer) Then
                        '新しい伝票のヘッダー部
                        UriData_Add = New CLS_D11_Uri.gtypUriHd
                        UriData_Add.Initialize()

                        If SetUriHdStruct_Common(dr, UriData_Add, PO_ErrMsg) < 0 Then
                            Exit Function
                        End If
                        UriData_Add.RENTAL_FL = 0

                        '伝票開始日
                        UriData_Add.START_YMD = CType(.Item("START_YMD"), String)
                    End If

                    strDenkuCd = CType(.Item("DENKU_CD"), String).Trim

                    '明細行の内容をデータ更新情報リストに追加
                    Dim enmHinSyuBnr As genmHinSyuBnr = CInt(.Item("M62_HIN_SYU_BNR"))
                    ' Classifications of 111 and above and the three SystemUse values are skipped.
                    ' No GYO_SYU_FL test is made here, so every remaining row of the table becomes
                    ' a body line.
                    If enmHinSyuBnr < 111 AndAlso _
                        enmHinSyuBnr <> genmHinSyuBnr.SystemUse AndAlso _
                        enmHinSyuBnr <> genmHinSyuBnr.SystemUse_KaisiZai AndAlso _
                        enmHinSyuBnr <> genmHinSyuBnr.SystemUse_Jokyaku Then

                        Dim drUriBdData_Add As New CLS_D11_Uri.gtypUriBd
                        If enmHinSyuBnr = genmHinSyuBnr.Rent_Ikkatu Or _
                            enmHinSyuBnr = genmHinSyuBnr.Rent_HigimeIkkatu Then

                            If SetUriBdStruct_Ikkatu(dr, UriData_Add, drUriBdData_Add, PO_ErrMsg) < 0 Then
                                Exit Function
                            End If
                        Else

                            If SetUriBdStruct_Hanbai(dr, UriData_Add, drUriBdData_Add, PO_ErrMsg) < 0 Then
                                Exit Function
                            End If
                        End If

                        UriData_Add.Bd.Add(drUriBdData_Add)
                    End If

                End With

            Next

            If UriData_Add.Bd.Count <> 0 Then
                '最後の１伝票をリストに追加
                If UpdateUriStruct(UriData_Add, PO_ErrMsg) <> RTN_OK Then
                    Exit Function
                End If
                m_UriData_AddLst_Hanbai.Add(UriData_Add)
            End If

            Return RTN_OK

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                       SF.GetMethod.Name

        End Try

    End Function
    ''' <summary>
    ''' Builds a non-bulk body line. It starts from the common fields, sets the rental flag to 0 and
    ''' takes NISSU from the row only for 512/522. It then recomputes amount and cost. For example,
    ''' 512 with quantity 4, 3 days and price 250 gives 3000; other codes keep 0 days.
    ''' </summary>
    Public Function SetUriBdStruct_Hanbai(ByRef PI_dr As DataRow, _
                                         ByRef PI_UriHd As CLS_D11_Uri.gtypUriHd, _
                                         ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd, _
                                         ByRef PO_ErrMsg As String) As Integer

        '一括のレンタル以外用明細行データ更新用構造の基本情報部へのデータセット

        SetUriBdStruct_Hanbai = -255

        Try
            PO_ErrMsg = ""

            PO_UriBd.Initialize()

            '共通情報部へのデータセット
            If SetUriBdStruct_Common(PI_dr, _
                                     PI_UriHd, _
                                     PO_UriBd, _
                                     PO_ErrMsg) < 0 Then
                Exit Function
            End If

            PO_UriBd.RENTAL_FL = 0                                                  'レンタルフラグ(0:通常品)

            Select Case PO_UriBd.DENKU_CD
                Case "512", "522"
                    '仕入品
                    PO_UriBd.NISSU = CDec(PI_dr.Item("NISSU"))          '日数
            End Select
            PO_UriBd.ZEIRIT = FK14_GetZeirit(g_Kazei, PO_UriBd.KAZEI_CD, PI_UriHd.DEN_YMD)    '税率

            'この時点では参照用項目

            PO_UriBd.KIN = AutoCalc_Kin(PO_UriBd.DENKU_CD, _
                                              PO_UriBd.HIN_SYU_BNR, _
                                              PO_UriBd.SUR, _
                                              PO_UriBd.TANKA, _
                                              PO_UriBd.NISSU, _
                                              PI_UriHd.M32_KNG_HSU_FL)

            'この時点では参照用項目
            PO_UriBd.GENKA = AutoCalc_Kin(PO_UriBd.DENKU_CD, _
                                           PO_UriBd.HIN_SYU_BNR, _
                                           PO_UriBd.SUR, _
                                           PO_UriBd.GENTANKA, _
                                           PO_UriBd.NISSU, _
                                           PI_UriHd.M32_KNG_HSU_FL)

            AutoCalc_LineZei(PO_UriBd.KIN, _
                             PI_UriHd.TAX_PROC_FL, _
                             PI_UriHd.M32_TAX_HSU_FL, _
                             PO_UriBd.ZEIRIT, _
                             PO_UriBd.ZEIOFF, _
                             PO_UriBd.ZEI, _
                             PO_UriBd.IKKATUZEI)

            AutoCalc_LineZei(PO_UriBd.GENKA, _
                             PI_UriHd.TAX_PROC_FL, _
                             PI_UriHd.M32_TAX_HSU_FL, _
                             PO_UriBd.ZEIRIT, _
                             PO_UriBd.GEN_ZEIOFF, _
                             PO_UriBd.GEN_ZEI, _
                             0)

            Return RTN_OK

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & _
                                                       SF.GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' Returns the number assigned to the first shipment queued for the given order line, or -255
    ''' if none matches. The numbers exist only after InsertSyukkaDataFromList has written them
    ''' back.
    ''' </summary>
    Private Function ReturnSyukkaDataNo(ByVal PI_JdataNo As Integer, ByVal PI_JMeiSeq As Integer) As Integer
        Dim i As Integer
        ReturnSyukkaDataNo = -255
        For i = 0 To m_SyukkaData_AddLst.Count - 1
            If m_SyukkaData_AddLst(i).JDATA_NO = PI_JdataNo AndAlso _
               m_SyukkaData_AddLst(i).JMEI_SEQ = PI_JMeiSeq Then
                ReturnSyukkaDataNo = m_SyukkaData_AddLst(i).SYUKKA_DATA_NO
                Exit For
            End If
        Next
    End Function

End Module
