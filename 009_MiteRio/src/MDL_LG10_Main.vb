''' <summary>
''' Runs the application as a single instance, keyed by a named mutex built from the executable's
''' folder path and assembly name with backslashes removed. If the mutex cannot be taken
''' immediately, a warning is shown and startup stops. Otherwise initialization must return zero
''' before the start is logged and the main form runs, and finalization follows when the form
''' closes. An exception's message and its innermost stack frame's method are shown in a warning
''' box, and the mutex is released only when this instance acquired it.
''' </summary>
Module MDL_LG10_Main

    Public Const C_MSGBOX_TITLE = "検査予定・実施表"            'アプリ共通のメッセージボックス表示用タイトル
    Public Const C_PG_ID = "LG10"

    '多重起動チェック用
    Private m_mutex As System.Threading.Mutex                   'Mutex

    Public m_Joken As Joken
    Public m_frmSyori As FRM_COM09_001 = Nothing
    Public m_iniKeyPrinterNm As String = "ZenkaiPrinterName"

    Public Sub Main()

        Dim w_Msg As String = ""
        Dim w_appName As String
        Dim w_canRunning As Boolean = False           '起動できる状態ならTrue
        Try
            w_canRunning = False

            'このアプリケーションの実行ファイル名を取得する
            w_appName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")

            'Mutexオブジェクトを作成する
            m_mutex = New System.Threading.Mutex(False, w_appName)
            ' A zero timeout tests ownership without waiting.
            If m_mutex.WaitOne(0, False) = False Then       'すでに起動していると判断する
                'もう起動していると判断する
                w_canRunning = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Application.Exit()
                ' Exit Sub still runs Finally, but with w_canRunning False the unowned mutex is
                ' not released and no second box appears.
                Exit Sub
            Else
                '起動できる状況
                w_canRunning = True
            End If

            '処理前に行う内容をここに記入する
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID

            '初期処理
            If FK01_Initialize(True, w_Msg) <> 0 Then
                ' The mutex was acquired by now, so Finally still releases it on this early exit.
                Exit Sub
            End If

            FK01_WriteOpeLog("起動", "")
            '帳票部品でエラーがある場合起動を非表示にするための記述
            Using frmParent As New InspectionScheduleForm
                ' A form that set Abort while being constructed is disposed without being shown.
                If frmParent.DialogResult <> DialogResult.Abort Then
                    Application.Run(frmParent)
                End If
            End Using

            '終了処理
            FK01_Finalize()

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = _
                New System.Diagnostics.StackTrace(ex).GetFrame(0)
            ' GetFrame(0) is the innermost frame of the exception's trace.
            w_Msg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ToString
        Finally
            If w_Msg <> "" Then
                MessageBox.Show(w_Msg, C_MSGBOX_TITLE, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' ReleaseMutex throws unless the calling thread owns the mutex.
            If w_canRunning = True Then
                '起動できていた場合（Mutexを解放する）
                m_mutex.ReleaseMutex()
            End If
        End Try

    End Sub

End Module
