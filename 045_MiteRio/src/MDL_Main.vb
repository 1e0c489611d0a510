''' <summary>
''' Starts the sales-list edit program and holds its shared display and skip settings. Main allows
''' one running copy per executable path through a named mutex. It then sets up the common
''' environment, writes a startup log entry and runs SalesListEditForm, unless the form's
''' constructor has already set DialogResult to Abort. The Finally block shows any collected error
''' text and releases the mutex only if this process acquired it. typSettei keeps name lists and
''' Boolean lists side by side, where each index equals the matching enum value.
''' </summary>
Module MDL_Main

    ''' <summary>
    ''' 画面ID
    ''' </summary>
    Public Const ProgramId As String = "D18"
    ''' <summary>
    ''' エラーメッセージボックスタイトル
    ''' </summary>
    Public Const C_MSGBOX_TITLE As String = "売上一覧編集"
    ''' <summary>
    ''' Kept at module level so that the Finally block in Main releases the same mutex that WaitOne
    ''' acquired, on the same thread; ReleaseMutex throws if called by a thread that does not own
    ''' the mutex.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

    ''' <summary>
    ''' 設定クラス
    ''' </summary>
    Structure typSettei
        ''' <summary>
        ''' 表示項目名リスト
        ''' </summary>
        Dim Hyoji_ItemName As List(Of String)

        ''' <summary>
        ''' 表示項目値リスト
        ''' </summary>
        Dim Hyoji_ItemValue As List(Of Boolean)

        ''' <summary>
        ''' スキップ項目名リスト
        ''' </summary>
        Dim Skip_ItemName As List(Of String)

        ''' <summary>
        ''' スキップ項目値リスト
        ''' </summary>
        Dim Skip_ItemValue As List(Of Boolean)

        ''' <summary>
        ''' フォントサイズ
        ''' </summary>
        Dim FromFontSize As Single

        ''' <summary>
        ''' 初期化
        ''' </summary>
        Public Sub Initialize()
            ' Until this runs, every list is Nothing, because New on a structure only zero-fills
            ' its fields. Calling it again replaces the lists rather than appending, so entries
            ' are never duplicated.
            Hyoji_ItemName = New List(Of String)()
            Hyoji_ItemValue = New List(Of Boolean)()

            ' Items are added in enum order so that a list index equals the enum value; for
            ' example, Hyoji_KIKAKU = 4 sits at index 4.
            Hyoji_ItemName.Add(enmSettei_Hyoji.Hyoji_GENBA_CD.ToString())
            Hyoji_ItemName.Add(enmSettei_Hyoji.Hyoji_GENBA_NM1.ToString())
            Hyoji_ItemName.Add(enmSettei_Hyoji.Hyoji_GENBA_NM2.ToString())
            Hyoji_ItemName.Add(enmSettei_Hyoji.Hyoji_HIN_CD.ToString())
            Hyoji_ItemName.Add(enmSettei_Hyoji.Hyoji_KIKAKU.ToString())
            Hyoji_ItemName.Add(enmSettei_Hyoji.Hyoji_SIME_YMD.ToString())

            ' Adds six entries to match the six names above (enmSettei_Hyoji.ListEnd = 6), so
            ' every display item starts visible; a new enum member needs both a name and a value
            ' here.
            For i = 0 To 5
                Hyoji_ItemValue.Add(True)
            Next

            Skip_ItemName = New List(Of String)()
            Skip_ItemValue = New List(Of Boolean)()

            ' Eighteen entries are added in enum order, so the index equals the enmSettei_Skip
            ' value (ListEnd = 18); for example, Skip_DEN_YMD is at index 5. Every entry starts as
            ' False.
            AddSkipList_Name_Value(enmSettei_Skip.Skip_GENBA_CD.ToString(), False)
            AddSkipList_Name_Value(enmSettei_Skip.Skip_GENBA_NM1.ToString(), False)
            AddSkipList_Name_Value(enmSettei_Skip.Skip_GENBA_NM2.ToString(), False)
            AddSkipList_Name_Value(enmSettei_Skip.Skip_HIN_NM.ToString(), False)
            AddSkipList_Name_Value(enmSettei_Skip.Skip_HIN_SYU_RM.ToString(), False)
            AddSkipList_Name_Value(enmSettei_Skip.Skip_DEN_YMD.ToString(), False)
            AddSkipList_Name_Value(enmSettei_Skip.Skip_SIME_YMD.ToString(), False)
            AddSkipList_Name_Value(enmSettei_Skip.Skip_KIKAN.ToString(), False)
            AddSkipList_Name_Value(enmSettei_Skip.Skip_OFF_YMD_Btn.ToString(), False)
            AddSkipList_Name_Value(enmSettei_Skip.Skip_NISSU.ToString(), False)
            AddSkipList_Name_Value(enmSettei_Skip.Skip_TANKA.ToString(), False)
            AddSkipList_Name_Value(enmSettei_Skip.Skip_KIN.ToString(), False)
            AddSkipList_Name_Value(enmSettei_Skip.Skip_KIHON_TANKA.ToString(), False)
            AddSkipList_Name_Value(enmSettei_Skip.Skip_KIHON_KIN.ToString(), False)
            AddSkipList_Name_Value(enmSettei_Skip.Skip_HOSYO_TANKA.ToString(), False)
            AddSkipList_Name_Value(enmSettei_Skip.Skip_HOSYO_KIN.ToString(), False)
            AddSkipList_Name_Value(enmSettei_Skip.Skip_BIKOU.ToString(), False)
            AddSkipList_Name_Value(enmSettei_Skip.Skip_HOSYO_KIKAN.ToString(), False)

            FromFontSize = 9.75
        End Sub

        ''' <summary>
        ''' スキップ項目名、値をリストに追加
        ''' </summary>
        Public Sub AddSkipList_Name_Value(ByVal PI_SkipName As String, ByVal PI_SkipValue As Boolean)
            ' Appends to both lists together so that a name and its flag keep the same index. The
            ' lists must already exist, which Initialize ensures, or these calls throw
            ' NullReferenceException.
            Skip_ItemName.Add(PI_SkipName)
            Skip_ItemValue.Add(PI_SkipValue)
        End Sub
    End Structure

    ''' <summary>
    ''' 設定クラス
    ''' </summary>
    Public g_Settei As New typSettei

    ''' <summary>
    ''' 設定項目列挙体(画面表示)
    ''' </summary>
    Public Enum enmSettei_Hyoji
        ''' <summary>
        ''' 現場CD
        ''' </summary>
        Hyoji_GENBA_CD = 0

        ''' <summary>
        ''' 現場名
        ''' </summary>
        Hyoji_GENBA_NM1

        ''' <summary>
        ''' 現場名2
        ''' </summary>
        Hyoji_GENBA_NM2

        ''' <summary>
        ''' 品名CD
        ''' </summary>
        Hyoji_HIN_CD

        ''' <summary>
        ''' 規格
        ''' </summary>
        Hyoji_KIKAKU

        ''' <summary>
        ''' 締日
        ''' </summary>
        Hyoji_SIME_YMD

        ''' <summary>
        ''' リスト終端
        ''' </summary>
        ListEnd

    End Enum

    ''' <summary>
    ''' 設定項目列挙体(画面表示)
    ''' </summary>
    Public Enum enmSettei_Skip
        ''' <summary>
        ''' 現場CD
        ''' </summary>
        Skip_GENBA_CD = 0

        ''' <summary>
        ''' 現場名
        ''' </summary>
        Skip_GENBA_NM1

        ''' <summary>
        ''' 現場名2
        ''' </summary>
        Skip_GENBA_NM2

        ''' <summary>
        ''' 品名
        ''' </summary>
        Skip_HIN_NM

        ''' <summary>
        ''' 品名
        ''' </summary>
        Skip_HIN_SYU_RM

        ''' <summary>
        ''' 伝票日
        ''' </summary>
        Skip_DEN_YMD

        ''' <summary>
        ''' 締日
        ''' </summary>
        Skip_SIME_YMD

        ''' <summary>
        ''' 期間
        ''' </summary>
        Skip_KIKAN

        ''' <summary>
        ''' OFF日
        ''' </summary>
        Skip_OFF_YMD_Btn

        ''' <summary>
        ''' 日数
        ''' </summary>
        Skip_NISSU

        ''' <summary>
        ''' 単価
        ''' </summary>
        Skip_TANKA

        ''' <summary>
        ''' 金額
        ''' </summary>
        Skip_KIN

        ''' <summary>
        ''' 基本単価
        ''' </summary>
        Skip_KIHON_TANKA

        ''' <summary>
        ''' 基本金額
        ''' </summary>
        Skip_KIHON_KIN

        ''' <summary>
        ''' 補正単価
        ''' </summary>
        Skip_HOSYO_TANKA

        ''' <summary>
        ''' 補正金額
        ''' </summary>
        Skip_HOSYO_KIN

        ''' <summary>
        ''' 備考
        ''' </summary>
        Skip_BIKOU

        ''' <summary>
        ''' 補正金額期間
        ''' </summary>
        Skip_HOSYO_KIKAN

        ''' <summary>
        ''' リスト終端
        ''' </summary>
        ListEnd

    End Enum

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for dialogs and clipboard or OLE features.
    ''' </summary>
    <STAThread>
    Public Sub Main()
        ' An empty string means no error; the Finally block shows the message only when this is
        ' non-empty.
        Dim ErrMES As String = ""
        Dim exeName As String
        Dim flagMutex As Boolean = False

        Try
            flagMutex = False

            ' DirectoryPath has no trailing backslash, so "C:\Tools" plus "MiteRio" gives
            ' "C:\ToolsMiteRio.exe", then "C:ToolsMiteRio.exe" after stripping. Backslashes are
            ' removed because a backslash in a mutex name marks a namespace such as Local\.
            ' Because the name comes from the path, copies in different folders do not block each
            ' other.
            exeName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")

            ' Created unowned; WaitOne(0) on the next line takes ownership without waiting, or
            ' fails right away if another process holds it.
            m_mutex = New System.Threading.Mutex(False, exeName)

            If Not m_mutex.WaitOne(0, False) Then
                'プロセスはすでに起動していると判断する
                flagMutex = False
                ' No message loop is running yet, so after this Main just falls through to
                ' Finally, which skips ReleaseMutex because flagMutex is False.
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                'アプリケーションの終了
                Application.Exit()
            Else
                'プロセスは起動していないと判断する

                flagMutex = True
                ' 表示スタイルを適用
                Application.EnableVisualStyles()
                ' Must run before any window is created, so it has to come before the form is
                ' constructed below.
                Application.SetCompatibleTextRenderingDefault(False)

                AppCommon.gstrPgID = ProgramId

                ' 環境設定処理
                If AppCommon.FK01_Initialize(True, ErrMES) <> 0 Then
                    ' エラー
                    Return
                End If

                ' 起動ログ出力
                AppCommon.FK01_WriteOpeLog("起動", "")

                ' The constructor runs the form's setup, which may set DialogResult to Abort
                ' before any window is shown.
                Dim frm As New SalesListEditForm()
                'Windowsシステム設定で「ディプレイのカスタマイズ」テキストサイズが１２５％設定の場合、
                '初期処理内でエラーになった時にフォームを閉じて処理を終了
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                Else
                    ' The form never went through Application.Run, which disposes it on close, so
                    ' it is disposed here instead.
                    frm.Dispose()
                End If

                ' 後処理
                AppCommon.FK01_Finalize()
            End If
        Catch ex As Exception
            'エラーが発生した時の処理
            ' Frame 0 of the exception's own trace is the method that threw.
            Dim st As New StackTrace(ex)
            Dim sf As StackFrame = st.GetFrame(0)

            ' Builds the error text as the exception message, a blank line, then the signature of
            ' the method that threw.
            ErrMES = [String].Concat(ex.Message, vbCrLf & vbCrLf, sf.GetMethod().ToString())
        Finally
            '戻り値が異常終了の場合
            If ErrMES <> "" Then MessageBox.Show(ErrMES, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            ' Also runs after the early Return when initialization fails, so the mutex is still
            ' released in that case.
            If flagMutex Then m_mutex.ReleaseMutex()

        End Try
    End Sub
End Module
