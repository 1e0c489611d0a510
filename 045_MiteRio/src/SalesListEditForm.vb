' Declares the controls, constants and state of an editing form derived from BaseEditForm,
' together with how its component container is disposed. Fields hold spreadsheet info, the active
' editor control, a mode value, sales and customer objects, lookup arrays and two lists of sales
' header records: one for the records on the grid and one for the records queued for update. A
' kernel32 Sleep import and a private event complete the declarations.
Imports MiteRio.Com.Const
Imports MiteRio.FK07.Const

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports GrapeCity.Win.Editors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class SalesListEditForm
    Inherits BaseEditForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose, when disposing is True. On the
        ' finalizer path, managed components are left alone, and the base call always runs last.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the partial class bind to these controls'
    ''' events. Reassigning a field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents txtDenNo As Ctl_GcColorText
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents UpdateDate As Ctl_GcColorDate
    Friend WithEvents txtDenYmdTo As Ctl_GcColorDate
    Friend WithEvents txtDenYmdFr As Ctl_GcColorDate
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblHyoji_HenkYmd As System.Windows.Forms.Label
    Friend WithEvents lblHyoji_StartYmd As System.Windows.Forms.Label
    Friend WithEvents lblHyoji_SeiqKikan As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cboEditor_Hinsyu As Ctl_GcColorCombo
    Friend WithEvents pnlSyosaiFoot As System.Windows.Forms.Panel
    Friend WithEvents cboEditor_Kazei As Ctl_GcColorCombo
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblHyoji_SimeYmd As System.Windows.Forms.Label
    Friend WithEvents lblHyoji_DenYmd As System.Windows.Forms.Label
    Friend WithEvents lblGotantouHukumu As System.Windows.Forms.Label
    Friend WithEvents txtGenbaNm As Ctl_GcColorText
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblGenbaNm As System.Windows.Forms.Label
    Friend WithEvents txtGenbaCd As Ctl_GcCdBox
    Friend WithEvents Label12 As Label

#Region "定数"

    ''' <summary>
    ''' This title string is fixed at compile time and is shared by every instance of the form.
    ''' </summary>
    Private Const C_GAMEN_NAME As String = "売上一覧編集"

#Region "ｽﾌﾟﾚｯﾄﾞ セルスタイル"
    ''' <summary>
    ''' Each style-name constant has a distinct value, so no two of them refer to the same style
    ''' when used as a name key.
    ''' </summary>
    Private Const C_STYLENAME_CHK As String = "styChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_KIN As String = "styKin"
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_TANKA As String = "styTanka"


#End Region

#End Region

#Region "変数"
    Private m_SpdInfo As SpdComm2.gtypSpdInfo
    ''' <summary>
    ''' This field is typed as the base Control so that it can hold any kind of editor control.
    ''' </summary>
    Private m_curEditor As System.Windows.Forms.Control

    Private m_Mode As MyMode

    ''' <summary>
    ''' This field is Public, so code outside the form can read it and replace it directly.
    ''' </summary>
    Public m_clsUri As CLS_D11_Uri
    Private _collectionService As CollectionService
    Private m_clsToksk As CLS_M32_Toksk
    Private m_DenkuUri As FK07.gtypFK07Denku()
    Private m_Hinsyu As FK07.gtypFK07Hinsyu()

    ''' <summary>
    ''' 非同期更新情報
    ''' </summary>
    Private m_BgKousin As typBgKousinInfo

    ''' <summary>
    ''' 更新対象売上伝票 更新用リスト
    ''' </summary>
    Private m_UpdUriList As List(Of CLS_D11_Uri.gtypUriHd)

    ''' <summary>
    ''' Dim at class level makes this field Private, just like its neighbours.
    ''' </summary>
    Dim m_FK08UriTnkArg As SalesUnitPriceLookup.gtypFK08UriTnkArg

    ''' <summary>
    ''' 売上明細行保持用
    ''' </summary>
    Public m_UriMei As List(Of gtypUriMei)

    ''' <summary>
    ''' 更新(登録)対象の売上伝票(データグリッド上にて)
    ''' </summary>
    ''' <remarks></remarks>
    Private m_uriDenList As List(Of CLS_D11_Uri.gtypUriHd)

#End Region

#Region "ＡＰＩ"
    ''' <summary>
    ''' Sleep blocks the calling thread for the given number of milliseconds. On the UI thread, the
    ''' form does not repaint during that time.
    ''' </summary>
    Private Declare Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Integer)
#End Region

#Region "イベント定義"
    ''' <summary>処理後イベント</summary>
    Private Event AfterBgwKousin As AfterBgwKousinEventHandler


#End Region

End Class
