' Entry point of the DL10 program. A named mutex allows only one running copy; FK01_Initialize
' prepares the shared environment, the start is logged, and the FRM_DL10_001 menu then runs as the
' application's main form until FK01_Finalize. The module also holds the state DeliveryNoteReport
' shares: m_Joken, m_dtDenpyo and m_dtPrintOn_Kasi. Any error message is shown in Finally, and the
' mutex is released only if it was acquired.
Imports System.Environment

Module MDL_DL10_Main


    Public Const C_MSGBOX_TITLE As String = "貸渡書"
    Public Const C_PG_ID As String = "DL10"
    Private m_mutex As System.Threading.Mutex

    Public m_dtDenpyo As DataTable                  '実行クエリ結果（伝票データ）
    Public m_dtPrintOn_Kasi As DataTable            '印刷対象伝票（貸渡書）（DEN_FL=1更新用）

    Public m_Joken As DeliveryNoteReport.Joken

    Public m_frmSyori As FRM_COM09_001 = Nothing

    '帳票設定
    Public m_DocmentNm As String = "貸渡書"
    Public m_shtNmArr As String = "貸渡書"
    Public m_pageRowArr As Integer = 76
    Public m_meisaiCntArr As Integer = 7

#Region "Mainモジュール"
    <STAThread()>
    Public Sub Main()
        Dim strMsg As String = ""
        Dim strMutexNm As String
        Dim bolMutexEnabled As Boolean = False

        Try
            bolMutexEnabled = False
            '二重起動チェック
            strMutexNm = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, strMutexNm)
            If m_mutex.WaitOne(0, False) = False Then
                bolMutexEnabled = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Application.Exit()
                Exit Sub
            End If
            bolMutexEnabled = True

            'Windows のビジュアル スタイルを有効にする
            Application.EnableVisualStyles()
            'コントロールの既定のフォントを使用するように設定します
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID

            If FK01_Initialize(True, strMsg) <> 0 Then Exit Try '初期処理失敗

            '操作ログ出力
            Call FK01_WriteOpeLog("起動", "")

            'メニュー画面の起動
            Using frmMenu As New FRM_DL10_001
                ' A menu form whose DialogResult is already Abort after construction is disposed
                ' without being shown.
                If frmMenu.DialogResult <> Windows.Forms.DialogResult.Abort Then
                    Application.Run(frmMenu)
                End If
            End Using

            Call FK01_Finalize()

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace(ex)).GetFrame(0)
            strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod.ToString
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If bolMutexEnabled = True Then
                m_mutex.ReleaseMutex()
            End If
        End Try

    End Sub
#End Region

End Module
