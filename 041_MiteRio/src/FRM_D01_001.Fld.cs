/*
 * Lays out the columns of the detail grid for FRM_D01_001 as fixed integer positions. eSpdFld is
 * the single source of every position. eSprFld, C_SPDCOL, enmMeisaiRetuList, col, modHinban.C_COL
 * and the gC_COL_ constants give other names to those same positions, so changing a number in
 * eSpdFld moves every alias with it. Positions 0 to 45 are shown and the rest are hidden.
 * C_SETUMEI_IDX holds one description number per displayed position. No methods are declared;
 * everything is compile-time constants plus one readonly array.
 */
namespace MiteRio
{
    public partial class FRM_D01_001
    {
        #region "明細の項目"
        /// <summary>明細の項目（表示 0～45、以降は非表示）。他の呼び名はこれを指す</summary>
        private enum eSpdFld : int
        {
            /// <summary>
            /// Each value is a zero-based column index in the grid. Every alias below takes its
            /// value from one of these members, so renumbering a member here moves all aliases that
            /// point to it.
            /// </summary>
            DSP_NO = 0, // 行番号
            LOSS_CHK = 1, // ロス
            KAZEI_URICD = 2, // 課税区分
            HIN_NM = 3, // 品名
            HIN_CD = 4, // 品目コード
            KIKAKU = 5, // 規格
            SOUKO_CD = 6, // 倉庫
            SURYOU = 7, // 数量
            TANI_NM = 8, // 単位
            HIN_SYU_CD = 9, // 品種
            CHAKUNOU_DT = 10, // 着納日
            SOUKO_NM = 11, // 倉庫名
            HENK_YMD = 12, // 返却日
            GEN_TANKA = 13, // 原単価
            /// <summary>
            /// HOSYO_TANKA (14) and HOSYO_KIN_KOMI (27) both read 27 from C_SETUMEI_IDX, so the two
            /// columns share one description number.
            /// </summary>
            HOSYO_TANKA = 14, // 保証単価
            TUKI_SU = 15, // 月数
            NISSU = 16, // 日数
            HI_TANKA = 17, // 日割単価
            GEN_KINGAKU = 18, // 原価
            TANKA = 19, // 単価
            KINGAKU = 20, // 金額
            KIHON_GEN_TANKA = 21, // 基本料原単価
            KIHON_GEN_KINGAKU = 22, // 基本料原価
            KIHON_TANKA = 23, // 基本料単価
            KIHON_KINGAKU = 24, // 基本料金額
            HOSYO_GEN_TANKA = 25, // 保証料原単価
            HOSYO_GEN_KINGAKU = 26, // 保証料原価
            HOSYO_KIN_KOMI = 27, // 保証料税込
            HOSYO_KINGAKU = 28, // 保証料金額
            SIRSK_CD = 29, // 仕入先
            SIRSK_NM = 30, // 仕入先名
            HAIT_CD = 31, // 配達区分
            HAIT_NM = 32, // 配達区分名
            HOSYO_SU = 33, // 保証数
            HENK_CD = 34, // 返却区分
            /// <summary>
            /// DENKU_CD is the most aliased column: eSprFld.FLD_DENKU_KBN and FLD_DENKU_NAME,
            /// C_SPDCOL.MEISAI_NO, enmMeisaiRetuList.Enm_Keisiki_Kbn and Enm_Keibun_Kbn,
            /// col.Hin_Knb and gC_COL_DENKU all resolve to 35. Its description number in
            /// C_SETUMEI_IDX is 2.
            /// </summary>
            DENKU_CD = 35, // 伝区
            KAZEI_URINM = 36, // 課税区分名
            HOSYO_KAZEI_URICD = 37, // 保証課税区分
            KAZEI_URIRITU = 38, // 税率
            KAZEI_URICD_HOSYO = 39, // 保証課税区分（入力）
            KAZEI_URINM_HOSYO = 40, // 保証課税区分名
            KAZEI_URIRITU_HOSYO = 41, // 保証税率
            ZEI_GAKU = 42, // 消費税
            HOSYO_ZEI_GAKU = 43, // 保証料消費税
            GEN_ZEI_GAKU = 44, // 原価消費税
            /// <summary>
            /// BIKOU at 45 is the last displayed column, and C_SETUMEI_IDX[45] gives it description
            /// number 30. A new visible column inserted before it would shift BIKOU and everything
            /// after it, and would also need Count_Dsp and the array updated.
            /// </summary>
            BIKOU = 45, // 備考
            HIN_SYU_NM = 46, // 品種名
            HENK_NM = 47, // 返却区分名
            KIN_NUKI = 48, // 税抜金額
            KIN_KOMI = 49, // 税込金額
            GEN_KIN_NUKI = 50, // 原価税抜
            GEN_KIN_KOMI = 51, // 原価税込
            HOSYO_KIN_NUKI = 52, // 保証料税抜
            HOSYO_GEN_KIN_NUKI = 53, // 保証料原価税抜
            HIN_SYU_BNR = 54, // 品種分類
            KAZEI_URICD_OLD = 55, // 前の課税区分
            ZAIKO_YOHI = 56, // 在庫要否
            SOUKO_TNK_IDO_HEIKIN_TNK = 57, // 倉庫移動平均単価
            SIIRE_TANPIN_FLAG = 58, // 仕入単品
            NIT_TNK_NUKI_TUKI = 59, // 日単価（月）
            NIT_TNK_NUKI_RENT = 60, // 日単価（レンタル）
            NIT_TNK_NUKI_HI = 61, // 日単価（日）
            HOSYO_TYPE_FL = 62, // 保証種類
            HOSYO_KIKAN_FROM = 63, // 保証開始日
            MESSON_KIHON_TNK_NUKI = 64, // 滅損基本単価
            LAST_SIRETU = 65, // 最終仕入単価
            KIHON_TNK_NUKI = 66, // 基本単価
            HURIKIN_KIHON_TNK_NUKI = 67, // 振込基本単価
            JIGYOU_CD = 68, // 事業所
            HOSYO_TANI_KG = 69, // 保証単位
            HOSYO_RITU = 70, // 保証率
            HOSYO_NISSU = 71, // 保証日数
            HOSYO_KAKSAGAKU_ARI = 72, // 保証差額あり
            HOSYOU_TNK_NUKI = 73, // 保証単価税抜
            HGEN_TNK_NUKI = 74, // 標準原単価
            GENKA_SYUTOKU_HOHO = 75, // 原価取得方法
            ARARI_RITU = 76, // 粗利率
            ARARI_KIN = 77, // 粗利
            TUKI_KIRIKAE_NISSU = 78, // 月切替日数
            TUKI_NISSU_FL = 79, // 月日区分
            /// <summary>
            /// No alias in this class resolves to 80; C_SPDCOL.MEISAI_NO points at 35 (DENKU_CD)
            /// instead.
            /// </summary>
            MEISAI_NO = 80, // 明細番号
            KADOU_RITSU = 81, // 稼働率
            YOTEI_NYUKO_YMD = 82, // 入庫予定日
            KEIYU_NISSU = 83, // 経由日数
            NYUKA_NISSU = 84, // 入荷日数
            PRE_NYUKA_NISSU = 85, // 前回入荷日数
            SHIIRE_TANKA = 86, // 仕入単価
            MAE_TANTUKA_TANKA = 87, // 前単価
            MOTO_HOSYO_URI_TANKA = 88, // 元保証単価
            MOTO_HOSYO_GAKU = 89, // 元保証額
            SYANAI_CD = 90, // 社内コード
            /// <summary>
            /// No alias resolves to 91. modHinban.C_COL.GENKA_KBN and col.Gen_Tnk_Kh both point at
            /// 75 (GENKA_SYUTOKU_HOHO).
            /// </summary>
            GENKA_KBN = 91, // 原価区分
            TUKIGIME_SHIIRE_TANKA = 92, // 月決仕入単価
            HIGIME_SHIIRE_TANKA = 93, // 日決仕入単価
            IKKATU_SHIIRE_TANKA = 94, // 一括仕入単価
            RECENT_LAST_SHIIRE_TANKA = 95, // 直近仕入単価
            HIN_KEIYU_NISSU = 96, // 品目経由日数
            HIN_MAE_TANTUKA_TANKA = 97, // 品目前単価
            HIN_HOSYO_URI_TANKA = 98, // 品目保証単価
            HIN_ZEI_CD = 99, // 品目税区分
            MAE_NIJIRUSI_CD = 100, // 前荷印
            /// <summary>
            /// LINE_IDX is the highest position, so Count_All (102) equals LINE_IDX + 1. A column
            /// appended after it needs Count_All raised to match.
            /// </summary>
            LINE_IDX = 101, // 明細位置
            /// <summary>
            /// Count_Dsp and Count_All are counts, not columns. Count_Dsp shares the value 46 with
            /// HIN_SYU_NM, so converting 46 back to eSpdFld may yield either name. As a loop bound
            /// (i &lt; Count_Dsp), it covers 0 to 45. C_SETUMEI_IDX has exactly 46 entries, so it
            /// can be indexed only below Count_Dsp; an index of 46 or more throws
            /// IndexOutOfRangeException. For example, HIN_CD (4) gives 4, KAZEI_URICD (2) gives 32,
            /// and DSP_NO (0) gives -1.
            /// </summary>
            Count_Dsp = 46,
            Count_All = 102
        }

