//------------------------------------------------------------------------------------------------------------
// MDL_C15_Main : 運用設定 (C15) の起動
//------------------------------------------------------------------------------------------------------------
using System;
using System.Diagnostics;
using System.Threading;
using System.Windows.Forms;

namespace MiteRio
{
    static class MDL_C15_Main
    {
        public const string C_MSGBOX_TITLE = "運用設定";
        public const string C_PG_ID = "C15";

        /// <summary>
        /// Held in a static field so the mutex stays referenced for the whole run of the form, not
        /// just a local scope.
        /// </summary>
        private static Mutex m_mutex;

        #region メインモジュール
        [STAThread]
        public static void Main()
        {
            string strErrMsg = "";
            bool blnInstance = false;

            try
            {
                //多重起動のチェック (ミューテックス名に \ は使えないので除く)
                string strInstanceName = (Application.StartupPath + "FkHb_" + C_PG_ID + ".exe").Replace("\\", "");
                // The name includes the startup folder, so copies installed in different folders
                // do not block each other.
                m_mutex = new Mutex(false, strInstanceName);
                // A timeout of 0 returns at once: false means another process already owns the
                // mutex.
                if (!m_mutex.WaitOne(0, false))
                {
                    MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    Application.Exit();
                    return;
                }
                // Set only once ownership is taken, so the finally block releases only a mutex
                // this process holds.
                blnInstance = true;
                //プロセス起動
                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);
                //初期処理
                FK01.gstrPgID = C_PG_ID;
                // On failure the message set through strErrMsg is shown by the finally block, and
                // FK01_Finalize is not called.
                if (FK01.FK01_Initialize(true, ref strErrMsg) != 0) return;
                FK01.FK01_WriteOpeLog("起動", "");
                using (FRM_C15_001 frm = new FRM_C15_001())
                {
                    // If the form's constructor set DialogResult to Abort, the form is never
                    // shown, but finalization still runs.
                    if (frm.DialogResult != DialogResult.Abort) Application.Run(frm);
                }
                FK01.FK01_Finalize();
            }
            catch (Exception ex)
            {
                // Frame 0 is Main itself, so the message names Main rather than where the
                // exception was thrown.
                StackFrame st = new StackTrace().GetFrame(0);
                strErrMsg = ex.Message + "\r\n\r\n" + st.GetMethod().ToString();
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
