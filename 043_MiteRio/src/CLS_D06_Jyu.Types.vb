' Defines the in-memory shapes used by CLS_D06_Jyu for an order: a header structure that owns a
' list of detail-line structures, a search-criteria structure, and an enum recording what update
' each header or line needs. Every structure has an Initialize method that replaces the Nothing
' strings a new structure starts with by empty strings and sets enum fields to chosen defaults.
' Callers must call Initialize on a header before touching its line list, because the list is only
' created there. The header's Clone deep-copies the lines so that a working copy and a backup
' never share line data.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports FKHBCmn1

Partial Public Class CLS_D06_Jyu
    ''' <summary>
    ''' One detail line of an order. It holds the stored line columns, resolved code names, shipment
    ''' and rental totals, item-master attributes prefixed Hin_, and three candidate cost unit
    ''' prices. Because it is a Structure, assigning it or reading it out of a List yields a copy,
    ''' so a changed line must be written back into the list.
    ''' </summary>
    Public Structure gtypJyuBd
        Dim DelChk As Boolean                   '削除チェック
        Dim JMEI_SEQ As Integer                 '受注明細SEQ
        Dim LINE_NO As Integer                  '行番号
        Dim MDATA_NO As Integer                 '見積次数
        Dim MIT_NO As String                    '見積番号
        Dim DENKU_CD As String                  '伝区コード
        Dim SYUKKA_FL As FKDef.genmSyukkaFl     '出荷FL
        Dim SOUKO_CD As String                  '倉庫コード
        Dim HIN_CD As String                    '品目コード
        Dim HIN_NM1 As String                   '品名
        Dim KIKAKU As String                    '規格
        Dim HIN_SYU_CD As String                '品種コード
        Dim KAZEI_CD As String                  '課税コード
        Dim ZEIRIT As Integer                   '税率
        Dim SUR As Decimal                      '数量
        Dim TANI_NM As String                   '単位
        Dim TANKA As Decimal                    '単価
        Dim TANKA_HIWARI As Decimal             '日割単価
        Dim KIRIKAE_NISSU As Decimal            '切替日数
        Dim KIN As Decimal                      '金額
        Dim ZEIOFF As Decimal                   '税抜金額
        Dim ZEI As Decimal                      '消費税
        Dim IKKATUZEI As Decimal                '一括税
        Dim GENTANKA As Decimal                 '原単価
        Dim GENKA As Decimal                    '原価
        Dim GEN_ZEIOFF As Decimal               '原価税抜
        Dim GEN_ZEI As Decimal                  '原価消費税
        Dim HAIT_KBN As String                  '配達区分
        Dim HENK_KBN As String                  '返却区分
        Dim HENK_YMD As String                  '返却年月日
        Dim TUKISU As Decimal                   '月数
        Dim NISSU As Decimal                    '日数
        Dim ODOMETER_START As Integer           'メーター開始
        Dim ODOMETER_END As Integer             'メーター終了
        Dim HOSYO_NISSU As Decimal              '保証日数
        Dim BIKOU As String                     '備考
        Dim SIRSK_CD As String                  '仕入先コード
        Dim SET_OYAKO_FL As FKDef.genmSetOyakoFl    'セット親子FL
        Dim CHECK_MK As Integer                 'チェックマーク
        Dim B_MIT_NO As String
        Dim B_HTU_NO As String
        Dim B_RECORD_NO As String
        Dim B_KIBOU_NOUKI_YMD As String
        Dim B_MIT_YMD As String
        Dim B_HTU_YMD As String
        Dim B_USER_NAME As String
        Dim B_USER_MAIL As String

        Dim TRK_YMD As String                   '登録年月日
        Dim MNT_YMD As String                   '保守年月日
        Dim CHG_YMD As String                   '更新年月日
        Dim INPMAN As String                    '入力担当者

        ''' <summary>
        ''' Initialize sets this to -1 rather than 0, so -1 is the unset value for a line built in
        ''' memory.
        ''' </summary>
        Dim CNTER As Integer                    'レコード№（表示出来ない項目）

        Dim MMEI_SEQ_for_JyuSumiFlUpd As Integer

        ''' <summary>
        ''' The update instruction for this line alone, taken from enmKouSiji. It starts as Skip, so
        ''' a line is left alone until code marks it Add, Upd or Del.
        ''' </summary>
        Dim KousinSiji As CLS_D06_Jyu.enmKouSiji

        ''' <summary>
        ''' Two nested gtypJyuBd2 values. Initialize resets them through their own Initialize
        ''' methods, so they need no separate setup.
        ''' </summary>
        Dim KihonLine As CLS_D06_Jyu.gtypJyuBd2
        Dim HosyoLine As CLS_D06_Jyu.gtypJyuBd2

        '   コード名称
        Dim DENKU_RM As String
        ''' <summary>
        ''' Display names looked up from the code fields above them. They start empty and are filled
        ''' independently of the codes.
        ''' </summary>
        Dim SOUKO_RM As String
        Dim HIN_SYU_RM As String
        Dim HIN_SYU_BNR As FKDef.genmHinSyuBnr
        Dim KAZEI_RM As String
        Dim SIRSK_RM As String

        Dim SyukkaCnt As Integer
        Dim SyukkaSur As Decimal
        Dim SyukkaKin As Decimal
        Dim RENT_ZUMI_KIKAN_FROM As String
        Dim RENT_ZUMI_KIKAN_TO As String
        Dim RENT_ZUMI_SUR As Decimal
        Dim HENK_ZUMI_SUR As Decimal
        Dim KOKAN_UMU As String

        ''' <summary>
        ''' Item-master values copied onto the line. These include tax codes for sale, purchase and
        ''' guarantee, guarantee type, rate and days, cost prices, lead time, and flags for stock,
        ''' costing method and equipment.
        ''' </summary>
        Dim Hin_JIGYOU_CD As String
        Dim Hin_KAZEI_URICD As String
        Dim Hin_KAZEI_SIRCD As String
        Dim Hin_KAZEI_URICD_HOSYO As String
        Dim Hin_HOSYO_TYPE_FL As FKDef.genmHosyoTypeFl
        Dim Hin_HOSYO_RITU As Integer
        Dim Hin_HOSYO_NISSU As Decimal
        Dim Hin_HGEN_TNK_NUKI As Decimal
        Dim Hin_HGEN_TNK_NUKI_RENT As Decimal
        Dim Hin_HGEN_TNK_NUKI_HI As Decimal
        Dim Hin_HGEN_TNK_NUKI_TUKI As Decimal
        Dim Hin_HGEN_TNK_NUKI_KIHON As Decimal
        Dim Hin_HGEN_TNK_NUKI_HOSYO As Decimal
        Dim Hin_HURI_TNK_NUKI_KIHON As Decimal
        Dim Hin_MESSON_TNK_NUKI As Decimal
        Dim Hin_LEAD_TIME As Integer
        Dim Hin_TANI_JUR As Decimal
        Dim Hin_ZAIKO_YOUHI As FKDef.genmZaikoYouhi
        Dim Hin_GENKA_HOU As FKDef.genmGenkaHou
        Dim Hin_TANPIN_FL As Boolean
        Dim Hin_KIZAI_FL As FKDef.genmKizaiFl

        ''' <summary>
        ''' Three alternative cost unit prices (standard, last purchase, warehouse average), each
        ''' held separately and reset to 0.
        ''' </summary>
        Dim GenTnk_Standard As Decimal
        Dim GenTnk_LastSir As Decimal
        Dim GenTnk_SoukoAvg As Decimal

        ''' <summary>
        ''' Resets every field to a defined value. Strings become "" so string operations do not
        ''' meet Nothing, numbers become 0, and each enum gets an explicit member instead of relying
        ''' on its zero value. New fields must be added here, or they keep whatever value a reused
        ''' variable last held.
        ''' </summary>
        Sub Initialize()
            DelChk = False
            JMEI_SEQ = 0
            LINE_NO = 0
            MDATA_NO = 0
            MIT_NO = ""
            DENKU_CD = ""
            SYUKKA_FL = FKDef.genmSyukkaFl.Mi
            SOUKO_CD = ""
            HIN_CD = ""
            HIN_NM1 = ""
            KIKAKU = ""
            HIN_SYU_CD = ""
            KAZEI_CD = ""
            ZEIRIT = 0
            SUR = 0
            TANI_NM = ""
            TANKA = 0
            TANKA_HIWARI = 0
            KIRIKAE_NISSU = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            GENTANKA = 0
            GENKA = 0
            GEN_ZEIOFF = 0
            GEN_ZEI = 0
            HAIT_KBN = ""
            HENK_KBN = ""
            HENK_YMD = ""
            TUKISU = 0
            NISSU = 0
            ODOMETER_START = 0
            ODOMETER_END = 0
            HOSYO_NISSU = 0
            BIKOU = ""
            SIRSK_CD = ""
            SET_OYAKO_FL = FKDef.genmSetOyakoFl.Nasi
            CHECK_MK = 0
            B_MIT_NO = ""
            B_HTU_NO = ""
            B_RECORD_NO = ""
            B_KIBOU_NOUKI_YMD = ""
            B_MIT_YMD = ""
            B_HTU_YMD = ""
            B_USER_NAME = ""
            B_USER_MAIL = ""

            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""

            ' -1 rather than 0 marks the record number as unset (see the field).
            CNTER = -1

            MMEI_SEQ_for_JyuSumiFlUpd = 0

            KousinSiji = CLS_D06_Jyu.enmKouSiji.Skip

            KihonLine.Initialize()
            HosyoLine.Initialize()

            DENKU_RM = ""
            SOUKO_RM = ""
            HIN_SYU_RM = ""
            HIN_SYU_BNR = FKDef.genmHinSyuBnr.Hanbai
            KAZEI_RM = ""
            SIRSK_RM = ""

            SyukkaCnt = 0
            SyukkaSur = 0
            SyukkaKin = 0
            RENT_ZUMI_KIKAN_FROM = ""
            RENT_ZUMI_KIKAN_TO = ""
            RENT_ZUMI_SUR = 0
            HENK_ZUMI_SUR = 0
            KOKAN_UMU = ""

            Hin_JIGYOU_CD = ""
            Hin_KAZEI_URICD = ""
            Hin_KAZEI_SIRCD = ""
            Hin_KAZEI_URICD_HOSYO = ""
            Hin_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiRitu
            Hin_HOSYO_RITU = 0
            Hin_HOSYO_NISSU = 0
            Hin_HGEN_TNK_NUKI = 0
            Hin_HGEN_TNK_NUKI_RENT = 0
            Hin_HGEN_TNK_NUKI_HI = 0
            Hin_HGEN_TNK_NUKI_TUKI = 0
            Hin_HGEN_TNK_NUKI_KIHON = 0
            Hin_HGEN_TNK_NUKI_HOSYO = 0
            Hin_HURI_TNK_NUKI_KIHON = 0
            Hin_MESSON_TNK_NUKI = 0
            Hin_LEAD_TIME = 0
            Hin_TANI_JUR = 0
            Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed
            Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost
            Hin_TANPIN_FL = False
            Hin_KIZAI_FL = FKDef.genmKizaiFl.Sonota

            GenTnk_Standard = 0
            GenTnk_LastSir = 0
            GenTnk_SoukoAvg = 0
        End Sub
        ''' <summary>
        ''' MemberwiseClone boxes the structure and copies its fields, and DirectCast unboxes the
        ''' result. The outcome equals a plain structure assignment: value fields and nested
        ''' structures are copied, and strings are shared but immutable.
        ''' </summary>
        Function Clone() As CLS_D06_Jyu.gtypJyuBd
            Return DirectCast(Me.MemberwiseClone, CLS_D06_Jyu.gtypJyuBd)
        End Function

    End Structure
    ''' <summary>
    ''' Header of one order. It carries customer, site, staff and date fields, tax and closing
    ''' settings, customer-master values prefixed M32_, and the list Bd of detail lines. Assigning a
    ''' header copies the fields but shares the Bd list, so an independent copy must come from
    ''' Clone.
    ''' </summary>
    Public Structure gtypJyuHd
        Dim KAISYA_CD As String                 '会社コード

        Dim JDATA_NO As Integer                 '受注次数

        Dim JYU_NO As String                    '受注番号
        Dim MDATA_NO As Integer                 '見積次数
        Dim MIT_NO As String                    '見積番号
        Dim SETL_YMD As String                  '決済年月日
        Dim DEN_YMD As String                   '伝票発行日
        Dim START_YMD As String                 '開始年月日
        Dim HAIT_YMD As String                  '配達年月日
        Dim HAIT_TIME As String                 '配達時間

        Dim TOKSK_CD As String                  '得意先コード
        Dim TOKSK_NM1 As String                 '得意先名１
        Dim TOKSK_NM2 As String                 '得意先名２

        Dim GENBA_CD As String                  '現場コード
        Dim GENBA_NM1 As String                 '現場名１
        Dim GENBA_NM2 As String                 '現場名２
        Dim TELNO As String                     '電話番号
        Dim GOTANTOU As String                  '御担当
        Dim TOKSK_TNO As String                 '得意先担当

        Dim GENKAKE_FL As FKDef.genmGenKakeFl   '現金掛売上区分FL
        Dim SIME_TYPE As FKDef.genmSimeType     '締日タイプFL
        Dim TAX_PROC_FL As FKDef.genmTaxProcFl  '税端数処理FL

        Dim TAN_CD As String                    '担当者コード
        Dim BUKA_CD As String                   '部課コード
        Dim JIGYOU_CD As String                 '事業所コード
        Dim KENMEI As String                    '件名フリー入力
        Dim TEKI_CD As String                   '摘要識別コード
        Dim TEKI_NM As String                   '摘要名称
        Dim MEMO As String                      'メモ

        Dim FILE_PATH As String                 'ファイルパス

        Dim CHECK_FL As Integer                 '入力中フラグ・出荷入力済フラグ

        Dim DENHA_FL As Integer                 '電波対象発注フラグ
        Dim HOSYO_FROM_FL As FKDef.genmHosyoFromFl  '保証開始日FROM
        Dim IMPORT_FL As Integer                '取り込みデータフラグ
        Dim SYUKKA_ALL_FL As Integer            '出荷処理(全数)フラグ

        Dim TOTAL_KIN As Decimal                '合計金額

        Dim LINE_CNT As Integer                 'データ行数

        Dim TRK_YMD As String                   '登録年月日
        Dim MNT_YMD As String                   '保守年月日
        Dim CHG_YMD As String                   '更新年月日
        Dim INPMAN As String                    '入力担当者

        Dim CNTER As Integer                    'レコード№（表示出来ない項目）

        Dim CNTER_Mit As Integer                '見積レコード№（表示出来ない項目）

        ''' <summary>
        ''' The M32_ values come from the customer master. The counter starts at -1 for the unset
        ''' state, and both rounding flags start at Down until real values are loaded.
        ''' </summary>
        Dim M32_CNTER As Integer                'マスタ仕入先    (S30.更新処理中(27...)に利用）
        Dim M32_TAN_CD As String                'マスタ担当者CD  (S30.更新処理中(27...)に利用）
        Dim M32_KNG_HSU_FL As FKDef.genmKngHsuFl    'マスタ 消費税・見積書標記FL        (26...)
        Dim M32_TAX_HSU_FL As FKDef.genmTaxHsuFl    'マスタ 消費税・税込計算方法        (26...)

        Dim OtherRelayCnt_as_MDATA_NO As Integer

        ''' <summary>
        ''' Detail lines in display order. This stays Nothing until Initialize or Clone assigns a
        ''' list, and code that enumerates it before then throws NullReferenceException.
        ''' </summary>
        Dim Bd As List(Of CLS_D06_Jyu.gtypJyuBd)

        ''' <summary>
        ''' Header-level update instruction, defaulting to Skip like the lines.
        ''' </summary>
        Dim KousinSiji As CLS_D06_Jyu.enmKouSiji

        '   コード名称
        Dim TOKSK_RM As String  '得意先
        Dim TAN_RM As String    '担当者
        Dim JIGYOU_RM As String '事業所
        Dim INPMAN_RM As String '入力者

        '取得用
        Dim Max_JMEI_SEQ As Integer 'MAX(JMEI_SEQ)

        ''' <summary>
        ''' Resets every header field and replaces Bd with a new empty list. Any list the header
        ''' referred to before is detached, not emptied, so other holders of that list still see
        ''' their lines.
        ''' </summary>
        Sub Initialize()
            KAISYA_CD = ""
            JDATA_NO = 0

            JYU_NO = ""
            MDATA_NO = 0
            MIT_NO = ""
            SETL_YMD = ""
            DEN_YMD = ""
            START_YMD = ""
            HAIT_YMD = ""
            HAIT_TIME = ""

            TOKSK_CD = ""
            TOKSK_NM1 = ""
            TOKSK_NM2 = ""

            GENBA_CD = ""
            GENBA_NM1 = ""
            GENBA_NM2 = ""
            TELNO = ""
            GOTANTOU = ""
            TOKSK_TNO = ""

            GENKAKE_FL = FKDef.genmGenKakeFl.Kake
            SIME_TYPE = FKDef.genmSimeType.Tuki
            TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto

            TAN_CD = ""
            BUKA_CD = ""
            JIGYOU_CD = ""
            KENMEI = ""
            TEKI_CD = ""
            TEKI_NM = ""
            MEMO = ""
            FILE_PATH = ""

            CHECK_FL = 0

            DENHA_FL = 0
            HOSYO_FROM_FL = FKDef.genmHosyoFromFl.Haitatu_Bi
            IMPORT_FL = 0

            SYUKKA_ALL_FL = 0

            TOTAL_KIN = 0

            LINE_CNT = 0

            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""

            ' Both record numbers start at -1, the unset value, matching the line structure.
            CNTER = -1
            CNTER_Mit = -1

            M32_CNTER = -1
            M32_TAN_CD = ""
            M32_KNG_HSU_FL = FKDef.genmKngHsuFl.Down    '（初期値の仮設定）
            M32_TAX_HSU_FL = FKDef.genmTaxHsuFl.Down    '（初期値の仮設定）

            OtherRelayCnt_as_MDATA_NO = 0

            Bd = New List(Of CLS_D06_Jyu.gtypJyuBd)
            Bd.Clear()

            KousinSiji = CLS_D06_Jyu.enmKouSiji.Skip

            TOKSK_RM = ""
            TAN_RM = ""
            JIGYOU_RM = ""
            INPMAN_RM = ""

            Max_JMEI_SEQ = 0
        End Sub
        ''' <summary>
        ''' Returns a copy whose line list is independent, and also gives the source header a fresh
        ''' list. Example: with 2 lines, D and B each receive 2 new line copies, the source's Bd
        ''' becomes D and the result's Bd becomes B. Editing a line in either header then leaves the
        ''' other unchanged. Because the source's Bd is replaced, a variable that held the old list
        ''' no longer matches the source. Bd must not be Nothing, or Count throws.
        ''' </summary>
        Function Clone() As CLS_D06_Jyu.gtypJyuHd
            Dim dst As CLS_D06_Jyu.gtypJyuHd = DirectCast(Me.MemberwiseClone, CLS_D06_Jyu.gtypJyuHd)
            Dim D As New List(Of CLS_D06_Jyu.gtypJyuBd)
            Dim B As New List(Of CLS_D06_Jyu.gtypJyuBd)
            ' Each line is cloned twice, once per list, so no line value is shared between the
            ' lists.
            For I As Integer = 0 To Bd.Count - 1
                D.Add(Bd(I).Clone)                 'ラインデータ
                B.Add(Bd(I).Clone)                 'バックアップ
            Next
            Bd = D
            dst.Bd = B
            Return dst
        End Function

    End Structure
    ''' <summary>
    ''' Criteria for searching orders. Paired _Fr/_To fields give lower and upper bounds for order
    ''' data number, order number, slip date and registration date, and OrderBy holds the requested
    ''' sort order.
    ''' </summary>
    Public Structure gtypSearch
        Dim DataNo_Fr As Integer            '次数         From
        Dim DataNo_To As Integer            '次数         To
        Dim JyuNo_Fr As String              '受注番号     From
        Dim JyuNo_To As String              '受注番号     To
        Dim TokskCd As String               '得意先コード
        Dim GenbaCd As String               '現場コード
        Dim TanCd As String                 '担当者コード
        Dim DenYmd_Fr As String             '伝票発行日   From
        Dim DenYmd_To As String             '伝票発行日   To
        Dim TokskTno As String              '得意先担当

        Dim ImportFl As Integer             '取込

        Dim Trk_Ymd_Fr As String            '登録年月日   From
        Dim Trk_Ymd_To As String            '登録年月日   To
        Dim Inpman As String                '入力者

        Dim OrderBy As String               '表示順 

        Sub Initialize()
            DataNo_Fr = 0
            DataNo_To = 0
            JyuNo_Fr = ""
            JyuNo_To = ""
            TokskCd = ""
            GenbaCd = ""
            TanCd = ""
            DenYmd_Fr = ""
            DenYmd_To = ""
            TokskTno = ""

            ' Starts at -1 rather than 0, keeping the default distinct from the header's IMPORT_FL
            ' default of 0.
            ImportFl = -1

            Trk_Ymd_Fr = ""
            Trk_Ymd_To = ""
            Inpman = ""

            OrderBy = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Update instruction kept per header and per line. Skip is 0, so a field that was never
    ''' initialized reads as Skip. Del is -1 and the additions are positive, which lets one
    ''' comparison separate deletes from inserts and updates.
    ''' </summary>
    Public Enum enmKouSiji As Integer
        Del = -1
        Skip = 0
        Add = 1
        Upd = 2
    End Enum

End Class
