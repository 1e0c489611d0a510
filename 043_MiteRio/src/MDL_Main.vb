Option Explicit On

''' <summary>
''' 売上入力（D11）のメインモジュール
''' </summary>
Module MDL_Main
    Public Const C_MSGBOX_TITLE As String = "売上入力"
    Public Const C_PG_ID As String = "D11"

    ''' <summary>
    ''' Held at module level so the mutex stays referenced from the start of Main until it exits.
    ''' </summary>
    Private m_mutex As Threading.Mutex

#Region "設定"
    ''' <summary>伝票設定（表示項目・機能項目・フォントサイズ）</summary>
    Structure typSettei
        ''' <summary>表示項目名リスト（運用情報のキー）</summary>
        Dim Hyoji_ItemName As List(Of String)
        ''' <summary>表示項目値リスト</summary>
        Dim Hyoji_ItemValue As List(Of Boolean)
        ''' <summary>機能項目名リスト（運用情報のキー）</summary>
        Dim Kinou_ItemName As List(Of String)
        ''' <summary>機能項目値リスト</summary>
        Dim Kinou_ItemValue As List(Of Boolean)
        ''' <summary>フォントサイズ</summary>
        Dim FromFontSize As Single

        ''' <summary>初期化（項目は画面の表示項目番号順）</summary>
        Public Sub Initialize()
            ' The names serve as keys, and their order is the display item number. kbn_Hyoji
            ' depends on that order: index 6 is Hyoji_Genka and index 11 is Hyoji_Sirsk.
            Hyoji_ItemName = New List(Of String)(New String() {
                "Hyoji_SimeType", "Hyoji_Gotantou", "Hyoji_Kenmei", "Hyoji_TokskTno", "Hyoji_Tekiyou", "Hyoji_Memo",
                "Hyoji_Genka", "Hyoji_Kirikae", "Hyoji_KihonKin", "Hyoji_Hosyo", "Hyoji_Odometer", "Hyoji_Sirsk"})
            Hyoji_ItemValue = New List(Of Boolean)
            ' Every display item starts switched on, with one value per name.
            For intIdx As Integer = 0 To Hyoji_ItemName.Count - 1
                Hyoji_ItemValue.Add(True)
            Next
            Kinou_ItemName = New List(Of String)(New String() {"Kinou_GenTankaF4", "Kinou_TorokuMsg"})
            ' The values pair with the two names by position, so Kinou_GenTankaF4 starts off and
            ' Kinou_TorokuMsg starts on.
            Kinou_ItemValue = New List(Of Boolean)(New Boolean() {False, True})
            FromFontSize = 9.75
        End Sub
    End Structure

    ''' <summary>伝票設定</summary>
    Public g_Settei As New typSettei

    ''' <summary>表示項目番号</summary>
    Public Enum kbn_Hyoji As Integer
        ''' <summary>
        ''' These values are positions in the Hyoji lists, so reordering the names in Initialize
        ''' means changing these values too.
        ''' </summary>
        D11_Genka = 6
        D11_Sirsk = 11
    End Enum

    ''' <summary>伝票複写の設定</summary>
    Structure typCopySetting
        Dim Old_DATA_NO As Integer
        Dim Old_TOKSK_CD As String
        Dim Old_TOKSK_NM1 As String
        Dim Old_TOKSK_NM2 As String
        Dim Old_SEQSK_CD As String
        Dim New_TOKSK_CD As String
        Dim New_TOKSK_NM1 As String
        Dim New_TOKSK_NM2 As String
    End Structure

    ''' <summary>伝票複写の設定</summary>
    Public g_CopySetting As typCopySetting
    ''' <summary>メモ（メモ入力画面との受け渡し）</summary>
    Public g_sMemo As String = ""
    ''' <summary>税率別合計</summary>
    Public g_TotalByZeirit As New List(Of FKDef.gtypTotalByZeirit)
#End Region

#Region " メインモジュール"
    ''' <summary>
    ''' Windows Forms expects the UI thread to run in a single-threaded apartment.
    ''' </summary>
    <STAThread()> _
    Public Sub Main()
        Dim strErrMsg As String = ""
        Dim blnInstance As Boolean = False

        Try
            '多重起動のチェック
            m_mutex = New Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' The mutex name is the exe's folder plus its file name with every backslash removed,
            ' so only copies started from the same path clash. WaitOne(0) tests ownership without
            ' waiting.
            If m_mutex.WaitOne(0, False) = False Then
                Call MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Exit Try goes straight to Finally with blnInstance still False, so the mutex
                ' that this instance does not own is not released.
                Exit Try
            End If
            blnInstance = True

            Call Application.EnableVisualStyles()
            Call Application.SetCompatibleTextRenderingDefault(False)
            '初期処理
            gstrPgID = C_PG_ID
            ' When initialisation fails, the form is never built, and any message left in
            ' strErrMsg is shown in Finally.
            If FK01_Initialize(True, strErrMsg) <> 0 Then
                Exit Try
            End If
            Call FK01_WriteOpeLog("起動", "")
            Using frmMain As New FRM_D11_001
                ' If construction of the form ends with DialogResult Abort, the message loop is
                ' skipped, and Using still disposes the form.
                If frmMain.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(frmMain)
                End If
            End Using
            ' Runs only on the normal path. An exception above skips it.
            Call FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 of the exception's own trace is the method that threw, so the message names
            ' where the error arose.
            Dim st As StackFrame = (New StackTrace(ex)).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ToString
        Finally
            If strErrMsg <> "" Then
                Call MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' The mutex is released only when WaitOne granted ownership.
            If blnInstance Then
                Call m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub
#End Region

End Module
