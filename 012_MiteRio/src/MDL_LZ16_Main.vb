''' <summary>
''' Runs the LZ16 program as a single instance: a named mutex built from the executable path blocks
''' a second copy, then initialization, a start log entry, the main form and finalization run in
''' order. Errors become a message shown in Finally, which releases the mutex only if this process
''' acquired it.
''' </summary>
Module MDL_LZ16_Main
    Public Const C_MSGBOX_TITLE As String = "稼働率回収率表"
    Public Const C_PG_ID As String = "LZ16"

    Public m_Joken As Joken = New Joken           '画面検索条件

    Private m_mutex As Threading.Mutex

#Region " メインモジュール"
    <STAThread()> _
    Public Sub Main()
        Dim strErrMsg As String = ""
        Dim blnInstance As Boolean = False

        Try
            '多重起動のチェック
            m_mutex = New Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A wait of 0 only tests the mutex, and False means another process owns it.
            If m_mutex.WaitOne(0, False) = False Then
                Call MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' blnInstance stays False, so Finally does not release a mutex this process does
                ' not own.
                Exit Try
            End If
            blnInstance = True
            Call Application.EnableVisualStyles()
            Call Application.SetCompatibleTextRenderingDefault(False)
            '初期処理
            gstrPgID = C_PG_ID
            ' On failure, the log entry and FK01_Finalize are skipped, and strErrMsg is shown in
            ' Finally.
            If FK01_Initialize(True, strErrMsg) <> 0 Then
                Exit Try
            End If
            Call FK01_WriteOpeLog("起動", "")
            Using frmList As New FRM_LZ16_001
                If frmList.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(frmList)
                End If
            End Using
            Call FK01_Finalize()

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
