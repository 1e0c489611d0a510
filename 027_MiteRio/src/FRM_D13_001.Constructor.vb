' Builds the return-processing form. The constructor sets the title and labels, then control
' properties, spread styles, combos and spread layout in that order, then loads permissions and
' creates the sales, order and customer data objects on the main connection. Each setup helper
' reports failure with a nonzero return and a message in sErrMsg. The Finally block turns any
' message into an exclamation box and an Abort dialog result, so a failed build shows in
' DialogResult. The sales and order objects are stored in module-level fields of MDL_D13_001, so
' they outlive this instance.
Imports GrapeCity.Win.Editors
Imports JBA.ENTERPRISE
Imports JBA.ENTERPRISE.Data.SqlClient
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.EditPad

'オリジナル
Imports MiteRio.FK01
Imports MiteRio.FKCom
Imports System.Collections.Generic


Partial Public Class FRM_D13_001
    Inherits FRM_COM01_001
    '************************************************************************************************
    '　返却処理 FORM (FRM_D13_001)
    '************************************************************************************************

#Region "定数宣言"
    '画面名
#End Region

#Region "変数宣言"
    Private m_saveSpdWidth As Boolean = True
    'オリジナル----->
    Private m_curRow As Integer = -1
    Private m_curCol As Integer = -1

    Private m_SpdMouseDownFlg As Boolean = False

    '受注から呼ばれた時の呼出元画面ID
    Private m_Yobidasimoto_Handle As Integer = 0

    '明細行マスタ検索結果
    Private m_MeisaiInput_Hin As FK02.gtypHin_Rec = New FK02.gtypHin_Rec


    '保存時内容チェックで発生した警告メッセージ（複数）
    Private m_SeiqWrnLst As List(Of typSeiqWrn) = New List(Of typSeiqWrn)

    '警告ログメッセージ出力用リスト
    Private m_WrnLogLst As List(Of typWrnLog) = New List(Of typWrnLog)
    '警告ログファイル名（フルパス）
    Private m_sWrnLogFileFullPath As String = ""

#End Region

#Region "イベント定義 ---------------------------------------------------------------------------------------"
    'オリジナル----->
    '再表示
    Sub RaiseEvent_AfterBgwKousin()
        RaiseEvent AfterBgwKousin(Me)
    End Sub

    ''' <summary>FRM_D13_001のイベントを発生させる人</summary>
    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub

#End Region

#Region "コンストラクタ"
    Public Sub New()
        InitializeComponent()

        Dim sErrMsg As String = ""
        Try
            Me.Text = lblFrmTitle.Text
            lblSetumei.Text = ""

            SetNrmCtlProperty()

            ' Exit Sub still runs Finally, so a set sErrMsg is shown; a nonzero return with an
            ' empty sErrMsg leaves silently and does not set Abort.
            If SpdMakeNamedStyle(sErrMsg) <> 0 Then
                Exit Sub
            End If

            If SetStaticCombo(sErrMsg) <> 0 Then
                Exit Sub
            End If

            If SetSpdInfo(sErrMsg) <> 0 Then
                Exit Sub
            End If

            With m_Kengen
                .Use = FK01.FK01_Kengen_CanUse(-1)
                .Excute = FK01.FK01_Kengen_CanExecute(-1)
            End With

            MDL_D13_001.g_clsUri = New CLS_D11_Uri(FK01.gcnnMain)
            MDL_D13_001.g_clsJyu = New CLS_D06_Jyu(FK01.gcnnMain)
            m_clsToksk = New CLS_M32_Toksk(FK01.gcnnMain)

            titleMenu.Visible = True
            SetMyTitleMenu()

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this constructor itself, so the message ends with
            ' this class name and ".ctor".
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub
#End Region
End Class
