'------------------------------------------------------------------------------------------------------------
' FKDef : 業務共通の区分値（列挙）・定数・構造体定義
'
'   列挙の値はデータベースに格納される区分値と一致させること。
'   (例) 品種分類 HIN_SYU_BNR : 101以上がレンタル系 101:一括 102:日極一括 111:日極 121:月極 141:月極日割 151:月極切替
'------------------------------------------------------------------------------------------------------------
Public Module FKDef

#Region "定数"
    ''' <summary>処理結果：正常</summary>
    Public Const cintResSuccess As Integer = 0
    ''' <summary>処理結果：SQLエラー</summary>
    Public Const cintErrSql As Integer = -255

    ''' <summary>処理結果（戻り値）</summary>
    Public Const C_RTN_OK As Integer = 0
    ''' <summary>
    ''' Failure is -1 in some of these constants and -255 in others, while success is always 0.
    ''' Compare a result with the constants used by the function that produced it.
    ''' </summary>
    Public Const C_RTN_NG As Integer = -1
    Public Const C_NOMAL_END As Integer = 0
    Public Const gc_intRtnOK As Integer = 0
    Public Const gc_intRtnErr As Integer = -255
    Public Const gintRetCd_Normal As Integer = 0
    Public Const gintRetCd_AbnmlEnd As Integer = -1
    Public Const RTN_OK As Integer = 0
    Public Const RTN_NG As Integer = -1
    ''' <summary>
    ''' 100 is positive, so a check for "&lt; 0" treats a user cancel as success.
    ''' </summary>
    Public Const RTN_CANCEL As Integer = 100        'ユーザーにより中止

    ''' <summary>修理状態(SYURI_STATE)：予約・修理中・メンテナンス中</summary>
    Public Const gusySYURI_STATE0 As Byte = 0
    ''' <summary>
    ''' These match genmSyuriState Yoyaku, Syuri and Maintenance (0, 1, 2), held as Byte.
    ''' </summary>
    Public Const gusySYURI_STATE1 As Byte = 1
    Public Const gusySYURI_STATE2 As Byte = 2
#End Region

