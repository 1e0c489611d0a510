' Holds the entry point for the repair detail report program, along with shared constants and
' module-level state. Main first takes a named mutex so that only one copy runs at a time. It then
' sets the WinForms rendering options, stores the program ID, calls FK01_Initialize and writes a
' startup log entry before running FRM_LZ03_001. Any exception becomes a message that names the
' method that threw it. The Finally block shows that message, calls FK01_Finalize and releases the
' mutex only if it was taken. The typKinouInfo structure holds one operational setting entry,
' filled from separate arguments or from a gtypUnyoInfo.
Imports VB = Microsoft.VisualBasic
Imports System.Collections.Generic
Imports System.Threading
Imports System.Runtime.InteropServices

Module MDL_LZ03_Main
    Public Const C_MSGBOX_TITLE As String = "修理明細表"
    Public Const C_PG_ID As String = "LZ03"

    Public Const C_DEFAULT_JOKEN_DEN_1 As String = "修理明細表"
    Public Const C_DEFAULT_JOKEN_GOKEI As String = "修理合計表"

    Public Const C_XLS_SHEET_NM_DEN_1 As String = "修理明細表"
    Public Const C_XLS_SHEET_NM_GOKEI As String = "修理合計表"

    Public Const C_USER_JOKEN_MAX As Integer = 20

    Public Const C_XLS_CONVERT_FILENM As String = "\FkHb_HenkanMacro.xlsm"
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"

    'アプリの二重起動を禁止するためのミューテックス
    Private m_mutex As System.Threading.Mutex

    'METHOD NAME : アプリケーションのメイン エントリ ポイント
    'IN          : なし
    'OUT         : なし
    'OTHER       :
    Public Sub Main()

        Dim strMsg As String = ""
        Dim strAppID As String
        Dim blnMutex As Boolean = False

        Try

            'アプリの二重起動を禁止するためのミューテックス
            'プロジェクトのプロパティでも設定可能だが、メッセージをカスタマイズ 
            'できるので、コードで行う
            'アプリを識別する名前を付ける（フルパスにすれば、ほとんど一意とみ
            'なすことができる）
            blnMutex = False
            ' The mutex name is the directory path joined directly to the assembly name plus
            ' ".exe", with every backslash removed, because a backslash in a mutex name is read as
            ' a namespace separator; for example, C:\Tools and LZ03 give "C:ToolsLZ03.exe".
            strAppID = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, strAppID)
            ' A timeout of zero tests ownership without blocking, and False means another instance
            ' already holds the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                blnMutex = False
                MessageBox.Show( _
                    "このアプリケーションを複数起動することはできません", _
                    C_MSGBOX_TITLE, _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Exclamation)
                Application.Exit()
                Exit Sub
            Else
                ' This flag tells the Finally block whether this process owns the mutex, since
                ' calling ReleaseMutex on an unowned mutex throws.
                blnMutex = True
            End If

            'アプリケーション全体で有効なスタイルを設定する
            Application.EnableVisualStyles()

            'アプリケーション全体でテキストをGDI+ フォント レンダリングで描画する
            Application.SetCompatibleTextRenderingDefault(False)

            'プログラムIDに設定
            gstrPgID = C_PG_ID

            '運用管理情報取得
            If FK01_Initialize(True, strMsg) <> 0 Then
                ' Exiting here still runs the Finally block, so the message is shown,
                ' FK01_Finalize is called and the mutex is released.
                Exit Sub
            End If

            '起動ログ
            Call FK01_WriteOpeLog("起動", "")

            'フォームの作成（起動画面へ）
            Using objRetForm As FRM_LZ03_001 = New FRM_LZ03_001()
                ' If the form's DialogResult is already Abort when construction finishes,
                ' Application.Run is skipped and the form is only disposed.
                If objRetForm.DialogResult <> DialogResult.Abort Then
                    Application.Run(objRetForm)
                End If
            End Using

        Catch ex As Exception
            ' Frame 0 of the exception's own stack trace is the method that threw, and its
            ' signature is appended to the message.
            Dim objFrame As StackFrame = New StackTrace(ex).GetFrame(0) ' 例外が発生したメソッドの情報を取得
            strMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod().ToString()
        Finally

            ' A normal run leaves strMsg empty, so no dialog appears; a non-empty strMsg, whether
            ' from the exception handler or from FK01_Initialize, is displayed.
            If strMsg <> "" Then
                'エラーメッセージを表示
                MessageBox.Show( _
                strMsg, _
                C_MSGBOX_TITLE, _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Exclamation)
            End If

            'アプリ終了処理
            FK01_Finalize()

            If blnMutex = True Then
                m_mutex.ReleaseMutex()
            End If

        End Try

    End Sub

    Public m_Joken As RepairReportModule.Joken
    Public m_DefaultJokenCount As Integer

    ''' <summary>
    ''' Holds one operational setting entry, keyed by staff code, program ID and setting key.
    ''' </summary>
    Public Structure typKinouInfo

        '開発時に、機能情報を持たせるための構成情報
        Dim PGID As String
        Dim TAN_CD As String
        Dim UNYO_KEY As String
        Dim KEY_NM As String
        Dim CAPTION As String
        Dim UNYO_VAL As String
        Dim HENKO_OK As Boolean
        Dim HYOJI_OK As Boolean
        Dim UNYO_VAL_New As String
        Dim BIKOU_1 As String
        Dim BIKOU_2 As String
        Dim BIKOU_3 As String

        Public Sub SetItem(ByVal PI_TanCd As String, ByVal PI_PGID As String, _
                            ByVal PI_Key As String, ByVal PI_KeyNm As String, ByVal PI_Val As String, _
                            ByVal PI_HenkoOk As Integer, ByVal PI_HyojiOk As Integer, _
                            Optional ByVal PI_Bikou1 As String = "", Optional ByVal PI_Bikou2 As String = "", _
                            Optional ByVal PI_Bikou3 As String = "")

            '内容設定
            TAN_CD = PI_TanCd
            PGID = PI_PGID
            KEY_NM = PI_KeyNm
            UNYO_KEY = PI_Key
            UNYO_VAL = PI_Val
            ' Both values start equal, so UNYO_VAL keeps the loaded value while UNYO_VAL_New can
            ' be changed on its own.
            UNYO_VAL_New = PI_Val

            ' Only exactly 1 counts as True; 0, negative numbers and any other value give False.
            If PI_HenkoOk = 1 Then
                HENKO_OK = True
            Else
                HENKO_OK = False
            End If

            If PI_HyojiOk = 1 Then
                HYOJI_OK = True
            Else
                HYOJI_OK = False
            End If

            BIKOU_1 = PI_Bikou1
            BIKOU_2 = PI_Bikou2
            BIKOU_3 = PI_Bikou3

        End Sub

        ''' <summary>
        ''' The argument is passed ByRef but only read, and each field is copied straight across,
        ''' including UNYO_VAL into both value fields.
        ''' </summary>
        Public Sub CopyItem(ByRef PI_Unyo As AppGlobals.gtypUnyoInfo)

            TAN_CD = PI_Unyo.TAN_CD
            PGID = PI_Unyo.PGID
            KEY_NM = PI_Unyo.KEY_NM
            UNYO_KEY = PI_Unyo.UNYO_KEY
            UNYO_VAL = PI_Unyo.UNYO_VAL
            UNYO_VAL_New = PI_Unyo.UNYO_VAL
            HENKO_OK = PI_Unyo.HENKO_OK
            HYOJI_OK = PI_Unyo.HYOJI_OK
            BIKOU_1 = PI_Unyo.BIKOU_1
            BIKOU_2 = PI_Unyo.BIKOU_2
            BIKOU_3 = PI_Unyo.BIKOU_3

        End Sub

    End Structure

    Public m_defaultJoken As New List(Of String)

    Public m_frmSyori As FRM_COM09_001 = Nothing

    Public m_ExcelTemplateNm As String

End Module
