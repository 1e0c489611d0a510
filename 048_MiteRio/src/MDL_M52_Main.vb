Option Explicit On
Option Strict On

Module MDL_M52_Main
    Public Const C_MSGBOX_TITLE As String = "商品登録"
    Public Const C_PG_ID As String = "M52"

#Region "共通変数"
    '商品・税区分・品分類マスタクラス（画面の New で生成）
    Public m_clsHin As CLS_M52_Hin
    Public m_clsKazei As CLS_M01_Kazei
    Public m_clsHinBnr As CLS_M51_HinBnr

    '権限
    Public m_kengenHyj As Boolean
    Public m_kengenAdd As Boolean
    Public m_kengenEdt As Boolean
    Public m_kengenDel As Boolean

    '選択リスト（MakeSentakuList で設定）
    Public m_listKngHsuFl As New List(Of MstDef.gtypValList)
    Public m_listKakerituYouhi As New List(Of MstDef.gtypValList)
    Public m_listZaikoYouhi As New List(Of MstDef.gtypValList)
    Public m_listGenkaHou As New List(Of MstDef.gtypValList)
    Public m_listTanaHou As New List(Of MstDef.gtypValList)
    Public m_listHosyoTypeFl As New List(Of MstDef.gtypValList)
    Public m_listKazeiUri As New List(Of MstDef.gtypValList)
    Public m_listKazeiSir As New List(Of MstDef.gtypValList)
    Public m_listHinSyu As New List(Of MstDef.gtypValList)
    Public m_listTanpinFl As New List(Of MstDef.gtypValList)
    Public m_listKizaiFl As New List(Of MstDef.gtypValList)
    Public m_listNouhinPrinFl As New List(Of MstDef.gtypValList)
    Public m_listSyukkaPrinFl As New List(Of MstDef.gtypValList)
    Public m_listSiyoKbn As New List(Of MstDef.gtypValList)

    '一覧表示項目（全項目・表示する項目・常に非表示の項目）
    Public m_itiranColList As List(Of typItiranItem)
    Public m_itiranColSelect As List(Of typItiranItem)
    Public m_itiranColHyojiOff As List(Of typItiranItem)
#End Region

#Region "構造体"
    ''' <summary>一覧表示項目（列番号と項目名）</summary>
    Public Structure typItiranItem
        ''' <summary>
        ''' Fields declared with Dim inside a Structure are Public. Being a value type, each list
        ''' element is a copy.
        ''' </summary>
        Dim itemId As Integer
        Dim itemNm As String

        Public Sub Initialize(ByVal PI_Id As Integer, ByVal PI_Nm As String)
            itemId = PI_Id
            itemNm = PI_Nm
        End Sub

        ''' <summary>一覧（項目設定画面のリスト）に出す名称</summary>
        Public Overrides Function ToString() As String
            ' The CheckedListBox in FRM_M52_ItiranCol shows each item by calling ToString, so rows
            ' display itemNm.
            Return itemNm
        End Function
    End Structure
#End Region

#Region " メインモジュール"
    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread for dialogs, clipboard and
    ''' drag-and-drop.
    ''' </summary>
    <STAThread()> _
    Public Sub Main()
        Dim strErrMsg As String = ""

        Try
            Call Application.EnableVisualStyles()
            Call Application.SetCompatibleTextRenderingDefault(False)
            '初期処理
            gstrPgID = C_PG_ID
            ' A nonzero result skips the form and FK01_Finalize. Finally then shows the message
            ' the callee put in strErrMsg.
            If FK01_Initialize(True, strErrMsg) <> 0 Then
                Exit Try
            End If
            Call FK01_WriteOpeLog("起動", "")
            Using frmMst As New FRM_M52_001
                ' A form whose DialogResult is Abort right after construction is never run. Using
                ' still disposes it.
                If frmMst.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(frmMst)
                End If
            End Using
            ' This is reached only without an exception, so after an error FK01_Finalize is not
            ' called.
            Call FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 of the exception's own trace is the method where it was thrown, which is the
            ' deepest frame and not necessarily Main.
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
