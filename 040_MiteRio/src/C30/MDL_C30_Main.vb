Namespace MiteRio
Module MDL_C30_Main
    Public Const C_MSGBOX_TITLE As String = "ﾃﾞｰﾀ削除"
    Public Const C_PG_ID As String = "C30"

    ''' <summary>削除締日 (yyyyMMdd)。この日付以前の伝票を削除する</summary>
    Public m_DelSetlYmd As String = ""

    Private m_mutex As Threading.Mutex

    #Region " メインモジュール"
    <STAThread()> _
    Public Sub Main()
        Dim strErrMsg As String = ""
        Dim strInstanceName As String
        Dim blnInstance As Boolean = False

        Try
            '多重起動のチェック
            blnInstance = False
            ' Backslash is reserved in named kernel objects, so it is removed. Example: "C:\Apps"
            ' with assembly "X" gives "C:AppsX.exe". Copies started from different folders get
            ' different names and can run together.
            strInstanceName = Replace(Global.My.Application.Info.DirectoryPath & Global.My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New Threading.Mutex(False, strInstanceName)
            ' A wait of 0 only tests the mutex. False means another process owns it.
            If m_mutex.WaitOne(0, False) = False Then
                ' blnInstance stays False so that Finally does not release a mutex this process
                ' does not own, which would throw.
                blnInstance = False
                Call MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Call Application.Exit()
            Else
                blnInstance = True
                'プロセス起動
                Call Application.EnableVisualStyles()
                'コントロールにテキストを描画するとき、既定でGDI+テキストレンダリングエンジンを使用します
                Call Application.SetCompatibleTextRenderingDefault(False)
                '初期処理
                gstrPgID = C_PG_ID
                ' Visual styles and text rendering are set above before any form exists.
                ' SetCompatibleTextRenderingDefault throws once a window has been created. If
                ' initialization fails, the log and Finalize are skipped, but the mutex is still
                ' released.
                If FK01_Initialize(True, strErrMsg) <> 0 Then
                    Exit Try
                End If
                Call FK01_WriteOpeLog("起動", "")
                Using frmList As New FRM_C30_001
                    ' A form whose DialogResult is already Abort is not shown, but FK01_Finalize
                    ' still runs.
                    If frmList.DialogResult <> DialogResult.Abort Then
                        Call Application.Run(frmList)
                    End If
                End Using
                Call FK01_Finalize()
            End If

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace(ex)).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ToString
        Finally
            If strErrMsg <> "" Then
                Call MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If blnInstance Then
                ' ReleaseMutex must be called on the thread that acquired it, which is the STA
                ' thread running Main.
                Call m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub
#End Region

End Module
End Namespace
