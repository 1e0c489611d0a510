Imports AdvanceSoftware.VBReport
Imports GrapeCity.Win.Editors
Imports JHSCmn = Lornefen.Win.Util.JHSUtils

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRM_LG05_001
	Inherits MiteRio.FRM_COM01_001

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' Only an explicit Dispose (disposing True) releases the component container. A finalizer
		' call skips it because the managed objects may already be collected. components stays
		' Nothing when the designer added no components.
		If disposing AndAlso components IsNot Nothing Then
			' Disposing the container also disposes every component that was added to it, so those
			' components need no separate Dispose call here.
			components.Dispose()
		End If
		' The base call comes last, after this form's own components are released. Leaving it out
		' would keep the form's window handle and child controls from being disposed.
		MyBase.Dispose(disposing)
	End Sub

	'Windows フォーム デザイナーで必要です。
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Like every control field in this class, it is declared WithEvents, so a method of this class
	''' can handle its events through a Handles clause, and assigning a new object to the field
	''' moves those handlers over to it.
	''' </summary>
	Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
	Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
	Friend WithEvents spdMain_Sheet2 As FarPoint.Win.Spread.SheetView
	Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
	Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents lblGotantouHukumu As System.Windows.Forms.Label
	Friend WithEvents txtGenbaNm As Ctl_GcColorText
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents txtJyuNo As Ctl_GcColorText
	Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblHinRm As Label
    Friend WithEvents lblTokskRm As Label
    Friend WithEvents txtHinCd As Ctl_GcCdBox
    Friend WithEvents txtTokskCd As Ctl_GcCdBox
    Friend WithEvents txtKikanYmdTo As Ctl_GcColorDate
    Friend WithEvents txtKikanYmdFr As Ctl_GcColorDate
    Friend WithEvents btnSyosai As Button
    Friend WithEvents btnSearch As Button
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents Label5 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents lblHenkYmdTitle As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents chkMiHenk As Ctl_ColorCheck
    Friend WithEvents Label4 As Label
    Friend WithEvents spdMain_Sheet3 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Label6 As Label
    Friend WithEvents txtHenkYoteiYmdTo As Ctl_GcColorDate
    Friend WithEvents txtHenkYoteiYmdFr As Ctl_GcColorDate
    Friend WithEvents Label8 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents cboJigyou As Ctl_GcColorCombo
    Friend WithEvents lblJigyo As Label
    Friend WithEvents txtSoukoCd As Ctl_GcCdBox
    Friend WithEvents lblSoukoNm As Label
    Friend WithEvents lblSoukoTitle As Label
    Friend WithEvents txtHenkYmdTo As Ctl_GcColorDate
    Friend WithEvents txtEndYmdTo As Ctl_GcColorDate
    Friend WithEvents txtHenkYmdFr As Ctl_GcColorDate
    Friend WithEvents txtEndYmdFr As Ctl_GcColorDate
    Friend WithEvents Label14 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label11 As Label

#Region "定数宣言"
    '帳票スタイル用
    Private Const C_STYLENAME_TEXT As String = "styText"
    ''' <summary>
    ''' Style names are plain strings, so a misspelt name is not caught at compile time.
    ''' </summary>
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    Private Const C_STYLENAME_KIN As String = "styKin"
    Private Const C_STYLENAME_SUR As String = "stySur"

    '環境設定取込用
    Private Const C_JYU_PGID As String = "D06"
    ''' <summary>
    ''' Paired with C_JYU_PGID above under the same settings heading; the value is a bare file name
    ''' with no folder part.
    ''' </summary>
    Private Const C_JYU_EXENAME As String = "FkHb_D06.exe"

    ''' <summary>
    ''' Row layout values are 1, a start row of 9 and 37 per page; as Const values they are fixed at
    ''' compile time and are separate from the m_Design_ fields further down.
    ''' </summary>
    Private Const C_DSN_ROWS As Integer = 1
    Private Const C_DSN_START_ROW As Integer = 9
    Private Const C_DSN_PAGEROW As Integer = 37

    Private Const C_XLS_SHEET_NM As String = "貸出一覧表"

    ''' <summary>
    ''' The column indexes set further down, 4 and 11, both lie below this count of 17.
    ''' </summary>
    Private Const C_DSN_COLS As Integer = 17

    '品名数量１でテンプレートつなぐため
    Private Const C_COL_HIN_CD As Integer = 4
    Private Const C_COL_TANKA As Integer = 11

    '←→矢印表記変換マクロ名
    Public Const C_XLS_CONVERT_FILENM As String = "\FkHb_HenkanMacro.xlsm"
    ''' <summary>
    ''' This and the file name above are Public, so other classes can reach both as FRM_LG05_001
    ''' members. The file name starts with a backslash, so it fits directly after a folder path that
    ''' has no trailing separator.
    ''' </summary>
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"

#End Region 

#Region "変数定義"
	Private m_mode As MyMode

    '出力するデータが格納されるテーブル   データセット
    Private m_ds As DataSet

    '環境設定取込用
    Private m_nKyokaKbn_Jyu As Integer
	''' <summary>
	''' Like m_nKyokaKbn_Jyu above, this field starts at its default (Nothing here, 0 for the
	''' Integer) until code assigns it, so any reader must cope with an unset path.
	''' </summary>
	Private m_exePath_Jyu As String

	'プリント条件

    'エクセル出力行数 (エクセル出力を考慮している場合、その行数)
    Private m_xlsOutRowCount As Integer

    'VBReport Excelテンプレートファイル
    Public m_ExcelTemplateNm As String

    '帳票設計時 (一旦)
    Private m_Design_StartRow As Integer
    ''' <summary>
    ''' Unlike the fixed C_DSN_ constants, these are variables that start at 0 and Nothing, so they
    ''' hold a layout only after code assigns them.
    ''' </summary>
    Private m_Design_Rows As Integer
    Private m_Design_Cols As Integer
    Private m_Design_PageRow As Integer
    Private m_Design_ShtNm As String

#End Region
End Class
