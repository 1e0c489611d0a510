/*
 * Starts the customer registration program (M32) and holds the static data its screen reads. Main
 * sets the program ID and initializes the shared FK01 environment, then logs the start. It then
 * shows FRM_M32_001 as the application's main window and finalizes FK01 when that window closes.
 * The class also holds permission and accounting-software flags, plus selection lists that
 * MakeList builds once, at type initialization, from "value:display name" strings. Any failure
 * message is collected in strErrMsg and shown once, from the finally block.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;

namespace MiteRio
{
    /// <summary>
    /// 得意先登録（M32）の起動
    /// </summary>
    public static class MDL_M32_Main
    {
        /// <summary>
        /// Title used for every message box this startup code shows.
        /// </summary>
        public const string C_MSGBOX_TITLE = "得意先登録";
        /// <summary>
        /// Copied into FK01.gstrPgID before FK01_Initialize runs, so initialization and the
        /// operation log see this program's ID.
        /// </summary>
        public const string C_PG_ID = "M32";

        #region "共通変数"
        //権限（画面の New で設定）
        public static bool m_kengenAdd;
        public static bool m_kengenEdt;
        public static bool m_kengenDel;

        //会計ソフト連動（補助コード列の表示）
        public static bool m_canUseYayoi;
        public static bool m_canUseBugyo_i;
        public static bool m_canUseDaijin;

        //選択リスト（値:表示名、税処理・現掛・保証請求の値は FKDef の区分）
        public static List<MstDef.gtypValList> m_listTokskSyubetu = MakeList("0:通常得意先", "1:自社");
        public static List<MstDef.gtypValList> m_listSeqSiyoKbn = MakeList("0:使用しない", "1:使用する");
        public static List<MstDef.gtypValList> m_listSekPrnFl = MakeList("0:不要", "1:標準");
        public static List<MstDef.gtypValList> m_listKngHsuFl = MakeList("0:切捨", "1:切上", "2:四捨五入");
        /// <summary>
        /// Values run 0 to 4 and then jump to 9, so code must compare by value and not by list
        /// position.
        /// </summary>
        public static List<MstDef.gtypValList> m_listTaxProcFl = MakeList("0:内税", "1:請求時外税", "2:伝票明細毎外税", "3:伝票毎外税", "4:行毎外税", "9:税計算なし");
        public static List<MstDef.gtypValList> m_listTaxGenbaBetu = MakeList("0:しない", "1:する");
        public static List<MstDef.gtypValList> m_listTaxHsuFl = MakeList("0:切捨", "1:切上", "2:四捨五入");
        /// <summary>
        /// This list starts at 1 rather than 0, so an item's position is not its value.
        /// </summary>
        public static List<MstDef.gtypValList> m_listGenkakeFl = MakeList("1:現金", "2:掛");
        public static List<MstDef.gtypValList> m_listTesuuryoFl = MakeList("0:当方", "1:先方");
        public static List<MstDef.gtypValList> m_listJidoHikiKozaFl = MakeList("0:指定しない", "1:指定する");
        public static List<MstDef.gtypValList> m_listJidoKozaSyu = MakeList("1:普通", "2:当座");
        public static List<MstDef.gtypValList> m_listHosyoSeiqFl = MakeList("0:請求しない", "1:出時", "2:入時");
        /// <summary>
        /// These three price-type lists are built separately, so each is its own List instance even
        /// though the contents are the same.
        /// </summary>
        public static List<MstDef.gtypValList> m_listTkaSyurui = MakeList("0:標準売価", "1:売価1", "2:売価2", "3:売価3", "4:売価4");
        public static List<MstDef.gtypValList> m_listTkaSyuruiRent = MakeList("0:標準売価", "1:売価1", "2:売価2", "3:売価3", "4:売価4");
        public static List<MstDef.gtypValList> m_listTkaSyuruiKihon = MakeList("0:標準売価", "1:売価1", "2:売価2", "3:売価3", "4:売価4");
        public static List<MstDef.gtypValList> m_listNhnPrnFl = MakeList("0:不要", "1:標準");
        public static List<MstDef.gtypValList> m_listKasiPrnFl = MakeList("0:不要", "1:標準");
        public static List<MstDef.gtypValList> m_listSyukkaPrnFl = MakeList("0:不要", "1:標準");
        /// <summary>
        /// Unlike m_listSeqSiyoKbn, this list has a third state, 2.
        /// </summary>
        public static List<MstDef.gtypValList> m_listSiyoKbn = MakeList("0:使用しない", "1:使用する", "2:売上停止");
        #endregion

        /// <summary>「値:表示名」の並びから選択リストを作る</summary>
        private static List<MstDef.gtypValList> MakeList(params string[] PI_Items)
        {
            // Items keep the argument order, so the list order is the order the strings were
            // written in.
            var lst = new List<MstDef.gtypValList>();
            foreach (string strItem in PI_Items)
            {
                // An item needs at least one colon: without one, strWk[1] throws
                // IndexOutOfRangeException, and because this runs from the field initializers, the
                // class fails to initialize. Text after a second colon is dropped.
                string[] strWk = strItem.Split(':');
                lst.Add(new MstDef.gtypValList { value = strWk[0], nm = strWk[1] });
            }
            return lst;
        }

        #region " メインモジュール"
        /// <summary>
        /// Windows Forms needs a single-threaded apartment on the UI thread, for example for
        /// clipboard and common dialogs.
        /// </summary>
        [STAThread]
        public static void Main()
        {
            string strErrMsg = "";
            try
            {
                // Visual styles and text rendering must be set before any window is created, which
                // is why these two calls come first.
                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);
                //初期処理
                FK01.gstrPgID = C_PG_ID;
                // A nonzero result leaves Main without running the form or FK01_Finalize. The
                // finally block still shows any message FK01_Initialize put in strErrMsg.
                if (FK01.FK01_Initialize(true, ref strErrMsg) != 0) return;
                FK01.FK01_WriteOpeLog("起動", "");
                using (var frm = new FRM_M32_001())
                {
                    // DialogResult is read before Run, so the form can cancel its own display
                    // during construction by setting Abort. The using block then disposes it.
                    if (frm.DialogResult != DialogResult.Abort) Application.Run(frm);
                }
                FK01.FK01_Finalize();
            }
            catch (Exception ex)
            {
                // Frame 0 of a new StackTrace is Main itself, so the text names Main, not the
                // method where the exception was thrown.
                strErrMsg = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ToString();
            }
            finally
            {
                // Shows a message only when one was set, either by a failed FK01_Initialize or by
                // the catch above.
                if (strErrMsg != "") MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }
        #endregion
    }
}
