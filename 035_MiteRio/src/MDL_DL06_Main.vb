' Starts the shipping-instruction program as a single instance. A named mutex built from the
' executable path blocks a second launch; then the shared framework is initialised, startup is
' logged, and FRM_DL06_001 runs until it is closed. Any exception is shown in a message box, and
' Finally releases the mutex only if this process acquired it.
Option Strict On
Option Explicit On

Imports System.Threading
Imports FKDef

Module MDL_DL06_Main
    Public Const C_MSGBOX_TITLE As String = "出荷指示書"
    Public Const C_PG_ID As String = "DL06"

    ''' <summary>二重起動禁止用ミューテックス</summary>
    Private m_mutex As System.Threading.Mutex

    ''' <summary>帳票データ</summary>
    Public m_dtDenpyo As DataTable

    ''' <summary>発行済Updateデータ</summary>
    Public m_dtPrintOn_Kasi As DataTable

    ''' <summary>メイン画面上部の条件</summary>
    Public m_Joken As MDL_DL06_001.Joken

    ''' <summary>進捗画面のウィンドウクラス</summary>
    Public m_frmSyori As FRM_COM09_001 = Nothing


    ''' <summary>シート名</summary>
    Public m_shtNmArr As String = "出荷指示書"
    ''' <summary>シート1（ページ）最大行数</summary>
    Public m_pageRowArr As Integer = 37
    ''' <summary>明細数1（ページ内の）</summary>
    Public m_meisaiCntArr As Integer = 13

    ''' <summary>文書の名前</summary>
    ''' <remarks>未設定の時の文書名</remarks>
    Public m_DocmentNm As String = "出荷指示書"


    ''' <summary>
    ''' アプリケーションの開始位置
    ''' </summary>
    <STAThread()>
    Sub Main()
        Dim w_ErrMsg As String = ""

        Dim strProcName As String
        Dim blnMutex As Boolean = False

        Try
            '二重起動チェック
            blnMutex = False
            ' Backslashes are removed because mutex names reserve them as a namespace separator;
            ' for example, directory C:\Tools and assembly App give "C:ToolsApp.exe".
            strProcName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, strProcName)
            ' A zero timeout returns at once; False means another process already holds the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                blnMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                Exit Sub
            End If
            blnMutex = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            'プログラムＩＤ設定
            gstrPgID = C_PG_ID


            ' On failure the program ends; Finally shows any message returned in w_ErrMsg and
            ' releases the mutex.
            If FK01_Initialize(True, w_ErrMsg) <> 0 Then
                Exit Sub
            End If

            FK01_WriteOpeLog("起動", "")


            Using frmMenu As New FRM_DL06_001
                ' An Abort result set while the form was being created skips Application.Run
                ' entirely.
                If frmMenu.DialogResult = Windows.Forms.DialogResult.Abort Then
                    'initializeで異常終了してる。何もしないで終了。
                Else
                    Application.Run(frmMenu)
                End If
            End Using

            ' Skipped when an exception escapes the form.
            FK01_Finalize()

        Catch ex As Exception
            ' StackTrace(ex) makes frame 0 the method where the exception was thrown.
            Dim objStack As New System.Diagnostics.StackTrace(ex)
            Dim objFrame As System.Diagnostics.StackFrame = objStack.GetFrame(0)
            w_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ToString

        Finally
            If w_ErrMsg <> "" Then
                MessageBox.Show(w_ErrMsg, C_MSGBOX_TITLE, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If blnMutex = True Then
                'ミューテックスの解放
                m_mutex.ReleaseMutex()
            End If

        End Try
    End Sub
End Module
