' Declares the constants, per-form state fields and designer controls of a Windows Forms screen
' derived from FRM_COM01_001. The controls combine standard WinForms panels and labels, GrapeCity
' editors and spin buttons, a FarPoint spread sheet, custom Ctl_ inputs and two BackgroundWorker
' components. The private fields record the current row, column and editor, several grid column
' indices, a run mode and a DataTable, and any method of the class can read or change them.
' Because every control field is WithEvents, handler methods can attach to the controls with
' Handles clauses.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports VBReport
Imports FarPoint.Win.Spread.CellType

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

#Region "定数(C_ Prefix)"

#Region "スタイル関連"
    ''' <summary>
    ''' The style name constants are Private, so only this class can refer to them. Each holds a
    ''' different string, which matters wherever they act as lookup keys, because two equal strings
    ''' would name the same entry.
    ''' </summary>
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    ''' <summary>
    ''' The stored text "styRight" does not repeat the constant's TEXT_RIGHT suffix, and "styNum"
    ''' below does not repeat INTEGER. To trace a style by its string value, search for the value
    ''' itself, not the constant name.
    ''' </summary>
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styRight"
    Private Const C_STYLENAME_TEXT_MULTILINE As String = "styTextMultiLine"
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    Private Const C_STYLENAME_IRISUR As String = "styIrisur"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_TANKA As String = "styTnk"
#End Region
#Region "入力項目の最大最小"
    ''' <summary>
    ''' 999999999 is the largest nine-digit number, and it fits in Integer, whose ceiling is
    ''' 2147483647. So a value at this limit needs no Long, but one more digit would overflow
    ''' Integer.
    ''' </summary>
    Private Const C_SYUTOKU_KIN_MAX As Integer = 999999999
    Private Const C_SYUTOKU_KIN_MIN As Integer = 0
    ''' <summary>
    ''' The digit count agrees with the maximum, since 999999999 has exactly 9 digits. Changing
    ''' either constant without the other leaves the two limits in disagreement.
    ''' </summary>
    Private Const C_SYUTOKU_KIN_KETA_MAX As Integer = 9
    ''' <summary>
    ''' 999 has 3 digits, matching C_TAIYO_NENSU_KETA_MAX. With C_TAIYO_NENSU_MIN at 0, the pair
    ''' spans 0 to 999 inclusive, and with C_SYUTOKU_KIN_MIN also at 0, neither pair admits a
    ''' negative number.
    ''' </summary>
    Private Const C_TAIYO_NENSU_MAX As Integer = 999
    Private Const C_TAIYO_NENSU_MIN As Integer = 0
    Private Const C_TAIYO_NENSU_KETA_MAX As Integer = 3
#End Region

#End Region

#Region "メンバー変数"
    ''' <summary>
    ''' 品データを保持する変数
    ''' </summary>
    ''' <remarks></remarks>
    Private m_hinData As List(Of CLS_M52_Hin.gtypHin)

    ''' <summary>
    ''' 詳細部の初期の高さ
    ''' </summary>
    ''' <remarks></remarks>
    Private m_grpSyosaiHeight As Integer

    ''' <summary>
    ''' 現在対象
    ''' </summary>
    ''' <remarks></remarks>
    Private m_curTaisyo As enmTaisyo

    ''' <summary>
    ''' As an Integer this reads 0 until something assigns it. If it holds a zero-based index, 0 is
    ''' also a real first position, so the default alone cannot mean "nothing current".
    ''' </summary>
    Private m_curRow As Integer

    ''' <summary>
    ''' Starts at 0 like m_curRow, so the same caution about 0 as a default applies here.
    ''' </summary>
    Private m_curCol As Integer

    ''' <summary>
    ''' Holds a Control reference that is Nothing until assigned, so code reading it must allow for
    ''' Nothing. It refers to a live control, not a copy, so calls made through it act on that
    ''' control.
    ''' </summary>
    Private m_curEditor As Control

    ''' <summary>
    ''' 更新日列インデックス
    ''' </summary>
    ''' <remarks></remarks>
    Private m_chgCol As Integer

    ''' <summary>
    ''' 削除列インデックス
    ''' </summary>
    ''' <remarks></remarks>
    Private m_delCol As Integer

    ''' <summary>
    ''' コード列インデックス
    ''' </summary>
    ''' <remarks></remarks>
    Private m_cdCol As Integer

    ''' <summary>
    ''' 名称列インデックス
    ''' </summary>
    ''' <remarks></remarks>
    Private m_nmCol As Integer

    ''' <summary>
    ''' 略称列インデックス
    ''' </summary>
    ''' <remarks></remarks>
    Private m_rmCol As Integer

    ''' <summary>
    ''' 得意先列インデックス
    ''' </summary>
    ''' <remarks></remarks>
    Private m_trkCol As Integer

    ''' <summary>
    ''' 実行モード
    ''' </summary>
    ''' <remarks></remarks>
    Private m_mode As MyMode

    ''' <summary>
    ''' デフォルトの品分類1
    ''' </summary>
    ''' <remarks></remarks>
    Private m_DefaultHinBnrCd1 As String

    ''' <summary>
    ''' 品種コンボボックス(一覧用)
    ''' </summary>
    ''' <remarks></remarks>
    Private m_dtHinSyu As DataTable

