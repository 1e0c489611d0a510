/*
 * FK02MstInfo describes, for each master table, how FK02_ReadMst builds its query. It gives the
 * base table under alias T, the code column, extra select columns, optional left joins and a fixed
 * condition. It also lists parent key columns, matched by position to caller-supplied keys, and
 * the columns the lookup screen lists and shows as names. Get builds a fresh definition for each
 * supported FK02Mode and throws ArgumentException for any other mode. HinSyu is a single shared,
 * minimal definition.
 */
namespace MiteRio
{
    public sealed partial class FK02
    {
        /// <summary>
        /// 参照するマスタの定義（テーブル・コード列・一覧列・名称列）
        /// </summary>
        internal sealed class FK02MstInfo
        {
            internal string strTitle;               //参照画面タイトル
            /// <summary>
            /// All column references in the other fields assume the base table is aliased T.
            /// </summary>
            internal string strTable;               //テーブル（別名 T）
            internal string strCdCol;               //コード列
            /// <summary>
            /// Only the product and customer definitions below set this.
            /// </summary>
            internal string strKmCol;               //カナ列（カナ順の並べ替え）
            internal string strSelect = "";         //追加の取得列
            /// <summary>
            /// Each inner array has two parts. Element 0 is a select fragment added after
            /// strSelect, and element 1 is a join clause added after FROM. FK02_ReadMst drops joins
            /// from the end when a query fails, so a join may depend only on joins listed before
            /// it.
            /// </summary>
            internal string[][] strJoins;           //結合（取得列, 結合）の並び。名称の補助のため読めないものは後ろから外す
            internal string strWhere;               //固定条件
            /// <summary>
            /// Matched by position with the key values passed in; an empty value drops that
            /// condition.
            /// </summary>
            internal string[] strKeyCols;           //上位キー列（得意先コード・分類コード等）
            internal string[] strListCols;          //一覧の列
            internal string[] strListHeads;         //一覧の列見出し
            /// <summary>
            /// Columns the lookup screen uses for the short name and for the first and second
            /// names.
            /// </summary>
            internal string strRmCol, strNm1Col, strNm2Col;  //名称ラベルへ出す列

            /// <summary>同じ会社の行を左結合する</summary>
            private static string[] Join(string strSelect, string strOn, string strAlias)
            {
                // Every join also matches the company code, so a joined row of another company
                // cannot attach. For example, the supplier join becomes " LEFT JOIN M42_SIRSK AS
                // SR ON SR.SIRSK_CD = T.SIRSK_CD AND SR.KAISYA_CD = T.KAISYA_CD".
                return new[] { strSelect, " LEFT JOIN " + strOn + " AND " + strAlias + ".KAISYA_CD = T.KAISYA_CD" };
            }

            /// <summary>商品種別（FK02_Read_HinSyu）</summary>
            internal static readonly FK02MstInfo HinSyu = new FK02MstInfo { strTable = "M62_HIN_SYU", strCdCol = "HIN_SYU_CD" };

