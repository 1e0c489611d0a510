' Designer-generated half of a Windows Forms class built on CommonBaseForm. It declares the form's
' labels, check boxes, text, date and combo boxes, group boxes, panels, a context menu, a
' GrapeCity shortcut component and a FarPoint Spread grid. It overrides Dispose so the designer's
' component container is released. It also holds constants for spread style names, the Excel sheet
' layout and a conversion macro, plus mode and cursor-position fields that the form's other
' partial code uses.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ProductExchangeForm
    Inherits CommonBaseForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit dispose, not during finalization, and only
        ' if the designer created a container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base dispose runs in every case, so the form's own resources are freed even when
        ' there is no container.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents Label2 As Label
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents ItemSpread As FarPoint.Win.Spread.FpSpread
    ''' <summary>
    ''' The sheet view belongs to ItemSpread. Code that reaches the grid's cells, rows or styles
    ''' goes through this sheet.
    ''' </summary>
    Friend WithEvents spd1_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents txtItiranDummy As Ctl_GcColorText
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents ToolStripMenuItem_ShowTizu As ToolStripMenuItem
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents txtItiranMemo As Ctl_GcColorText
    Friend WithEvents Label7 As Label
    Friend WithEvents chkPrintHaisoOnly As Ctl_ColorCheck
    Friend WithEvents grpKokan As GroupBox
    Friend WithEvents grpJyuData As GroupBox
    Friend WithEvents Label8 As Label
    Friend WithEvents OrderNoBox As Ctl_GcColorText
    Friend WithEvents DropDownButton11 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label15 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents lblJyuLineNo As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents txtItiranCd As Ctl_GcCdBox
    Friend WithEvents txtItiranYmd As Ctl_GcColorDate
    Friend WithEvents cboItiranKanriNo As Ctl_GcColorCombo
    Friend WithEvents txtGenbaCd As Ctl_GcColorText
    Friend WithEvents txtHinSyuRm As Ctl_GcColorText
    Friend WithEvents txtGenbaNm2 As Ctl_GcColorText
    Friend WithEvents txtTokskNm2 As Ctl_GcColorText
    Friend WithEvents txtTokskNm1 As Ctl_GcColorText
    Friend WithEvents txtGenbaNm1 As Ctl_GcColorText
    Friend WithEvents txtHinNm As Ctl_GcColorText
    Friend WithEvents txtTokskCd As Ctl_GcColorText
    Friend WithEvents txtHaitYmd As Ctl_GcColorText
    Friend WithEvents txtStartYmd As Ctl_GcColorText
    Friend WithEvents Label5 As Label

    '----------------------------------------------------------------------------------------------------------
    '   定数宣言
    '----------------------------------------------------------------------------------------------------------
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_SUR As String = "stySur"

    ''' <summary>
    ''' The sheet name must match the worksheet name in the Excel template exactly.
    ''' </summary>
    Private Const C_XLS_SHEET_NM As String = "配送・引取リスト"
    Private Const C_DSN_START_ROW As Integer = 11
    Private Const C_DSN_PAGEROW As Integer = 61   'EXCEL印字時のページ改行位置(不良品カット EXCEL行指定)
    ''' <summary>
    ''' Details start at row 11, and a page break falls at row 61, with 25 details per page. For
    ''' example, 26 details would fill one page and put the 26th on a second page.
    ''' </summary>
    Private Const C_DSN_MEISAI_CNT As Integer = 25   'テンプレートのEXCEL伝票の１頁の明細数


    ' 変換マクロ用定数
    Public Const C_XLS_CONVERT_FILENM As String = "\SeldaFen_HenkanMacro.xlsm"       '入力ファイルテンプレート
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"   'マクロ名

    '----------------------------------------------------------------------------------------------------------
    '   変数宣言
    '----------------------------------------------------------------------------------------------------------
    Private m_mode As MyMode

    ''' <summary>
    ''' Integer fields start at 0 and the editor reference starts at Nothing until the form's code
    ''' assigns them.
    ''' </summary>
    Private m_SyukkaDataNo As Integer
    Private m_SyukkaDataCnter As Integer
    Private m_curRow As Integer
    Private m_curCol As Integer
    Private m_curEditor As Control
    ''' <summary>
    ''' This field is Public, so code outside the form can set the template name; it is Nothing
    ''' until assigned.
    ''' </summary>
    Public m_ExcelTemplateNm As String
End Class