#End Region

    'コンポーネント デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, assigning a new object to one of these fields moves the Handles wiring to
    ''' the new instance and detaches it from the old one. Replacing a control at run time therefore
    ''' keeps its handlers working only if the same field is reused.
    ''' </summary>
    Friend WithEvents pnlItiran As System.Windows.Forms.Panel
    Friend WithEvents pnlKobetu As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblInpman As System.Windows.Forms.Label
    ''' <summary>
    ''' Public WithEvents fields can be reached from outside the assembly, while Friend ones stay
    ''' inside it and Private ones inside this class. Narrowing a control's access level breaks any
    ''' code outside that scope that touches it.
    ''' </summary>
    Public WithEvents txtNm1 As Ctl_GcColorText
    Public WithEvents txtKm As Ctl_GcColorText
    Public WithEvents txtRm As Ctl_GcColorText
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Public WithEvents txtTaniNm As Ctl_GcColorText
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents lblMntYmd As System.Windows.Forms.Label
    Friend WithEvents ImeComp As GrapeCity.Win.Editors.GcIme
    Public WithEvents txtCd As Ctl_GcCdBox
    Friend WithEvents pnlKobetuBody As System.Windows.Forms.Panel
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents txtItiranMstCd As Ctl_GcCdBox
    ''' <summary>
    ''' spdMaster is the grid control and spdMaster_Sheet1 a SheetView within it. The column index
    ''' fields m_chgCol, m_delCol, m_cdCol, m_nmCol, m_rmCol and m_trkCol are plain Integers, so
    ''' nothing in their type ties them to this sheet's column layout.
    ''' </summary>
    Friend WithEvents spdMaster As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMaster_Sheet1 As FarPoint.Win.Spread.SheetView
    Public WithEvents txtItiranStr As Ctl_GcColorText
    Friend WithEvents txtItiranCd As Ctl_GcColorText
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents pnlItiranHead As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents txtJoken As Ctl_GcColorText
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnHyoji As System.Windows.Forms.Button
    Friend WithEvents lblCurrentName As System.Windows.Forms.Label
    ''' <summary>
    ''' A BackgroundWorker runs DoWork on a thread-pool thread, so controls must not be touched
    ''' there. ProgressChanged and RunWorkerCompleted are raised back on the UI thread when the
    ''' worker is started from it, and calling RunWorkerAsync while IsBusy is True throws
    ''' InvalidOperationException.
    ''' </summary>
    Private WithEvents bgWorkerKousin As System.ComponentModel.BackgroundWorker
    Public WithEvents txtItiranKm As Ctl_GcColorText
    Friend WithEvents pnlSetumei As System.Windows.Forms.Panel
    Public WithEvents txtHinBnrCd1 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm1 As System.Windows.Forms.Label
    Public WithEvents txtHinKbn5 As Ctl_GcColorText
    Public WithEvents txtHinKbn4 As Ctl_GcColorText
    Public WithEvents txtHinKbn3 As Ctl_GcColorText
    Public WithEvents txtHinKbn2 As Ctl_GcColorText
    Public WithEvents txtHinKbn1 As Ctl_GcColorText
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents lblHinKbn5 As System.Windows.Forms.Label
    Public WithEvents lblHinKbn4 As System.Windows.Forms.Label
    Public WithEvents lblHinKbn3 As System.Windows.Forms.Label
    Public WithEvents lblHinKbn2 As System.Windows.Forms.Label
    Public WithEvents txtItiranNum As Ctl_GcColorNum
    Public WithEvents txtItiranDate As Ctl_GcColorDate
    Public WithEvents cboItiranCombo As Ctl_GcColorCombo
    Public WithEvents txtLeadTime As Ctl_GcColorNum
    Public WithEvents txtHiriSur As Ctl_GcColorNum
    Public WithEvents cboKazeiUricd As Ctl_GcColorCombo
    Public WithEvents cboHinSyuCd As Ctl_GcColorCombo
    Public WithEvents cboKazeiSircd As Ctl_GcColorCombo
    Public WithEvents cboKngHsuFl As Ctl_GcColorCombo
    Public WithEvents cboKakerituYouhi As Ctl_GcColorCombo
    Public WithEvents cboZaikoYouhi As Ctl_GcColorCombo
    Public WithEvents cboTanaHou As Ctl_GcColorCombo
    Public WithEvents cboGenkaHou As Ctl_GcColorCombo
    Public WithEvents txtHgenTnkNuki As Ctl_GcColorNum
    Public WithEvents txtHsirTnkNuki As Ctl_GcColorNum
    Public WithEvents txtUriTnk4_Nuki As Ctl_GcColorNum
    Public WithEvents txtUriTnk3_Nuki As Ctl_GcColorNum
    Public WithEvents txtUriTnk2_Nuki As Ctl_GcColorNum
    Public WithEvents txtUriTnk1_Nuki As Ctl_GcColorNum
    Public WithEvents txtHuriTnkNuki As Ctl_GcColorNum
    Public WithEvents txtSirskCd As Ctl_GcCdBox
    Public WithEvents txtTokskCd As Ctl_GcCdBox
    Friend WithEvents lblTokskRm As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents txtTaniJur As Ctl_GcColorNum
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents lblCnter As System.Windows.Forms.Label
    Friend WithEvents lblRentalTanka As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Public WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Public WithEvents cboJigyou As Ctl_GcColorCombo
    Public WithEvents cboItiranJigyou As Ctl_GcColorCombo
    Public WithEvents cboTaniNm As Ctl_GcColorCombo
    ''' <summary>
    ''' A second, independent worker under the same threading rules as bgWorkerKousin. Each worker
    ''' has its own IsBusy state, so both can run at once unless code checks one against the other.
    ''' </summary>
    Private WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Public WithEvents cboItiranTaniNm As Ctl_GcColorCombo
    Public WithEvents radSiyoOn As Ctl_ColorRadio
    Public WithEvents radSiyoOff As Ctl_ColorRadio
    Public WithEvents txtHatuLotto As Ctl_GcColorNum
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents lblHinBnr3Title As System.Windows.Forms.Label
    Public WithEvents txtHinBnrCd3 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm3 As System.Windows.Forms.Label
    Friend WithEvents lblHinBnr2Title As System.Windows.Forms.Label
    Public WithEvents txtHinBnrCd2 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Only three SpinButton components are declared, numbered 2 to 4. Each is a separate GrapeCity
    ''' editor part with its own events.
    ''' </summary>
    Friend WithEvents SpinButton4 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents SpinButton3 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents SpinButton2 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents radSearchKm As Ctl_ColorRadio
    Friend WithEvents radSearchNm As Ctl_ColorRadio
    Friend WithEvents radSearchCd As Ctl_ColorRadio
    Public WithEvents txtComment As Ctl_GcColorText
    Friend WithEvents Label9 As System.Windows.Forms.Label
    ''' <summary>
    ''' Setting a PictureBox's Image property does not dispose the image it replaces. Code that
    ''' loads a new picture into picHinGazo has to release the previous Image itself if that image
    ''' should not stay in memory.
    ''' </summary>
    Friend WithEvents picHinGazo As PictureBox
    Friend WithEvents Label29 As Label
    Friend WithEvents Label32 As Label
    Public WithEvents txtHuriTnkNukiKihon As Ctl_GcColorNum
    Friend WithEvents Label51 As Label
    Friend WithEvents txtZaikoTnkNuki As Ctl_GcColorNum
    Public WithEvents txtMessonTnkNuki As Ctl_GcColorNum
    Friend WithEvents Label54 As Label
    Friend WithEvents btnGazoSansyo As Button
    Friend WithEvents Label30 As Label
    Public WithEvents txtItiranMultiLine As Ctl_GcColorText
    Public WithEvents txtItiranHinBnr2 As Ctl_GcCdBox
    Public WithEvents txtItiranHinBnr1 As Ctl_GcCdBox
    Public WithEvents txtItiranHinBnr3 As Ctl_GcCdBox
    Public WithEvents cboTanpinFl As Ctl_GcColorCombo
    Public WithEvents cboNouhinPrinFl As Ctl_GcColorCombo
    Public WithEvents cboKazeiUricdHosyo As Ctl_GcColorCombo
    Public WithEvents txtUriTnk4_NukiHosyo As Ctl_GcColorNum
    Public WithEvents txtUriTnk3_NukiHosyo As Ctl_GcColorNum
    Public WithEvents txtUriTnk2_NukiHosyo As Ctl_GcColorNum
    Public WithEvents txtUriTnk1_NukiHosyo As Ctl_GcColorNum
    Public WithEvents txtHuriTnkNukiHosyo As Ctl_GcColorNum
    Public WithEvents txtHgenTnkNukiRent As Ctl_GcColorNum
    Public WithEvents txtHuriTnkNukiRent As Ctl_GcColorNum
    Public WithEvents txtUriTnk1_NukiRent As Ctl_GcColorNum
    Public WithEvents txtUriTnk2_NukiRent As Ctl_GcColorNum
    Public WithEvents txtUriTnk4_NukiTuki As Ctl_GcColorNum
    Public WithEvents txtUriTnk3_NukiRent As Ctl_GcColorNum
    Public WithEvents txtUriTnk4_NukiHi As Ctl_GcColorNum
    Public WithEvents txtUriTnk4_NukiRent As Ctl_GcColorNum
    Public WithEvents txtUriTnk3_NukiTuki As Ctl_GcColorNum
    Public WithEvents txtUriTnk3_NukiHi As Ctl_GcColorNum
    Public WithEvents txtUriTnk2_NukiTuki As Ctl_GcColorNum
    Public WithEvents txtUriTnk2_NukiHi As Ctl_GcColorNum
    Public WithEvents txtUriTnk1_NukiTuki As Ctl_GcColorNum
    Public WithEvents txtUriTnk1_NukiHi As Ctl_GcColorNum
    Public WithEvents txtHuriTnkNukiTuki As Ctl_GcColorNum
    Public WithEvents txtHuriTnkNukiHi As Ctl_GcColorNum
    Public WithEvents txtHgenTnkNukiTuki As Ctl_GcColorNum
    Public WithEvents txtHgenTnkNukiHi As Ctl_GcColorNum
    Public WithEvents lblHinKbn1 As System.Windows.Forms.Label
    Public WithEvents chkFindTanpinFl_Off As Ctl_ColorCheck
    Public WithEvents chkFindTanpinFl_On As Ctl_ColorCheck
    Public WithEvents chkFindSiyoOff As Ctl_ColorCheck
    Public WithEvents chkFindSiyoOn As Ctl_ColorCheck
    Public WithEvents chkFindZaikoHi As Ctl_ColorCheck
    Public WithEvents chkFindZaikoYou As Ctl_ColorCheck
    Public WithEvents txtFindSirskCd As Ctl_GcCdBox
    Public WithEvents txtFindHinBnrCd3 As Ctl_GcCdBox
    Public WithEvents txtFindHinBnrCd2 As Ctl_GcCdBox
    Public WithEvents txtFindHinBnrCd1 As Ctl_GcCdBox
    Public WithEvents lblItiranHinBnr3 As Label
    Public WithEvents lblItiranHinBnr2 As Label
    Public WithEvents lblItiranHinBnr1 As Label
    Public WithEvents cboFindHinSyuCd As Ctl_GcColorCombo
    Public WithEvents cboHosyoTypeFl As Ctl_GcColorCombo
    Public WithEvents txtHosyoRitu As Ctl_GcColorNum
    Public WithEvents cboKizaiFl As Ctl_GcColorCombo
    Public WithEvents chkFindKizaiFl_Car As Ctl_ColorCheck
    Public WithEvents chkFindKizaiFl_Sonota As Ctl_ColorCheck
    Public WithEvents chkSyokeihiFl As Ctl_ColorCheck
    Public WithEvents txtBugyoKariHjo As Ctl_GcColorText
    Public WithEvents txtYayoiKariHjo As Ctl_GcColorText
    Public WithEvents txtBugyoKariKmk As Ctl_GcColorText
    Public WithEvents txtYayoiKariKmk As Ctl_GcColorText
    Public WithEvents chkKariHjoFl As Ctl_ColorCheck
    Public WithEvents txtItiranYayoiHjo As Ctl_GcColorText
    Public WithEvents txtItiranBugyoHjo As Ctl_GcColorText
    Public WithEvents txtItiranBugyoKmk As Ctl_GcColorText
    Public WithEvents txtHosyoNissu As Ctl_GcColorNum
    Public WithEvents txtItiranDaijinHjo As Ctl_GcColorText
    Public WithEvents txtItiranDaijinKmk As Ctl_GcColorText
    Public WithEvents txtDaijinKariHjo As Ctl_GcColorText
    Public WithEvents txtDaijinKariKmk As Ctl_GcColorText
    Public WithEvents cboSyukkaPrinFl As Ctl_GcColorCombo
    Public WithEvents txtUriTnk4_NukiKihon As Ctl_GcColorNum
    Public WithEvents txtUriTnk3_NukiKihon As Ctl_GcColorNum
    Public WithEvents txtUriTnk2_NukiKihon As Ctl_GcColorNum
    Public WithEvents txtUriTnk1_NukiKihon As Ctl_GcColorNum
    ''' <summary>
    ''' The ten accessory code boxes and ten quantity fields are declared out of numeric order and
    ''' interleaved. Declaration order has no effect on layout, tab order or event wiring, which
    ''' come from properties such as Location and TabIndex set on each control.
    ''' </summary>
    Public WithEvents txtSur_Accessory_10 As Ctl_GcColorNum
    Public WithEvents txtSur_Accessory_9 As Ctl_GcColorNum
    Public WithEvents txtSur_Accessory_8 As Ctl_GcColorNum
    Public WithEvents txtSur_Accessory_7 As Ctl_GcColorNum
    Public WithEvents txtSur_Accessory_6 As Ctl_GcColorNum
    Public WithEvents txtSur_Accessory_5 As Ctl_GcColorNum
    Public WithEvents txtSur_Accessory_4 As Ctl_GcColorNum
    Public WithEvents txtHinCd_Accessory_10 As Ctl_GcCdBox
    Public WithEvents txtSur_Accessory_3 As Ctl_GcColorNum
    Public WithEvents txtHinCd_Accessory_9 As Ctl_GcCdBox
    Public WithEvents txtSur_Accessory_2 As Ctl_GcColorNum
    Public WithEvents txtHinCd_Accessory_8 As Ctl_GcCdBox
    Public WithEvents txtSur_Accessory_1 As Ctl_GcColorNum
    Public WithEvents txtHinCd_Accessory_7 As Ctl_GcCdBox
    Public WithEvents txtHinCd_Accessory_6 As Ctl_GcCdBox
    Public WithEvents txtHinCd_Accessory_5 As Ctl_GcCdBox
    Public WithEvents txtHinCd_Accessory_4 As Ctl_GcCdBox
    Public WithEvents txtHinCd_Accessory_3 As Ctl_GcCdBox
    Public WithEvents txtHinCd_Accessory_2 As Ctl_GcCdBox
    Public WithEvents txtHinCd_Accessory_1 As Ctl_GcCdBox
    Public WithEvents txtBikou As Ctl_GcColorText
    Public WithEvents txtBikou3 As Ctl_GcColorText
    Public WithEvents txtBikou2 As Ctl_GcColorText
    Public WithEvents txtGazoPath As Ctl_GcColorText
    ''' <summary>
    ''' The Hgen fields come as Nuki, NukiRent, NukiTuki, NukiHi, NukiHosyo and NukiKihon. The Huri
    ''' fields and the UriTnk1 to UriTnk4 fields use the same six suffixes, so six groups of six
    ''' numeric controls exist, declared in scattered positions rather than together.
    ''' </summary>
    Public WithEvents txtHgenTnkNukiHosyo As Ctl_GcColorNum
    Public WithEvents txtHgenTnkNukiKihon As Ctl_GcColorNum
End Class
