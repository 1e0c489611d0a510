' Declares the designer-managed part of a form derived from BaseCheckForm. It holds panels,
' labels, code and date input boxes, two FarPoint spreads with their sheets, a splitter, check
' boxes and an Excel report component. Dispose releases the designer's component container and
' then hands off to the base form. Constants fix the spread style names, the program IDs used for
' screen transitions and the Excel sheet layout. Private fields hold the mode, three approval
' classifications and references to the two sheets.
Imports System.Data.SqlTypes
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Drawing.Color
Imports GrapeCity.Win.Editors

''' <summary>
''' 貸出明細表
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RentalEquipmentCheckForm
    Inherits BaseCheckForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose, not during finalization. The
        ' Nothing check covers a form whose designer added no components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Called last and on every path, so the base form's own cleanup runs whether or not the
        ' container was released.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents lblHinBnr1Title As System.Windows.Forms.Label
    Friend WithEvents ItemBanner1NameLabel As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd1 As Ctl_GcCdBox
    Friend WithEvents txtKikanFr As Ctl_GcColorDate
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents PanelDetail As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtKikanTo As Ctl_GcColorDate
    Friend WithEvents pnlDenpyo As System.Windows.Forms.Panel
    Friend WithEvents ItemLabel As System.Windows.Forms.Label
    Friend WithEvents spdDenpyo As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdDenpyo_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents ItemNameLabel As System.Windows.Forms.Label
    Friend WithEvents txtHinCd As Ctl_GcCdBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents OrderNoFromBox As Ctl_GcColorText
    Friend WithEvents DropDownButton11 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents OrderNoToBox As Ctl_GcColorText
    Friend WithEvents DropDownButton12 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ItemBanner2NameLabel As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd2 As Ctl_GcCdBox
    Friend WithEvents lblHinBnr2Title As System.Windows.Forms.Label
    Friend WithEvents chkHosyoKin As Ctl_ColorCheck
    Friend WithEvents chkKihonKin As Ctl_ColorCheck
    Friend WithEvents HiddenDisplayCheck As Ctl_ColorCheck
    Friend WithEvents lblSoukoNm As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd As Ctl_GcCdBox

#Region "定数"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_KIN As String = "styKin"

    '--受注一覧用
    Private Const C_JYU_PGID As String = "D06"          '遷移時のPGID

    '--売上一覧用
    Private Const C_URI_PGID As String = "D11"          '遷移時のPGID

    '--出荷一覧用
    Private Const C_SYU_PGID As String = "D61"          '遷移時のPGID

    ''' <summary>
    ''' The two sheet names differ only in their 表示あり/表示なし suffix, and each pairs with its own data
    ''' start column below.
    ''' </summary>
    Private Const C_XLS_SHEET_NM_ARI As String = "貸出機材確認表_表示あり"         'エクセルシートＮＯ（表示あり）
    Private Const C_XLS_SHEET_NM_NASHI As String = "貸出機材確認表_表示なし"         'エクセルシートＮＯ（表示なし）

    Private Const C_DSN_START_ROW As Integer = 9       'データ開始行
    ''' <summary>
    ''' On the 表示なし sheet the data columns begin at column 5, and on the 表示あり sheet at column 9, so
    ''' the 表示あり layout has four more leading columns. Both layouts start data at row 9.
    ''' </summary>
    Private Const C_DSN_KIKAN_START_COL_NASHI As Integer = 5       'データ開始列（期間、表示なし）
    Private Const C_DSN_KIKAN_START_COL_ARI As Integer = 9       'データ開始列（期間、表示あり）
    ''' <summary>
    ''' The year-month header row 6 lies three rows above the first data row 9, so rows 7 and 8
    ''' separate the period header from the data.
    ''' </summary>
    Private Const C_DSN_KIKAN_YM_ROW As Integer = 6       '期間（年・月）
#End Region

#Region "変数"
    Private m_mode As MyMode
    ''' <summary>
    ''' These three approval classifications line up with the 受注, 出荷 and 売上 list screens, whose
    ''' transition program IDs are D06, D61 and D11.
    ''' </summary>
    Private _orderPermission As Integer       '受注承認区分
    Private _permissionKindSyu As Integer       '出荷承認区分
    Private m_nKyokaKbn_Uri As Integer       '売上承認区分

    Private m_xlsOutRowCount As Integer

    ''' <summary>品番スプレッド01</summary>
    Private _itemSheet As FarPoint.Win.Spread.SheetView
    ''' <summary>明細スプレッド01</summary>
    Private _slipSheet As FarPoint.Win.Spread.SheetView

#End Region

    ''' <summary>
    ''' 【OVERRIDE】Excel雛型名（デバッグで変更）
    ''' </summary>
    ''' <remarks></remarks>
    Public m_ExcelTemplateNm As String

End Class
