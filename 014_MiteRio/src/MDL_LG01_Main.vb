' Program entry point: it blocks a second running copy with a named mutex, sets the program ID,
' runs the FK01 start-up routine, logs the start, shows the main form, then calls FK01_Finalize.
' The public constants and fields (status letters, display colors, m_Joken, m_frmSyori) are shared
' state for the rest of the program. Any exception is turned into text that the Finally block
' shows, and the mutex is released only when this instance acquired it.
Option Explicit On

Imports MiteRio.StockScheduleData
Imports FarPoint.Win
Imports System.Threading

Module MDL_LG01_Main

    Public Const C_MSGBOX_TITLE As String = "商品予定表"            ' メッセージタイトル


    Public Const C_STATUS_SYUKKA As String = "出"     ' ステータス
    Public Const C_STATUS_URI As String = "売"     ' ステータス
    Public Const C_STATUS_JYUZAN As String = "残"     ' ステータス
    Public Const C_STATUS_MIT As String = "見"     ' ステータス

    Public Const C_PG_ID As String = "LG01"

    Public m_Joken As Joken = Nothing
    Public m_frmSyori As FRM_COM09_001 = Nothing
    Public m_colorJyuZan As System.Drawing.Color = System.Drawing.Color.MediumVioletRed
    Public m_colorMitumori As System.Drawing.Color = System.Drawing.Color.DarkCyan
    Public m_colorYoyaku As System.Drawing.Color = System.Drawing.Color.Blue
    Public m_colorUri As System.Drawing.Color = System.Drawing.Color.Red

    Private m_mutex As Mutex
    <STAThread()>
    Public Sub Main()
        Dim strMsg As String = ""
        Dim MutexName As String
        Dim HasHandle As Boolean = False


        Try
            HasHandle = False

            ' 複数起動チェック
            MutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            ' The name joins the folder path and assembly name with backslashes removed, so copies
            ' started from different folders get different mutexes and do not block each other.
            m_mutex = New Mutex(False, MutexName)
            ' A timeout of 0 makes WaitOne return at once; False means another process already
            ' owns the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                ' すでに起動していると判断する

                HasHandle = False
                ' すでに実行中であればエラーメッセージを表示して終了
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                Exit Sub
            End If
            ' ミューテックスは閉じない
            ' 処理終了時に閉じられる

            HasHandle = True

            'ビジュアルスタイルの有効化
            Application.EnableVisualStyles()
            ' 描画モードを指定する
            Application.SetCompatibleTextRenderingDefault(False)

            ' プログラムＩＤセット
            FK01.gstrPgID = C_PG_ID

            ' 初期処理  引数はログインユーザ、メンテナンスユーザの場合はFalse
            If FK01.FK01_Initialize(True, strMsg) <> 0 Then
                ' A non-zero result skips the form and FK01_Finalize, but Finally still shows any
                ' text left in strMsg and releases the mutex.
                Exit Sub
            End If

            ' 操作ログ出力
            FK01.FK01_WriteOpeLog("起動", "")

            Using frmMain As New FRM_LG01_001
                ' If DialogResult is already Abort after construction, the message loop is never
                ' started.
                If frmMain.DialogResult <> DialogResult.Abort Then
                    Application.Run(frmMain)
                End If
            End Using

            ' 終了処理
            FK01.FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 is the method that threw, so the message names where the error arose.
            Dim trace As StackFrame = New StackTrace(ex).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & trace.GetMethod.ToString
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' ReleaseMutex throws when the caller does not own the mutex, hence the flag check.
            If HasHandle Then
                ' ミューテックスを解放する
                m_mutex.ReleaseMutex()
            End If

        End Try

    End Sub

End Module
