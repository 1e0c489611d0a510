' Designer-side part of a form derived from FRM_COM01_001. It declares the controls: a condition
' group with a date range, combo box, code boxes, order-number text and check boxes, and a result
' group holding a Spread grid and two buttons. It also declares two background workers, a progress
' animation, and the constants, state fields and event that the rest of the class shares. Dispose
' releases the designer container before handing off to the base form.
Option Strict On
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports Spd = MiteRio.FRM_F32_001.subSpread
Imports Com = MiteRio.CommonConst
Imports MiteRio.CmnText
Imports MiteRio.CmnDate
Imports MiteRio.ComFunction
Imports Microsoft.VisualBasic.FileIO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_F32_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose, not during finalization, and is
        ' skipped when no designer components were ever created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on every path, so the inherited form's resources are released even
        ' when components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

#Region "フォームデザイナー向けプロパティー定義 進捗画面"
    Friend WithEvents Ani_ProgressRev1 As MiteRio.Ani_ProgressRev
#End Region
    Friend WithEvents pnlSetumei As System.Windows.Forms.Panel
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    ''' <summary>
    ''' Declared WithEvents so handlers elsewhere in the class can attach with Handles clauses; the
    ''' second worker declared below is a separate instance with its own events.
    ''' </summary>
    Friend WithEvents bgwKick_NoWait As System.ComponentModel.BackgroundWorker
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents grpJoken As System.Windows.Forms.GroupBox
    Friend WithEvents pnlJoken As System.Windows.Forms.Panel
    Friend WithEvents txtHaitYmd_To As MiteRio.Ctl_GcColorDate
    Friend WithEvents lblJyuYmd_Between As System.Windows.Forms.Label
    Friend WithEvents txtHaitYmd_Fr As MiteRio.Ctl_GcColorDate
    Friend WithEvents lblHaitYmd_Title As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboJigyou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents grpKekka As System.Windows.Forms.GroupBox
    Friend WithEvents pnlKekka_1 As System.Windows.Forms.Panel
    Friend WithEvents btnAllClear As System.Windows.Forms.Button
    Friend WithEvents btnAllZensuu As System.Windows.Forms.Button
    Friend WithEvents pnlKekka_Spd As System.Windows.Forms.Panel
    Friend WithEvents spd1 As FarPoint.Win.Spread.FpSpread
    ''' <summary>
    ''' A sheet of spd1, so cell styles and rows set through this field show in that grid.
    ''' </summary>
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents cboEditor_Syukka As MiteRio.Ctl_GcColorCombo
    Friend WithEvents lblTokskRm As System.Windows.Forms.Label
    Friend WithEvents txtTokskCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblToksk_Title As System.Windows.Forms.Label
    Friend WithEvents lblTanRm As System.Windows.Forms.Label
    Friend WithEvents txtTanCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblTanto_Title As System.Windows.Forms.Label
    Friend WithEvents txtJyuNo As MiteRio.Ctl_GcColorText
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblJyuNo_Title As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents txtEditorNum As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblGenbaRm As System.Windows.Forms.Label
    Friend WithEvents txtGenbaCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblGenba_Title As System.Windows.Forms.Label
    Friend WithEvents chkSokudenNouhin As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkSokudenKasiwatasi As MiteRio.Ctl_ColorCheck
    Friend WithEvents lblSokuden_Title As System.Windows.Forms.Label
    Friend WithEvents bgwKick_NoWait2 As System.ComponentModel.BackgroundWorker

#Region "定数定義 ------------------------------------------------------"
    ''' <summary>
    ''' Text file name used for the list this screen writes.
    ''' </summary>
    Const C_RESULT_FILENAME As String = "一括出荷処理_作成リスト.txt"

    Const C_JYUDSP_PGID As String = "D06S"

    Const C_SPD_DANSUU_ONELINE As Integer = 2       'スプレットの段数(１行で２段)
    'Cellスタイル名 
    Const C_STYLENAME_TEXT_MID As String = "styTextMid"
    ''' <summary>
    ''' With Option Strict On and no As clause, the constant's type is inferred from the literal, so
    ''' it is a String like its neighbours.
    ''' </summary>
    Const C_STYLENAME_TEXT_RIGHT = "styTextRight"
    Const C_STYLENAME_YMD As String = "styYmd"
    Const C_STYLENAME_KIN As String = "styKin"
    Const C_STYLENAME_INTEGER As String = "styNum"
    Const C_STYLENAME_INTEGER_HIDE_ZERO As String = "styNum_HideZero"
    Const C_STYLENAME_JUR As String = "styJur"

#End Region
    Private m_curEditor As Control
    Private m_fntSpdHdRowsFont As Font
#Region "列挙体定義（FRM処理モード、他）"
    '処理モード
    Private m_Mode As MyMode
    '呼出元の情報
    ''' <summary>
    ''' One value per program this screen can call: the rental list, the delivery list and the order
    ''' display.
    ''' </summary>
    Private m_nKyokaKbn_KasiLst As Integer
    Private m_nKyokaKbn_NhnLst As Integer
    Private m_nKyokaKbn_JyuDsp As Integer
    ''' <summary>
    ''' Arrays stay Nothing until assigned, so code reading them must handle that case before
    ''' indexing.
    ''' </summary>
    Private m_HaitKbn() As FK07.gtypFK07HaiHen
    Private m_HenkKbn() As FK07.gtypFK07HaiHen
    Private m_JikkouResult As typJikkouResult
    Private m_BgKick_NoWait As typBgKickInfo
    Private m_BgKick_NoWait2 As typBgKickInfo
    ''' <summary>
    ''' Holds Nothing until a List instance is created and assigned, so adding items before that
    ''' fails.
    ''' </summary>
    Private m_SyukkaHinList As List(Of typGenZaiko)

    '終了後の通知のためイベントの定義
    Public Event AfterBgwKick As AfterBgwKickEventHandler
#End Region

    ''' <summary>
    ''' Binds to the Windows Sleep function, which blocks the calling thread for the given
    ''' milliseconds; called on the UI thread, the form stops repainting and responding for that
    ''' time.
    ''' </summary>
    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

End Class
