/*
 * Looks up master records by code or through the lookup screen. The public FK02_Search_XXX
 * wrappers go through FK02_SearchMst, most of them via the generic FK02_Search. It takes the
 * master definition, reads rows with FK02_ReadMst, then either takes the first row for a typed
 * code or shows FRM_FK02_001 so the user can pick. Chosen rows are copied into record structs by
 * reflection, matching field names to column names, and stored in the static gusrFK02_XXX fields,
 * which callers read after a 0 return. The "top code" fields apply to a single search: they are
 * read and then cleared.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;

[assembly: InternalsVisibleTo("FkHb_Controls")]

namespace MiteRio
{
    /// <summary>
    /// マスタ参照（コード検索）
    /// 各 FK02_Search_XXX は blnDisp=True で参照画面 FRM_FK02_001 を開き、False でコードを直接読む。
    /// 見つかった（選択された）レコードは gusrFK02_XXX に入る。該当なしは空（Initialize）にし、キャンセル時は変更しない。
    /// </summary>
    public sealed partial class FK02
    {
        #region 戻り値

        internal const int C_RTN_NORMAL = 0;        //正常
        internal const int C_RTN_CANCEL = 1;        //参照画面キャンセル
        /// <summary>
        /// Returned when a direct read finds no row or the code is empty.
        /// </summary>
        internal const int C_RTN_NOTFOUND = 15;     //該当なし
        internal const int C_RTN_ERR = -1;          //異常

        #endregion

        #region 構造体

        /// <summary>商品マスタ参照結果</summary>
        public struct gtypHin_Rec
        {
            public string HIN_CD, HIN_NM, HIN_RM, HIN_SYU_CD, HIN_SYU_RM, JIGYOU_CD, KAZEI_URICD, KAZEI_URICD_HOSYO, SIRSK_CD, SIRSK_RM, TANI_NM;
            public int SYOKEIHI_FL, ZAIKO_YOUHI;
            public FKDef.genmHinSyuBnr HIN_SYU_BNR;
            public bool TANPIN_FL;
            public FKDef.genmGenkaHou GENKA_HOU;
            public FKDef.genmHosyoTypeFl HOSYO_TYPE_FL;
            public FKDef.genmKizaiFl KIZAI_FL;
            public decimal HGEN_TNK_NUKI, HGEN_TNK_NUKI_HI, HGEN_TNK_NUKI_HOSYO, HGEN_TNK_NUKI_KIHON, HGEN_TNK_NUKI_RENT, HGEN_TNK_NUKI_TUKI;
            public decimal HURI_TNK_NUKI_KIHON, MESSON_TNK_NUKI, HOSYO_NISSU, HOSYO_RITU, TANI_JUR;
            /// <summary>付属品の商品コード・数量（同じ順）</summary>
            public List<string> HinCd_AccessoryList;
            /// <summary>
            /// Kept parallel to HinCd_AccessoryList: the same index is the same accessory.
            /// </summary>
            public List<decimal> Sur_AccessoryList;

            public void Initialize()
            {
                // Resets every field, then sets strings to empty and creates empty accessory lists
                // instead of null ones.
                this = new gtypHin_Rec();
                FK02_InitStr(ref this);
                HinCd_AccessoryList = new List<string>();
                Sur_AccessoryList = new List<decimal>();
            }
        }

        /// <summary>得意先マスタ参照結果</summary>
        public struct gtypToksk_Rec
        {
            public string TOKSK_CD, TOKSK_RM, SEQSK_CD, KAISYU_CD_TUDO, SEIQ_SIM_YMD, SEIQ_KAKUTEI_YMD, SIME_YMD1, SIME_YMD1_DD, CHUKET_MD, HONKET_MD;
            public int TKA_KAKE_RATE, TKA_KAKE_RATE_RENT;
            public FKDef.genmHosyoSeiqFl HOSYO_SEIQ_FL;
            public FKDef.genmTokskTkaSyurui TKA_SYURUI, TKA_SYURUI_RENT;
            public FKDef.genmKngHsuFl KNG_HSU_FL;
            public FKDef.genmTaxHsuFl TAX_HSU_FL;

            public void Initialize() { this = new gtypToksk_Rec(); FK02_InitStr(ref this); }
        }

        /// <summary>現場マスタ参照結果</summary>
        public struct gtypGenba_Rec
        {
            public string GENBA_CD, GENBA_NM1, GENBA_NM2, GOTANTOU, TELNO, POST_NO, ADR1, ADR2;
            public int SIYO_KBN;

            /// <summary>
            /// After the reset, the usage class is set to 1, not left at 0.
            /// </summary>
            public void Initialize() { this = new gtypGenba_Rec(); FK02_InitStr(ref this); SIYO_KBN = 1; }
        }

        /// <summary>担当者マスタ参照結果</summary>
        public struct gtypTanto_Rec
        {
            public string TAN_CD, TAN_NM, TAN_RM, BUKA_CD, JIGYOU_CD, JIGYOU_RM, SOUKO_CD, SOUKO_RM;

            public void Initialize() { this = new gtypTanto_Rec(); FK02_InitStr(ref this); }
        }

        /// <summary>倉庫マスタ参照結果</summary>
        public struct gtypSouko_Rec
        {
            public string SOUKO_CD, SOUKO_RM;

            public void Initialize() { this = new gtypSouko_Rec(); FK02_InitStr(ref this); }
        }

        /// <summary>仕入先マスタ参照結果</summary>
        public struct gtypSirsk_Rec
        {
            public string SIRSK_CD, SIRSK_RM;

            public void Initialize() { this = new gtypSirsk_Rec(); FK02_InitStr(ref this); }
        }

        /// <summary>摘要マスタ参照結果</summary>
        public struct gtypTekiyou_Rec
        {
            /// <summary>
            /// This struct, like the two below it, has no Initialize method, so FK02_Search cannot
            /// reset it when no record is found.
            /// </summary>
            public string TEKI_CD, TEKI_NM;
        }

        /// <summary>商品分類マスタ参照結果</summary>
        public struct gtypHinBnr_Rec
        {
            public string BNR_NM;
        }

        /// <summary>単品マスタ参照結果</summary>
        public struct gtypTanpin_Rec
        {
            public string KANRI_NO;
        }

        /// <summary>商品検索条件</summary>
        public struct gtypFK02_SearchCondHin
        {
            public string JigyouCd;             //事業所（参照画面の絞込み）
            public string TokskCd;              //得意先
            public int SyokeihiCheckOn;
            public int SyokeihiLockOn;
            /// <summary>
            /// Passed to the lookup screen only when it opens.
            /// </summary>
            public bool Hyoji_SiteiSirsk;       //仕入先を一覧に表示する

            public void Initialize() { this = new gtypFK02_SearchCondHin(); FK02_InitStr(ref this); }
        }

        #endregion

        #region グローバル変数

        public static gtypHin_Rec gusrFK02_Hin;
        public static List<gtypHin_Rec> gusrFK02Multi_Hin = new List<gtypHin_Rec>();
        public static gtypToksk_Rec gusrFK02_Toksk;
        public static gtypGenba_Rec gusrFK02_Genba;
        public static gtypTanto_Rec gusrFK02_Tanto;
        public static gtypSouko_Rec gusrFK02_Souko;
        public static gtypSirsk_Rec gusrFK02_Sirsk;
        public static gtypTekiyou_Rec gusrFK02_Tekiyou;
        public static gtypJigyou_Rec gusrFK02_Jigyou;
        public static gtypHinBnr_Rec gusrFK02_HinBnr;
        public static gtypTanpin_Rec gusrFK02_Tanpin;
        public static gtypFK02_SearchCondHin gusrFK02_SearchCondHin;
        /// <summary>参照画面を開いたときに先頭に合わせるコード</summary>
        public static string gusrFK02_HinCdTop = "";
        public static string gusrFK02_TokskCdTop = "";

        #endregion

        #region 検索（公開）

        /// <summary>
        /// This path never resets gusrFK02_Hin; the record changes only when a row is found.
        /// </summary>
        public static int FK02_Search_Hin(string strCd, bool blnDisp, [Optional] ref gtypFK02_SearchCondHin usrCond, FK02Siyokbn enmSiyo = FK02Siyokbn.SiyoAll)
        {
            List<DataRow> lstRow;
            string strTop = gusrFK02_HinCdTop;
            // Cleared before searching, so the top code is used once even if the search is
            // cancelled or fails.
            gusrFK02_HinCdTop = "";
            int intRet = FK02_SearchMst(FK02Mode.Hin, strCd, blnDisp, enmSiyo, null, usrCond, strTop, false, out lstRow);
            if (intRet == C_RTN_NORMAL) gusrFK02_Hin = FK02_ToHin(lstRow[0]);
            return intRet;
        }

        /// <summary>商品の複数選択（参照画面）。選択順に gusrFK02Multi_Hin へ入れる。</summary>
        public static int FK02_SearchMulti_Hin(gtypFK02_SearchCondHin usrCond, FK02Siyokbn enmSiyo)
        {
            List<DataRow> lstRow;
            string strTop = gusrFK02_HinCdTop;
            gusrFK02_HinCdTop = "";
            int intRet = FK02_SearchMst(FK02Mode.Hin_Multi, "", true, enmSiyo, null, usrCond, strTop, true, out lstRow);
            // Replaces the whole list in selection order; a cancel or error leaves the previous
            // list.
            if (intRet == C_RTN_NORMAL) gusrFK02Multi_Hin = lstRow.ConvertAll(FK02_ToHin);
            return intRet;
        }

        public static int FK02_Search_Toksk(string strCd, bool blnDisp, FK02Siyokbn enmSiyo, string strJigyouCd)
        {
            string strTop = gusrFK02_TokskCdTop;
            gusrFK02_TokskCdTop = "";
            return FK02_Search(FK02Mode.Toksk, strCd, blnDisp, enmSiyo, null, strTop, strJigyouCd, ref gusrFK02_Toksk);
        }

        public static int FK02_Search_Genba(string strTokskCd, string strCd, bool blnDisp, FK02Siyokbn enmSiyo)
        {
            // The customer code is the only key, and an empty one drops the filter, so every site
            // of the company is read.
            return FK02_Search(FK02Mode.Genba, strCd, blnDisp, enmSiyo, new[] { strTokskCd }, "", "", ref gusrFK02_Genba);
        }

        public static int FK02_Search_Tanto(string strCd, bool blnDisp, FK02Siyokbn enmSiyo, string strBukaCd, string strJigyouCd)
        {
            //部課での絞込みは呼び出し元が使わない（常に空）
            return FK02_Search(FK02Mode.Tanto, strCd, blnDisp, enmSiyo, null, "", strJigyouCd, ref gusrFK02_Tanto);
        }

        public static int FK02_Search_Souko(string strCd, bool blnDisp, FK02Siyokbn enmSiyo)
        {
            return FK02_Search(FK02Mode.Souko, strCd, blnDisp, enmSiyo, null, "", "", ref gusrFK02_Souko);
        }

        public static int FK02_Search_Sirsk(string strCd, bool blnDisp, FK02Siyokbn enmSiyo, string strJigyouCd = "")
        {
            return FK02_Search(FK02Mode.Sirsk, strCd, blnDisp, enmSiyo, null, "", strJigyouCd, ref gusrFK02_Sirsk);
        }

        public static int FK02_Search_Tekiyou(string strCd, bool blnDisp)
        {
            return FK02_Search(FK02Mode.Tekiyou, strCd, blnDisp, FK02Siyokbn.SiyoAll, null, "", "", ref gusrFK02_Tekiyou);
        }

        public static int FK02_Search_Jigyou(string strCd, bool blnDisp)
        {
            return FK02_Search(FK02Mode.Jigyou, strCd, blnDisp, FK02Siyokbn.SiyoAll, null, "", "", ref gusrFK02_Jigyou);
        }

        public static int FK02_Search_HinBnr1(string strCd1, bool blnDisp)
        {
            return FK02_Search(FK02Mode.HinBnr1, strCd1, blnDisp, FK02Siyokbn.SiyoAll, null, "", "", ref gusrFK02_HinBnr);
        }

        public static int FK02_Search_HinBnr2(string strCd1, string strCd2, bool blnDisp)
        {
            // strCd2 is the code searched for; strCd1 narrows it to one parent classification.
            return FK02_Search(FK02Mode.HinBnr2, strCd2, blnDisp, FK02Siyokbn.SiyoAll, new[] { strCd1 }, "", "", ref gusrFK02_HinBnr);
        }

        public static int FK02_Search_HinBnr3(string strCd1, string strCd2, string strCd3, bool blnDisp)
        {
            return FK02_Search(FK02Mode.HinBnr3, strCd3, blnDisp, FK02Siyokbn.SiyoAll, new[] { strCd1, strCd2 }, "", "", ref gusrFK02_HinBnr);
        }

        public static int FK02_Search_Tanpin(string strHinCd, string strKanriNo, bool blnDisp)
        {
            // Cleared beforehand because the Tanpin record has no Initialize; a not-found result
            // then leaves an empty number.
            gusrFK02_Tanpin.KANRI_NO = "";
            return FK02_Search(FK02Mode.Tanpin, strKanriNo, blnDisp, FK02Siyokbn.SiyoAll, new[] { strHinCd }, "", "", ref gusrFK02_Tanpin);
        }

        /// <summary>商品種別マスタの読込（strHinSyuCd が空なら全件）。異常時は Nothing。</summary>
        public static DataTable FK02_Read_HinSyu(string strHinSyuCd, FK02Siyokbn enmSiyo)
        {
            DataTable dt;
            // An empty code reads every row, and the default condition has no office, so no office
            // filter applies.
            return FK02_ReadMst(FK02MstInfo.HinSyu, strHinSyuCd, enmSiyo, null, default(gtypFK02_SearchCondHin), out dt) < 0 ? null : dt;
        }

        #endregion

        #region 検索（内部）

        /// <summary>
        /// マスタ検索の本体（コード入力ボックスからも使う）
        /// 戻り値 0:正常 1:キャンセル 15:該当なし -1:異常
        /// </summary>
        internal static int FK02_SearchMst(FK02Mode enmMode, string strCd, bool blnDisp, FK02Siyokbn enmSiyo, string[] strKeys,
                                            gtypFK02_SearchCondHin usrCond, string strTopCd, bool blnMulti, out List<DataRow> lstRow)
        {
            lstRow = null;
            DataTable dt;
            FK02MstInfo mst = FK02MstInfo.Get(enmMode);
            // In screen mode the whole master is read and strCd only positions the list; in direct
            // mode it filters the query.
            int intRet = FK02_ReadMst(mst, blnDisp ? "" : strCd, enmSiyo, strKeys, usrCond, out dt);
            if (intRet < 0) return intRet;

            if (!blnDisp)
            {
                // An empty code in direct mode would have read the whole table, so it is reported
                // as not found instead of returning the first row.
                if (string.IsNullOrEmpty(strCd) || dt.Rows.Count == 0) return C_RTN_NOTFOUND;
                // Rows are ordered by code, so when several match (for example, a skipped empty
                // key), the first in code order is returned.
                lstRow = new List<DataRow> { dt.Rows[0] };
                return C_RTN_NORMAL;
            }

            // A pending top code takes precedence over the typed code for the list's starting
            // position.
            using (FRM_FK02_001 frm = new FRM_FK02_001(mst, dt, usrCond.Hyoji_SiteiSirsk, string.IsNullOrEmpty(strTopCd) ? strCd : strTopCd, blnMulti))
            {
                // Any result other than OK counts as cancel, and lstRow stays null.
                if (frm.ShowDialog() != DialogResult.OK) return C_RTN_CANCEL;
                lstRow = frm.SelectedRows;
            }
            return C_RTN_NORMAL;
        }

        /// <summary>strJigyouCd:参照画面を開いたときの事業所の絞込み</summary>
        private static int FK02_Search<T>(FK02Mode enmMode, string strCd, bool blnDisp, FK02Siyokbn enmSiyo, string[] strKeys, string strTopCd, string strJigyouCd, ref T usrRec)
        {
            List<DataRow> lstRow;
            // Only the office filter is carried; the supplier display flag stays false.
            gtypFK02_SearchCondHin usrCond = new gtypFK02_SearchCondHin { JigyouCd = strJigyouCd };
            int intRet = FK02_SearchMst(enmMode, strCd, blnDisp, enmSiyo, strKeys, usrCond, strTopCd, false, out lstRow);
            // Initialize runs only when no record is found, and only for record types that have a
            // public Initialize; cancel and error leave the record untouched.
            MethodInfo miInit = intRet == C_RTN_NOTFOUND ? typeof(T).GetMethod("Initialize") : null;
            if (miInit != null)
            {
                // Invoking on the boxed copy changes that box, and unboxing it copies the reset
                // value back into usrRec.
                object objRec = usrRec;
                miInit.Invoke(objRec, null);
                usrRec = (T)objRec;
            }
            if (intRet != C_RTN_NORMAL) return intRet;
            usrRec = FK02_ToRec<T>(lstRow[0]);
            //締日（99:月末）を２桁の日で持つ
            if (usrRec is gtypToksk_Rec)
            {
                // The cast goes through object because T is generic.
                gtypToksk_Rec usrToksk = (gtypToksk_Rec)(object)usrRec;
                int intDD;
                // The closing day becomes two digits. For example, "5" becomes "05", "99" (month
                // end) stays "99", and blank or non-numeric text becomes "".
                usrToksk.SIME_YMD1_DD = int.TryParse(usrToksk.SIME_YMD1.Trim(), out intDD) ? intDD.ToString("00") : "";
                usrRec = (T)(object)usrToksk;
            }
            return intRet;
        }

        /// <summary>マスタの読込（strCd 指定時はそのコードのみ）</summary>
        private static int FK02_ReadMst(FK02MstInfo mst, string strCd, FK02Siyokbn enmSiyo, string[] strKeys,
                                          gtypFK02_SearchCondHin usrCond, out DataTable dt)
        {
            dt = null;
            try
            {
                List<SqlParameter> lstPrm = new List<SqlParameter>();
                System.Text.StringBuilder sb = new System.Text.StringBuilder();
                // The company condition always comes first; every later condition is added with
                // AND.
                sb.Append(" WHERE T.KAISYA_CD = @KAISYA_CD");
                lstPrm.Add(new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd));
                for (int i = 0; mst.strKeyCols != null && i < mst.strKeyCols.Length; i++)
                {
                    // A missing or empty key value leaves that column unfiltered.
                    if (strKeys == null || i >= strKeys.Length || string.IsNullOrEmpty(strKeys[i])) continue;
                    sb.Append(" AND T.").Append(mst.strKeyCols[i]).Append(" = @KEY").Append(i);
                    lstPrm.Add(new SqlParameter("@KEY" + i, strKeys[i].Trim()));
                }
                // The fixed condition is appended as raw SQL text.
                if (mst.strWhere != null) sb.Append(" AND ").Append(mst.strWhere);
                if (!string.IsNullOrEmpty(strCd))
                {
                    sb.Append(" AND T.").Append(mst.strCdCol).Append(" = @CD");
                    lstPrm.Add(new SqlParameter("@CD", strCd.Trim()));
                }
                // Sorting by code is what makes "first row" in FK02_SearchMst mean the lowest
                // code.
                sb.Append(" ORDER BY T.").Append(mst.strCdCol);

                //結合先の名称は補助のため、読めないときは後ろの結合から外して読み直す
                DataSet ds = null;
                int intRet = C_RTN_ERR;
                // Starts with every join and, while the query fails, retries with one fewer, down
                // to none. For the three-join staff definition it tries 3, 2, 1 and then 0 joins,
                // stopping at the first success.
                for (int intJoin = mst.strJoins == null ? 0 : mst.strJoins.Length; intJoin >= 0 && intRet < 0; intJoin--)
                {
                    // Select fragments must follow strSelect and come before FROM; join clauses
                    // come after the table.
                    System.Text.StringBuilder sbSql = new System.Text.StringBuilder("SELECT T.*").Append(mst.strSelect);
                    for (int i = 0; i < intJoin; i++) sbSql.Append(mst.strJoins[i][0]);
                    sbSql.Append(" FROM ").Append(mst.strTable).Append(" AS T");
                    for (int i = 0; i < intJoin; i++) sbSql.Append(mst.strJoins[i][1]);
                    // A fresh DataSet for each attempt, so a failed attempt leaves nothing behind.
                    ds = new DataSet();
                    intRet = (int)FK01.gcnnMain.ExecuteAdapter(sbSql.Append(sb).ToString(), ref ds, "MST",
                        lstPrm.ConvertAll(p => new SqlParameter(p.ParameterName, p.Value)).ToArray());
                }
                if (intRet < 0) return C_RTN_ERR;
                // If no MST table came back, an empty table is used so callers see zero rows
                // rather than null.
                dt = ds.Tables["MST"] ?? new DataTable("MST");

                //使用区分（区分のないマスタ・未設定は使用中とみなす）
                if ((enmSiyo == FK02Siyokbn.SiyoOn || enmSiyo == FK02Siyokbn.SiyoOff) && dt.Columns.Contains("SIYO_KBN"))
                {
                    int intSiyo = (int)(enmSiyo == FK02Siyokbn.SiyoOn ? FKDef.genmSiyoKbn.SiyoOn : FKDef.genmSiyoKbn.SiyoOff);
                    // Select returns an array, so removing rows inside this loop does not disturb
                    // the enumeration.
                    foreach (DataRow dr in dt.Select("ISNULL(SIYO_KBN, " + (int)FKDef.genmSiyoKbn.SiyoOn + ") <> " + intSiyo)) dt.Rows.Remove(dr);
                }
                //事業所（参照画面の初期絞込み。事業所なしの行は共通）
                if (!string.IsNullOrEmpty(usrCond.JigyouCd) && string.IsNullOrEmpty(strCd) && dt.Columns.Contains("JIGYOU_CD"))
                {
                    foreach (DataRow dr in dt.Select("ISNULL(JIGYOU_CD, '') <> '' AND JIGYOU_CD <> '" + usrCond.JigyouCd.Replace("'", "''") + "'")) dt.Rows.Remove(dr);
                }
                return C_RTN_NORMAL;
            }
            catch (Exception ex)
            {
                // Shows the message and returns -1; any exception in the read or filters ends
                // here.
                MessageBox.Show(ex.Message, "マスタ参照", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return C_RTN_ERR;
            }
        }

        /// <summary>DataRow から同名の列を構造体のフィールドへ写す</summary>
        private static T FK02_ToRec<T>(DataRow dr)
        {
            // The struct is boxed so that SetValue changes one object, which is unboxed at the
            // end.
            object obj = Activator.CreateInstance(typeof(T));
            foreach (FieldInfo fi in typeof(T).GetFields())
            {
                object val = dr.Table.Columns.Contains(fi.Name) ? dr[fi.Name] : null;
                Type typ = fi.FieldType;
                // A string field gets "" for a missing or null column; otherwise its trailing
                // padding is trimmed.
                if (typ == typeof(string)) fi.SetValue(obj, val == null || val == DBNull.Value ? "" : val.ToString().TrimEnd());
                else if (val == null || val == DBNull.Value) continue;
                else if (typ == typeof(bool)) fi.SetValue(obj, Convert.ToInt32(val) != 0);
                else if (typ.IsEnum) fi.SetValue(obj, Enum.ToObject(typ, Convert.ToInt32(val)));
                else if (typ == typeof(int) || typ == typeof(decimal)) fi.SetValue(obj, Convert.ChangeType(val, typ));
            }
            return (T)obj;
        }

        internal static gtypHin_Rec FK02_ToHin(DataRow dr)
        {
            gtypHin_Rec usrHin = FK02_ToRec<gtypHin_Rec>(dr);
            usrHin.HinCd_AccessoryList = new List<string>();
            usrHin.Sur_AccessoryList = new List<decimal>();
            // Reads up to ten numbered accessory columns and stops at the first missing column
            // number. Blank codes are skipped. For example, codes "A01", "" and "B02" give two
            // entries with their quantities.
            for (int i = 1; i <= 10 && dr.Table.Columns.Contains("HIN_CD_ACCESSORY_" + i); i++)
            {
                string strAcc = dr["HIN_CD_ACCESSORY_" + i].ToString().Trim();
                if (strAcc == "") continue;
                usrHin.HinCd_AccessoryList.Add(strAcc);
                object objSur = dr.Table.Columns.Contains("SUR_ACCESSORY_" + i) ? dr["SUR_ACCESSORY_" + i] : DBNull.Value;
                // A missing or null quantity becomes 0. A quantity is added only when its code was
                // added, which keeps the two lists the same length.
                usrHin.Sur_AccessoryList.Add(objSur == DBNull.Value ? 0m : Convert.ToDecimal(objSur));
            }
            return usrHin;
        }

        /// <summary>構造体の文字列フィールドを空文字にする</summary>
        private static void FK02_InitStr<T>(ref T usrRec) where T : struct
        {
            // Boxes the struct so the reflected writes stick, then copies it back into usrRec.
            object obj = usrRec;
            foreach (FieldInfo fi in typeof(T).GetFields())
                if (fi.FieldType == typeof(string)) fi.SetValue(obj, "");
            usrRec = (T)obj;
        }

        #endregion
    }
}
