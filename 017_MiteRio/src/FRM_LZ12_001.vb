' Declares the designer-side half of an inventory search and list form that inherits
' FRM_COM01_001: the search inputs (item code, warehouse code, date range, report type, management
' number), a FarPoint spread grid, and an Excel report component. Two radio buttons pick between
' sales inventory and book inventory, and constants pair by name with that choice: separate sheet
' names and column counts for each. Dispose releases the designer container before the base form.
' The remaining fields hold run-time state: edit mode, two total structures, a permission value
' and executable path for each of eight called programs, grid and Excel row counters, and per-case
' report layout settings.
Option Explicit On

Imports MiteRio.CFKCOM
Imports MiteRio.CFKCtl
Imports MiteRio.CFKFbSyokInfo
Imports MiteRio.CFKKur
Imports MiteRio.CM01Lib.CMSQL
Imports MiteRio.UserDef.DefIkkatuKoushin
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors
Imports Microsoft.Office.Interop
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Text

'===============================================================================
'
'（メニュー）在庫検索・一覧
'
'===============================================================================
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRM_LZ12_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit dispose, not from a finalizer, and only if
        ' the designer created one.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base class is disposed on both paths so the inherited form always releases its own
        ' resources.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach to these controls through Handles clauses; the Friend ones
    ''' are also reachable from other code in the assembly.
    ''' </summary>
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents btnSyosai As Button
    Friend WithEvents btnSearch As Button
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents Label2 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents lblHinRm As Label
    Friend WithEvents txtHinCd As Ctl_GcCdBox
    Friend WithEvents txtKikanFr As Ctl_GcColorDate
    Friend WithEvents Label3 As Label
    Friend WithEvents txtKikanTo As Ctl_GcColorDate
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents lblTikuTitle As Label
    Friend WithEvents lblSoukoNm As Label
    Friend WithEvents txtSoukoCd As Ctl_GcCdBox
    ''' <summary>
    ''' This control and the others declared Private are visible only inside this class, unlike the
    ''' Friend controls.
    ''' </summary>
    Private WithEvents lblCase As Label
    Friend WithEvents cboTyohyoSyu As Ctl_GcColorCombo
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Private WithEvents Label8 As Label
    Private WithEvents pnlMark As Panel
    ''' <summary>
    ''' This button and radCyoboZaiko form the sales or book inventory choice, matching the EIGYO
    ''' and TYOBO sheet name and column count constants.
    ''' </summary>
    Private WithEvents radEigyoZaiko As Ctl_ColorRadio
    Private WithEvents radCyoboZaiko As Ctl_ColorRadio
    Private WithEvents lblKanriNoTitle As Label
    Private WithEvents cboKanriNo As Ctl_GcColorCombo
    Private WithEvents Label6 As Label

