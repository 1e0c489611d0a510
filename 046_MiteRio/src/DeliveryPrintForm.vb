' Declares the designer-managed half of a form derived from CommonBaseForm: its control fields,
' its report-layout constants and the instance state used by the other half of the partial class.
' The controls include From/To pairs of date and text boxes, a code box, a three-way radio group
' and several check boxes in their own panels, a grid with its sheet view, and a CellReport
' component for spreadsheet output. The constants fix sheet names and page sizes for two layouts:
' 75 rows with 25 line items, or 82 rows with 8. Dispose releases the component container and then
' hands off to the base form.
Imports GrapeCity.Win.Editors
Imports System.Data.SqlClient
Imports AdvanceSoftware.VBReport
Imports FarPoint.Win.Spread
Imports Microsoft.WindowsAzure.Storage

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DeliveryPrintForm
    Inherits CommonBaseForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on the disposing path, because during finalization
        ' (disposing False) other managed objects must not be touched; components can also be
        ' Nothing, and AndAlso skips the Dispose call then.
        If disposing AndAlso components IsNot Nothing Then
            ' Disposing the container disposes each component registered in it.
            components.Dispose()
        End If
        ' This call runs on both paths and after the container is released, so the cleanup in
        ' CommonBaseForm happens even when disposing is False.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field is Friend WithEvents, so code anywhere in the assembly can reach it and
    ''' handlers can attach to it through Handles clauses.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSyosai As Button
    Friend WithEvents btnSearch As Button
    ''' <summary>
    ''' The CellReport component from VBReport produces spreadsheet-based reports, and the
    ''' sheet-name constants of this class name the sheets it works with.
    ''' </summary>
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents pnlHakkoKbn As Panel
    Friend WithEvents rdoHakkoAll As Ctl_ColorRadio
    Friend WithEvents rdoHakkoYet As Ctl_ColorRadio
    Friend WithEvents rdoHakkoAlready As Ctl_ColorRadio
    Friend WithEvents lblHakkoKbn As Label
    ''' <summary>
    ''' The labels lblNoUsed02, lblNoUsed03 and lblNoUsed04 are still WithEvents fields, so removing
    ''' one also means removing any designer code or Handles clause that refers to it.
    ''' </summary>
    Friend WithEvents lblNoUsed02 As Label
    Friend WithEvents lblDataCnt As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents btnAllChoose As Button
    Friend WithEvents btnAllCancel As Button
    ''' <summary>
    ''' The FpSpread control only hosts the grid, while the rows, columns and cell styles live on
    ''' the SheetView declared next, so code that reads or fills the grid goes through
    ''' spdBody_Sheet1.
    ''' </summary>
    Friend WithEvents spdBody As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdBody_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents lblEstDate As Label
    Friend WithEvents Label6 As Label
    ''' <summary>
    ''' Each range here, like txtHaitYmd, txtDenYmd and txtDenNo below, is two controls of the same
    ''' type, declared To before From.
    ''' </summary>
    Friend WithEvents txtChgYmdTo As Ctl_GcColorDate
    Friend WithEvents txtChgYmdFr As Ctl_GcColorDate
    Friend WithEvents lblGenbaNmTitle As Label
    Friend WithEvents txtGenbaNm As Ctl_GcColorText
    Friend WithEvents lblNoUsed04 As Label
    Friend WithEvents lblTokskRm As Label
    Friend WithEvents txtTokskCd As Ctl_GcCdBox
    Friend WithEvents lblToksk As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtHaitYmdTo As Ctl_GcColorDate
    Friend WithEvents txtHaitYmdFr As Ctl_GcColorDate
    Friend WithEvents chkWRRenkei As Ctl_ColorCheck
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents txtDenYmdTo As Ctl_GcColorDate
    Friend WithEvents txtDenYmdFr As Ctl_GcColorDate
    Friend WithEvents txtDenNoTo As Ctl_GcColorText
    Friend WithEvents txtDenNoFr As Ctl_GcColorText
    Friend WithEvents lblNoUsed03 As Label
    Friend WithEvents lblEstNo As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents chkInsatuOn_NouhinHikae As Ctl_ColorCheck
    Friend WithEvents chkInsatuOn_Nouhin As Ctl_ColorCheck
    Friend WithEvents chkInsatuOn_2ren As Ctl_ColorCheck
    Friend WithEvents Label7 As Label
    Friend WithEvents chkInsatuOn_Seikyu As Ctl_ColorCheck
    Friend WithEvents _cboBusiness As Ctl_GcColorCombo
    Friend WithEvents lblJigyo As Label

