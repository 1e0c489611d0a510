' Designer half of a form derived from BaseForm. Disposal releases the component container before
' the base class cleans up. The fields hold the form's controls, its screen mode, the permission
' and launch path for the order and sales slip programs, Excel output state, and style-name,
' program-ID and layout constants.
Option Explicit On
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Formatter

Imports MiteRio.Ctl_GcCondsBox
Imports FarPoint.Win.Spread
Imports AdvanceSoftware.EpplusLornefen
Imports AdvanceSoftware.VBReport

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class RentalInquiryForm
    Inherits BaseForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose (disposing True) and only if the
        ' designer created one; finalizer calls skip it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on every path, so BaseForm always gets to release its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents rdoTanpinAri As Ctl_ColorRadio
    Friend WithEvents lblTanpin As Label
    Friend WithEvents txtHinCd As Ctl_GcColorText
    Friend WithEvents DropDownButton8 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents ItemRemarkLabel As Label
    Friend WithEvents cboKanriNo As Ctl_GcColorCombo
    Friend WithEvents lblKikaku_Title As Label
    Friend WithEvents Label2 As Label

    '画面モード
    Private m_mode As MyMode

    '受注伝票作成 起動確認
    Private OrderPermissionKind As Integer      '権限
    Private m_exePath_Jyu As String        '起動パス

    '売上伝票作成 起動確認
    Private m_nKyokaKbn_Uri As Integer      '権限
    Private m_exePath_Uri As String        '起動パス
    ''10行単位で開始位置を
    Private m_xlsOutRowCount As Integer
    ''出力したエクセルのシートの情報
    Private CurrentSheet As FarPoint.Win.Spread.SheetView
    '開始日

    Public m_ExcelTemplateNm As String

    Private _currentItem As ItemData.gtypHin_Rec
    Private _fK02_Search_Hin As Integer

    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_SUR As String = "stySur"

    ''' <summary>
    ''' Program IDs whose names pair with the order (Jyu) and sales (Uri) permission and path fields
    ''' above.
    ''' </summary>
    Private Const C_JYU_PGID As String = "D06"
    Private Const C_URI_PGID As String = "D11"
    Private Const C_URI_EXENAME As String = "FkHb_D11.exe"

    Private Const C_DSN_START_ROW As Integer = 10
    Private Const C_DSN_KIKAN_START_COL As Integer = 14
    Private Const C_DSN_KIKAN_YM_ROW As Integer = 6

End Class
