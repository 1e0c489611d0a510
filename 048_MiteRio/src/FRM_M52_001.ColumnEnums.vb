Option Explicit On
Option Strict On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports VBReport

Partial Public Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

#Region "列定数"

    ''' <summary>
    ''' Each value is set explicitly, so reordering members does not change them. InitErr is 0,
    ''' which is also the value of a MyMode variable that was never assigned.
    ''' </summary>
    Private Enum MyMode As Integer
        InitErr = 0
        ItiranInit = 1
        ItiranChanged = 2
        KobetuInit = 3
        KobetuAdd = 4
        KobetuEdit = 5
        KobetuEditChanged = 6
    End Enum

    'SPREADの列定数
    Public Enum enmCol
        ''' <summary>
        ''' Members after HenkoFlg are numbered implicitly from 0, one per member, so each value is
        ''' a column position. Inserting, removing or moving a member shifts every later column and
        ''' ListEnd. For example, Cd is 3, HinCd_Accessory_1 is 112 and ListEnd is 137.
        ''' </summary>
        HenkoFlg = 0                '変更フラグ
        denCount
        DelBtn                      '削除ボタン
        Cd                          '品番
        ''' <summary>
        ''' A code column is directly followed by its name column, so name index = code index + 1.
        ''' For example, HinSyuCd is 9 and HinSyuCdNm is 10.
        ''' </summary>
        HinBnrCd1                   '品分類1
        HinBnrNm1                   '品分類１名
        Nm1                         '品名
        Km                          '品名カナ
        Rm                          '品名略
        HinSyuCd                    '品種コード
        HinSyuCdNm                  '品種名
        TaniNm                      '単位名
        KizaiFl                     '期在区分
        KizaiFlNm                   '期在区分名
        ZaikoYouhi                  '在庫要否
        ZaikoYouhiNm                '在庫要否
        TanpinFl                    '単品区分
        TanpinFlNm                  '単品区分
        HinBnrCd2                   '品分類2
        HinBnrNm2                   '品分類2名
        HinBnrCd3                   '品分類3
        HinBnrNm3                   '品分類3名
        TaniJur                     '単位重量
        GazoPath                    '画像ファイルパス
        Comment                     'コメント(備考)
        NouhinPrinFl                '納品書印字区分
        NouhinPrinFlNm              '納品書印字区分名
        SyukkaPrinFl                '出荷票印字区分
        SyukkaPrinFlNm              '出荷票印字区分名
        JigyouCd                    '事業所コード
        JigyouRm                    '事業所略称
        HinKbn1                     '品区分1
        HinKbn2                     '品区分2
        HinKbn3                     '品区分3
        HinKbn4                     '品区分4
        HinKbn5                     '品区分5
        KngHsuFl                    '勘定科目区分
        KngHsuFlNm                  '勘定科目区分名
        KakerituYouhi                 '掛率適用要否
        KakerituYouhiNm               '掛率適用要否名
        GenkaHou                    '原価法
        GenkaHouNm                  '原価法名
        TanaHou                     '棚卸方法
        TanaHouNm                   '棚卸方法名
        KazeiUriCd                  '消費税区分(売上専用)
        KazeiUriRm                  '消費税区分(売上専用)
        KazeiSirCd                  '消費税区分(仕入専用)
        KazeiSirRm                  '消費税区分(仕入専用)
        KazeiUriCdHosyo             '消費税区分(売上保証)
        KazeiUriRmHosyo             '消費税分類名(売上保証)
        HosyoTypeFl                 '保証項目区分
        HosyoTypeFlNm               '保証項目区分名
        HosyoRitu                   '売上保証率
        HosyoNissu                  '保証期間
        Bikou                       '備考
        Bikou2                      '備考
        Bikou3                      '備考
        TokskCd                     '手数料科目コード
        TokskRm                     '手数料科目摘要
        SirskCd                     '仕入科目コード
        SirskRm                     '仕入科目摘要
        SyokeihiFl                  '粗利益書式表示区分
        BugyoKariKmk                '部売上科目
        DaijinKariKmk               '代人売上科目
        YayoiKariKmk                '代人売上科目
        KariHjoFl                   '借方補助使用区分
        BugyoKariHjo                '部売上科目補助科目
        DaijinKariHjo               '代人売上科目補助科目
        YayoiKariHjo                '代人売上科目補助科目
        ''' <summary>
        ''' Only this first price set has a seventh member, HsirTnkNuki. The five sets after it have
        ''' six members each, so they start at 76, 82, 88, 94 and 100.
        ''' </summary>
        HgenTnkNuki                '販売原単価(抜き)
        HuriTnkNuki                '振分単価(抜き)
        UriTnk1_Nuki               '売上単価(抜き)
        UriTnk2_Nuki               '売上単価２(抜き)
        UriTnk3_Nuki               '売上単価３(抜き)
        UriTnk4_Nuki               '売上単価４(抜き)
        HsirTnkNuki                '補正仕入単価(抜き)
        HgenTnkNukiKihon         '販売原単価(抜き)
        HuriTnkNukiKihon         '振分単価(抜き)
        UriTnk1_NukiKihon        '売上単価(抜き)
        UriTnk2_NukiKihon        '売上単価２(抜き)
        UriTnk3_NukiKihon        '売上単価３(抜き)
        UriTnk4_NukiKihon        '売上単価４(抜き)
        HgenTnkNukiHosyo         '販売原単価(抜き)
        HuriTnkNukiHosyo         '振分単価(抜き)
        UriTnk1_NukiHosyo        '売上単価(抜き)
        UriTnk2_NukiHosyo        '売上単価２(抜き)
        UriTnk3_NukiHosyo        '売上単価３(抜き)
        UriTnk4_NukiHosyo        '売上単価４(抜き)
        HgenTnkNukiRent         '販売原単価(抜き)
        HuriTnkNukiRent         '振分単価(抜き)
        UriTnk1_NukiRent        '売上単価(抜き)
        UriTnk2_NukiRent        '売上単価２(抜き)
        UriTnk3_NukiRent        '売上単価３(抜き)
        UriTnk4_NukiRent        '売上単価４(抜き)
        HgenTnkNukiHi         '販売原単価(抜き)
        HuriTnkNukiHi         '振分単価(抜き)
        UriTnk1_NukiHi        '売上単価(抜き)
        UriTnk2_NukiHi        '売上単価２(抜き)
        UriTnk3_NukiHi        '売上単価３(抜き)
        UriTnk4_NukiHi        '売上単価４(抜き)
        HgenTnkNukiTuki         '販売原単価(抜き)
        HuriTnkNukiTuki         '振分単価(抜き)
        UriTnk1_NukiTuki        '売上単価(抜き)
        UriTnk2_NukiTuki        '売上単価２(抜き)
        UriTnk3_NukiTuki        '売上単価３(抜き)
        UriTnk4_NukiTuki        '売上単価４(抜き)
        MessonTnkNuki              'めっそん基準単価(抜き)
        ZaikoTnkNuki               '在庫計算単価(抜き)
        HiriSur                     '規基準数量(標準在庫)
        LeadTime                    'リードタイム
        SiyoKbn                     '仮締数区分
        SiyoKbnNm                   '仮締数区分名
        ''' <summary>
        ''' Accessory code n and accessory quantity n are always 10 columns apart. For example,
        ''' HinCd_Accessory_1 is 112 and Sur_Accessory_1 is 122. Adding an eleventh code here would
        ''' break that spacing.
        ''' </summary>
        HinCd_Accessory_1           '副資材品番１
        HinCd_Accessory_2           '副資材品番２
        HinCd_Accessory_3           '副資材品番３
        HinCd_Accessory_4           '副資材品番４
        HinCd_Accessory_5           '副資材品番５
        HinCd_Accessory_6           '副資材品番６
        HinCd_Accessory_7           '副資材品番７
        HinCd_Accessory_8           '副資材品番８
        HinCd_Accessory_9           '副資材品番９
        HinCd_Accessory_10          '副資材品番１０
        Sur_Accessory_1             '副資材数量１
        Sur_Accessory_2             '副資材数量２
        Sur_Accessory_3             '副資材数量３
        Sur_Accessory_4             '副資材数量４
        Sur_Accessory_5             '副資材数量５
        Sur_Accessory_6             '副資材数量６
        Sur_Accessory_7             '副資材数量７
        Sur_Accessory_8             '副資材数量８
        Sur_Accessory_9             '副資材数量９
        Sur_Accessory_10            '副資材数量１０
        TrkYmd                      '登録年月日
        MntYmd                      '最終更新年月日
        Inpman                      '入力者コード
        Cnter                       '操作端末ＩＰ
        PreJigyouCd                 '事業所コード(前値)
        ''' <summary>
        ''' Its value equals the number of members above it, 137 here.
        ''' </summary>
        ListEnd                     'リスト終端
    End Enum

    ''' <summary>
    ''' Implicit values: Itiran is 0 and Kobetu is 1.
    ''' </summary>
    Public Enum enmTaisyo
        Itiran
        Kobetu
    End Enum

#End Region

End Class
