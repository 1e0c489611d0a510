Namespace MiteRio
Module MDL_C22_Main
    Public Const C_MSGBOX_TITLE As String = "伝票ｲﾝﾎﾟｰﾄ"
    Public Const C_PG_ID As String = "C22"

#Region "構造体・列挙"
    ''' <summary>画面に出すエラーメッセージ</summary>
    Public Structure gtypErrMsg
        Dim strErrMsg As String
        Sub Initialize()
            strErrMsg = ""
        End Sub
    End Structure

    ''' <summary>処理件数 (読込伝票数・登録伝票数)</summary>
    Public Structure gtypSyoriCnt
        Dim ReadCnt As Integer
        Dim WriteCnt As Integer
        Sub Initialize()
            ReadCnt = 0
            WriteCnt = 0
        End Sub
    End Structure

    ''' <summary>取込ファイルの文字コード</summary>
    Public Enum enmCharactorCode As Integer
        sjis = 0
        utf8 = 1
    End Enum

    ''' <summary>取込条件</summary>
    Public Structure typJoken
        Dim TorikomiErrType As ImportCommon.enmTorikomiErrType
    End Structure

    ''' <summary>採番方法</summary>
    Public Structure typSaiban
        Dim SaibanHou_Jyu As FKDef.genmSaibanHou
    End Structure
#End Region

#Region "変数"
    ''' <summary>処理後に画面に出すエラーメッセージ</summary>
    Public g_Errmsg As New List(Of gtypErrMsg)
    Public m_joken As typJoken
    Public g_Saiban As typSaiban
    ''' <summary>受注の伝区</summary>
    Public g_DenkuAll() As FK07.gtypFK07Denku
    Public g_sHinSyuCd_Zei As String = ""
    ''' <summary>取込中に参照したマスタ</summary>
    Public g_TokskLst As New List(Of ImportCommon.typTokskLst)
    Public g_GenbaLst As New List(Of ImportCommon.typGenbaLst)
    Public g_TanLst As New List(Of ImportCommon.typTanLst)
    Public g_SoukoLst As New List(Of ImportCommon.typSoukoLst)
    Public g_SirskLst As New List(Of ImportCommon.typSirskLst)
    Public g_TanpinLst As New List(Of ImportCommon.typTanpinLst)
    Public g_TekiyouLst As New List(Of ImportCommon.typTekiyouLst)
    Public g_KazeiLst As New List(Of ImportCommon.typKazeiLst)
    Public g_HosyoKazeiLst As New List(Of ImportCommon.typKazeiLst)
#End Region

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
            ' Backslash is reserved in named kernel objects, so it is removed. Example: "C:\Apps"
            ' with assembly "X" gives "C:AppsX.exe". Copies started from different folders get
            ' different names and can run together.
            strInstanceName = Replace(Global.My.Application.Info.DirectoryPath & Global.My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New Threading.Mutex(False, strInstanceName)
            ' A wait of 0 only tests the mutex. False means another process owns it.
            If m_mutex.WaitOne(0, False) = False Then
                ' blnInstance stays False so that Finally does not release a mutex this process
                ' does not own, which would throw.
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
                ' Visual styles and text rendering are set above before any form exists.
                ' SetCompatibleTextRenderingDefault throws once a window has been created. If
                ' initialization fails, the log and Finalize are skipped, but the mutex is still
                ' released.
                If FK01_Initialize(True, strErrMsg) <> 0 Then
                    Exit Try
                End If
                Call FK01_WriteOpeLog("起動", "")
                Using frmList As New FRM_C22_001
                    ' A form whose DialogResult is already Abort is not shown, but FK01_Finalize
                    ' still runs.
                    If frmList.DialogResult <> DialogResult.Abort Then
                        Call Application.Run(frmList)
                    End If
                End Using
                Call FK01_Finalize()
            End If

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace(ex)).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ToString
        Finally
            If strErrMsg <> "" Then
                Call MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If blnInstance Then
                ' ReleaseMutex must be called on the thread that acquired it, which is the STA
                ' thread running Main.
                Call m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub
#End Region

End Module
End Namespace
