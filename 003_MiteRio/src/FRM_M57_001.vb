' Holds the designer-side half of the form FRM_M57_001, which derives from FRM_COM01_001: the
' controls it owns, named cell style keys, numeric limits and per-form state fields. The controls
' include a FarPoint spread with its sheet view, input boxes, two background workers, a progress
' control and two group boxes. Designer-created components live in the components container, which
' Dispose releases before the base form disposes.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_M57_001
    Inherits MiteRio.FRM_COM01_001

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers elsewhere in the class attach to the sheet view and the spread
    ''' separately.
    ''' </summary>
    Friend WithEvents spdMaster_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdMaster As FarPoint.Win.Spread.FpSpread
    Friend WithEvents txtItiranStr As Ctl_GcColorText
    Friend WithEvents txtItiranCd As Ctl_GcColorText
    Friend WithEvents bgWorkerKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlSetumei As System.Windows.Forms.Panel
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents cboItiranCombo As Ctl_GcColorCombo
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtDummy As Ctl_GcColorText
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents lblHinNm As System.Windows.Forms.Label
    Friend WithEvents txtHinCd As Ctl_GcCdBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnKakutei As System.Windows.Forms.Button
    Friend WithEvents txtItiranMstCd As Ctl_GcCdBox
    Friend WithEvents txtItiranNum As Ctl_GcColorNum
    Friend WithEvents txtItiranDate As Ctl_GcColorDate
    Friend WithEvents grpMeisai As System.Windows.Forms.GroupBox
    Friend WithEvents grpKey As System.Windows.Forms.GroupBox

    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    Private Const C_STYLENAME_KIN As String = "styKin"
    Private Const C_STYLENAME_SYUTOKU_KIN As String = "stSyutokuKin"
    Private Const C_STYLENAME_TAIYONEN As String = "stTaiyonen"
    ''' <summary>
    ''' The maximum 999999999 has exactly 9 digits, matching C_SYUTOKU_KIN_KETA_MAX, and fits in an
    ''' Integer, whose limit is 2147483647.
    ''' </summary>
    Private Const C_SYUTOKU_KIN_MAX As Integer = 999999999
    Private Const C_SYUTOKU_KIN_MIN As Integer = 0
    Private Const C_SYUTOKU_KIN_KETA_MAX As Integer = 9
    ''' <summary>
    ''' The maximum 100 has 3 digits, matching C_TAIYO_NENSU_KETA_MAX = 3.
    ''' </summary>
    Private Const C_TAIYO_NENSU_MAX As Integer = 100
    Private Const C_TAIYO_NENSU_MIN As Integer = 0
    Private Const C_TAIYO_NENSU_KETA_MAX As Integer = 3
    Private Const C_NEW_ROW_COUNT As Integer = 10

    ''' <summary>
    ''' The list stays Nothing until it is assigned.
    ''' </summary>
    Private m_TpData As List(Of CLS_M57_Tanpin.gtypTanpin)
    ''' <summary>
    ''' The row and column start at 0 and the editor at Nothing until they are set.
    ''' </summary>
    Private m_curRow As Integer
    Private m_curCol As Integer
    Private m_curEditor As System.Windows.Forms.Control


    Private m_mode As MyMode
    Private m_hinRec As FK02.gtypHin_Rec
    Private m_initSoukoCd As String
    Private m_initSoukoRm As String


    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False, on the finalizer path, managed components are left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form always disposes last, after this class's components.
        MyBase.Dispose(disposing)
    End Sub

End Class
