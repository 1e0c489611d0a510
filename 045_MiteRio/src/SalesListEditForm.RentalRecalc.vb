' Recalculates the rental figures of one sales-detail block in the spread grid after an edit,
' writing each result both to a grid cell and, through SetUrimeiListValue, to the block's record
' in m_UriMei. A classification change enters SpdInput_On_HinSyuBnr_Rental, which sets months,
' days and unit price, then either computes the amount at once or hands off to SpdInput_On_OffYmd
' for the OFF-date-based recount. SpdInput_On_Kikan follows a request-period change, while
' SpdInput_On_Tanka, SpdInput_On_Kihon_Tanka and SpdInput_On_Hosyo_Nissu_Tanka redo amounts after
' unit-price edits. Cells are addressed as PI_FirstRow plus the field's SpdInfo_Dan offset, with
' SpdInfo_Retu giving the column, so PI_FirstRow must be the first spread row of the block. Each
' amount is computed from a record taken after the months, days and price it depends on were
' stored, and each routine reports problems through one message box raised in its Finally block.
Imports LornefenCmBS
Imports CASTCommon
Imports CASTCommon.Global_Renamed
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.CalcEngine
Imports System.Math

Imports CASTCommon.Global_Renamed.clsSection
Imports CASTCommon.Global_Renamed.clsSubject
Imports LornefenCmBS.BT07Um_Spd
Imports LornefenCmBS.BT06MstChk_Spd
Imports FarPoint.Win


