''' <summary>
''' Entry point for the DL11 delivery-slip printing program. It uses a named mutex so only one copy
''' from the same folder runs at a time. Once the mutex is held, it sets the program ID, runs common
''' initialization, logs startup, shows the print form modally and finalizes. Module fields hold
''' state shared with the rest of the program: conditions, the progress form, three data tables and
''' two parallel arrays of ini keys.
''' </summary>
Module MDL_DL11_Main
    '**********************************************************************************
    '*　定数名　：C_MSGBOX_TITLE
    '*　内容　　：メッセージボックス 納品書
    '**********************************************************************************
    Public Const C_MSGBOX_TITLE As String = "納品書"
    '**********************************************************************************
    '*　定数名　：C_PG_ID
    '*　内容　　：プログラムID
    '**********************************************************************************
    Public Const C_PG_ID As String = "DL11"
    '**********************************************************************************
    '*　定数名　：C_DOCUMENT_TITLE_NOUHIN
    '*　内容　　：帳票の種類「納品書」で使用
    '**********************************************************************************
    Public Const C_DOCUMENT_TITLE_NOUHIN As String = "納品書"
    '**********************************************************************************
    '*　定数名　：C_DOCUMENT_TITLE_NOUHIN_HIKAE
    '*　内容　　：帳票の種類「納品書（控）」で使用
    '**********************************************************************************
    Public Const C_DOCUMENT_TITLE_NOUHIN_HIKAE As String = "納品書(控)"
    '**********************************************************************************
    '*　定数名　：C_DOCUMENT_TITLE_SEIKYU
    '*　内容　　：帳票の種類「請求書」で使用
    '**********************************************************************************
    Public Const C_DOCUMENT_TITLE_SEIKYU As String = "請求書"
    '**********************************************************************************
    '*　定数名　：C_DOCUMENT_TITLE_2REN
    '*　内容　　：帳票の種類「納品書（正_控）」で使用
    '**********************************************************************************
    Public Const C_DOCUMENT_TITLE_2REN As String = "納品書（正_控）"

    ''' <summary>
    ''' Holding the mutex in a module field keeps it referenced for the whole run; it is released
    ''' only in Main's Finally block.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

    Public m_Joken As SlipDataAccess.Joken = Nothing
    Public m_frmSyori As ProgressForm = Nothing

    Public m_dtDenpyo As DataTable
    Public m_dtPrintOn As DataTable
    Public m_dtMeisai As DataTable

    ''' <summary>
    ''' Entries line up by index with m_iniKeyPrinterNm: one key per document kind, in the same
    ''' order as the title constants.
    ''' </summary>
    Public m_iniKeyInsatuOn() As String = New String() {
        "ZenkaiInsatuOn_Nouhin",    '納品書
        "ZenkaiInsatuOn_NouhinHikae",    '納品書（控）
        "ZenkaiInsatuOn_Seikyu",    '請求書
        "ZenkaiInsatuOn_2ren"      '納品書（正_控）
    }
    Public m_iniKeyPrinterNm() As String = New String() {
         "ZenkaiPrinterName_Nouhin",     '納品書
        "ZenkaiPrinterName_NouhinHikae", '納品書（控）
        "ZenkaiPrinterName_Seikyu",     '請求書
        "ZenkaiPrinterName_2ren"     '納品書（正_控）
    }

    <STAThread>
    Sub Main()
        Dim strMessage As String = ""
        Dim strMutexName As String
        Dim flgMutex As Boolean = False

        Try
            flgMutex = False

            ' Backslashes are stripped because a mutex name treats them as a namespace separator.
            ' For example, "C:\Tools" & "DL11" & ".exe" becomes "C:ToolsDL11.exe", so the same
            ' executable in another folder gets a different mutex.
            strMutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, strMutexName)

            ' A zero timeout tests ownership without blocking. False means another instance holds
            ' the mutex, so flgMutex stays False and Finally will not release a mutex this thread
            ' does not own.
            If m_mutex.WaitOne(0, False) = False Then
                flgMutex = False

                'すでに本アプリケーションが起動している場合、終了
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                'アプリケーションの終了
                Application.Exit()
            Else
                flgMutex = True

                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                'グローバル変数にプログラムIDを設定する
                gstrPgID = C_PG_ID

                '初期処理
                If FK01_Initialize(True, strMessage) <> 0 Then
                    'リターンコードが異常の場合
                    Return
                End If

                '操作ログの書き込み
                FK01_WriteOpeLog("起動", "")

                'フォームの表示
                Using frm As New DeliveryPrintForm
                    ' A DialogResult of Abort can only have been set while the form was being
                    ' constructed. In that case the form is never run and control goes straight to
                    ' finalization.
                    If frm.DialogResult <> DialogResult.Abort Then
                        Application.Run(frm)
                    End If
                End Using

                '終了処理
                FK01_Finalize()
            End If

        Catch ex As Exception

            ' Frame 0 of the exception's own trace is the method that threw.
            Dim st As New System.Diagnostics.StackTrace(ex)
            ' The message is only built here. Finally shows it, so the mutex is still released
            ' afterwards.
            strMessage = ex.Message & vbCrLf & vbCrLf &
                        st.GetFrame(0).GetMethod().ToString()

        Finally
            If strMessage <> "" Then
                MessageBox.Show(strMessage, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Release only after a successful WaitOne, so a second instance never frees the first
            ' instance's lock.
            If flgMutex = True Then
                m_mutex.ReleaseMutex()
            End If
        End Try

    End Sub
End Module
