' Partial form code for a sales-slip screen that persists per-user screen settings, declares the
' private structures the rest of the form uses for permissions, stock, hidden row fields, totals,
' target slip and reference dates, and moves to the adjacent slip by number. ReadUnyo_Settei loads
' display and function flags plus the font size into g_Settei. ChangeFromSettei_Kinou and
' ChangeFromSettei_FontSize write them back under the same "D11" key. Booleans are stored as
' "1"/"0" and read back as True only for "1". Every method catches its own exceptions and reports
' them in a message box from the Finally block, so callers never see an exception.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.CalendarControl
Imports GrapeCity.Win.CalendarControl.Model
Imports GrapeCity.Win.Editors.Fields
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Exceptions
Imports GrapeCity.Win.MultiRow

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "システムメニュー(サブルーチン)"
    '***************************************************************************************************
    '機能      :
    '返り値    :なし
    '機能説明  :共通設定の更新
    '引数      :なし
    '備考      :
    '***************************************************************************************************
    Private Sub ChangeFromSettei_Kinou()
        ' Shared error pattern in every method: a non-empty WW_ERR_MSG is shown once in Finally,
        ' including after an early Exit Sub inside Try.
        Dim WW_ERR_MSG As String = ""

        Try
            With g_Settei
                '機能設定
                For WW_Loop As Integer = 0 To .Kinou_ItemName.Count - 1
                    ' Kinou_ItemValue is indexed by the name list's positions, so it needs at
                    ' least as many entries as Kinou_ItemName. Each flag is written as "1" or "0",
                    ' the form ReadUnyo_Settei converts back with = "1".
                    Dim WW_ItemValue As Boolean = .Kinou_ItemValue(WW_Loop)
                    Dim WW_ItemName As String = .Kinou_ItemName(WW_Loop)
                    FK01.FK01_WriteUnyoInfo("D11", gstrInpMan, WW_ItemName, If(WW_ItemValue, "1", "0"), "", True, True, "", "", "", "")
                Next
            End With

        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is the current method, so the message names this
            ' class and method after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERR_MSG = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                         st.GetMethod().ReflectedType.ToString & ControlChars.CrLf &
                         st.GetMethod().Name
        Finally
            If WW_ERR_MSG <> "" Then
                MessageBox.Show(WW_ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Applies a new form font size and stores it as FormFontSize, which ReadUnyo_Settei reads back
    ''' with CSng into FromFontSize.
    ''' </summary>
    Private Sub ChangeFromSettei_FontSize(PI_fontSize As Single)
        Dim WW_ERR_MSG As String = ""

        Try
            ' The cell editor is closed and the active cell moved to the current row's DelChk
            ' column before the font changes.
            HideEditor(True)

            'シートを元に戻す
            spd1.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld(fldId.DelChk).Retu)

            '文字サイズ設定
            Dim WW_Font As System.Drawing.Font = Me.Font
            ' Only the size changes; the family comes from the current font. The Single size is
            ' then written through Option Strict Off conversion, e.g. 12 becomes the stored value
            ' that CSng later parses.
            Me.Font = New System.Drawing.Font(WW_Font.Name, PI_fontSize)

            'DB更新
            FK01.FK01_WriteUnyoInfo("D11", gstrInpMan, "FormFontSize", Me.Font.Size, "", True, True, "", "", "", "")

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERR_MSG = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                         st.GetMethod().ReflectedType.ToString & ControlChars.CrLf &
                         st.GetMethod().Name
        Finally
            If WW_ERR_MSG <> "" Then
                MessageBox.Show(WW_ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Resets stored detail column widths. The effect is only seen after the screen is reopened, as
    ''' the message tells the user.
    ''' </summary>
    Private Sub SetspdWidthClear()
        Dim WW_ERR_MSG As String = ""

        Try
            ' The instruction is shown before anything is written, so the user sees it even if the
            ' ini write below then fails.
            MessageBox.Show("保存されてる明細列幅をクリアして初期値に戻します。" & ControlChars.CrLf &
                            "一旦伝票入力画面を終了して開きなおしてください", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' The flag is cleared before the stored value is blanked. Any code that checks
            ' m_saveSpdWidth sees False for the rest of this session.
            m_saveSpdWidth = False

            ' An empty spdWidth entry under this form's name in the program ini file is the
            ' cleared state.
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "spdWidth", "")

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERR_MSG = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                         st.GetMethod().ReflectedType.ToString & ControlChars.CrLf &
                         st.GetMethod().Name
        Finally
            If WW_ERR_MSG <> "" Then
                MessageBox.Show(WW_ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills g_Settei from stored values in two passes: display flags first, then function flags
    ''' and font size.
    ''' </summary>
    Private Sub ReadUnyo_Settei()
        Dim WW_ERR_MSG As String = ""
        ' One list is reused for both reads below.
        Dim WW_UnyoInfoList As New List(Of gtypUnyoInfo)

        Try
            With g_Settei

                ' When gunyHYOJI_SETTEI_TANTO is Ari, display flags are read for the input user;
                ' otherwise they come from the "9999" entry instead.
                If gunyHYOJI_SETTEI_TANTO = genmKyokaKbn.Ari Then
                    FK01.FK01_GetUnyoInfo("D11", gstrInpMan, "", WW_UnyoInfoList, WW_ERR_MSG)
                Else
                    FK01.FK01_GetUnyoInfo("D11", "9999", "", WW_UnyoInfoList, WW_ERR_MSG)
                End If

                For WW_Loop1 As Integer = 0 To WW_UnyoInfoList.Count - 1
                    Dim WW_UNYO_KEY As String = WW_UnyoInfoList(WW_Loop1).UNYO_KEY
                    ' Only the exact value "1" gives True; "0", blank or any other text gives
                    ' False.
                    Dim WW_UNYO_VAL As Boolean = (WW_UnyoInfoList(WW_Loop1).UNYO_VAL = "1")
                    For WW_Loop2 As Integer = 0 To .Hyoji_ItemName.Count - 1
                        ' Keys with no matching Hyoji_ItemName are ignored. Items with no stored
                        ' key keep whatever value g_Settei already held. The first matching name
                        ' wins.
                        If WW_UNYO_KEY = .Hyoji_ItemName(WW_Loop2) Then
                            .Hyoji_ItemValue(WW_Loop2) = WW_UNYO_VAL
                            Exit For
                        End If
                    Next
                Next
                ' Function flags and font size are always read for the input user, whatever the
                ' display-flag source above was.
                FK01.FK01_GetUnyoInfo("D11", gstrInpMan, "", WW_UnyoInfoList, WW_ERR_MSG)

                For WW_Loop1 As Integer = 0 To WW_UnyoInfoList.Count - 1
                    Dim WW_UNYO_KEY As String = WW_UnyoInfoList(WW_Loop1).UNYO_KEY
                    Dim WW_UNYO_VAL As Boolean = (WW_UnyoInfoList(WW_Loop1).UNYO_VAL = "1")
                    If WW_UNYO_KEY = "FormFontSize" Then
                        ' A non-numeric stored value makes CSng throw. The Catch then reports it,
                        ' and the remaining entries are not applied.
                        .FromFontSize = CSng(WW_UnyoInfoList(WW_Loop1).UNYO_VAL)
                    Else
                        For WW_Loop2 As Integer = 0 To .Kinou_ItemName.Count - 1
                            If WW_UNYO_KEY = .Kinou_ItemName(WW_Loop2) Then
                                .Kinou_ItemValue(WW_Loop2) = WW_UNYO_VAL
                                Exit For
                            End If
                        Next
                    End If
                Next
            End With

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERR_MSG = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                         st.GetMethod().ReflectedType.ToString & ControlChars.CrLf &
                         st.GetMethod().Name
        Finally
            If WW_ERR_MSG <> "" Then
                MessageBox.Show(WW_ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "EZTrs"
#Region "構造体"
    ''' <summary>
    ''' Screen permissions. A structure created with New has every field False, so Initialize must
    ''' be called to start with everything allowed.
    ''' </summary>
    Private Structure typGamenKyoka
        Dim EditValue As Boolean
        Dim RowAdd As Boolean
        Dim RowDel As Boolean
        Dim RowMov As Boolean
        Dim DbKousin As Boolean

        ''' <summary>
        ''' Sets every permission to True; callers then switch off the ones that do not apply.
        ''' </summary>
        Public Sub Initialize()
            EditValue = True
            RowAdd = True
            RowDel = True
            RowMov = True
            DbKousin = True
        End Sub
    End Structure

    ''' <summary>
    ''' Stock figures: actual quantity plus the lower and upper stock levels.
    ''' </summary>
    Private Structure typGenZaiko
        Dim JituSur As Decimal
        Dim SaiteiZai As Decimal
        Dim SaidaiZai As Decimal

        Public Sub Initialize()
            JituSur = 0.0D
            SaiteiZai = 0.0D
            SaidaiZai = 0.0D
        End Sub
    End Structure

    ''' <summary>
    ''' Per-row values kept alongside the visible detail grid, covering sale, order, tax, guarantee,
    ''' shipment and item master data. Initialize sets the defaults, so call it before filling a new
    ''' row.
    ''' </summary>
    Private Structure typSpdHideFld
        '売上データ
        Dim MEI_SEQ As Integer
        Dim JDATA_NO As Integer
        Dim JYU_NO As String
        Dim JCNTER As Integer
        Dim JMEI_SEQ As Integer
        Dim JLINE_NO As Integer
        Dim SYUKKA_DATA_NO As Integer
        Dim HENK_YMD As String
        Dim RENTAL_FL As Integer
        Dim RENT_MEIS_TYPE As genmRentMeisType
        Dim TUKITANKA_KOTEI_FL As Integer
        Dim DENKU_CD As String
        Dim SOUKO_CD As String

        Dim KAZEI_CD As String          '課税区分    2022/08/16 排他追加

        '税処理関連
        Dim ZEIRIT As Integer
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        '原価税処理関連
        Dim GEN_ZEIOFF As Decimal
        Dim GEN_ZEI As Decimal
        '基本税処理関連
        Dim KIHON_ZEIOFF As Decimal
        Dim KIHON_ZEI As Decimal
        Dim KIHON_GEN_ZEIOFF As Decimal
        Dim KIHON_GEN_ZEI As Decimal
        '補償税処理関連
        Dim HOSYO_KAZEI_CD As String    '2021/12/24 項目追加
        Dim HOSYO_ZEIRIT As Integer
        Dim HOSYO_ZEIOFF As Decimal
        Dim HOSYO_ZEI As Decimal
        Dim HOSYO_GEN_ZEIOFF As Decimal
        Dim HOSYO_GEN_ZEI As Decimal

        Dim HIN_SYU_CD As String
        Dim HIN_SYU_BNR As genmHinSyuBnr
        Dim HAIT_KBN_CD As String
        Dim OFF_YMD As String
        Dim OFF_YMD_Lst As List(Of String)
        Dim NISSU_HOSYO_NASI As Decimal
        Dim SIRSK_CD As String
        Dim SET_OYAKO_FL As genmSetOyakoFl

        '出荷関連データ
        Dim SYUKKA_FL As genmSyukkaFl
        Dim SyukkaCnt_Other As Integer          '他でのカウント状況
        Dim SyukkaSur_Other As Decimal          '他での出荷数量
        Dim SyukkaKin_Other As Decimal          '他での売上金額
        Dim Syukka_OFF_YMD As String            '出荷時点の休処理
        '受注データ
        Dim JyuHinSyuCd As String
        Dim JyuSur As Decimal                   '受注出荷数量(返却の場合はマイナスにする)
        Dim JyuTanka As Decimal
        Dim JyuGenTanka As Decimal
        Dim JyuTankaHiwari As Decimal
        Dim JyuGentankaHiwari As Decimal
        Dim JyuGenka As Decimal
        Dim JyuKin As Decimal
        Dim JyuStartYmd As String               '返却データにおける貸出開始日
        Dim JyuNissu As Decimal                 '返却データにおける貸出日数
        Dim JyuHosyoNissu As Decimal            '返却データにおける貸出ケース補償日数
        Dim JyuKirikaeNissu As Integer          '返却データにおける置き換え日数

        Dim SUR_AT_SYUKKA As Decimal

        '返却データにおける伝区から変更日付を求めた各項目
        Dim HENK_YMD_Min As String
        Dim HENK_YMD_Max As String
        Dim END_YMD_Max As String
        Dim HENK_SUR_Total As Decimal

        Dim Hin_JIGYOU_CD As String
        Dim Hin_KAZEI_URICD_HOSYO As String
        Dim Hin_TANI_JUR As Decimal
        Dim Hin_HOSYO_TYPE_FL As genmHosyoTypeFl
        Dim Hin_HOSYO_RITU As Integer
        Dim Hin_HGEN_TNK_NUKI_RENT As Decimal
        Dim Hin_HGEN_TNK_NUKI_HI As Decimal
        Dim Hin_HGEN_TNK_NUKI_TUKI As Decimal
        Dim Hin_HGEN_TNK_NUKI_KIHON As Decimal
        Dim Hin_HGEN_TNK_NUKI_HOSYO As Decimal
        Dim Hin_HURI_TNK_NUKI_KIHON As Decimal
        Dim Hin_MESSON_TNK_NUKI As Decimal
        Dim Hin_ZAIKO_YOUHI As genmZaikoYouhi
        Dim Hin_TANPIN_FL As Boolean
        Dim Hin_GENKA_HOU As genmGenkaHou

        Dim GenTnk_Standard As Decimal
        Dim GenTnk_LastSir As Decimal
        Dim GenTnk_SoukoAvg As Decimal

        ''' <summary>
        ''' Besides zeroing numbers and blanking strings, this sets the enum defaults: Mihen,
        ''' Hanbai, Nasi, Mi, TeiRitu, NotNeed and StandardCost.
        ''' </summary>
        Public Sub Initialize()
            MEI_SEQ = 0
            JDATA_NO = 0
            JYU_NO = ""
            JCNTER = 0
            JMEI_SEQ = 0
            JLINE_NO = 0
            SYUKKA_DATA_NO = 0
            RENTAL_FL = 0
            RENT_MEIS_TYPE = genmRentMeisType.Mihen
            TUKITANKA_KOTEI_FL = 0
            HENK_YMD = ""
            DENKU_CD = ""
            SOUKO_CD = ""

            KAZEI_CD = ""     '課税区分    2022/08/16 排他追加

            ZEIRIT = 0
            ZEIOFF = 0.0D
            ZEI = 0.0D
            GEN_ZEIOFF = 0.0D
            GEN_ZEI = 0.0D
            KIHON_ZEIOFF = 0.0D
            KIHON_ZEI = 0.0D
            KIHON_GEN_ZEIOFF = 0.0D
            KIHON_GEN_ZEI = 0.0D
            HOSYO_KAZEI_CD = ""
            HOSYO_ZEIRIT = 0
            HOSYO_ZEIOFF = 0.0D
            HOSYO_ZEI = 0.0D
            HOSYO_GEN_ZEIOFF = 0.0D
            HOSYO_GEN_ZEI = 0.0D

            HIN_SYU_CD = ""
            HIN_SYU_BNR = genmHinSyuBnr.Hanbai
            HAIT_KBN_CD = ""
            OFF_YMD = ""
            ' A fresh list is created here. Copying the structure afterwards copies only the list
            ' reference, so copies share one list until Initialize runs on one of them.
            OFF_YMD_Lst = New List(Of String)
            OFF_YMD_Lst.Clear()
            NISSU_HOSYO_NASI = 0.0D
            SIRSK_CD = ""
            SET_OYAKO_FL = genmSetOyakoFl.Nasi

            SYUKKA_FL = genmSyukkaFl.Mi
            SyukkaCnt_Other = 0
            SyukkaSur_Other = 0.0D
            SyukkaKin_Other = 0.0D
            Syukka_OFF_YMD = ""
            JyuHinSyuCd = ""
            JyuSur = 0.0D
            JyuTanka = 0.0D
            JyuGenTanka = 0.0D
            JyuTankaHiwari = 0.0D
            JyuGentankaHiwari = 0.0D
            JyuGenka = 0.0D
            JyuKin = 0.0D
            JyuStartYmd = ""
            JyuNissu = 0.0D
            JyuHosyoNissu = 0.0D
            JyuKirikaeNissu = 0

            SUR_AT_SYUKKA = 0.0D

            HENK_YMD_Min = ""
            HENK_YMD_Max = ""
            END_YMD_Max = ""
            HENK_SUR_Total = 0.0D

            Hin_JIGYOU_CD = ""
            Hin_KAZEI_URICD_HOSYO = ""
            Hin_TANI_JUR = 0.0D
            Hin_HOSYO_TYPE_FL = genmHosyoTypeFl.TeiRitu
            Hin_HOSYO_RITU = 0
            Hin_HGEN_TNK_NUKI_RENT = 0
            Hin_HGEN_TNK_NUKI_HI = 0
            Hin_HGEN_TNK_NUKI_TUKI = 0
            Hin_HGEN_TNK_NUKI_KIHON = 0
            Hin_HGEN_TNK_NUKI_HOSYO = 0
            Hin_HURI_TNK_NUKI_KIHON = 0
            Hin_MESSON_TNK_NUKI = 0
            Hin_ZAIKO_YOUHI = genmZaikoYouhi.NotNeed
            Hin_TANPIN_FL = False
            Hin_GENKA_HOU = genmGenkaHou.StandardCost

            GenTnk_Standard = 0
            GenTnk_LastSir = 0
            GenTnk_SoukoAvg = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Running totals over detail lines: line count, cost, amount, tax-excluded and tax figures,
    ''' amount split into rental, other, basic and guarantee parts, and quantity.
    ''' </summary>
    Private Structure typBdTotal
        Dim LineCnt As Integer
        Dim GENKA As Decimal
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal

        '2019/02/22 項目追加
        Dim KIN_Rental As Decimal
        Dim KIN_Other As Decimal
        Dim KIN_Kihon As Decimal
        Dim KIN_Hosyo As Decimal

        Dim JUR As Decimal
        ''' <summary>
        ''' Zeroes every total, including LineCnt, so a recount starts from an empty body.
        ''' </summary>
        Public Sub Initialize()
            LineCnt = 0
            GENKA = 0.0D
            KIN = 0.0D
            ZEIOFF = 0.0D
            ZEI = 0.0D
            KIN_Rental = 0.0D
            KIN_Other = 0.0D
            KIN_Kihon = 0.0D
            KIN_Hosyo = 0.0D
            JUR = 0.0D
        End Sub
    End Structure

    ''' <summary>
    ''' Identifies the slip currently loaded. MoveDenpyo fills it from the slip header, and
    ''' Initialize clears it when no slip is found.
    ''' </summary>
    Private Structure typTarget
        Dim DATA_NO As Integer
        Dim JDATA_NO As Integer
        Dim GENKAKE_FL As genmGenKakeFl
        Dim TAX_PROC_FL As genmTaxProcFl
        Dim MEMO As String

        ''' <summary>
        ''' The defaults Kake and SeiqSoto match the tax-processing combo reset that MoveDenpyo
        ''' applies when no slip is found.
        ''' </summary>
        Public Sub Initialize()
            DATA_NO = 0
            JDATA_NO = 0
            GENKAKE_FL = genmGenKakeFl.Kake
            TAX_PROC_FL = genmTaxProcFl.SeiqSoto
            MEMO = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Reference dates used to pick tax, cost and stock rates, plus the default slip date.
    ''' </summary>
    Private Structure typKjnDate

        Dim StartUpSysYmd As String   'アプリ起動時点のシステム日付
        Dim TaxKjnYmd As String
        Dim GenkaKjnYmd As String
        Dim ZaikoKjnYmd As String
        '2022/01/04 再翻新
        Dim DefaultDenYmd As String 'デフォルト伝票日付

        ''' <summary>
        ''' StartUpSysYmd is not reset here, so re-initialising keeps the startup date, which stays
        ''' Nothing if it was never set.
        ''' </summary>
        Public Sub Initialize()
            TaxKjnYmd = ""
            GenkaKjnYmd = ""
            ZaikoKjnYmd = ""
            '2022/01/04 再翻新
            DefaultDenYmd = ""
        End Sub
    End Structure

    ''' <summary>伝票日付が無い画面では明細が追加された時点で日付・単価の更新を起こして
    '''          もはや不要だけどとりあえず残し！</summary>
    Private Structure typPreVal
        '存在する日付で単価再取得と判断するためのもの
        Dim TaxKjnYmd As String
        ''' <summary>
        ''' Previous reference dates; comparing them with new ones decides whether prices are
        ''' fetched again.
        ''' </summary>
        Dim GenkaKjnYmd As String
        Dim ZaikoKjnYmd As String   '在庫基本料の再取得判定用

        Public Sub Initialize()
            TaxKjnYmd = ""
            GenkaKjnYmd = ""
            ZaikoKjnYmd = ""
        End Sub
    End Structure

    Partial Private Structure typBgKousinInfo
        ''' <summary>
        ''' Groups the kind of background update, its date, outcome, error, warning and slip-number
        ''' messages, and the row, column and control that focus is sent to afterwards. It has no
        ''' Initialize, so new values start with zero, Nothing and default enum values.
        ''' </summary>
        Dim TaskType As bgKousinType
        Dim MntYmd As String
        Dim Result As bgKousinResult
        Dim ErrMsg As String
        Dim SaiWrnMsg As String
        Dim DenNoMsg As String
        Dim FocusRow As Integer
        Dim FocusCol As Integer
        Dim FocusCtl As Control
    End Structure
#End Region

#End Region

#Region "伝票移動"
    ''' <summary>
    ''' [ALT]＋[F8]：ZENが実行されたら、伝票番号が1つ小さい伝票へカーソルが移動します。
    ''' [ALT]＋[F9]：TUGIが実行されたら、伝票番号が1つ大きい伝票へカーソルが移動します。
    ''' </summary>
    Private Sub MoveDenpyo(ByVal PI_ZengoFl As Integer)

        ' PI_ZengoFl 0 searches for a lower slip number; any other value searches for a higher
        ' one.
        Dim WW_ERR_MSG As String = ""

        Dim WW_RESULT As Integer

        Dim WW_UriHdLst As New List(Of CLS_D11_Uri.gtypUriHd)
        Dim WW_sql_sb As New System.Text.StringBuilder
        Dim WW_Ds As DataSet = Nothing

        Dim WW_DenNo As String = ""
        Dim WW_SearchDenNo As String = ""

        Try
            WW_DenNo = txtDenNo.Text
            ' A blank slip number is treated as 999999999. Searching down from it therefore yields
            ' the highest stored number, for example "000000500" when that is the largest.
            If WW_DenNo.Trim = "" Then
                WW_DenNo = "999999999"
            End If

            ' Both branches build the same query with opposite comparison and sort order, so the
            ' first row returned is the nearest neighbour. With "000000123" the down search sorts
            ' descending and returns "000000122" if it exists.
            If PI_ZengoFl = 0 Then
                'ZEN方向
                'DB項目設定
                WW_sql_sb.Length = 0
                WW_sql_sb.AppendLine("SELECT ")
                WW_sql_sb.AppendLine("DEN_NO ")
                WW_sql_sb.AppendLine("FROM ")
                WW_sql_sb.AppendLine("D11_URI_HD ")
                WW_sql_sb.AppendLine("WHERE ")
                ' Numbers are compared as quoted literals, and single quotes in the values are
                ' doubled.
                WW_sql_sb.AppendLine("DEN_NO < '" & WW_DenNo.Replace("'", "''") & "' AND ")
                ' Rows whose DEN_NO equals 999999999 are never returned as a neighbour.
                WW_sql_sb.AppendLine("DEN_NO <> '" & 999999999 & "' AND ")
                WW_sql_sb.AppendLine("KAISYA_CD = '" & gstrKaiCd.Replace("'", "''") & "' ")
                WW_sql_sb.AppendLine("ORDER BY ")
                WW_sql_sb.AppendLine("DEN_NO DESC ")

                WW_Ds = New DataSet
                ' The neighbour is looked up before any mode check, so the "first/last slip" or
                ' read-failure message appears without asking to discard input.
                WW_RESULT = gcnnMain.ExecuteAdapter(WW_sql_sb.ToString, WW_Ds, "")
                Select Case WW_RESULT
                    Case Com01Err.Ok
                        ' Only row 0 is read; for an Ok result the code expects at least one row.
                        WW_SearchDenNo = WW_Ds.Tables(0).Rows(0)("DEN_NO")
                    Case Com01Err.Inv
                        ' Inv is treated as no slip beyond the current one. Exit Sub still runs
                        ' Finally, which shows this message.
                        WW_ERR_MSG = "一番前の伝票です。"
                        Exit Sub
                    Case Else
                        WW_ERR_MSG = "売上データの読み込みに失敗しました。"
                        Exit Sub
                End Select
            Else
                'TUGI方向
                'DB項目設定
                WW_sql_sb.Length = 0
                WW_sql_sb.AppendLine("SELECT ")
                WW_sql_sb.AppendLine("DEN_NO ")
                WW_sql_sb.AppendLine("FROM ")
                WW_sql_sb.AppendLine("D11_URI_HD ")
                WW_sql_sb.AppendLine("WHERE ")
                WW_sql_sb.AppendLine("DEN_NO > '" & WW_DenNo.Replace("'", "''") & "' AND ")
                WW_sql_sb.AppendLine("DEN_NO <> '" & 999999999 & "' AND ")
                WW_sql_sb.AppendLine("KAISYA_CD = '" & gstrKaiCd.Replace("'", "''") & "' ")
                WW_sql_sb.AppendLine("ORDER BY ")
                WW_sql_sb.AppendLine("DEN_NO ASC ")

                WW_Ds = New DataSet
                WW_RESULT = gcnnMain.ExecuteAdapter(WW_sql_sb.ToString, WW_Ds, "")
                Select Case WW_RESULT
                    Case Com01Err.Ok
                        WW_SearchDenNo = WW_Ds.Tables(0).Rows(0)("DEN_NO")
                    Case Com01Err.Inv
                        WW_ERR_MSG = "一番後の伝票です。"
                        Exit Sub
                    Case Else
                        WW_ERR_MSG = "売上データの読み込みに失敗しました。"
                        Exit Sub
                End Select
            End If

            ' Only add, edit and delete modes are switched here. Other modes leave m_Mode as it
            ' is, and the SubModeEdit_2 call below is then skipped as well.
            Select Case m_Mode
                Case MyMode.Add_1, MyMode.Edit_1, MyMode.Add_2, MyMode.Edit_2
                    If btnF5.Enabled = True Then
                        ' Confirmation is asked only while btnF5 is enabled; otherwise pending
                        ' input is dropped without asking.
                        If MessageBox.Show("入力内容を破棄し、伝票を移動します。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                            Exit Sub
                        End If
                    End If
                    ' Add and edit modes both continue in Edit_1, so the moved-to slip opens for
                    ' editing, never as a new slip.
                    m_Mode = MyMode.Edit_1

                Case MyMode.Delete_1, MyMode.Delete_2
                    ' Delete modes stay in delete, reset to the first stage.
                    m_Mode = MyMode.Delete_1
            End Select

            '伝票データ取得
            With m_clsUri.m_Joken
                ' The range is a single number, so any list returned holds headers sharing that
                ' slip number. The order puts the latest date and data number first.
                .Initialize()
                .DenNo_Fr = WW_SearchDenNo
                .DenNo_To = WW_SearchDenNo
                .OrderBy = "D11.DEN_YMD DESC, D11.DATA_NO DESC"
            End With
            ' GetDenpyoLst returns 0 on success; any other code clears the header fields below.
            Dim WW_Ret As Integer = m_clsUri.GetDenpyoLst(WW_UriHdLst, WW_ERR_MSG, True)
            If WW_Ret = 0 Then
                Dim WW_Cnt As Integer = 0
                ' WW_Cnt starts at 0, so the first, most recent header is used unless
                ' ShowSansyoForDenNo changes it when several headers share the number.
                If WW_UriHdLst.Count > 1 Then
                    ShowSansyoForDenNo(WW_UriHdLst, WW_Cnt)
                End If
                With WW_UriHdLst(WW_Cnt)
                    txtDenNo.Text = .DEN_NO
                    txtJyuNo.Text = .JYU_NO
                    ' Modified is cleared after each programmatic fill so the loaded values read
                    ' as unedited.
                    txtJyuNo.Modified = False
                    txtTokskCd.Text = .TOKSK_CD
                    txtTokskCd.Modified = False
                    txtTokskNm1.Text = .TOKSK_NM1
                    txtTokskNm2.Text = .TOKSK_NM2
                    SetSelectedIndex_CboTaxProcFl(.TAX_PROC_FL)
                    FK04_GetComboSelectIndex(cboSimeType, CStr(.SIME_TYPE), True, 0, 0)
                End With
                ' The target keys are copied from the same header entry that fills the screen,
                ' keeping the screen and m_Target in step.
                With m_Target
                    .DATA_NO = WW_UriHdLst(WW_Cnt).DATA_NO
                    .JDATA_NO = WW_UriHdLst(WW_Cnt).JDATA_NO
                    .GENKAKE_FL = WW_UriHdLst(WW_Cnt).GENKAKE_FL
                    .TAX_PROC_FL = WW_UriHdLst(WW_Cnt).TAX_PROC_FL
                End With
            Else
                ' With no slip loaded, the header fields, both combos and m_Target return to their
                ' empty defaults.
                txtDenNo.Text = ""
                txtJyuNo.Text = ""
                txtJyuNo.Modified = False
                txtTokskCd.Text = ""
                txtTokskCd.Modified = False
                txtTokskNm1.Text = ""
                txtTokskNm2.Text = ""
                SetSelectedIndex_CboTaxProcFl(genmTaxProcFl.SeiqSoto)
                FK04_GetComboSelectIndex(cboSimeType, CStr(0), True, 0, 0)

                m_Target.Initialize()

                ' For any code other than 15 the message is shown here and then cleared, so
                ' Finally does not show it a second time. With 15 it stays in WW_ERR_MSG and is
                ' shown only by Finally.
                If WW_Ret <> 15 Then
                    MessageBox.Show(WW_ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    WW_ERR_MSG = ""
                End If
            End If

            ' Also clears the flag set when the number was typed, so the move is not treated as a
            ' manual slip-number entry.
            txtDenNo.Modified = False

            lblDenNo_Title.Text = "伝票No"

            ' Moves into the second stage of the chosen mode, using the same add/edit and delete
            ' grouping as above.
            Select Case m_Mode
                Case MyMode.Add_1, MyMode.Edit_1, MyMode.Add_2, MyMode.Edit_2
                    SubModeEdit_2(MyMode.Edit_2, False)
                Case MyMode.Delete_1, MyMode.Delete_2
                    SubModeEdit_2(MyMode.Delete_2, False)
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERR_MSG = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                         st.GetMethod().ReflectedType.ToString & ControlChars.CrLf &
                         st.GetMethod().Name
        Finally
            If WW_ERR_MSG <> "" Then
                MessageBox.Show(WW_ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

End Class
