' Controls which cells of the sales-detail grid can be edited and runs the update of edited sales
' slips. SpdSetCellState_OneLine locks or unlocks the cells of one detail entry in spd1_Main. It
' decides from that entry's line number, product kind, period dates, warranty days, sub-lines and
' slip-level flags. SubDataUpdate validates the lines and builds the slip list with MakeUriList.
' It then validates the targets and starts bgwKousin, sharing the shared m_BgKousin object with
' the worker. If the worker is not started, its Finally block fills m_BgKousin with an error
' result and calls SubAfterKousinBtn instead.
Imports GrapeCity.Spreadsheet
Imports FarPoint.Win.Spread
Imports GrapeCity.Win
Imports GrapeCity.Framework

Partial Public Class SalesListEditForm
    Inherits BaseEditForm

    ''更新処理終了後の情報

    ''DBに登録する情報

#Region "明細の内容を変数にセット"
    ''' <summary>
    ''' PI_FirstRow is both the index into m_UriMei and the top grid row of the entry. Each field's
    ''' cell sits at that row plus SpdInfo_Dan and at column SpdInfo_Retu.
    ''' </summary>
    Private Sub SpdSetCellState_OneLine(PI_FirstRow As Integer)

        ' Stays empty on success, so the Finally block shows a message only when the Catch has
        ' filled it.
        Dim WW_ERR As String = ""

        Try
            ' LINE_NO 1 is the line that opens a slip group in MakeUriList. Site code, site names,
            ' slip date and closing date are editable only on that line.
            Dim u_row_no As Integer = m_UriMei(PI_FirstRow).UriBd.LINE_NO
            Dim u_denku As String = m_UriMei(PI_FirstRow).UriBd.DENKU_CD
            Dim u_hin_syu_bnr As SalesDefinitions.genmHinSyuBnr = m_UriMei(PI_FirstRow).UriBd.HIN_SYU_BNR
            Dim u_jyu_hosyou_nissu As Decimal = m_UriMei(PI_FirstRow).UriBd.JyuHosyoNissu
            ' The period dates are trimmed so that a value of blanks counts as empty in the
            ' OFF_YMD_Btn check below. A Nothing value would throw here and end in the error
            ' message box.
            Dim wKikanFrom As String = m_UriMei(PI_FirstRow).UriBd.KIKAN_FROM.Trim
            Dim wKikanTo As String = m_UriMei(PI_FirstRow).UriBd.KIKAN_TO.Trim


            ''----------------------------------------------

            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.GENBA_CD), SpdInfo_Retu(FieldId.GENBA_CD), u_row_no = 1)

            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.GENBA_NM1), SpdInfo_Retu(FieldId.GENBA_NM1), u_row_no = 1)

            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.GENBA_NM2), SpdInfo_Retu(FieldId.GENBA_NM2), u_row_no = 1)

            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HIN_NM), SpdInfo_Retu(FieldId.HIN_NM), True)

            ' HIN_SYU_RM is locked for the lump-sum kinds, Messon, monthly switch and Rent_Uri.
            ' Every other kind leaves it editable. Both locking branches do the same thing.
            Select Case u_hin_syu_bnr
                Case SalesDefinitions.genmHinSyuBnr.Messon, SalesDefinitions.genmHinSyuBnr.Rent_Ikkatu, SalesDefinitions.genmHinSyuBnr.Rent_HigimeIkkatu, SalesDefinitions.genmHinSyuBnr.Rent_TukigimeKirikae
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HIN_SYU_RM), SpdInfo_Retu(FieldId.HIN_SYU_RM), False)

                Case SalesDefinitions.genmHinSyuBnr.Rent_Uri
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HIN_SYU_RM), SpdInfo_Retu(FieldId.HIN_SYU_RM), False)

                Case Else
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HIN_SYU_RM), SpdInfo_Retu(FieldId.HIN_SYU_RM), True)

            End Select

            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.DEN_YMD), SpdInfo_Retu(FieldId.DEN_YMD), u_row_no = 1)

            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.SIME_YMD), SpdInfo_Retu(FieldId.SIME_YMD), u_row_no = 1)

            ' The period cells are editable only for Rent_Uri; every other kind locks them.
            If u_hin_syu_bnr = SalesDefinitions.genmHinSyuBnr.Rent_Uri Then
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIKAN_FROM), SpdInfo_Retu(FieldId.KIKAN_FROM), True)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIKAN_TO), SpdInfo_Retu(FieldId.KIKAN_TO), True)
            Else
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIKAN_FROM), SpdInfo_Retu(FieldId.KIKAN_FROM), False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIKAN_TO), SpdInfo_Retu(FieldId.KIKAN_TO), False)
            End If

            ' For Rent_Uri the button opens only when both trimmed dates are filled. For example,
            ' a From date with a To date of blanks keeps it locked. For the daily and monthly
            ' kinds listed, it opens only when JyuHosyoNissu is 0.
            Select Case u_hin_syu_bnr
                Case SalesDefinitions.genmHinSyuBnr.Rent_Uri
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.OFF_YMD_Btn), SpdInfo_Retu(FieldId.OFF_YMD_Btn),
                                                  wKikanFrom <> "" AndAlso wKikanTo <> "")
                Case SalesDefinitions.genmHinSyuBnr.Rent_Higime, SalesDefinitions.genmHinSyuBnr.Rent_TukigimeHiwariNew, SalesDefinitions.genmHinSyuBnr.Rent_TukigimeKirikae
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.OFF_YMD_Btn), SpdInfo_Retu(FieldId.OFF_YMD_Btn),
                                                  u_jyu_hosyou_nissu = 0)

                Case Else
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.OFF_YMD_Btn), SpdInfo_Retu(FieldId.OFF_YMD_Btn), False)
            End Select

            ' The days cell follows the same Rent_Uri-only rule as the period cells.
            If u_hin_syu_bnr = SalesDefinitions.genmHinSyuBnr.Rent_Uri Then
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.NISSU), SpdInfo_Retu(FieldId.NISSU), True)
            Else
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.NISSU), SpdInfo_Retu(FieldId.NISSU), False)
            End If

            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.TANKA), SpdInfo_Retu(FieldId.TANKA), True)

            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIN), SpdInfo_Retu(FieldId.KIN), True)

            ''----------------------------------------------
            ''基本料金
            ''----------------------------------------------
            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIHON_TANKA), SpdInfo_Retu(FieldId.KIHON_TANKA),
                                          m_UriMei(PI_FirstRow).UriBd.KihonLine.ExistLine)

            ' Both base-charge cells follow KihonLine.ExistLine, so an entry without a base
            ' sub-line keeps them locked.
            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIHON_KIN), SpdInfo_Retu(FieldId.KIHON_KIN),
                                          m_UriMei(PI_FirstRow).UriBd.KihonLine.ExistLine)

            ''----------------------------------------------
            ''保証料金
            ''----------------------------------------------
            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HOSYO_TANKA), SpdInfo_Retu(FieldId.HOSYO_TANKA),
                                          m_UriMei(PI_FirstRow).UriBd.HosyoLine.ExistLine AndAlso
                                          m_UriMei(PI_FirstRow).UriBd.Hin_HOSYO_TYPE_FL = SalesDefinitions.genmHosyoTypeFl.TeiGaku)
            ' The warranty amount needs only the warranty sub-line. The warranty unit price and
            ' period dates also require Hin_HOSYO_TYPE_FL to be TeiGaku. HOSYO_KIKAN_KARA and
            ' HOSYO_NISSU are always locked.
            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HOSYO_KIN), SpdInfo_Retu(FieldId.HOSYO_KIN),
                                          m_UriMei(PI_FirstRow).UriBd.HosyoLine.ExistLine)

            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.BIKOU), SpdInfo_Retu(FieldId.BIKOU), True)

            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HOSYO_KIKAN_FROM), SpdInfo_Retu(FieldId.HOSYO_KIKAN_FROM),
                                          m_UriMei(PI_FirstRow).UriBd.HosyoLine.ExistLine AndAlso
                                          m_UriMei(PI_FirstRow).UriBd.Hin_HOSYO_TYPE_FL = SalesDefinitions.genmHosyoTypeFl.TeiGaku)
            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HOSYO_KIKAN_KARA), SpdInfo_Retu(FieldId.HOSYO_KIKAN_KARA), False)
            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HOSYO_KIKAN_TO), SpdInfo_Retu(FieldId.HOSYO_KIKAN_TO),
                                          m_UriMei(PI_FirstRow).UriBd.HosyoLine.ExistLine AndAlso
                                          m_UriMei(PI_FirstRow).UriBd.Hin_HOSYO_TYPE_FL = SalesDefinitions.genmHosyoTypeFl.TeiGaku)
            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HOSYO_NISSU), SpdInfo_Retu(FieldId.HOSYO_NISSU), False)

            ' This runs after the general rules, so it overrides them. For DENKU_CD "590", the
            ' kind name, price, amount, base and warranty cells end up locked whatever was set
            ' above.
            If u_denku = "590" Then
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HIN_SYU_RM), SpdInfo_Retu(FieldId.HIN_SYU_RM), False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.TANKA), SpdInfo_Retu(FieldId.TANKA), False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIN), SpdInfo_Retu(FieldId.KIN), False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIHON_TANKA), SpdInfo_Retu(FieldId.KIHON_TANKA), False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIHON_KIN), SpdInfo_Retu(FieldId.KIHON_KIN), False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HOSYO_TANKA), SpdInfo_Retu(FieldId.HOSYO_TANKA), False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HOSYO_KIN), SpdInfo_Retu(FieldId.HOSYO_KIN), False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HOSYO_KIKAN_FROM), SpdInfo_Retu(FieldId.HOSYO_KIKAN_FROM), False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HOSYO_KIKAN_TO), SpdInfo_Retu(FieldId.HOSYO_KIKAN_TO), False)
            End If

            ' This is the same override for the two lump-sum rental kinds when the slip's
            ' KEIZOKU_FL is 1. HIN_SYU_RM is absent from this list because the first Select
            ' already locks it for these kinds.
            If (u_hin_syu_bnr = SalesDefinitions.genmHinSyuBnr.Rent_Ikkatu Or
                u_hin_syu_bnr = SalesDefinitions.genmHinSyuBnr.Rent_HigimeIkkatu) AndAlso
                m_UriMei(PI_FirstRow).UriHd.KEIZOKU_FL = 1 Then
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.TANKA), SpdInfo_Retu(FieldId.TANKA), False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIN), SpdInfo_Retu(FieldId.KIN), False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIHON_TANKA), SpdInfo_Retu(FieldId.KIHON_TANKA), False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.KIHON_KIN), SpdInfo_Retu(FieldId.KIHON_KIN), False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HOSYO_TANKA), SpdInfo_Retu(FieldId.HOSYO_TANKA), False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HOSYO_KIN), SpdInfo_Retu(FieldId.HOSYO_KIN), False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HOSYO_KIKAN_FROM), SpdInfo_Retu(FieldId.HOSYO_KIKAN_FROM), False)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HOSYO_KIKAN_TO), SpdInfo_Retu(FieldId.HOSYO_KIKAN_TO), False)

            End If

        Catch ex As Exception
            ' Frame 0 is this method, so the message carries the class and method name where the
            ' failure was caught.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERR = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name

        Finally
            If WW_ERR <> "" Then
                MessageBox.Show(WW_ERR,
                                C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' 更新処理
    ''' </summary>
    Private Sub SubDataUpdate()

        Dim WW_ERR As String = ""

        ' ValidateSalesLines fills these with the control or grid cell to focus. They stay Nothing
        ' or -1 when there is no position, and the Finally block hands them on through m_BgKousin.
        Dim WW_Err_Ctl As Control = Nothing
        Dim WW_Err_Row As Integer = -1
        Dim WW_Err_Col As Integer = -1

        ' This becomes True only after the worker has been started. The Finally block uses it to
        ' choose whether it reports the result itself.
        Dim WW_Kousin As Boolean = False

        Try
            CellUpdateFromEditor(btnF5)
            ' Nothing in this method enables the form again. Every path ends in the Finally block,
            ' which either leaves the worker running or calls SubAfterKousinBtn.
            Me.Enabled = False

            AppCommon.FK01_WriteOpeLog("更新",
                                  "得意先コード: " + txtTokskCd.Text.Trim() + ", " +
                                  "現場コード: " + txtGenbaCd.Text.Trim() + ", " +
                                  "請求締日: " + txtSimeYmd.Text.Trim())

            ''DBに登録する情報
            m_UpdUriList = New List(Of CLS_D11_Uri.gtypUriHd)

            Dim UnyoCD As String = ""
            AppCommon.FK01_GetUnyoInfoComm(UnyoCD)

            ' Each step returns 0 on success. Any other value exits at once, and the Finally block
            ' reports WW_ERR together with the focus position.
            If ValidateSalesLines(WW_Err_Ctl, WW_Err_Row, WW_Err_Col, WW_ERR) <> 0 Then
                Exit Sub
            End If


            ' m_UpdUriList is passed ByRef and replaced with a new list inside MakeUriList, so the
            ' list created above is discarded.
            If MakeUriList(m_UpdUriList, WW_ERR) <> 0 Then
                Exit Sub
            End If

            ' When no slip has a changed line, the list is empty and the worker never runs.
            ' WW_Kousin stays False, so SubAfterKousinBtn still runs with Result Err and an empty
            ' message.
            If m_UpdUriList.Count > 0 Then

                If ValidateUpdateTargets(m_UpdUriList, WW_ERR) <> 0 Then
                    Exit Sub
                End If

                ' The shared result object is reset and stamped with the server time from gcnnMain
                ' before the worker starts.
                With m_BgKousin
                    .Initialize()
                    .MntYmd = gcnnMain.GetSvrTime(False)
                End With

                ' If the worker is already busy, RunWorkerAsync throws InvalidOperationException.
                ' The Catch then records it and the Finally block reports it, because WW_Kousin is
                ' still False.
                bgwKousin.RunWorkerAsync()

                WW_Kousin = True

            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_ERR = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name

        Finally
            ' This covers every exit that did not start the worker: validation failure,
            ' list-building failure, an exception, or nothing to update.
            If WW_Kousin = False Then
                With m_BgKousin
                    .Initialize()
                    .Result = bgKousinResult.Err
                    .ErrMsg = WW_ERR
                    .FocusRow = WW_Err_Row
                    .FocusCol = WW_Err_Col
                    .FocusCtl = WW_Err_Ctl
                End With

                SubAfterKousinBtn()

            End If
        End Try


    End Sub


#Region "追加処理"
    ''' <summary>
    ''' Returns 0 on success. It keeps the initial -255 when an exception occurs or when the tax or
    ''' collection step fails, with PO_ErrMsg holding the text.
    ''' </summary>
    Private Function MakeUriList(ByRef PO_UriList As List(Of CLS_D11_Uri.gtypUriHd), ByRef PO_ErrMsg As String) As Integer

        MakeUriList = -255

        Dim WW_UriHD As CLS_D11_Uri.gtypUriHd
        Dim WW_UriBD As CLS_D11_Uri.gtypUriBd

        WW_UriHD = New CLS_D11_Uri.gtypUriHd
        WW_UriBD = New CLS_D11_Uri.gtypUriBd

        Try
            PO_ErrMsg = ""
            PO_UriList = New List(Of CLS_D11_Uri.gtypUriHd)

            WW_UriHD = New CLS_D11_Uri.gtypUriHd
            WW_UriHD.Initialize()

            Dim WW_HenkoAri As Boolean = False
            ' The loop runs one step past the last index so that the final group is flushed at
            ' WW_RowCnt = Count. The OrElse stops m_UriMei(Count) from being read. For example,
            ' rows with LINE_NO 1, 2, 1 flush rows {0, 1} at index 2 and row {2} at index 3.
            For WW_RowCnt = 0 To m_UriMei.Count


                If WW_RowCnt = m_UriMei.Count OrElse
                        m_UriMei(WW_RowCnt).UriBd.LINE_NO = 1 Then
                    ''売上HD追加

                    If WW_UriHD.DATA_NO <> 0 Then
                        ' The surrounding DATA_NO check skips a header whose DATA_NO is 0. A slip
                        ' is added only when at least one of its rows had HenkoAri set.
                        If WW_HenkoAri Then

                            ' The stored header with the same DATA_NO is cloned from m_uriDenList.
                            ' If none matches, the freshly initialized header is passed as the old
                            ' one.
                            Dim WW_UriHD_Old As New CLS_D11_Uri.gtypUriHd
                            WW_UriHD_Old.Initialize()
                            For EI = 0 To m_uriDenList.Count - 1
                                If WW_UriHD.DATA_NO = m_uriDenList(EI).DATA_NO Then

                                    WW_UriHD_Old = m_uriDenList(EI).Clone()
                                    Exit For
                                End If
                            Next

                            ' Tax is recalculated for the whole slip from the new and old headers.
                            ' On failure the function returns with -255 and the callee's message,
                            ' and the caller discards the partial list.
                            If m_clsUri.SetBdList_DenpyoZei(WW_UriHD.TAX_PROC_FL, WW_UriHD.M32_TAX_HSU_FL, WW_UriHD.GENKAKE_FL,
                                                  False, Nothing, WW_UriHD, WW_UriHD_Old, PO_ErrMsg) <> 0 Then
                                Exit Function
                            End If

                            ''売上データのとき、前回請求金額を設定。
                            If WW_UriHD.SIME_TYPE = SalesDefinitions.genmSimeType.Tudo Then
                                ' The collection amount is set only for headers whose SIME_TYPE is
                                ' Tudo.
                                If m_clsUri.SetHd_KaisyuKin(WW_UriHD.M32_KAISYU_CD_TUDO, WW_UriHD, PO_ErrMsg) <> 0 Then
                                    Exit Function
                                End If
                            End If

                            PO_UriList.Add(WW_UriHD)

                        End If
                    End If

                    ' At the end index the last group has just been flushed, and there is no row
                    ' to start a new group from.
                    If WW_RowCnt = m_UriMei.Count Then
                        Exit For
                    End If

                    WW_HenkoAri = False
                    WW_UriHD = New CLS_D11_Uri.gtypUriHd
                    WW_UriHD.Initialize()

                    With m_UriMei(WW_RowCnt)
                        ' The new header is taken from the group's first row, the LINE_NO 1 row.
                        ' Its detail list is cleared so that the details are rebuilt from the grid
                        ' rows in order.
                        WW_UriHD = .UriHd.Clone
                        WW_UriHD.Bd.Clear()
                    End With

                End If

                WW_UriBD = New CLS_D11_Uri.gtypUriBd
                WW_UriBD.Initialize()
                With m_UriMei(WW_RowCnt)
                    ' Every row of the group is cloned and marked Upd, including rows that were
                    ' not changed. Base and warranty sub-lines are marked only when they exist.
                    WW_UriBD = .UriBd.Clone
                    WW_UriBD.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                    If WW_UriBD.KihonLine.ExistLine Then
                        WW_UriBD.KihonLine.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                    End If
                    If WW_UriBD.HosyoLine.ExistLine Then
                        WW_UriBD.HosyoLine.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                    End If
                    WW_UriHD.Bd.Add(WW_UriBD)

                    ' One changed row is enough to send the whole slip.
                    If m_UriMei(WW_RowCnt).HenkoAri Then
                        WW_HenkoAri = True
                    End If
                End With

            Next

            MakeUriList = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name

        End Try


    End Function

#End Region

End Class