        /// <summary>明細の項目（別名）</summary>
        private enum eSprFld : int
        {
            /// <summary>
            /// Each member takes the column of its right-hand eSpdFld member, not of its own name.
            /// FLD_TUKI_NISSU and FLD_NISSU both give 16 (NISSU), and FLD_DENKU_KBN and
            /// FLD_DENKU_NAME both give 35. FLD_Tuki_Nissu_Flag gives 79 (TUKI_NISSU_FL), which is
            /// hidden.
            /// </summary>
            FLD_TANKA = eSpdFld.TANKA,
            FLD_Tuki_Nissu_Flag = eSpdFld.TUKI_NISSU_FL,
            FLD_HENYMD = eSpdFld.HENK_YMD,
            FLD_SUR = eSpdFld.SURYOU,
            FLD_TUKI_NISSU = eSpdFld.NISSU,
            FLD_HINCD = eSpdFld.HIN_CD,
            FLD_DENKU_KBN = eSpdFld.DENKU_CD,
            FLD_KIHON_TANKA = eSpdFld.KIHON_TANKA,
            FLD_H_TANKA = eSpdFld.HOSYO_TANKA,
            FLD_ZEHN_KBN = eSpdFld.KAZEI_URICD,
            FLD_TUKI_SU = eSpdFld.TUKI_SU,
            FLD_SOUKO_RM = eSpdFld.SOUKO_NM,
            FLD_SOUKO_CD = eSpdFld.SOUKO_CD,
            FLD_SIRSK_RM = eSpdFld.SIRSK_NM,
            FLD_SIRSK_CD = eSpdFld.SIRSK_CD,
            /// <summary>
            /// FLD_R_TANKA_VB gives 17 (HI_TANKA), the same column as gC_COL_TANKA_VB and
            /// C_SPDCOL.KADOU_RITSU.
            /// </summary>
            FLD_R_TANKA_VB = eSpdFld.HI_TANKA,
            FLD_NISSU = eSpdFld.NISSU,
            FLD_Kin = eSpdFld.KINGAKU,
            FLD_KIHON_KIN = eSpdFld.KIHON_KINGAKU,
            FLD_KIHON_GEN_TANKA = eSpdFld.KIHON_GEN_TANKA,
            FLD_KIHON_GENKA = eSpdFld.KIHON_GEN_KINGAKU,
            FLD_KAZEI_KBN = eSpdFld.KAZEI_URINM,
            FLD_ITEM_NAME = eSpdFld.HIN_NM,
            FLD_HosyoKin = eSpdFld.HOSYO_KINGAKU,
            FLD_H_GEN_TANKA = eSpdFld.HOSYO_GEN_TANKA,
            FLD_H_GENKA = eSpdFld.HOSYO_GEN_KINGAKU,
            /// <summary>
            /// FLD_HZEHN_KBN gives 39 (KAZEI_URICD_HOSYO), not 37 (HOSYO_KAZEI_URICD). Both columns
            /// read description number 33 from C_SETUMEI_IDX.
            /// </summary>
            FLD_HZEHN_KBN = eSpdFld.KAZEI_URICD_HOSYO,
            FLD_HSYU_RM = eSpdFld.HIN_SYU_NM,
            FLD_HSYU_CD = eSpdFld.HIN_SYU_CD,
            FLD_HKAZEI_KBN = eSpdFld.KAZEI_URINM_HOSYO,
            FLD_HIN_SU_KBN = eSpdFld.HIN_SYU_BNR,
            FLD_HENKICD = eSpdFld.HENK_CD,
            FLD_HENKI = eSpdFld.HENK_NM,
            FLD_HAINICD = eSpdFld.HAIT_CD,
            FLD_HAINI = eSpdFld.HAIT_NM,
            FLD_GEN_TANKA = eSpdFld.GEN_TANKA,
            FLD_GENKA = eSpdFld.GEN_KINGAKU,
            FLD_DENKU_NAME = eSpdFld.DENKU_CD
        }