#Region "定数"

    ''' <summary>フォーマットスタイル名称_テキスト</summary>
    ''' <remarks></remarks>
    Private Const C_STYLENAME_TEXT As String = "styText"

    ''' <summary>フォーマットスタイル名称_テキスト_右寄せ</summary>
    ''' <remarks></remarks>
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"

    ''' <summary>フォーマットスタイル名称_テキスト_中央寄せ</summary>
    ''' <remarks></remarks>
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"

    ''' <summary>フォーマットスタイル名称_金額（セルの書式設定を通貨にし、右寄せになる）</summary>
    ''' <remarks></remarks>
    Private Const C_STYLENAME_CURRENCY As String = "styCurrencyTextCnter"

    ''' <summary>エクセルシート名</summary>
    ''' <remarks></remarks>
    Private Const C_XLS_SHEET_NM_NOHIN As String = "納品書"

    ''' <summary>エクセルシート名</summary>
    ''' <remarks></remarks>
    Private Const C_XLS_SHEET_NM_NOHIN_HIKAE As String = "納品書_控"

    ''' <summary>エクセルシート名</summary>
    ''' <remarks></remarks>
    Private Const C_XLS_SHEET_NM_SEIKYU As String = "請求書"

    ''' <summary>エクセルシート名(納品書_控(正_wr))</summary>
    ''' <remarks></remarks>
    Private Const C_XLS_SHEET_NM_2REN As String = "納品書（正_控）"

    ''' <summary>納品書1ページの行数</summary>
    ''' <remarks></remarks>
    Private Const C_DSN_PAGEROW As Integer = 75

    ''' <summary>納品書明細数</summary>
    ''' <remarks></remarks>
    Private Const C_DSN_MEISAI_CNT As Integer = 25

    ''' <summary>納品書1ページの行数(納品書_控(正_wr))</summary>
    ''' <remarks></remarks>
    Private Const C_DSN_PAGEROW_2REN As Integer = 82

    ''' <summary>納品書明細数(納品書_控(正_wr))</summary>
    ''' <remarks></remarks>
    Private Const C_DSN_MEISAI_CNT_2REN As Integer = 8

    ''' <summary>最大行数（行数指定）　該当行数までに追加可能</summary>
    ''' <remarks>見積書の特殊用途</remarks>
    Private Const C_GYOSU As Integer = 2

    ''' <summary>WRアップロードテンポラリフォルダー名</summary>
    ''' <remarks>WRアップロード用一時保存フォルダー</remarks>
    Private Const C_WR_FOLDERNAME_TEMP As String = "WRUploadTemp"

#End Region

#Region "変数"

    ''' <summary>印刷時一行目セル番号</summary>
    ''' <remarks>ヘッダ行数を超える場合は　値を戻す</remarks>
    Private m_PriSkipFl As Integer

    ''' <summary>ドキュメント種類</summary>
    ''' <remarks></remarks>
    Private m_mode As MyMode

    ''' <summary>データセット クラスメンバー（使用予定）</summary>
    ''' <remarks></remarks>
    Private _dataSet As DataSet

    ''' <summary>印刷する帳票名</summary>
    ''' <remarks></remarks>
    Private m_nowDocNm As String

    ''' <summary>得意先マスターの取引区分に応じて決める明細数</summary>
    Private m_meisaiCnt As Integer

    ''' <summary>Excelテンプレート名</summary>
    ''' <remarks></remarks>
    Public m_ExcelTemplateNm As String


    'WRアップロード用　③査定書を発行時 見積・納品書 同時発行以外（単一で発行ボタン押したとき） 202303

    'WRアップロード用　③査定書を発行時 見積・納品書 同時発行以外（単一で発行ボタン押したとき） 202303

#End Region

End Class
