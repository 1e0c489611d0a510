/*
 * Startup and shared state for quote entry. Main allows one running instance per install folder by
 * holding a named mutex. It then initialises the common FK01 module, logs the start and resets
 * g_Settei to its defaults. It runs the main form unless the form's constructor marked it Abort.
 * Any error message, from initialisation or an exception, is shown once in the finally block,
 * which also releases the mutex if it was acquired. g_Settei and g_TotalByZeirit are static and
 * read and written by other forms; FRM_D01_005 edits g_Settei in place.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Threading;
using System.Windows.Forms;

namespace MiteRio
{
    /// <summary>
    /// 見積入力（D01）の起動と共有データ
    /// </summary>
    public static class MDL_Main
    {
        public const string C_MSGBOX_TITLE = "見積入力";
        public const string C_PG_ID = "D01";

        /// <summary>伝票移動の方向</summary>
        public enum denState : int
        {
            ZenDenpyo,
            AtoDenpyo
        }

        /// <summary>伝票設定（表示・機能・共通）</summary>
        public struct typSettei
        {
            /// <summary>
            /// Each name list pairs by index with the value list that follows it, so the two must
            /// stay the same length.
            /// </summary>
            public List<string> Hyoji_ItemName;
            public List<bool> Hyoji_ItemValue;
            public List<string> Kinou_ItemName;
            public List<bool> Kinou_ItemValue;
            public List<string> KinouCom_ItemName;
            public List<bool> KinouCom_ItemValue;
            public float FromFontSize;

            /// <summary>項目名を並べ、値はすべて表示・有効にする</summary>
            public void Initialize()
            {
                Hyoji_ItemName = new List<string> { "Hyoji_HosyoFromFl", "Hyoji_TokskTno", "Hyoji_Gotantou", "Hyoji_Kenmei", "Hyoji_Tekiyou", "Hyoji_Memo",
                    "Hyoji_Torihiki", "Hyoji_YukoKigen", "Hyoji_NounyuKigen", "Hyoji_MitKin", "Hyoji_GenkaKin", "Hyoji_SizaiKin", "Hyoji_KoujiKin",
                    "Hyoji_SonotaKin", "Hyoji_Arari", "Hyoji_15", "Hyoji_16", "Hyoji_17", "Hyoji_18", "Hyoji_Sirsk", "Hyoji_20", "Hyoji_21" };
                // new bool[n] fills the list with false, and the next loop turns every display
                // item on.
                Hyoji_ItemValue = new List<bool>(new bool[Hyoji_ItemName.Count]);
                for (int i = 0; i < Hyoji_ItemValue.Count; i++) Hyoji_ItemValue[i] = true;
                Kinou_ItemName = new List<string> { "Kinou_Sokuden_Mit" };
                // Feature and common-feature options start switched off.
                Kinou_ItemValue = new List<bool> { false };
                KinouCom_ItemName = new List<string> { "KinouCom_DenNoNyuryoku" };
                KinouCom_ItemValue = new List<bool> { false };
                FromFontSize = 0;
            }
        }

        /// <summary>
        /// A struct whose lists stay null until Initialize runs; Main calls it before the main form
        /// is created.
        /// </summary>
        public static typSettei g_Settei;
        /// <summary>税率ごとの合計</summary>
        public static List<FKDef.gtypTotalByZeirit> g_TotalByZeirit = new List<FKDef.gtypTotalByZeirit>();

        /// <summary>
        /// Kept in a static field so the same mutex object is released in finally.
        /// </summary>
        private static Mutex m_mutex;

        #region " メインモジュール"
        [STAThread]
        public static void Main()
        {
            string strErrMsg = "";
            bool blnInstance = false;
            try
            {
                //多重起動のチェック
                string strInstanceName = (Application.StartupPath + "FkHb_D01.exe").Replace("\\", "");
                m_mutex = new Mutex(false, strInstanceName);
                // A zero timeout returns at once; false means another process already owns the
                // mutex.
                if (!m_mutex.WaitOne(0, false))
                {
                    MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
                // Set only after the mutex is owned, so finally releases it only in that case.
                blnInstance = true;
                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);
                //初期処理
                FK01.gstrPgID = C_PG_ID;
                // On failure this returns early; finally still shows any message that
                // FK01_Initialize put into strErrMsg.
                if (FK01.FK01_Initialize(true, ref strErrMsg) != 0) return;
                FK01.FK01_WriteOpeLog("起動", "");
                g_Settei.Initialize();
                using (var frm = new FRM_D01_001())
                {
                    // The constructor can set DialogResult to Abort to cancel startup before the
                    // message loop starts.
                    if (frm.DialogResult != DialogResult.Abort) Application.Run(frm);
                }
                // Reached only when the form's message loop ends normally, not after an exception.
                FK01.FK01_Finalize();
            }
            catch (Exception ex)
            {
                // Frame 0 of a new StackTrace is Main itself, so the message names this method,
                // not the place the exception was thrown.
                strErrMsg = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ToString();
            }
            finally
            {
                if (strErrMsg != "") MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                if (blnInstance) m_mutex.ReleaseMutex();
            }
        }
        #endregion
    }
}
