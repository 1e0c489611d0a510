Option Explicit On

Module MDL_D13_Main
    Public Const C_MSGBOX_TITLE As String = "返却入力"
    Public Const C_PG_ID As String = "D13"

    '起動オプション用
    Public Structure typSettei
        Dim FromFontSize As Single

        Public Sub Initialize()
            ' New typSettei does not run Initialize, so FromFontSize stays 0 until Initialize is
            ' called; 9.75 is the default it sets.
            FromFontSize = 9.75!
        End Sub
    End Structure
    Public g_Settei As New typSettei

    Private m_mutex As Threading.Mutex

#Region " メインモジュール"
    <STAThread()> _
    Public Sub Main()
        Dim strErrMsg As String = ""
        Dim blnInstance As Boolean = False

        Try
            '多重起動のチェック
            m_mutex = New Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A timeout of 0 makes WaitOne return at once; False means another process already
            ' holds this name.
            If m_mutex.WaitOne(0, False) = False Then
                Call MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' Set only after the mutex is acquired, so Finally releases only a mutex this process
            ' owns.
            blnInstance = True

            Call Application.EnableVisualStyles()
            Call Application.SetCompatibleTextRenderingDefault(False)

            '初期処理
            gstrPgID = C_PG_ID
            ' A non-zero result jumps to Finally, which shows strErrMsg and skips FK01_Finalize.
            If FK01_Initialize(True, strErrMsg) <> 0 Then
                Exit Try
            End If
            Call FK01_WriteOpeLog("起動", "")
            Using frm As New FRM_D13_001
                ' A form that sets DialogResult to Abort while it is constructed is disposed
                ' without ever running.
                If frm.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(frm)
                End If
            End Using
            Call FK01_Finalize()

        Catch ex As Exception
            ' StackTrace(ex) makes frame 0 the method that threw.
            Dim st As StackFrame = (New StackTrace(ex)).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ToString
        Finally
            If strErrMsg <> "" Then
                Call MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If blnInstance Then
                Call m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub
#End Region

End Module
