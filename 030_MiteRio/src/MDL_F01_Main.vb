Option Explicit On

''' <summary>
''' Starts the program: sets the program ID, runs shared initialization, logs startup, shows the
''' main form until it closes, then finalizes. Failures from initialization or any exception end in
''' one warning box. The module-level fields hold the progress dialog, column-order item IDs, insert
''' and update counts, and the text separator and character-code settings.
''' </summary>
Module MDL_F01_Main
    Public Const C_MSGBOX_TITLE As String = "マスタインポート"
    Public Const C_PG_ID As String = "F01"

    ''' <summary>区切り文字</summary>
    Public Enum enmTextSeparator As Integer
        Tab = 0
        Comma = 1
    End Enum

    ''' <summary>文字コード</summary>
    Public Enum enmTextCharactorCode As Integer
        Sjis = 0
        Utf8 = 1
    End Enum

    Public m_frmSyori As FRM_COM09_001 = Nothing                '進捗ダイアログ
    Public m_arrID As New List(Of Integer)                      'ファイルの列順の項目ID
    Public m_insCnt As Integer                                  '追加件数
    Public m_updCnt As Integer                                  '更新件数
    Public m_txtSeparator As enmTextSeparator = enmTextSeparator.Tab
    Public m_txtCharactorCode As enmTextCharactorCode = enmTextCharactorCode.Sjis

#Region " メインモジュール"
    <STAThread()> _
    Public Sub Main()
        Dim strErrMsg As String = ""

        Try
            Call Application.EnableVisualStyles()
            Call Application.SetCompatibleTextRenderingDefault(False)
            '初期処理
            gstrPgID = C_PG_ID
            ' A nonzero result skips logging, the form and FK01_Finalize. Finally shows whatever
            ' text initialization left in strErrMsg.
            If FK01_Initialize(True, strErrMsg) <> 0 Then
                Exit Try
            End If
            Call FK01_WriteOpeLog("起動", "")
            Using frmMain As New FRM_F01_001
                ' A form already set to Abort after construction is disposed without being shown.
                If frmMain.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(frmMain)
                End If
            End Using
            ' Skipped when an exception is thrown above.
            Call FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 of the exception's own trace is the method that threw it, and its signature
            ' is added to the message.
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