        /// <summary>明細の項目（別名）</summary>
        private enum C_SPDCOL : int
        {
            /// <summary>
            /// Several names here do not match the column they resolve to. TANKA_KIH is 7 (SURYOU),
            /// SURYOU is 13 (GEN_TANKA), KIHON_GEN_TANKA is 18 (GEN_KINGAKU), RENTAL_DAYS is 19
            /// (TANKA), KADOU_RITSU is 17 (HI_TANKA), GENKA_KIN is 20 (KINGAKU) and MEISAI_NO is 35
            /// (DENKU_CD). Only the right-hand side decides which cell is used.
            /// </summary>
            TUKI_KIRIKAE_NISSU = eSpdFld.TUKI_KIRIKAE_NISSU,
            HINSYU_BNR = eSpdFld.HIN_SYU_BNR,
            TUKISU = eSpdFld.TUKI_SU,
            NISSU = eSpdFld.NISSU,
            /// <summary>
            /// Equal to DENKU_CD (35), not to eSpdFld.MEISAI_NO (80).
            /// </summary>
            MEISAI_NO = eSpdFld.DENKU_CD,
            HENK_YMD = eSpdFld.HENK_YMD,
            TANKA_KIH = eSpdFld.SURYOU,
            KIHON_GEN_TANKA = eSpdFld.GEN_KINGAKU,
            SURYOU = eSpdFld.GEN_TANKA,
            RENTAL_DAYS = eSpdFld.TANKA,
            KADOU_RITSU = eSpdFld.HI_TANKA,
            HOSYOTYPE_FL = eSpdFld.HOSYO_TYPE_FL,
            GENKA_KIN = eSpdFld.KINGAKU,
            ZEI_RITSU = eSpdFld.KAZEI_URIRITU,
            HOSYO_RITU = eSpdFld.HOSYO_RITU,
            GENKA_ZEI_KINGK_LINE = eSpdFld.GEN_ZEI_GAKU,
            GENKA_NUKI_KINGK_LINE = eSpdFld.GEN_KIN_NUKI,
            GENKA_HOSYO_KIN = eSpdFld.HOSYO_GEN_KINGAKU
        }

