''' <summary>
''' Startup module that makes sure only one copy of the program runs at a time, then sets up the UI
''' and shared environment and shows the main form. A named mutex built from the executable path is
''' claimed first. Shared initialization and a startup log entry come next, followed by the form's
''' message loop. Any exception message is shown in the Finally block, and the mutex is released
''' there only if it was acquired.
''' </summary>
Module MDL_D09_Main

    '=========================================================================================
    'モジュール：起動モジュール
    '　説明　　：「起動」としての機能を持つ
    '　備考　　：重要な設定などがあればここに記述する(変数をpublicで定義する場合はprivateとの[間に]一行空けること)
    '=========================================================================================

    '起動オプション用
    Public Structure typSettei
        Dim FromFontSize As Single

        Public Sub Initialize()
            ' A plain New typSettei does not call this, so FromFontSize stays 0 until Initialize
            ' is called explicitly.
            FromFontSize = 9.75!
        End Sub
    End Structure
    Public g_Settei As New typSettei


    Public m_frmSyori As FRM_COM09_001 = Nothing
    Private m_mutex As System.Threading.Mutex

#Region "列挙定数"

    ''' <summary>
    ''' ListEnd is 10, the count of the ten entries: lending tabs 0–4 and return tabs 5–9.
    ''' </summary>
    Public Enum enmTab
        kasiTento = 0       '貸出店舗
        kasiUnsou = 1       '貸出配送
        kasiRosen = 2       '貸出路線
        kasiDirct = 3       '貸出店直
        kasiOther = 4       '貸出その他
        henkTento = 5       '返却店舗
        henkUnsou = 6       '返却配送
        henkRosen = 7       '返却路線
        henkDirct = 8       '返却店直
        henkOther = 9       '返却その他
        ListEnd = 10        'リスト終の設定
    End Enum

#End Region

#Region "定数"
    'メッセージボックスタイトル
    Public Const C_MSGBOX_TITLE As String = "商品交換入力"
    Public Const C_PG_ID As String = "D09"

    '運用キー名
    Public Const C_UNYO_KEY_SET_TIME_FROM_DENPYO As String = "SET_TIME_FROM_DENPYO"

#End Region

    <STAThread()>
    Public Sub Main()

        Dim strErrMsg As String = ""
        Dim blnMutex As Boolean = False

        Try
            blnMutex = False
            ' DirectoryPath has no trailing separator, so "C:\Tools" and "App.exe" give
            ' "C:ToolsApp.exe"; backslashes are stripped because a mutex name treats them as a
            ' namespace separator.
            Dim strAppName As String = Replace(My.Application.Info.DirectoryPath _
                                     & My.Application.Info.AssemblyName & ".exe", "\", "")

            m_mutex = New System.Threading.Mutex(False, strAppName)
            ' A zero timeout tests ownership without blocking, and False means another process
            ' already holds the name.
            If m_mutex.WaitOne(0, False) = False Then
                blnMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                Return
            Else
                blnMutex = True
            End If

            '他の'Windows API を呼び出す前に有効にしなければならない
            Application.EnableVisualStyles()

            'テキストの描画が作業用のバックスペース上で行われ、描画終了後、
            '視覚表示用にコントロールのバックスペースに画面転送する。
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID
            ' Exit Sub still runs Finally, so any message the initializer puts in strErrMsg is
            ' shown and the mutex is released.
            If FK01_Initialize(True, strErrMsg) <> 0 Then
                Exit Sub
            End If

            '起動ログ出力
            FK01_WriteOpeLog("起動", "")

            Using frm As New ProductExchangeForm()
                ' The form's constructor can set Abort when its initial processing fails, and then
                ' the form is never run.
                If frm.DialogResult = DialogResult.Abort Then
                    '「１.初期処理」で異常発生時は、処理を抜ける
                Else
                    Application.Run(frm)
                End If
            End Using

            FK01_Finalize()
        Catch ex As Exception
            ' Frame 0 of the exception's own trace is the method that threw it.
            Dim st As Diagnostics.StackFrame = New Diagnostics.StackTrace(ex).GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ToString()
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' ReleaseMutex throws if this thread does not own the mutex, hence the flag.
            If blnMutex Then
                m_mutex.ReleaseMutex()
            End If
        End Try

    End Sub

End Module
