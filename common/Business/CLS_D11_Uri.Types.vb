'------------------------------------------------------------------------------------------------------------
' CLS_D11_Uri : 売上伝票の構造体・列挙
'------------------------------------------------------------------------------------------------------------
Partial Public Class CLS_D11_Uri

#Region "列挙"
    ''' <summary>更新指示（Skip=0 なので未初期化の行は書き込まれない）</summary>
    Public Enum enmKouSiji As Integer
        ''' <summary>
        ''' Del is the only negative member and Skip is zero, so a default or freshly initialized
        ''' header, line or attached row carries Skip until a caller sets Add, Upd or Del.
        ''' </summary>
        Del = -1
        Skip = 0
        Add = 1
        Upd = 2
    End Enum

    ''' <summary>読込結果</summary>
    Public Enum RtnCode As Integer
        ''' <summary>
        ''' These are the values GetOneDenpyo and GetDenpyoLst return. SQL_ERR is their starting
        ''' value and stays whenever a step fails or throws; NO_DATA comes back only when the header
        ''' query returns Inv.
        ''' </summary>
        SUCCEED = 0
        NO_DATA = 15
        SQL_ERR = -255
    End Enum

    ''' <summary>明細グリッドのフィールドグループ</summary>
    Public Enum eSpd_DataKbn As Integer
        DataItem = 0        'データ項目
        WorkItem = 1        '作業項目
    End Enum

    ''' <summary>都度締め伝票の回収予定データ自動作成</summary>
    Public Enum enmAutoMakeKaisyuYotei As Integer
        ''' <summary>
        ''' Initialize sets None, so no collection-schedule data is requested until a caller
        ''' switches a header to Make.
        ''' </summary>
        None = 0            '作成しない
        Make = 1            '作成する
    End Enum
#End Region

#Region "売上データヘッダ"
    ''' <summary>
    ''' This is a Structure, so assigning it copies every value field, but the Bd list and other
    ''' reference members stay shared between the copies; use Clone when a copy must own its lines.
    ''' A New declaration leaves strings and Bd as Nothing, so call Initialize before use, as
    ''' SetToStructHd does.
    ''' </summary>
    Public Structure gtypUriHd
        Dim KAISYA_CD As String                 '会社コード
        Dim DATA_NO As Integer                  'データNo
        Dim DEN_NO As Integer                   '伝票No
        Dim DEN_YMD As String                   '売上日
        Dim SETL_YMD As String                  '決済年月日
        Dim START_YMD As String                 '開始年月日
        Dim HAIT_YMD As String                  '配達年月日
        Dim HAIT_TIME As String                 '配達時間
        Dim HENK_YMD As String                  '返却年月日
        Dim JDATA_NO As Integer                 '受注データNo
        ''' <summary>
        ''' MakeSqlWhere compares this as text after right-aligning search values to 9 characters.
        ''' </summary>
        Dim JYU_NO As String                    '受注番号
        Dim JMEI_SEQ As Integer                 '受注明細SEQ
        Dim SYUKKA_DATA_NO As Integer           '出荷データNo
        Dim HENK_DATA_NO As Integer             '返却データNo
        Dim TOKSK_CD As String                  '得意先コード
        Dim TOKSK_NM1 As String                 '得意先名１
        Dim TOKSK_NM2 As String                 '得意先名２
        Dim SEQSK_CD As String                  '請求先コード
        Dim GENBA_CD As String                  '現場コード
        Dim GENBA_NM1 As String                 '現場名１
        Dim GENBA_NM2 As String                 '現場名２
        Dim POST_NO As String                   '郵便番号
        Dim ADR1 As String                      '住所１
        Dim ADR2 As String                      '住所２
        Dim TELNO As String                     '電話番号
        Dim GOTANTOU As String                  '御担当
        Dim TOKSK_TNO As String                 '得意先担当
        Dim GENKAKE_FL As FKDef.genmGenKakeFl   '現金掛売上区分
        Dim SIME_TYPE As FKDef.genmSimeType     '締日タイプ
        Dim SIME_YMD As String                  '締年月日
        Dim SIME_YMD_INIT As String             '締年月日（作成時）
        Dim MON_SIMYMD As String                '月次処理年月日
        Dim KESSAN_SETL_YMD As String           '決算決済年月日
        Dim TAX_PROC_FL As FKDef.genmTaxProcFl  '税端数処理
        Dim TAN_CD As String                    '担当者コード
        Dim BUKA_CD As String                   '部課コード
        Dim JIGYOU_CD As String                 '事業所コード
        Dim KENMEI As String                    '件名
        Dim TEKI_CD As String                   '摘要コード
        Dim TEKI_NM As String                   '摘要名称
        Dim MEMO As String                      'メモ
        Dim CHECK_FL As Integer                 'チェックフラグ
        Dim DEN_FL As Integer                   '伝票フラグ(1:伝票印刷済み)
        Dim KEIJO_FL As FKDef.genmKeijoFl       '計上フラグ
        Dim KEIZOKU_FL As Integer                '継続フラグ (genmKeizokuFl)
        Dim TENSO_FL As FKDef.genmTensoFl       '転送フラグ
        Dim RENTAL_FL As Integer                'レンタルフラグ
        Dim SEIQ_FL As FKDef.genmSeiqFl         '請求済フラグ
        Dim IMPORT_FL As Integer                '取込フラグ
        Dim TOTAL_KIN As Decimal                '合計金額
        Dim TRK_YMD As String                   '登録年月日
        Dim MNT_YMD As String                   '保守年月日
        Dim CHG_YMD As String                   '更新年月日
        Dim INPMAN As String                    '入力担当者
        Dim CNTER As Integer                    'レコード№
        Dim CNTER_Jyu As Integer                '受注ヘッダのレコード№（-1:ロックしない）
        Dim M32_CNTER As Integer                '得意先マスタのレコード№（-1:ロックしない）
        Dim M32_TAN_CD As String                '得意先マスタ 営業担当
        Dim M32_KNG_HSU_FL As FKDef.genmKngHsuFl    '得意先マスタ 金額端数処理
        Dim M32_TAX_HSU_FL As FKDef.genmTaxHsuFl    '得意先マスタ 消費税端数処理
        Dim M32_KAISYU_CD_TUDO As String        '得意先マスタ 都度回収条件
        Dim M32_HOSYO_SEIQ_FL As FKDef.genmHosyoSeiqFl  '得意先マスタ 補償請求
        ''' <summary>
        ''' Holds standard lines only. GetDenpyoLst folds each base-fee and compensation row into
        ''' the KihonLine or HosyoLine of the standard line with the same MEI_SEQ, so the count is
        ''' the number of standard D12 rows, not of all D12 rows.
        ''' </summary>
        Dim Bd As List(Of gtypUriBd)            '明細
        ''' <summary>
        ''' Update instruction for the D11 row alone; each line and each attached row carries its
        ''' own KousinSiji, so the header and its lines are marked independently.
        ''' </summary>
        Dim KousinSiji As enmKouSiji            '更新指示
        Dim IsGenkaOnlyEdit As Boolean          '原価のみ修正
        Dim AutoMake_KaisyuYoteiData As enmAutoMakeKaisyuYotei  '回収予定データ自動作成
        Dim GokeiKin_for_KaisyuYoteiData As Decimal             '回収予定金額
        Dim KaisyuMstRec As CLS_M23_Kaisyu.gtypKaisyu           '回収条件マスタ
        Dim JyuStartYmd As String               '受注開始日
        '   コード名称
        Dim TOKSK_RM As String
        Dim TAN_RM As String
        Dim JIGYOU_RM As String
        Dim INPMAN_RM As String
        ''' <summary>
        ''' GetDenpyoLst sets this to the largest MEI_SEQ among standard lines; it stays 0 for a
        ''' header with no lines or one read with PI_GetHdOnly.
        ''' </summary>
        Dim Max_MEI_SEQ As Integer              'MAX(MEI_SEQ)

        ''' <summary>
        ''' Puts every field into a known state: empty strings instead of Nothing, the company code
        ''' from FK01.gstrKaiCd, -1 record numbers, default enum members and a fresh empty line
        ''' list. Calling it on a filled header discards its lines, because Bd is replaced rather
        ''' than cleared.
        ''' </summary>
        Sub Initialize()
            KAISYA_CD = FK01.gstrKaiCd : DATA_NO = 0 : DEN_NO = 0
            DEN_YMD = "" : SETL_YMD = "" : START_YMD = "" : HAIT_YMD = "" : HAIT_TIME = "" : HENK_YMD = ""
            JDATA_NO = 0 : JYU_NO = "" : JMEI_SEQ = 0 : SYUKKA_DATA_NO = 0 : HENK_DATA_NO = 0
            TOKSK_CD = "" : TOKSK_NM1 = "" : TOKSK_NM2 = "" : SEQSK_CD = ""
            GENBA_CD = "" : GENBA_NM1 = "" : GENBA_NM2 = "" : POST_NO = "" : ADR1 = "" : ADR2 = "" : TELNO = "" : GOTANTOU = "" : TOKSK_TNO = ""
            GENKAKE_FL = FKDef.genmGenKakeFl.Kake : SIME_TYPE = FKDef.genmSimeType.Sime
            SIME_YMD = "" : SIME_YMD_INIT = "" : MON_SIMYMD = "" : KESSAN_SETL_YMD = ""
            TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            TAN_CD = "" : BUKA_CD = "" : JIGYOU_CD = "" : KENMEI = "" : TEKI_CD = "" : TEKI_NM = "" : MEMO = ""
            CHECK_FL = 0 : DEN_FL = 0 : KEIJO_FL = FKDef.genmKeijoFl.Mi : KEIZOKU_FL = FKDef.genmKeizokuFl.Tandoku
            TENSO_FL = FKDef.genmTensoFl.Mi : RENTAL_FL = 0 : SEIQ_FL = FKDef.genmSeiqFl.Mi : IMPORT_FL = 0
            TOTAL_KIN = 0 : TRK_YMD = "" : MNT_YMD = "" : CHG_YMD = "" : INPMAN = ""
            ' -1 means no record. The read query yields the same value through ISNULL(…, -1) when
            ' the order header or customer is missing, so callers can test for -1 in both cases.
            CNTER = -1 : CNTER_Jyu = -1 : M32_CNTER = -1
            M32_TAN_CD = "" : M32_KNG_HSU_FL = FKDef.genmKngHsuFl.Down : M32_TAX_HSU_FL = FKDef.genmTaxHsuFl.Down
            M32_KAISYU_CD_TUDO = "" : M32_HOSYO_SEIQ_FL = FKDef.genmHosyoSeiqFl.inValid
            Bd = New List(Of gtypUriBd)
            KousinSiji = enmKouSiji.Skip
            IsGenkaOnlyEdit = False
            AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.None
            GokeiKin_for_KaisyuYoteiData = 0
            KaisyuMstRec.Initialize()
            JyuStartYmd = ""
            TOKSK_RM = "" : TAN_RM = "" : JIGYOU_RM = "" : INPMAN_RM = ""
            Max_MEI_SEQ = 0
        End Sub

        ''' <summary>明細も複製した独立のコピーを返す</summary>
        Function Clone() As gtypUriHd
            ' MemberwiseClone works on the boxed copy of Me and copies every field shallowly:
            ' value fields and strings come across as they are, but Bd would still point at the
            ' same list, so it is replaced below.
            Dim dst As gtypUriHd = DirectCast(Me.MemberwiseClone, gtypUriHd)
            dst.Bd = New List(Of gtypUriBd)
            ' A header that was never initialized has Bd = Nothing; its copy then gets an empty
            ' list rather than Nothing.
            If Bd IsNot Nothing Then
                For Each typBd As gtypUriBd In Bd
                    ' Each line is cloned too, so editing a copied line's holiday list does not
                    ' touch the original.
                    dst.Bd.Add(typBd.Clone)
                Next
            End If
            Return dst
        End Function
    End Structure
