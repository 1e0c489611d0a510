Option Explicit On
Option Strict On

Module MDL_LG06_Main
    Public Const C_MSGBOX_TITLE As String = "貸渡実績報告書"
    Public Const C_PG_ID As String = "LG06"

    ''' <summary>
    ''' Print conditions shared through this module with the form and the printing code.
    ''' </summary>
    Public m_Joken As Joken = New Joken           '帳票印刷条件
    ''' <summary>
    ''' Nothing until a progress dialog is created.
    ''' </summary>
    Public m_frmSyori As FRM_COM09_001 = Nothing    '進捗ダイアログ

    Private m_mutex As Threading.Mutex

#Region " メインモジュール"
    <STAThread()> _
    Public Sub Main()
        Dim strErrMsg As String = ""
        Dim strInstanceName As String
        Dim blnInstance As Boolean = False

        Try
            '多重起動のチェック
            strInstanceName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New Threading.Mutex(False, strInstanceName)
            ' WaitOne(0) does not wait. False means another process already holds this name.
            If m_mutex.WaitOne(0, False) = False Then
                Call MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The program ends through Finally; blnInstance stays False, so nothing is
                ' released.
                Call Application.Exit()
            Else
                blnInstance = True
                'プロセス起動
                Call Application.EnableVisualStyles()
                Call Application.SetCompatibleTextRenderingDefault(False)
                '初期処理
                gstrPgID = C_PG_ID
                ' A nonzero result leaves strErrMsg for Finally to show, and FK01_Finalize is
                ' skipped.
                If FK01_Initialize(True, strErrMsg) <> 0 Then
                    Exit Try
                End If
                Call FK01_WriteOpeLog("起動", "")
                Using frmList As New FRM_LG06_001
                    ' A form left with DialogResult Abort after construction is disposed without
                    ' being run.
                    If frmList.DialogResult <> DialogResult.Abort Then
                        Call Application.Run(frmList)
                    End If
                End Using
                Call FK01_Finalize()
            End If

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace(ex)).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ToString
        Finally
            If strErrMsg <> "" Then
                Call MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Released only when this process acquired the mutex, and on the same thread.
            If blnInstance Then
                Call m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub
#End Region

#Region "列挙型"
    ''' <summary>
    ''' 帳票インデックス（m_chkInsatuOn の添字）
    ''' </summary>
    Public Enum enmLG06_PtnIdx As Integer
        ''' <summary>貸渡実績報告書</summary>
        JissekiHoukoku = 0
        ''' <summary>事務所別車種別配置車両一覧表</summary>
        HaitiItiran = 1
    End Enum
#End Region

End Module