#Region "Constants"
    Private Const CLS_NAME As String = "FRM_LZ12_001."      'クラス名
    'スプレッド上の列インデックス定数（固定）
    Private Const C_SPD_ROWS As Integer = 1                     'スプレッド用データ行数(X行データ表示)

    'Excel中のスタイル行
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_CURRENCY As String = "styCurrency"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    Private Const C_STYLENAME_SUR As String = "stySur"

    '受注入力
    Private Const C_JYUINP_PGID As String = "D06"             '呼出先のプログラムID

    '売上入力
    Private Const C_URIINP_PGID As String = "D11"             '呼出先のプログラムID

    '仕入入力
    Private Const C_SIRINP_PGID As String = "D31"             '呼出先のプログラムID

    '出荷入力
    Private Const C_NSKINP_PGID As String = "D41"             '呼出先のプログラムID

    '集荷入力
    Private Const C_SYUINP_PGID As String = "D61"             '呼出先のプログラムID

    '返品入力
    Private Const C_HENINP_PGID As String = "D13"             '呼出先のプログラムID

    '先出庫入力
    Private Const C_SHEINP_PGID As String = "D33"             '呼出先のプログラムID

    '港湾分類予定入力
    Private Const C_KOKINP_PGID As String = "D09"             '呼出先のプログラムID

    'XLSシート 営業在庫
    Private Const C_XLS_SHEET_NM_EIGYO As String = "商品台帳_営業在庫"

    'XLSシート 帳簿在庫
    Private Const C_XLS_SHEET_NM_TYOBO As String = "商品台帳_帳簿在庫"

    'XLS 出力データ項目数
    Private Const C_DSN_START_ROW As Integer = 9       '開始行
    ''' <summary>
    ''' The fixed layout puts one row per record from row 9 through last row 31, so one page holds
    ''' 31 - 9 + 1 = 23 records.
    ''' </summary>
    Private Const C_DSN_ROWS As Integer = 1            '行数
    ''' <summary>
    ''' The sales inventory sheet is two columns wider than the book inventory sheet, 18 against 16.
    ''' </summary>
    Private Const C_DSN_COLS_EIGYO As Integer = 18     '列数(営業在庫)
    Private Const C_DSN_COLS_TYOBO As Integer = 16     '列数(帳簿在庫)
    Private Const C_DSN_PAGEROW As Integer = 31        '最終行

    'Excel Macro
    Public Const C_XLS_CONVERT_FILENM = "\SeldaFen_HenkanMacro.xlsm"
    Public Const C_XLS_CONVERT_MACRONM = "gSubConvert_FromVBReport"

#End Region

#Region "UserForm ProperTies"
    ''' <summary>
    ''' The MyMode value held for the form's current edit state.
    ''' </summary>
    Private m_mode As MyMode                        '編集モード

    ''' <summary>
    ''' Totals are kept at two levels, per item name here and per single item in m_tanpinKei.
    ''' </summary>
    Private m_hinKei As KeiStruct                   '集計項目(品名)
    Private m_tanpinKei As KeiStruct                '集計項目(単品)

    ''' <summary>
    ''' There is one permission value for each of the eight program IDs D06, D11, D31, D41, D61,
    ''' D13, D33 and D09 declared above.
    ''' </summary>
    Private m_nKyokaKbn_JyuInp As Integer           '許可区分(受注入力)
    Private m_nKyokaKbn_UriInp As Integer           '許可区分(売上入力)
    Private m_nKyokaKbn_SirInp As Integer           '許可区分(仕入入力)
    Private m_nKyokaKbn_NskInp As Integer           '許可区分(出荷入力)
    Private m_nKyokaKbn_SyuInp As Integer           '許可区分(集荷入力)
    Private m_nKyokaKbn_HenInp As Integer           '許可区分(返品入力)
    Private m_nKyokaKbn_SheInp As Integer           '許可区分(先出庫入力)
    Private m_nKyokaKbn_KokInp As Integer           '許可区分(港湾分類予定入力)

    ''' <summary>
    ''' These paths run parallel to the permission fields, one for each called program in the same
    ''' order.
    ''' </summary>
    Private m_exePath_JyuInp As String              '実行ファイルのパス (受注入力)
    Private m_exePath_UriInp As String              '実行ファイルのパス (売上入力)
    Private m_exePath_SirInp As String              '実行ファイルのパス (仕入入力)
    Private m_exePath_NskInp As String              '実行ファイルのパス (出荷入力)
    Private m_exePath_SyuInp As String              '実行ファイルのパス (集荷入力)
    Private m_exePath_HenInp As String              '実行ファイルのパス (返品入力)
    Private m_exePath_SheInp As String              '実行ファイルのパス (先出庫入力)
    Private m_exePath_KokInp As String              '実行ファイルのパス (港湾分類予定入力)

    ''' <summary>
    ''' Kept separate from C_SPD_ROWS, which fixes the grid at one row per record.
    ''' </summary>
    Private m_spdRows As Integer                    'スプレッドの行数

    ''' <summary>
    ''' A counter for rows written to the Excel output.
    ''' </summary>
    Private m_xlsOutRowCount As Integer    ' Excel出力用の変数

    '***************************************************************************
    '■Excel Template に関する変数（Ver2から追加）■
    '　　※ケース数の拡張を可能にするため、Configの追加数に応じて出力できる様にする。
    '　　特に変数の指定などデータの設定については、webConfig or App.Configの
    '　　追加ケース分のExcelTemplate名や指定シート名を読み込み・設定するのみで、
    '　　アイテムの数だけケースの数を増やせる様になります。
    '***************************************************************************
    '■Excel Template ケース別の変数■
    Public m_ExcelTemplateNm As String           'Excelテンプレートファイル名(工目別)

    ' VBレポートのデザイン時の設定
    Private m_Design_StartRow As Integer                        'データ開始行
    ''' <summary>
    ''' Instance counterparts of the C_DSN_* constants, so a layout other than the fixed one can be
    ''' held for each template case.
    ''' </summary>
    Private m_Design_Rows As Integer                                'スプレッドの行数
    Private m_Design_Cols As Integer                                '列数
    Private m_Design_PageRow As Integer                             '最終行
    ''' <summary>
    ''' This holds a sheet name, alongside the fixed sheet names C_XLS_SHEET_NM_EIGYO and
    ''' C_XLS_SHEET_NM_TYOBO.
    ''' </summary>
    Private m_Design_ShtNm As String                                '帳票一括設定(Workシート)
#End Region


End Class
