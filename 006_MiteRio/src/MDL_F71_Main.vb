Option Explicit On

Module MDL_F71_Main
    Public Const C_MSGBOX_TITLE As String = "会社決算処理"
    Public Const C_PG_ID As String = "F71"

    ''' <summary>処理中画面 (MDL_F71_001 が進捗・中止に使い、処理の終わりに閉じる)</summary>
    Public m_frmSyori As FRM_COM09_001 = Nothing

    ''' <summary>
    ''' Held from a successful WaitOne until the end of Main.
    ''' </summary>
    Private m_mutex As Threading.Mutex

#Region " メインモジュール"
    <STAThread()>
    Public Sub Main()
        Dim strErrMsg As String = ""
        Dim blnInstance As Boolean = False

        Try
            '多重起動のチェック
            m_mutex = New Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A second instance shows the message and leaves through Exit Try. blnInstance is
            ' still False, so the mutex is not released.
            If m_mutex.WaitOne(0, False) = False Then
                Call MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            blnInstance = True
            Call Application.EnableVisualStyles()
            Call Application.SetCompatibleTextRenderingDefault(False)
            '初期処理
            gstrPgID = C_PG_ID
            ' A nonzero result skips the form and FK01_Finalize; Finally shows strErrMsg.
            If FK01_Initialize(True, strErrMsg) <> 0 Then
                Exit Try
            End If
            Call FK01_WriteOpeLog("起動", "")
            Using frm As New FRM_F71_001
                ' A form constructed with DialogResult Abort is disposed without Application.Run.
                If frm.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(frm)
                End If
            End Using
            Call FK01_Finalize()

        Catch ex As Exception
            ' StackTrace(ex) starts at the frame that threw, so the message names the failing
            ' method.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & (New StackTrace(ex)).GetFrame(0).GetMethod.ToString
        Finally
            If strErrMsg <> "" Then
                Call MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If blnInstance Then
                ' Released only after a successful WaitOne, on the thread that acquired it.
                Call m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub
#End Region

End Module
