Option Explicit On
Option Strict On

Module MDL_M57_Main
    ''' <summary>
    ''' Title for the message boxes in this module and in the forms shown here.
    ''' </summary>
    Public Const C_MSGBOX_TITLE As String = "単品登録"
    ''' <summary>
    ''' Copied into gstrPgID before FK01_Initialize runs.
    ''' </summary>
    Public Const C_PG_ID As String = "M57"

#Region "共通変数"
    '単品マスタクラス（画面の New で生成）
    Public m_clsTanpin As CLS_M57_Tanpin

    '権限
    Public m_kengenHyj As Boolean
    ''' <summary>
    ''' Permission flags shared as module-level state.
    ''' </summary>
    Public m_kengenAdd As Boolean
    Public m_kengenEdt As Boolean
    Public m_kengenDel As Boolean

    '選択リスト（MakeSentakuList で設定）
    Public m_listCarSyuFl As New List(Of MstDef.gtypValList)
    ''' <summary>
    ''' Filled by MakeSentakuList, per the comment above.
    ''' </summary>
    Public m_listCarKeiFl As New List(Of MstDef.gtypValList)
#End Region

#Region " メインモジュール"
    ''' <summary>
    ''' STAThread puts the UI thread in a single-threaded apartment, which Windows Forms dialogs
    ''' need.
    ''' </summary>
    <STAThread()> _
    Public Sub Main()
        Dim strErrMsg As String = ""

        Try
            Call Application.EnableVisualStyles()
            Call Application.SetCompatibleTextRenderingDefault(False)
            '初期処理
            gstrPgID = C_PG_ID
            ' A non-zero result jumps past the start log, the form and FK01_Finalize, and Finally
            ' shows strErrMsg.
            If FK01_Initialize(True, strErrMsg) <> 0 Then
                Exit Try
            End If
            Call FK01_WriteOpeLog("起動", "")
            Using frmMst As New FRM_M57_001
                ' If the form's construction set DialogResult to Abort, the form is disposed
                ' without being run.
                If frmMst.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(frmMst)
                End If
            End Using
            ' Reached only after the form closes normally; an exception or a failed initialize
            ' skips it.
            Call FK01_Finalize()

        Catch ex As Exception
            ' Unlike the form handlers, this builds the trace from the exception, so frame 0 is
            ' the method where it was thrown.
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
