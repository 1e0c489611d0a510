Option Explicit On

Module MDL_F32_Main
    Public Const C_MSGBOX_TITLE As String = "一括出荷処理"
    Public Const C_PG_ID As String = "F32"

#Region " メインモジュール"
    ''' <summary>
    ''' Main runs on an STA thread, which Windows Forms requires for its UI and clipboard calls.
    ''' </summary>
    <STAThread()> _
    Public Sub Main()
        Dim strErrMsg As String = ""

        Try
            'プロセス起動
            Call Application.EnableVisualStyles()
            Call Application.SetCompatibleTextRenderingDefault(False)
            '初期処理
            gstrPgID = C_PG_ID
            ' A non-zero result from FK01_Initialize ends startup before any log is written or any
            ' form is built, and Finally shows whatever message was placed in strErrMsg.
            If FK01_Initialize(True, strErrMsg) <> 0 Then
                Exit Try
            End If
            Call FK01_WriteOpeLog("起動", "")
            Using frmSyukka As New FRM_F32_001
                ' A form that set its own DialogResult to Abort while being constructed is
                ' disposed here without being shown.
                If frmSyukka.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(frmSyukka)
                End If
            End Using
            ' FK01_Finalize runs only after the form closes without error; an initialization
            ' failure or an exception skips it.
            Call FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 of the exception's own trace is the method that raised it, so the message
            ' names where the failure happened rather than Main.
            Dim st As StackFrame = (New StackTrace(ex)).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ToString
        Finally
            If strErrMsg <> "" Then
                Call MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

End Module