#Region "運用設定・権限"
    ''' <summary>許可区分</summary>
    Public Enum genmKyokaKbn As Integer
        Nashi = 0
        Ari = 1
    End Enum

    ''' <summary>会計ソフト連携</summary>
    Public Enum genmKaikeiSoft As Integer
        ''' <summary>
        ''' NONE is 0, so an unset setting reads as no accounting link.
        ''' </summary>
        NONE = 0
        Bugyo_i = 1     '奉行i
        Yayoi = 2       '弥生
        Daijin = 3      '大臣
    End Enum

    ''' <summary>未払オプション</summary>
    Public Enum genmMiharaiOption As Integer
        Nashi = 0
        Ari = 1
    End Enum

    ''' <summary>BtoBオプション</summary>
    Public Enum genmBtoBOption As Integer
        Nashi = 0
    End Enum

    ''' <summary>引取入荷オプション</summary>
    Public Enum genmHikiNyuOption As Integer
        Nashi = 0
    End Enum

    ''' <summary>Webレポートオプション</summary>
    Public Enum genmWebReportOption As Integer
        Nashi = 0
        Ari = 1
    End Enum

    ''' <summary>赤黒転記区分</summary>
    Public Enum genmAkakuroTenkiKbn As Integer
        Nashi = 0
        Ari = 1
    End Enum

    ''' <summary>プログラム起動状態チェック結果</summary>
    Public Enum enmCheckPGstatus As Integer
        ''' <summary>
        ''' The values are 0, 15 and 7, not consecutive. Compare with the named members rather than
        ''' by order or range.
        ''' </summary>
        Nashi = 0               '起動なし（登録可）
        ShoriYuko = 15          '表示中
        Ima_syori_PG_NG = 7     '処理中のため不可
    End Enum

    ''' <summary>役職区分 (M29_TANTO.YAKU_KBN、gstrInpYaku と文字列で比較する)</summary>
    Public NotInheritable Class genmYaku
        ''' <summary>他事業所のデータも操作可</summary>
        Public Const OtherJigyoOK As String = "9"
    End Class

    ''' <summary>検索初期事業所</summary>
    Public Enum genmKnskInitJigyou As Integer
        Nashi = 0
        LoginJigyou = 1
    End Enum

    ''' <summary>売上品目検索初期値</summary>
    Public Enum genmKnskInitUriHin As Integer
        ''' <summary>
        ''' Nashi is 0, the value of an unset variable; TanJigyou and Toksk are 1 and 2.
        ''' </summary>
        Nashi = 0
        TanJigyou = 1
        Toksk = 2
    End Enum

    ''' <summary>在庫チェック（3段階）</summary>
    Public Enum genmCheck3Type As Integer
        ''' <summary>
        ''' Ordered by severity, so a test such as "&gt;= Warning" covers both Warning and Err.
        ''' </summary>
        Off = 0
        Warning = 1
        Err = 2
    End Enum

    ''' <summary>採番方法</summary>
    Public Enum genmSaibanHou As Integer
        Nyuryoku = 0    '入力
        Nomal = 1       '①両方向
    End Enum

    ''' <summary>ログ区分</summary>
    Public Enum genmLogKbn As Integer
        ''' <summary>
        ''' No member is 0, so an unset variable of this type, which defaults to 0, matches none of
        ''' them. The same holds for other enums here that lack a 0 member, such as genmINP_TAN_KBN
        ''' and genmHinSyuSiyo.
        ''' </summary>
        Insert = 1
        Update = 2
        Delete = 3
    End Enum

    ''' <summary>履歴区分</summary>
    Public Enum genmRirekiKbn As Integer
        ''' <summary>
        ''' No and Yes are 0 and 1. Map a Boolean explicitly rather than with CInt, because
        ''' CInt(True) is -1 in Visual Basic.
        ''' </summary>
        No = 0
        Yes = 1
    End Enum

    ''' <summary>入力担当区分</summary>
    Public Enum genmInpTanKbn As Integer
        Login = 0
    End Enum
    Public Enum genmINP_TAN_KBN As Integer
        Record = 1
    End Enum

    ''' <summary>集計合計区分</summary>
    Public Enum enmGokei As Integer
        ''' <summary>
        ''' Only 1 and 3 are members. A value of 2 still converts to this type, but without a name.
        ''' </summary>
        ShimeKei = 1        '集計行
        KaisyaKei = 3       '合計行（2はグループ合計）
    End Enum
#End Region

#Region "品目・品種"
    ''' <summary>品種分類 (M62_HIN_SYU.HIN_SYU_BNR)</summary>
    Public Enum genmHinSyuBnr As Integer
        ''' <summary>
        ''' Null and Zaiko share 0, and Hanbai and HanbaiMin share 1. When members share a value,
        ''' ToString or Enum.GetName may return either name, and Select Case arms cannot tell the
        ''' aliases apart.
        ''' </summary>
        Null = 0
        Zaiko = 0
        Hanbai = 1                  '販売
        HanbaiMin = 1
        F_Suu = 2                   '数量訂正
        F_Suu2 = 3
        F_Kin2 = 5                  '金額訂正
        Messon = 6                  '滅損
        UriHosyo = 7                '補償売上
        UriRental = 8               'レンタル売上
        UriRental_10x = 9
        Rent_Uri = 11               'レンタル売上
        Rent_KariUri = 12           'レンタル売上（掛売上）
        Rent_HarauUri = 13          'レンタル売上（現金売上）
        Org_Sonota_1 = 20           'その他
        kenchikuSozaiRent_Nyu = 31  '建築資材レンタル 入荷
        kenchikuSozaiRent_Syutu = 32 '建築資材レンタル 出荷
        SystemUse = 90              'システム使用
        SystemUse_KaisiZai = 91     '開始在庫
        SystemUse_Jokyaku = 92      '除却
        ''' <summary>
        ''' Hosyo and Rb_Hosyo are both 100, just below the 101 threshold, so a "&gt;= 101" rental
        ''' test excludes them.
        ''' </summary>
        Hosyo = 100                 '補償（単価取得用）
        Rb_Hosyo = 100
        ''' <summary>
        ''' Four names share 101, the lowest value at or above the rental threshold, so any of them
        ''' works as the lower bound of a range test.
        ''' </summary>
        Rent_Ikkatu = 101           '一括
        Lease_Kihon = 101
        JyuSys_Min = 101
        HenzumiIkkatu = 101
        Rent_HigimeIkkatu = 102     '日極一括
        Rent_Higime = 111           '日極
        Rent_TukigimeOnly = 121     '月極
        Rent_Hiwari = 131           '日割
        Rent_TukigimeHiwariNew = 141 '月極日割
        Rent_TukigimeKirikae = 151  '月極切替
        RentStock_Kirikae = 161     '在庫切替
    End Enum

    ''' <summary>品種分類（旧名）</summary>
    Public Enum ecHin_SYU_BNR As Integer
        ''' <summary>
        ''' Defined from genmHinSyuBnr members, so these keep the same numbers if those members
        ''' change.
        ''' </summary>
        KaiSiZaiko = genmHinSyuBnr.SystemUse_KaisiZai
        JokyakuJi = genmHinSyuBnr.SystemUse_Jokyaku
        Kaisi = genmHinSyuBnr.Rent_Ikkatu
    End Enum

    ''' <summary>品種分類区分（レコード）</summary>
    Public Enum genmHinSyu_BunruiRec As Integer
        Seihin = 1
        Rental = 101
    End Enum

    ''' <summary>品種内訳区分</summary>
    Public Enum genmHinSyuUtiwakeFl As Integer
        ''' <summary>
        ''' Values run consecutively from 0 to 7, so any value outside that range read from data has
        ''' no name.
        ''' </summary>
        Rental = 0
        Kihon = 1
        Hosyo = 2
        Untin = 3
        Syuri = 4
        Nenryo = 5
        Hanbai = 6
        Sonota = 7
    End Enum

    ''' <summary>品種使用区分</summary>
    Public Enum genmHinSyuSiyo As Integer
        SiyoOn = 1
    End Enum

    ''' <summary>使用区分</summary>
    Public Enum genmSiyoKbn As Integer
        ''' <summary>
        ''' SiyoOn and Siyou are the same value, 1. genmSiyouKbn.Siyou, genSiyou.Siyou and
        ''' C_SIYO_KBN also use 1.
        ''' </summary>
        SiyoOff = 0
        SiyoOn = 1
        Siyou = 1
    End Enum
    Public Enum genmSiyouKbn As Integer
        Siyou = 1
        tenmInUse = 1
    End Enum
    Public Enum genSiyou As Integer
        Siyou = 1
    End Enum

    ''' <summary>在庫管理要否</summary>
    Public Enum genmZaikoYouhi As Integer
        ''' <summary>
        ''' Three names for 0 and two for 1. FK11.Read_M53_SOUKO_HIN casts the ZAIKO_YOUHI column to
        ''' this type with CType, which accepts any integer, so a stored value other than 0 or 1
        ''' passes through without a name.
        ''' </summary>
        NotNeed = 0
        Tujyou = 0
        MasterBlank = 0
        Need = 1
        Un_Yu = 1
    End Enum
    Public Enum genZaiko_YOUHI As Integer
        Zaiko = 1
    End Enum
    Public Enum genmZaikoHin As Integer
        Hin_Youhi = 1
    End Enum

    ''' <summary>掛率使用要否</summary>
    Public Enum genmKakerituYouhi As Integer
        NotNeed = 0
        Need = 1
    End Enum

    ''' <summary>販売原価計算法</summary>
    Public Enum genmGenkaHou As Integer
        ''' <summary>
        ''' StandardCost and Non share 0; LastSir, Sirsk and Penden share 1; SoukoMovingAvg is the
        ''' only name for 2.
        ''' </summary>
        StandardCost = 0    '標準原価
        Non = 0
        LastSir = 1         '最終仕入
        Sirsk = 1
        Penden = 1
        SoukoMovingAvg = 2  '倉庫別移動平均
    End Enum

    ''' <summary>棚卸評価法</summary>
    Public Enum genmTanaHou As Integer
        ZaikoTnk = 3        '在庫単価
    End Enum

    ''' <summary>貸機品の登録区分</summary>
    Public Enum genmKizaiFl As Integer
        Sonota = 0          '建機、その他
        Car = 1             '車両
    End Enum

    ''' <summary>車種</summary>
    Public Enum genmCarSyuFl As Integer
        ''' <summary>
        ''' Dmy is -1, below None, so it cannot collide with any stored value from 0 up.
        ''' </summary>
        Dmy = -1
        None = 0
        Normal = 1          '乗用車
        Ippan = 1
        Bus = 2             'ﾏｲｸﾛﾊﾞｽ
        Truck = 3           'トラック
        SpecialCar = 4      '特殊用途車
        Bike = 5            '二輪車
    End Enum

    ''' <summary>車両区分</summary>
    Public Enum genmCarKeiFl As Integer
        None = 0
        Kijyunnai = 0
        Normal = 1          '普通車
        Kei = 2             '軽自動車
    End Enum

    ''' <summary>単品管理</summary>
    Public Enum genmTanpinKanri As Integer
        tehai = 1
    End Enum

    ''' <summary>セット親子区分</summary>
    Public Enum genmSetOyakoFl As Integer
        Nasi = 0
        Ko = 2
    End Enum

    ''' <summary>継続区分</summary>
    Public Enum genmKeizokuFl As Integer
        Tandoku = 0
    End Enum
    Public Enum genmKeizokuFlKub As Integer
        SyukataNashi = 0
    End Enum

    ''' <summary>得意先単価種類</summary>
    Public Enum genmTokskTkaSyurui As Integer
        HyojunUri = 0
    End Enum
#End Region

#Region "補償"
    ''' <summary>補償料タイプ</summary>
    Public Enum genmHosyoTypeFl As Integer
        TeiRitu = 0         '定率
        TeiGaku = 1         '定額
        eKihon = 2
    End Enum
    Public Enum genmHosyoType As Integer
        Rate = 0
    End Enum
    Public Enum genmHosyouType As Integer
        Tuki = 1
    End Enum
    Public Enum genmHosyo_Rental_typeFl As Integer
        Tanka = 1
    End Enum

    ''' <summary>補償期間開始日取得方法</summary>
    Public Enum genmHosyoFromFl As Integer
        ''' <summary>
        ''' In both this enum and genmHosyoToFl, 0 takes the delivery or return date and 1 takes the
        ''' start or end date.
        ''' </summary>
        Haitatu_Bi = 0      '入荷(配達)日付
        Kaishi_Bi = 1       '開始日付
    End Enum

    ''' <summary>補償期間終了日取得方法</summary>
    Public Enum genmHosyoToFl As Integer
        Henkyaku_Bi = 0     '返却日
        ShuRyo_Bi = 1       '終了日
    End Enum

    ''' <summary>補償料請求区分</summary>
    Public Enum genmHosyoSeiqFl As Integer
        ''' <summary>
        ''' 0 means no charge, so any nonzero value states when the fee is charged.
        ''' </summary>
        inValid = 0         '請求しない
        Dezi = 1            '出時
        Nyu = 2             '入時
    End Enum
