' Declares the main menu form's message box titles, fixed program ID codes, a mutable current
' program ID, widths for the expandable panels and the designer's component container. The file
' holds no methods, so these members are shared state that other parts of this partial class can
' read.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports FarPoint.Excel
Imports GrapeCity.Spread
Imports System.Math
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors


''' <summary>
''' メイン画面
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSysMenu
    Inherits System.Windows.Forms.Form

    Private Const C_MSGBOX_TITLE As String = "メインメニュー"
    Private Const C_MSGBOX_PK_TITLE As String = "ふくろう建機"

    ''' <summary>
    ''' Each ID ending in SETTEI shares its final digit with the matching SAKUSEI ID, for example
    ''' F21 with C81.
    ''' </summary>
    Private Const C_PGID_YAYOI_SETTEI As String = "F21"
        Private Const C_PGID_BUGYO_I_SETTEI As String = "F23"
        Private Const C_PGID_DAIJIN_SETTEI As String = "F24"
        Private Const C_PGID_YAYOI_SAKUSEI As String = "C81"
        Private Const C_PGID_BUGYO_I_SAKUSEI As String = "C83"
        Private Const C_PGID_DAIJIN_SAKUSEI As String = "C84"
    Private Const C_PGID_DB_BACKUP As String = "F15"
    Private Const C_PGID_LICENSE As String = "C02" 'ライセンス応答ID

    ''' <summary>
    ''' Unlike the ID constants, this field can change and stays Nothing until assigned.
    ''' </summary>
    Private mstrPgid As String

#Region "アクセス権限チェック用"

#End Region

#Region "メニュー表示モード関連"

    '表示モード定数
        Private C_npnlDocWidth As Integer '展開メニューパネルの幅
    Private C_npnlInfoWidth As Integer    '展開アプリ情報パネルの幅
#End Region

    Private InfoLinkLabel As System.Windows.Forms.LinkLabel    'アプリケーション情報のLinkLabelコントロール
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

#Disable Warning IDE1006 ' 命名スタイル
#Enable Warning IDE1006 ' 命名スタイル

End Class
