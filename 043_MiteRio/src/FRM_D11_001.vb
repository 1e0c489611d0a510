' Holds the shared declarations for a sales-entry form that inherits FRM_COM01_001: constants for
' grid layout, combo-box defaults, the program IDs and executables of related screens, and cell
' style names, plus the fields that carry state between the form's members. Among that state are
' lookup arrays loaded from master data, a before and after pair of sales header records, customer
' and billing-customer records, and descriptors for background update and launch work. A
' thread-sleep helper and two private completion events round out the part.
Imports GrapeCity.Win.Editors
Imports System.ComponentModel
Imports FarPoint.Win.Spread

''' <summary>
''' 売上入力
''' </summary>
''' <remarks></remarks>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    '------------------------------------------------------------------------------------------------------
    '
    ' 定　数
    '
    '------------------------------------------------------------------------------------------------------
    Private Const C_GAMEN_NAME As String = "売上入力"
    ''' <summary>
    ''' Fixed at 2 as a count constant for the grid; anything that sizes or steps through rows from
    ''' it changes everywhere when this value changes.
    ''' </summary>
    Private Const C_SPD_DANSUU_ONELINE As Integer = 2
    ''' <summary>
    ''' Because this is a Const True, any If that tests it is settled at compile time and its False
    ''' branch never runs.
    ''' </summary>
    Private Const C_IS_COPY_TEKI_ON_RELAYINPUT As Boolean = True

    'ｺﾝﾎﾞﾎﾞｯｸｽ の初期値---------------------------

    ''' <summary>FK07のレコードが破棄されるため、初期値を設定</summary>
    Private Const C_HAIT_KBN_DEF As String = "1000"
    '''<summary>返品区分デフォルト設定（通常）</summary>
    ''' <remarks></remarks>
    Private Const C_HENK_KBN_DEF As String = "1000"

    '画面起動
    Private Const C_TOKMST_PGID As String = "M32"
    ''' <summary>
    ''' Each screen this form can start is declared as a program ID paired with its executable file
    ''' name; the M32/M33/M52/LG03/LG01/DL11 pairs line up with the m_nKyokaKbn_* permission fields
    ''' below.
    ''' </summary>
    Private Const C_TOKMST_EXENAME As String = "FkHb_M32.exe"
    Private Const C_GENBAMST_PGID As String = "M33"
    Private Const C_GENBAMST_EXENAME As String = "FkHb_M33.exe"
    Private Const C_HINMST_PGID As String = "M52"               '7.12.0
    Private Const C_HINMST_EXENAME As String = "FkHb_M52.exe"   '7.12.0
    Private Const C_KIZAILST_PGID As String = "LG03"                 '7.12.0
    Private Const C_KIZAILST_EXENAME As String = "FkHb_LG03.exe"     '7.12.0
    Private Const C_YOTEILST_PGID As String = "LG01"                 '7.12.0
    Private Const C_YOTEILST_EXENAME As String = "FkHb_LG01.exe"     '7.12.0
    Private Const C_NHNLST_PGID As String = "DL11"     '7.12.0
    Private Const C_NHNLST_EXENAME As String = "FkHb_DL11.exe"      '7.12.0
    ''' <summary>
    ''' Unlike the entries above, this program ID has no matching executable constant here.
    ''' </summary>
    Private Const C_JYUDSP_PGID As String = "D06S"  '7.12.0

#Region "スタイル定数"
    ''' <summary>
    ''' These strings are style names, so a style must be registered under exactly the same name
    ''' before cells can refer to it.
    ''' </summary>
    Private Const C_STYLENAME_CHK As String = "styChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_KIN As String = "styKin"
    Private Const C_STYLENAME_INTEGER As String = "styNum"              '6.3.0 styIntegerをstyNumに移行
    Private Const C_STYLENAME_INTEGER_HIDE_ZERO As String = "styNum_HideZero"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    Private Const C_STYLENAME_GEN_TANKA As String = "styGenTanka"       '7.12.0
    Private Const C_STYLENAME_GENKA As String = "styGenka"              '7.12.0
    Private Const C_STYLENAME_DISTANCE As String = "styDistance"        '7.12.0
#End Region

    Dim m_SpdInfo As gtypSpdInfo     '表示項目情報の集合

    ''' <summary>
    ''' Typed as Control rather than a specific editor, so it can hold whatever control is currently
    ''' acting as the editor.
    ''' </summary>
    Dim m_curEditor As Control

    Dim m_Mode As MyMode
    Dim m_Kengen As typKengen                                       '権限コード('6.0.1)
    Dim m_GamenKyoka As typGamenKyoka
    Dim m_Target As typTarget                                       '6.3.0
    Dim m_nKyokaKbn_TokMst As Integer
    Dim m_nKyokaKbn_GenbaMst As Integer                             '7.12.0
    Dim m_nKyokaKbn_HinMst As Integer
    Dim m_nKyokaKbn_KizaiLst As Integer                             '7.12.0
    Dim m_nKyokaKbn_YoteiLst As Integer                             '7.12.0
    Dim m_nKyokaKbn_NhnLst As Integer
    ''' <summary>
    ''' One permission value per related screen, matching the program ID constants above; JyuDsp has
    ''' an ID constant but no executable constant.
    ''' </summary>
    Dim m_nKyokaKbn_JyuDsp As Integer

    Dim m_clsUri As CLS_D11_Uri
    Dim m_clsJyu As CLS_D06_Jyu                                ' 受入請求情報クラス      '6.4.2
    Dim m_clsToksk As CLS_M32_Toksk
    Dim m_clsKaisyu As CLS_M23_Kaisyu

    ''' <summary>
    ''' Both this and m_UriNew use the same header structure, so a before and after snapshot of one
    ''' sale can be held side by side.
    ''' </summary>
    Dim m_UriOld As CLS_D11_Uri.gtypUriHd                                     ' 変更前売上情報（対象外を含む）
    Dim m_UriNew As CLS_D11_Uri.gtypUriHd
    Dim m_Toksk As CLS_M32_Toksk.gtypToksk                                  ' 得意先情報          '3.8.0
    ''' <summary>
    ''' Same record type as m_Toksk, but kept separately for the billing customer.
    ''' </summary>
    Dim m_Seqsk As CLS_M32_Toksk.gtypToksk                                   '7.14.0　請求先情報
    Dim m_GenbaRec As gtypGenba_Rec
    Dim m_KazeiAll() As MDL_FK14.gtypFK14Kazei                             '課税情報          '3.8.0
    Dim m_Saiban As typSaiban
    Dim m_Tanto As gtypTanto_Rec

    ''' <summary>
    ''' The full list and the narrower m_Denku share one element type, so entries from the full list
    ''' can be copied into m_Denku unchanged.
    ''' </summary>
    Dim m_DenkuUriAll() As gtypFK07Denku                                    '出荷場マスター(船名)情報（全て）
    Dim m_Denku() As gtypFK07Denku                                          '出荷場マスター(船名)情報
    ''' <summary>
    ''' Holds an array position as an integer; it is only meaningful while it falls within the
    ''' bounds of m_Denku.
    ''' </summary>
    Dim m_nInitDenkuIdx As Integer
    Dim m_Hinsyu() As gtypFK07Hinsyu                                        '品種マスター情報
    Dim m_HaitKbn() As gtypFK07HaiHen                                       '配送区分
    Dim m_HenkKbn() As gtypFK07HaiHen                                       '返品区分(7.12.0)
    Dim m_Tani() As gtypFK07Tani                                            '単位マスター情報
    Dim m_KazeiUri() As gtypFK07Kazei                                       '課税区分マスター情報2

    Dim m_MeisaiInput_Hin As gtypHin_Rec                                     '品名マスター・参照情報   '3.6.0
    Dim m_MeisaiInput_Souko As gtypSouko_Rec                                 '倉庫マスター・参照情報   '3.6.0
    Dim m_MeisaiInput_Sirsk As gtypSirsk_Rec                                 '仕入先マスター・参照情報 '3.8.0

    Dim m_PreVal As typPreVal                                      '1行〜複数行コピー時に、保存先を一時保持する ※6.1.0
    Dim m_BdTotal As typBdTotal      '受入ボディのリアルタイム集計値

    Dim m_bLetSokudenNouhin As Boolean                          '速達納品における請求・売上入力

    ''' <summary>'処理コード(保存する時の更新区分に使用)</summary>
    Dim m_BgKousin As typBgKousinInfo
    ''' <summary>
    ''' Two separate descriptors of one type, kept apart for background launches that wait for
    ''' completion and those that do not.
    ''' </summary>
    Dim m_BgKick_WithWait As typBgKickInfo
    Dim m_BgKick_NoWait As typBgKickInfo
    Dim m_KjnDate As typKjnDate

    Dim m_SimeYmdChkArgs As FK01.gtypSimeYmdChkArgs                      '6.3.0
    Dim m_FK08UriTnkArg As gtypFK08UriTnkArg                '7.9.0　販売単価抽出用

    ''' <summary>
    ''' Dynamic array, so it stays Nothing until it is first dimensioned.
    ''' </summary>
    Dim m_ZaikoChecked() As typZaikoChecked                 '7.9.0

    '===================================================================================
    '  【プロトタイプ宣言】
    '===================================================================================
    Private Shared Sub Sleep(ByVal dwMilliseconds As Integer)
        ' Blocks the calling thread for the whole interval; called from the UI thread, the form
        ' neither repaints nor responds to input until it returns.
        Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    ''' <summary>
    ''' Declared Private, so these events can only be raised and handled from inside this class.
    ''' </summary>
    Private Event AfterBgwKousin As AfterBgwKousinEventHandler
    Private Event AfterBgwKick As AfterBgwKickEventHandler

End Class
