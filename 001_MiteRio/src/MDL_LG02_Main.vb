' Starts the schedule application as a single instance per install folder. Main takes a named
' mutex, initializes the shared environment, logs the start, runs the list form, and finalizes
' after the form closes. The search conditions and program id held here are module-level state
' that the data-access module reads.
Option Explicit On
Option Strict On

Module MDL_LG02_Main
    Public Const C_MSGBOX_TITLE As String = "入出荷予定表"
    ''' <summary>
    ''' Copied to gstrPgID before initialization and written to MNT_PG_ID when transport fields are
    ''' updated.
    ''' </summary>
    Public Const C_PG_ID As String = "LG02"

    ''' <summary>
    ''' 出庫用担当者キー：出庫時間を納品書発行時間にする
    ''' </summary>
    ''' <remarks></remarks>
    Public Const C_UNYO_KEY_SET_TIME_FROM_DENPYO As String = "SET_TIME_FROM_DENPYO"

    ''' <summary>
    ''' A new Joken has empty fields and Nothing arrays until Initialize runs.
    ''' </summary>
    Public m_Joken As Joken = New Joken           '画面検索条件
    Public m_frmSyori As FRM_COM09_001 = Nothing    '指定したダイアログ

    Private m_mutex As Threading.Mutex

#Region " メインモジュール"
    <STAThread()> _
    Public Sub Main()
        Dim strErrMsg As String = ""
        Dim strInstanceName As String
        Dim blnInstance As Boolean = False

        Try
            '多重起動のチェック
            blnInstance = False
            ' Windows treats a backslash in an object name as a namespace separator, so
            ' backslashes are removed. Keeping the rest of the path means copies in different
            ' folders do not block each other.
            strInstanceName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New Threading.Mutex(False, strInstanceName)
            ' A zero timeout tests ownership without waiting.
            If m_mutex.WaitOne(0, False) = False Then
                blnInstance = False
                Call MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Call Application.Exit()
            Else
                blnInstance = True
                'プロセス起動
                Call Application.EnableVisualStyles()
                'コントロールにテキストを描画するとき、既定でGDI+テキストレンダリングエンジンを使用します
                Call Application.SetCompatibleTextRenderingDefault(False)
                '初期処理
                gstrPgID = C_PG_ID
                ' On failure the form is never shown and FK01_Finalize is skipped, but the message
                ' is still displayed and the mutex released in Finally.
                If FK01_Initialize(True, strErrMsg) <> 0 Then
                    Exit Try
                End If
                Call FK01_WriteOpeLog("起動", "")
                Using frmList As New FRM_LG02_001
                    ' A form whose construction set DialogResult to Abort is disposed without
                    ' being run.
                    If frmList.DialogResult <> DialogResult.Abort Then
                        Call Application.Run(frmList)
                    End If
                End Using
                Call FK01_Finalize()
            End If

        Catch ex As Exception
            ' Built from the exception, so frame 0 is the method where it was thrown.
            Dim st As StackFrame = (New StackTrace(ex)).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ToString
        Finally
            If strErrMsg <> "" Then
                Call MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Released only when WaitOne succeeded, because releasing a mutex that is not owned
            ' throws.
            If blnInstance Then
                Call m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub
#End Region

#Region "列挙型"

    ''' <summary>
    ''' タブインデックス列挙体（SET_TABPAG_IDX）
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enmTab As Integer
        ''' <summary>出荷/担当/現場後/得意先後</summary>
        kasiTento
        ''' <summary>出荷/運送/現場後/得意先後</summary>
        kasiUnsou
        ''' <summary>出荷/路線/現場後/得意先後</summary>
        kasiRosen
        ''' <summary>出荷/直行/現場後/得意先後</summary>
        kasiDirct
        ''' <summary>出荷/その他/現場後/得意先後</summary>
        kasiOther
        ''' <summary>返品/担当/現場後/得意先後</summary>
        henkTento
        ''' <summary>返品/運送/現場後/得意先後</summary>
        henkUnsou
        ''' <summary>返品/路線/現場後/得意先後</summary>
        henkRosen
        ''' <summary>返品/直行/現場後/得意先後</summary>
        henkDirct
        ''' <summary>返品/その他/現場後/得意先後</summary>
        henkOther
        ''' <summary>最後</summary>
        ListEnd
    End Enum

#End Region

End Module
