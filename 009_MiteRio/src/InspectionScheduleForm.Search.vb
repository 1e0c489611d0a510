' Runs the inspection schedule and results search behind this form: the search button logs the
' conditions, checks them in FncErrCheck, loads rows into _dataSet through ReadData and writes
' them with ShowData onto one of eight sheets of spdBody. The progress dialog held in m_frmSyori
' is created by the button handler, then driven and polled for cancellation by ReadData and
' ShowData. The helpers return 0 on success and -255 on failure, show their own message boxes, and
' the caller stops on any negative result. ShowData applies the named text styles that
' SetSpdDefine registers, and the combo's selected index picks both the visible sheet and the
' column order of each row.
Partial Public Class InspectionScheduleForm
    Inherits BaseForm

#Region " プライベート定数 "
#End Region

#Region " プライベート変数 "
#End Region

#Region " SPREAD設定 "
    ''' <summary>
    ''' Returns 0 only when every style registration succeeds; a nonzero result from any
    ''' AddNamedStyle call leaves -255 and skips the remaining setup, and whatever message sits in
    ''' strErrMsg is shown by Finally.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        Dim rtnCtl As Integer = -255
        Dim strErrMsg As String = ""
        Dim i As Integer

        Try
            '基本設定
            Me.spdBody.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            Me.spdBody.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Bottom
            SpdComm.SetFocusIndicator(Me.spdBody)
            SpdComm.ChangeInputmap(Me.spdBody)
            ' The loop addresses sheet indices 0 to 7, so the spread needs at least eight sheets;
            ' with fewer, Sheets(i) throws and the Catch reports it.
            For i = 0 To 7
                Me.spdBody.Sheets(i).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                Me.spdBody.Sheets(i).OperationMode = FarPoint.Win.Spread.OperationMode.Normal
                Me.spdBody.Sheets(i).RowHeader.Visible = False
            Next

            'ｽﾀｲﾙ設定()
            '文字列（１：非選択、２：選択）
            If SpdComm.AddNamedStyle_Text(Me.spdBody, C_STYLENAME_TEXT, strErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            '文字列右寄せ
            If SpdComm.AddNamedStyle_Text(Me.spdBody, C_STYLENAME_TEXT_RIGHT, strErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If
            '文字列センタリング
            If SpdComm.AddNamedStyle_Text(Me.spdBody, C_STYLENAME_TEXT_CENTER, strErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            '金額
            If SpdComm.AddNamedStyle_Currency(Me.spdBody, C_STYLENAME_CURRENCY _
                                                            , 0, -99999999999999, +99999999999999, True, strErrMsg _
                                                            , True, True, True _
                                                            , FarPoint.Win.Spread.CellHorizontalAlignment.Right _
                                                            , FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If
            'SPREAD TITLE
            Me.spdBody.ActiveSheet.ColumnHeader.Cells(0, 4).Text = AppCommon.gstrKIKAKU_TITLE
            ' All eight sheets start hidden; ShowData reveals only the sheet that matches the
            ' selected report type.
            Me.spdBody.Sheets(0).Visible = False
            Me.spdBody.Sheets(1).Visible = False
            Me.spdBody.Sheets(2).Visible = False
            Me.spdBody.Sheets(3).Visible = False
            Me.spdBody.Sheets(4).Visible = False
            Me.spdBody.Sheets(5).Visible = False
            Me.spdBody.Sheets(6).Visible = False
            Me.spdBody.Sheets(7).Visible = False
            ' The labelled column per sheet (4, 5, 2, 3, then again 4, 5, 2, 3) is the column
            ' where ShowData writes KANRI_NO for the eight layouts, taken in the order of its
            ' Select Case.
            Me.spdBody.Sheets(0).Columns(4).Label = AppCommon.gstrKIKAKU_TITLE
            Me.spdBody.Sheets(1).Columns(5).Label = AppCommon.gstrKIKAKU_TITLE
            Me.spdBody.Sheets(2).Columns(2).Label = AppCommon.gstrKIKAKU_TITLE
            Me.spdBody.Sheets(3).Columns(3).Label = AppCommon.gstrKIKAKU_TITLE
            Me.spdBody.Sheets(4).Columns(4).Label = AppCommon.gstrKIKAKU_TITLE
            Me.spdBody.Sheets(5).Columns(5).Label = AppCommon.gstrKIKAKU_TITLE
            Me.spdBody.Sheets(6).Columns(2).Label = AppCommon.gstrKIKAKU_TITLE
            Me.spdBody.Sheets(7).Columns(3).Label = AppCommon.gstrKIKAKU_TITLE

            rtnCtl = 0
        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method itself, so the message ends with
            ' this class name and method name under the exception text.
            Dim objST As New StackTrace()
            Dim objSF As StackFrame = objST.GetFrame(0)
            Dim strFrameNm As String = String.Concat(objSF.GetMethod().ReflectedType.ToString(), vbCrLf, objSF.GetMethod().Name)
            strErrMsg = String.Concat(ex.Message, vbCrLf, vbCrLf, strFrameNm)
        Finally
            ' The message is shown whether it came from a failed style call or from an exception;
            ' in both cases the result stays -255.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return rtnCtl
    End Function
#End Region

#Region " メニューからのパラメータ取得 "
    ''' <summary>
    ''' メニューからのパラメータ取得
    ''' </summary>
    ''' <param name="PI_PgId">[IN]起動タブのプログラムID</param>
    ''' <param name="PO_ErrMsg">[OT]エラーメッセージ</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Private Function ReadPgHandle(ByVal PI_PgId As String, _
                                  ByRef PO_ErrMsg As String) As Integer
        Dim strSql As String
        Dim intRtn As Com01Def.Com01Err
        Dim ds As DataSet = Nothing
        Dim rtnCtl As Integer = -255

        Try
            PO_ErrMsg = ""

            ' PI_PgId is passed ByVal, so trimming changes only the local copy used in the query.
            PI_PgId = Trim(PI_PgId)

            PO_ErrMsg = ""

            ' A blank ID fails with -255 before any database access, and Finally shows the
            ' message.
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If


            strSql = ""
            ' Selects nonzero HWND rows for this program ID, terminal and company; each value has
            ' its single quotes doubled so a quote inside it stays within the SQL string literal.
            strSql = strSql & "SELECT HWND FROM C14_ACTIVE_PG "
            strSql = strSql & " WHERE"
            strSql = strSql & "   HWND <> 0 AND "
            strSql = strSql & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSql = strSql & "   TANID = '" & Replace(AppCommon.gstrTanmatu, "'", "''") & "' AND "
            strSql = strSql & "   KAISYA_CD = '" & Replace(AppCommon.gstrKaiCd, "'", "''") & "' "

            ds = New DataSet
            intRtn = AppCommon.gcnnMain.ExecuteAdapter(strSql, ds, "")

            ' A negative status from ExecuteAdapter is treated as a read failure and returns -255
            ' with a message.
            If CInt(intRtn) < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            End If

            ' The Inv status returns 15 without a message, so callers can tell it apart from both
            ' success (0) and failure (-255).
            If intRtn = Com01Def.Com01Err.Inv Then
                rtnCtl = 15
                Exit Try
            End If

            rtnCtl = 0
        Catch ex As Exception
            Dim objST As New StackTrace()
            Dim objSF As StackFrame = objST.GetFrame(0)
            Dim strFrameNm As String = String.Concat(objSF.GetMethod().ReflectedType.ToString(), vbCrLf, objSF.GetMethod().Name)
            PO_ErrMsg = String.Concat(ex.Message, vbCrLf, vbCrLf, strFrameNm)
        Finally
            ' The message goes into the ByRef PO_ErrMsg, so the caller still receives it after it
            ' has been shown here.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return rtnCtl
    End Function

#End Region

#Region " 詳細ボタンクリック "
    ''' <summary>
    ''' Opens FRM_LG10_002 modally and reruns the search only when it closes with OK; any other
    ''' result exits at once, and Finally still disposes the dialog.
    ''' </summary>
    Private Sub btnSyosai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyosai.Click
        Dim strErrMsg As String = ""
        Dim frmSyosei As FRM_LG10_002 = Nothing

        Try
            frmSyosei = New FRM_LG10_002
            If frmSyosei.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ' btnSearch_Click never reads sender or e, so passing Nothing for both is enough to
            ' rerun the search.
            btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            Dim objST As New StackTrace()
            Dim objSF As StackFrame = objST.GetFrame(0)
            Dim strFrameNm As String = String.Concat(objSF.GetMethod().ReflectedType.ToString(), vbCrLf, objSF.GetMethod().Name)
            strErrMsg = String.Concat(ex.Message, vbCrLf, vbCrLf, strFrameNm)
            ' Restores the form's input state and cursor in case the failure left it disabled or
            ' waiting.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Forms shown with ShowDialog are not disposed when they close, so the dialog is
            ' released explicitly here.
            If Not IsNothing(frmSyosei) Then
                frmSyosei.Dispose()
                frmSyosei = Nothing
            End If
        End Try
    End Sub

#End Region

#Region " 実行ボタンクリック "
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim strErrMsg As String = ""

        Try
            ' The log is written before validation, so searches that FncErrCheck rejects are still
            ' recorded.
            AppCommon.FK01_WriteOpeLog("集計", "帳票種別: " & FormTypeCombo.Text _
                         & ", 検査予定月: " & txtKensaYmYoteiFr.Text.Trim & "～" & txtKensaYmYoteiTo.Text.Trim _
                         & ", 検査実施月: " & txtKensaYmZenkaiFr.Text.Trim & "～" & txtKensaYmZenkaiTo.Text.Trim)

            ' The form stays disabled with a wait cursor for the whole search; Finally restores
            ' both on every path, including early Exit Try.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' F10 and F11 are put out of use at the start, and this method never turns them back
            ' on.
            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
            SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

            'エラーチェック
            If FncErrCheck() < 0 Then Exit Try

            '検索結果のクリア
            spdBody.Visible = False

            ' The progress dialog must exist before ReadData and ShowData run, because both set
            ' its bar, count up on it and read CancelClicked.
            m_frmSyori = New FRM_COM09_001(Me _
                              , True _
                              , New String() {"データ取得中", "データ表示中"} _
                              )

            'データ取得・画面表示
            If ReadData() < 0 Then Exit Try
            ' An empty result ends with a message while spdBody stays hidden, so no stale rows
            ' from an earlier search are shown.
            If _dataSet.Tables(0).Rows.Count = 0 Then
                strErrMsg = "集計結果は０件でした。"
                Exit Try
            End If

            ' A failure or cancel inside ShowData also leaves spdBody hidden, because it is made
            ' visible only after ShowData returns 0.
            If ShowData() < 0 Then Exit Try
            Me.spdBody.Visible = True
            ' Selects the top-left cell and scrolls it into view so every new result starts at the
            ' beginning of the sheet.
            Me.spdBody.ActiveSheet.SetActiveCell(0, 0)
            Me.spdBody.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)

            '起動PG前面化
            AppCommon.FK01_FncToTopGamen(Me.Handle, strErrMsg)

            ' On success the dialog is closed and cleared here, so the cleanup in Finally finds
            ' Nothing and skips it.
            m_frmSyori.Close()
            m_frmSyori = Nothing
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Call SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim objST As New StackTrace()
            Dim objSF As StackFrame = objST.GetFrame(0)
            Dim strFrameNm As String = String.Concat(objSF.GetMethod().ReflectedType.ToString(), vbCrLf, objSF.GetMethod().Name)
            strErrMsg = String.Concat(ex.Message, vbCrLf, vbCrLf, strFrameNm)
        Finally
            'コントロール初期化
            Try
                ' On any early exit the progress dialog is still open, so it is closed here;
                ' errors in this cleanup are swallowed so the form is still re-enabled and the
                ' main message still shown.
                If Not IsNothing(m_frmSyori) Then
                    '起動PG前面化
                    AppCommon.FK01_FncToTopGamen(Me.Handle, "")

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            ' The message is shown only after the form has been re-enabled.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "期日（範囲指定）チェック"
    ''' <summary>
    ''' Handles Validated for both From fields: if the matching To field sorts before From as
    ''' trimmed text, To is overwritten with From. With From "202405" and To "202403", To becomes
    ''' "202405"; an empty To also sorts lower and is filled with From, while an empty From never
    ''' changes To.
    ''' </summary>
    Private Sub txtNoukiYmdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKensaYmZenkaiFr.Validated, txtKensaYmYoteiFr.Validated
        Dim ColFrom As MiteRio.Ctl_GcColorDate_NoFormat
        Dim ColTo As MiteRio.Ctl_GcColorDate_NoFormat

        If sender Is Me.txtKensaYmYoteiFr Then
            ColFrom = Me.txtKensaYmYoteiFr
            ColTo = Me.txtKensaYmYoteiTo
        ElseIf sender Is Me.txtKensaYmZenkaiFr Then
            ColFrom = Me.txtKensaYmZenkaiFr
            ColTo = Me.txtKensaYmZenkaiTo
        Else
            ' Any other sender jumps straight to the end without touching a field.
            GoTo JUMP_txtNoukiYmdFr_Validated
        End If

        ' The comparison is on text, so it follows date order only when both fields hold digits of
        ' the same fixed width.
        If Trim(ColTo.Text) < Trim(ColFrom.Text) Then
            ColTo.Text = ColFrom.Text
        End If

JUMP_txtNoukiYmdFr_Validated:
    End Sub
#End Region

#Region "実行チェック"
    Private Function FncErrCheck() As Integer
        Dim strErrMsg As String = ""
        Dim rtnCtl As Integer = -255

        Try

            ' Range checks run only when both ends are filled, and they compare the raw Text
            ' strings.
            If Trim(txtKensaYmYoteiFr.Text) <> "" And Trim(txtKensaYmYoteiTo.Text) <> "" Then
                If txtKensaYmYoteiFr.Text > txtKensaYmYoteiTo.Text Then
                    Me.ActiveControl = Me.txtKensaYmYoteiTo
                    strErrMsg = "検査予定日の範囲指定が不正です"
                    GoTo JUMP_FncErrCheck
                End If
            End If

            If Trim(txtKensaYmZenkaiFr.Text) <> "" And Trim(txtKensaYmZenkaiTo.Text) <> "" Then
                If txtKensaYmZenkaiFr.Text > txtKensaYmZenkaiTo.Text Then
                    Me.ActiveControl = Me.txtKensaYmZenkaiTo
                    strErrMsg = "前回検査日の範囲指定が不正です"
                    GoTo JUMP_FncErrCheck
                End If
            End If

            ' Indices 0 to 3 require a planned-month bound; every other index, including -1 when
            ' nothing is selected, requires a previous-month bound instead.
            If FormTypeCombo.SelectedIndex = 0 Or FormTypeCombo.SelectedIndex = 1 Or FormTypeCombo.SelectedIndex = 2 Or FormTypeCombo.SelectedIndex = 3 Then
                '検査予定リスト
                If Trim(txtKensaYmYoteiFr.Text) = "" And Trim(txtKensaYmYoteiTo.Text) = "" Then
                    ' Moves focus to the field that must be filled before the message is shown.
                    Me.ActiveControl = Me.txtKensaYmYoteiFr
                    strErrMsg = "検査予定リストの場合、検査予定月のどちらかは必ず指定してください "
                    GoTo JUMP_FncErrCheck
                End If
            Else
                '検査実施リスト
                If Trim(txtKensaYmZenkaiFr.Text) = "" And Trim(txtKensaYmZenkaiTo.Text) = "" Then
                    Me.ActiveControl = Me.txtKensaYmZenkaiFr
                    strErrMsg = "検査実施リストの場合、前回実施月のどちらかは必ず指定してください"
                    GoTo JUMP_FncErrCheck
                End If
            End If

            ' Success jumps past the error label; leaving the Try this way still runs Finally,
            ' which finds no message to show.
            rtnCtl = 0
            GoTo JUMP_FncErrCheck_CMP

' Validation failures land here: the form is re-enabled, the message is shown directly and
' strErrMsg is cleared so Finally does not show it a second time, leaving the result at -255.
JUMP_FncErrCheck:
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(strErrMsg, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            strErrMsg = ""
            GoTo JUMP_FncErrCheck_CMP

        Catch ex As Exception
            Dim objST As New StackTrace()
            Dim objSF As StackFrame = objST.GetFrame(0)
            Dim strFrameNm As String = String.Concat(objSF.GetMethod().ReflectedType.ToString(), vbCrLf, objSF.GetMethod().Name)
            strErrMsg = String.Concat(ex.Message, vbCrLf, vbCrLf, strFrameNm)
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

JUMP_FncErrCheck_CMP:
        Return rtnCtl
    End Function

#End Region

#Region "データ取得処理"
    Private Function ReadData() As Integer
        Dim strErrMsg As String = ""
        Dim rtnCtl As Integer = -255

        Try

            ' The old tables are cleared and the old DataSet disposed before GetData fills a fresh
            ' one, so no rows from the previous search remain.
            _dataSet.Tables.Clear()

            ' CdCheck runs on the three code fields before their Text is copied into the
            ' conditions below.
            txtTokskCd.CdCheck()
            txtHinCd.CdCheck()
            txtSoukoCd_Seki.CdCheck()

            ' The report type is stored as the enum cast from the combo index, and ShowData later
            ' uses its integer value as the sheet index.
            m_Joken.Tyohyo = CType(FormTypeCombo.SelectedIndex, MDL_LG10_001.TyohyoSyu)
            m_Joken.SoukoCd_Seki = txtSoukoCd_Seki.Text
            ' An item must be selected in BusinessCombo; with none, reading Tag throws and the
            ' Catch reports it.
            m_Joken.JigyouCd = CStr(BusinessCombo.SelectedItem.Tag)
            m_Joken.KensaYmYoteiFr = Trim(txtKensaYmYoteiFr.Text)
            m_Joken.KensaYmYoteiTo = Trim(txtKensaYmYoteiTo.Text)
            m_Joken.KensaYmZenkaiFr = Trim(txtKensaYmZenkaiFr.Text)
            m_Joken.KensaYmZenkaiTo = Trim(txtKensaYmZenkaiTo.Text)
            m_Joken.TokskCd = Trim(txtTokskCd.Text)
            m_Joken.HinCd = Trim(txtHinCd.Text)
            m_Joken.ChkJyuAri = HasItemCheck.Checked

            m_frmSyori.SetBarValue(3, 0, 0)
            m_frmSyori.SetBarValue(1, 0, 0)

            If _dataSet IsNot Nothing Then
                _dataSet.Dispose()
                _dataSet = Nothing
            End If

            _dataSet = New DataSet
            ' GetData receives strErrMsg by reference, so its message, if any, is shown by this
            ' method's Finally.
            If GetData(_dataSet, strErrMsg) < 0 Then
                Exit Try
            End If

            ' DoEvents lets the progress dialog process a pending click, so a cancel returns -255
            ' with a message even though the data has already been loaded.
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                strErrMsg = "処理を中止しました。"
                Exit Try
            End If
            rtnCtl = 0
            Exit Try

        Catch ex As Exception
            Dim objST As New StackTrace()
            Dim objSF As StackFrame = objST.GetFrame(0)
            Dim strFrameNm As String = String.Concat(objSF.GetMethod().ReflectedType.ToString(), vbCrLf, objSF.GetMethod().Name)
            strErrMsg = String.Concat(ex.Message, vbCrLf, vbCrLf, strFrameNm)
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return rtnCtl
    End Function
#End Region

#Region "画面表示処理"
    Private Function ShowData() As Integer
        Dim strErrMsg As String = ""
        Dim rtnCtl As Integer = -255

        Try
            '検索結果を画面へ表示
            m_frmSyori.SetBarValue(_dataSet.Tables(0).Rows.Count, 0, 0)

            '帳票種別によるスプレッドの開き先の切替え（1～8）
            For iSheet As Integer = 0 To Me.spdBody.Sheets.Count - 1
                ' Only the sheet whose index equals the report type's integer value is shown and
                ' made active; all the others are hidden.
                If iSheet = CInt(m_Joken.Tyohyo) Then
                    Me.spdBody.Sheets(iSheet).Visible = True
                    Me.spdBody.ActiveSheetIndex = iSheet
                Else
                    Me.spdBody.Sheets(iSheet).Visible = False
                End If
            Next

            Dim dt As DataTable = _dataSet.Tables(0)
            With Me.spdBody.ActiveSheet
                ' Setting RowCount to 0 before the new count clears any cell values left from the
                ' previous result.
                .RowCount = 0
                .RowCount = dt.Rows.Count

                ' btnSearch_Click calls this only when the table has rows, so RowCount - 1 is at
                ' least 0 and the ranges are valid.
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                ' Column 7 is right-aligned; it receives JYU_NO in every layout.
                .Cells(0, 7, .RowCount - 1, 7).StyleName = C_STYLENAME_TEXT_RIGHT
            End With

            With Me.spdBody.ActiveSheet
                ' jIdx moves in step with iRow, so each data row lands on the sheet row with the
                ' same index.
                Dim jIdx As Integer = 0
                For iRow As Integer = 0 To dt.Rows.Count - 1
                    Dim dr As DataRow = dt.Rows(iRow)
                    ' Columns 0 to 6 hold the same fields in a different order for each report
                    ' type; the planned and previous inspection dates trade places between the
                    ' planned and previous layouts, while columns 7 to 10 are common to all.
                    Select Case CType(m_Joken.Tyohyo, MDL_LG10_001.TyohyoSyu)
                        Case MDL_LG10_001.TyohyoSyu.TokskHinYotei   '1
                            .Cells(jIdx, 0).Text = dr("TOKSK_CD").ToString
                            .Cells(jIdx, 1).Text = dr("TOKSK_RM").ToString
                            .Cells(jIdx, 2).Text = dr("HIN_CD").ToString
                            .Cells(jIdx, 3).Text = dr("HIN_NM").ToString
                            .Cells(jIdx, 4).Text = dr("KANRI_NO").ToString
                            .Cells(jIdx, 5).Text = Com06_DayFmt(CStr(dr("KENSA_YMD_YOTEI")))
                            .Cells(jIdx, 6).Text = Com06_DayFmt(CStr(dr("KENSA_YMD_ZENKAI")))
                        Case MDL_LG10_001.TyohyoSyu.TokskYotei      '2
                            .Cells(jIdx, 0).Text = dr("TOKSK_CD").ToString
                            .Cells(jIdx, 1).Text = dr("TOKSK_RM").ToString
                            .Cells(jIdx, 2).Text = Com06_DayFmt(CStr(dr("KENSA_YMD_YOTEI")))
                            .Cells(jIdx, 3).Text = dr("HIN_CD").ToString
                            .Cells(jIdx, 4).Text = dr("HIN_NM").ToString
                            .Cells(jIdx, 5).Text = dr("KANRI_NO").ToString
                            .Cells(jIdx, 6).Text = Com06_DayFmt(CStr(dr("KENSA_YMD_ZENKAI")))
                        Case MDL_LG10_001.TyohyoSyu.HinYotei        '3
                            .Cells(jIdx, 0).Text = dr("HIN_CD").ToString
                            .Cells(jIdx, 1).Text = dr("HIN_NM").ToString
                            .Cells(jIdx, 2).Text = dr("KANRI_NO").ToString
                            .Cells(jIdx, 3).Text = Com06_DayFmt(CStr(dr("KENSA_YMD_YOTEI")))
                            .Cells(jIdx, 4).Text = Com06_DayFmt(CStr(dr("KENSA_YMD_ZENKAI")))
                            .Cells(jIdx, 5).Text = dr("TOKSK_CD").ToString
                            .Cells(jIdx, 6).Text = dr("TOKSK_RM").ToString
                        Case MDL_LG10_001.TyohyoSyu.KensaYmdYotei   '4
                            .Cells(jIdx, 0).Text = Com06_DayFmt(CStr(dr("KENSA_YMD_YOTEI")))
                            .Cells(jIdx, 1).Text = dr("HIN_CD").ToString
                            .Cells(jIdx, 2).Text = dr("HIN_NM").ToString
                            .Cells(jIdx, 3).Text = dr("KANRI_NO").ToString
                            .Cells(jIdx, 4).Text = Com06_DayFmt(CStr(dr("KENSA_YMD_ZENKAI")))
                            .Cells(jIdx, 5).Text = dr("TOKSK_CD").ToString
                            .Cells(jIdx, 6).Text = dr("TOKSK_RM").ToString
                        Case MDL_LG10_001.TyohyoSyu.TokskHinZenkai  '5
                            .Cells(jIdx, 0).Text = dr("TOKSK_CD").ToString
                            .Cells(jIdx, 1).Text = dr("TOKSK_RM").ToString
                            .Cells(jIdx, 2).Text = dr("HIN_CD").ToString
                            .Cells(jIdx, 3).Text = dr("HIN_NM").ToString
                            .Cells(jIdx, 4).Text = dr("KANRI_NO").ToString
                            .Cells(jIdx, 5).Text = Com06_DayFmt(CStr(dr("KENSA_YMD_ZENKAI")))
                            .Cells(jIdx, 6).Text = Com06_DayFmt(CStr(dr("KENSA_YMD_YOTEI")))
                        Case MDL_LG10_001.TyohyoSyu.TokskZenkai     '6
                            .Cells(jIdx, 0).Text = dr("TOKSK_CD").ToString
                            .Cells(jIdx, 1).Text = dr("TOKSK_RM").ToString
                            .Cells(jIdx, 2).Text = Com06_DayFmt(CStr(dr("KENSA_YMD_ZENKAI")))
                            .Cells(jIdx, 3).Text = dr("HIN_CD").ToString
                            .Cells(jIdx, 4).Text = dr("HIN_NM").ToString
                            .Cells(jIdx, 5).Text = dr("KANRI_NO").ToString
                            .Cells(jIdx, 6).Text = Com06_DayFmt(CStr(dr("KENSA_YMD_YOTEI")))
                        Case MDL_LG10_001.TyohyoSyu.HinZenkai       '7
                            .Cells(jIdx, 0).Text = dr("HIN_CD").ToString
                            .Cells(jIdx, 1).Text = dr("HIN_NM").ToString
                            .Cells(jIdx, 2).Text = dr("KANRI_NO").ToString
                            .Cells(jIdx, 3).Text = Com06_DayFmt(CStr(dr("KENSA_YMD_ZENKAI")))
                            .Cells(jIdx, 4).Text = Com06_DayFmt(CStr(dr("KENSA_YMD_YOTEI")))
                            .Cells(jIdx, 5).Text = dr("TOKSK_CD").ToString
                            .Cells(jIdx, 6).Text = dr("TOKSK_RM").ToString
                        Case MDL_LG10_001.TyohyoSyu.KensaYmdZenkai  '8
                            .Cells(jIdx, 0).Text = Com06_DayFmt(CStr(dr("KENSA_YMD_ZENKAI")))
                            .Cells(jIdx, 1).Text = dr("HIN_CD").ToString
                            .Cells(jIdx, 2).Text = dr("HIN_NM").ToString
                            .Cells(jIdx, 3).Text = dr("KANRI_NO").ToString
                            .Cells(jIdx, 4).Text = Com06_DayFmt(CStr(dr("KENSA_YMD_YOTEI")))
                            .Cells(jIdx, 5).Text = dr("TOKSK_CD").ToString
                            .Cells(jIdx, 6).Text = dr("TOKSK_RM").ToString
                    End Select
                    .Cells(jIdx, 7).Text = dr("JYU_NO").ToString
                    .Cells(jIdx, 8).Text = dr("GENBA_NM1").ToString
                    .Cells(jIdx, 9).Text = Com06_DayFmt(CStr(dr("HAIT_YMD")))
                    ' A HENK_YMD of "99991231" is shown as a blank cell; any other value is
                    ' formatted as a date.
                    If CStr(dr("HENK_YMD")) = "99991231" Then
                        .Cells(jIdx, 10).Text = ""
                    Else
                        .Cells(jIdx, 10).Text = Com06_DayFmt(CStr(dr("HENK_YMD")))
                    End If

                    jIdx += 1
                    ' Progress and a cancel check happen once per row; a cancel leaves the sheet
                    ' partly filled and returns -255 with a message.
                    m_frmSyori.CountUp(1)
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked = True Then
                        strErrMsg = "処理を中止しました。"
                        Exit Try
                    End If

                Next

            End With

            ' The display mode is switched here as well as in btnSearch_Click once this method has
            ' returned.
            Call SubChangeMode(MyMode.Hyoji)
            rtnCtl = 0
            Exit Try

        Catch ex As Exception
            Dim objST As New StackTrace()
            Dim objSF As StackFrame = objST.GetFrame(0)
            Dim strFrameNm As String = String.Concat(objSF.GetMethod().ReflectedType.ToString(), vbCrLf, objSF.GetMethod().Name)
            strErrMsg = String.Concat(ex.Message, vbCrLf, vbCrLf, strFrameNm)
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return rtnCtl
    End Function
#End Region

End Class
