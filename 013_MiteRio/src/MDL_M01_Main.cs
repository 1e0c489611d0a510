/*
 * Starts the tax rate form. A named mutex allows only one running copy, and FK01 is initialized
 * before the form is shown. The start is logged and FK01 is finalized once the form closes. An
 * error message is shown in the finally block, and the mutex is released only if this process
 * acquired it.
 */
using System;
using System.Diagnostics;
using System.Threading;
using System.Windows.Forms;

namespace MiteRio
{
    /// <summary>
    /// 消費税率登録（M01）の起動
    /// </summary>
    public static class MDL_M01_Main
    {
        public const string C_MSGBOX_TITLE = "消費税率登録";
        public const string C_PG_ID = "M01";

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
                string strInstanceName = (Application.StartupPath + "FkHb_M01.exe").Replace("\\", "");
                // Backslashes are removed from the mutex name because a backslash there marks a
                // kernel namespace prefix.
                m_mutex = new Mutex(false, strInstanceName);
                // WaitOne(0) returns at once; false means another process already holds the mutex.
                if (!m_mutex.WaitOne(0, false))
                {
                    MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
                blnInstance = true;
                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);
                //初期処理
                FK01.gstrPgID = C_PG_ID;
                // A non-zero result stops start-up, and the finally block shows strErrMsg.
                if (FK01.FK01_Initialize(true, ref strErrMsg) != 0) return;
                FK01.FK01_WriteOpeLog("起動", "");
                using (var frm = new FRM_M01_001())
                {
                    // The form is run only when its DialogResult is not Abort.
                    if (frm.DialogResult != DialogResult.Abort) Application.Run(frm);
                }
                FK01.FK01_Finalize();
            }
            catch (Exception ex)
            {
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
