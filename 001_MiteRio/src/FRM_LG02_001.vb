' Designer-managed part of a form that inherits FRM_COM01_001. It holds the form's controls: two
' date range boxes, code boxes with name labels, option checkboxes, three key combos, a
' spreadsheet grid with one sheet, a cell-report component, a shortcut component and a context
' menu. It also holds constants for grid style names, program IDs, the Excel sheet name, page
' layout figures and a conversion workbook and macro. Per-instance state such as mode, permission
' level, row count and the current cell position is shared by the form's methods.
Option Strict On

Imports FarPoint.Win.Spread

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_LG02_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするのに使用します。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only on an explicit dispose, and the Nothing check
        ' covers a form that never created it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed after this form's own components.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls with Handles clauses, and assigning a new
    ''' instance to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblUnsoTanRm As System.Windows.Forms.Label
    Friend WithEvents txtUnsoTanCd As Ctl_GcCdBox
    Friend WithEvents txtKikanFr As Ctl_GcColorDate
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents spd1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents cboItiranUnsoTanto As Ctl_GcColorCombo
    Friend WithEvents txtItiranDummy As Ctl_GcColorText
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem_ShowTizu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtItiranTime As Ctl_GcColorDate_NoFormat
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtKikanTo As Ctl_GcColorDate
    Friend WithEvents btnTizu As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtItiranMemo As Ctl_GcColorText
    Friend WithEvents cboKey3 As Ctl_GcColorCombo
    Friend WithEvents cboKey2 As Ctl_GcColorCombo
    Friend WithEvents cboKey1 As Ctl_GcColorCombo
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblGotantouHukumu As System.Windows.Forms.Label
    Friend WithEvents lblGotantouTitle As System.Windows.Forms.Label
    Friend WithEvents txtGenbaNm As Ctl_GcColorText
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd As Ctl_GcCdBox
    Friend WithEvents lblSoukoRm As System.Windows.Forms.Label
    Friend WithEvents chkGetUnsoOnly As Ctl_ColorCheck
    Friend WithEvents chkGetIn As Ctl_ColorCheck
    Friend WithEvents chkGetOut As Ctl_ColorCheck
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkPrintHaisoOnly As Ctl_ColorCheck

#Region "定数/メンバー宣言"

#Region "定数宣言"
    ''' <summary>
    ''' Cell styles are looked up by these names, so a changed value no longer matches any style
    ''' registered under the old name.
    ''' </summary>
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_SUR As String = "stySur"

    Private Const C_JYU_PGID As String = "D06" '受入登録PGID
    ''' <summary>
    ''' This program ID sits beside the receiving-entry ID but has no comment of its own.
    ''' </summary>
    Private Const C_URI_PGID As String = "D11"

    Private Const C_XLS_SHEET_NM As String = "配送・引取リスト" 'EXCELシート名

    ''' <summary>
    ''' These three layout figures are kept as one set, since rows per page and details per page
    ''' both describe one printed page.
    ''' </summary>
    Private Const C_DSN_START_ROW As Integer = 11 '最明細開始行

    Private Const C_DSN_PAGEROW As Integer = 59 '1ページ当たりの行数
    Private Const C_DSN_MEISAI_CNT As Integer = 24 '1ページの明細数

    ''' <summary>
    ''' The file name begins with a backslash, so it can be appended straight to a folder path
    ''' without adding a separator.
    ''' </summary>
    Public Const C_XLS_CONVERT_FILENM As String = "\SeldaFen_HenkanMacro.xlsm" 'EXCEL変換マクロ起動ファイル
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport" 'EXCEL変換マクロ起動マクロ名

#End Region

#Region "メンバー変数"

    ''' <summary>
    ''' This holds the form's current mode as a MyMode value.
    ''' </summary>
    Private m_mode As MyMode
    Private m_nKyokaKbn_Jyu As Integer '許可区分
    Private m_exePath_Jyu As String '呼び出し元実行フォルダパス
    ''' <summary>
    ''' This counter is per instance, so output code must reset it before each export to avoid
    ''' carrying rows over.
    ''' </summary>
    Private m_xlsOutCount As Integer 'EXCEL行数カウント
    Private m_tosiNo As Integer '都市番号
    Private m_DocNm As String
    Private m_tabIdx As Integer
    Private m_hdIdx As Integer
    ' =========================================================================
    '   変数定義
    ' -------------------------------------------------------------------------
    '   2013/11/07      テンプレート化対応においてEXCELフォーメットの変更により追加
    ' =========================================================================
    Private m_curRow As Integer '現在のRow
    Private m_curCol As Integer '現在のCol
    ''' <summary>
    ''' This is typed as a general Control, so any kind of editing control can be stored.
    ''' </summary>
    Private m_curEditor As System.Windows.Forms.Control

    ' ===================================================================================
    '   Publicメンバ変数定義
    ' -----------------------------------------------------------------------------------
    '   2013/07/24      テンプレート化対応によりプログラム内で選択させるよう対応
    ' ===================================================================================
    Public m_ExcelTemplateNm As String
#End Region

#End Region

End Class