#End Region

#Region "受注・売上"
    ''' <summary>消費税処理区分 (TAX_PROC_FL)</summary>
    Public Enum genmTaxProcFl As Integer
        ''' <summary>
        ''' Four names share 0 and two share 2. Nasi is 9, out of sequence, so a "&gt; 0" test also
        ''' includes it.
        ''' </summary>
        DenUti = 0          '内税
        ZeiHikomi = 0
        None_Proc = 0
        GyoUchi = 0
        SeiqSoto = 1        '請求時外税
        DenMeisaiSoto = 2   '伝票明細毎外税
        DenMai_Soto = 2
        DenSoto = 3         '伝票毎外税
        GyoSoto = 4         '行毎外税
        DenMeisaiUti = 5
        Nasi = 9            '税計算なし
    End Enum
    Public Enum genmTaxProcFLKBN As Integer
        TaxKomityu = 1
    End Enum
    Public Enum genmTaxProc_FL As Integer
        Per_Invoice = 1
        Per_Slip = 3
    End Enum

    ''' <summary>端数処理区分（消費税）</summary>
    Public Enum genmTaxHsuFl As Integer
        ''' <summary>
        ''' genmTaxHsuFl and genmKngHsuFl use the same codes (0 down, 1 up, 2 half-up), so their
        ''' integer values can be compared directly.
        ''' </summary>
        Down = 0            '切り捨て
        Up = 1              '切り上げ
        UpDown = 2          '四捨五入
        Round_off = 2
    End Enum

    ''' <summary>端数処理区分（金額）</summary>
    Public Enum genmKngHsuFl As Integer
        Down = 0            '切り捨て
        Hyoujun = 0
        KngHsuPro_Roundup = 1
        UpDown = 2          '四捨五入
        Round_off = 2
        Hasu_Ch = 2
    End Enum

    ''' <summary>税算出方法</summary>
    Public Enum genmZeiSansyutu As Integer
        Denpyo = 0
        Gyou = 1
    End Enum

    ''' <summary>税区分</summary>
    Public Enum genmZeibun As Integer
        Sotozei = 1
    End Enum

    ''' <summary>締集計区分 (SIME_TYPE)</summary>
    Public Enum genmSimeType As Integer
        ''' <summary>
        ''' Sime, Tuki and Getuji all read as 0. Tudo is 2, the same value as enmSimeType.Tumitate.
        ''' </summary>
        Sime = 0            '締（請求締日で集計）
        Tuki = 0
        Getuji = 0          '月次
        Tudo = 2            '都度
        GetSykaData = 9     '検索条件：出荷データ指定
    End Enum
    Public Enum enmSimeType As Integer
        Tumitate = 2        '都度
    End Enum

    ''' <summary>現掛区分</summary>
    Public Enum genmGenKakeFl As Integer
        None = 0
        Cash = 1            '現金
        Kake = 2            '掛
    End Enum

    ''' <summary>計上フラグ</summary>
    Public Enum genmKeijoFl As Integer
        Mi = 0
        Sumi = 1
    End Enum
    Public Enum enmKeijoFlag As Integer
        Keijo = 1
    End Enum

    ''' <summary>請求フラグ</summary>
    Public Enum genmSeiqFl As Integer
        Mi = 0
        Sumi = 1
    End Enum

    ''' <summary>転送フラグ</summary>
    Public Enum genmTensoFl As Integer
        ''' <summary>
        ''' Henko is 2, so a "&lt;&gt; Mi" test includes both Sumi and Henko.
        ''' </summary>
        Mi = 0
        Sumi = 1
        Henko = 2
    End Enum

    ''' <summary>請求書印刷区分</summary>
    Public Enum genmSekPrnFl As Integer
        Common = 0
        Nasi = 0
        NoPrt = 9
    End Enum

    ''' <summary>行種別 (GYO_SYU_FL)</summary>
    Public Enum genmGyoSyuFl As Integer
        ''' <summary>
        ''' Four aliases share 0 for a normal line. enmGyoSyu uses the same 0/1/2 codes, and
        ''' C_GYO_SYU_FL takes its values from here.
        ''' </summary>
        NrmLine = 0         '通常行
        StdLine = 0
        Honline = 0
        HinmokuSyukka = 0
        KihonLine = 1       '基本料行
        KihonSire = 1
        HosyoLine = 2       '補償料行
        HosyouMei = 2
        NotHitumoku = 9
    End Enum
    Public Enum genmGyousyuFl As Integer
        Meisai = 0
    End Enum
    Public Enum genGyoSyu As Integer
        Syouhin = 0
    End Enum
    Public Enum enmGyoSyu As Integer
        MEISAI_DATA = 0             '明細行
        KIHON_HOSYO_DATA = 1        '基本料行
        ATO_HIKI_HOSYO_DATA = 2     '補償料行
    End Enum

    ''' <summary>出荷フラグ</summary>
    Public Enum genmSyukkaFl As Integer
        ''' <summary>
        ''' Mi and NONE share 0, and three names share 1. genmShukkaFl repeats 1 and 2 as All and
        ''' Part.
        ''' </summary>
        Mi = 0              '未出荷
        NONE = 0
        All = 1             '全数
        Syuka = 1
        TotuZumi = 1
        Itibu = 2           '一部
    End Enum
    Public Enum genmShukkaFl As Integer
        All = 1
        Part = 2
    End Enum
    Public Enum genmNyukaFL As Integer
        TotuZumi = 1        '全数入荷済
    End Enum
    Public Enum StockRequirementMode As Integer
        NoNeed = 0
        Need = 1
    End Enum

    ''' <summary>受注済フラグ</summary>
    Public Enum genmJyuSumiFl As Integer
        JyutyuZumi = 1
    End Enum

    ''' <summary>受注中継フラグ</summary>
    Public Enum genmJyuRelayFl As Integer
        Nasi = 0
        Ari = 1
    End Enum

    ''' <summary>レンタル明細種別</summary>
    Public Enum genmRentMeisType As Integer
        Mihen = 0           '未編集
        Henzumi = 1         '返済み
        AkaMeis = 2         '赤明細
    End Enum

    ''' <summary>レンタルフラグ</summary>
    Public Enum genmRentalFlKubun As Integer
        Rent = 1
    End Enum

    ''' <summary>配返区分 (M37_HAIHEN.HAIHEN_FL)</summary>
    Public Enum genmHaihenFl As Integer
        ''' <summary>
        ''' Haitatu and Haik are 0, and Henkyaku and Henk are 1. enmGyOutIn and enmHaihenFl.Nouhin
        ''' use the same 0.
        ''' </summary>
        Haitatu = 0         '配達
        Haik = 0
        Henkyaku = 1        '返却
        Henk = 1
    End Enum

    ''' <summary>在庫基準日</summary>
    Public Enum genmZaikoKjn As Integer
        ''' <summary>
        ''' FK11.GetRuikeiSum compares gunyZAIKO_KJN with HaitYmd. Only 1 switches its date column
        ''' to INOUT_YMD; any other value uses DEN_YMD.
        ''' </summary>
        DenYmd = 0          '伝票日付
        HaitYmd = 1         '配達日付
    End Enum

    ''' <summary>見積状態</summary>
    Public Enum genmMitState As Integer
        Mitumori = 0
        Sittyu = 1
        KariMitumori = 2
    End Enum
    Public Enum genmMitumoriJyotai As Integer
        mysMiseagari = 0
    End Enum
    Public Enum genmMisyuJyotai As Integer
        mysMiseagari = 0
    End Enum
    Public Enum genmMisyu_LossFL_Rec As Integer
        Yuko = 1
    End Enum

    ''' <summary>ロスフラグ</summary>
    Public Enum genmLossFl As Integer
        Nrm = 0
    End Enum
    Public Enum genmLossMeiFl As Integer
        Hwa = 1
    End Enum

    ''' <summary>修理状態 (SYURI_STATE)</summary>
    Public Enum genmSyuriState As Integer
        ''' <summary>
        ''' Yoyaku/Yoteiwari 0, Syuri/Syuseichu 1 and Maintenance 2 match the Byte constants
        ''' gusySYURI_STATE0 to 2. Sumi, at 3, has no Byte constant.
        ''' </summary>
        Yoyaku = 0          '予約
        Yoteiwari = 0       '予定（予約）
        Syuri = 1           '修理中
        Syuseichu = 1
        Maintenance = 2     'メンテナンス中
        Sumi = 3            '修理済
    End Enum

    ''' <summary>合算区分</summary>
    Public Enum genmGoysyuRec As Integer
        Basyo = 0
    End Enum

    ''' <summary>取込区分</summary>
    Public Enum genmImportDenFl As Integer
        importData = 1
    End Enum
    Public Enum genmImportFl As Integer
        ImportNo = 1
    End Enum

    ''' <summary>チェック区分</summary>
    Public Enum genmChkFl As Integer
        Off = 0
    End Enum
    Public Enum genmCheckMK As Integer
        Off = 0
    End Enum

    ''' <summary>伝発区分</summary>
    Public Enum genmDenhaFl As Integer
        Mi = 0
    End Enum

    ''' <summary>売上伝票入力 明細項目</summary>
    Public Enum genmNyuryokuSpdSetList As Integer
        ''' <summary>
        ''' The values are not in declaration order and the range has gaps (11, 14 and 15 are among
        ''' the unnamed values). Do not loop over a numeric range expecting a member at each index.
        ''' </summary>
        Denku = 1
        HinSyu = 9
        HinCd = 3
        SouKoCd = 6
        HaitKbn = 13
        KanriNo = 5
        SirsukCd = 29
        UriDate = 8
        KjytDate = 12
        HakSymd = 10
        Nissu = 16
        Sur = 7
        Tanka = 19
        Kin = 20
        Genka = 18
        GenTanka = 17
        Kazei = 33
        GyoZeiRit = 43
        GyoKihonSyohiZei = 44
        GyoHosyoSyohiZei = 45
        KihonTanka = 23
        KihonKin = 24
        KihonGenTanka = 21
        KihonGenka = 22
        HosyoTanka = 27
        HosyoKin = 28
        HosyoGenTanka = 25
        HosyoGenka = 26
        HosyoKazei = 34
        HosyoKjytDate = 37
        HosyoHakSymd = 35
        SyukkaFl = 2
        SikirMemo = 30
        Tekiyo = 4
    End Enum
#End Region

#Region "配送・伝票・印刷"
    ''' <summary>伝区コード（受注明細：レンタル出荷）</summary>
    Public Enum enmDenkuCd As Integer
        ''' <summary>
        ''' These are Integer values, whereas FKCom holds its slip codes as strings such as "490",
        ''' so comparing the two needs a conversion.
        ''' </summary>
        Genb = 410
        Comp = 420
    End Enum

    ''' <summary>出入区分（M37_HAIHEN.HAIHEN_FL と同値）</summary>
    Public Enum enmGyOutIn As Integer
        Out = 0             '出（配達）
        ''' <summary>
        ''' Brackets are needed because In is a Visual Basic keyword.
        ''' </summary>
        [IN] = 1            '入（返却）
    End Enum

    ''' <summary>配返区分 M37_HAIHEN.HAIHEN_FL（旧名）</summary>
    Public Enum enmHaihenFl As Integer
        Nouhin = 0
    End Enum
    Public Enum enmHaihenFlg As Integer
        UstSiire = 0
    End Enum

    ''' <summary>配達・返却区分コード：配送</summary>
    Public Enum enmHaiKB As Integer
        Haiso = 2000
    End Enum

    ''' <summary>品種内訳（入出庫対象）</summary>
    Public Enum enmUriwakU As Integer
        Nasi = 0
        Kaesyu = 8
    End Enum

    ''' <summary>明細行種別</summary>
    Public Enum enmDetailGyoSyuFlg As Integer
        Meisai = 0
    End Enum

    ''' <summary>補償料タイプ（構成比・定額）</summary>
    Public Enum enmHoshouTypeFlg As Integer
        PropOfHin = 0       '構成比
    End Enum

    ''' <summary>課税分類 M01_KAZEI_HD.ZEIBUN</summary>
    Public Enum enmKazeiBunrui As Integer
        Uri = 1             '売上
    End Enum

    ''' <summary>口座種別</summary>
    Public Enum enmKozaSyu As Integer
        Yokin = 1           '普通預金
    End Enum

    ''' <summary>納品書印刷区分</summary>
    Public Enum enmNhnPrnFl As Integer
        Ng = 0              '印刷しない
        Ok = 1              '印刷する
    End Enum

    ''' <summary>帳票区分（納品書・納品書(控)・請求書・2連）</summary>
    Public Enum gcEnmDenKbn As Integer
        ''' <summary>
        ''' Values run from 0 to 3 in this order, so a value can index a four-element array
        ''' directly.
        ''' </summary>
        Nouhin = 0
        NouhinHikae = 1
        Seikyu = 2
        Nouhin2 = 3
    End Enum

    ''' <summary>品目納品書印刷区分</summary>
    Public Enum enmHinNoPrin As Integer
        Ok = 1
    End Enum