Partial Public Class SalesListEditForm
    Inherits BaseEditForm

    ''' <summary>
    ''' Resets months, days and unit price for a newly chosen rental classification. Daily and new
    ''' day-prorated monthly lines count days from the request period minus the stored OFF dates and
    ''' then go on to SpdInput_On_OffYmd. A monthly-only line gets one month and no days, has its
    ''' OFF dates removed, and has its amount computed here. Any other classification shows a system
    ''' error and changes nothing.
    ''' </summary>
    Private Sub SpdInput_On_HinSyuBnr_Rental(ByVal PI_FirstRow As Integer)
        Dim WW_ErrMsg As String = ""
        Dim bRet As Boolean = False
        Dim W_HinSyuBnr As SalesDefinitions.genmHinSyuBnr
        Dim W_KIKAN_FROM As String
        Dim W_KIKAN_TO As String
        Dim W_TUKISU As Integer
        Dim W_NISSU As Integer
        Dim W_TANKA As Decimal
        ' Receives the request-period day count from CalcNobeNissu. It is held as Decimal and
        ' passed through Convert.ToInt32 before the OFF-date count is subtracted.
        Dim W_TANKA_CalcNissu As Decimal       '単価計算用日数（ヘッダ）
        ' Nonzero means the order carries guaranteed days; in that case the OFF-date button is
        ' made read-only below.
        Dim W_JyuHosyoNissu As Decimal
        Dim sqlArg_UriTnk As New SalesUnitPriceLookup.gtypFK08UriTnkArg          '売上単価マスタ参照引数
        Try

            'Ｄ２表示単位分類ごとの処理 
            '--表示単位分類を取得
            W_HinSyuBnr = m_UriMei(PI_FirstRow).UriBd.HIN_SYU_BNR

            '依頼期間FROM・TOを再取得
            W_KIKAN_FROM = m_UriMei(PI_FirstRow).UriBd.KIKAN_FROM
            ' The period is read from the stored record rather than from the grid, so it must
            ' already have been saved through SetUrimeiListValue.
            W_KIKAN_TO = m_UriMei(PI_FirstRow).UriBd.KIKAN_TO

            '受注保証日数の取得
            W_JyuHosyoNissu = m_UriMei(PI_FirstRow).UriBd.JyuHosyoNissu
            'Ｄ３表示単位分類ごとの処理 
            Select Case W_HinSyuBnr

                '　 ２・６（日免・日割）では、期間は手入力なので
                '   まず、依頼期間の日数⇒実装置日数と設定
                '   次に、実装置OFF日数の設定を行う。

                '   単価は、選択された種別で取得。
                '   金額は、単価×数量×実装置日数×OFF反映日数
                Case SalesDefinitions.genmHinSyuBnr.Rent_Higime
                    '２ リース・日免

                    W_TUKISU = 0

                    '依頼期間日数計算（初期表示しない場合）
                    RentalDayCalc.CalcNobeNissu(W_KIKAN_FROM, W_KIKAN_TO, W_TANKA_CalcNissu, 0, 0)
                    '実装置日数
                    W_NISSU = System.Convert.ToInt32(W_TANKA_CalcNissu) - m_UriMei(PI_FirstRow).UriBd.OFF_YMD_Lst.Count

                    'Ｄ４表示項目制御
                    'OFF日入力押下ボタンの入力制御
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.OFF_YMD_Btn), SpdInfo_Retu(FieldId.OFF_YMD_Btn), (W_JyuHosyoNissu = 0.0))


                ' Same steps as the daily case above. Days equal the period's day count minus the
                ' number of stored OFF dates, so a period yielding 31 with 4 OFF dates gives 27.
                ' The split by closing type happens later in SpdInput_On_OffYmd.
                Case SalesDefinitions.genmHinSyuBnr.Rent_TukigimeHiwariNew '6 リース・月定期日割計算用新メソッド

                    ' No month count for this type; SpdInput_On_OffYmd may replace both values
                    ' once the OFF dates are applied.
                    W_TUKISU = 0

                    '依頼期間日数計算（初期表示しない場合）
                    RentalDayCalc.CalcNobeNissu(W_KIKAN_FROM, W_KIKAN_TO, W_TANKA_CalcNissu, 0, 0)
                    '実装置日数
                    W_NISSU = System.Convert.ToInt32(W_TANKA_CalcNissu) - m_UriMei(PI_FirstRow).UriBd.OFF_YMD_Lst.Count

                    'Ｄ４表示項目制御
                    'OFF日入力押下ボタンの入力制御
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.OFF_YMD_Btn), SpdInfo_Retu(FieldId.OFF_YMD_Btn), (W_JyuHosyoNissu = 0.0))


                ' A monthly-only line is billed as one whole month, so the days are fixed at zero
                ' and OFF dates have no effect on it.
                Case SalesDefinitions.genmHinSyuBnr.Rent_TukigimeOnly
                    '　 ４・７（月定期）の時
                    '   期間より、月数を求める。
                    '   OFF日入力不要。
                    W_TUKISU = 1
                    W_NISSU = 0


                    'Ｄ４表示項目制御
                    'OFF日入力押下ボタンの入力制御
                    With spd1_Main
                        ' Blanks the button caption, which elsewhere shows the OFF-day count from
                        ' OffNssu_forDisplay. Then OFF_YMD is cleared so that OFF dates entered
                        ' earlier cannot carry into a monthly line.
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.OFF_YMD_Btn), SpdInfo_Retu(FieldId.OFF_YMD_Btn), "", bRet)
                    End With
                    'フィールドの更新
                    SetUrimeiListValue(PI_FirstRow, "OFF_YMD", Nothing)

                    ' Locked unconditionally here, unlike the two day-based cases, which unlock it
                    ' only when the guaranteed days are zero.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.OFF_YMD_Btn), SpdInfo_Retu(FieldId.OFF_YMD_Btn), False)

                ' Sales and any unlisted classification stop before any cell is written. Exit Sub
                ' inside Try still runs Finally, so the message is shown.
                Case SalesDefinitions.genmHinSyuBnr.Hanbai
                    WW_ErrMsg = "システムエラーです。処理対象外の商品種別分類が指定されています"
                    Exit Sub

                Case Else
                    WW_ErrMsg = "システムエラーです。処理対象外の商品種別分類が指定されています"
                    Exit Sub

            End Select


            '月数を表示
            With spd1_Main
                ' Written for all three rental cases before the unit-price lookup, so the record
                ' already holds the new months and days when later steps read it.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.TUKISU), SpdInfo_Retu(FieldId.TUKISU), W_TUKISU, bRet)
            End With
            'フィールドの更新
            SetUrimeiListValue(PI_FirstRow, "TUKISU", W_TUKISU)

            '実装置日数
            With spd1_Main
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.NISSU), SpdInfo_Retu(FieldId.NISSU), W_NISSU, bRet)
            End With
            'フィールドの更新
            SetUrimeiListValue(PI_FirstRow, "NISSU", W_NISSU)

            '  単価取得の条件は、　
            '   商品コード⇒M01、M04より取得
            '   得意先コード⇒得意先マスタ(M09)より取得
            '   期間　⇒　期間FROM
            '   この場合、売上単価を取得するために使用している「標準単価」とは、売上関連マスタ（M21）
            '   の標準単価を表す。売上の場合、作業員労務単価とは、関連がない。



            '単価取得
            '得意先情報を取得
            SetUriTakArg(m_UriMei(PI_FirstRow).TokskRec, m_UriMei(PI_FirstRow).UriHd.GENBA_CD, sqlArg_UriTnk)
            'リース売上単価参照
            SalesUnitPriceLookup.GetUriTnk_Rental(sqlArg_UriTnk, m_UriMei(PI_FirstRow).UriBd.HIN_CD, W_HinSyuBnr, W_TANKA, SalesUnitPriceLookup.FK08GetUriTnk_SorceTable.None, False)
            'Ｄ４表示項目制御
            '単価の表示と項目更新
            With spd1_Main
                ' The unit price comes from the rental price lookup, keyed by the customer
                ' arguments built from TokskRec and GENBA_CD, the item code and the
                ' classification. It is shown in the grid and stored.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.TANKA), SpdInfo_Retu(FieldId.TANKA), W_TANKA, bRet)
            End With
            'フィールドの更新
            SetUrimeiListValue(PI_FirstRow, "TANKA", W_TANKA)

            ' Only the monthly-only line can be priced here, because its amount needs no OFF
            ' dates. The day-based lines defer to SpdInput_On_OffYmd, which recomputes days and
            ' amount and also calls SpdInput_On_Kin.
            If W_HinSyuBnr = SalesDefinitions.genmHinSyuBnr.Rent_TukigimeOnly Then
                '２　期間に関する項目は他の更新で↓

                '４・７ 月定期リースの場合、金額も即時＝金額が単価となり、かつ期間・日数は
                '　　　　その場で設定せねばならないため、即時処理。

                '金額の計算
                Dim prvRec As New CLS_D11_Uri.gtypUriBd
                prvRec.Initialize()
                prvRec = m_UriMei(PI_FirstRow).UriBd
                ' AutoCalc_Kin fills prvRec.KIN. prvRec is taken from the block's record after
                ' TUKISU, NISSU and TANKA were stored.
                FK23Uri.AutoCalc_Kin(m_UriMei(PI_FirstRow).UriHd, prvRec, "エラー表示する")
                'Ｄ４表示項目制御
                With spd1_Main
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIN), SpdInfo_Retu(FieldId.KIN), prvRec.KIN, bRet)
                End With
                'フィールドの更新
                SetUrimeiListValue(PI_FirstRow, "KIN", prvRec.KIN)

                '金額計算
                SpdInput_On_Kin(PI_FirstRow)

            Else
                'OFF日処理
                SpdInput_On_OffYmd(PI_FirstRow)
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names this class
            ' and method after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name

        Finally
            ' Shows whatever WW_ErrMsg holds after success, an early exit or an exception; an
            ' empty string means no dialog appears.
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Recomputes months, days and unit price from the request period and the merged OFF dates,
    ''' choosing the calculation by classification and, for monthly types, by closing type. It then
    ''' writes them back, recomputes amount, cost and cost tax, and refreshes the OFF-day caption.
    ''' When a day routine returns a negative value, the method exits before any cell is changed.
    ''' </summary>
    Private Sub SpdInput_On_OffYmd(ByVal PI_FirstRow As Integer)

        Dim WW_ErrMsg As String = ""
        Dim bRet As Boolean = False
        Dim W_KIKAN_FROM As String
        Dim W_KIKAN_TO As String
        Dim W_TUKISU As Decimal
        Dim W_NISSU As Decimal
        Dim W_TANKA As Decimal
        Dim W_KIN As Decimal
        Dim W_GEN_ZEI As Decimal

        Try
            '依頼期間FROM・TOを再取得
            W_KIKAN_FROM = m_UriMei(PI_FirstRow).UriBd.KIKAN_FROM
            W_KIKAN_TO = m_UriMei(PI_FirstRow).UriBd.KIKAN_TO

            '月数・日数・単価は現在値を取得
            W_TUKISU = m_UriMei(PI_FirstRow).UriBd.TUKISU
            ' Seeded with the stored values, so a classification with no Case below (for example
            ' monthly-only) keeps its current month, day and unit price.
            W_NISSU = m_UriMei(PI_FirstRow).UriBd.NISSU
            W_TANKA = m_UriMei(PI_FirstRow).UriBd.TANKA


            'OFF日の予定確認を行う
            Dim W_KonOffYmd As String = m_UriMei(PI_FirstRow).UriBd.Syukka_OFF_YMD
            ' Returns the OFF-date list that the day routines below work from, built from the
            ' current OFF date Syukka_OFF_YMD, the period and the stored OFF_YMD_Lst.
            Dim W_AddedOffYmds As List(Of String) = FK23Uri.AllOffYmd_Upd_KonOffYmd(W_KonOffYmd, W_KIKAN_FROM, W_KIKAN_TO, m_UriMei(PI_FirstRow).UriBd.OFF_YMD_Lst)
            Dim W_strOffYmds As String = ""
            ' Joins the list with single spaces for the switch-billing routines, which take a
            ' string. A list A, B, C gives "A B C", and an empty list gives "".
            For i As Integer = 0 To W_AddedOffYmds.Count - 1
                W_strOffYmds += If(i <> 0, " ", "") + W_AddedOffYmds(i)
            Next i

            '実際の月数・日数・単価の計算
            Select Case m_UriMei(PI_FirstRow).UriBd.HIN_SYU_BNR
                ' Rental sales and daily rental share the daily day-count routine. It fills
                ' W_TUKISU and W_NISSU, and a negative return leaves its message in WW_ErrMsg for
                ' Finally to show.
                Case SalesDefinitions.genmHinSyuBnr.Rent_Uri
                    If FK23Uri.SetNissu_Higime(W_KIKAN_FROM, W_KIKAN_TO, W_AddedOffYmds, W_TUKISU, W_NISSU, WW_ErrMsg) < 0 Then
                        Exit Sub
                    End If
                Case SalesDefinitions.genmHinSyuBnr.Rent_Higime    '2 リース・日免
                    If FK23Uri.SetNissu_Higime(W_KIKAN_FROM, W_KIKAN_TO, W_AddedOffYmds, W_TUKISU, W_NISSU, WW_ErrMsg) < 0 Then
                        Exit Sub
                    End If

                ' The new prorated monthly type chooses its routine by the header closing type:
                ' Tudo uses SetNissu_Hiwari_Tudo, and every other closing type uses
                ' SetNissu_Hiwari_Tuki. Both take the merged OFF list.
                Case SalesDefinitions.genmHinSyuBnr.Rent_TukigimeHiwariNew '　 6・9（月定期日割計算用新メソッド)
                    '       WW_KIKAN_FROM、WW_KIKAN_TO間のOFF反映を、計算し、月数、実装置
                    '      日数を表示
                    '           ６月定期日割計算用新メソッド の場合
                    '            締め日タイプ　⇒　当月（前月）の場合
                    '                                 １～８月　⇒　７月分
                    '                                                              　３月３日を通常TOに設定
                    '                                                                 　除算の結果より、当月に切替があるか判断する
                    '                                                              　　　ある場合、旧、新の単価、数量を求める。
                    '                                                                　　　ない場合、旧単価、数量は取り持たない。（差額変更ありだが）
                    '                            月締め　⇒　３月３日を通常TOに設定
                    '                                                                 　除算の結果より、当月に切替があるか判断する
                    '                                                              　　　ある場合、旧、新の単価、数量を求める。
                    '                                                              　　　ない場合、旧単価、数量は取り持たない。（差額変更ありだが）
                    '

                    '６月定期日割計算用新メソッド
                    '締めタイプ別処理
                    If m_UriMei(PI_FirstRow).UriHd.SIME_TYPE = SalesDefinitions.genmSimeType.Tudo Then

                        '通
                        If FK23Uri.SetNissu_Hiwari_Tudo(W_KIKAN_FROM, W_KIKAN_TO, W_AddedOffYmds, W_TUKISU, W_NISSU, WW_ErrMsg) < 0 Then
                            Exit Sub
                        End If

                    Else    '新月定期日割
                        If FK23Uri.SetNissu_Hiwari_Tuki(W_KIKAN_FROM, W_KIKAN_TO, W_AddedOffYmds, W_TUKISU, W_NISSU, WW_ErrMsg) < 0 Then
                            Exit Sub
                        End If

                    End If


                ' Switch and split billing fill months, days, unit price and three dates or flags
                ' into a working record. Of the three routines, Tudo closing uses one; otherwise
                ' KEIZOKU_FL = 0 selects the shipment routine, and any other value selects the
                ' continuation routine.
                Case SalesDefinitions.genmHinSyuBnr.Rent_TukigimeKirikae '  ７・８（月定期分割請求・月定期切替請求）の処理
                    '    ならびに、計算式10.3型、15.1型、15.2型、15.3型の
                    '    計算
                    '    基本処理に関しては６以外と同じ。 月数/日数、期間から算出
                    '    相違するのは、切替月の場合 　までは旧、以降は新の単価としてそれぞれの
                    '                                      月数/日数、金額を求める。　まで



                    Dim gtypQrecUriBd As New CLS_D11_Uri.gtypUriBd    '月数設定、切替確認用 Rec変数（引数にて使う）
                    ' Starts from the block's current record, so fields the routine does not set
                    ' keep their stored values.
                    gtypQrecUriBd = m_UriMei(PI_FirstRow).UriBd    'axis変数より取得

                    '月定期切替え請求・分割請求の時

                    '月数・日数の計算、切替の処理（単価には触らない）
                    If m_UriMei(PI_FirstRow).UriHd.SIME_TYPE = SalesDefinitions.genmSimeType.Tudo Then

                        ' The period start passed is the header START_YMD rather than KIKAN_FROM,
                        ' and the OFF dates go in as the space-joined string.
                        If FK23Uri.SetNissuTanka_Kirikae_Tudo(m_UriMei(PI_FirstRow).UriHd.START_YMD, W_KIKAN_TO,
                                                              W_strOffYmds,
                                                              m_UriMei(PI_FirstRow).UriHd.M32_HOSYO_SEIQ_FL,
                                                              m_UriMei(PI_FirstRow).UriBd.JyuKirikaeNissu,
                                                              m_UriMei(PI_FirstRow).UriBd.JyuHosyoNissu,
                                                              m_UriMei(PI_FirstRow).UriBd.JyuTanka,
                                                              m_UriMei(PI_FirstRow).UriBd.JyuTankaHiwari,
                                                              gtypQrecUriBd, WW_ErrMsg) < 0 Then
                            Exit Sub
                        End If

                    Else

                        ' Zero means not continued. Only the continuation routine below also
                        ' receives KIKAN_FROM and the stored OFF_YMD_Lst.
                        If m_UriMei(PI_FirstRow).UriHd.KEIZOKU_FL = 0 Then

                            ' HENK_DATA_NO is reduced to a flag: any nonzero number becomes 1, and
                            ' 0 stays 0.
                            If FK23Uri.SetNissuTanka_Kirikae_Syukka(If(m_UriMei(PI_FirstRow).UriHd.HENK_DATA_NO <> 0, 1, 0),
                                                                    W_strOffYmds,
                                                                    m_UriMei(PI_FirstRow).UriHd.START_YMD,
                                                                    W_KIKAN_TO,
                                                                    m_UriMei(PI_FirstRow).UriHd.M32_HOSYO_SEIQ_FL,
                                                                    m_UriMei(PI_FirstRow).UriBd.JyuKirikaeNissu,
                                                                    m_UriMei(PI_FirstRow).UriBd.JyuHosyoNissu,
                                                                    m_UriMei(PI_FirstRow).UriBd.JyuTanka,
                                                                    m_UriMei(PI_FirstRow).UriBd.JyuTankaHiwari,
                                                                    gtypQrecUriBd, WW_ErrMsg) < 0 Then

                                Exit Sub
                            End If

                        Else

                            If FK23Uri.SetNissuTanka_Kirikae_Keizoku(If(m_UriMei(PI_FirstRow).UriHd.HENK_DATA_NO <> 0, 1, 0),
                                                                     W_strOffYmds,
                                                                     m_UriMei(PI_FirstRow).UriHd.START_YMD,
                                                                     W_KIKAN_FROM,
                                                                     W_KIKAN_TO,
                                                                     m_UriMei(PI_FirstRow).UriBd.OFF_YMD_Lst,
                                                                     m_UriMei(PI_FirstRow).UriHd.M32_HOSYO_SEIQ_FL,
                                                                     m_UriMei(PI_FirstRow).UriBd.JyuKirikaeNissu,
                                                                     m_UriMei(PI_FirstRow).UriBd.JyuHosyoNissu,
                                                                     m_UriMei(PI_FirstRow).UriBd.JyuTanka,
                                                                     m_UriMei(PI_FirstRow).UriBd.JyuTankaHiwari,
                                                                     gtypQrecUriBd, WW_ErrMsg) < 0 Then

                                Exit Sub
                            End If

                        End If

                    End If

                    '  要素の必要な分をAXIS変数にセット
                    W_TUKISU = gtypQrecUriBd.TUKISU
                    ' Results are copied into the shared working variables so that the common
                    ' write-back below handles every case the same way.
                    W_NISSU = gtypQrecUriBd.NISSU
                    W_TANKA = gtypQrecUriBd.TANKA

                    ' These three values have no grid cell, so they are stored only in the record
                    ' for the later amount calculation.
                    SetUrimeiListValue(PI_FirstRow, "OutouYmd_addOffYmd", gtypQrecUriBd.OutouYmd_addOffYmd)
                    SetUrimeiListValue(PI_FirstRow, "KirikaeYmd_addOffYmd", gtypQrecUriBd.KirikaeYmd_addOffYmd)
                    SetUrimeiListValue(PI_FirstRow, "TUKITANKA_KOTEI_FL", gtypQrecUriBd.TUKITANKA_KOTEI_FL)

            End Select

            ' Written for every classification, including ones that skipped the Select, and before
            ' prvRec is taken, so AutoCalc_Kin sees the new months, days and price.
            With spd1_Main
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.TUKISU), SpdInfo_Retu(FieldId.TUKISU), W_TUKISU, bRet)
            End With
            'フィールドの更新
            SetUrimeiListValue(PI_FirstRow, "TUKISU", W_TUKISU)

            '日数の表示
            With spd1_Main
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.NISSU), SpdInfo_Retu(FieldId.NISSU), W_NISSU, bRet)
            End With
            'フィールドの更新
            SetUrimeiListValue(PI_FirstRow, "NISSU", W_NISSU)

            '単価表示
            With spd1_Main
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.TANKA), SpdInfo_Retu(FieldId.TANKA), W_TANKA, bRet)
            End With
            'フィールドの更新
            SetUrimeiListValue(PI_FirstRow, "TANKA", W_TANKA)

            'Ｄ２ 売上金額計算
            Dim prvRec As New CLS_D11_Uri.gtypUriBd
            ' prvRec is taken after the write-back above, and AutoCalc_Kin fills its KIN.
            prvRec.Initialize()
            prvRec = m_UriMei(PI_FirstRow).UriBd
            FK23Uri.AutoCalc_Kin(m_UriMei(PI_FirstRow).UriHd, prvRec, "エラー表示する")
            W_KIN = prvRec.KIN
            '金額表示
            With spd1_Main
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIN), SpdInfo_Retu(FieldId.KIN), W_KIN, bRet)
            End With
            'フィールドの更新
            SetUrimeiListValue(PI_FirstRow, "KIN", W_KIN)

            'Ｄ４表示項目制御
            '金額計算
            '           Ｄ２ 単価計算
            SpdInput_On_Kin(PI_FirstRow)

            '原価計算
            FK23Uri.AutoCalc_Genka(m_UriMei(PI_FirstRow).UriHd, prvRec, "エラー表示する")

            ' Cost tax is computed from the GENKA that AutoCalc_Genka just put in prvRec, using
            ' the header tax processing and rounding flags, the line's ZEIRIT and 0 for the fifth
            ' argument.
            FK23Uri.AutoCalc_LineZei(prvRec.GENKA,
                                     m_UriMei(PI_FirstRow).UriHd.TAX_PROC_FL,
                                     m_UriMei(PI_FirstRow).UriHd.M32_TAX_HSU_FL,
                                     m_UriMei(PI_FirstRow).UriBd.ZEIRIT,
                                     0,
                                     W_GEN_ZEI)

            'フィールドの更新
            SetUrimeiListValue(PI_FirstRow, "GENKA", prvRec.GENKA)    '原価
            SetUrimeiListValue(PI_FirstRow, "GEN_ZEI", W_GEN_ZEI)   '原価消費税額


            '画面表示OFF日数は状況により異なるため、 関数により取得する。
            With spd1_Main
                ' Refreshed last, once OFF dates, days and amounts are final.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.OFF_YMD_Btn), SpdInfo_Retu(FieldId.OFF_YMD_Btn), OffNssu_forDisplay(PI_FirstRow), bRet)
            End With


        Catch ex As Exception


            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name

        Finally
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Handles a request-period edit on a rental-sales line. It drops OFF dates that now fall
    ''' outside the period, or clears them all if either end is blank. It then recounts the days
    ''' with the daily routine and recomputes amount and cost. Only rental sales are accepted, and
    ''' any other classification shows a system error.
    ''' </summary>
    Private Sub SpdInput_On_Kikan(ByVal PI_FirstRow As Integer)

        Dim WW_ErrMsg As String = ""
        Dim bRet As Boolean = False
        Dim W_KIKAN_FROM As String
        Dim W_KIKAN_TO As String
        Dim W_NISSU As Decimal
        Dim W_KIN As Decimal

        '///////////フィールドを一度Recに移して計算
        '''''''関連する項目更新もある

        Try
            ' Period editing is expected only for rental sales; other types stop here before
            ' anything changes.
            If m_UriMei(PI_FirstRow).UriBd.HIN_SYU_BNR <> SalesDefinitions.genmHinSyuBnr.Rent_Uri Then
                WW_ErrMsg = "システムエラーです。" & vbCrLf & "（ﾘｰｽ売上以外の種別で請求期間が変更されました。）"
                Exit Sub
            End If

            '依頼期間FROM・TOを再取得
            W_KIKAN_FROM = m_UriMei(PI_FirstRow).UriBd.KIKAN_FROM
            ' A blank end is tested below and leads to all OFF dates being cleared.
            W_KIKAN_TO = m_UriMei(PI_FirstRow).UriBd.KIKAN_TO

            '日数バックアップ
            W_NISSU = m_UriMei(PI_FirstRow).UriBd.NISSU

            '   種別に従い、月数・日数へのOFF反映型扱いが異なる。
            '   ２の場合、月数は１以外に設定されることはなく、日数のみＯＦＦ反映で計算
            '   ６の場合　月数・日数ともにＯＦＦ反映
            '   ４，７の場合 月、日数ともに元のまま
            '               　但し、日数は元々未設定のため、日単位で日数を設定。
            '                  （期間の増減にかかわらずそれを変更してしまう。）
            With m_UriMei(PI_FirstRow)
                '期間の変更に伴い、OFF日を見直す場合
                If W_KIKAN_FROM = "" OrElse W_KIKAN_TO = "" Then
                    '期間が不明な場合クリアする。
                    SetUrimeiListValue(PI_FirstRow, "OFF_YMD", "")
                Else
                    '期間から外れるOFF日を削除
                    Dim W_OffYmdLst As List(Of String) = m_UriMei(PI_FirstRow).UriBd.OFF_YMD_Lst
                    ' Removes OFF dates outside the new period in place. The trimmed list is then
                    ' joined with spaces and stored as OFF_YMD, so the day count below sees only
                    ' dates within the period.
                    RentalDayCalc.Trim_OffYmdLst_OutRange(W_OffYmdLst, W_KIKAN_FROM, W_KIKAN_TO)
                    'フィールドの更新
                    SetUrimeiListValue(PI_FirstRow, "OFF_YMD", DateConvert.Com06_ListToStr(W_OffYmdLst, " "))
                End If
            End With

            ' Receives the month result of SetNissu_Higime, which this method does not display or
            ' store; only the days are used.
            Dim W_ZanTUKISU As Decimal = 0.0
            ' W_NISSU enters holding the stored day count. A negative return exits with its
            ' message before any cell is written.
            If FK23Uri.SetNissu_Higime(W_KIKAN_FROM, W_KIKAN_TO, m_UriMei(PI_FirstRow).UriBd.OFF_YMD_Lst, W_ZanTUKISU, W_NISSU, WW_ErrMsg) < 0 Then
                Exit Sub
            End If

            '日数の表示
            With spd1_Main
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.NISSU), SpdInfo_Retu(FieldId.NISSU), W_NISSU, bRet)
            End With
            'フィールドの更新
            SetUrimeiListValue(PI_FirstRow, "NISSU", W_NISSU)


            'Ｄ２ 売上金額計算
            Dim prvRec As New CLS_D11_Uri.gtypUriBd
            ' Taken after NISSU is stored, so the amount reflects the new day count.
            prvRec.Initialize()
            prvRec = m_UriMei(PI_FirstRow).UriBd
            FK23Uri.AutoCalc_Kin(m_UriMei(PI_FirstRow).UriHd, prvRec, "エラー表示する")
            W_KIN = prvRec.KIN
            '金額表示
            With spd1_Main
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIN), SpdInfo_Retu(FieldId.KIN), W_KIN, bRet)
            End With
            'フィールドの更新
            SetUrimeiListValue(PI_FirstRow, "KIN", W_KIN)


            'Ｄ４表示項目制御
            '金額計算
            '           Ｄ２ 単価計算
            SpdInput_On_Kin(PI_FirstRow)


            '期間の入力にて原価計算
            FK23Uri.AutoCalc_Genka(m_UriMei(PI_FirstRow).UriHd, prvRec, "エラー表示する")
            '原価計算の結果、内部では税額も設定（内部更新相互関連）される。

            'フィールドの更新
            SetUrimeiListValue(PI_FirstRow, "GENKA", prvRec.GENKA)    '原価


            '画面表示OFF日数は状況により異なるため、 関数により取得する。
            With spd1_Main
                ' Updates the OFF-day caption so it matches the trimmed OFF list.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.OFF_YMD_Btn), SpdInfo_Retu(FieldId.OFF_YMD_Btn), OffNssu_forDisplay(PI_FirstRow), bRet)
            End With

        Catch ex As Exception


            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name

        Finally
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub


    ''' <summary>
    ''' Recomputes the amount after a unit-price edit and chains to SpdInput_On_Kin only when the
    ''' cell write reports success.
    ''' </summary>
    Private Sub SpdInput_On_Tanka(ByVal PI_FirstRow As Integer)
        Dim WW_ErrMsg As String = ""
        Dim bRet As Boolean = False
        Dim W_KIN As Decimal

        '''''''関連する項目更新もある
        Try
            Dim prvRec As New CLS_D11_Uri.gtypUriBd
            prvRec.Initialize()
            prvRec = m_UriMei(PI_FirstRow).UriBd
            ' WW_ErrMsg itself is passed here, unlike the other callers, which pass a fixed text.
            FK23Uri.AutoCalc_Kin(m_UriMei(PI_FirstRow).UriHd, prvRec, WW_ErrMsg)
            W_KIN = prvRec.KIN
            '金額表示
            With spd1_Main
                ' bRet from this write decides below whether SpdInput_On_Kin runs; when it is
                ' False, the amount is stored but nothing further is recalculated.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIN), SpdInfo_Retu(FieldId.KIN), W_KIN, bRet)
            End With
            'フィールドの更新
            SetUrimeiListValue(PI_FirstRow, "KIN", W_KIN)

            '連動処理の実行
            If bRet Then SpdInput_On_Kin(PI_FirstRow)


        Catch ex As Exception


            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name

        Finally
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub


    ''' <summary>
    ''' Recomputes the basic-line amount as quantity times the basic unit price, rounded to whole
    ''' units by the header's amount rounding flag. It then chains to SpdInput_On_KihonKin when the
    ''' cell write sets bRet.
    ''' </summary>
    Private Sub SpdInput_On_Kihon_Tanka(ByVal PI_FirstRow As Integer)
        Dim WW_ErrMsg As String = ""
        Dim bRet As Boolean = False
        Dim W_SUR As Decimal
        Dim W_TKIHON_TANKA As Decimal
        Dim W_KIHON_KIN As Decimal


        ' For example, SUR 3 and a basic unit price of 1250.5 give 3751.5, which
        ' COM07_RoundDecimal brings to 0 decimals according to M32_KNG_HSU_FL.
        Try
            '数量を取得
            W_SUR = m_UriMei(PI_FirstRow).UriBd.SUR
            '単価を取得
            W_TKIHON_TANKA = m_UriMei(PI_FirstRow).UriBd.KihonLine.TANKA
            '単価＊数量で算出
            W_KIHON_KIN = RoundingUtil.COM07_RoundDecimal(W_SUR * W_TKIHON_TANKA,
                                                    0, m_UriMei(PI_FirstRow).UriHd.M32_KNG_HSU_FL, True)
            'Ｄ４表示項目制御
            '単価の表示と項目更新
            With spd1_Main
                ' bRet from this write controls the chained call to SpdInput_On_KihonKin below.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIHON_KIN), SpdInfo_Retu(FieldId.KIHON_KIN), W_KIHON_KIN, bRet)
            End With
            'フィールドの更新
            SetUrimeiListValue(PI_FirstRow, "KIHON_KIN", W_KIHON_KIN)

            '連動処理の実行
            If bRet Then SpdInput_On_KihonKin(PI_FirstRow)

        Catch ex As Exception


            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name

        Finally
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Recomputes the guarantee line. It counts days over the guarantee period, then sets the
    ''' guarantee amount as quantity times days times unit price and the guarantee cost as quantity
    ''' times days times cost unit price, and computes cost tax on that cost. Only the amount is
    ''' shown in the grid; cost and tax are stored in the record.
    ''' </summary>
    Private Sub SpdInput_On_Hosyo_Nissu_Tanka(ByVal PI_FirstRow As Integer)
        Dim WW_ErrMsg As String = ""
        Dim bRet As Boolean = False
        Dim W_TANKA As Decimal
        Dim W_HOSYO_NISSU As Decimal
        Dim W_HOSYO_KIN As Decimal
        Dim W_HOSYO_KIKAN_FROM As String
        Dim W_HOSYO_KIKAN_TO As String
        Dim W_GENTANKA As Decimal
        Dim W_HOSYO_GENKA As Decimal
        Dim W_GEN_ZEI As Decimal

        Try
            ' The line quantity SUR serves as the multiplier for both the guarantee amount and the
            ' guarantee cost.
            Dim DD_PRC As Decimal   '仮受注の保証日数に使用（数量扱い）
            DD_PRC = m_UriMei(PI_FirstRow).UriBd.SUR

            '実際の保証単価計算

            '期間から保証期間、日数と日数減、保証単価,単価*数量で計算
            W_HOSYO_KIKAN_FROM = m_UriMei(PI_FirstRow).UriBd.HosyoLine.KIKAN_FROM
            W_HOSYO_KIKAN_TO = m_UriMei(PI_FirstRow).UriBd.HosyoLine.KIKAN_TO
            ' The guarantee period and prices come from HosyoLine, not from the main line's
            ' period. CalcNobeNissu gives the day count with the same routine used for the request
            ' period.
            W_TANKA = m_UriMei(PI_FirstRow).UriBd.HosyoLine.TANKA

            '保証期間日数の計算
            RentalDayCalc.CalcNobeNissu(W_HOSYO_KIKAN_FROM, W_HOSYO_KIKAN_TO, W_HOSYO_NISSU, 0, 0)

            'フィールドへ設定
            With spd1_Main
                ' A literal True is passed here, so this write's outcome is not checked.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HOSYO_NISSU),
                                             SpdInfo_Retu(FieldId.HOSYO_NISSU), W_HOSYO_NISSU, True)
            End With

            'フィールドの更新
            SetUrimeiListValue(PI_FirstRow, "HOSYO_NISSU", W_HOSYO_NISSU)

            '保証金額計算
            W_HOSYO_KIN = RoundingUtil.COM07_RoundDecimal(DD_PRC * W_HOSYO_NISSU * W_TANKA, 0, m_UriMei(PI_FirstRow).UriHd.M32_KNG_HSU_FL, True)
            'Ｄ４表示項目制御
            '単価の表示と項目更新
            With spd1_Main
                ' bRet from this write controls the call to SpdInput_On_HosyoKin.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HOSYO_KIN), SpdInfo_Retu(FieldId.HOSYO_KIN), W_HOSYO_KIN, bRet)
            End With

            'フィールドの更新
            SetUrimeiListValue(PI_FirstRow, "HOSYO_KIN", W_HOSYO_KIN)

            '連動処理の実行
            If bRet Then SpdInput_On_HosyoKin(PI_FirstRow)

            '原価は内部⇒画面は非表示　だが、保証金額×原価単価/単価で求めること。
            W_GENTANKA = m_UriMei(PI_FirstRow).UriBd.HosyoLine.GENTANKA

            ' Uses the same shape as the amount, but with GENTANKA. SUR 2, 10 days and a cost unit
            ' price of 300 give 6000 before rounding by M32_KNG_HSU_FL.
            W_HOSYO_GENKA = RoundingUtil.COM07_RoundDecimal(DD_PRC * W_HOSYO_NISSU * W_GENTANKA, 0, m_UriMei(PI_FirstRow).UriHd.M32_KNG_HSU_FL, True)

            ' Cost tax uses the guarantee line's own ZEIRIT with the header tax flags, and its
            ' result is stored as HOSYO_GEN_ZEI.
            FK23Uri.AutoCalc_LineZei(W_HOSYO_GENKA,
                                     m_UriMei(PI_FirstRow).UriHd.TAX_PROC_FL,
                                     m_UriMei(PI_FirstRow).UriHd.M32_TAX_HSU_FL,
                                     m_UriMei(PI_FirstRow).UriBd.HosyoLine.ZEIRIT,
                                     0,
                                     W_GEN_ZEI)

            'フィールドの更新
            SetUrimeiListValue(PI_FirstRow, "HOSYO_GENKA", W_HOSYO_GENKA)    '原価
            SetUrimeiListValue(PI_FirstRow, "HOSYO_GEN_ZEI", W_GEN_ZEI)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name

        Finally
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub


End Class
