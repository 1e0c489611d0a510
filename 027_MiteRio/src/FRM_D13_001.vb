' Declares the designer-side half of a form derived from FRM_COM01_001: a Dispose override, the
' child controls bound with WithEvents, string constants for program IDs, executable names, a
' screen name, a warning-log file name and spread style names, plus private state fields. The only
' executable logic is disposal. The fields are private to the class, so every member of it shares
' them. The class also exposes two public events for other objects to subscribe to.
Option Explicit On

Imports System.Diagnostics
Imports MiteRio.ClsCom
Imports MiteRio.FK01
Imports MiteRio.FK02
Imports MiteRio.FK07
Imports MiteRio.FK08
Imports MiteRio.FK09
Imports MiteRio.FK27
Imports MiteRio.SpdComm2
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Imports GrapeCity.Win.Editors
Imports FarPoint.Win

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_D13_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on explicit disposal; during finalization, managed
        ' components are left alone. The Nothing check covers a form whose container was never
        ' created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs in both cases, and after the container, so resources owned by
        ' FRM_COM01_001 are released last.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events; assigning a new instance to
    ''' a field moves its handlers to that instance.
    ''' </summary>
    Friend WithEvents lblGenbaRm As System.Windows.Forms.Label
    Friend WithEvents txtGenbaCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblGenba_Title As System.Windows.Forms.Label
    Friend WithEvents txtEditorStr_Cd As MiteRio.Ctl_GcColorText
    Friend WithEvents DropDownButton6 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtEditorStr_Nm As MiteRio.Ctl_GcColorText
    Friend WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    ''' <summary>
    ''' DoWork for this worker runs on a thread-pool thread, so its handler must not touch the
    ''' controls above directly. Completion and progress events return to the UI thread when the
    ''' worker is started from it.
    ''' </summary>
    Friend WithEvents bgwKick_NoWait2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents cboJigyou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents txtHenTime As MiteRio.Ctl_GcColorDate_NoFormat
    Friend WithEvents txtHenEndYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtHaitTime As MiteRio.Ctl_GcColorDate_NoFormat
    Friend WithEvents cboEditor_KanriNo As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboEditor As MiteRio.Ctl_GcColorCombo
    Friend WithEvents GcDateTimeValidator1 As GrapeCity.Win.Editors.GcDateTimeValidator
    Friend WithEvents btnEditorOffYmd As System.Windows.Forms.Button
    Friend WithEvents chkKakuteiHen As MiteRio.Ctl_ColorCheck
    Friend WithEvents lblKakuteiSetumei_2 As System.Windows.Forms.Label
    Friend WithEvents lblKakuteiSetumei_1 As System.Windows.Forms.Label

#Region "定数定義 ※"
    ''' <summary>
    ''' These are fixed texts: the screen name and the file name for the warning log.
    ''' </summary>
    Private Const C_GAMEN_NAME As String = "返却入力"
    Private Const C_WRNLOG_FILENAME As String = "返却入力時の警告ログ.txt"
    ''' <summary>
    ''' The D06, DL12 and D33 program IDs each pair with an executable name, while D06S has only a
    ''' program ID.
    ''' </summary>
    Private Const C_JYUINP_PGID As String = "D06"
    Private Const C_JYUINP_EXENAME As String = "FkHb_D06.exe"

    Private Const C_JYUDSP_PGID As String = "D06S"

    Private Const C_HENKLST_PGID As String = "DL12"
    Private Const C_HENKLST_EXENAME As String = "FkHb_DL12.exe"
    Private Const C_SIRHENK_PGID As String = "D33"
    Private Const C_SIRHENK_EXENAME As String = "FkHb_D33.exe"

    ''' <summary>
    ''' Each style name holds a distinct string, so a lookup by name can tell the styles apart.
    ''' </summary>
    Private Const C_STYLENAME_CHK As String = "styChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_KIN As String = "styKin"
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    Private Const C_STYLENAME_DISTANCE As String = "styDistance"

#End Region

#Region "モジュールレベル変数 ----------------------------------------------------------------------------------------------※"
    ''' <summary>スプレッドのヘッダー情報</summary>
    Private m_SpdInfo As gtypSpdInfo

    ''' <summary>現在編集中のエディタ</summary>
    Private m_curEditor As System.Windows.Forms.Control

#Region "画面の状態関連"
    ''' <summary>current mode 現在の可能動作状態</summary>
    Private m_Mode As MyMode

#End Region

#Region "利用者の権限関連"
    Private m_Kengen As typKengen

    ''' <summary>起動権限</summary>
    Private m_nKyokaKbn_JyuInp As Integer
    Private m_nKyokaKbn_JyuDsp As Integer

    ''' <summary>起動権限</summary>
    Private m_nKyokaKbn_SirHen As Integer

#End Region

#Region "FK07での保持値"
    ''' <summary>
    ''' The array is declared without bounds, so it is Nothing until assigned or ReDim'd; code must
    ''' check it before indexing.
    ''' </summary>
    Private m_DenkuUriHen() As gtypFK07Denku
    Private m_MeisaiInput_Souko As gtypSouko_Rec
#End Region

#Region "一括変更保持値"
    Private m_BgKousin As typBgKousinInfo

    ''' <summary>JyuInpキック用情報</summary>
    Private m_BgKick_NoWait As typBgKickInfo

    ''' <summary>JyuInpキック用情報</summary>
    Private m_BgKick_NoWait2 As typBgKickInfo

#End Region

#End Region

#Region "追加定数定義"

    ''' <summary>
    ''' Sleep blocks the calling thread for the given milliseconds; on the UI thread, the form stops
    ''' repainting for that time.
    ''' </summary>
    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
#End Region

#Region "追加DIM宣言"

    Private m_FK08UriTnkArg As gtypFK08UriTnkArg

    ''' <summary>得意先情報</summary>
    Private m_clsToksk As CLS_M32_Toksk

#End Region

#Region "変更検知(Invoke)"
    ''' <summary>
    ''' RaiseEvent on an event with no subscribers does nothing, so raising these needs no null
    ''' check.
    ''' </summary>
    Public Event AfterBgwKousin As AfterBgwKousinEventHandler
    Public Event AfterBgwKick As AfterBgwKickEventHandler
#End Region

End Class
