' Sets up and fills the product exchange grid for one rental order detail line, and switches the
' screen between its modes. SetSpdDefine configures every sheet and registers named cell styles,
' which ShowData later applies by name, so it must run first. FncErrCheck only checks that an
' order number and a line number were entered. ShowData expects _orderHeader to be loaded already;
' it copies the header into the text boxes, picks the matching line into _orderDetail, rejects
' lines that cannot be exchanged, and lists earlier exchanges plus one new input row. It ends by
' calling SubChangeMode(Hyoji), which sets the panels, the F5–F11 buttons and m_mode. The
' functions return 0 on success and -255 otherwise, and the Finally block shows any text left in
' strMsg.
Imports FarPoint.Win.Spread
Imports FarPoint.Win

Partial Public Class ProductExchangeForm

    Inherits CommonBaseForm

    'スプレッドのスタイル定義

    '交換入力データ開始行


    'フォームモード

    '受注ヘッダ

    '抽出元(選択された行)の受注明細

    '出庫データNo

    '連番


    Private Sub FRM_D09_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        '一つのコントロールで、２つ以上のオブジェクトを内包するコントロールは
        'カスタムコントロールとする。
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
            Exit Sub
        End If
        If Me.Enabled = False Then
            Exit Sub
        End If

        Exit Sub

    End Sub

    '====================================================================================
    ' Name： SetSpdDefine
    ' Desc：スプレッドの定義を行う
    '===================================================================================
    Private Function SetSpdDefine() As Integer

        Dim strMsg As String = ""
        ' -255 is the failure result; it is returned through ExitRtn whenever the Try does not
        ' reach Return 0.
        Dim intNowColumn As Integer = -255

        Try


            'タブの表示
            Me.ItemSpread.TabStripPolicy = TabStripPolicy.Always
            Me.ItemSpread.TabStripPlacement = TabStripPlacement.Bottom

            SpdComm.SetFocusIndicator(Me.ItemSpread)

            'フォーカス時に編集するようにする
            SpdComm.ChangeInputmap(Me.ItemSpread)

            '複数選択はしない
            Me.ItemSpread.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            Dim sheet As FarPoint.Win.Spread.SheetView
            For ii As Integer = 0 To Me.ItemSpread.Sheets.Count - 1
                sheet = Me.ItemSpread.Sheets(ii)

                '基本、セル番地指定はRnCn形式とする
                sheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                'アクティブシートはないものとして考える
                sheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

                '行ヘッダ非表示
                sheet.RowHeader.Visible = False

            Next ii

            ''スタイルの定義体
            ''ｽﾌﾟﾚｯﾄﾞ項目属性用
            'TextCellType Style　スプレッドの設定は、シート数分
            If SpdComm.AddNamedStyle_CheckBox(Me.ItemSpread, C_STYLENAME_DELCHK, strMsg, False, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            'テキスト
            If SpdComm.AddNamedStyle_Text(Me.ItemSpread, C_STYLENAME_TEXT, strMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center, "") <> 0 Then
                Exit Try
            End If
            'テキスト（右寄せ）
            If SpdComm.AddNamedStyle_Text(Me.ItemSpread, C_STYLENAME_TEXT_RIGHT, strMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, "") <> 0 Then
                Exit Try
            End If
            'テキスト（中央寄せ）
            If SpdComm.AddNamedStyle_Text(Me.ItemSpread, C_STYLENAME_TEXT_CENTER, strMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center, "") <> 0 Then
                Exit Try
            End If

            '数量
            If SpdComm.AddNamedStyle_Currency(Me.ItemSpread, C_STYLENAME_SUR _
                                                , MainGlobals.gKetaSUR_SYOSU_DISP _
                                                , -9999999.0 _
                                                , 9999999.0 _
                                                , True _
                                                , strMsg _
                                                , True _
                                                , True _
                                                , True _
                                                , CellHorizontalAlignment.Right _
                                                , CellVerticalAlignment.Center _
                                                , FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            '非表示項目
            Me.spd1_Sheet1.Columns(enmCol.HenkoFlg).Visible = False
            Me.spd1_Sheet1.Columns(enmCol.SoukoCd_MaeSyukko).Visible = False
            Me.spd1_Sheet1.Columns(enmCol.KanriNo_Mae).Label = "交換前" + ControlChars.CrLf + MainGlobals.gstrKIKAKU_TITLE
            Me.spd1_Sheet1.Columns(enmCol.SoukoRm_MaeSyukko).Label = "交換前" + ControlChars.CrLf + "出庫倉庫"
            Me.spd1_Sheet1.Columns(enmCol.KanriNo_Ato).Label = "交換後" + ControlChars.CrLf + MainGlobals.gstrKIKAKU_TITLE


            intNowColumn = 0

            Return 0

        Catch ex As Exception
            ' The StackTrace is built inside the Catch, so frame 0 is this method, and the message
            ' names the class and method that caught the error, not the line that threw it.
            Dim ST As New System.Diagnostics.StackTrace()
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + SF.GetMethod.ReflectedType.ToString & ControlChars.CrLf & SF.GetMethod.Name
            GoTo ExitRtn
        Finally
            If strMsg <> "" Then

                MessageBox.Show(strMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try
ExitRtn:
        Return intNowColumn
    End Function

    '====================================================================================
    ' Name： FncErrCheck
    ' Desc：入力ﾁｪｯｸ処理
    '===================================================================================
    Private Function FncErrCheck() As Integer

        Dim strMsg As String = ""
        ' -255 is returned only through ExitRtn; reaching Exit Try returns 0.
        Dim intNowColumn As Integer = -255

        Try
            '受注NO＋行番号
            If Trim(Me.OrderNoBox.Text) = "" OrElse Trim(Me.lblJyuLineNo.Text) = "" Then
                Me.ActiveControl = Me.OrderNoBox
                strMsg = "受注明細を指定してください"
            End If

            If strMsg <> "" Then
                ' The form is re-enabled and the cursor reset before the dialog so the user can
                ' answer it and correct the input.
                Me.Enabled = True
                Me.Cursor = System.Windows.Forms.Cursors.Default
                MessageBox.Show(strMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' strMsg is cleared after the message is shown here, so the Finally block does not
                ' show it a second time.
                strMsg = ""
                GoTo ExitRtn
            End If

            Exit Try

        Catch ex As Exception
            Dim ST As New System.Diagnostics.StackTrace()
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + SF.GetMethod.ReflectedType.ToString & ControlChars.CrLf & SF.GetMethod.Name
            GoTo ExitRtn
        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return 0

ExitRtn:
        Return intNowColumn
    End Function

    '====================================================================================
    ' Name： ShowData
    ' Desc：表示処理
    '===================================================================================
    Private Function ShowData() As Integer

        Dim strMsg As String = ""
        Dim intNowColumn As Integer = -255

        Dim strKikaku As String = ""
        Dim strHinCd As String = ""

        Try

            '操作履歴
            MainGlobals.FK01_WriteOpeLog("表示" _
                , "受注No:" + Me.OrderNoBox.Text.Trim + ", 受注行No:" + Me.lblJyuLineNo.Text + ", 得意先コード: " + Me.txtTokskCd.Text.Trim)


            '************************************************************************
            '事業所チェック
            '************************************************************************
            If MainGlobals.gstrInpYaku <> SalesDefinitions.genmYaku.OtherJigyoOK Then
                If MainGlobals.gstrInpJigyou.Trim <> "" Then
                    If _orderHeader.JIGYOU_CD.Trim <> "" Then
                        If MainGlobals.gstrInpJigyou.Trim <> _orderHeader.JIGYOU_CD.Trim Then
                            MessageBox.Show("指定されたデータは、ログイン担当者とは別の事業所の伝票のため、データの登録はできません。", "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If
                End If
            End If


            '*************************************************************************
            '取得した受注ヘッダデータを画面に設定する
            '*************************************************************************

            '得意先
            Me.txtTokskCd.Text = _orderHeader.TOKSK_CD
            Me.txtTokskNm1.Text = _orderHeader.TOKSK_NM1
            Me.txtTokskNm2.Text = _orderHeader.TOKSK_NM2

            '現場
            Me.txtGenbaCd.Text = _orderHeader.GENBA_CD
            Me.txtGenbaNm1.Text = _orderHeader.GENBA_NM1
            Me.txtGenbaNm2.Text = _orderHeader.GENBA_NM2

            '納品日
            Me.txtHaitYmd.Text = Com06_DayFmt(_orderHeader.HAIT_YMD)
            '貸出日
            Me.txtStartYmd.Text = Com06_DayFmt(_orderHeader.START_YMD)


            '*************************************************************************
            '取得した受注明細データの画面上部に表示する
            '*************************************************************************

            _orderDetail.Initialize()
            For ii As Integer = 0 To _orderHeader.Bd.Count - 1
                If Me.lblJyuLineNo.Text = CStr(_orderHeader.Bd(ii).LINE_NO) Then
                    _orderDetail = _orderHeader.Bd(ii)
                    Exit For
                End If
            Next
            'キーとなっているレコードID（連番）となっているはず
            If _orderDetail.JMEI_SEQ = 0 Then
                strMsg = "指定された受注明細行がありませんでした"
                GoTo ExitRtn
            End If


            ' Returned lines, lines whose HIN_SYU_BNR is below 101 (for example 100 is rejected
            ' and 101 passes) and lines whose equipment type is Car are all refused, and the
            ' message is shown in Finally.
            If _orderDetail.HENK_ZUMI_SUR > 0 Then
                strMsg = "返却済みの受注明細は交換入力できません"
                GoTo ExitRtn
            End If

            If _orderDetail.HIN_SYU_BNR < 101 Then
                strMsg = "レンタルではない受注明細の交換入力はできません"
                GoTo ExitRtn
            End If

            If _orderDetail.Hin_KIZAI_FL = SalesDefinitions.genmKizaiFl.Car Then
                strMsg = "機材タイプが車両の交換入力はできません"
                GoTo ExitRtn
            End If


            Me.txtHinNm.Text = _orderDetail.HIN_NM1
            Me.txtHinSyuRm.Text = _orderDetail.HIN_SYU_RM


            '***************************************************************************
            '前に出庫書処理で書かれている、出庫データを探す（複数存在するはず）
            '***************************************************************************
            If Read_D08_JYU_SYUKKA(_orderHeader.JDATA_NO, _orderDetail.JMEI_SEQ, m_SyukkaDataNo _
                                    , strHinCd _
                                    , strKikaku _
                                    , m_SyukkaDataCnter, strMsg) < 0 Then
                GoTo ExitRtn
            End If

            ' The earlier exchanges for the shipping data number read above are what
            ' ProductExchangeModule.KokanDataSet table "kokan" holds next.
            If Read_D09_TANPIN_KOKAN(m_SyukkaDataNo, strMsg) < 0 Then
                GoTo ExitRtn
            End If

            With Me.spd1_Sheet1

                ' Setting RowCount to 0 first clears the rows and cell states from a previous
                ' display. There is one row per earlier exchange plus one new input row; for
                ' example, 3 exchanges give 4 rows, with rows 0–2 as history and row 3 for input.
                .RowCount = 0
                .RowCount = ProductExchangeModule.KokanDataSet.Tables("kokan").Rows.Count + 1

                '入力エリアのセルスタイルをテキストに
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                'そのカラムの編集を不可とする。
                SpdComm.SetCellState(Me.spd1_Sheet1, 0, 0, .RowCount - 1, .ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip)

                Dim dr As DataRow
                For ii As Integer = 0 To ProductExchangeModule.KokanDataSet.Tables("kokan").Rows.Count - 1
                    dr = ProductExchangeModule.KokanDataSet.Tables("kokan").Rows(ii)

                    ' HenkoFlg starts at 0 on every loaded row.
                    .Cells(ii, enmCol.HenkoFlg).Value = 0

                    .Cells(ii, enmCol.SoukoCd_MaeSyukko).Text = CStr(dr.Item("SOUKO_CD_MAE_SYUKKO"))
                    .Cells(ii, enmCol.KokanYmd_Mae).Text = Com06_DayFmt(CStr(dr.Item("KOKAN_YMD_MAE")))
                    .Cells(ii, enmCol.KokanYmd).Text = Com06_DayFmt(CStr(dr.Item("KOKAN_YMD_ATO")))

                    .Cells(ii, enmCol.HinCd_Mae).Text = CStr(dr.Item("HIN_CD_MAE"))

                    .Cells(ii, enmCol.KanriNo_Mae).Text = CStr(dr.Item("KIKAKU_MAE"))
                    .Cells(ii, enmCol.SoukoRm_MaeSyukko).Text = CStr(dr.Item("SOUKO_RM_MAE_SYUKKO"))
                    .Cells(ii, enmCol.SoukoCd_MaeNyuko).Text = CStr(dr.Item("SOUKO_CD_MAE_NYUKO"))
                    .Cells(ii, enmCol.SoukoRm_MaeNyuko).Text = CStr(dr.Item("SOUKO_RM_MAE_NYUKO"))

                    .Cells(ii, enmCol.HinCd_Ato).Text = CStr(dr.Item("HIN_CD_ATO"))
                    .Cells(ii, enmCol.KanriNo_Ato).Text = CStr(dr.Item("KIKAKU_ATO"))
                    .Cells(ii, enmCol.SoukoCd_AtoSyukko).Text = CStr(dr.Item("SOUKO_CD_ATO_SYUKKO"))
                    .Cells(ii, enmCol.SoukoRm_AtoSyukko).Text = CStr(dr.Item("SOUKO_RM_ATO_SYUKKO"))

                    .Cells(ii, enmCol.Memo).Text = CStr(dr.Item("MEMO"))


                    ' This condition is the reverse of the nested office check above: it holds for
                    ' users allowed other offices, when either office code is blank, or when the
                    ' codes match.
                    If MainGlobals.gstrInpYaku = SalesDefinitions.genmYaku.OtherJigyoOK _
                        OrElse MainGlobals.gstrInpJigyou.Trim = "" _
                        OrElse _orderHeader.JIGYOU_CD.Trim = "" _
                        OrElse MainGlobals.gstrInpJigyou.Trim = _orderHeader.JIGYOU_CD.Trim Then

                        ' Only the last history row, the most recent exchange, gets column 2 made
                        ' editable and the DelChk check box style, so only that exchange can be
                        ' marked.
                        If ii = ProductExchangeModule.KokanDataSet.Tables("kokan").Rows.Count - 1 Then
                            SpdComm.SetCellState(Me.spd1_Sheet1, ii, 2, SpdComm.genmCellState.Editable_NoSkip)
                            .Cells(ii, enmCol.DelChk).StyleName = C_STYLENAME_DELCHK
                        End If

                    End If

                    ' When the progress form is present, each row advances it and DoEvents lets
                    ' Cancel be clicked. A cancel returns -255 and leaves the grid partly filled,
                    ' with the mode unchanged.
                    If m_frmSyori IsNot Nothing Then
                        m_frmSyori.CountUp(1)
                        Application.DoEvents()

                        If m_frmSyori.CancelClicked = True Then

                            strMsg = "処理を中止しました。"
                            GoTo ExitRtn

                        End If
                    End If

                Next

                Dim usrWHin As FK02.gtypHin_Rec
                ' The search delivers its result through the shared FK02.gusrFK02_Hin, so it is
                ' read straight away, before another FK02 search runs.
                FK02.FK02_Search_Hin(strHinCd, False, Nothing, FK02.FK02Siyokbn.SiyoAll)
                usrWHin = FK02.gusrFK02_Hin


                .Cells(.RowCount - 1, enmCol.HenkoFlg).Value = 0
                .Cells(.RowCount - 1, enmCol.SoukoCd_MaeSyukko).Text = _orderDetail.SOUKO_CD
                ' The new row's before-exchange date is the order's delivery date when there are
                ' no earlier exchanges (row index 0). Otherwise it is the exchange date of the row
                ' above; with 3 history rows, row 3 takes row 2's KokanYmd.
                If .RowCount - 1 = 0 Then
                    .Cells(.RowCount - 1, enmCol.KokanYmd_Mae).Text = Com06_DayFmt(_orderHeader.HAIT_YMD)
                Else
                    .Cells(.RowCount - 1, enmCol.KokanYmd_Mae).Text = .Cells(.RowCount - 2, enmCol.KokanYmd).Text
                End If
                ' The date is formatted with the invariant culture so the "/" separator stays the
                ' same under any regional setting.
                .Cells(.RowCount - 1, enmCol.KokanYmd).Text = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

                .Cells(.RowCount - 1, enmCol.HinCd_Mae).Text = strHinCd
                .Cells(.RowCount - 1, enmCol.KanriNo_Mae).Text = strKikaku
                ' The before-exchange receiving warehouse defaults to the same warehouse the line
                ' was shipped from, looked up through the shared FK02.gusrFK02_Souko.
                FK02.FK02_Search_Souko(.Cells(.RowCount - 1, enmCol.SoukoCd_MaeSyukko).Text, False, FK02.FK02Siyokbn.SiyoAll)
                .Cells(.RowCount - 1, enmCol.SoukoRm_MaeSyukko).Text = FK02.gusrFK02_Souko.SOUKO_RM
                .Cells(.RowCount - 1, enmCol.SoukoCd_MaeNyuko).Text = FK02.gusrFK02_Souko.SOUKO_CD
                .Cells(.RowCount - 1, enmCol.SoukoRm_MaeNyuko).Text = FK02.gusrFK02_Souko.SOUKO_RM
                ' The after-exchange shipping warehouse comes from the record of the logged-in
                ' staff member, MainGlobals.gstrInpMan.
                FK02.FK02_Search_Tanto(MainGlobals.gstrInpMan, False, FK02.FK02Siyokbn.SiyoAll, "", "")
                .Cells(.RowCount - 1, enmCol.SoukoCd_AtoSyukko).Text = FK02.gusrFK02_Tanto.SOUKO_CD
                .Cells(.RowCount - 1, enmCol.SoukoRm_AtoSyukko).Text = FK02.gusrFK02_Tanto.SOUKO_RM


                ' On the new row, columns 7, 10, 11, 12 and 14 always become editable. Column 8
                ' becomes editable only when the product's ZAIKO_YOUHI is nonzero.
                SpdComm.SetCellState(Me.spd1_Sheet1, .RowCount - 1, 7, SpdComm.genmCellState.Editable_NoSkip)

                If usrWHin.ZAIKO_YOUHI = 0 Then
                    SpdComm.SetCellState(Me.spd1_Sheet1, .RowCount - 1, 8, SpdComm.genmCellState.UnEditable_Skip)
                Else
                    SpdComm.SetCellState(Me.spd1_Sheet1, .RowCount - 1, 8, SpdComm.genmCellState.Editable_NoSkip)
                End If
                SpdComm.SetCellState(Me.spd1_Sheet1, .RowCount - 1, 10, SpdComm.genmCellState.Editable_NoSkip)

                SpdComm.SetCellState(Me.spd1_Sheet1, .RowCount - 1, 11, SpdComm.genmCellState.Editable_NoSkip)

                SpdComm.SetCellState(Me.spd1_Sheet1, .RowCount - 1, 12, SpdComm.genmCellState.Editable_NoSkip)

                SpdComm.SetCellState(Me.spd1_Sheet1, .RowCount - 1, 14, SpdComm.genmCellState.Editable_NoSkip)



                If MainGlobals.gstrInpYaku <> SalesDefinitions.genmYaku.OtherJigyoOK Then
                    If MainGlobals.gstrInpJigyou.Trim <> "" Then
                        If _orderHeader.JIGYOU_CD.Trim <> "" Then
                            If MainGlobals.gstrInpJigyou.Trim <> _orderHeader.JIGYOU_CD.Trim Then
                                '別事業所の伝票は入力行を作成しない
                                Me.spd1_Sheet1.RowCount = Me.spd1_Sheet1.RowCount - 1
                            End If
                        End If
                    End If
                End If

            End With

            '********************************************************************************
            'スプレッドエリア作成完了
            '********************************************************************************

            Panel2.Visible = True

            ' The grid is first scrolled to the top-left of the unfrozen area, then column 7 is
            ' made active and scrolled only as far as needed.
            Me.spd1_Sheet1.SetActiveCell(0, Me.spd1_Sheet1.FrozenColumnCount)

            Me.ItemSpread.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)

            Me.spd1_Sheet1.SetActiveCell(0, 7)
            Me.ItemSpread.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            ' Editing opens on the last row's column 7, which is the first editable column of the
            ' new input row.
            ShowEditor(Me.spd1_Sheet1.RowCount - 1, 7)

            ''******************************************************************************
            ''モード変更
            ''******************************************************************************
            SubChangeMode(MyMode.Hyoji)


            Return 0

        Catch ex As Exception
            Dim ST As New System.Diagnostics.StackTrace()
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + SF.GetMethod.ReflectedType.ToString & ControlChars.CrLf & SF.GetMethod.Name
            GoTo ExitRtn
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

ExitRtn:
        Return intNowColumn
    End Function

    '====================================================================================
    ' Name： SubChangeMode
    ' Desc：画面モードの変更処理
    '===================================================================================
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim strMsg As String = ""

        Try

            ' Each mode sets all of F5 to F11 explicitly, so the button states never depend on the
            ' previous mode.
            Select Case PI_Mode
                Case MyMode.InitErr
                    ' InitErr hides pnl1 and turns every button off.
                    pnl1.Visible = False

                    '各ボタンの表示可否
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)


                Case MyMode.Init
                    pnl1.Visible = True
                    Me.grpJyuData.Visible = True

                    Me.grpKokan.Visible = True

                    '出庫データNo
                    m_SyukkaDataNo = 0
                    '連番
                    m_SyukkaDataCnter = 0

                    '各ボタンの表示可否
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    ' Panel2 holds the grid area, which ShowData makes visible again; Panel1 is
                    ' re-enabled and focus goes back to OrderNoBox for the next order number.
                    Panel2.Visible = False

                    Panel1.Enabled = True

                    Me.ActiveControl = Me.OrderNoBox

                Case MyMode.Hyoji

                    ' Panel1 is disabled in display mode so the selected order cannot be changed
                    ' while its exchanges are shown.
                    Panel1.Enabled = False

                    '各ボタンの表示可否
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case Else
                    ' An unknown mode only builds a message. Execution still continues to the
                    ' m_mode assignment, so m_mode takes the invalid value, and the message is
                    ' shown in Finally.
                    strMsg = "入力パラメータが不正です。" + vbCrLf + "PI_Mode = " + CStr(PI_Mode) + "  SubChangeModeプロシージャ"

            End Select

            ' m_mode is set only after the panels and buttons have been updated, and it is skipped
            ' when an exception occurs.
            m_mode = PI_Mode

            Exit Try

        Catch ex As Exception
            Dim ST As New System.Diagnostics.StackTrace()
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + SF.GetMethod.ReflectedType.ToString & ControlChars.CrLf & SF.GetMethod.Name
            GoTo ExitRtn
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

ExitRtn:
    End Sub


End Class