        /// <summary>明細の項目（別名）</summary>
        public enum enmMeisaiRetuList : int
        {
            /// <summary>
            /// This alias set is public while eSpdFld is private, so callers outside the class see
            /// only the resulting numbers. For example, Enm_Kaiho_No is 0 (DSP_NO),
            /// Enm_Keiyaku_Kingaku_Keiyaku is 20 (KINGAKU), and Enm_Keisiki_Kbn and Enm_Keibun_Kbn
            /// are both 35.
            /// </summary>
            Enm_Keisiki_Kbn = eSpdFld.DENKU_CD,
            Enm_Togeyaku_Hinsyu_Cd = eSpdFld.HIN_ZEI_CD,
            Enm_Keiyaku_Taka_Keiyaku = eSpdFld.TANKA,
            Enm_Keiyaku_Sur_D = eSpdFld.SURYOU,
            Enm_SeiKyuNa_Cd = eSpdFld.SIRSK_CD,
            Enm_SeiKyuNa_Nm = eSpdFld.SIRSK_NM,
            Enm_Kaiho_No = eSpdFld.DSP_NO,
            Enm_Togeyaku_Togeyaku_Tanka = eSpdFld.KIHON_TANKA,
            /// <summary>
            /// Several members here resolve past Count_Dsp to hidden columns:
            /// Enm_Togeyaku_Togeyaku_Kingaku 49, Enm_Nencho_Kingaku 48, Enm_TANKA__Cd 86,
            /// Enm_Togeyaku_Hinsyu_Cd 99, Enm_Togeyaku_Nencyo_Suryo 71, Enm_Keiyaku_Keisu 70,
            /// Enm_Bairitu_Ruritu 81, Enm_Keisiki_Nm 46 and Enm_Hennatu_Km 47.
            /// </summary>
            Enm_Togeyaku_Togeyaku_Kingaku = eSpdFld.KIN_KOMI,
            Enm_Togeyaku_Togeyaku_Kikan = eSpdFld.TUKI_SU,
            Enm_Togeyaku_Tax_Uri = eSpdFld.KAZEI_URIRITU_HOSYO,
            Enm_Togeyaku_Tax_Kbn = eSpdFld.KAZEI_URICD_HOSYO,
            Enm_Togeyaku_Nencyo_Tanka = eSpdFld.HOSYO_TANKA,
            Enm_Togeyaku_Nencyo_Suryo = eSpdFld.HOSYO_NISSU,
            Enm_Togeyaku_Nencyo_Kingaku = eSpdFld.HOSYO_KINGAKU,
            Enm_Togeyaku_Kikan_Gokei = eSpdFld.NISSU,
            Enm_TANKA__Cd = eSpdFld.SHIIRE_TANKA,
            Enm_Nyuryoku_Taisyo = eSpdFld.HIN_CD,
            Enm_Nyuryoku_Taisyo_Meisyo = eSpdFld.HIN_NM,
            Enm_Nencho_Tanka = eSpdFld.HI_TANKA,
            Enm_Nencho_Kingaku = eSpdFld.KIN_NUKI,
            Enm_Keiyaku_Tax_Uri = eSpdFld.KAZEI_URIRITU,
            Enm_Keiyaku_Tax_Kbn = eSpdFld.KAZEI_URICD,
            Enm_Keiyaku_Tani = eSpdFld.TANI_NM,
            Enm_Keiyaku_Ryoryo = eSpdFld.HOSYO_SU,
            Enm_Keiyaku_Kingaku_Togeyaku = eSpdFld.KIHON_KINGAKU,
            Enm_Keiyaku_Kingaku_Keiyaku = eSpdFld.KINGAKU,
            Enm_Keiyaku_Keisu = eSpdFld.HOSYO_RITU,
            Enm_Keiyaku_Denryoku = eSpdFld.KIKAKU,
            Enm_Keisiki_Nm = eSpdFld.HIN_SYU_NM,
            Enm_Keibun_Kbn = eSpdFld.DENKU_CD,
            Enm_Hinsyu_Cd = eSpdFld.HIN_SYU_CD,
            Enm_Hennatu_Km = eSpdFld.HENK_NM,
            Enm_Hennatu_Cd = eSpdFld.HENK_CD,
            Enm_Haitiatu_Km = eSpdFld.HAIT_NM,
            Enm_Haitiatu_Cd = eSpdFld.HAIT_CD,
            Enm_Bairitu_Ruritu = eSpdFld.KADOU_RITSU,
            Enm_Keiyaku_HiniyPP = eSpdFld.HENK_YMD
        }

