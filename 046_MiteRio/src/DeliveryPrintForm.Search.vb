' Runs the delivery-slip print screen: its load and close, the F1 key, grid setup, the
' detail-settings dialog and the search. On load, the mode string in gstrAddParam(2) decides the
' path. In an immediate-slip mode the form runs hidden: it searches, may offer an
' electronic-ledger upload through SubF7Syori, prints through SubF10Syori when m_PriSkipFl is 0,
' then closes. Otherwise it opens in Init mode. A search checks the input ranges with FncErrCheck,
' copies the screen conditions into the shared m_Joken, loads data with ReadData, can filter
' m_dtDenpyo by report-user lookup, and shows rows with ShowData; its Finally always re-enables
' the form and closes the progress form.
Option Explicit On

Partial Public Class DeliveryPrintForm
    Inherits CommonBaseForm

    ' F7で印刷をスキップ

#Region "フォームロード"
    Private Sub FRM_DL11_001_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strMsg As String = ""

        Try

            ' A negative result ends the load early. Return inside Try still runs Finally, so any
            ' message FK01_UpdateActivePG put into strMsg is shown and the form switches to
            ' InitErr.
            If ParameterDefaults.FK01_UpdateActivePG(ParameterDefaults.gstrPgID, Me.Handle, strMsg) < 0 Then Return

            ''画面項目設定
            Call ControlDefs.SetShortcuts(Me, GcShortcut1)

            ' Length > 3 makes sure indexes 2 and 3 exist. In this mode the form runs headless. It
            ' switches to InitErr and hides itself. It sets m_sokuden so btnSearch_Click skips the
            ' zero-row message and the bring-to-top call.
            If ParameterDefaults.gstrAddParam.Length > 3 AndAlso _
                (ParameterDefaults.gstrAddParam(2) = "受注即伝") Then
                SubChangeMode(MyMode.InitErr) '外部から即伝時などのモード
                m_sokuden = True
                Me.Visible = False
                ' A non-numeric order number becomes 0. In btnSearch_Click a nonzero
                ' SokudenJDataNo causes every row to be selected. For example, "123" gives 123 and
                ' "abc" gives 0.
                If IsNumeric(ParameterDefaults.gstrAddParam(3)) Then
                    '受注データ№
                    m_Joken.SokudenJDataNo = CInt(ParameterDefaults.gstrAddParam(3))
                Else
                    m_Joken.SokudenJDataNo = 0
                End If

                rdoHakkoAll.Checked = True
                'すべて
                Dim blnReport As Boolean
                ' The user's preview choice is saved and restored after printing. SokudenPreviewOn
                ' therefore applies only to this run, and FormClosing writes back the user's own
                ' setting.
                blnReport = chkPreview.Checked
                If m_Joken.SokudenPreviewOn Then
                    chkPreview.Checked = True
                Else
                    chkPreview.Checked = False
                End If

                ' The search runs synchronously with a null sender and args. It fills m_dtDenpyo,
                ' which the upload and print steps below read.
                btnSearch_Click(Nothing, Nothing)


                ' The upload is offered only when rows were found and the report option is Ari.
                ' Otherwise m_PriSkipFl is left unchanged and printing depends on its current
                ' value.
                If m_dtDenpyo.Rows.Count > 0 AndAlso ParameterDefaults.gunyWEB_REPORT_OPTION = AppDefinitions.genmWebReportOption.Ari Then
                    Dim intRet As Integer
                    ' A nonzero connect result shows a warning and skips the upload. Printing
                    ' still goes ahead, decided by m_PriSkipFl.
                    intRet = MDL_FK30_WebReport.ConnectToWebReportDB(strMsg)
                    If intRet <> 0 Then
                        'DB接続に失敗したらスキップ
                        MessageBox.Show("WebReportデータベースに接続できません。" & vbNewLine & _
                                            "アップロード処理はスキップします。", C_XLS_SHEET_NM_NOHIN, _
                                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        ' The report user is looked up from the first row's WR_USER_NAME only. The
                        ' prompts below run only when the lookup returns 0.
                        intRet = MDL_FK30_WebReport.GetWRUser(CStr(m_dtDenpyo.Rows(0).Item("WR_USER_NAME")).Trim, strMsg)
                        If intRet = 0 Then
                            ' The prompts appear only when at least one of the four immediate-slip
                            ' upload flags is on. With all four off, m_PriSkipFl is set to 0 and
                            ' printing is forced.
                            If (m_Joken.WrOn_Nouhin_Sd Or m_Joken.WrOn_NouhinHikae_Sd Or m_Joken.WrOn_Seikyu_Sd Or m_Joken.WrOn_2ren_Sd) = True Then
                                If MessageBox.Show("電子帳簿「納品書」関連をアップロードしますか？", _
                                                       C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.YesNo, _
                                                       MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                                    '電子帳簿「納品書」関連アップロード実行
                                    SubF7Syori()
                                Else
                                    ' This question is asked only after the user declines the
                                    ' upload. Answering No (the default, Button2) sets m_PriSkipFl
                                    ' to 1. Choosing the upload instead leaves m_PriSkipFl as
                                    ' SubF7Syori or earlier code left it.
                                    If MessageBox.Show("続けて印刷処理を行いますか？？", _
                                                       C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.YesNo, _
                                                       MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                                        m_PriSkipFl = 1 '納品書印刷スキップ
                                    Else
                                        m_PriSkipFl = 0 '通常無条件印刷
                                    End If
                                End If
                            Else
                                m_PriSkipFl = 0 '通常無条件印刷
                            End If
                        End If
                    End If

                End If

                ' Printing runs only when m_PriSkipFl is 0; a value of 1 means the user chose to
                ' skip it.
                If m_PriSkipFl = 0 Then SubF10Syori()

                chkPreview.Checked = blnReport


                ' Closing triggers FormClosing, which logs the exit and saves the window geometry
                ' and the restored preview flag.
                Me.Close()

                ' 追加↓↓20160517
            ElseIf ParameterDefaults.gstrAddParam.Length > 3 AndAlso _
             (ParameterDefaults.gstrAddParam(2) = "売上即伝") Then

                SubChangeMode(MyMode.InitErr) '外部から即伝時などのモード
                m_sokuden = True
                Me.Visible = False
                ' This mode follows the same headless flow as the order branch, but the number is
                ' stored as a string in DataNo. A non-numeric value becomes an empty string rather
                ' than 0.
                If IsNumeric(ParameterDefaults.gstrAddParam(3)) Then
                    m_Joken.DataNo = ParameterDefaults.gstrAddParam(3)
                Else
                    m_Joken.DataNo = ""
                End If

                rdoHakkoAll.Checked = True
                'すべて
                Dim blnReport As Boolean
                blnReport = chkPreview.Checked
                If m_Joken.SokudenPreviewOn Then
                    chkPreview.Checked = True
                Else
                    chkPreview.Checked = False
                End If

                btnSearch_Click(Nothing, Nothing)

                ' The upload and print decisions here match the order branch step for step.
                If m_dtDenpyo.Rows.Count > 0 AndAlso ParameterDefaults.gunyWEB_REPORT_OPTION = AppDefinitions.genmWebReportOption.Ari Then
                    Dim intRet As Integer
                    intRet = MDL_FK30_WebReport.ConnectToWebReportDB(strMsg)
                    If intRet <> 0 Then
                        'DB接続に失敗したらスキップ
                        MessageBox.Show("WebReportデータベースに接続できません。" & vbNewLine & _
                                            "アップロード処理はスキップします。", C_XLS_SHEET_NM_NOHIN, _
                                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        intRet = MDL_FK30_WebReport.GetWRUser(CStr(m_dtDenpyo.Rows(0).Item("WR_USER_NAME")).Trim, strMsg)
                        If intRet = 0 Then
                            If (m_Joken.WrOn_Nouhin_Sd Or m_Joken.WrOn_NouhinHikae_Sd Or m_Joken.WrOn_Seikyu_Sd Or m_Joken.WrOn_2ren_Sd) = True Then
                                If MessageBox.Show("電子帳簿「納品書」関連をアップロードしますか？", _
                                                       C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.YesNo, _
                                                       MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                                    '電子帳簿「納品書」関連アップロード実行
                                    SubF7Syori()
                                Else
                                    If MessageBox.Show("続けて印刷処理を行いますか？？", _
                                                       C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.YesNo, _
                                                       MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                                        m_PriSkipFl = 1 '納品書印刷スキップ
                                    Else
                                        m_PriSkipFl = 0 '通常無条件印刷
                                    End If
                                End If
                            Else
                                m_PriSkipFl = 0 '通常無条件印刷
                            End If
                        End If
                    End If

                End If

                If m_PriSkipFl = 0 Then SubF10Syori()


                chkPreview.Checked = blnReport
                Me.Close()

                ' 追加↑↑20160517

            ElseIf ParameterDefaults.gstrAddParam.Length > 2 AndAlso _
                 (ParameterDefaults.gstrAddParam(2) = "一括出荷即伝") Then

                ' In bulk-shipment mode, parameter 3 is stored as SokudenMark. A non-empty mark
                ' makes btnSearch_Click select every row.
                SubChangeMode(MyMode.InitErr) '外部から即伝時などのモード
                m_sokuden = True
                Me.Visible = False

                MDL_DL11_Main.m_Joken.SokudenMark = ParameterDefaults.gstrAddParam(3)
                rdoHakkoAll.Checked = True
                'すべて
                Dim blnReport As Boolean
                blnReport = chkPreview.Checked
                If m_Joken.SokudenPreviewOn Then
                    chkPreview.Checked = True
                Else
                    chkPreview.Checked = False
                End If
                btnSearch_Click(Nothing, Nothing)

                ' Here the upload question is asked without first connecting or looking up the
                ' report user. This branch does not assign m_PriSkipFl, so printing follows its
                ' existing value.
                If m_dtDenpyo.Rows.Count > 0 AndAlso ParameterDefaults.gunyWEB_REPORT_OPTION = AppDefinitions.genmWebReportOption.Ari Then
                    If MessageBox.Show("電子帳簿「納品書」関連をアップロードしますか？", _
                                           C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.YesNo, _
                                           MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                        '電子帳簿「納品書」関連アップロード実行
                        SubF7Syori()
                    End If
                End If

                If m_PriSkipFl = 0 Then SubF10Syori()
                chkPreview.Checked = blnReport

                Me.Close()
            Else
                ' Any other parameter set opens the form for normal interactive use.
                SubChangeMode(MyMode.Init)
            End If

        Catch ex As Exception

            Dim objST As New StackTrace()
            ' The message holds the exception text plus the declaring type and name of the method
            ' at stack frame 0. The trace is built inside this handler, so that method is this
            ' handler.
            strMsg = ex.Message & vbCrLf & vbCrLf & objST.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & objST.GetFrame(0).GetMethod.Name

        Finally
            ' A non-empty strMsg, whether from the Catch or from a called routine, is shown and
            ' puts the form into InitErr.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Logs the exit, then saves window state, size, position and the preview checkbox to the
    ''' program ini file, in a section named after the form. WriteIni is called last.
    ''' </summary>
    Private Sub FRM_DL11_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Call ParameterDefaults.FK01_WriteOpeLog("終了", "")

        ' WindowState is stored as its integer enum value; for example, Maximized is written as
        ' "2".
        Call IniFileWriter.Com05_IniSet(ParameterDefaults.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(WindowState)))
        Call IniFileWriter.Com05_IniSet(ParameterDefaults.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Call IniFileWriter.Com05_IniSet(ParameterDefaults.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Call IniFileWriter.Com05_IniSet(ParameterDefaults.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Call IniFileWriter.Com05_IniSet(ParameterDefaults.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

        ' The preview checkbox is saved as "1" when checked and "0" when not.
        If chkPreview.Checked = True Then
            IniFileWriter.Com05_IniSet(ParameterDefaults.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            IniFileWriter.Com05_IniSet(ParameterDefaults.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

        ''iniファイルへの書き込み
        Call WriteIni()

    End Sub

#End Region

#Region "キーダウン"
    ''' <summary>
    ''' F1 runs the search. Keys are ignored while a custom dropdown is open, so the dropdown keeps
    ''' them. They are also ignored while the form is disabled during a search.
    ''' </summary>
    Private Sub FRM_DL11_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If ControlDefs.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub


        If Me.Enabled = True Then

            'ファンクションキー
            Select Case e.KeyCode
                Case Keys.F1
                    e.Handled = True
                    Call btnSearch_Click(Nothing, Nothing)
            End Select
        End If
    End Sub
#End Region

#Region "スプレッドの初期設定"
    ''' <summary>
    ''' Returns 0 on success and -255 on any failure. Each named-style step leaves through Exit
    ''' Function as soon as its helper returns nonzero, and Finally then shows whatever strMsg
    ''' holds.
    ''' </summary>
    Private Function SetSpdDefine() As Integer

        Dim strMsg As String = ""
        SetSpdDefine = -255

        Try

            '罫線
            spdBody.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Bottom
            SpdComm.SetFocusIndicator(spdBody)
            SpdComm.ChangeInputmap(spdBody)

            '列ヘッダボタン
            spdBody_Sheet1.Columns.Default.Resizable = True

            spdBody_Sheet1.Rows.Default.Resizable = False

            '固定
            spdBody_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ExtendedSelect
            ' The first two columns stay fixed during horizontal scrolling. ExtendedSelect lets
            ' several rows be selected at once.
            spdBody_Sheet1.FrozenColumnCount = 2

            'NO列
            spdBody_Sheet1.RowHeader.Visible = False

            'TEXTスタイル
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT, strMsg) <> 0 Then Exit Function

            '数字(右寄せ)スタイル
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_RIGHT, strMsg, , True, FarPoint.Win.Spread.CellHorizontalAlignment.Right) <> 0 Then Exit Function

            '文字列(中央)スタイル
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_CENTER, strMsg, , True, FarPoint.Win.Spread.CellHorizontalAlignment.Center) <> 0 Then Exit Function

            '通貨スタイル
            If SpdComm.AddNamedStyle_Currency(spdBody, C_STYLENAME_CURRENCY, , , , , strMsg, , , , , , FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then Exit Function

            SetSpdDefine = 0

        Catch ex As Exception

            Dim objST As New StackTrace()
            strMsg = ex.Message & vbCrLf & vbCrLf & objST.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & objST.GetFrame(0).GetMethod.Name
        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function
#End Region

#Region "詳細"
    ''' <summary>
    ''' Opens the settings dialog modally. Only an OK result re-runs the search, so the grid
    ''' reflects the new settings. Finally disposes the dialog even after Exit Sub or an exception.
    ''' </summary>
    Private Sub btnSyosai_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSyosai.Click

        Dim strMsg As String = ""

        Dim frm As DeliverySlipSettingsForm = Nothing

        Try

            frm = New DeliverySlipSettingsForm()
            If frm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

            '再表示
            Call btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception

            Dim objST As New StackTrace()
            strMsg = ex.Message & vbCrLf & vbCrLf & objST.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & objST.GetFrame(0).GetMethod.Name
            Me.Enabled = True
            Me.Cursor = Cursors.Default


        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If frm IsNot Nothing Then
                frm.Dispose()
                frm = Nothing
            End If

        End Try
    End Sub
#End Region

#Region "検索"
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        Dim strMsg As String = ""

        Try

            ' The form stays disabled for the whole search. Every early exit uses Exit Try, so
            ' Finally re-enables the form, resets the cursor and closes the progress form.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor


            Panel2.Visible = False

            Dim intRet As Integer

            'ログ書き込み
            Dim strHakkoKbn As String = ""
            ' Select Case True takes the first checked radio button. When neither "issued" nor
            ' "all" is checked, the log records "unissued".
            Select Case True
                Case rdoHakkoAlready.Checked : strHakkoKbn = "発行済"
                Case rdoHakkoAll.Checked : strHakkoKbn = "全て"
                Case Else : strHakkoKbn = "未発行"
            End Select
            Call ParameterDefaults.FK01_WriteOpeLog("検索", _
                                       "発行区分: " & strHakkoKbn & _
                                       ", 更新日: " & txtChgYmdFr.Text & " ～ " & txtChgYmdTo.Text & _
                                       ", 得意先コード: " & txtTokskCd.Text)

            '画面入力チェック
            intRet = FncErrCheck()
            ' FncErrCheck has already shown its own message when it returns -255, so no message is
            ' set here.
            If intRet < 0 Then
                Exit Try
            End If

            spdBody.Visible = False
            ' One progress form is created per search, with two stage captions. It is set back to
            ' Nothing after each close, so the next search makes a new one.
            If m_frmSyori Is Nothing Then
                m_frmSyori = New ProgressForm(Me, True, New String() {"データ取得中", "データ表示中"})
                m_frmSyori.SetBarValue(1)
            End If

            'データ読込
            intRet = ReadData()
            If intRet < 0 Then
                Exit Try
            End If

            If ParameterDefaults.gunyWEB_REPORT_OPTION = AppDefinitions.genmWebReportOption.Ari AndAlso chkWRRenkei.Checked Then
                ' With report linking on, the loaded rows are copied and the table emptied. Only
                ' rows whose user lookup passes are imported back. For example, three rows with
                ' lookups returning 0, 15 and 0 leave two rows.
                Dim tmpTableCopy As System.Data.DataTable = m_dtDenpyo.Copy

                m_dtDenpyo.Clear()

                'DB接続に失敗したらスキップ
                intRet = MDL_FK30_WebReport.ConnectToWebReportDB(strMsg)
                ' If the connection fails, m_dtDenpyo stays empty and the connect message in
                ' strMsg is shown by Finally.
                If intRet <> 0 Then
                    Exit Try
                End If

                For i As Integer = 0 To tmpTableCopy.Rows.Count - 1
                    intRet = MDL_FK30_WebReport.GetWRUser(CStr(tmpTableCopy.Rows(i).Item("WR_USER_NAME")), strMsg)
                    ' A result of 15 drops the row and moves on. A negative result ends the whole
                    ' search, leaving the table only partly rebuilt. Any other result keeps the
                    ' row.
                    If intRet = 15 Then
                        Continue For
                    ElseIf intRet < 0 Then
                        Exit Try
                    Else
                        m_dtDenpyo.ImportRow(tmpTableCopy.Rows(i))
                    End If
                Next
            End If

            ' With no rows in immediate-slip mode, the search ends silently, so the caller skips
            ' the upload and print. Interactively, it shows a zero-count message and focuses the
            ' checked issue-status radio button.
            If m_dtDenpyo.Rows.Count < 1 Then
                If m_sokuden = True Then
                    Exit Try
                Else
                    strMsg = "集計結果は０件でした。"
                End If
                Select Case True
                    Case rdoHakkoAlready.Checked : Me.ActiveControl = rdoHakkoAlready
                    Case rdoHakkoAll.Checked : Me.ActiveControl = rdoHakkoAll
                    Case Else : Me.ActiveControl = rdoHakkoYet
                End Select
                Exit Try
            End If
            If m_dtDenpyo.Rows.Count <> 0 Then
                ' The count is shown with a thousands separator; for example, 1234 rows display as
                ' "1,234 件".
                lblDataCnt.Text = m_dtDenpyo.Rows.Count.ToString("#,##0 件")
                If m_frmSyori IsNot Nothing Then '0517追加
                    m_frmSyori.SetBarValue(m_dtDenpyo.Rows.Count)
                End If '0517追加
                intRet = ShowData()
                If intRet < 0 Then
                    Exit Try
                End If
                spdBody.Visible = True

                ' The active cell is first set to column 1 and scrolled to the top-left, then
                ' moved back to column 0 with Nearest. This scrolls the grid fully to its top-left
                ' corner with the cursor on the first cell.
                spdBody.ActiveSheet.SetActiveCell(0, 1)
                spdBody.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                spdBody.ActiveSheet.SetActiveCell(0, 0)
                spdBody.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
            End If



            ' On success the progress form is closed here and set to Nothing, so Finally skips it.
            ' The window is brought to the top only in interactive use.
            If m_frmSyori IsNot Nothing Then
                If m_sokuden = True Then
                Else
                    'ウィンドウを最上位に
                    Call ParameterDefaults.FK01_FncToTopGamen(Me.Handle, strMsg)
                End If

                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            ' Every row is selected when showing unissued slips, or when an immediate-slip call
            ' supplied an order number or shipment mark. Otherwise only row 0, columns 0 to 7, is
            ' selected: one row by eight columns.
            If rdoHakkoYet.Checked = True OrElse _
                m_Joken.SokudenJDataNo <> 0 OrElse _
                m_Joken.SokudenMark <> "" Then
                btnAllChoose_Click(Nothing, Nothing)
            Else
                spdBody.ActiveSheet.AddSelection(0, 0, _
                                    1, 8)
            End If

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' Hyoji mode is set only after a complete search; every early exit skips it.
            SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception

            Dim objST As New StackTrace()
            strMsg = ex.Message & vbCrLf & vbCrLf & objST.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & objST.GetFrame(0).GetMethod.Name

        Finally

            ' Closing the progress form here covers the early exits. Errors from the close are
            ' swallowed so the re-enable steps after it still run.
            Try

                If m_frmSyori IsNot Nothing Then

                    If m_sokuden = True Then
                    Else
                        'ウィンドウを最上位に
                        Call ParameterDefaults.FK01_FncToTopGamen(Me.Handle)
                    End If

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
                '特にキャッチする処理は無い
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Returns 0 when all four from/to ranges are in order. On a bad range it focuses the To box,
    ''' shows a message and returns -255. Each range is checked only when both ends are non-blank.
    ''' </summary>
    Private Function FncErrCheck() As Integer

        Dim strMsg As String = ""
        FncErrCheck = -255

        Try


            '配達日
            If Trim(txtHaitYmdFr.Text) <> "" And Trim(txtHaitYmdTo.Text) <> "" Then
                ' Dates are compared as text, which matches their real order only when both ends
                ' use the same fixed-width format.
                If txtHaitYmdFr.Text > txtHaitYmdTo.Text Then
                    Me.ActiveControl = txtHaitYmdTo
                    MessageBox.Show("配達日の範囲指定が不正です", C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If
            '更新日付
            If Trim(txtChgYmdFr.Text) <> "" And Trim(txtChgYmdTo.Text) <> "" Then
                If txtChgYmdFr.Text > txtChgYmdTo.Text Then
                    Me.ActiveControl = txtChgYmdTo
                    MessageBox.Show("更新日の範囲指定が不正です", C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If

            '売上番号
            If Trim(txtDenNoFr.Text) <> "" And Trim(txtDenNoTo.Text) <> "" Then
                ' Slip numbers are compared as integers, so 9 sorts before 10, unlike a text
                ' compare. If CInt throws, Catch turns it into a message and the result stays
                ' -255.
                If CInt(txtDenNoFr.Text) > CInt(txtDenNoTo.Text) Then
                    Me.ActiveControl = txtDenNoTo
                    MessageBox.Show("売上Noの範囲指定が不正です", C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If

            '売上日
            If Trim(txtDenYmdFr.Text) <> "" And Trim(txtDenYmdTo.Text) <> "" Then
                If txtDenYmdFr.Text > txtDenYmdTo.Text Then
                    Me.ActiveControl = txtDenYmdTo
                    MessageBox.Show("売上日の範囲指定が不正です", C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If
            FncErrCheck = 0

        Catch ex As Exception

            Dim objST As New StackTrace()
            strMsg = ex.Message & vbCrLf & vbCrLf & objST.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & objST.GetFrame(0).GetMethod.Name


        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

    End Function

    ''' <summary>
    ''' Copies the screen conditions into the shared m_Joken and replaces _dataSet with a new
    ''' DataSet filled by SlipDataAccess.GetData_Denpyo. Returns 0 on success and -255 on failure or
    ''' cancel.
    ''' </summary>
    Private Function ReadData() As Integer

        Dim strMsg As String = ""
        ReadData = -255

        Try

            ' If no radio button is checked, HakkoKbn keeps its previous value.
            Select Case True
                Case rdoHakkoAll.Checked : m_Joken.HakkoKbn = SlipDataAccess.IssueStatus.All
                Case rdoHakkoYet.Checked : m_Joken.HakkoKbn = SlipDataAccess.IssueStatus.Yet
                Case rdoHakkoAlready.Checked : m_Joken.HakkoKbn = SlipDataAccess.IssueStatus.Already

            End Select

            m_Joken.HaitYmdFr = txtHaitYmdFr.Text.Trim
            m_Joken.HaitYmdTo = txtHaitYmdTo.Text.Trim
            ' CdCheck runs before the text is read, so m_Joken receives the customer code as it
            ' stands after the check.
            txtTokskCd.CdCheck()
            m_Joken.TokskCd = txtTokskCd.Text.Trim
            m_Joken.GenbaNm_Like = txtGenbaNm.Text.Trim
            m_Joken.ChgYmdFr = txtChgYmdFr.Text.Trim
            m_Joken.ChgYmdTo = txtChgYmdTo.Text.Trim
            m_Joken.DenNoFr = txtDenNoFr.Text.Trim
            m_Joken.DenNoTo = txtDenNoTo.Text.Trim
            m_Joken.DenYmdFr = txtDenYmdFr.Text.Trim
            m_Joken.DenYmdTo = txtDenYmdTo.Text.Trim
            m_Joken.JigyouCd = CStr(_cboBusiness.SelectedItem.Tag).Trim

            m_Joken.WRRenkeiOnly = chkWRRenkei.Checked

            If m_frmSyori IsNot Nothing Then
                m_frmSyori.SetBarValue(1)
            End If


            ' The previous DataSet is disposed and replaced, so each search starts from an empty
            ' set.
            If _dataSet IsNot Nothing Then
                _dataSet.Dispose()
                _dataSet = Nothing
            End If
            _dataSet = New DataSet


            Dim intRet As Integer

            'データ取得
            intRet = SlipDataAccess.GetData_Denpyo(_dataSet, strMsg)
            If intRet < 0 Then
                Exit Try
            End If

            If m_frmSyori IsNot Nothing Then
                m_frmSyori.CountUp()

                ' DoEvents lets the progress form handle a click on its cancel button. A cancel
                ' sets a message and leaves the result at -255.
                Application.DoEvents()

                If m_frmSyori.CancelClicked = True Then '中止が押されたか、チェック
                    strMsg = "処理を中止しました。"
                    Exit Try
                End If
            End If

            ReadData = 0

        Catch ex As Exception

            Dim objST As New StackTrace()
            strMsg = ex.Message & vbCrLf & vbCrLf & objST.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & objST.GetFrame(0).GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

    End Function

#End Region


End Class
