' Designer half of the return list form: it declares the search controls (code boxes paired with
' name labels, a from/to date pair, text boxes, two radio buttons), a spread grid with three sheet
' views, a report object and a shortcut component. It also holds the constants and per-form state
' for listing and Excel output. Dispose releases the designer container and then hands off to the
' base form.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Text
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Misc
Imports ExcelVbHelper

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ReturnListForm
    Inherits CommonBaseForm

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboTyohyo As MiteRio.Ctl_GcColorCombo
    ''' <summary>
    ''' The grid exposes three sheet views (spdMain_Sheet1, spdMain_Sheet2, spdMain_Sheet3), so code
    ''' that fills or reads the grid must address the right sheet rather than assume a single one.
    ''' </summary>
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents chkPreview As MiteRio.Ctl_ColorCheck
    Friend WithEvents lblHenkYmdTitle As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblTokskRm As System.Windows.Forms.Label
    Friend WithEvents txtTokskCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents txtHenkYmdFr As MiteRio.Ctl_GcColorDate
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblHinRm As System.Windows.Forms.Label
    Friend WithEvents txtHinCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents txtHenkYmdTo As MiteRio.Ctl_GcColorDate
    Friend WithEvents spdMain_Sheet2 As FarPoint.Win.Spread.SheetView
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents spdMain_Sheet3 As FarPoint.Win.Spread.SheetView
    Friend WithEvents txtJyuNo As MiteRio.Ctl_GcColorText
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Only these two radio buttons sit in Panel2, so only one of them can be checked at a time;
    ''' their Mi/Sumi suffixes match the _MI and _SUMI sheet-name constant sets.
    ''' </summary>
    Friend WithEvents radHenkMi As MiteRio.Ctl_ColorRadio
    Friend WithEvents radHenkSumi As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblSoukoRm_Syukka As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd_Syukka As MiteRio.Ctl_GcCdBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblSoukoRm_Henk As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd_Henk As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblGotantouHukumu As System.Windows.Forms.Label
    Friend WithEvents txtGenbaNm As MiteRio.Ctl_GcColorText

#Region "定数"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_DISTANCE As String = "styDistance"

    '------ 返却伝票一覧_その他　内包フォーム情報の定義
    'Form_ID(画面ID)
    Private Const C_URI_PGID As String = "D11"
    'EXEファイル名
    Private Const C_URI_EXENAME As String = "FkHb_D11.exe"

    'Form_ID(画面ID)
    Private Const C_JYU_PGID As String = "D06"
    'EXEファイル名
    Private Const C_JYU_EXENAME As String = "FkHb_D06.exe"

    '' Const 出力Excelフィイル見出し（cfSpreadを利用しsheet名を取得するための定数）
    Private Const C_XLS_SHEET_NM_HEN_SUMI As String = "返却一覧表_返却日順_返却済"
    ''' <summary>
    ''' The sheet names form two sets of three, _SUMI and _MI. Each set has the same three
    ''' orderings: by return date, by site and by product.
    ''' </summary>
    Private Const C_XLS_SHEET_NM_GENBA_SUMI As String = "返却一覧表_現場順_返却済"
    Private Const C_XLS_SHEET_NM_HIN_SUMI As String = "返却一覧表_商品順_返却済"
    Private Const C_XLS_SHEET_NM_HEN_MI As String = "返却一覧表_返却日順_未返却"
    Private Const C_XLS_SHEET_NM_GENBA_MI As String = "返却一覧表_現場順_未返却"
    Private Const C_XLS_SHEET_NM_HIN_MI As String = "返却一覧表_商品順_未返却"

    Private Const C_DSN_START_ROW As Integer = 8
    Private Const C_DSN_ROWS As Integer = 1
    ''' <summary>
    ''' The _SUMI layout has one more column than the _MI layout (15 against 14). A layout with 8 as
    ''' start row and 1 as rows per record would put its first record on row 8.
    ''' </summary>
    Private Const C_DSN_COLS_SUMI As Integer = 15
    Private Const C_DSN_COLS_MI As Integer = 14
    Private Const C_DSN_PAGEROW As Integer = 56 '' xlsファイル印刷範囲

    '固定値（ExcelVBマクロ起動用）
    Public Const C_XLS_CONVERT_FILENM As String = "\SeldaFen_HenkanMacro.xlsm"
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"

#End Region

#Region "変数"
    '当格納用変数
    Private m_mode As MyMode
    Private m_ds As DataSet

    '画面項目引継用変数
    Private m_nKyokaKbn_Uri As Integer
    ''' <summary>
    ''' These fields pair with the constants of the same suffix: one permission value and one EXE
    ''' path for Uri, and another for Jyu.
    ''' </summary>
    Private m_nKyokaKbn_Jyu As Integer
    Private m_exePath_Uri As String
    Private m_exePath_Jyu As String

    'プレビューヘッダー用文字列

    Private m_xlsOutRowCount As Integer
    Public m_ExcelTemplateNm As String

    '' フォーマット設計用控え変数
    Private m_Design_StartRow As Integer
    Private m_Design_Rows As Integer
    Private m_Design_Cols As Integer
    Private m_Design_PageRow As Integer
    Private m_Design_ShtNm As String
#End Region

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are disposed only on an explicit dispose and only if the container exists;
        ' the base call runs in every case.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
