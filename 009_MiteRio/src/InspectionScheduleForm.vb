' Declares the controls, constants and fields of a search-and-report form that inherits BaseForm.
' Its inputs are code boxes, two combos, two From/To pairs of year-month date controls, a
' warehouse code box and checkboxes, which feed one FpSpread grid with eight SheetView fields and
' a VBReport CellReport used for Excel output. Eight Excel sheet-name constants cover the 予定
' (scheduled) and 実施 (implemented) tables, each in four orderings. The layout constants give 59
' rows per page, of which 52 are detail rows, so 7 rows per page are not detail rows. Data starts
' at row 7 across 11 columns, and the m_Design_* fields hold the layout values in mutable form
' alongside the current output row m_xlsOutRowCount.
Imports System.Text
Imports GrapeCity.Win.Editors
Imports AdvanceSoftware.VBReport
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class InspectionScheduleForm
    Inherits BaseForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag separates an explicit Dispose call from finalization, and only an
        ' explicit call releases the designer container. The Nothing check covers a form whose
        ' designer created no container components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base class cleanup runs after this form's own components are released, whichever
        ' path led here.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control is declared Friend WithEvents, so methods in other parts of this partial class
    ''' can attach to its events with Handles clauses.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    ''' <summary>
    ''' CellReport is the VBReport component used to write the Excel output.
    ''' </summary>
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    ''' <summary>
    ''' One grid owns spdBody_Sheet1 through spdBody_Sheet8. That makes eight sheet views, the same
    ''' count as the eight Excel sheet-name constants.
    ''' </summary>
    Friend WithEvents spdBody As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdBody_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents lblSimeDate As System.Windows.Forms.Label
    Friend WithEvents ProductNameLabel As System.Windows.Forms.Label
    Friend WithEvents lblTokskRm As System.Windows.Forms.Label
    ''' <summary>
    ''' txtHinCd and txtTokskCd are code entry boxes, each declared next to a label whose name ends
    ''' in Rm.
    ''' </summary>
    Friend WithEvents txtHinCd As Ctl_GcCdBox
    Friend WithEvents txtTokskCd As Ctl_GcCdBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BusinessCombo As Ctl_GcColorCombo
    Friend WithEvents FormTypeCombo As Ctl_GcColorCombo
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    ''' <summary>
    ''' The date controls come in From/To pairs, Fr and To for Zenkai and Fr and To for Yotei, and
    ''' each control has its own DropDownButton.
    ''' </summary>
    Friend WithEvents txtKensaYmZenkaiTo As Ctl_GcColorDate_NoFormat
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtKensaYmZenkaiFr As Ctl_GcColorDate_NoFormat
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtKensaYmYoteiTo As Ctl_GcColorDate_NoFormat
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtKensaYmYoteiFr As Ctl_GcColorDate_NoFormat
    Friend WithEvents DropDownButton11 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents spdBody_Sheet2 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdBody_Sheet3 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdBody_Sheet4 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdBody_Sheet5 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdBody_Sheet6 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdBody_Sheet7 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdBody_Sheet8 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' HasItemCheck and chkPreview both use the Ctl_ColorCheck control type.
    ''' </summary>
    Friend WithEvents HasItemCheck As Ctl_ColorCheck
    Friend WithEvents lblSoukoRm_Seki As System.Windows.Forms.Label
    ''' <summary>
    ''' txtSoukoCd_Seki is one more code box of the same Ctl_GcCdBox type as the other two, paired
    ''' with lblSoukoRm_Seki.
    ''' </summary>
    Friend WithEvents txtSoukoCd_Seki As Ctl_GcCdBox
    Friend WithEvents Label7 As System.Windows.Forms.Label

    ''' <summary>スタイル：テキスト</summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    ''' <summary>スタイル：テキスト(右）</summary>
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    ''' <summary>スタイル：テキスト(中央）</summary>
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    ''' <summary>スタイル：通貨</summary>
    Private Const C_STYLENAME_CURRENCY As String = "styCurrencyTextCnter"

    ''' <summary>Excel：シート名：得意先商品順検査予定表</summary>
    Private Const C_XLS_SHEET_TOKSK_HIN_YOTEI As String = "得意先商品順検査予定表"
    ''' <summary>Excel：シート名：得意先予定日順検査予定表</summary>
    Private Const C_XLS_SHEET_TOKSK_YOTEI As String = "得意先予定日順検査予定表"
    ''' <summary>Excel：シート名：商品順検査予定表</summary>
    Private Const C_XLS_SHEET_HIN_YOTEIM As String = "商品順検査予定表"
    ''' <summary>Excel：シート名：予定日順検査予定表</summary>
    Private Const C_XLS_SHEET_YOTEI As String = "予定日順検査予定表"
    ''' <summary>Excel：シート名：得意先商品順検査実施表</summary>
    Private Const C_XLS_SHEET_TOKSK_HIN_ZENKAI As String = "得意先商品順検査実施表"
    ''' <summary>Excel：シート名：得意先実施日順検査実施表</summary>
    Private Const C_XLS_SHEET_TOKSK_ZENKAI As String = "得意先実施日順検査実施表"
    ''' <summary>Excel：シート名：商品順検査実施表</summary>
    Private Const C_XLS_SHEET_HIN_ZENKAI As String = "商品順検査実施表"
    ''' <summary>Excel：シート名：実施日順検査実施表</summary>
    Private Const C_XLS_SHEET_ZENKAI As String = "実施日順検査実施表"

    ''' <summary>Excel：データ開始行</summary>
    Private Const C_DSN_START_ROW As Integer = 7
    ''' <summary>Excel：列数</summary>
    Private Const C_DSN_COLS As Integer = 11
    ''' <summary>Excel：1ページあたり行数</summary>
    Private Const C_DSN_PAGEROW As Integer = 59
    ''' <summary>Excel：1ページあたり明細行数</summary>
    Private Const C_DSN_MEI_CNT As Integer = 52

    ''' <summary>
    ''' The file name begins with a backslash, so it is meant to be appended to a folder path
    ''' without adding a separator. The macro name that follows is declared Public, so other classes
    ''' can reach both values.
    ''' </summary>
    Public Const C_XLS_CONVERT_FILENM As String = "\FkHb_HenkanMacro.xlsm"       'VBReportxlsマクロファイル名
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"    'VBReportxlsマクロ名
    ''' <summary>
    ''' These private constants pair a program id with an executable file name. They sit next to the
    ''' _kokinpPermissionKind and m_exePath_KokInp fields, which share the KokInp naming.
    ''' </summary>
    Private Const C_KOKINP_PGID As String = "D09"
    Private Const C_KOKINP_EXENAME As String = "FkHb_D09.exe"

    ''' <summary>画面モード</summary>
    Private m_mode As MyMode

    ''' <summary>Excel：現在の出力行</summary>
    Private m_xlsOutRowCount As Integer

    ''' <summary>テンプレートファイル名</summary>
    Public m_ExcelTemplateNm As String

    ''' <summary>Excel定義：データ開始行</summary>
    Private m_Design_StartRow As Integer

    ''' <summary>Excel定義：列数</summary>
    Private m_Design_Cols As Integer

    ''' <summary>Excel定義：1ページあたり行数</summary>
    Private m_Design_PageRow As Integer

    ''' <summary>Excel定義：1ページあたり明細行数</summary>
    Private m_Design_MeiCnt As Integer

    ''' <summary>Excel定義：シート名</summary>
    Private m_Design_ShtNm As String

    ''' <summary>呼出元起動制御区分：</summary>
    Private _kokinpPermissionKind As Integer

    ''' <summary>呼出時のtempフォルダパス：</summary>
    Private m_exePath_KokInp As String

End Class