        /// <summary>明細の項目（別名、添字）</summary>
        private static class col
        {
            /// <summary>
            /// These are plain int constants rather than enum members, so they can be used as cell
            /// or array indexes without a cast. Each is fixed at compile time from eSpdFld.
            /// </summary>
            public const int Loss_Chk = (int)eSpdFld.LOSS_CHK;
            public const int Hin_Knb = (int)eSpdFld.DENKU_CD;
            public const int Hin_Cd = (int)eSpdFld.HIN_CD;
            public const int Syk_Kb = (int)eSpdFld.HIN_SYU_BNR;
            public const int Ykkosi_Yd = (int)eSpdFld.HENK_YMD;
            public const int Ykkosi = (int)eSpdFld.TUKI_SU;
            public const int Ykkosi_Kage = (int)eSpdFld.NISSU;
            public const int Kazei_Cd = (int)eSpdFld.KAZEI_URICD;
            public const int H_Kb_Cd = (int)eSpdFld.KAZEI_URICD_HOSYO;
            public const int Zeirit = (int)eSpdFld.KAZEI_URIRITU;
            public const int Sok_Cd = (int)eSpdFld.SOUKO_CD;
            public const int Hosyo_TypeFl = (int)eSpdFld.HOSYO_TYPE_FL;
            public const int Hosyo_Keisi = (int)eSpdFld.KAZEI_URIRITU_HOSYO;
            public const int Gen_Tnk = (int)eSpdFld.GEN_TANKA;
            /// <summary>
            /// Of the Gen_Tnk group, only Gen_Tnk (13) is displayed. Gen_Tnk_Kh (75), Gen_Tnk_LSir
            /// (65), Gen_Tnk_Nuki (74) and Gen_Tnk_Sok (57) are hidden columns.
            /// </summary>
            public const int Gen_Tnk_Kh = (int)eSpdFld.GENKA_SYUTOKU_HOHO;
            public const int Gen_Tnk_LSir = (int)eSpdFld.LAST_SIRETU;
            public const int Gen_Tnk_Nuki = (int)eSpdFld.HGEN_TNK_NUKI;
            public const int Gen_Tnk_Sok = (int)eSpdFld.SOUKO_TNK_IDO_HEIKIN_TNK;
        }

