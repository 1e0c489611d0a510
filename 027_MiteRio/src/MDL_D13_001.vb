' Loads shipment rows that are candidates for revival, keeps one gtypSyukkaData entry per shipment
' number in the shared list g_SyukkaData, and later writes return data and sales slips back from
' that list. Read_SyukkaData must run first: it builds its query with MakeSqlRead, maps the first
' row of each shipment with SetToStruct_SyukkaData, collects earlier returns into HenkLst, fills
' the earliest exchange date through GetKokanYmdMin and drops entries rejected by
' IsExist_KakuteigoHenkyaku. The screen then edits the current-return fields of those entries, and
' CalcKikanFrom derives the closing dates and billing period start for one entry by index.
' UpdateDbFromList_KakuteiHen and UpdateDbFromList_CallFK28 read the entries whose current return
' quantity is nonzero and write everything inside one transaction that the Finally block rolls
' back on any early exit. The confirmed path also needs g_clsUri set and g_lstUriDenKakutei
' holding the matching sales slips.
Option Strict Off
Option Explicit On

''' <summary>
''' 復活データ用モジュール
''' </summary>
Module MDL_D13_001

#Region " 定数定義 "
    ''' <summary>
    ''' 伝票雑費品名
    ''' </summary>
    Private Const C_DENPYOUZEI_HINMEI As String = "消費税"
    ''' <summary>
    ''' 備考に設定する文字「前回ご請求済み」
    ''' </summary>
    Private Const C_BIKOU_SUMI_TOKSK_KESSAN As String = "前回ご請求済み"
#End Region

#Region " 構造体定義 "

    ''' <summary>
    ''' 受注ヘッダ
    ''' </summary>
    Public Structure gtypJyuHd
        ''' <summary>
        ''' 得意先名１
        ''' </summary>
        Public TOKSK_NM1 As String
        ''' <summary>
        ''' 得意先名２
        ''' </summary>
        Public TOKSK_NM2 As String
        ''' <summary>
        ''' 現場名１
        ''' </summary>
        Public GENBA_NM1 As String
        ''' <summary>
        ''' 現場名２
        ''' </summary>
        Public GENBA_NM2 As String
        ''' <summary>
        ''' 得意先電話番号
        ''' </summary>
        Public TELNO As String
        ''' <summary>
        ''' 開始日
        ''' </summary>
        Public START_YMD As String
        ''' <summary>
        ''' 配達日
        ''' </summary>
        Public HAIT_YMD As String
        ''' <summary>
        ''' 配達時間
        ''' </summary>
        Public HAIT_TIME As String
        ''' <summary>
        ''' 保証範囲自
        ''' </summary>
        Public HOSYO_FROM_FL As FKDef.genmHosyoFromFl
        ''' <summary>
        ''' 得意先担当者
        ''' </summary>
        Public TOKSK_TNO As String
        ''' <summary>
        ''' 御担当
        ''' </summary>
        Public GOTANTOU As String
        ''' <summary>
        ''' 現掛け区分
        ''' </summary>
        Public GENKAKE_FL As FKDef.genmGenKakeFl
        ''' <summary>
        ''' 請求締区分
        ''' </summary>
        Public SIME_TYPE As FKDef.genmSimeType
        ''' <summary>
        ''' 請求時税処理区分
        ''' </summary>
        Public TAX_PROC_FL As FKDef.genmTaxProcFl
        ''' <summary>
        ''' 担当者CD
        ''' </summary>
        Public TAN_CD As String
        ''' <summary>
        ''' 部課CD
        ''' </summary>
        Public BUKA_CD As String
        ''' <summary>
        ''' 事業所CD
        ''' </summary>
        Public JIGYOU_CD As String
        ''' <summary>
        ''' 件名
        ''' </summary>
        Public KENMEI As String
        ''' <summary>
        ''' 摘要CD
        ''' </summary>
        Public TEKI_CD As String
        ''' <summary>
        ''' 摘要名
        ''' </summary>
        Public TEKI_NM As String
        ''' <summary>
        ''' メモ
        ''' </summary>
        Public MEMO As String
        ''' <summary>
        ''' 倉庫CD
        ''' </summary>
        Public M20_SOUKO_CD As String
        ''' <summary>
        ''' カウンタ
        ''' </summary>
        Public CNTER As Integer
        ''' <summary>
        ''' 初期化
        ''' </summary>
        Public Sub Initialize()
            ' Each text field is reset to an empty string and each enum to a fixed default. CNTER
            ' starts at -1 and is overwritten by SetToStruct_SyukkaData with the order header
            ' counter D06_CNTER, which UpdateDbFromList_KakuteiHen and UpdateDbFromList_CallFK28
            ' carry into their counter checks.
            TOKSK_NM1 = ""
            TOKSK_NM2 = ""
            GENBA_NM1 = ""
            GENBA_NM2 = ""
            TELNO = ""
            START_YMD = ""
            HAIT_YMD = ""
            HAIT_TIME = ""
            ' The guarantee start defaults to the delivery day, and the later enum defaults are
            ' credit sale, monthly closing and exclusive tax at billing; rows loaded by
            ' SetToStruct_SyukkaData replace all four with the order header values.
            HOSYO_FROM_FL = FKDef.genmHosyoFromFl.Haitatu_Bi
            TOKSK_TNO = ""
            GOTANTOU = ""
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
            M20_SOUKO_CD = ""
            CNTER = -1
        End Sub
    End Structure

    ''' <summary>
    ''' 受注明細
    ''' </summary>
    Public Structure gtypJyuBd
        ''' <summary>
        ''' 行番号
        ''' </summary>
        Public LINE_NO As Integer
        ''' <summary>
        ''' 伝区CD
        ''' </summary>
        Public DENKU_CD As String
        ''' <summary>
        ''' 出荷区分
        ''' </summary>
        Public SYUKKA_FL As FKDef.genmSyukkaFl
        ''' <summary>
        ''' 課税区分CD
        ''' </summary>
        Public KAZEI_CD As String
        ''' <summary>
        ''' 税率
        ''' </summary>
        Public ZEIRIT As Integer
        ''' <summary>
        ''' 数量
        ''' </summary>
        Public SUR As Decimal
        ''' <summary>
        ''' 単位名
        ''' </summary>
        Public TANI_NM As String
        ''' <summary>
        ''' 保証日数
        ''' </summary>
        Public HOSYO_NISSU As Decimal
        ''' <summary>
        ''' 切換日数
        ''' </summary>
        Public KIRIKAE_NISSU As Integer
        ''' <summary>
        ''' 単価
        ''' </summary>
        Public TANKA As Decimal
        ''' <summary>
        ''' 単価日割
        ''' </summary>
        Public TANKA_HIWARI As Decimal
        ''' <summary>
        ''' 原単価
        ''' </summary>
        Public GENTANKA As Decimal
        ''' <summary>
        ''' 配送区分
        ''' </summary>
        Public HAIT_KBN As String
        ''' <summary>
        ''' 配送区分名
        ''' </summary>
        Public HAIT_KBN_NM As String
        ''' <summary>
        ''' 返却区分
        ''' </summary>
        Public HENK_KBN As String
        ''' <summary>
        ''' 返却区分名
        ''' </summary>
        Public HENK_KBN_NM As String
        ''' <summary>
        ''' 返却日
        ''' </summary>
        Public HENK_YMD As String
        ''' <summary>
        ''' 月数
        ''' </summary>
        Public TUKISU As Decimal
        ''' <summary>
        ''' 日数
        ''' </summary>
        Public NISSU As Decimal
        ''' <summary>
        ''' 備考
        ''' </summary>
        Public BIKOU As String
        ''' <summary>
        ''' 仕入先CD
        ''' </summary>
        Public SIRSK_CD As String
        ''' <summary>
        ''' セット親子区分
        ''' </summary>
        Public SET_OYAKO_FL As FKDef.genmSetOyakoFl
        ''' <summary>
        ''' チェックマーク
        ''' </summary>
        Public CHECK_MK As Integer
        ''' <summary>
        ''' 初期化
        ''' </summary>
        Public Sub Initialize()
            ' Numbers are reset to zero and strings to empty. The shipment flag starts at Mi and
            ' the set parent/child flag at Nasi, and SetToStruct_SyukkaData replaces every field
            ' except GENTANKA_HIWARI, which this structure does not have.
            LINE_NO = 0
            DENKU_CD = ""
            SYUKKA_FL = FKDef.genmSyukkaFl.Mi
            KAZEI_CD = ""
            ZEIRIT = 0
            SUR = 0
            TANI_NM = ""
            HOSYO_NISSU = 0
            TANKA = 0
            TANKA_HIWARI = 0
            KIRIKAE_NISSU = 0
            GENTANKA = 0
            HAIT_KBN = ""
            HAIT_KBN_NM = ""
            HENK_KBN = ""
            HENK_KBN_NM = ""
            HENK_YMD = ""
            TUKISU = 0
            NISSU = 0
            BIKOU = ""
            SIRSK_CD = ""
            SET_OYAKO_FL = FKDef.genmSetOyakoFl.Nasi
            CHECK_MK = 0
        End Sub
    End Structure

    ''' <summary>
    ''' 得意先
    ''' </summary>
    Public Structure gtypToksk
        ''' <summary>
        ''' 得意先CD
        ''' </summary>
        Public TOKSK_CD As String
        ''' <summary>
        ''' 請求先CD
        ''' </summary>
        Public SEQSK_CD As String
        ''' <summary>
        ''' 営業担当者CD
        ''' </summary>
        Public EIG_TNT_CD As String
        ''' <summary>
        ''' 得意先名略称
        ''' </summary>
        Public TOKSK_RM As String
        ''' <summary>
        ''' 単価種類区分（販売）
        ''' </summary>
        Public TKA_SYURUI As FKDef.genmTokskTkaSyurui
        ''' <summary>
        ''' 単価掛率（販売）
        ''' </summary>
        Public TKA_KAKE_RATE As Integer
        ''' <summary>
        ''' 単価種類区分（レンタル）
        ''' </summary>
        Public TKA_SYURUI_RENT As FKDef.genmTokskTkaSyurui
        ''' <summary>
        ''' 単価掛率（レンタル）
        ''' </summary>
        Public TKA_KAKE_RATE_RENT As Integer
        ''' <summary>
        ''' 金額端数区分
        ''' </summary>
        Public KNG_HSU_FL As FKDef.genmKngHsuFl
        ''' <summary>
        ''' 消費税端数区分
        ''' </summary>
        Public TAX_HSU_FL As FKDef.genmTaxHsuFl
        ''' <summary>
        ''' 請求書印字区分
        ''' </summary>
        Public SEK_PRN_FL As FKDef.genmSekPrnFl
        ''' <summary>
        ''' 請求書作成時の請求締日
        ''' </summary>
        Public SEIQ_SIM_YMD As String
        ''' <summary>
        ''' 請求書確定時の請求締日
        ''' </summary>
        Public SEIQ_KAKUTEI_YMD As String
        ''' <summary>
        ''' 請求書作成確定フラグ
        ''' </summary>
        Public SEIQ_FL As FKDef.genmSeiqFl
        ''' <summary>
        ''' 請求締日チェック用引数
        ''' </summary>
        Public SimeYmdChkArgs As FK01.gtypSimeYmdChkArgs
        ''' <summary>
        ''' 初期化
        ''' </summary>
        Public Sub Initialize()
            ' Both price rates start at 100 and both rounding flags at Down. The nested
            ' closing-day arguments are reset by their own Initialize, and SetToStruct_SyukkaData
            ' calls that Initialize again before it writes the indexed SIME_YMD, KAISYU_CD and
            ' KET_MD elements.
            TOKSK_CD = ""
            SEQSK_CD = ""
            EIG_TNT_CD = ""
            TOKSK_RM = ""
            TKA_SYURUI = FKDef.genmTokskTkaSyurui.HyojunUri
            TKA_KAKE_RATE = 100
            TKA_SYURUI_RENT = FKDef.genmTokskTkaSyurui.HyojunUri
            TKA_KAKE_RATE_RENT = 100
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down
            TAX_HSU_FL = FKDef.genmTaxHsuFl.Down
            SEK_PRN_FL = FKDef.genmSekPrnFl.Nasi
            SEIQ_SIM_YMD = ""
            SEIQ_KAKUTEI_YMD = ""
            SEIQ_FL = FKDef.genmSeiqFl.Mi
            SimeYmdChkArgs.Initialize()
        End Sub
    End Structure

    ''' <summary>
    ''' 返却日、返却数量のセットを格納する構造体
    ''' </summary>
    Public Structure gtypHenkyak
        ''' <summary>
        ''' 返却データNo
        ''' </summary>
        Public HENK_DATA_NO As Integer
        ''' <summary>
        ''' 返却日
        ''' </summary>
        Public HENK_YMD As String
        ''' <summary>
        ''' 返却完了日
        ''' </summary>
        Public END_YMD As String
        ''' <summary>
        ''' 返却時間
        ''' </summary>
        Public HENK_TIME As String
        ''' <summary>
        ''' 返却数量
        ''' </summary>
        Public HENK_SUR As Decimal
        ''' <summary>
        ''' 倉庫CD
        ''' </summary>
        Public SOUKO_CD As String
        ''' <summary>
        ''' 倉庫名略称
        ''' </summary>
        Public SOUKO_RM As String
        ''' <summary>
        ''' 備考
        ''' </summary>
        Public BIKOU As String
        ''' <summary>
        ''' 保証止区分
        ''' </summary>
        Public HOSYO_TO_FL As FKDef.genmHosyoToFl
        ''' <summary>
        ''' 品種分類
        ''' </summary>
        Public HIN_SYU_BNR As FKDef.genmHinSyuBnr
        ''' <summary>
        ''' 保証書タイプ区分
        ''' </summary>
        Public M52_HOSYO_TYPE_FL As FKDef.genmHosyoTypeFl
        ''' <summary>
        ''' 返却伝票確定時の請求締日
        ''' </summary>
        Public D11Henk_SIME_YMD As String
        ''' <summary>
        ''' DB更新処理:削除有無
        ''' </summary>
        Public DelChk As Boolean
        ''' <summary>
        ''' 初期化
        ''' </summary>
        Public Sub Initialize()
            ' DelChk starts False, so an earlier return is kept unless the screen sets it.
            ' UpdateDbFromList_CallFK28 sends the HENK_DATA_NO of every entry with DelChk True to
            ' deletion.
            HENK_DATA_NO = 0
            END_YMD = ""
            HENK_YMD = ""
            HENK_TIME = ""
            HENK_SUR = 0
            SOUKO_CD = ""
            SOUKO_RM = ""
            BIKOU = ""
            HOSYO_TO_FL = FKDef.genmHosyoToFl.Henkyaku_Bi
            HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Ikkatu
            M52_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiRitu
            D11Henk_SIME_YMD = ""
            DelChk = False
        End Sub
    End Structure

    ''' <summary>
    ''' 返却データ追加行の構造体
    ''' </summary>
    Public Structure gtypAddLine
        ''' <summary>
        ''' 品CD
        ''' </summary>
        Public HIN_CD As String
        ''' <summary>
        ''' 品名称
        ''' </summary>
        Public HIN_NM1 As String
        ''' <summary>
        ''' 規格
        ''' </summary>
        Public KIKAKU As String
        ''' <summary>
        ''' 数量
        ''' </summary>
        Public SUR As Decimal
        ''' <summary>
        ''' 単価
        ''' </summary>
        Public TANKA As Decimal
        ''' <summary>
        ''' 備考
        ''' </summary>
        Public BIKOU As String
        ''' <summary>
        ''' 倉庫CD
        ''' </summary>
        Public SOUKO_CD As String
        ''' <summary>
        ''' 単位名
        ''' </summary>
        Public TANI_NM As String
        ''' <summary>
        ''' 課税区分CD
        ''' </summary>
        Public KAZEI_CD As String
        ''' <summary>
        ''' 初期化
        ''' </summary>
        Public Sub Initialize()
            ' Resets one added line of a return slip. UpdateDbFromList_CallFK28 copies HIN_CD
            ' through SOUKO_CD of each line into the sales layer's own added-line type.
            HIN_CD = ""
            HIN_NM1 = ""
            KIKAKU = ""
            SUR = 0
            TANKA = 0
            BIKOU = ""
            SOUKO_CD = ""
            TANI_NM = ""
            KAZEI_CD = ""
        End Sub
    End Structure

    ''' <summary>
    ''' 出荷データ＋関連情報を保持する構造体
    ''' </summary>
    Public Structure gtypSyukkaData
        ''' <summary>
        ''' 会社CD
        ''' </summary>
        Public KAISYA_CD As String
        ''' <summary>
        ''' 出荷データNo
        ''' </summary>
        Public SYUKKA_DATA_NO As Integer
        ''' <summary>
        ''' データNo
        ''' </summary>
        Public JDATA_NO As Integer
        ''' <summary>
        ''' 受注番号
        ''' </summary>
        Public JYU_NO As String
        ''' <summary>
        ''' 受注明細SEQ
        ''' </summary>
        Public JMEI_SEQ As Integer
        ''' <summary>
        ''' 売上数量(金額計算用)
        ''' </summary>
        Public URI_SUR As Decimal
        ''' <summary>
        ''' 倉庫CD（出荷倉庫)
        ''' </summary>
        Public SOUKO_CD_Syukka As String
        ''' <summary>
        ''' 得意先CD
        ''' </summary>
        Public TOKSK_CD As String
        ''' <summary>
        ''' 現場CD
        ''' </summary>
        Public GENBA_CD As String
        ''' <summary>
        ''' 倉庫CD(返却後)
        ''' </summary>
        Public SOUKO_CD As String
        ''' <summary>
        ''' 品CD
        ''' </summary>
        Public HIN_CD As String
        ''' <summary>
        ''' 品名称1
        ''' </summary>
        Public HIN_NM1 As String
        ''' <summary>
        ''' 規格
        ''' </summary>
        Public KIKAKU As String
        ''' <summary>
        ''' 品種CD
        ''' </summary>
        Public HIN_SYU_CD As String
        ''' <summary>
        ''' 品種名略称
        ''' </summary>
        Public HIN_SYU_RM As String
        ''' <summary>
        ''' 品種分類
        ''' </summary>
        Public HIN_SYU_BNR As FKDef.genmHinSyuBnr
        ''' <summary>
        ''' お引取日
        ''' </summary>
        Public OFF_YMD As String
        ''' <summary>
        ''' 返却単位名略称
        ''' </summary>
        Public HENK_TAN_RM As String
        ''' <summary>
        ''' オドメータースタート
        ''' </summary>
        Public ODOMETER_START As Integer
        ''' <summary>
        ''' オドメーターエンド
        ''' </summary>
        Public ODOMETER_END As Integer

        ''' <summary>
        ''' 課税区分CD（前回請求済保証料）
        ''' </summary>
        Public M52_KAZEI_URICD_HOSYO As String
        ''' <summary>
        ''' 保証書タイプ区分
        ''' </summary>
        Public M52_HOSYO_TYPE_FL As FKDef.genmHosyoTypeFl
        ''' <summary>
        ''' 保証率
        ''' </summary>
        Public M52_HOSYO_RITU As Integer
        ''' <summary>
        ''' 在庫要否区分
        ''' </summary>
        Public M52_ZAIKO_YOUHI As FKDef.genmZaikoYouhi
        ''' <summary>
        ''' 倉庫名略称
        ''' </summary>
        Public M50_SOUKO_RM As String
        ''' <summary>
        ''' 保証料請求区分
        ''' </summary>
        Public M32_HOSYO_SEIQ_FL As FKDef.genmHosyoSeiqFl

        ''' <summary>
        ''' 受注ヘッダ情報:復活データ抽出用(受注一覧のサブ検索)で使用しているフィールドのみ
        ''' </summary>
        Public JyuHd As gtypJyuHd
        ''' <summary>
        ''' 受注明細情報:復活データ抽出用(受注一覧のサブ検索)で使用しているフィールドのみ
        ''' </summary>
        Public JyuBd As gtypJyuBd
        ''' <summary>
        ''' 得意先情報:復活データ抽出用(受注一覧のサブ検索)で使用しているフィールドのみ
        ''' </summary>
        Public Toksk As gtypToksk

        ''' <summary>
        ''' 保証交換日の最少値（保証一覧用）
        ''' </summary>
        Public KOKAN_YMD_Min As String

        ''' <summary>
        ''' 対象現場のインデックス（修理・取替品種分類の場合）
        ''' </summary>
        ''' <remarks>
        ''' Byte型だと(修理・取替,現場4)で値0の扱いになる。データNoの最大255では不十分。なので、Int型とした。
        ''' </remarks>
        Public TargetGenbaLstIdx As Integer

        ''' <summary>今回返数量のトータル（受注数量 - 前回済み返却数量)</summary>
        Public Zen_HENK_SUR_Total As Decimal
        ''' <summary>返却残数量（通常品は全返却のため、受注数量と同じ。その他品種は返却残があるため、受注数量 - 返却数量トータルとなる)</summary>
        Public HENK_ZAN_SUR As Decimal

        '------------------
        '--- 今回返 ---
        '------------------
        ''' <summary>今回返完了日</summary>
        Public KON_END_YMD As String
        ''' <summary>今回返日</summary>
        Public KON_HENK_YMD As String
        ''' <summary>今回返時間</summary>
        Public KON_HENK_TIME As String
        ''' <summary>今回返数量</summary>
        Public KON_HENK_SUR As Decimal
        ''' <summary>
        ''' 今回請求締日
        ''' </summary>
        Public KON_SIME_YMD As String
        ''' <summary>
        ''' 前回請求締日
        ''' </summary>
        Public PRE_SIME_YMD As String
        ''' <summary>
        ''' 期間自
        ''' </summary>
        Public KIKAN_FROM As String
        ''' <summary>
        ''' 今回返お引取日
        ''' </summary>
        Public KON_OFF_YMD As String
        ''' <summary>
        ''' 保証止区分（今回返）
        ''' </summary>
        Public KON_HOSYO_TO_FL As FKDef.genmHosyoToFl
        ''' <summary>
        ''' 倉庫CD（今回返）
        ''' </summary>
        Public KON_SOUKO_CD As String
        ''' <summary>
        ''' 返却品_備考（今回返）
        ''' </summary>
        Public HENK_BIKOU As String
        ''' <summary>
        ''' 返却情報(日付ごと)
        ''' </summary>
        Public HenkLst As List(Of gtypHenkyak)

        ''' <summary>
        ''' 追加行リスト(返却データの追加行)
        ''' </summary>
        Public AddLineLst As List(Of gtypAddLine)

        ''' <summary>
        ''' 初期化
        ''' </summary>
        Public Sub Initialize()
            ' gtypSyukkaData is a structure, so copying it copies the reference to HenkLst and
            ' AddLineLst rather than the lists. Creating new lists here is what lets
            ' Read_SyukkaData reuse one local variable: once an entry is added to g_SyukkaData,
            ' the next SetToStruct_SyukkaData call runs this method and gives the local fresh
            ' lists, so the stored entry keeps its own returns.
            KAISYA_CD = ""
            SYUKKA_DATA_NO = 0
            JDATA_NO = 0
            JYU_NO = ""
            JMEI_SEQ = 0
            URI_SUR = 0
            SOUKO_CD_Syukka = ""
            TOKSK_CD = ""
            GENBA_CD = ""
            SOUKO_CD = ""
            HIN_CD = ""
            HIN_NM1 = ""
            KIKAKU = ""
            HIN_SYU_CD = ""
            HIN_SYU_RM = ""
            HIN_SYU_BNR = FKDef.genmHinSyuBnr.Hanbai
            OFF_YMD = ""
            HENK_TAN_RM = ""
            ODOMETER_START = 0
            ODOMETER_END = 0
            M52_KAZEI_URICD_HOSYO = ""
            M52_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiRitu
            M52_HOSYO_RITU = 0
            M52_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need
            M50_SOUKO_RM = ""
            M32_HOSYO_SEIQ_FL = FKDef.genmHosyoSeiqFl.Nyu

            ' The nested header, detail and customer structures are reset by their own Initialize
            ' methods, so the nested closing-day arguments are also reset.
            JyuHd.Initialize()
            JyuBd.Initialize()
            Toksk.Initialize()

            KOKAN_YMD_Min = ""
            ' -1 means that no site index is chosen. The field is an Integer so that index 0 and
            ' values above 255 stay distinct.
            TargetGenbaLstIdx = -1

            ' Both quantities start at zero. SetToStruct_SyukkaData then sets HENK_ZAN_SUR to
            ' URI_SUR, and Read_SyukkaData reduces it for each earlier return it finds.
            Zen_HENK_SUR_Total = 0
            HENK_ZAN_SUR = 0

            KON_END_YMD = ""
            KON_HENK_YMD = ""
            KON_HENK_TIME = ""
            KON_HENK_SUR = 0
            KON_SIME_YMD = ""
            PRE_SIME_YMD = ""
            KIKAN_FROM = ""
            KON_OFF_YMD = ""
            ' The current-return fields start empty, with zero quantity. The update methods only
            ' write an entry when KON_HENK_SUR is nonzero, so an entry left in this state writes
            ' nothing.
            KON_HOSYO_TO_FL = FKDef.genmHosyoToFl.Henkyaku_Bi
            KON_SOUKO_CD = ""
            HENK_BIKOU = ""

            ' New lists are needed on every call; clearing the old lists alone would also empty
            ' the lists of copies already stored in g_SyukkaData.
            HenkLst = New List(Of gtypHenkyak)
            HenkLst.Clear()
            AddLineLst = New List(Of gtypAddLine)
            AddLineLst.Clear()
        End Sub
    End Structure

    ''' <summary>
    ''' 受注データのカウンタチェック・更新用
    ''' </summary>
    Private Structure typJyuCnterUpd
        ''' <summary>
        ''' Holds one entry per company code and order data number, with the header counter read at
        ''' load time. AddToJyuCnterUpdLst uses it to detect two loaded rows for the same order that
        ''' carry different counters.
        ''' </summary>
        Public KAISYA_CD As String
        Public JDATA_NO As Integer
        Public JYU_NO As String
        Public CNTER As Integer
        Public Sub Initialize()
            KAISYA_CD = ""
            JDATA_NO = 0
            JYU_NO = ""
            CNTER = 0
        End Sub
    End Structure

    ''' <summary>
    ''' 検索条件
    ''' </summary>
    Public Structure gtypReadJoken
        ''' <summary>
        ''' 出荷データNo
        ''' </summary>
        Public SyukkaDataNo As Integer
        ''' <summary>
        ''' 得意先CD
        ''' </summary>
        Public TokskCd As String
        ''' <summary>
        ''' 現場CD
        ''' </summary>
        Public GenbaCd As String
        ''' <summary>
        ''' 品CD
        ''' </summary>
        Public HinCd As String
        ''' <summary>
        ''' 事業所CD
        ''' </summary>
        Public JigyouCd As String
        ''' <summary>
        ''' 受注番号
        ''' </summary>
        Public JyuNo As String
        ''' <summary>
        ''' 返却担当者
        ''' </summary>
        Public HenkTanCd As String
        ''' <summary>
        ''' 開始日自
        ''' </summary>
        Public StartYmd_Fr As String
        ''' <summary>
        ''' 開始日至
        ''' </summary>
        Public StartYmd_To As String
        ''' <summary>
        ''' 返却残のみ
        ''' </summary>
        Public HenkZanOnly As Boolean
        ''' <summary>
        ''' 確定返却
        ''' </summary>
        Public KakuteiHen As Boolean
        ''' <summary>
        ''' 初期化
        ''' </summary>
        Public Sub Initialize()
            ' Zero and empty strings mean "no filter" to MakeSqlRead. That method calls Trim on
            ' every string field, so a condition whose strings were never set, and are Nothing,
            ' raises an exception instead of producing SQL.
            SyukkaDataNo = 0
            TokskCd = ""
            GenbaCd = ""
            HinCd = ""
            JigyouCd = ""
            JyuNo = ""
            HenkTanCd = ""
            StartYmd_Fr = ""
            StartYmd_To = ""
            HenkZanOnly = False
            KakuteiHen = False
        End Sub
    End Structure

    ''' <summary>
    ''' 同じ受注伝票に複数の返却が含まれる場合に管理するための構造体
    ''' </summary>
    ''' <remarks>
    ''' SYUKKA_DATA_NO、LINE_NOが異なるデータに対して次の項目が同じ起こり得る: 受注データNo、受注番号、受注明細SEQ。
    ''' </remarks>
    Public Structure gtypDoujiHenkyak
        ''' <summary>
        ''' 受注データNo
        ''' </summary>
        Public JDATA_NO As Integer
        ''' <summary>
        ''' 受注明細SEQ
        ''' </summary>
        Public JMEI_SEQ As Integer
    End Structure

