''' <summary>
''' Starts the LU05 program. It takes a named system mutex so only one instance runs, turns on
''' visual styles, runs the common FK01 initialization and logs the start. It then runs
''' ReturnListForm as the message loop and calls FK01_Finalize once the form closes. Errors are
''' gathered into one message shown in the Finally block, and the mutex is released only if this
''' instance acquired it.
''' </summary>
Module MDL_LU05_Main

#Region "定数"
    Public Const C_MSGBOX_TITLE As String = "返却一覧表"
    Public Const ProgramId As String = "LU05"
#End Region

#Region "変数"
    ''' <summary>
    ''' Kept in a field so the mutex stays held for as long as Main is running.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

    ''' <summary>
    ''' Module-level so ReturnListQueries reads the same filter and sort settings when it builds its
    ''' SQL.
    ''' </summary>
    Public m_Joken As ReturnListQueries.Joken
    Public m_frmSyori As ProgressDialog

    ''' ***************************************************************************
    ''' <summary>
    ''' メイン処理(メニューから呼ばれる)
    ''' </summary>
    ''' ***************************************************************************
    Public Sub Main()
        Dim strErr As String = ""
        Dim bolMutex As Boolean = False

        Try
            '二重起動を回避
            bolMutex = False
            ' Directory path plus executable name with backslashes removed. For example, C:\X with
            ' Y.exe gives C:XY.exe.
            Dim strMutexName As String = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, strMutexName)

            ' WaitOne(0) tests without waiting; False means another process already holds the
            ' mutex.
            If m_mutex.WaitOne(0, False) = False Then
                bolMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                Exit Sub
            End If

            bolMutex = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            '--------------------------------------------------------

            gstrPgID = ProgramId

            '共通処理呼出し
            If FK01_Initialize(True, strErr) <> 0 Then Exit Sub

            FK01_WriteOpeLog("起動", "")

            '画面表示
            Using frm As New ReturnListForm
                ' A form whose DialogResult is already Abort is never run.
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                End If
            End Using

            '共通処理呼出し
            FK01_Finalize()

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace(ex)).GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ToString
        Finally

            If strErr <> "" Then
                MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' bolMutex becomes True only after WaitOne succeeds, so a rejected second instance
            ' never releases a mutex it does not own.
            If bolMutex = True Then m_mutex.ReleaseMutex()

        End Try
    End Sub
#End Region

End Module