#End Region

#Region "売上データボディ"
    ''' <summary>
    ''' One standard sales line. Besides the D12 columns it carries looked-up names, figures from
    ''' the order line and shipment, item-master settings and the attached base-fee and compensation
    ''' rows, all filled by SetToStructBd and SetToStructBd2 when read.
    ''' </summary>
    Public Structure gtypUriBd
        Dim DelChk As Boolean                   '削除チェック
        Dim MEI_SEQ As Integer                  '明細SEQ
        Dim LINE_NO As Integer                  '行番号
        Dim DENKU_CD As String                  '伝区コード
        Dim SOUKO_CD As String                  '倉庫コード
        Dim HIN_CD As String                    '品目コード
        Dim HIN_NM1 As String                   '品名
        Dim KIKAKU As String                    '規格（管理No）
        Dim HIN_SYU_CD As String                '品種コード
        Dim KAZEI_CD As String                  '課税区分
        Dim ZEIRIT As Integer                   '税率
        Dim SUR As Decimal                      '数量
        Dim TANI_NM As String                   '単位
        Dim TANKA As Decimal                    '単価
        Dim KIN As Decimal                      '金額
        Dim ZEIOFF As Decimal                   '税抜金額
        Dim ZEI As Decimal                      '消費税
        Dim IKKATUZEI As Decimal                '一括税
        Dim GENTANKA As Decimal                 '原単価
        Dim GENKA As Decimal                    '原価
        Dim GEN_ZEIOFF As Decimal               '原価税抜
        Dim GEN_ZEI As Decimal                  '原価消費税
        Dim HAIT_KBN As String                  '配達区分
        Dim HENK_YMD As String                  '返却年月日
        Dim KIKAN_FROM As String                '期間自
        Dim KIKAN_TO As String                  '期間至
        Dim TUKISU As Decimal                   '月数
        Dim NISSU As Decimal                    '日数
        Dim NISSU_HOSYO_NASI As Decimal         '補償なし日数
        Dim OFF_YMD As String                   '休日（空白区切り）
        ''' <summary>
        ''' Built at read time by splitting OFF_YMD on spaces with empty entries dropped; nothing
        ''' here keeps the two fields in step afterwards, so code that changes one must update the
        ''' other.
        ''' </summary>
        Dim OFF_YMD_Lst As List(Of String)      '休日リスト
        Dim ODOMETER_START As Integer           'メーター開始
        Dim ODOMETER_END As Integer             'メーター終了
        Dim BIKOU As String                     '備考
        Dim SIRSK_CD As String                  '仕入先コード
        Dim SIR_DATA_NO As Integer              '仕入データNo
        Dim SET_OYAKO_FL As FKDef.genmSetOyakoFl    'セット親子
        Dim CHECK_MK As Integer                 'チェックマーク
        Dim JDATA_NO As Integer                 '受注データNo
        Dim JYU_NO As String                    '受注番号
        Dim JMEI_SEQ As Integer                 '受注明細SEQ
        Dim JLINE_NO As Integer                 '受注行番号
        Dim SYUKKA_DATA_NO As Integer           '出荷データNo
        Dim HENK_DATA_NO As Integer             '返却データNo
        Dim KEIZOKU_FL As Integer                '継続フラグ (genmKeizokuFl)
        Dim RENTAL_FL As Integer                'レンタルフラグ
        Dim RENT_MEIS_TYPE As FKDef.genmRentMeisType    'レンタル明細種別
        Dim TUKITANKA_KOTEI_FL As Integer       '月単価固定
        Dim SYUKKA_FL As FKDef.genmSyukkaFl     '出荷フラグ（受注明細）
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim CHG_YMD As String
        Dim INPMAN As String
        Dim CNTER As Integer                    'レコード№
        Dim CNTER_Jyu As Integer                '受注ヘッダのレコード№
        ''' <summary>
        ''' Update instruction for this line's own D12 row; KihonLine and HosyoLine each carry a
        ''' separate one.
        ''' </summary>
        Dim KousinSiji As enmKouSiji
        ''' <summary>
        ''' Value-type rows embedded in the line; their ExistLine tells whether a matching D12 row
        ''' was read.
        ''' </summary>
        Dim KihonLine As gtypUriBd2             '基本料行
        Dim HosyoLine As gtypUriBd2             '補償料行
        '   コード名称
        Dim DENKU_RM As String
        Dim SOUKO_RM As String
        Dim HIN_SYU_RM As String
        Dim HIN_SYU_BNR As FKDef.genmHinSyuBnr
        Dim KAZEI_RM As String
        Dim SIRSK_RM As String
        '   出荷・受注の参照値
        Dim SyukkaCnt_Other As Integer          '他伝票での出荷の使用数
        Dim SyukkaSur_Other As Decimal          '他伝票での数量
        Dim SyukkaKin_Other As Decimal          '他伝票での金額
        Dim Syukka_OFF_YMD As String            '出荷時点の休日
        Dim KirikaeYmd_addOffYmd As String      '切替日（休日加算）
        Dim OutouYmd_addOffYmd As String        '応当日（休日加算）
        Dim JyuHinSyuCd As String
        Dim JyuSur As Decimal
        Dim JyuTanka As Decimal
        Dim JyuGentanka As Decimal
        Dim JyuTankaHiwari As Decimal
        Dim JyuGenka As Decimal
        Dim JyuKin As Decimal
        Dim JyuStartYmd As String
        Dim JyuNissu As Decimal
        Dim JyuHosyoNissu As Decimal
        Dim JyuKirikaeNissu As Integer
        '   品目マスタ
        Dim Hin_JIGYOU_CD As String
        Dim Hin_KAZEI_URICD_HOSYO As String
        Dim Hin_HOSYO_TYPE_FL As FKDef.genmHosyoTypeFl
        Dim Hin_HOSYO_RITU As Integer
        Dim Hin_HGEN_TNK_NUKI_RENT As Decimal
        Dim Hin_HGEN_TNK_NUKI_HI As Decimal
        Dim Hin_HGEN_TNK_NUKI_TUKI As Decimal
        Dim Hin_HGEN_TNK_NUKI_KIHON As Decimal
        Dim Hin_HGEN_TNK_NUKI_HOSYO As Decimal
        Dim Hin_HURI_TNK_NUKI_KIHON As Decimal
        Dim Hin_MESSON_TNK_NUKI As Decimal
        Dim Hin_TANI_JUR As Decimal
        Dim Hin_ZAIKO_YOUHI As FKDef.genmZaikoYouhi
        Dim Hin_GENKA_HOU As FKDef.genmGenkaHou
        Dim Hin_TANPIN_FL As Boolean
        ''' <summary>
        ''' Filled from the item master's HGEN_TNK_NUKI column at read time.
        ''' </summary>
        Dim GenTnk_Standard As Decimal
        Dim GenTnk_LastSir As Decimal
        Dim GenTnk_SoukoAvg As Decimal

        ''' <summary>
        ''' Same role as the header's Initialize: empty strings, zero amounts, -1 record numbers,
        ''' Skip, a new holiday list, and both attached rows reset so their ExistLine is False.
        ''' </summary>
        Sub Initialize()
            DelChk = False : MEI_SEQ = 0 : LINE_NO = 0
            DENKU_CD = "" : SOUKO_CD = "" : HIN_CD = "" : HIN_NM1 = "" : KIKAKU = "" : HIN_SYU_CD = "" : KAZEI_CD = ""
            ZEIRIT = 0 : SUR = 0 : TANI_NM = "" : TANKA = 0 : KIN = 0 : ZEIOFF = 0 : ZEI = 0 : IKKATUZEI = 0
            GENTANKA = 0 : GENKA = 0 : GEN_ZEIOFF = 0 : GEN_ZEI = 0
            HAIT_KBN = "" : HENK_YMD = "" : KIKAN_FROM = "" : KIKAN_TO = ""
            TUKISU = 0 : NISSU = 0 : NISSU_HOSYO_NASI = 0 : OFF_YMD = "" : OFF_YMD_Lst = New List(Of String)
            ODOMETER_START = 0 : ODOMETER_END = 0 : BIKOU = "" : SIRSK_CD = "" : SIR_DATA_NO = 0
            SET_OYAKO_FL = FKDef.genmSetOyakoFl.Nasi : CHECK_MK = 0
            JDATA_NO = 0 : JYU_NO = "" : JMEI_SEQ = 0 : JLINE_NO = 0 : SYUKKA_DATA_NO = 0 : HENK_DATA_NO = 0
            KEIZOKU_FL = FKDef.genmKeizokuFl.Tandoku : RENTAL_FL = 0 : RENT_MEIS_TYPE = FKDef.genmRentMeisType.Mihen
            TUKITANKA_KOTEI_FL = 0 : SYUKKA_FL = FKDef.genmSyukkaFl.Mi
            TRK_YMD = "" : MNT_YMD = "" : CHG_YMD = "" : INPMAN = ""
            CNTER = -1 : CNTER_Jyu = -1
            KousinSiji = enmKouSiji.Skip
            KihonLine.Initialize()
            HosyoLine.Initialize()
            DENKU_RM = "" : SOUKO_RM = "" : HIN_SYU_RM = "" : HIN_SYU_BNR = FKDef.genmHinSyuBnr.Hanbai : KAZEI_RM = "" : SIRSK_RM = ""
            SyukkaCnt_Other = 0 : SyukkaSur_Other = 0 : SyukkaKin_Other = 0
            Syukka_OFF_YMD = "" : KirikaeYmd_addOffYmd = "" : OutouYmd_addOffYmd = ""
            JyuHinSyuCd = "" : JyuSur = 0 : JyuTanka = 0 : JyuGentanka = 0 : JyuTankaHiwari = 0 : JyuGenka = 0 : JyuKin = 0
            JyuStartYmd = "" : JyuNissu = 0 : JyuHosyoNissu = 0 : JyuKirikaeNissu = 0
            Hin_JIGYOU_CD = "" : Hin_KAZEI_URICD_HOSYO = "" : Hin_HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiRitu : Hin_HOSYO_RITU = 0
            Hin_HGEN_TNK_NUKI_RENT = 0 : Hin_HGEN_TNK_NUKI_HI = 0 : Hin_HGEN_TNK_NUKI_TUKI = 0
            Hin_HGEN_TNK_NUKI_KIHON = 0 : Hin_HGEN_TNK_NUKI_HOSYO = 0 : Hin_HURI_TNK_NUKI_KIHON = 0
            Hin_MESSON_TNK_NUKI = 0 : Hin_TANI_JUR = 0 : Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed
            Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost : Hin_TANPIN_FL = False
            GenTnk_Standard = 0 : GenTnk_LastSir = 0 : GenTnk_SoukoAvg = 0
        End Sub

        ''' <summary>
        ''' Shallow copy of the boxed line, followed by a new holiday list so the two copies do not
        ''' share it. KihonLine and HosyoLine are structures holding only values and strings, so the
        ''' memberwise copy already separates them.
        ''' </summary>
        Function Clone() As gtypUriBd
            Dim dst As gtypUriBd = DirectCast(Me.MemberwiseClone, gtypUriBd)
            ' A line that was never initialized keeps Nothing here, and so does its copy.
            If OFF_YMD_Lst IsNot Nothing Then dst.OFF_YMD_Lst = New List(Of String)(OFF_YMD_Lst)
            Return dst
        End Function
    End Structure

    ''' <summary>基本料行・補償料行</summary>
    Public Structure gtypUriBd2
        ''' <summary>
        ''' Set True only by SetToStructBd2 when a base-fee or compensation row is read; Initialize
        ''' resets it, so False means no such D12 row.
        ''' </summary>
        Dim ExistLine As Boolean            '行あり
        Dim KAZEI_CD As String
        Dim KAZEI_RM As String
        Dim ZEIRIT As Integer
        Dim TANKA As Decimal
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        Dim IKKATUZEI As Decimal
        Dim GENTANKA As Decimal
        Dim GENKA As Decimal
        Dim GEN_ZEIOFF As Decimal
        Dim GEN_ZEI As Decimal
        Dim KIKAN_FROM As String
        Dim KIKAN_TO As String
        Dim NISSU As Decimal
        ''' <summary>
        ''' D12 record number of this attached row, -1 until it is read.
        ''' </summary>
        Dim CNTER As Integer
        Dim KousinSiji As enmKouSiji

        Sub Initialize()
            ExistLine = False : KAZEI_CD = "" : KAZEI_RM = "" : ZEIRIT = 0
            TANKA = 0 : KIN = 0 : ZEIOFF = 0 : ZEI = 0 : IKKATUZEI = 0
            GENTANKA = 0 : GENKA = 0 : GEN_ZEIOFF = 0 : GEN_ZEI = 0
            KIKAN_FROM = "" : KIKAN_TO = "" : NISSU = 0
            CNTER = -1 : KousinSiji = enmKouSiji.Skip
        End Sub
    End Structure
