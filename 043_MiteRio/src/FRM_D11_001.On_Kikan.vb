' Recalculates one rental sales row of spd1_Main after its off days, rental period or guarantee
' period change: each handler reads the row's cells, pairs them with that row's hidden record in
' m_SpdHideFldLst and writes derived counts and amounts back. The record is found through the
' index kept in the row's SpdHideFldLstIdx cell, while FK23Uri and FK21 do the day, month, price
' and amount arithmetic and SpdComm reads and writes the cells. Where a written cell comes back
' with WW_flg True, the matching handler (SpdInput_On_Kin, SpdInput_On_Genka or SpdInput_On_Nissu)
' runs next. The off-day, period and guarantee-period handlers then call RefreshTotal once when
' PI_RefreshTotal is True. A callee error message or a caught exception ends up in WW_ERR_MSG, and
' the Finally block shows it in a single message box.
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports MiteRio.FKDef
Imports System.Math

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    '---------------------------------------------------------------
    'フィールド
    '---------------------------------------------------------------
    '   のちそのデータを前月売上扱いにできるようにするため必要となる
    '   情報項目配列

    '部分表示項目変更に伴う連動処理
    Private Sub SpdInput_On_OffYmd(ByVal PI_FirstRow As Integer, _
                                   Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Filled either by a failing FK23Uri call or by the Catch block; because the message box
        ' is shown from Finally, the early Exit Sub paths after a negative return still display
        ' it.
        Dim WW_ERR_MSG As String = ""
        Dim WW_Lin As Integer
        ' Hidden per-row record for this line, taken from m_SpdHideFldLst by the index stored in
        ' the row.
        Dim WW_SpdHideFld As typSpdHideFld = Nothing    'スプレッドに表示しない情報項目
        ' Tested after each amount cell is written; when True, the matching dependent handler is
        ' run for the same row.
        Dim WW_flg As Boolean = False

        Try
            Dim WW_Sur As Decimal
            Dim WW_KIKAN_FROM As String
            Dim WW_KIKAN_TO As String

            Dim WW_UriBd As New CLS_D11_Uri.gtypUriBd
            WW_UriBd.Initialize()

            'Spreadから行数を取得
            With m_SpdInfo.Fld(fldId.SpdHideFldLstIdx)
                ' PI_FirstRow is the first spread row of the line, and .Dan/.Retu give each
                ' field's row offset and column, so every read and write in this method addresses
                ' the same line.
                WW_Lin = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
            End With
            '部分表示項目判断のため再度情報を取得

            WW_SpdHideFld = Me.m_SpdHideFldLst(WW_Lin)
            With Me.m_SpdInfo
                '数量入力時
                With .Fld(fldId.SUR)
                    WW_Sur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '開始年月日
                With .Fld(fldId.KIKAN_FROM)
                    ' Dates are read as strings, so an empty cell arrives here as "" and is passed
                    ' on unchanged to the FK23Uri and FK21 calls.
                    WW_KIKAN_FROM = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '終了年月日
                With .Fld(fldId.KIKAN_TO)
                    WW_KIKAN_TO = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                Dim WW_TukiSu As Decimal
                Dim WW_NISSU As Decimal
                Dim WW_TANKA As Decimal
                Dim WW_GENTANKA As Decimal
                Dim WW_Kin As Decimal
                Dim WW_Genka As Decimal

                With .Fld(fldId.TUKISU)
                    ' Month count, day count and both unit prices start from what is shown in the
                    ' cells; the Select below replaces some of them depending on the product kind.
                    WW_TukiSu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.NISSU)
                    WW_NISSU = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.GENTANKA)
                    WW_GENTANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.TANKA)
                    WW_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '休月日
                Dim WW_AllOffYmd_Lst As List(Of String) = FK23Uri.AllOffYmd_Upd_KonOffYmd(WW_SpdHideFld.Syukka_OFF_YMD, WW_KIKAN_FROM, WW_KIKAN_TO, WW_SpdHideFld.OFF_YMD_Lst)

                ' The list returned by FK23Uri.AllOffYmd_Upd_KonOffYmd, built from the shipping
                ' off day, the period and the row's own off days, is joined with single spaces;
                ' for entries A, B, C the result is "A B C", and an empty list leaves "".
                Dim WW_AllOffYmd As String = ""
                For WW_idx As Integer = 0 To WW_AllOffYmd_Lst.Count - 1
                    WW_AllOffYmd &= If(WW_idx = 0, "", " ") & WW_AllOffYmd_Lst(WW_idx)
                Next

                ' The product kind of the row decides how the month and day counts, and for
                ' switch-over rentals the unit price, are worked out; kinds not listed keep the
                ' values read from the cells.
                Select Case WW_SpdHideFld.HIN_SYU_BNR
                    Case genmHinSyuBnr.Rent_Uri
                        ' Rent_Uri and Rent_Higime use the same day-count routine over the period
                        ' minus the combined off days; a negative return aborts the row update and
                        ' the message set by the callee is shown by Finally.
                        If FK23Uri.SetNissu_Higime(WW_KIKAN_FROM, WW_KIKAN_TO, WW_AllOffYmd_Lst, WW_TukiSu, WW_NISSU, WW_ERR_MSG) < 0 Then
                            Exit Sub
                        End If
                    Case genmHinSyuBnr.Rent_HigimeIkkatu
                        '一括日決めでは終了年月日の変更は一切禁止する
                        '	よって開始年月日の変更のみに対応する  2019/7/27
                        WW_NISSU = WW_SpdHideFld.JyuNissu - WW_AllOffYmd_Lst.Count
                        If WW_NISSU < 0 Then
                            WW_NISSU = 0
                        End If
                    Case genmHinSyuBnr.Rent_Higime
                        If FK23Uri.SetNissu_Higime(WW_KIKAN_FROM, WW_KIKAN_TO, WW_AllOffYmd_Lst, WW_TukiSu, WW_NISSU, WW_ERR_MSG) < 0 Then
                            Exit Sub
                        End If
                    Case genmHinSyuBnr.Rent_TukigimeHiwariNew
                        ' The closing type selected in cboSimeType picks between the Tudo variant
                        ' and the Tuki variant of the pro-rata day calculation.
                        If CInt(cboSimeType.SelectedItem.Tag) = FKDef.genmSimeType.Tudo Then
                            If FK23Uri.SetNissu_Hiwari_Tudo(WW_KIKAN_FROM, WW_KIKAN_TO, WW_AllOffYmd_Lst, WW_TukiSu, WW_NISSU, WW_ERR_MSG) < 0 Then
                                Exit Sub
                            End If
                        Else
                            If FK23Uri.SetNissu_Hiwari_Tuki(WW_KIKAN_FROM, WW_KIKAN_TO, WW_AllOffYmd_Lst, WW_TukiSu, WW_NISSU, WW_ERR_MSG) < 0 Then
                                Exit Sub
                            End If
                        End If
                    Case genmHinSyuBnr.Rent_TukigimeKirikae
                        If CInt(cboSimeType.SelectedItem.Tag) = FKDef.genmSimeType.Tudo Then
                            ' The Tudo variant starts from m_UriOld.START_YMD rather than the
                            ' row's KIKAN_FROM and passes the off days as the space-joined string;
                            ' results come back in WW_UriBd.
                            If FK23Uri.SetNissuTanka_Kirikae_Tudo(Me.m_UriOld.START_YMD, WW_KIKAN_TO, WW_AllOffYmd, _
                                                             Me.m_UriOld.M32_HOSYO_SEIQ_FL, WW_SpdHideFld.JyuKirikaeNissu, WW_SpdHideFld.JyuHosyoNissu, _
                                                             WW_SpdHideFld.JyuTanka, WW_SpdHideFld.JyuTankaHiwari, WW_UriBd, WW_ERR_MSG) < 0 Then
                                Exit Sub
                            End If
                        Else
                            ' WW_shori_mode is 1 when m_UriOld.HENK_DATA_NO is non-zero and 0
                            ' otherwise, and is passed to both the Syukka and Keizoku
                            ' calculations.
                            Dim WW_shori_mode As Integer = If(Me.m_UriOld.HENK_DATA_NO <> 0, 1, 0)

                            ' KEIZOKU_FL 0 selects the Syukka calculation; any other value selects
                            ' the Keizoku calculation, which also receives KIKAN_FROM and the
                            ' row's own off-day list.
                            If Me.m_UriOld.KEIZOKU_FL = 0 Then
                                'UPDATE機能の実行ルート：0個目
                                If FK23Uri.SetNissuTanka_Kirikae_Syukka(WW_shori_mode, WW_AllOffYmd, Me.m_UriOld.START_YMD, WW_KIKAN_TO, _
                                                                   Me.m_UriOld.M32_HOSYO_SEIQ_FL, WW_SpdHideFld.JyuKirikaeNissu, WW_SpdHideFld.JyuHosyoNissu, _
                                                                   WW_SpdHideFld.JyuTanka, WW_SpdHideFld.JyuTankaHiwari, WW_UriBd, WW_ERR_MSG) < 0 Then
                                    Exit Sub
                                End If
                            Else
                                If FK23Uri.SetNissuTanka_Kirikae_Keizoku(WW_shori_mode, WW_AllOffYmd, Me.m_UriOld.START_YMD, WW_KIKAN_FROM, WW_KIKAN_TO, WW_SpdHideFld.OFF_YMD_Lst, _
                                                                    Me.m_UriOld.M32_HOSYO_SEIQ_FL, WW_SpdHideFld.JyuKirikaeNissu, WW_SpdHideFld.JyuHosyoNissu, _
                                                                    WW_SpdHideFld.JyuTanka, WW_SpdHideFld.JyuTankaHiwari, WW_UriBd, WW_ERR_MSG) < 0 Then
                                    Exit Sub
                                End If
                            End If
                        End If

                        '値の保持
                        WW_SpdHideFld.TUKITANKA_KOTEI_FL = WW_UriBd.TUKITANKA_KOTEI_FL
                        ' TUKITANKA_KOTEI_FL from the calculation is written into the entry in
                        ' m_SpdHideFldLst itself, so the flag is still there when the row is
                        ' handled again.
                        Dim WW_SpdHideFld2 As New typSpdHideFld
                        WW_SpdHideFld2 = Me.m_SpdHideFldLst(WW_Lin)
                        WW_SpdHideFld2.TUKITANKA_KOTEI_FL = WW_SpdHideFld.TUKITANKA_KOTEI_FL
                        Me.m_SpdHideFldLst(WW_Lin) = WW_SpdHideFld2

                        '金額・原価積上げの為、ワークにセット
                        WW_TANKA = WW_UriBd.TANKA
                        WW_TukiSu = WW_UriBd.TUKISU
                        WW_NISSU = WW_UriBd.NISSU

                End Select
                ' WW_UriBd is assembled from the hidden record, the row's cells and
                ' m_UriOld.KEIZOKU_FL before the amount and cost calculations read it.
                WW_UriBd.DENKU_CD = WW_SpdHideFld.DENKU_CD
                WW_UriBd.HIN_SYU_BNR = WW_SpdHideFld.HIN_SYU_BNR
                WW_UriBd.SUR = WW_Sur
                WW_UriBd.TUKISU = WW_TukiSu
                WW_UriBd.NISSU = WW_NISSU
                WW_UriBd.TANKA = WW_TANKA
                WW_UriBd.GENTANKA = WW_GENTANKA
                WW_UriBd.KEIZOKU_FL = Me.m_UriOld.KEIZOKU_FL
                WW_UriBd.KIKAN_FROM = WW_KIKAN_FROM
                WW_UriBd.KIKAN_TO = WW_KIKAN_TO
                ' AutoCalc_Kin leaves the sale amount in WW_UriBd.KIN and AutoCalc_Genka then
                ' leaves the cost in WW_UriBd.GENKA, both from the same assembled record.
                FK23Uri.AutoCalc_Kin(Me.m_UriOld, WW_UriBd, "エラー表示する")
                WW_Kin = WW_UriBd.KIN

                FK23Uri.AutoCalc_Genka(Me.m_UriOld, WW_UriBd, "エラー表示する")
                WW_Genka = WW_UriBd.GENKA

                'Sprend表示
                With .Fld(fldId.OFF_YMD_Btn)
                    Dim WW_Disp As String = ""
                    ' The button text shows the off-day count returned by FK21.Get_OffNissu for
                    ' the record's OFF_YMD within the period, followed by "日".
                    WW_Disp = FK21.Get_OffNissu(WW_SpdHideFld.OFF_YMD, WW_KIKAN_FROM, WW_KIKAN_TO) & "日"
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Disp, False)
                End With
                With .Fld(fldId.TUKISU)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_TukiSu, False)
                End With
                With .Fld(fldId.NISSU)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_NISSU, False)
                End With
                With .Fld(fldId.GENTANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_GENTANKA, False)
                End With
                With .Fld(fldId.TANKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_TANKA, False)
                End With
                With .Fld(fldId.GENKA)
                    ' Cost is written before the amount; dependent handlers are called with False
                    ' so that RefreshTotal runs only once, at the end of this method.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Genka, WW_flg)
                    If WW_flg = True Then
                        SpdInput_On_Genka(PI_FirstRow, False)
                    End If
                End With
                With .Fld(fldId.KIN)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Kin, WW_flg)
                    If WW_flg = True Then
                        SpdInput_On_Kin(PI_FirstRow, False)
                    End If
                End With
                ' Only the switch-over calculations set the two date fields explicitly; for other
                ' product kinds these cells receive whatever WW_UriBd holds after Initialize.
                With .Fld(fldId.KirikaeYmd_addOffYmd)
                    SpdComm.SetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_UriBd.KirikaeYmd_addOffYmd, False)
                End With
                With .Fld(fldId.OutouYmd_addOffYmd)
                    SpdComm.SetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_UriBd.OutouYmd_addOffYmd, False)
                End With

            End With

            '2019/09/20 a
            '合計行制御及び転送 //
            If PI_RefreshTotal = True Then
                ' PI_RefreshTotal lets a caller that updates several rows postpone the total
                ' refresh.
                RefreshTotal(PI_FirstRow)
            End If
            '2019/09/20 e

            Exit Sub
        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' method after the exception text.
            WW_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Sub
        Finally
            If WW_ERR_MSG <> "" Then
                MessageBox.Show(WW_ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub


    ''' <summary>
    ''' Handles a change to the rental start or end date: trims the row's off days to the new
    ''' period, shows their count, recomputes the day count and sends it on to SpdInput_On_Nissu
    ''' when that cell reports a change.
    ''' </summary>
    Private Sub SpdInput_On_Kikan(ByVal PI_FirstRow As Integer, _
                                  Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim WW_ERR_MSG As String = ""
        Dim WW_Lin As Integer
        Dim WW_SpdHideFld As typSpdHideFld = Nothing    'スプレッドに表示しない情報項目
        Dim WW_flg As Boolean = False

        Try
            'Spreadから行数を取得
            With m_SpdInfo.Fld(fldId.SpdHideFldLstIdx)
                WW_Lin = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
            End With

            Dim WW_KIKAN_FROM As String
            Dim WW_KIKAN_TO As String
            With Me.m_SpdInfo
                '開始年月日
                With .Fld(fldId.KIKAN_FROM)
                    WW_KIKAN_FROM = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '終了年月日
                With .Fld(fldId.KIKAN_TO)
                    WW_KIKAN_TO = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
            End With
            '部分表示項目判断のため再度情報を取得
            WW_SpdHideFld = Me.m_SpdHideFldLst(WW_Lin)

            '休月日設定
            Dim WW_OffYmd_Lst As List(Of String)
            ' If either date is empty there is no period, so every stored off day is dropped, both
            ' the string form and the list.
            If WW_KIKAN_FROM = "" OrElse WW_KIKAN_TO = "" Then
                WW_SpdHideFld.OFF_YMD = ""
                WW_SpdHideFld.OFF_YMD_Lst.Clear()
            Else
                WW_OffYmd_Lst = WW_SpdHideFld.OFF_YMD_Lst
                ' FK21.Trim_OffYmdLst_OutRange removes the off days that fall outside the new
                ' period; the string form is then rebuilt as a space-joined list so both forms
                ' agree.
                FK21.Trim_OffYmdLst_OutRange(WW_OffYmd_Lst, WW_KIKAN_FROM, WW_KIKAN_TO)
                WW_SpdHideFld.OFF_YMD = Com06.Com06_ListToStr(WW_OffYmd_Lst, " ")
                WW_SpdHideFld.OFF_YMD_Lst = WW_OffYmd_Lst
            End If

            '休月日のカウントをセット
            With Me.m_SpdInfo.Fld(fldId.OFF_YMD_Btn) 'Sprend表示
                ' The count shown is the number of off days left after trimming, e.g. 2 remaining
                ' entries display as "2日".
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_SpdHideFld.OFF_YMD_Lst.Count & "日", False)
            End With

            Dim WW_Nissu As Decimal
            ' The month count argument is a literal 0, so only WW_Nissu is taken from this call; a
            ' negative return stops the update before the record is stored back.
            If FK23Uri.SetNissu_Higime(WW_KIKAN_FROM, WW_KIKAN_TO, WW_SpdHideFld.OFF_YMD_Lst, 0, WW_Nissu, WW_ERR_MSG) < 0 Then
                Exit Sub
            End If

            ' The trimmed off days are stored back into m_SpdHideFldLst before the dependent
            ' handler runs, so that handler reads the new values.
            Me.m_SpdHideFldLst(WW_Lin) = WW_SpdHideFld '更新
            'Sprend表示
            With Me.m_SpdInfo.Fld(fldId.NISSU)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Nissu, WW_flg)
                If WW_flg = True Then
                    ' The day-count handler is called with True, so it may refresh totals itself,
                    ' and RefreshTotal can run again below.
                    SpdInput_On_Nissu(PI_FirstRow, True)
                End If
            End With

            ' Applied after the period and day count are written, for this line only.
            SpdSetCellState_OneLine(PI_FirstRow)

            '2019/09/20 a
            '合計行制御及び転送 //
            If PI_RefreshTotal = True Then
                RefreshTotal(PI_FirstRow)
            End If
            '2019/09/20 e
            Exit Sub
        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Sub
        Finally
            If WW_ERR_MSG <> "" Then
                MessageBox.Show(WW_ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Recomputes guarantee cost and guarantee amount from the guarantee period, and does so only
    ''' for fixed-amount guarantee products (genmHosyoTypeFl.TeiGaku); other rows change nothing
    ''' except the optional total refresh.
    ''' </summary>
    Private Sub SpdInput_On_HosyoKikan(ByVal PI_FirstRow As Integer, _
                                       Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim WW_ERR_MSG As String = ""
        Dim WW_Lin As Integer
        Dim WW_SpdHideFld As typSpdHideFld = Nothing
        Try
            Dim WW_Sur As Decimal
            Dim WW_HosyoGenTanka As Decimal
            Dim WW_HosyoTanka As Decimal
            Dim WW_HosyoKIKAN_FROM As String
            Dim WW_HosyoKIKAN_TO As String

            '保守・金額計算（2012/12/27 A）
            Dim WW_dblHosyoSubTotal_Min As Decimal
            Dim WW_TUKISU As Decimal
            Dim WW_TUKITANKA As Decimal
            '保守・金額計算（2012/12/27 A）

            'Spreadから行数を取得
            With m_SpdInfo.Fld(fldId.SpdHideFldLstIdx)
                WW_Lin = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
            End With
            '部分表示項目判断のため再度情報を取得
            WW_SpdHideFld = Me.m_SpdHideFldLst(WW_Lin)

            With Me.m_SpdInfo
                '数量入力時
                With .Fld(fldId.SUR)
                    WW_Sur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.HOSYO_GENTANKA)
                    WW_HosyoGenTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.HOSYO_TANKA)
                    WW_HosyoTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.HOSYO_KIKAN_FROM)
                    WW_HosyoKIKAN_FROM = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.HOSYO_KIKAN_TO)
                    WW_HosyoKIKAN_TO = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
            End With

            '保守・金額計算（2012/12/27 A）<START>
            If WW_SpdHideFld.Hin_HOSYO_TYPE_FL = genmHosyoTypeFl.TeiGaku Then
                '月数算出
                Call FK21.CalcNobeNissu(WW_HosyoKIKAN_FROM, WW_HosyoKIKAN_TO, WW_TUKISU, 0, 0)
                WW_TUKITANKA = WW_TUKISU

                '見積明細の際に、保守金額の自動設定
                FK23Uri.AutoCalc_HosyoKin(WW_SpdHideFld.DENKU_CD, WW_SpdHideFld.HIN_SYU_BNR, WW_Sur, WW_HosyoGenTanka, WW_TUKITANKA, FKDef.genmKngHsuFl.UpDown, WW_dblHosyoSubTotal_Min) '2013/02/20 SL

                'Sprend表示
                With m_SpdInfo.Fld(fldId.HOSYO_GENKA)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_dblHosyoSubTotal_Min, False)
                End With

                With m_SpdInfo.Fld(fldId.HOSYO_NISSU)
                    ' The month count is shown in the HOSYO_NISSU cell.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_TUKITANKA, False)
                End With
                ' The cost and amount handlers are called unconditionally with False, leaving the
                ' single total refresh to the end of this method.
                SpdInput_On_HosyoGenka(PI_FirstRow, False)


                Dim WW_dblHosyoSGK As Decimal

                FK23Uri.AutoCalc_HosyoKin(WW_SpdHideFld.DENKU_CD, WW_SpdHideFld.HIN_SYU_BNR, WW_Sur, WW_HosyoTanka, WW_TUKITANKA, Me.m_Toksk.KNG_HSU_FL, WW_dblHosyoSGK)

                'Sprend表示
                With m_SpdInfo.Fld(fldId.HOSYO_KIN)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_dblHosyoSGK, False)
                End With

                SpdInput_On_HosyoKin(PI_FirstRow, False)

            End If
            '保守・金額計算（2012/12/27 A）<END>

            If PI_RefreshTotal = True Then
                RefreshTotal(PI_FirstRow)
            End If

            Exit Sub
        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Sub
        Finally
            If WW_ERR_MSG <> "" Then
                MessageBox.Show(WW_ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Recomputes the sale amount, and for Rent_Uri rows the cost, after the day count changes,
    ''' using the row's cells as they now stand.
    ''' </summary>
    Private Sub SpdInput_On_Nissu(ByVal PI_FirstRow As Integer, _
                                  Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim WW_ERR_MSG As String = ""
        Dim WW_Lin As Integer
        Dim WW_SpdHideFld As typSpdHideFld = Nothing    'スプレッドに表示しない情報項目
        Dim WW_flg As Boolean = False

        Try

            'レンタル用更新で使用するワーク
            Dim WW_Sur As Decimal
            Dim WW_TukiSu As Decimal
            Dim WW_NISSU As Decimal
            Dim WW_TANKA As Decimal
            Dim WW_KIKAN_FROM As String
            Dim WW_KIKAN_TO As String
            Dim WW_KirikaeYmd_addOffYmd As String
            Dim WW_OutouYmd_addOffYmd As String

            Dim WW_Kin As Decimal
            Dim WW_GENTANKA As Decimal
            Dim WW_Genka As Decimal

            Dim WW_UriBd As New CLS_D11_Uri.gtypUriBd
            WW_UriBd.Initialize()

            'Spreadから行数を取得
            With m_SpdInfo.Fld(fldId.SpdHideFldLstIdx)
                WW_Lin = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
            End With
            '部分表示項目判断のため再度情報を取得
            WW_SpdHideFld = Me.m_SpdHideFldLst(WW_Lin)

            ' Only rows with DENKU_CD 512 or 522, or with 510 or 520 and product kind Rent_Uri,
            ' are recalculated; every other row returns at once with no message.
            If (WW_SpdHideFld.DENKU_CD = "512" OrElse WW_SpdHideFld.DENKU_CD = "522") OrElse
               ((WW_SpdHideFld.DENKU_CD = "510" OrElse WW_SpdHideFld.DENKU_CD = "520") _
                                     AndAlso WW_SpdHideFld.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Uri) Then
                'AET20150428 AEE
            Else
                Exit Sub
            End If

            With Me.m_SpdInfo
                '数量入力時
                With .Fld(fldId.SUR)
                    WW_Sur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.TUKISU)
                    WW_TukiSu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.NISSU)
                    WW_NISSU = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.GENTANKA)
                    WW_GENTANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.TANKA)
                    WW_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(fldId.KIKAN_FROM)
                    WW_KIKAN_FROM = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.KIKAN_TO)
                    WW_KIKAN_TO = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                ' The two date cells written by SpdInput_On_OffYmd are read back so AutoCalc_Kin
                ' sees the same dates it produced earlier.
                With .Fld(fldId.KirikaeYmd_addOffYmd)
                    WW_KirikaeYmd_addOffYmd = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(fldId.OutouYmd_addOffYmd)
                    WW_OutouYmd_addOffYmd = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                WW_UriBd.DENKU_CD = WW_SpdHideFld.DENKU_CD
                WW_UriBd.HIN_SYU_BNR = WW_SpdHideFld.HIN_SYU_BNR
                WW_UriBd.SUR = WW_Sur
                WW_UriBd.TUKISU = WW_TukiSu
                WW_UriBd.NISSU = WW_NISSU
                WW_UriBd.TANKA = WW_TANKA
                WW_UriBd.GENTANKA = WW_GENTANKA
                WW_UriBd.KEIZOKU_FL = Me.m_UriOld.KEIZOKU_FL
                WW_UriBd.KIKAN_FROM = WW_KIKAN_FROM
                WW_UriBd.KIKAN_TO = WW_KIKAN_TO
                WW_UriBd.KirikaeYmd_addOffYmd = WW_KirikaeYmd_addOffYmd
                WW_UriBd.OutouYmd_addOffYmd = WW_OutouYmd_addOffYmd

                ' AutoCalc_Kin works on the record built from the cells and leaves the result in
                ' WW_UriBd.KIN.
                FK23Uri.AutoCalc_Kin(Me.m_UriOld, WW_UriBd, "エラー表示する")
                WW_Kin = WW_UriBd.KIN

                With .Fld(fldId.KIN)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Kin, WW_flg)
                    If WW_flg = True Then
                        ' PI_RefreshTotal is passed through, so in this method the totals are
                        ' refreshed only through SpdInput_On_Kin, and only when the amount cell
                        ' reports a change.
                        SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal)
                    End If
                End With

                ' Cost is recalculated only for Rent_Uri; for the other accepted DENKU_CD values
                ' the cost cell is left as it is.
                If WW_SpdHideFld.HIN_SYU_BNR = genmHinSyuBnr.Rent_Uri Then
                    '原価計算
                    FK23Uri.AutoCalc_Genka(Me.m_UriOld, WW_UriBd, "エラー表示する")
                    WW_Genka = WW_UriBd.GENKA

                    With .Fld(fldId.GENKA)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Genka, WW_flg)
                        If WW_flg = True Then
                            SpdInput_On_Genka(PI_FirstRow, False)
                        End If
                    End With
                End If
            End With

            Exit Sub
        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ERR_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Sub
        Finally
            If WW_ERR_MSG <> "" Then
                MessageBox.Show(WW_ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

End Class