#End Region

#Region "構造体"
    ''' <summary>採番結果</summary>
    Public Structure typSaiban
        ''' <summary>
        ''' All fields default to 0, and for SAIBANHOU that is Nyuryoku.
        ''' </summary>
        Dim SAIBANHOU As genmSaibanHou
        Dim DATA_NO As Integer
        Dim DEN_NO As Integer
        Dim MIN_NO As Integer
        Dim MAX_NO As Integer
    End Structure

    ''' <summary>税率別合計</summary>
    Public Structure gtypTotalByZeirit
        ''' <summary>
        ''' One entry per tax rate. Initialize sets the strings to "" and every amount to 0; call it
        ''' before reusing an entry, because a plain Dim leaves the strings as Nothing.
        ''' </summary>
        Dim ZEIRIT As Decimal
        Dim KAZEI_CD As String
        Dim KAZEI_RM As String
        Dim IKKATUZEI As Decimal
        Dim HasuuZei As Decimal
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal

        Public Sub Initialize()
            ZEIRIT = 0
            KAZEI_CD = ""
            KAZEI_RM = ""
            IKKATUZEI = 0
            HasuuZei = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
        End Sub
    End Structure
#End Region

#Region "旧定義"
    ''' <summary>
    ''' These old names take their values from the current enums, so they always match them.
    ''' </summary>
    Public Enum C_SIYO_KBN As Integer
        C_SIYO_SIYO = genmSiyouKbn.Siyou
    End Enum
    Public Enum C_ZAIKO_YOUHI As Integer
        c_ZAIKO_ON = genmZaikoYouhi.Need
    End Enum
    Public Enum C_GYO_SYU_FL As Integer
        ''' <summary>
        ''' GYO is 0 and KIHON is 1, the same as NrmLine and KihonLine.
        ''' </summary>
        GYO = genmGyoSyuFl.NrmLine
        KIHON = genmGyoSyuFl.KihonLine
    End Enum
    Public Enum C_KEIJO_FL As Integer
        KEIJO = genmKeijoFl.Sumi
    End Enum
#End Region

End Module