#End Region

#Region "返却・出荷・追加行"
    ''' <summary>売上返却（D13_URI_HENKYAK）</summary>
    Public Structure gtypUriHenkyak
        ''' <summary>
        ''' Return record for a shipment; after Initialize, addLine holds exactly three entries.
        ''' </summary>
        Dim KAISYA_CD As String
        Dim HENK_DATA_NO As Integer             '返却データNo
        Dim SYUKKA_DATA_NO As Integer           '出荷データNo
        Dim JDATA_NO As Integer
        Dim JMEI_SEQ As Integer
        Dim JYU_NO As String
        Dim HENK_YMD As String                  '返却日
        Dim HENK_TIME As String                 '返却時間
        Dim END_YMD As String                   '終了日
        Dim HENK_SUR As Decimal                 '返却数量
        Dim SOUKO_CD As String                  '返却倉庫
        Dim SOUKO_CD_Syukka As String           '出荷倉庫
        Dim HIN_SYU_BNR As FKDef.genmHinSyuBnr
        Dim HOSYO_TO_FL As Integer              '補償期間至区分
        Dim ODOMETER_END As Integer
        Dim OFF_YMD As String
        Dim HENK_BIKOU As String
        Dim D06_Cnter As Integer                '受注ヘッダのレコード№
        Dim addLine() As gtypHenkAddLine        '追加行（燃料代など３行）

        Sub Initialize()
            KAISYA_CD = FK01.gstrKaiCd : HENK_DATA_NO = 0 : SYUKKA_DATA_NO = 0 : JDATA_NO = 0 : JMEI_SEQ = 0 : JYU_NO = ""
            HENK_YMD = "" : HENK_TIME = "" : END_YMD = "" : HENK_SUR = 0 : SOUKO_CD = "" : SOUKO_CD_Syukka = ""
            HIN_SYU_BNR = FKDef.genmHinSyuBnr.Hanbai : HOSYO_TO_FL = 0 : ODOMETER_END = 0 : OFF_YMD = "" : HENK_BIKOU = ""
            D06_Cnter = -1
            ' VB array bounds are upper indexes, so (2) gives indexes 0 to 2, three entries; the
            ' loop then gives each one empty strings instead of Nothing.
            addLine = New gtypHenkAddLine(2) {}
            For i As Integer = 0 To addLine.Length - 1
                addLine(i).Initialize()
            Next
        End Sub
    End Structure

    ''' <summary>返却時の追加売上行</summary>
    Public Structure gtypHenkAddLine
        Dim SOUKO_CD As String
        Dim HIN_CD As String
        Dim HIN_NM1 As String
        Dim KIKAKU As String
        Dim SUR As Decimal
        Dim TANKA As Decimal
        Dim BIKOU As String

        Sub Initialize()
            SOUKO_CD = "" : HIN_CD = "" : HIN_NM1 = "" : KIKAKU = "" : SUR = 0 : TANKA = 0 : BIKOU = ""
        End Sub
    End Structure

    ''' <summary>受注出荷（D08_JYU_SYUKKA）</summary>
    Public Structure gtypJyuSyukka
        ''' <summary>
        ''' Shipment record; like the other records, Initialize takes the company code from
        ''' FK01.gstrKaiCd.
        ''' </summary>
        Dim KAISYA_CD As String
        Dim SYUKKA_DATA_NO As Integer           '出荷データNo
        Dim JDATA_NO As Integer
        Dim JMEI_SEQ As Integer
        Dim JYU_NO As String
        Dim DENKU_CD As String
        Dim HAIT_YMD As String                  '出荷日
        Dim START_YMD As String                 '開始日
        Dim TOKSK_CD As String
        Dim GENBA_CD As String
        Dim SOUKO_CD As String
        Dim HIN_CD As String
        Dim HIN_NM1 As String
        Dim KIKAKU As String
        Dim HIN_SYU_CD As String
        Dim URI_SUR As Decimal                  '出荷数量
        Dim TANKA As Decimal
        Dim GENTANKA As Decimal
        Dim ODOMETER_START As Integer
        Dim OFF_YMD As String
        Dim DEN_FL As Integer
        Dim SOKUDEN_MARK As Decimal             '即伝マーク

        Sub Initialize()
            KAISYA_CD = FK01.gstrKaiCd : SYUKKA_DATA_NO = 0 : JDATA_NO = 0 : JMEI_SEQ = 0 : JYU_NO = "" : DENKU_CD = ""
            HAIT_YMD = "" : START_YMD = "" : TOKSK_CD = "" : GENBA_CD = "" : SOUKO_CD = ""
            HIN_CD = "" : HIN_NM1 = "" : KIKAKU = "" : HIN_SYU_CD = ""
            URI_SUR = 0 : TANKA = 0 : GENTANKA = 0 : ODOMETER_START = 0 : OFF_YMD = "" : DEN_FL = 0 : SOKUDEN_MARK = 0
        End Sub
    End Structure
