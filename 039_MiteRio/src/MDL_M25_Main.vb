''' <summary>
''' Starts the holiday calendar program as a single instance. It builds a named mutex from the
''' executable's folder and file name, with backslashes removed because a backslash in a mutex name
''' marks a namespace. It tries to take the mutex without waiting, and a second copy that fails
''' shows a warning and quits. Once FK01_Initialize returns 0 and the start is logged,
''' HolidayCalendarForm runs as the main window, unless its DialogResult is already Abort after
''' construction, in which case it is disposed unshown. Finally shows any non-empty LogMsg and
''' releases the mutex only when this instance acquired it.
''' </summary>
Module MDL_M25_Main
    Public Const C_MSGBOX_TITLE As String = "休止日カレンダー"
    Public Const ProgramId As String = "M25"

    Private m_mutex As System.Threading.Mutex

    Public m_kengenHyj As Boolean                   '閲覧権限 TRUE:閲覧権限あり
    Public m_kengenUpd As Boolean                   '更新権限 TRUE:更新権限あり

    Public Sub Main()
        Dim LogMsg As String = ""
        Const FCNAME As String = "M25_HOLIDAY.MDL_M25_Main.Main"
        Dim mutexName As String
        Dim mtxCreated As Boolean = False

        Try
            mtxCreated = False
            mutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")

            '多重起動の防止
            '同じミューテックス名を持っていたら、起動しているものとする
            m_mutex = New System.Threading.Mutex(False, mutexName)
            If Not m_mutex.WaitOne(0, False) Then
                mtxCreated = False

                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                Exit Sub
            End If
            mtxCreated = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)


            gstrPgID = ProgramId


            If FK01_Initialize(True, LogMsg) <> 0 Then
                Exit Sub
            End If


            FK01_WriteOpeLog("起動", "")


            Dim fm As HolidayCalendarForm

            fm = New HolidayCalendarForm
            If fm.DialogResult = DialogResult.Abort Then
                fm.Dispose()
            Else
                Application.Run(fm)
            End If
            FK01_Finalize()

            Exit Sub

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace(ex).GetFrame(0)
            LogMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ToString
        Finally
            If LogMsg <> "" Then
                MessageBox.Show(LogMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If mtxCreated = True Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub
End Module
