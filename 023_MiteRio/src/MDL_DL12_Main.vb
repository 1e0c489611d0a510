' Starts the return-slip program. It blocks a second instance with a named mutex, runs the common
' initialization, shows ReturnSlipListForm, finalizes, and shows any error message at the end. The
' public fields hold state shared with the query module, such as the search conditions in m_Joken
' and the slip list in m_dtDenpyo.
Imports System.Data.SqlClient
Imports CASTCommon
Imports FarPoint
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Input
Imports FKCOM

Module MDL_DL12_Main
    ''' <summary>
    ''' Held for the whole run and released in the Finally block of Main, and only by the instance
    ''' that acquired it.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

	''' <summary>メッセージボックスタイトル</summary>
	Public Const C_MSGBOX_TITLE As String = "返却書"
	''' <summary>自画面チャレンジシート格納のプログラムID</summary>
	Public Const C_PG_ID As String = "DL12"
	''' <summary>条件項目</summary>
    Public m_Joken As MDL_DL12_001.Joken = New MDL_DL12_001.Joken
	''' <summary>手動用プリンタ</summary>
    Public m_iniKeyPrinterNm() As String = {"ZenkaiPrinterName"}
	''' <summary>帳票名（タイトル）</summary>
	Public m_DocmentNm As String = "返却書"
	''' <summary>データテーブル</summary>
    Public m_dtDenpyo As DataTable
	''' <summary>シート名</summary>
	Public m_shtNm As String
    Public m_dtPrintOn As DataTable
    ''' <summary>伝票1枚あたりの行数</summary>
	Public m_pageRowArr As Integer = 76
	''' <summary>伝票1ページあたりの明細数</summary>
	Public m_meisaiCntArr As Integer = 14 '２行で１明細なので / 2
	''' <summary>処理中画面ハンドル</summary>
	Public m_frmSyori As FRM_COM09_001 = Nothing

    ''' <summary>
    ''' メイン制御
    ''' </summary>
    <STAThread()>
    Public Sub Main()
        Dim strErrMsg As String = ""
        '---------------------------------------------------------------------------
        '多重起動防止用mutexを宣言
        Dim isExecute As Boolean
        Dim mutexName As String

        Try
            isExecute = False
            'mutexNameにアプリケーションパスの区切り文字を取り除いた文字列を指定
            mutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            'Mutexオブジェクトを作成する
            m_mutex = New System.Threading.Mutex(False, mutexName)
            ' A zero timeout returns at once; False means another process holds the mutex, so this
            ' one stops without owning it.
            If m_mutex.WaitOne(0, False) = False Then
                isExecute = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                System.Windows.Forms.Application.Exit()
                Exit Sub
            End If
            ' Set only after the mutex is owned, because ReleaseMutex throws when called by a
            ' thread that does not own it.
            isExecute = True
            '---------------------------------------------------------------------------
            '-----------------------------------------
            ' アプリケーション共通設定
            '-----------------------------------------
            System.Windows.Forms.Application.EnableVisualStyles()
            System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)

            '-----------------------------------------
            ' 自プログラムID設定（この１行は場所移動不可） 
            '-----------------------------------------
            gstrPgID = C_PG_ID

            '-----------------------------------------
            ' 初期処理
            '-----------------------------------------
            If FK01_Initialize(True, strErrMsg) <> 0 Then
                ' On failure strErrMsg carries the reason, and the log, form and finalization
                ' steps are skipped; the message is shown in Finally.
                Exit Try
            End If

            '-----------------------------------------
            ' 操作ログ出力（起動）
            '-----------------------------------------
            FK01_WriteOpeLog("起動", "")

            '-----------------------------------------
            ' メイン画面表示
            '-----------------------------------------
            Using frm As New ReturnSlipListForm
                ' A form whose DialogResult is already Abort after construction is not run.
                If frm.DialogResult <> System.Windows.Forms.DialogResult.Abort Then System.Windows.Forms.Application.Run(frm)
            End Using

            '-----------------------------------------
            ' 終了処理
            '-----------------------------------------
            FK01_Finalize()

        Catch ex As Exception

            '-----------------------------------------
            ' 予期せぬエラー補足
            '-----------------------------------------
            Dim stkFrame As System.Diagnostics.StackFrame
            ' Frame 0 of the exception's own trace is where it was thrown, so the message names
            ' that method.
            stkFrame = New System.Diagnostics.StackTrace(ex).GetFrame(0) 'エラーの発生個所をフレーム0で取得
            '-----------------------------------------
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                & stkFrame.GetMethod.ToString

        Finally
            ' Covers both initialization failures and unexpected exceptions, since both leave
            ' strErrMsg non-empty.
            If strErrMsg <> "" Then
                '-----------------------------------------
                ' メッセージ表示
                '-----------------------------------------
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If isExecute = True Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub
End Module