        /// <summary>明細の項目（別名）</summary>
        private static class modHinban
        {
            /// <summary>
            /// The enum is nested in a static class, so it is written modHinban.C_COL.X. Its values
            /// are eSpdFld positions; for example, NOUNYU_YMD is 10 (CHAKUNOU_DT) and HOKANBASYO_CD
            /// is 6 (SOUKO_CD).
            /// </summary>
            public enum C_COL : int
            {
                NOUNYU_YMD = eSpdFld.CHAKUNOU_DT,
                ZEI_CD = eSpdFld.KAZEI_URICD,
                YOTEI_NYUKO_YMD = eSpdFld.YOTEI_NYUKO_YMD,
                YOTEI_NISSU = eSpdFld.NISSU,
                NYUKA_NISSU = eSpdFld.NYUKA_NISSU,
                KEIYU_NISSU = eSpdFld.KEIYU_NISSU,
                HOKANBASYO_CD = eSpdFld.SOUKO_CD,
                ZEI_NM = eSpdFld.KAZEI_URINM,
                TEKIYOU_ZEIRITU = eSpdFld.KAZEI_URIRITU,
                /// <summary>
                /// NIJIRUSI_CD resolves to 32 (HAIT_NM), while MAE_NIJIRUSI_CD on the next line
                /// resolves to hidden column 100.
                /// </summary>
                NIJIRUSI_CD = eSpdFld.HAIT_NM,
                MAE_NIJIRUSI_CD = eSpdFld.MAE_NIJIRUSI_CD,
                URI_TANKA = eSpdFld.TANKA,
                SHIIRE_TANKA = eSpdFld.SHIIRE_TANKA,
                PRE_NYUKA_NISSU = eSpdFld.PRE_NYUKA_NISSU,
                MOTO_HOSYO_URI_TANKA = eSpdFld.MOTO_HOSYO_URI_TANKA,
                MAE_TANTUKA_TANKA = eSpdFld.MAE_TANTUKA_TANKA,
                KIHON_URI_TANKA = eSpdFld.KIHON_TANKA,
                HOSYO_URI_TANKA = eSpdFld.HOSYO_TANKA,
                TUKIGIME_SHIIRE_TANKA = eSpdFld.TUKIGIME_SHIIRE_TANKA,
                SYANAI_CD = eSpdFld.SYANAI_CD,
                SURYO = eSpdFld.SURYOU,
                SOUKO_MOVING_AVG_TANKA = eSpdFld.SOUKO_TNK_IDO_HEIKIN_TNK,
                RECENT_LAST_SHIIRE_TANKA = eSpdFld.RECENT_LAST_SHIIRE_TANKA,
                MOTO_HOSYO_GAKU = eSpdFld.MOTO_HOSYO_GAKU,
                LAST_SHIIRE_TANKA = eSpdFld.LAST_SIRETU,
                IKKATU_SHIIRE_TANKA = eSpdFld.IKKATU_SHIIRE_TANKA,
                HOSYO_TYPE_FL = eSpdFld.HOSYO_TYPE_FL,
                HOSYO_TANKA = eSpdFld.HOSYO_TANKA,
                HIN_ZEI_CD = eSpdFld.HIN_ZEI_CD,
                HIN_MAE_TANTUKA_TANKA = eSpdFld.HIN_MAE_TANTUKA_TANKA,
                HIN_KEIYU_NISSU = eSpdFld.HIN_KEIYU_NISSU,
                HIN_HOSYO_URI_TANKA = eSpdFld.HIN_HOSYO_URI_TANKA,
                HIN_CD = eSpdFld.HIN_CD,
                HINSYU_KBN = eSpdFld.HIN_SYU_BNR,
                HIGIME_SHIIRE_TANKA = eSpdFld.HIGIME_SHIIRE_TANKA,
                /// <summary>
                /// GENKA_KBN is 75 (GENKA_SYUTOKU_HOHO), the same column as col.Gen_Tnk_Kh.
                /// </summary>
                GENKA_KBN = eSpdFld.GENKA_SYUTOKU_HOHO
            }
        }