            /// <summary>
            /// Returns a new object on each call (except for the static HinSyu), so a caller can
            /// change the result without affecting others.
            /// </summary>
            internal static FK02MstInfo Get(FK02Mode enmMode)
            {
                switch (enmMode)
                {
                    case FK02Mode.Hin:
                    // Single and multiple selection share one definition; the caller decides
                    // multi-selection separately.
                    case FK02Mode.Hin_Multi:
                        return new FK02MstInfo
                        {
                            strTitle = "商品検索", strTable = "M52_HIN", strCdCol = "HIN_CD", strKmCol = "HIN_KM",
                            strJoins = new[] {
                                Join(", HS.HIN_SYU_RM, HS.HIN_SYU_BNR", "M62_HIN_SYU AS HS ON HS.HIN_SYU_CD = T.HIN_SYU_CD", "HS"),
                                Join(", SR.SIRSK_RM", "M42_SIRSK AS SR ON SR.SIRSK_CD = T.SIRSK_CD", "SR") },
                            strListCols = new[] { "HIN_CD", "HIN_NM", "HIN_SYU_RM", "SIRSK_RM" },
                            strListHeads = new[] { "商品コード", "商品名", "商品種別", "仕入先" },
                            strRmCol = "HIN_RM", strNm1Col = "HIN_NM"
                        };
                    case FK02Mode.Toksk:
                        return new FK02MstInfo
                        {
                            strTitle = "得意先検索", strTable = "M32_TOKSK", strCdCol = "TOKSK_CD", strKmCol = "TOKSK_KM",
                            strListCols = new[] { "TOKSK_CD", "TOKSK_NM1", "TOKSK_NM2", "ADR1", "ADR2" },
                            strListHeads = new[] { "得意先コード", "得意先名１", "得意先名２", "住所１", "住所２" },
                            strRmCol = "TOKSK_RM", strNm1Col = "TOKSK_NM1", strNm2Col = "TOKSK_NM2"
                        };
                    case FK02Mode.Genba:
                        return new FK02MstInfo
                        {
                            strTitle = "現場検索", strTable = "M33_GENBA", strCdCol = "GENBA_CD", strKeyCols = new[] { "TOKSK_CD" },
                            strSelect = ", T.TEL1 AS TELNO",
                            strListCols = new[] { "GENBA_CD", "GENBA_NM1", "GENBA_NM2" },
                            strListHeads = new[] { "現場コード", "現場名１", "現場名２" },
                            strRmCol = "GENBA_NM1", strNm1Col = "GENBA_NM1", strNm2Col = "GENBA_NM2"
                        };
                    case FK02Mode.Tanto:
                        return new FK02MstInfo
                        {
                            strTitle = "担当者検索", strTable = "M29_TANTO", strCdCol = "TAN_CD",
                            strJoins = new[] {
                                Join(", BK.JIGYOU_CD", "M28_BUKA AS BK ON BK.BUKA_CD = T.BUKA_CD", "BK"),
                                Join(", JG.JIGYOU_RM, JG.SOUKO_CD", "M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = BK.JIGYOU_CD", "JG"),
                                Join(", SK.SOUKO_RM", "M50_SOUKO AS SK ON SK.SOUKO_CD = JG.SOUKO_CD", "SK") },
                            strListCols = new[] { "TAN_CD", "TAN_NM", "TAN_RM" },
                            strListHeads = new[] { "担当者コード", "担当者名", "略名" },
                            strRmCol = "TAN_RM", strNm1Col = "TAN_NM"
                        };
                    case FK02Mode.Souko:
                        return new FK02MstInfo
                        {
                            strTitle = "倉庫検索", strTable = "M50_SOUKO", strCdCol = "SOUKO_CD",
                            strListCols = new[] { "SOUKO_CD", "SOUKO_NM", "SOUKO_RM" },
                            strListHeads = new[] { "倉庫コード", "倉庫名", "略名" },
                            strRmCol = "SOUKO_RM", strNm1Col = "SOUKO_NM"
                        };
                    case FK02Mode.Sirsk:
                        return new FK02MstInfo
                        {
                            strTitle = "仕入先検索", strTable = "M42_SIRSK", strCdCol = "SIRSK_CD",
                            strListCols = new[] { "SIRSK_CD", "SIRSK_NM1", "SIRSK_NM2" },
                            strListHeads = new[] { "仕入先コード", "仕入先名１", "仕入先名２" },
                            strRmCol = "SIRSK_RM", strNm1Col = "SIRSK_NM1", strNm2Col = "SIRSK_NM2"
                        };
                    case FK02Mode.Tekiyou:
                        return new FK02MstInfo
                        {
                            strTitle = "摘要検索", strTable = "M39_TEKIYOU", strCdCol = "TEKI_CD",
                            strListCols = new[] { "TEKI_CD", "TEKI_NM" },
                            strListHeads = new[] { "摘要コード", "摘要" },
                            strRmCol = "TEKI_NM", strNm1Col = "TEKI_NM"
                        };
                    case FK02Mode.Jigyou:
                        return new FK02MstInfo
                        {
                            strTitle = "事業所検索", strTable = "M20_JIGYOUSYO", strCdCol = "JIGYOU_CD",
                            strJoins = new[] { Join(", SK.SOUKO_RM", "M50_SOUKO AS SK ON SK.SOUKO_CD = T.SOUKO_CD", "SK") },
                            strListCols = new[] { "JIGYOU_CD", "JIGYOU_NM", "JIGYOU_RM" },
                            strListHeads = new[] { "事業所コード", "事業所名", "略名" },
                            strRmCol = "JIGYOU_RM", strNm1Col = "JIGYOU_NM"
                        };
                    case FK02Mode.Buka:
                        return new FK02MstInfo
                        {
                            strTitle = "部課検索", strTable = "M28_BUKA", strCdCol = "BUKA_CD",
                            strListCols = new[] { "BUKA_CD", "BUKA_NM", "BUKA_RM" },
                            strListHeads = new[] { "部課コード", "部課名", "略名" },
                            strRmCol = "BUKA_RM", strNm1Col = "BUKA_NM"
                        };
                    case FK02Mode.TokskBnr:
                        return new FK02MstInfo
                        {
                            strTitle = "得意先分類検索", strTable = "M31_TOKSK_BNR", strCdCol = "TOKSK_BNR_CD",
                            strListCols = new[] { "TOKSK_BNR_CD", "TOKSK_BNR_NM" },
                            strListHeads = new[] { "分類コード", "分類名" },
                            strRmCol = "TOKSK_BNR_NM", strNm1Col = "TOKSK_BNR_NM"
                        };
                    case FK02Mode.HinBnr1:
                    case FK02Mode.HinBnr2:
                    case FK02Mode.HinBnr3:
                        // The level is the member's distance from HinBnr1 plus one. It sets the
                        // title, the HIN_BNR_KBN filter and how many parent codes act as keys.
                        int intKbn = enmMode - FK02Mode.HinBnr1 + 1;
                        return new FK02MstInfo
                        {
                            strTitle = "商品分類" + intKbn + "検索", strTable = "M51_HIN_BNR", strCdCol = "HIN_BNR_CD",
                            strSelect = ", T.HIN_BNR_NM AS BNR_NM", strWhere = "T.HIN_BNR_KBN = '" + intKbn + "'",
                            strKeyCols = intKbn == 1 ? null : intKbn == 2 ? new[] { "HIN_BNR_CD1" } : new[] { "HIN_BNR_CD1", "HIN_BNR_CD2" },
                            strListCols = new[] { "HIN_BNR_CD", "HIN_BNR_NM" },
                            strListHeads = new[] { "分類コード", "分類名" },
                            strRmCol = "HIN_BNR_NM", strNm1Col = "HIN_BNR_NM"
                        };
                    case FK02Mode.Tanpin:
                        return new FK02MstInfo
                        {
                            strTitle = "単品検索", strTable = "M57_TANPIN", strCdCol = "KANRI_NO", strKeyCols = new[] { "HIN_CD" },
                            strListCols = new[] { "KANRI_NO", "HIN_CD" },
                            strListHeads = new[] { "管理番号", "商品コード" },
                            strRmCol = "KANRI_NO", strNm1Col = "KANRI_NO"
                        };
                    default:
                        throw new System.ArgumentException(enmMode.ToString());
                }
            }
        }
    }
}
