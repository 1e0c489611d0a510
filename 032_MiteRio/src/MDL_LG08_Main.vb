Option Explicit On

Module MDL_LG08_Main
    ''' <summary>
    ''' Used as the title of every message box and of the form.
    ''' </summary>
    Public Const C_MSGBOX_TITLE As String = "現場別入出庫履歴"
    ''' <summary>
    ''' Copied into gstrPgID before FK01_Initialize, and the form registers itself under that ID.
    ''' </summary>
    Public Const C_PG_ID As String = "LG08"

    ''' <summary>
    ''' Shared by the form. GetJoken refills it from the screen before each search.
    ''' </summary>
    Public m_Joken As MDL_LG08_001.Joken          '画面検索条件
    Public m_frmSyori As FRM_COM09_001 = Nothing    '処理中画面

    ''' <summary>
    ''' Held in a field so the mutex lives as long as Main runs.
    ''' </summary>
    Private m_mutex As Threading.Mutex

#Region " メインモジュール"
    <STAThread()> _
    Public Sub Main()
        Dim strErrMsg As String = ""
        Dim blnInstance As Boolean = False

        Try
            '多重起動のチェック
            m_mutex = New Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' WaitOne(0) does not wait: it fails at once if another instance already owns the
            ' mutex.
            If m_mutex.WaitOne(0, False) = False Then
                Call MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Call Application.Exit()
            Else
                ' Set only after the mutex is owned, so Finally releases it only in the instance
                ' that holds it.
                blnInstance = True
                'プロセス起動
                Call Application.EnableVisualStyles()
                Call Application.SetCompatibleTextRenderingDefault(False)
                '初期処理
                gstrPgID = C_PG_ID
                If FK01_Initialize(True, strErrMsg) <> 0 Then
                    Exit Try
                End If
                Call FK01_WriteOpeLog("起動", "")
                Using frmMain As New FRM_LG08_001
                    ' The constructor sets Abort when it fails, and then the message loop is never
                    ' started.
                    If frmMain.DialogResult <> DialogResult.Abort Then
                        Call Application.Run(frmMain)
                    End If
                End Using
                ' Reached only on the normal path. It is not reached after a failed
                ' FK01_Initialize or an exception.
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
                Call m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub
#End Region

End Module
