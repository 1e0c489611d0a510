' Serves as the program entry point: it allows only one running copy per executable path, using a
' named mutex, then initializes the shared FK01 environment, logs the start and runs the main form
' as the message loop. Any exception is turned into a message that the Finally block shows, and
' that block releases the mutex only if this process acquired it.
Option Strict Off
Option Explicit On
Imports FK01

Module MDL_LG09_Main
    '*************************************************************************************
    '　機能：  商品交換リスト MDL_LG09_Main
    '*************************************************************************************

    Public Const C_MSGBOX_TITLE As String = "商品交換リスト"    'メッセージボックスタイトル用
    Public Const C_PG_ID As String = "LG09"   '処理中表示テキスト用

    Private m_mutex As System.Threading.Mutex   '多重起動抑止用

    Public m_Joken As MDL_LG09_001.Joken     '抽出条件構造体クラス
    Public m_frmSyori As FRM_COM09_001


    Public m_iniKeyPrinterNm As String = "ZenkaiPrinterName"

    <STAThread()>
    Sub Main()

        Dim Ret As Integer
        Dim strErrMsg As String = ""
        '---多重起動抑止用に下記追加 --start--
        Dim AppName As String
        Dim blnMutex As Boolean = False

        Try
            blnMutex = False
            ' Backslashes are stripped because Windows treats a backslash in a mutex name as a
            ' namespace separator, so copies started from different folders get different names.
            AppName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            ' Mutex オブジェクトを作成する
            m_mutex = New System.Threading.Mutex(False, AppName)
            ' ほかのアプリケーションがミューテックスを所有している場合、
            'ここで終了
            If Not m_mutex.WaitOne(0, False) Then
                blnMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                Exit Sub
            End If
            ' Set only after WaitOne succeeds, so Finally never calls ReleaseMutex on a mutex this
            ' thread does not own, which would throw.
            blnMutex = True
            '---多重起動抑止用に下記追加 --end--
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            '初期処理
            gstrPgID = C_PG_ID
            Ret = FK01_Initialize(True, strErrMsg)
            If Ret <> 0 Then
                ' Exit Sub still runs Finally, releasing the mutex, but skips FK01_Finalize.
                Exit Sub
            End If

            '操作ログ書込 
            FK01_WriteOpeLog("起動", "")

            'メイン処理実行
            Using frm As New FRM_LG09_001
                ' A form that marks itself Abort while being constructed is disposed without ever
                ' being shown.
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                End If
            End Using

            FK01_Finalize()
        Catch ex As Exception
            ' Adds the method from the innermost stack frame, where the exception was thrown.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace(ex).GetFrame(0).GetMethod().ToString()
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If blnMutex Then m_mutex.ReleaseMutex()
        End Try
    End Sub
End Module