#End Region

#Region "検索条件"
    ''' <summary>
    ''' Read conditions consumed by MakeSqlWhere. A field adds a filter only when it differs from
    ''' its Initialize value, so zero numbers, empty strings, KeizokuFl -1 and False flags mean no
    ''' condition.
    ''' </summary>
    Public Structure gtypSearch
        Dim DataNo_Fr As Integer
        Dim DataNo_To As Integer
        ''' <summary>
        ''' Document-number bounds are text. MakeSqlWhere turns them into integers through Val, so a
        ''' non-numeric entry becomes 0.
        ''' </summary>
        Dim DenNo_Fr As String
        Dim DenNo_To As String
        Dim DenYmd_Fr As String
        Dim DenYmd_To As String
        Dim JDataNo_Fr As Integer
        Dim JDataNo_To As Integer
        Dim JyuNo_Fr As String
        Dim JyuNo_To As String
        Dim TokskCd_Fr As String
        Dim TokskCd_To As String
        Dim GenbaCd_Fr As String
        Dim GenbaCd_To As String
        ''' <summary>
        ''' Wrapped in % on both sides and matched against GENBA_NM1 and GENBA_NM2 joined together,
        ''' so the text may span both name fields.
        ''' </summary>
        Dim GenbaNm_Like As String              '現場名（部分一致）
        Dim JigyouCd As String
        Dim SimeYmd_Fr As String
        Dim SimeYmd_To As String
        Dim SimeYmdInit_Fr As String
        Dim SimeYmdInit_To As String
        Dim SimeYmdInit_Ato As String           '作成時締日がこの日より後
        ''' <summary>
        ''' Only Sime adds a SIME_TYPE filter. GetSykaData adds no header filter, but together with
        ''' a non-zero SyukkaDataNo it limits the lines read to that shipment.
        ''' </summary>
        Dim SimeType As FKDef.genmSimeType      'Sime:締のみ GetSykaData:出荷Noの明細のみ それ以外:条件なし
        Dim KeizokuFl As Integer                '-1:条件なし
        Dim HenkYmd As String
        ''' <summary>
        ''' Matches headers whose HENK_YMD is NULL or empty, independently of HenkYmd.
        ''' </summary>
        Dim HenkYmdIsNasi As Boolean            '返却年月日なし（売上伝票）のみ
        Dim HenkDataNo As Integer
        Dim SyukkaDataNo As Integer
        Dim Chg_Ymd_Fr As String
        Dim Chg_Ymd_To As String
        Dim Kessan_Jogai As Boolean             '決算確定伝票を除外
        ''' <summary>
        ''' Excludes documents whose closing date is not after the billing-to customer's
        ''' SEIQ_KAKUTEI_YMD, read through the M32S join.
        ''' </summary>
        Dim SeiqKakuteiZumi_Jogai As Boolean    '請求確定済伝票を除外
        ''' <summary>
        ''' Inserted as text ahead of D11.DATA_NO in the header ORDER BY, so it must be valid SQL
        ''' against the header query's aliases; the line query ignores it.
        ''' </summary>
        Dim OrderBy As String                   '表示順

        ''' <summary>
        ''' Must run before the structure reaches MakeSqlWhere, which calls Trim on the
        ''' document-number and order-number text fields and would fail on Nothing.
        ''' </summary>
        Sub Initialize()
            DataNo_Fr = 0 : DataNo_To = 0 : DenNo_Fr = "" : DenNo_To = "" : DenYmd_Fr = "" : DenYmd_To = ""
            JDataNo_Fr = 0 : JDataNo_To = 0 : JyuNo_Fr = "" : JyuNo_To = ""
            TokskCd_Fr = "" : TokskCd_To = "" : GenbaCd_Fr = "" : GenbaCd_To = "" : GenbaNm_Like = "" : JigyouCd = ""
            SimeYmd_Fr = "" : SimeYmd_To = "" : SimeYmdInit_Fr = "" : SimeYmdInit_To = "" : SimeYmdInit_Ato = ""
            ' Tudo is the default because it matches neither Sime nor GetSykaData, so a fresh
            ' condition set does not filter by closing type.
            SimeType = FKDef.genmSimeType.Tudo : KeizokuFl = -1
            HenkYmd = "" : HenkYmdIsNasi = False : HenkDataNo = 0 : SyukkaDataNo = 0
            Chg_Ymd_Fr = "" : Chg_Ymd_To = "" : Kessan_Jogai = False : SeiqKakuteiZumi_Jogai = False : OrderBy = ""
        End Sub
    End Structure
#End Region

End Class