#End Region

#Region " ワーク変数定義 "
    ''' <summary>
    ''' Shared sales-data object used for the order header lock and update, the return inserts, the
    ''' warehouse history inserts, and the slip search, update, insert and delete. It must be
    ''' assigned before either update method runs.
    ''' </summary>
    Public g_clsUri As CLS_D11_Uri
    Public g_clsJyu As CLS_D06_Jyu

    ''' <summary>
    ''' 得意先・現場ごとの出荷データを保持す。出荷データごとに関連情報を保持する
    ''' </summary>
    Public g_SyukkaData As New List(Of gtypSyukkaData)


    ''' <summary>
    ''' 税区分No/税区分CDリスト
    ''' </summary>
    Public g_Kazei() As MDL_FK14.gtypFK14Kazei

    ''' <summary>
    ''' 品種分類による表示フィルタ用の品種CD: 伝票雑費
    ''' </summary>
    Public g_sHinSyuCd_Zei As String = ""

    ''' <summary>
    ''' 復活データよりセット時、追加行(品CD,数量=1)にセット。
    ''' </summary>
    ''' <remarks>[0] 伝票雑費、[1] 前回ご請求済み(請求による帳票印字有の得意先CD)、[2] 前回ご請求済み(請求による帳票印字有の得意先CD)、[3]未使用
    ''' </remarks>
    Public g_sAddLineHinCdDef(3) As String

    ''' <summary>
    ''' 確定済み返却が存在した伝票一覧(返却データNo+出荷data+Line)
    ''' </summary>
    Public g_lstUriDenKakutei As New List(Of CLS_D11_Uri.gtypUriHd)