        /// <summary>明細の項目ごとの説明（ShowSetumei）の番号。-1 は説明なし</summary>
        private static readonly int[] C_SETUMEI_IDX = { -1, 1, 32, 5, 4, -1, 6, 7, 8, 9, -1, -1, 10, 16, 27, 13, 14, 18, 17, 19, 20, 21, 22, 23,
            24, 25, 26, 27, 28, 29, -1, 11, -1, -1, 12, 2, -1, 33, -1, 33, -1, -1, -1, -1, -1, 30 };

        // 明細の項目（別名、添字）
        private const int gC_COL_BIKOU = (int)eSpdFld.BIKOU;
        /// <summary>
        /// These constants repeat positions already named by the enums above. gC_COL_DENKU,
        /// col.Hin_Knb and eSprFld.FLD_DENKU_KBN are all 35, so code using any of them addresses
        /// the same column.
        /// </summary>
        private const int gC_COL_DENKU = (int)eSpdFld.DENKU_CD;
        private const int gC_COL_GENKA = (int)eSpdFld.GEN_KINGAKU;
        private const int gC_COL_GEN_TANKA = (int)eSpdFld.GEN_TANKA;
        private const int gC_COL_HAINICD = (int)eSpdFld.HAIT_CD;
        private const int gC_COL_HENKICD = (int)eSpdFld.HENK_CD;
        private const int gC_COL_HENKIN_YMD = (int)eSpdFld.HENK_YMD;
        private const int gC_COL_HINCD = (int)eSpdFld.HIN_CD;
        private const int gC_COL_HINSYU = (int)eSpdFld.HIN_SYU_CD;
        private const int gC_COL_HOSYO_GENKA = (int)eSpdFld.HOSYO_GEN_KINGAKU;
        private const int gC_COL_HOSYO_GEN_TANKA = (int)eSpdFld.HOSYO_GEN_TANKA;
        private const int gC_COL_HOSYO_KAZEI_KBN = (int)eSpdFld.KAZEI_URICD_HOSYO;
        private const int gC_COL_HOSYO_KIN = (int)eSpdFld.HOSYO_KINGAKU;
        private const int gC_COL_HOSYO_TANKA = (int)eSpdFld.HOSYO_TANKA;
        /// <summary>
        /// gC_COL_HTANKA_DAI is hidden column 61 (NIT_TNK_NUKI_HI), separate from gC_COL_TANKA_VB
        /// at displayed column 17.
        /// </summary>
        private const int gC_COL_HTANKA_DAI = (int)eSpdFld.NIT_TNK_NUKI_HI;
        private const int gC_COL_ITEM_NAME = (int)eSpdFld.HIN_NM;
        private const int gC_COL_KAZEI_KBN = (int)eSpdFld.KAZEI_URICD;
        private const int gC_COL_KIHON_GENKA = (int)eSpdFld.KIHON_GEN_KINGAKU;
        private const int gC_COL_KIHON_GEN_TANKA = (int)eSpdFld.KIHON_GEN_TANKA;
        private const int gC_COL_KIHON_KIN = (int)eSpdFld.KIHON_KINGAKU;
        private const int gC_COL_KIHON_TANKA = (int)eSpdFld.KIHON_TANKA;
        private const int gC_COL_Kin = (int)eSpdFld.KINGAKU;
        private const int gC_COL_NISSU = (int)eSpdFld.NISSU;
        private const int gC_COL_SIRSK_CD = (int)eSpdFld.SIRSK_CD;
        private const int gC_COL_SOUKO_CD = (int)eSpdFld.SOUKO_CD;
        private const int gC_COL_SUR = (int)eSpdFld.SURYOU;
        private const int gC_COL_TANKA = (int)eSpdFld.TANKA;
        private const int gC_COL_TANKA_VB = (int)eSpdFld.HI_TANKA;
        /// <summary>
        /// gC_COL_TUKI_NISSU is 79 (TUKI_NISSU_FL), a hidden column, while gC_COL_NISSU above it is
        /// displayed column 16; despite the similar names, they do not share a column.
        /// </summary>
        private const int gC_COL_TUKI_NISSU = (int)eSpdFld.TUKI_NISSU_FL;
        private const int gC_COL_TUKI_SU = (int)eSpdFld.TUKI_SU;
        #endregion
    }
}
