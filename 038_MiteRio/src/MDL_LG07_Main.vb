''' <summary>
''' Main allows only one running copy of the program, then initializes shared services, logs
''' startup, shows RentalInquiryForm and finalizes. It claims a named mutex without waiting and
''' exits with a message if another process already holds it. The public constants, colours, m_Joken
''' and m_frmSyori are module-wide state for other code. Errors from any step are reduced to one
''' message that the Finally block shows, and the mutex is released there only if this process
''' acquired it.
''' </summary>
Module MDL_LG07_Main

    ''' <summary>
    ''' MsgBoxタイトル文字定数
    ''' </summary>
    Public Const C_MSGBOX_TITLE As String = "貸出照会"

    ''' <summary>
    ''' プログラムID
    ''' </summary>
    Public Const C_PG_ID As String = "LG07"

    ''' <summary>
    ''' ｽﾃｰﾀｽ
    ''' </summary>
    Public Const C_STATUS_MITUMORI As String = "見積"
    Public Const C_STATUS_JYUZAN As String = "受残"
    Public Const C_STATUS_KASI As String = "貸中"
    Public Const C_STATUS_SUMI As String = "返済"

    ''' <summary>
    ''' アプリケーションの二重起動を禁止するmutex
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

    ''' <summary>
    ''' 検索条件引数保持用
    ''' </summary>
    Public m_Joken As RentalDataModule.Joken

    ''' <summary>
    ''' コールバック用 mmodal form        
    ''' </summary>
    Public m_frmSyori As ProgressDialog = Nothing

    ''' <summary>
    ''' 見積の色
    ''' </summary>
    Public m_colorMitumori As System.Drawing.Color = System.Drawing.Color.Green

    ''' <summary>
    ''' 予約の色
    ''' </summary>
    Public m_colorYoyaku As System.Drawing.Color = System.Drawing.Color.Purple

    ''' <summary>
    ''' 受残の色
    ''' </summary>
    Public m_colorJyuZan As System.Drawing.Color = System.Drawing.Color.Black

    ''' <summary>
    ''' 貸中の色
    ''' </summary>
    Public m_colorKasi As System.Drawing.Color = System.Drawing.Color.Blue

    ''' <summary>
    ''' 返済の色
    ''' </summary>
    Public m_colorSumi As System.Drawing.Color = System.Drawing.Color.Red


    ''' <summary>
    ''' Sub Main
    ''' </summary>
    <STAThread>
    Public Sub Main()

        Dim strErrMsg As String = "" ' エラーメッセージ
        Dim strMutexName As String   ' Mutexオブジェクト名称
        Dim blnMutex As Boolean = False

        Try
            ' アプリケーションの多重起動を禁止する
            blnMutex = False

            ' Backslashes are removed because Windows treats them as namespace separators in mutex
            ' names; for example, a folder of C:\Tools\App and an assembly named X give
            ' "C:ToolsAppX.exe", so copies started from other folders get their own mutex.
            strMutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")

            m_mutex = New System.Threading.Mutex(False, strMutexName)

            ' A zero timeout makes WaitOne return at once: False means another process owns the
            ' mutex.
            If Not m_mutex.WaitOne(0, False) Then
                blnMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
            Else
                blnMutex = True

                ' 処理実行
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                ' 初期処理
                gstrPgID = C_PG_ID
                ' A nonzero result makes Exit Try jump to Finally, skipping the startup log, the
                ' form and FK01_Finalize, while still releasing the mutex.
                If FK01_Initialize(True, strErrMsg) <> 0 Then
                    Exit Try
                End If
                FK01_WriteOpeLog("起動", "")

                ' メイン画面をアクティブにする
                Using frm As New RentalInquiryForm
                    ' The form can set Abort during construction to cancel the launch, and Using
                    ' disposes it either way.
                    If frm.DialogResult <> DialogResult.Abort Then
                        Application.Run(frm)
                    End If
                End Using

                ' 終了処理
                FK01_Finalize()

            End If

        Catch ex As Exception
            ' エラー情報を取得する
            Dim currentStack As New Diagnostics.StackTrace(ex)
            ' Frame 0 of the exception's own trace is the method that threw, and its signature is
            ' appended to the message.
            Dim currentMethod As Diagnostics.StackFrame = currentStack.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & currentMethod.GetMethod.ToString()

        Finally
            ' エラーメッセージがあればメッセージボックス表示
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' mutexを開放する
            If blnMutex = True Then
                ' ReleaseMutex throws if this thread does not own the mutex, so blnMutex guards
                ' it.
                m_mutex.ReleaseMutex()
            End If

        End Try

    End Sub

End Module