#End Region

    ''' <summary>
    ''' 復活データを復元するための元となる出荷データを、画面の得意先・現場別に保持する
    ''' </summary>
    ''' <param name="PI_ReadJoken">抽出条件</param>
    ''' <param name="PO_ErrMsg">メッセージ</param>
    ''' <returns>0:正常 -255:例外 15:該当なし</returns>
    Public Function Read_SyukkaData(PI_ReadJoken As gtypReadJoken,
                                    ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless the read succeeds (0) or the query reports Com01Err.Inv,
        ' which is passed back unchanged.
        Dim conSQLErr As Integer = -255
        Dim ADptList As DataSet = Nothing
        Dim SqlString As String
        ' -32768 marks "no shipment group open yet", so the first row only opens a group and the
        ' flush step is skipped.
        Dim beforeDataNo As Integer = -32768
        Dim udtWk_SyukkaData As gtypSyukkaData = Nothing
        Dim udtWk_Henkyak As gtypHenkyak = Nothing

        Try
            PO_ErrMsg = ""
            ' The shared list is cleared before the query runs. A failed read therefore leaves it
            ' empty or partly filled, and never holds the previous result.
            g_SyukkaData.Clear()

            SqlString = MakeSqlRead(PI_ReadJoken)

            ADptList = New DataSet
            ' Com01Err.Ok continues with the rows. Inv is passed back to the caller with no
            ' message. Any other result sets a message and returns -255.
            Select Case gcnnMain.ExecuteAdapter(SqlString, ADptList, "")
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    conSQLErr = Com01Def.Com01Err.Inv
                    Exit Try
                Case Else
                    PO_ErrMsg = "受注出荷履歴等の読み込みに失敗しました。"
                    Exit Try
            End Select

            ' Rows of one SYUKKA_DATA_NO must arrive next to each other. A shipment number that
            ' showed up again after another number would start a second entry in g_SyukkaData.
            For i As Integer = 0 To ADptList.Tables(0).Rows.Count - 1
                Dim OneRow As DataRow = ADptList.Tables(0).Rows(i)

                ' A new shipment number closes the open group. For the rows 101, 101, 102, entry
                ' 101 is finished with both of its return rows when the third row is read, and
                ' entry 102 is finished after the loop.
                If CInt(OneRow("SYUKKA_DATA_NO")) <> beforeDataNo Then
                    '変わった場合
                    If beforeDataNo <> -32768 Then
                        ' The earliest exchange date is looked up before the entry is stored. A
                        ' negative result ends the whole read with -255 and keeps the message from
                        ' GetKokanYmdMin.
                        If GetKokanYmdMin(udtWk_SyukkaData.SYUKKA_DATA_NO, udtWk_SyukkaData.KOKAN_YMD_Min, PO_ErrMsg) < 0 Then
                            Exit Try
                        End If
                        ' When the confirmed-return filter is on, a shipment with a return dated
                        ' after the customer's confirmed closing date is not stored.
                        If Not IsExist_KakuteigoHenkyaku(PI_ReadJoken, udtWk_SyukkaData) Then
                            g_SyukkaData.Add(udtWk_SyukkaData)
                        End If
                    End If
                    beforeDataNo = CInt(OneRow("SYUKKA_DATA_NO"))
                    ' This call re-initializes the shared local variable and gives it new lists,
                    ' so the entry stored just above keeps its own HenkLst.
                    SetToStruct_SyukkaData(OneRow, udtWk_SyukkaData)
                End If

                ' MakeSqlRead maps missing return columns to '' and 0, so a shipment with no
                ' returns produces one row that fails this test and adds nothing to HenkLst.
                If CStr(OneRow("D13_HENK_YMD")).Trim <> "" OrElse CDec(OneRow("D13_HENK_SUR")) <> 0 Then
                    '前回済み返却がある場合
                    udtWk_Henkyak.Initialize()
                    udtWk_Henkyak.HENK_DATA_NO = CInt(OneRow("D13_HENK_DATA_NO"))
                    udtWk_Henkyak.HENK_YMD = CStr(OneRow("D13_HENK_YMD")).Trim()
                    udtWk_Henkyak.END_YMD = CStr(OneRow("D13_END_YMD")).Trim()
                    udtWk_Henkyak.HENK_TIME = CStr(OneRow("D13_HENK_TIME")).Trim()
                    udtWk_Henkyak.HENK_SUR = CDec(OneRow("D13_HENK_SUR"))
                    udtWk_Henkyak.SOUKO_CD = CStr(OneRow("D13_SOUKO_CD")).Trim()
                    udtWk_Henkyak.SOUKO_RM = CStr(OneRow("M50Henk_SOUKO_RM")).Trim()
                    udtWk_Henkyak.BIKOU = CStr(OneRow("D07_BIKOU")).Trim()
                    udtWk_Henkyak.HOSYO_TO_FL = CInt(OneRow("D13_HOSYO_TO_FL"))
                    udtWk_Henkyak.HIN_SYU_BNR = CInt(OneRow("HIN_SYU_BNR"))
                    udtWk_Henkyak.M52_HOSYO_TYPE_FL = CInt(OneRow("M52_HOSYO_TYPE_FL"))
                    ' The closing date of the return slip passes through Com06_99toDD before it is
                    ' stored, in the same way that CalcKikanFrom treats PRE_SIME_YMD.
                    udtWk_Henkyak.D11Henk_SIME_YMD = Com06.Com06_99toDD(CStr(OneRow("D11Henk_SIME_YMD")).Trim())
                    udtWk_Henkyak.DelChk = False

                    ' The return is added to the open group, so the flush at the next shipment
                    ' number or after the loop stores it together with the entry.
                    udtWk_SyukkaData.HenkLst.Add(udtWk_Henkyak)

                    '返却残数量（= 受注数量 - 前回済み返却数量Total)を計算
                    udtWk_SyukkaData.Zen_HENK_SUR_Total += udtWk_Henkyak.HENK_SUR
                    ' For example, URI_SUR 10 with earlier returns of 3 and 2 gives a total of 5
                    ' and HENK_ZAN_SUR 5. The remainder is recomputed after each return row.
                    udtWk_SyukkaData.HENK_ZAN_SUR = udtWk_SyukkaData.URI_SUR - udtWk_SyukkaData.Zen_HENK_SUR_Total
                End If
            Next

            ' The loop only closes a group when the shipment number changes, so the last group is
            ' finished and stored here.
            If GetKokanYmdMin(udtWk_SyukkaData.SYUKKA_DATA_NO, udtWk_SyukkaData.KOKAN_YMD_Min, PO_ErrMsg) < 0 Then
                Exit Try
            End If

            ' The same filter as in the loop is applied to the last group.
            If Not IsExist_KakuteigoHenkyaku(PI_ReadJoken, udtWk_SyukkaData) Then
                g_SyukkaData.Add(udtWk_SyukkaData)
            End If

            ' If rows were read but every shipment was filtered out, the result is Inv, the same
            ' code as a query that found nothing.
            If g_SyukkaData.Count = 0 Then
                Return Com01Def.Com01Err.Inv
            End If

            ' 0 is set only after every group has been stored. Exit Try paths skip this line and
            ' keep -255 or the Inv code.
            conSQLErr = 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message holds the exception text,
            ' the module type and this method's name. The result stays -255.
            Dim tmpSTF As New StackTrace
            Dim tmpSF As StackFrame = tmpSTF.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        tmpSF.GetMethod().ReflectedType.ToString + vbCrLf +
                        tmpSF.GetMethod().Name
        Finally
            Try
                ' The DataSet is disposed in Finally, so it is released on success, on an Exit Try
                ' and after an exception. Errors while disposing are ignored.
                If Not ADptList Is Nothing Then
                    ADptList.Dispose()
                    ADptList = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return conSQLErr

    End Function

    ''' <summary>
    ''' 復活データで、保証期間内では無くなった（期末以降データあり）伝票は抽出対象から除く
    ''' </summary>
    ''' <param name="PI_ReadJoken"></param>
    ''' <param name="PI_OneSyukka"></param>
    ''' <returns></returns>
    Private Function IsExist_KakuteigoHenkyaku(PI_ReadJoken As gtypReadJoken,
                                               ByRef PI_OneSyukka As gtypSyukkaData) As Boolean
        ' False is returned whenever the confirmed-return filter is off. When it is on, the first
        ' return whose HENK_YMD sorts after SEIQ_KAKUTEI_YMD returns True. The comparison is
        ' between strings, so it follows date order only while both hold dates in the same
        ' fixed-length year-month-day form.
        Dim isExists As Boolean = False

        If PI_ReadJoken.KakuteiHen Then
            For i As Integer = 0 To PI_OneSyukka.HenkLst.Count - 1
                If PI_OneSyukka.Toksk.SEIQ_KAKUTEI_YMD < PI_OneSyukka.HenkLst(i).HENK_YMD Then
                    isExists = True
                    Exit For
                End If
            Next
        End If

        Return isExists
    End Function

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープする
    ''' </summary>
    ''' <param name="PI_Value">値</param>
    ''' <returns>エスケープ後の値</returns>
    Private Function EscapeSqlStr(ByVal PI_Value As String) As String
        ' Nothing becomes an empty string. Each single quote is then doubled, so ab'c becomes
        ' ab''c and stays inside the quoted SQL literal that the caller builds around it.
        If PI_Value Is Nothing Then
            Return ""
        End If
        Return PI_Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' DBから復活データよりセットするデータの抽出
    ''' </summary>
    ''' <param name="PI_ReadJoken">抽出条件</param>
    ''' <returns>SQL文</returns>
    Private Function MakeSqlRead(PI_ReadJoken As gtypReadJoken) As String
        ' The inner query joins the shipment with its master data, order header, order detail and
        ' returns. The outer query filters on a computed column and sets the order that
        ' Read_SyukkaData groups by.
        Dim strSQL As New System.Text.StringBuilder

        '-----------------------------------------------------------------------
        'SQL文編集
        '-----------------------------------------------------------------------
        With strSQL
            .Length = 0

            ' The wrapping SELECT lets the outer WHERE use the alias M33_SIYO_KBN, which the inner
            ' query computes with ISNULL.
            .AppendLine("SELECT ")
            .AppendLine(" KEKKA.* ")
            .AppendLine("FROM ")
            .AppendLine(" (")
            .AppendLine("")

            .AppendLine("SELECT ")
            .AppendLine(" D08.KAISYA_CD, ")
            .AppendLine(" D08.SYUKKA_DATA_NO, ")
            .AppendLine(" D08.JDATA_NO, ")
            .AppendLine(" D08.JYU_NO, ")
            .AppendLine(" D08.JMEI_SEQ, ")
            .AppendLine(" D08.URI_SUR, ")
            .AppendLine(" D08.TOKSK_CD, ")
            .AppendLine(" D08.GENBA_CD, ")
            .AppendLine(" D08.SOUKO_CD, ")
            .AppendLine(" D08.HIN_CD, ")
            .AppendLine(" D08.HIN_NM1, ")
            .AppendLine(" D08.KIKAKU, ")
            .AppendLine(" D08.HIN_SYU_CD, ")
            .AppendLine(" D08.OFF_YMD, ")
            .AppendLine(" D08.ODOMETER_START, ")
            .AppendLine(" D08.ODOMETER_END, ")
            .AppendLine(" M62.HIN_SYU_RM, ")
            .AppendLine(" M62.HIN_SYU_BNR, ")
            .AppendLine(" M52.KAZEI_URICD_HOSYO AS M52_KAZEI_URICD_HOSYO, ")
            .AppendLine(" M52.HOSYO_TYPE_FL AS M52_HOSYO_TYPE_FL, ")
            .AppendLine(" M52.HOSYO_RITU AS M52_HOSYO_RITU, ")
            .AppendLine(" M52.HGEN_TNK_NUKI AS M52_HGEN_TNK_NUKI, ")
            .AppendLine(" M52.HGEN_TNK_NUKI_HI AS M52_HGEN_TNK_NUKI_HI, ")
            .AppendLine(" M52.HGEN_TNK_NUKI_TUKI AS M52_HGEN_TNK_NUKI_TUKI, ")
            .AppendLine(" M52.HURI_TNK_NUKI_KIHON AS M52_HURI_TNK_NUKI_KIHON, ")
            .AppendLine(" M52.ZAIKO_YOUHI AS M52_ZAIKO_YOUHI, ")
            ' Delivery and return category names default to '' when no M37 row matches, so
            ' SetToStruct_SyukkaData can call CStr and Trim on them without a null check.
            .AppendLine(" ISNULL(M37_1.HAIHEN_NM, '') AS HAIT_KBN_NM, ")
            .AppendLine(" ISNULL(M37_2.HAIHEN_NM, '') AS HENK_KBN_NM, ")
            .AppendLine(" M32.SEQSK_CD AS M32_SEQSK_CD, ")
            .AppendLine(" M32.TOKSK_RM AS M32_TOKSK_RM, ")
            .AppendLine(" M32.EIG_TNT_CD AS M32_EIG_TNT_CD, ")
            .AppendLine(" M32.TKA_SYURUI AS M32_TKA_SYURUI, ")
            .AppendLine(" M32.TKA_KAKE_RATE AS M32_TKA_KAKE_RATE, ")
            .AppendLine(" M32.TKA_SYURUI_RENT AS M32_TKA_SYURUI_RENT, ")
            .AppendLine(" M32.TKA_KAKE_RATE_RENT AS M32_TKA_KAKE_RATE_RENT, ")
            .AppendLine(" M32.KNG_HSU_FL AS M32_KNG_HSU_FL, ")
            .AppendLine(" M32.TAX_HSU_FL AS M32_TAX_HSU_FL, ")
            .AppendLine(" M32.SEK_PRN_FL AS M32_SEK_PRN_FL, ")
            .AppendLine(" M32.SEIQ_SIM_YMD AS M32_SEIQ_SIM_YMD, ")
            .AppendLine(" M32.SEIQ_KAKUTEI_YMD AS M32_SEIQ_KAKUTEI_YMD, ")
            .AppendLine(" M32.SEIQ_FL AS M32_SEIQ_FL, ")
            .AppendLine(" M32.KAISYU_CD_TUDO AS M32_KAISYU_CD_TUDO, ")
            .AppendLine(" M32.SIME_YMD1 AS M32_SIME_YMD1, ")
            .AppendLine(" M32.KAISYU_CD1 AS M32_KAISYU_CD1, ")
            .AppendLine(" M32.CHUKET_MD AS M32_CHUKET_MD, ")
            .AppendLine(" M32.CHUKET_KAISYU_CD AS M32_CHUKET_KAISYU_CD, ")
            .AppendLine(" M32.HONKET_MD AS M32_HONKET_MD, ")
            .AppendLine(" M32.HONKET_KAISYU_CD AS M32_HONKET_KAISYU_CD, ")
            .AppendLine(" ISNULL(M33.GENBA_RM, '') AS M33_GENBA_RM, ")
            ' A shipment whose site has no M33 row gets the in-use value here, so the outer filter
            ' keeps it. A site row that exists but is not in use removes the shipment.
            .AppendLine(" ISNULL(M33.SIYO_KBN, " & FKDef.genmSiyouKbn.Siyou & " ) AS M33_SIYO_KBN, ")
            .AppendLine(" D06.TOKSK_NM1 AS D06_TOKSK_NM1, ")
            .AppendLine(" D06.TOKSK_NM2 AS D06_TOKSK_NM2, ")
            .AppendLine(" D06.GENBA_NM1 AS D06_GENBA_NM1, ")
            .AppendLine(" D06.GENBA_NM2 AS D06_GENBA_NM2, ")
            .AppendLine(" D06.TELNO AS D06_TELNO, ")
            .AppendLine(" D06.START_YMD AS D06_START_YMD, ")
            .AppendLine(" D06.HAIT_YMD AS D06_HAIT_YMD, ")
            .AppendLine(" D06.HAIT_TIME AS D06_HAIT_TIME, ")
            .AppendLine(" D06.HOSYO_FROM_FL AS D06_HOSYO_FROM_FL, ")
            .AppendLine(" D06.TOKSK_TNO AS D06_TOKSK_TNO, ")
            .AppendLine(" D06.GOTANTOU AS D06_GOTANTOU, ")
            .AppendLine(" D06.GENKAKE_FL AS D06_GENKAKE_FL, ")
            .AppendLine(" D06.SIME_TYPE AS D06_SIME_TYPE, ")
            .AppendLine(" D06.TAX_PROC_FL AS D06_TAX_PROC_FL, ")
            .AppendLine(" D06.TAN_CD AS D06_TAN_CD, ")
            .AppendLine(" D06.BUKA_CD AS D06_BUKA_CD, ")
            .AppendLine(" D06.JIGYOU_CD AS D06_JIGYOU_CD, ")
            .AppendLine(" D06.KENMEI AS D06_KENMEI, ")
            .AppendLine(" D06.TEKI_CD AS D06_TEKI_CD, ")
            .AppendLine(" D06.TEKI_NM AS D06_TEKI_NM, ")
            .AppendLine(" D06.MEMO AS D06_MEMO, ")
            .AppendLine(" D06.CNTER AS D06_CNTER, ")
            .AppendLine(" D07.LINE_NO AS D07_LINE_NO, ")
            .AppendLine(" D07.DENKU_CD AS D07_DENKU_CD, ")
            .AppendLine(" D07.SYUKKA_FL AS D07_SYUKKA_FL, ")
            .AppendLine(" D07.KAZEI_CD AS D07_KAZEI_CD, ")
            .AppendLine(" D07.ZEIRIT AS D07_ZEIRIT, ")
            .AppendLine(" D07.SUR AS D07_SUR, ")
            .AppendLine(" D07.TANI_NM AS D07_TANI_NM, ")
            .AppendLine(" D07.HOSYO_NISSU AS D07_HOSYO_NISSU, ")
            .AppendLine(" D07.TANKA AS D07_TANKA, ")
            .AppendLine(" D07.TANKA_HIWARI AS D07_TANKA_HIWARI, ")
            .AppendLine(" D07.KIRIKAE_NISSU AS D07_KIRIKAE_NISSU, ")
            .AppendLine(" D07.GENTANKA AS D07_GENTANKA, ")
            .AppendLine(" D07.GENTANKA_HIWARI AS D07_GENTANKA_HIWARI, ")
            .AppendLine(" D07.HAIT_KBN AS D07_HAIT_KBN, ")
            .AppendLine(" D07.HENK_KBN AS D07_HENK_KBN, ")
            .AppendLine(" D07.HENK_YMD AS D07_HENK_YMD, ")
            .AppendLine(" D07.TUKISU AS D07_TUKISU, ")
            .AppendLine(" D07.NISSU AS D07_NISSU, ")
            .AppendLine(" D07.BIKOU AS D07_BIKOU, ")
            .AppendLine(" D07.SIRSK_CD AS D07_SIRSK_CD, ")
            .AppendLine(" D07.SET_OYAKO_FL AS D07_SET_OYAKO_FL, ")
            .AppendLine(" D07.CHECK_MK AS D07_CHECK_MK, ")
            ' The office warehouse code and the return staff short name default to '' because both
            ' come from LEFT JOINs.
            .AppendLine(" ISNULL(M20.SOUKO_CD, '') AS M20_SOUKO_CD, ")
            .AppendLine(" ISNULL(M29_2.TAN_RM, '') AS HENK_TAN_RM, ")
            ' Each return column defaults to 0 or '' when there is no D13 row. Read_SyukkaData
            ' relies on this when it skips rows whose return date is blank and whose quantity is
            ' zero.
            .AppendLine(" ISNULL(D13.HENK_DATA_NO, 0) AS D13_HENK_DATA_NO, ")
            .AppendLine(" ISNULL(D13.HENK_YMD, '') AS D13_HENK_YMD, ")
            .AppendLine(" ISNULL(D13.END_YMD, '') AS D13_END_YMD, ")
            .AppendLine(" ISNULL(D13.HENK_TIME, '') AS D13_HENK_TIME, ")
            .AppendLine(" ISNULL(D13.HENK_SUR, 0) AS D13_HENK_SUR, ")
            .AppendLine(" ISNULL(D13.SOUKO_CD, '') AS D13_SOUKO_CD, ")
            .AppendLine(" ISNULL(D13.HOSYO_TO_FL, 0) AS D13_HOSYO_TO_FL, ")
            .AppendLine(" ISNULL(M50.SOUKO_RM, '') AS M50_SOUKO_RM, ")
            .AppendLine(" ISNULL(M50Henk.SOUKO_RM, '') AS M50Henk_SOUKO_RM, ")
            ' The customer guarantee billing flag is wrapped in ISNULL with an empty string, and
            ' SetToStruct_SyukkaData converts it with CInt.
            .AppendLine(" ISNULL(M32.HOSYO_SEIQ_FL, '') AS M32_HOSYO_SEIQ_FL, ")
            ' The initial closing date of the return slip is taken from the D11 header that
            ' matches both the return data number and the return date, and is '' when no slip
            ' matches.
            .AppendLine(" ISNULL(D11Henk.SIME_YMD_INIT, '') AS D11Henk_SIME_YMD ")
            .AppendLine("FROM ")
            ' The shipment table drives the query. The INNER JOINs drop shipments without a
            ' product kind, a product, an in-use customer, an order header or a detail row. The
            ' LEFT JOINs only add optional names and return rows, and a D13 join gives one row per
            ' return of the same shipment.
            .AppendLine(" D08_JYU_SYUKKA AS D08 ")
            .AppendLine(" INNER JOIN M62_HIN_SYU AS M62 ON ")
            .AppendLine("   M62.HIN_SYU_CD = D08.HIN_SYU_CD AND ")
            ' Every joined table is also filtered by the current company code gstrKaiCd, which is
            ' placed into the SQL text without escaping.
            .AppendLine("   M62.KAISYA_CD = '" & gstrKaiCd & "'")
            .AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
            .AppendLine("   M52.HIN_CD = D08.HIN_CD AND ")
            .AppendLine("   M52.KAISYA_CD = '" & gstrKaiCd & "'")
            .AppendLine(" INNER JOIN M32_TOKSK AS M32 ON ")
            .AppendLine("   M32.TOKSK_CD = D08.TOKSK_CD AND ")
            .AppendLine("   M32.SIYO_KBN = " & FKDef.genmSiyouKbn.Siyou & " AND ")
            .AppendLine("   M32.KAISYA_CD = '" & gstrKaiCd & "'")
            .AppendLine(" LEFT JOIN M33_GENBA AS M33 ON ")
            .AppendLine("   M33.TOKSK_CD = D08.TOKSK_CD AND ")
            .AppendLine("   M33.GENBA_CD = D08.GENBA_CD AND ")
            .AppendLine("   M33.KAISYA_CD = '" & gstrKaiCd & "'")
            .AppendLine(" INNER JOIN D06_JYU_HD AS D06 ON ")
            .AppendLine("   D06.JDATA_NO = D08.JDATA_NO AND ")
            .AppendLine("   D06.KAISYA_CD = '" & gstrKaiCd & "'")
            .AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
            .AppendLine("   D07.JDATA_NO = D08.JDATA_NO AND ")
            .AppendLine("   D07.JMEI_SEQ = D08.JMEI_SEQ AND ")
            ' Only order detail rows of the detail line type are joined, so each shipment is
            ' paired with its ordinary detail line.
            .AppendLine("   D07.GYO_SYU_FL = " & FKDef.genmGyousyuFl.Meisai & " AND ")
            .AppendLine("   D07.KAISYA_CD = '" & gstrKaiCd & "'")
            .AppendLine(" LEFT JOIN M37_HAIHEN AS M37_1 ON ")
            .AppendLine("   M37_1.HAIHEN_FL = " & FKDef.genmHaihenFl.Haitatu & " AND ")
            .AppendLine("   M37_1.HAIHEN_CD = D07.HAIT_KBN AND ")
            .AppendLine("   M37_1.KAISYA_CD = '" & gstrKaiCd & "'")
            .AppendLine(" LEFT JOIN M37_HAIHEN AS M37_2 ON ")
            .AppendLine("   M37_2.HAIHEN_FL = " & FKDef.genmHaihenFl.Henkyaku & " AND ")
            .AppendLine("   M37_2.HAIHEN_CD = D07.HENK_KBN AND ")
            .AppendLine("   M37_2.KAISYA_CD = '" & gstrKaiCd & "'")
            .AppendLine(" LEFT JOIN M20_JIGYOUSYO AS M20 ON ")
            .AppendLine("   M20.JIGYOU_CD = D06.JIGYOU_CD AND ")
            .AppendLine("   M20.KAISYA_CD = '" & gstrKaiCd & "'")
            .AppendLine(" LEFT JOIN M29_TANTO AS M29_2 ON ")
            .AppendLine("   M29_2.TAN_CD = D07.UNSO_NYUUKA_TAN_CD AND ")
            .AppendLine("   M29_2.KAISYA_CD = '" & gstrKaiCd & "'")
            .AppendLine(" LEFT JOIN D13_URI_HENKYAK AS D13 ON ")
            .AppendLine("   D13.SYUKKA_DATA_NO = D08.SYUKKA_DATA_NO AND ")
            .AppendLine("   D13.KAISYA_CD = '" & gstrKaiCd & "'")
            .AppendLine(" LEFT JOIN D11_URI_HD AS D11Henk ON ")
            .AppendLine("   D11Henk.HENK_DATA_NO = D13.HENK_DATA_NO AND ")
            .AppendLine("   D11Henk.HENK_YMD = D13.HENK_YMD AND ")
            .AppendLine("   D11Henk.KAISYA_CD = '" & gstrKaiCd & "'")
            .AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            .AppendLine("   M50.SOUKO_CD = D08.SOUKO_CD AND ")
            .AppendLine("   M50.KAISYA_CD = '" & gstrKaiCd & "'")
            ' The warehouse master is joined a second time under another alias to get the short
            ' name of the warehouse that received the return, separate from the shipping warehouse
            ' name.
            .AppendLine(" LEFT JOIN M50_SOUKO AS M50Henk ON ")
            .AppendLine("   M50Henk.SOUKO_CD = D13.SOUKO_CD AND ")
            .AppendLine("   M50Henk.KAISYA_CD = '" & gstrKaiCd & "'")
            .AppendLine("WHERE ")
            ' Only product kinds whose classification value is at least HenzumiIkkatu are read.
            ' This relies on the numeric order of the enum, and CalcKikanFrom uses the same test.
            .AppendLine(" M62.HIN_SYU_BNR >= " & FKDef.genmHinSyuBnr.HenzumiIkkatu & " AND ")
            ' Each optional condition ends with " AND ", and the fixed company condition added
            ' last closes the chain. No empty filter can leave a dangling AND.
            If PI_ReadJoken.HenkZanOnly Then
                '保証等の関係で、データそのものが存在し、未だ、返却していないデータ
                '　→　出荷データより生成した、受注明細に相当するデータの件数分、作成されている状態。
                .AppendLine(" D08.HEN_SUMI_FL = 0 AND ")
            End If
            ' A shipment number of zero means "all shipments"; any other value selects that one
            ' shipment.
            If PI_ReadJoken.SyukkaDataNo <> 0 Then
                .AppendLine(" D08.SYUKKA_DATA_NO = " & PI_ReadJoken.SyukkaDataNo & " AND ")
            End If
            If PI_ReadJoken.TokskCd.Trim <> "" Then
                .AppendLine(" D08.TOKSK_CD = '" & EscapeSqlStr(PI_ReadJoken.TokskCd) & "' AND ")
            End If
            If PI_ReadJoken.GenbaCd.Trim <> "" Then
                .AppendLine(" D08.GENBA_CD = '" & EscapeSqlStr(PI_ReadJoken.GenbaCd) & "' AND ")
            End If
            If PI_ReadJoken.HinCd.Trim <> "" Then
                .AppendLine(" D08.HIN_CD = '" & EscapeSqlStr(PI_ReadJoken.HinCd) & "' AND ")
            End If
            If PI_ReadJoken.JigyouCd.Trim <> "" Then
                .AppendLine(" D06.JIGYOU_CD = '" & EscapeSqlStr(PI_ReadJoken.JigyouCd) & "' AND ")
            End If
            If PI_ReadJoken.JyuNo.Trim <> "" Then
                ' The order number is trimmed and then left-padded with spaces to nine characters,
                ' so "123" is compared as six spaces followed by "123".
                .AppendLine(" D08.JYU_NO = '" & EscapeSqlStr(PI_ReadJoken.JyuNo.Trim.PadLeft(9)) & "' AND ")
            End If
            If PI_ReadJoken.HenkTanCd.Trim <> "" Then
                .AppendLine(" D07.UNSO_NYUUKA_TAN_CD = '" & EscapeSqlStr(PI_ReadJoken.HenkTanCd) & "' AND ")
            End If
            If PI_ReadJoken.StartYmd_Fr.Trim <> "" Then
                .AppendLine(" D06.START_YMD >= '" & EscapeSqlStr(PI_ReadJoken.StartYmd_Fr) & "' AND ")
            End If
            If PI_ReadJoken.StartYmd_To.Trim <> "" Then
                .AppendLine(" D06.START_YMD <= '" & EscapeSqlStr(PI_ReadJoken.StartYmd_To) & "' AND ")
            End If
            ' Confirmed-return mode keeps orders delivered on or before the customer's confirmed
            ' closing date whose closing type is Sime. IsExist_KakuteigoHenkyaku then removes
            ' those with returns after that date.
            If PI_ReadJoken.KakuteiHen Then
                .AppendLine(" D06.HAIT_YMD <= M32.SEIQ_KAKUTEI_YMD AND ")
                .AppendLine(" D06.SIME_TYPE = " & FKDef.genmSimeType.Sime & " AND ")  '確定返却品を表示したい品種の納品伝票は、確定日確定のもの
            End If
            ' The company condition is always present and closes the AND chain of the optional
            ' filters.
            .AppendLine(" D08.KAISYA_CD = '" & gstrKaiCd & "' ")

            .AppendLine("")
            .AppendLine(" ) AS KEKKA ")

            .AppendLine("WHERE")
            ' Only shipments whose site is in use, or that have no site row, pass.
            .AppendLine(" KEKKA.M33_SIYO_KBN = " & FKDef.genmSiyouKbn.Siyou & " ")

            ' The sort places all rows of one shipment number together, because SYUKKA_DATA_NO is
            ' the last key, and orders the groups by order number, data number, line and detail
            ' sequence. g_SyukkaData follows this order.
            .AppendLine("ORDER BY ")
            .AppendLine(" KEKKA.JYU_NO, KEKKA.JDATA_NO, ")
            .AppendLine(" KEKKA.D07_LINE_NO, KEKKA.JMEI_SEQ, KEKKA.SYUKKA_DATA_NO ")
        End With

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' Dataset → 構造体「gtypSyukkaData」にセット
    ''' </summary>
    ''' <param name="PI_dr">データローの入ったデータセット</param>
    ''' <param name="PO_Struct">出力構造体</param>
    ''' <remarks></remarks>
    Private Sub SetToStruct_SyukkaData(ByRef PI_dr As DataRow,
                                       ByRef PO_Struct As gtypSyukkaData)

        ' Initialize runs first, so totals are zeroed and new lists are created before the row is
        ' copied in. Earlier returns are added by Read_SyukkaData afterwards.
        With PO_Struct
            .Initialize()
            .KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim
            .SYUKKA_DATA_NO = CInt(PI_dr("SYUKKA_DATA_NO"))
            .JDATA_NO = CInt(PI_dr("JDATA_NO"))
            .JYU_NO = CStr(PI_dr("JYU_NO")).Trim
            .JMEI_SEQ = CInt(PI_dr("JMEI_SEQ"))
            .URI_SUR = CDec(PI_dr("URI_SUR"))
            ' Both warehouse fields start from the shipment's warehouse. SOUKO_CD_Syukka keeps the
            ' origin, and Insert_OneHenkyakData compares it with the current-return warehouse to
            ' decide whether a warehouse transfer record is written.
            .SOUKO_CD_Syukka = CStr(PI_dr("SOUKO_CD")).Trim    '出荷元倉庫
            .TOKSK_CD = CStr(PI_dr("TOKSK_CD")).Trim
            .GENBA_CD = CStr(PI_dr("GENBA_CD")).Trim
            .SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
            .HIN_CD = CStr(PI_dr("HIN_CD")).Trim
            .HIN_NM1 = CStr(PI_dr("HIN_NM1")).Trim
            .KIKAKU = CStr(PI_dr("KIKAKU")).Trim
            .HIN_SYU_CD = CStr(PI_dr("HIN_SYU_CD")).Trim
            .HIN_SYU_RM = CStr(PI_dr("HIN_SYU_RM")).Trim
            ' Option Strict Off allows an Integer from CInt to be assigned straight to the enum
            ' fields. A code with no named member is stored as it is.
            .HIN_SYU_BNR = CInt(PI_dr("HIN_SYU_BNR"))
            .OFF_YMD = CStr(PI_dr("OFF_YMD")).Trim
            .ODOMETER_START = CInt(PI_dr("ODOMETER_START"))
            .ODOMETER_END = CInt(PI_dr("ODOMETER_END"))
            .HENK_TAN_RM = CStr(PI_dr("HENK_TAN_RM")).Trim
            .M52_KAZEI_URICD_HOSYO = CStr(PI_dr("M52_KAZEI_URICD_HOSYO")).Trim
            .M52_HOSYO_TYPE_FL = CInt(PI_dr("M52_HOSYO_TYPE_FL"))
            .M52_HOSYO_RITU = CInt(PI_dr("M52_HOSYO_RITU"))
            .M52_ZAIKO_YOUHI = CInt(PI_dr("M52_ZAIKO_YOUHI"))
            .M50_SOUKO_RM = CStr(PI_dr("M50_SOUKO_RM")).Trim
            .M32_HOSYO_SEIQ_FL = CInt(PI_dr("M32_HOSYO_SEIQ_FL"))

            With .JyuHd
                .TOKSK_NM1 = CStr(PI_dr("D06_TOKSK_NM1")).Trim
                .TOKSK_NM2 = CStr(PI_dr("D06_TOKSK_NM2")).Trim
                .GENBA_NM1 = CStr(PI_dr("D06_GENBA_NM1")).Trim
                .GENBA_NM2 = CStr(PI_dr("D06_GENBA_NM2")).Trim
                .TELNO = CStr(PI_dr("D06_TELNO")).Trim
                .START_YMD = CStr(PI_dr("D06_START_YMD")).Trim
                .HAIT_YMD = CStr(PI_dr("D06_HAIT_YMD")).Trim
                .HAIT_TIME = CStr(PI_dr("D06_HAIT_TIME")).Trim
                .HOSYO_FROM_FL = CInt(PI_dr("D06_HOSYO_FROM_FL"))
                .TOKSK_TNO = CStr(PI_dr("D06_TOKSK_TNO")).Trim
                .GOTANTOU = CStr(PI_dr("D06_GOTANTOU")).Trim
                .GENKAKE_FL = CInt(PI_dr("D06_GENKAKE_FL"))
                .SIME_TYPE = CInt(PI_dr("D06_SIME_TYPE"))
                .TAX_PROC_FL = CInt(PI_dr("D06_TAX_PROC_FL"))
                .TAN_CD = CStr(PI_dr("D06_TAN_CD")).Trim
                .BUKA_CD = CStr(PI_dr("D06_BUKA_CD")).Trim
                .JIGYOU_CD = CStr(PI_dr("D06_JIGYOU_CD")).Trim
                .KENMEI = CStr(PI_dr("D06_KENMEI")).Trim
                .TEKI_CD = CStr(PI_dr("D06_TEKI_CD")).Trim
                .TEKI_NM = CStr(PI_dr("D06_TEKI_NM")).Trim
                .MEMO = CStr(PI_dr("D06_MEMO")).Trim
                ' The office warehouse code is assigned from the row without CStr or Trim. The
                ' query's ISNULL makes sure it is never DBNull.
                .M20_SOUKO_CD = PI_dr("M20_SOUKO_CD")
                .CNTER = CInt(PI_dr("D06_CNTER"))
            End With
            With .JyuBd
                .LINE_NO = CInt(PI_dr("D07_LINE_NO"))
                .DENKU_CD = CStr(PI_dr("D07_DENKU_CD")).Trim
                .SYUKKA_FL = CInt(PI_dr("D07_SYUKKA_FL"))
                .KAZEI_CD = CStr(PI_dr("D07_KAZEI_CD")).Trim
                .ZEIRIT = CInt(PI_dr("D07_ZEIRIT"))
                .SUR = CDec(PI_dr("D07_SUR"))
                .TANI_NM = CStr(PI_dr("D07_TANI_NM")).Trim
                .HOSYO_NISSU = CDec(PI_dr("D07_HOSYO_NISSU"))
                .TANKA = CDec(PI_dr("D07_TANKA"))
                .TANKA_HIWARI = CDec(PI_dr("D07_TANKA_HIWARI"))
                .KIRIKAE_NISSU = CInt(PI_dr("D07_KIRIKAE_NISSU"))
                .GENTANKA = CDec(PI_dr("D07_GENTANKA"))
                .HAIT_KBN = CStr(PI_dr("D07_HAIT_KBN")).Trim
                .HAIT_KBN_NM = CStr(PI_dr("HAIT_KBN_NM")).Trim
                .HENK_KBN = CStr(PI_dr("D07_HENK_KBN")).Trim
                .HENK_KBN_NM = CStr(PI_dr("HENK_KBN_NM")).Trim
                .HENK_YMD = CStr(PI_dr("D07_HENK_YMD")).Trim
                .TUKISU = CDec(PI_dr("D07_TUKISU"))
                .NISSU = CDec(PI_dr("D07_NISSU"))
                .BIKOU = CStr(PI_dr("D07_BIKOU")).Trim
                .SIRSK_CD = CStr(PI_dr("D07_SIRSK_CD")).Trim
                .SET_OYAKO_FL = CInt(PI_dr("D07_SET_OYAKO_FL"))
                .CHECK_MK = CInt(PI_dr("D07_CHECK_MK"))
            End With

            With .Toksk
                ' The customer code comes from the shipment row, and the billing settings from the
                ' joined customer master.
                .TOKSK_CD = CStr(PI_dr("TOKSK_CD")).Trim
                .SEQSK_CD = CStr(PI_dr("M32_SEQSK_CD")).Trim
                .EIG_TNT_CD = CStr(PI_dr("M32_EIG_TNT_CD")).Trim
                .TOKSK_RM = CStr(PI_dr("M32_TOKSK_RM")).Trim
                .KNG_HSU_FL = CInt(PI_dr("M32_KNG_HSU_FL"))
                .TAX_HSU_FL = CInt(PI_dr("M32_TAX_HSU_FL"))
                .SEK_PRN_FL = CInt(PI_dr("M32_SEK_PRN_FL"))
                .SEIQ_SIM_YMD = CStr(PI_dr("M32_SEIQ_SIM_YMD")).Trim
                .SEIQ_KAKUTEI_YMD = CStr(PI_dr("M32_SEIQ_KAKUTEI_YMD")).Trim
                .SEIQ_FL = CInt(PI_dr("M32_SEIQ_FL"))

                With .SimeYmdChkArgs
                    '請求締日チェック引数取得
                    .Initialize()
                    ' The per-delivery collection code goes in slot 0. The single closing day goes
                    ' in slot 1, padded to two digits, so 5 becomes "05". Slots 2 and 3 are fixed
                    ' to "00" and empty. Slot 0 of the settlement month-days is the interim
                    ' settlement and slot 1 the main settlement.
                    .KAISYU_CD(0) = CStr(PI_dr("M32_KAISYU_CD_TUDO")).Trim
                    .KAISYU_NM(0) = ""
                    .SIME_YMD(1) = CStr(CInt(PI_dr("M32_SIME_YMD1"))).PadLeft(2, "0"c)
                    .KAISYU_CD(1) = CStr(PI_dr("M32_KAISYU_CD1")).Trim
                    .KAISYU_NM(1) = ""
                    .SIME_YMD(2) = "00"
                    .KAISYU_CD(2) = ""
                    .KAISYU_NM(2) = ""
                    .SIME_YMD(3) = "00"
                    .KAISYU_CD(3) = ""
                    .KAISYU_NM(3) = ""
                    .KET_MD(0) = CStr(PI_dr("M32_CHUKET_MD")).Trim
                    .KET_KAISYU_CD(0) = CStr(PI_dr("M32_CHUKET_KAISYU_CD")).Trim
                    .KET_KAISYU_NM(0) = ""
                    .KET_MD(1) = CStr(PI_dr("M32_HONKET_MD")).Trim
                    .KET_KAISYU_CD(1) = CStr(PI_dr("M32_HONKET_KAISYU_CD")).Trim
                    .KET_KAISYU_NM(1) = ""
                End With
            End With

            ' The remaining return quantity starts at the full sales quantity. Read_SyukkaData
            ' lowers it for each earlier return added to HenkLst.
            .HENK_ZAN_SUR = .URI_SUR
        End With

    End Sub

    ''' <summary>
    ''' 復活データキャンセルによる、返却データを削除。
    ''' </summary>
    ''' <param name="PI_MntYmd">メンテ年月日</param>
    ''' <param name="PO_ErrMsg">エラー時：メッセージ</param>
    ''' <returns>0:OK -255:エラー</returns>
    Public Function UpdateDbFromList_CallFK28(ByVal PI_MntYmd As String,
                                              ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless the commit succeeds, which returns 0 straight from the Try
        ' block.
        Dim conSQLErr As Integer = -255
        Dim needTrans As Boolean = False
        Dim udtUriHenk As CLS_D11_Uri.gtypUriHenkyak = Nothing

        Try
            PO_ErrMsg = ""

            ' Both lists are built from memory before a transaction is opened. Every earlier
            ' return marked DelChk gives its data number for deletion, and every entry with a
            ' nonzero current return gives one record to insert.
            Dim deleteList As New List(Of Integer)
            Dim insertList As New List(Of CLS_D11_Uri.gtypUriHenkyak)

            '画面情報を削除リスト、追加リストに振り分ける
            For i As Integer = 0 To g_SyukkaData.Count - 1
                For j As Integer = 0 To g_SyukkaData(i).HenkLst.Count - 1
                    If g_SyukkaData(i).HenkLst(j).DelChk Then
                        deleteList.Add(g_SyukkaData(i).HenkLst(j).HENK_DATA_NO)
                    End If
                Next

                ' An entry with a zero current return quantity writes nothing, even if it has
                ' earlier returns.
                If g_SyukkaData(i).KON_HENK_SUR <> 0 Then
                    '今回返がある場合
                    udtUriHenk.Initialize()
                    udtUriHenk.KAISYA_CD = g_SyukkaData(i).KAISYA_CD
                    udtUriHenk.SYUKKA_DATA_NO = g_SyukkaData(i).SYUKKA_DATA_NO
                    udtUriHenk.HENK_YMD = g_SyukkaData(i).KON_HENK_YMD
                    udtUriHenk.JDATA_NO = g_SyukkaData(i).JDATA_NO
                    udtUriHenk.JYU_NO = g_SyukkaData(i).JYU_NO
                    udtUriHenk.JMEI_SEQ = g_SyukkaData(i).JMEI_SEQ
                    udtUriHenk.END_YMD = g_SyukkaData(i).KON_END_YMD
                    udtUriHenk.HENK_TIME = g_SyukkaData(i).KON_HENK_TIME
                    udtUriHenk.HENK_SUR = g_SyukkaData(i).KON_HENK_SUR
                    udtUriHenk.OFF_YMD = g_SyukkaData(i).KON_OFF_YMD
                    udtUriHenk.HOSYO_TO_FL = g_SyukkaData(i).KON_HOSYO_TO_FL
                    udtUriHenk.SOUKO_CD = g_SyukkaData(i).KON_SOUKO_CD
                    udtUriHenk.SOUKO_CD_Syukka = g_SyukkaData(i).SOUKO_CD_Syukka
                    udtUriHenk.ODOMETER_END = g_SyukkaData(i).ODOMETER_END
                    ' The order header counter read at load time travels with the record, for the
                    ' add routine to use in its counter check.
                    udtUriHenk.D06_Cnter = g_SyukkaData(i).JyuHd.CNTER
                    udtUriHenk.HENK_BIKOU = g_SyukkaData(i).HENK_BIKOU

                    '追加行リストをコピー
                    For j As Integer = 0 To g_SyukkaData(i).AddLineLst.Count - 1
                        ' Each added line is copied field by field from this module's structure
                        ' into the sales layer's type, and stored at the same index j.
                        Dim wkAddLine As New CLS_D11_Uri.gtypHenkAddLine
                        wkAddLine.Initialize()
                        wkAddLine.HIN_CD = g_SyukkaData(i).AddLineLst(j).HIN_CD
                        wkAddLine.HIN_NM1 = g_SyukkaData(i).AddLineLst(j).HIN_NM1
                        wkAddLine.KIKAKU = g_SyukkaData(i).AddLineLst(j).KIKAKU
                        wkAddLine.SUR = g_SyukkaData(i).AddLineLst(j).SUR
                        wkAddLine.TANKA = g_SyukkaData(i).AddLineLst(j).TANKA
                        wkAddLine.BIKOU = g_SyukkaData(i).AddLineLst(j).BIKOU
                        wkAddLine.SOUKO_CD = g_SyukkaData(i).AddLineLst(j).SOUKO_CD
                        udtUriHenk.addLine(j) = wkAddLine
                    Next

                    ' The record is added to the insert list once all of its fields and added
                    ' lines are filled in.
                    insertList.Add(udtUriHenk)
                End If
            Next

            '------------------------------------
            'トランザクション開始
            '------------------------------------
            Select Case gcnnMain.BeginTrans()
                Case Com01Def.Com01Err.Ok
                    Exit Select
                Case Else
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
            End Select
            ' From here on, any Exit Try or exception leaves needTrans True, and the Finally block
            ' rolls back. Deletions run before insertions, and both stop at the first negative
            ' result.
            needTrans = True

            'Lockリスト初期化
            m_jdataNoList_Lock.Clear()

            '削除処理
            If HenkyakData_Delete(deleteList, g_clsUri, PI_MntYmd, PO_ErrMsg) < 0 Then Exit Try

            '追加処理
            If HenkyakData_Add(insertList, g_clsUri, PI_MntYmd, PO_ErrMsg) < 0 Then Exit Try

            ' If the commit fails, needTrans stays True, so the Finally block rolls back as well.
            If gcnnMain.Commit() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Try
            End If
            ' Cleared before returning, so the Finally block does not roll back a transaction that
            ' was committed.
            needTrans = False

            Return 0

        Catch ex As Exception
            Dim tmpSTF As New StackTrace
            Dim tmpSF As StackFrame = tmpSTF.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        tmpSF.GetMethod().ReflectedType.ToString + vbCrLf +
                        tmpSF.GetMethod().Name
        Finally
            ' This rollback is the only cleanup for a failed update. It undoes the deletions and
            ' the insertions together.
            If needTrans Then
                gcnnMain.RollBack()
                needTrans = False
            End If
        End Try
        Return conSQLErr
    End Function

    ''' <summary>
    ''' 更新リストに追加する
    ''' </summary>
    ''' <param name="P_lstJyuCnterUpd">更新リスト</param>
    ''' <param name="PI_KaisyaCd">会社CD</param>
    ''' <param name="PI_JDataNo">データNo</param>
    ''' <param name="PI_JyuNo">受注番号</param>
    ''' <param name="PI_Cnter">カウンタ</param>
    ''' <param name="PO_ErrMsg">エラー時：メッセージ</param>
    ''' <returns> -255:例外 0:正常 -100:カウンタ異常</returns>
    Private Function AddToJyuCnterUpdLst(ByRef P_lstJyuCnterUpd As List(Of typJyuCnterUpd),
                                         PI_KaisyaCd As String,
                                         PI_JDataNo As Integer,
                                         PI_JyuNo As String,
                                         PI_Cnter As Integer,
                                         ByRef PO_ErrMsg As String) As Integer

        ' The list is searched linearly by company code and order data number, so each order
        ' appears at most once, even when several shipments of the same order have a current
        ' return.
        Dim conSQLErr As Integer = -255
        Dim iJyuNoLst As Integer = -1
        Dim wkCnterUpd As New typJyuCnterUpd

        Try
            PO_ErrMsg = ""

            For i As Integer = 0 To P_lstJyuCnterUpd.Count - 1
                If P_lstJyuCnterUpd(i).KAISYA_CD = PI_KaisyaCd AndAlso
                    P_lstJyuCnterUpd(i).JDATA_NO = PI_JDataNo Then
                    iJyuNoLst = i
                    Exit For
                End If
            Next

            ' An order already in the list must carry the same counter. For example, two shipments
            ' of order 500 both read with counter 7 share one entry; if the second had counter 8,
            ' the result is -100 with a message naming the order.
            If iJyuNoLst >= 0 Then
                If P_lstJyuCnterUpd(iJyuNoLst).CNTER <> PI_Cnter Then
                    '取得カウンタが異なる = 既に自身もしくは他ユーザーが更新
                    conSQLErr = -100
                    PO_ErrMsg = "対象の受注データに対して他端末もしくは自端末から更新処理が行われています。" + vbCrLf +
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
                End If
                '既に対象リストに存在している場合は何もしない（同じ受注データに対する複数の返却である場合に該当）
            Else
                '受注テーブルカウンタUPD用リストに存在しない場合は追加
                wkCnterUpd.Initialize()
                wkCnterUpd.KAISYA_CD = PI_KaisyaCd
                wkCnterUpd.JDATA_NO = PI_JDataNo
                wkCnterUpd.JYU_NO = PI_JyuNo
                wkCnterUpd.CNTER = PI_Cnter
                P_lstJyuCnterUpd.Add(wkCnterUpd)

                iJyuNoLst = P_lstJyuCnterUpd.Count - 1
            End If

            ' 0 means that the order is listed once with a consistent counter.
            conSQLErr = 0

        Catch ex As Exception
            Dim tmpSTF As New StackTrace
            Dim tmpSF As StackFrame = tmpSTF.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        tmpSF.GetMethod().ReflectedType.ToString + vbCrLf +
                        tmpSF.GetMethod().Name
        End Try
        Return conSQLErr

    End Function

    ''' <summary>
    ''' 今回返完了日の変更に伴う各項目の算出
    ''' </summary>
    ''' <param name="PI_SyukkaLstIdx">対象データのインデックス</param>
    ''' <param name="PI_KonEndYmd">今回返完了日</param>
    ''' <param name="PO_ErrMsg">エラー時：メッセージ</param>
    ''' <returns>0:OK -255:エラー</returns>
    Public Function CalcKikanFrom(ByRef PI_SyukkaLstIdx As Integer,
                                  PI_KonEndYmd As String,
                                  ByRef PO_ErrMsg As String) As Integer

        ' The entry is copied out and written back because an item of a List of structures cannot
        ' be changed in place through the indexer.
        Dim conSQLErr As Integer = -255
        Dim wkSyukkaData As New gtypSyukkaData

        Try
            PO_ErrMsg = ""

            wkSyukkaData = g_SyukkaData(PI_SyukkaLstIdx)

            ' An empty end date clears the current closing date, the previous closing date and the
            ' period start, writes the entry back and returns 0.
            If PI_KonEndYmd.Trim = "" Then
                wkSyukkaData.KON_SIME_YMD = ""
                wkSyukkaData.PRE_SIME_YMD = ""
                wkSyukkaData.KIKAN_FROM = ""
                g_SyukkaData(PI_SyukkaLstIdx) = wkSyukkaData
                Return 0
            End If

            'KON_SIME_YMDを求める
            wkSyukkaData.KON_SIME_YMD = ""
            With wkSyukkaData.Toksk.SimeYmdChkArgs
                ' The current closing date is derived from the end date, the order's closing type,
                ' the customer's closing days and the settlement month-days. A nonzero result ends
                ' the method with -255 and the entry unchanged.
                If FK01_CalcSimeYmd(PI_KonEndYmd, wkSyukkaData.JyuHd.SIME_TYPE,
                                    .SIME_YMD, .KET_MD, wkSyukkaData.KON_SIME_YMD) <> 0 Then
                    PO_ErrMsg = "今回請求締日の算出に失敗しました"
                    Exit Try
                End If
            End With

            '★PRE_SIME_YMDを求める
            wkSyukkaData.PRE_SIME_YMD = ""
            With wkSyukkaData.Toksk.SimeYmdChkArgs
                ' The previous closing date is derived from the current closing date, the slot 1
                ' closing day, both settlement month-days, and a flag that is True when the
                ' product kind classification is at least HenzumiIkkatu.
                If FK23Uri.Calc_PreSimeYmd(wkSyukkaData.KON_SIME_YMD, .SIME_YMD(1), .KET_MD(0), .KET_MD(1),
                                   (wkSyukkaData.HIN_SYU_BNR >= FKDef.genmHinSyuBnr.HenzumiIkkatu),
                                   wkSyukkaData.PRE_SIME_YMD, PO_ErrMsg) <> 0 Then
                    PO_ErrMsg = "前回請求締日の算出に失敗しました。" + vbCrLf + vbCrLf +
                                PO_ErrMsg
                    Exit Try
                End If
            End With

            '★KIKAN_FROMを求める
            wkSyukkaData.KIKAN_FROM = ""
            ' Only the Sime and Tudo closing types set a period start. Any other type leaves it
            ' empty, because it was cleared above and there is no Case Else.
            Select Case wkSyukkaData.JyuHd.SIME_TYPE
                Case FKDef.genmSimeType.Sime

                    '★確定分納品の場合、期間開始日＝(今回請求締日より直前の締日)の翌日 だが、
                    '　開始日(JyuHd.START_YMD)が(今回請求締日より直前の締日)より後の日付の場合、開始日とする。

                    If wkSyukkaData.PRE_SIME_YMD < wkSyukkaData.JyuHd.START_YMD AndAlso
                        wkSyukkaData.JyuHd.START_YMD <= wkSyukkaData.KON_SIME_YMD Then
                        wkSyukkaData.KIKAN_FROM = wkSyukkaData.JyuHd.START_YMD
                    Else
                        Dim wkYMD As String = ""
                        ' The previous closing date is normalized with Com06_99toDD, formatted
                        ' with slashes, parsed, moved forward one day and written back as
                        ' yyyyMMdd. The invariant culture keeps the digits independent of the
                        ' machine's settings. Adding a day crosses month and year ends, so the
                        ' last day of a month becomes the first of the next.
                        wkYMD = Com06.Com06_99toDD(wkSyukkaData.PRE_SIME_YMD)
                        wkYMD = Com06.ToYMDFormat(wkYMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                        '+1日する
                        wkYMD = DateAdd(DateInterval.DayOfYear, 1, Com06.Com06_ToDate(wkYMD, Com06.DATESTR_TYPE.YMD)).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                        wkSyukkaData.KIKAN_FROM = wkYMD
                    End If

                ' For per-delivery closing, the period always starts at the order start date,
                ' whatever the closing dates are.
                Case FKDef.genmSimeType.Tudo

                    '★都度納品の場合、開始日(JyuHd.START_YMD)が期間開始日となる
                    wkSyukkaData.KIKAN_FROM = wkSyukkaData.JyuHd.START_YMD

            End Select

            ' Writes the updated copy back to the shared list. Without this, the dates computed
            ' above would be lost.
            g_SyukkaData(PI_SyukkaLstIdx) = wkSyukkaData

            Return 0

        Catch ex As Exception
            Dim tmpSTF As New StackTrace
            Dim tmpSF As StackFrame = tmpSTF.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        tmpSF.GetMethod().ReflectedType.ToString + vbCrLf +
                        tmpSF.GetMethod().Name
        End Try
        Return conSQLErr
    End Function

    ''' <summary>
    ''' 対象の出荷データに対する交換データの交換日を調べる
    ''' </summary>
    ''' <param name="PI_SyukkaDataNo">出荷データNo</param>
    ''' <param name="PO_KokanYmdMin">対象の交換日</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function GetKokanYmdMin(PI_SyukkaDataNo As Integer,
                                   ByRef PO_KokanYmdMin As String,
                                   ByRef PO_ErrMsg As String) As Integer

        ' The output is cleared first, so a shipment without exchange records returns 0 with an
        ' empty date.
        Dim conSQLErr As Integer = -255
        Dim strSQL As New System.Text.StringBuilder
        Dim ADptKokan As DataSet = Nothing

        Try
            PO_ErrMsg = ""
            PO_KokanYmdMin = ""

            '-----------------------------------------------------------------------
            'SQL文編集
            '-----------------------------------------------------------------------
            With strSQL
                .Length = 0
                .AppendLine("SELECT KOKAN_YMD_ATO FROM ")
                .AppendLine(" D09_TANPIN_KOKAN ")
                .AppendLine("WHERE  ")
                .AppendLine(" SYUKKA_DATA_NO = " & PI_SyukkaDataNo & " AND ")
                .AppendLine(" LINE_NO = 1 AND ")  '交換データの場合、明細Noは1固定
                .AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
                .AppendLine("ORDER BY KOKAN_YMD_ATO ")
            End With

            'D09_TANPIN_KOKAN読み込み
            ADptKokan = New DataSet
            ' An Inv result is treated as "no exchange" and still returns 0. Any other failure
            ' sets a message and returns -255, which makes Read_SyukkaData stop.
            Select Case gcnnMain.ExecuteAdapter(strSQL.ToString, ADptKokan, "")
                Case Com01Def.Com01Err.Ok
                    ' Only the first row is used; the query orders by exchange date, so it is the smallest.
                    If ADptKokan.Tables(0).Rows.Count > 0 Then
                        ' The column value is assigned to a String by implicit conversion, which
                        ' Option Strict Off allows.
                        PO_KokanYmdMin = ADptKokan.Tables(0).Rows(0).Item("KOKAN_YMD_ATO")
                    End If

                Case Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "交換データの読み込みに失敗しました。"
                    Exit Try
            End Select

            Return 0

        Catch ex As Exception
            Dim tmpSTF As New StackTrace
            Dim tmpSF As StackFrame = tmpSTF.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        tmpSF.GetMethod().ReflectedType.ToString + vbCrLf +
                        tmpSF.GetMethod().Name
        Finally
            Try
                ' The DataSet is disposed in Finally whatever the outcome, and errors during
                ' disposal are ignored.
                If (ADptKokan IsNot Nothing) Then
                    ADptKokan.Dispose()
                    ADptKokan = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return conSQLErr

    End Function


    ''' <summary>
    ''' 対象の売上伝票が引数リストに存在する場合、そのインデックスを返却
    ''' </summary>
    ''' <param name="PI_SyukkaDataNo">出荷データNo</param>
    ''' <param name="PI_UriList">インデックスを検索するリスト</param>
    ''' <returns></returns>
    Public Function FindUriden_BySyukkaNo(PI_SyukkaDataNo As Integer,
                                          ByRef PI_UriList As List(Of CLS_D11_Uri.gtypUriHd)) As Integer

        ' Returns the index of the first slip whose shipment number matches, or -1 when none does.
        Dim iKakuteiUriList As Int32 = -1

        For i As Int32 = 0 To PI_UriList.Count - 1
            If PI_UriList(i).SYUKKA_DATA_NO = PI_SyukkaDataNo Then
                iKakuteiUriList = i
                Exit For
            End If
        Next

        Return iKakuteiUriList
    End Function

    ''' <summary>
    ''' 一覧→修正確定：更新
    ''' </summary>
    ''' <param name="PI_MntYmd">メンテ年月日</param>
    ''' <param name="PO_ErrMsg">エラー時：メッセージ</param>
    ''' <returns>0:OK -255:エラー -150、-100:ロック・カウンタ異常</returns>
    Public Function UpdateDbFromList_KakuteiHen(ByVal PI_MntYmd As String,
                                                ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless the commit succeeds. The lock and counter codes -150 and
        ' -100 from the helpers are passed back unchanged.
        Dim conSQLErr As Integer = -255
        Dim funcRet As Integer
        Dim needTrans As Boolean = False
        Dim lstJyuCnterUpd As New List(Of typJyuCnterUpd)

        Try
            PO_ErrMsg = ""

            ' The counter list is built fresh on each call, so orders from an earlier call are
            ' never locked again.
            lstJyuCnterUpd.Clear()

            'カウンタテーブル更新対象 及び 出荷データ更新対象データ取得
            Dim wkKonHenkLst As String = ""
            ' The first pass runs before the transaction. It lists each order once with its
            ' counter and builds a comma-separated list of the shipment numbers with a current
            ' return, such as "101,102", for the final shipment update.
            For i As Integer = 0 To g_SyukkaData.Count - 1
                If g_SyukkaData(i).KON_HENK_SUR <> 0 Then
                    'カウンタチェックリストに受注データが無ければ追加する
                    With g_SyukkaData(i)

                        ' A counter mismatch between two shipments of the same order stops the
                        ' update before any transaction is opened.
                        funcRet = AddToJyuCnterUpdLst(lstJyuCnterUpd, .KAISYA_CD, .JDATA_NO, .JYU_NO,
                                                      .JyuHd.CNTER, PO_ErrMsg)
                        Select Case funcRet
                            Case -150, -100
                                conSQLErr = funcRet
                                Exit Try
                            Case 0
                                '何もしない
                            Case Else
                                Exit Try
                        End Select
                    End With

                    '出荷データ更新対象を作る
                    wkKonHenkLst = wkKonHenkLst &
                                   If(wkKonHenkLst <> "", ",", "") &
                                   g_SyukkaData(i).SYUKKA_DATA_NO
                End If
            Next

            '------------------------------------
            'トランザクション開始
            '------------------------------------
            Select Case gcnnMain.BeginTrans()
                Case Com01Def.Com01Err.Ok
                    Exit Select
                Case Else
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
            End Select
            needTrans = True

            '対象受注データのカウンタチェック
            For i As Integer = 0 To lstJyuCnterUpd.Count - 1
                With lstJyuCnterUpd(i)
                    funcRet = g_clsUri.Lock_D06_JYU_HD(.KAISYA_CD, .JDATA_NO, PO_ErrMsg, .CNTER)
                    Select Case funcRet
                        Case -150, -100
                            conSQLErr = funcRet
                            Exit Try

                        Case 0

                        Case Else
                            Exit Try
                    End Select
                End With

                With lstJyuCnterUpd(i)
                    ' The header is updated right after its lock succeeds. A nonzero result ends
                    ' the update with -255 and a rollback.
                    If g_clsUri.Update_D06_JYU_HD(.KAISYA_CD, .JDATA_NO, PO_ErrMsg) <> 0 Then
                        Exit Try
                    End If
                End With
            Next

            ' The second pass repeats the same nonzero-quantity test as the first, so it touches
            ' exactly the shipments whose orders were locked.
            For i As Integer = 0 To g_SyukkaData.Count - 1
                If g_SyukkaData(i).KON_HENK_SUR <> 0 Then
                    '返却データInsert
                    Dim wkHenkData As New CLS_D11_Uri.gtypUriHenkyak
                    ' Inserts the return record, gets its new return data number back in
                    ' wkHenkData, and writes the stock history.
                    funcRet = Insert_OneHenkyakData(g_SyukkaData(i), PI_MntYmd, wkHenkData, PO_ErrMsg)
                    If funcRet < 0 Then
                        Exit Try
                    End If

                    '新規作成した返却データで伝票を更新する
                    Dim wkKakuteiUriIdx As Integer = FindUriden_BySyukkaNo(g_SyukkaData(i).SYUKKA_DATA_NO, g_lstUriDenKakutei)
                    Dim wkUriHd As CLS_D11_Uri.gtypUriHd = g_lstUriDenKakutei(wkKakuteiUriIdx)
                    ' The slip is updated with the new return data number and return date, and may
                    ' be rebuilt as a lump-return slip.
                    funcRet = Update_OneUriDen(g_SyukkaData(i), wkHenkData, PI_MntYmd, wkUriHd, PO_ErrMsg)
                    If funcRet < 0 Then
                        Exit Try
                    End If

                    ' After the slip is updated, the sales slips of the same shipment that match
                    ' the search for later closing dates are deleted.
                    funcRet = Delete_AfterUriDen(wkUriHd, PI_MntYmd, PO_ErrMsg)
                    If funcRet < 0 Then
                        Exit Try
                    End If
                End If
            Next

            '出荷データ更新
            If wkKonHenkLst.Trim <> "" Then
                funcRet = g_clsUri.Update_D08_JYU_SYUKKA_Henkyaku(wkKonHenkLst, PI_MntYmd, PO_ErrMsg)
                If funcRet <> 0 Then
                    Exit Try
                End If
            End If

            ' If the commit fails, needTrans stays True, so Finally rolls back.
            If gcnnMain.Commit() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Try
            End If
            needTrans = False
            ' 0 is set only after the commit succeeds.
            conSQLErr = 0

        Catch ex As Exception
            Dim tmpSTF As New StackTrace
            Dim tmpSF As StackFrame = tmpSTF.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        tmpSF.GetMethod().ReflectedType.ToString + vbCrLf +
                        tmpSF.GetMethod().Name
        Finally
            ' This rollback covers every failure after BeginTrans: lock, header update, inserts,
            ' slip updates, deletions and the shipment update.
            If needTrans Then
                gcnnMain.RollBack()
                needTrans = False
            End If
        End Try

        Return conSQLErr

    End Function

    ''' <summary>
    ''' 返却当該データより返却データInsert
    ''' </summary>
    ''' <param name="PI_SyukkaData">対象SyukkaData</param>
    ''' <param name="PI_MntYmd">メンテ年月日</param>
    ''' <param name="PO_OneHenkData">挿入データ</param>
    ''' <param name="PO_ErrMsg">エラー時：メッセージ</param>
    ''' <returns>0:OK -255:エラー</returns>
    Public Function Insert_OneHenkyakData(ByRef PI_SyukkaData As gtypSyukkaData,
                                          PI_MntYmd As String,
                                          ByRef PO_OneHenkData As CLS_D11_Uri.gtypUriHenkyak,
                                          ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless every insert succeeds. The output record is filled even
        ' when a later step fails, so the caller must not use it after a negative result.
        Dim conSQLErr As Integer = -255
        Dim wkSaiban As FKDef.typSaiban

        Try
            PO_ErrMsg = ""
            ' The output record is reset so that no field from the caller's earlier use is left in
            ' it.
            PO_OneHenkData.Initialize()

            '返却データテーブルへのINSERT
            PO_OneHenkData.KAISYA_CD = PI_SyukkaData.KAISYA_CD
            PO_OneHenkData.SYUKKA_DATA_NO = PI_SyukkaData.SYUKKA_DATA_NO
            PO_OneHenkData.HENK_YMD = PI_SyukkaData.KON_HENK_YMD
            PO_OneHenkData.JDATA_NO = PI_SyukkaData.JDATA_NO
            PO_OneHenkData.JYU_NO = PI_SyukkaData.JYU_NO
            PO_OneHenkData.JMEI_SEQ = PI_SyukkaData.JMEI_SEQ

            PO_OneHenkData.END_YMD = PI_SyukkaData.KON_END_YMD
            PO_OneHenkData.HENK_TIME = PI_SyukkaData.KON_HENK_TIME
            PO_OneHenkData.HENK_SUR = PI_SyukkaData.KON_HENK_SUR
            ' The guarantee stop flag is always Henkyaku_Bi on this path, whatever the screen held
            ' in KON_HOSYO_TO_FL.
            PO_OneHenkData.HOSYO_TO_FL = FKDef.genmHosyoToFl.Henkyaku_Bi
            PO_OneHenkData.SOUKO_CD = PI_SyukkaData.KON_SOUKO_CD
            PO_OneHenkData.SOUKO_CD_Syukka = PI_SyukkaData.SOUKO_CD_Syukka
            PO_OneHenkData.ODOMETER_END = PI_SyukkaData.ODOMETER_END

            ' A new data number is taken from the numbering routine, with the return date passed
            ' in. A nonzero result ends with -255 before anything is inserted.
            If FK01_GetSaiban(True, "8", PO_OneHenkData.HENK_YMD, wkSaiban.SAIBANHOU, wkSaiban.DATA_NO, wkSaiban.DEN_NO, PO_ErrMsg, wkSaiban.MIN_NO, wkSaiban.MAX_NO) <> 0 Then
                Exit Try
            End If
            ' The number just taken becomes HENK_DATA_NO. Update_OneUriDen copies it onto the slip
            ' header and its line-1 details.
            PO_OneHenkData.HENK_DATA_NO = wkSaiban.DATA_NO

            ' The return row is inserted first, and the warehouse stock history for the return
            ' follows.
            If g_clsUri.Insert_D13_URI_HENKYAK(PO_OneHenkData,
                                               PI_MntYmd,
                                               PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            If g_clsUri.Insert_R31_SOUKO_HIN_Henkyak(PO_OneHenkData,
                                                     PI_MntYmd,
                                                     PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            ' A transfer record is written only when the return warehouse differs from the
            ' shipping warehouse after trimming. When they are the same, only the return history
            ' row is written.
            If PO_OneHenkData.SOUKO_CD.Trim <> PO_OneHenkData.SOUKO_CD_Syukka.Trim Then
                '倉庫が異なるので、倉庫変更の処理
                If g_clsUri.Insert_R31_SOUKO_HIN_Chobo(PO_OneHenkData,
                                                       PI_MntYmd,
                                                       PO_ErrMsg) <> 0 Then
                    Exit Try
                End If
            End If

            Return 0
        Catch ex As Exception
            Dim tmpSTF As New StackTrace
            Dim tmpSF As StackFrame = tmpSTF.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        tmpSF.GetMethod().ReflectedType.ToString + vbCrLf +
                        tmpSF.GetMethod().Name
        End Try
        Return conSQLErr

    End Function

    ''' <summary>
    ''' 作成した返却データで、元となる売上伝票を更新する
    ''' </summary>
    ''' <param name="PI_SyukkaData">出荷データに対する各種情報</param>
    ''' <param name="PI_HenkData">作成した返却データ</param>
    ''' <param name="PI_MntYmd">メンテ年月日</param>
    ''' <param name="PO_UriHeader">対象売上伝票</param>
    ''' <param name="PO_ErrMsg">エラー時：メッセージ</param>
    ''' <returns>0:OK -255:エラー</returns>
    Public Function Update_OneUriDen(ByRef PI_SyukkaData As gtypSyukkaData,
                                     ByRef PI_HenkData As CLS_D11_Uri.gtypUriHenkyak,
                                     ByVal PI_MntYmd As String,
                                     ByRef PO_UriHeader As CLS_D11_Uri.gtypUriHd,
                                     ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless the slip update or insert succeeds.
        Dim conSQLErr As Integer = -255

        Try
            PO_ErrMsg = ""

            '伝票ヘッダに返却データNo,返却日をセット。
            PO_UriHeader.HENK_DATA_NO = PI_HenkData.HENK_DATA_NO
            PO_UriHeader.HENK_YMD = PI_HenkData.HENK_YMD
            PO_UriHeader.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
            PO_UriHeader.INPMAN = gstrInpMan

            ' Only detail rows with MEI_SEQ 1 are changed; every other row is skipped.
            For i As Integer = 0 To PO_UriHeader.Bd.Count - 1
                If PO_UriHeader.Bd(i).MEI_SEQ <> 1 Then
                    '更新対象以外
                    Continue For
                End If

                ' Each line-1 detail is changed through a local copy and written back to the same
                ' index at the end of the iteration.
                Dim wkUriBd As CLS_D11_Uri.gtypUriBd = PO_UriHeader.Bd(i)
                '明細に返却データNo,返却日をセット。
                wkUriBd.HENK_DATA_NO = PI_HenkData.HENK_DATA_NO
                wkUriBd.HENK_YMD = PI_HenkData.HENK_YMD
                wkUriBd.SOUKO_CD = PI_HenkData.SOUKO_CD
                wkUriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                '伝票追加・更新者=画面使用者
                wkUriBd.INPMAN = gstrInpMan
                '品基本行が存在する場合、品基本行の更新指示もする
                If wkUriBd.KihonLine.ExistLine Then
                    wkUriBd.KihonLine.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                End If
                '品保証行が存在する場合、品保証行の更新指示もする
                If wkUriBd.HosyoLine.ExistLine Then
                    wkUriBd.HosyoLine.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                End If
                PO_UriHeader.Bd(i) = wkUriBd
            Next

            ' For the two rental lump classifications, a slip with KEIZOKU_FL 0 is rebuilt as a
            ' continuation slip. That switches its update mark to Add, so the branch below inserts
            ' a new slip instead of updating the old one.
            If PI_SyukkaData.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Ikkatu OrElse
               PI_SyukkaData.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_HigimeIkkatu Then
                If PO_UriHeader.KEIZOKU_FL = 0 Then
                    Call MakeUriden_IkkatuHen_FromSyukka(PI_HenkData, PO_UriHeader)
                End If
            End If


            '伝票Update
            If PO_UriHeader.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd Then
                If g_clsUri.UpdateOneDenpyo(PO_UriHeader, PI_MntYmd, False, PO_ErrMsg, False, False, True, False) <> 0 Then
                    Exit Try
                End If
            Else
                '伝票データをインサートする場合
                If g_clsUri.InsertOneDenpyo(PO_UriHeader, PI_MntYmd, False, PO_ErrMsg, "", False, False, 0D, False) <> 0 Then
                    Exit Try
                End If
            End If

            Return 0

        Catch ex As Exception
            Dim tmpSTF As New StackTrace
            Dim tmpSF As StackFrame = tmpSTF.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        tmpSF.GetMethod().ReflectedType.ToString + vbCrLf +
                        tmpSF.GetMethod().Name
        End Try
        Return conSQLErr

    End Function

    ''' <summary>
    ''' Rebuilds the slip as a continuation slip for a lump return: it is dated the return date, has
    ''' no delivery date or time, its closing date is reset to the initial closing date, and it is
    ''' marked for insertion. Only line-1 details are kept. Their amounts and taxes are zeroed, the
    ''' quantity becomes the returned quantity, the period ends on the return date, and the
    ''' sub-lines are reset.
    ''' </summary>
    Private Sub MakeUriden_IkkatuHen_FromSyukka(ByRef PI_HenkData As CLS_D11_Uri.gtypUriHenkyak,
                                                ByRef PO_UriHeader As CLS_D11_Uri.gtypUriHd)

        '売上伝票を一括返の状態にする
        PO_UriHeader.KEIZOKU_FL = 1                 '継続伝票
        PO_UriHeader.DEN_YMD = PI_HenkData.HENK_YMD
        PO_UriHeader.HAIT_YMD = ""
        PO_UriHeader.HAIT_TIME = ""
        PO_UriHeader.SIME_YMD = PO_UriHeader.SIME_YMD_INIT
        PO_UriHeader.DEN_FL = 1
        PO_UriHeader.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

        ' The loop runs from the last index down, so RemoveAt never shifts a row that has not been
        ' checked yet.
        For i As Integer = PO_UriHeader.Bd.Count - 1 To 0 Step -1
            If PO_UriHeader.Bd(i).MEI_SEQ <> 1 Then
                PO_UriHeader.Bd.RemoveAt(i)
            Else
                Dim wkUriBd As CLS_D11_Uri.gtypUriBd = PO_UriHeader.Bd(i)
                wkUriBd.KEIZOKU_FL = 1     '継続データ
                ' Unit price, amount and every tax field are zeroed, so the continuation slip
                ' carries no charge. The returned-items type and the returned quantity describe
                ' what came back.
                wkUriBd.TANKA = 0
                wkUriBd.KIN = 0
                wkUriBd.ZEIOFF = 0
                wkUriBd.ZEI = 0
                wkUriBd.IKKATUZEI = 0              '一括税
                wkUriBd.RENT_MEIS_TYPE = FKDef.genmRentMeisType.Henzumi '返済み
                wkUriBd.SUR = PI_HenkData.HENK_SUR
                wkUriBd.KIKAN_TO = PI_HenkData.HENK_YMD
                wkUriBd.NISSU = 0
                wkUriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
                '品基本、品保証行
                wkUriBd.KihonLine.Initialize()
                wkUriBd.HosyoLine.Initialize()

                PO_UriHeader.Bd(i) = wkUriBd
            End If
        Next

    End Sub

    ''' <summary>
    ''' 返却データ更新により復活させた売上データに、インサートされた返却データより以降の売上伝票の削除
    ''' </summary>
    ''' <param name="PI_UriHeader">復活させられた売上伝票</param>
    ''' <param name="PI_MntYmd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:OK -255:エラー</returns>
    Public Function Delete_AfterUriDen(ByRef PI_UriHeader As CLS_D11_Uri.gtypUriHd,
                                       ByVal PI_MntYmd As String,
                                       ByRef PO_ErrMsg As String) As Integer
        ' The result stays -255 unless every matching slip is deleted. Because the caller holds
        ' the transaction, a failure part way through is rolled back together with the earlier
        ' deletions.
        Dim conSQLErr As Integer = -255
        Dim udtDelHd As New CLS_D11_Uri.gtypUriHd

        Try
            PO_ErrMsg = ""

            Dim wkHenkUriHdLst As New List(Of CLS_D11_Uri.gtypUriHd)
            wkHenkUriHdLst.Clear()

            '削除対象の売上伝票を取得
            With g_clsUri.m_Joken
                .Initialize()
                .SyukkaDataNo = PI_UriHeader.SYUKKA_DATA_NO
                ' Only slips without a return date for the same shipment are searched, limited by
                ' the slip's initial closing date.
                .HenkYmdIsNasi = True           '返却日が無い（＝売上伝票）
                .SimeYmdInit_Ato = PI_UriHeader.SIME_YMD_INIT
            End With
            If g_clsUri.GetDenpyoLst(wkHenkUriHdLst, PO_ErrMsg, False) < 0 Then
                Exit Try
            End If

            For i As Integer = 0 To wkHenkUriHdLst.Count - 1
                '売上伝票を削除する。
                udtDelHd = wkHenkUriHdLst(i).Clone
                udtDelHd.M32_CNTER = -1
                udtDelHd.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
                If g_clsUri.DeleteOneDenpyo(udtDelHd,
                                         PI_MntYmd,
                                         False,
                                         PO_ErrMsg,
                                         False,
                                         False) <> 0 Then
                    Exit Try
                End If
            Next
            Return 0

        Catch ex As Exception
            Dim tmpSTF As New StackTrace
            Dim tmpSF As StackFrame = tmpSTF.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        tmpSF.GetMethod().ReflectedType.ToString + vbCrLf +
                        tmpSF.GetMethod().Name
        End Try
        Return conSQLErr

    End Function

    ''' <summary>
    ''' 確定データであるが、確定日以降に返却がある場合のチェック
    ''' </summary>
    ''' <param name="PI_SyukkaDataNo">出荷データNo</param>
    ''' <param name="PI_KakuteiYmd">請求確定日</param>
    ''' <param name="PO_ErrMsg">エラー時：メッセージ</param>
    ''' <returns> -255:エラー 0:該当あり 15:確定後はなし</returns>
    Public Function Check_ExistAterHenk(PI_SyukkaDataNo As Integer,
                                        PI_KakuteiYmd As String,
                                        ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 when the query reports Ok, passes Inv back unchanged, and returns -255 with a
        ' message on any other result or an exception.
        Dim conSQLErr As Integer = -255
        Dim strSQL As New System.Text.StringBuilder

        Try
            PO_ErrMsg = ""
            strSQL.Length = 0

            '-----------------------------------------------------------------------
            'SQL文編集
            '　確定日後に返却が存在するかどうか調べる
            '-----------------------------------------------------------------------
            With strSQL
                ' Selects the returns of the shipment dated after the given confirmed date. The
                ' date is escaped, while the company code and the shipment number are placed in
                ' the SQL as they are.
                .AppendLine("SELECT * FROM D13_URI_HENKYAK ")
                .AppendLine("WHERE ")
                .AppendLine(" SYUKKA_DATA_NO = " & PI_SyukkaDataNo)
                .AppendLine(" AND HENK_YMD > '" & EscapeSqlStr(PI_KakuteiYmd) & "'")
                .AppendLine(" AND KAISYA_CD = '" & gstrKaiCd & "'")
            End With

            'D13_URI_HENKYAK読み込み
            Dim ADptExistHenk As New DataSet
            ' Only the status code of ExecuteAdapter decides the result; the rows themselves are
            ' not read.
            Select Case gcnnMain.ExecuteAdapter(strSQL.ToString, ADptExistHenk, "")
                Case Com01Def.Com01Err.Ok
                    Return 0

                Case Com01Def.Com01Err.Inv
                    Return Com01Def.Com01Err.Inv

                Case Else
                    PO_ErrMsg = "返却データの読み込みに失敗しました。"
                    Exit Try
            End Select

        Catch ex As Exception
            Dim tmpSTF As New StackTrace
            Dim tmpSF As StackFrame = tmpSTF.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        tmpSF.GetMethod().ReflectedType.ToString + vbCrLf +
                        tmpSF.GetMethod().Name
        End Try
        Return conSQLErr

    End Function

End Module
