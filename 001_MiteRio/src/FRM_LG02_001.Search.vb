' Runs the search-and-display side of the incoming/outgoing shipment schedule form. Load, closing
' and F1 handling sit around btnSearch_Click. That handler validates the conditions with
' FncErrCheck, fetches rows with ReadData into m_allData, and draws them with ShowData. The
' progress form in MDL_LG02_Main.m_frmSyori is shared by all three steps and can cancel them.
' Every method reports errors by building strErr and showing it in its Finally block. The
' functions return 0 on success and -255 otherwise, so callers only test for a negative result.
Imports FarPoint.Win.Spread
Imports MiteRio.SpdComm

Partial Public Class FRM_LG02_001
    Inherits FRM_COM01_001

    '定数

#Region "画面イベント"
    ''' <summary>
    ''' If registering the active program fails, the handler leaves without setting any mode. On
    ''' success it wires shortcuts for the three named list controls and switches to Init mode.
    ''' </summary>
    Private Sub FRM_LG02_001_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Dim strErr As String = ""
        Try
            ' 他で開かれている時に開けないが、時間が立つと開ける時があるので再度画面に設定
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErr) < 0 Then Exit Sub

            SetShortcuts(Me, Me.GcShortcut1, New String() {"txtItiranTime", "cboItiranUnsoTanto", "txtItiranMemo"}, True)
            SubChangeMode(MyMode.Init)


        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names the class
            ' and method where the exception was caught.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Finally runs on both the normal and the exception path, so InitErr mode is set only
            ' when an error message was produced.
            If strErr <> "" Then
                MessageBox.Show(strErr, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Everything is written through Com05_IniSet to the program's own ini path, under a section
    ''' named after the form. WriteIni is called last, after these keys are set.
    ''' </summary>
    Private Sub FRM_LG02_001_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FK01_WriteOpeLog("終了", "")

        ' 画面の大きさ、位置を記録する
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

        ' プレビューの値を記録する
        If Me.chkPreview.Checked = True Then
            ' Checkbox states are saved as "1" or "0" rather than as Boolean text.
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

        If Me.chkPrintHaisoOnly.Checked = True Then
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "PrintHaisoOnly", "1")
        Else
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "PrintHaisoOnly", "0")
        End If

        WriteIni()

    End Sub
    Private Sub FRM_LG02_001_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' F1 is ignored while a custom control's dropdown is open or while the form is disabled.
        ' btnSearch_Click disables the form during a search, so this stops F1 from starting a
        ' second search.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.F1
                ' Handled is set before the search runs so the key is not processed further.
                e.Handled = True
                btnSearch_Click(Nothing, Nothing)
        End Select
    End Sub

#End Region

#Region "SPREAD定義フォーマット"
    'SPREAD定義
    Private Function SetSpdDefine() As Integer

        Dim strErr As String = ""
        ' rtn stays -255 unless every step up to the end of the Try succeeds.
        Dim rtn As Integer = -255


        Try

            '各種設定
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always  'シートタブの表示有無
            spd1.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Top   'シートタブの配置
            SetFocusIndicator(spd1)
            ' An empty key array is passed, which removes the space-key mapping from the grid.
            ChangeInputmap(spd1, New Keys() {})                        ' スペースキー削除
            spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            ' Each sheet in spd1 gets the same reference style, operation mode and hidden row
            ' header, so sheets added to the designer pick these up too.
            For i As Integer = 0 To spd1.Sheets.Count - 1

                With spd1.Sheets(i)
                    .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1               '行列番号をR1C1方式に
                    .OperationMode = OperationMode.Normal                '操作モード　ＳＩＮＧＬＥ：１行ずつ　ＭＯＵＬＴＩ：複数行
                    .RowHeader.Visible = False
                End With
            Next i

            ' スタイル設定
            If SpdComm.AddNamedStyle_CheckBox(spd1, C_STYLENAME_DELCHK, strErr, False, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then GoTo EXT
            ' When a style helper returns nonzero, GoTo EXT leaves rtn at -255. Finally still runs
            ' on that jump, so any text the helper put in strErr is shown. These named styles are
            ' the ones ShowData assigns to cells.
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, strErr, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center, "") <> 0 Then GoTo EXT
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, strErr, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, "") <> 0 Then GoTo EXT
            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_CENTER, strErr, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center, "") <> 0 Then GoTo EXT
            ' Quantities use the SUR style, with a range of plus or minus 9999999 and
            ' gKetaSUR_SYOSU_DISP decimal places.
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999.0, 9999999.0, True, strErr, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then GoTo EXT

            ' 画面初期表示設定
            Me.spd1_Sheet1.Columns(enmCol.HenkoFlg).Visible = False
            ' These hidden columns carry the row keys and codes that ShowData writes for each data
            ' row. The user does not see them.
            Me.spd1_Sheet1.Columns(enmCol.JDataNo).Visible = False
            Me.spd1_Sheet1.Columns(enmCol.JMeiSeq).Visible = False
            Me.spd1_Sheet1.Columns(enmCol.OutIn).Visible = False
            Me.spd1_Sheet1.Columns(enmCol.Ymd).Visible = False
            Me.spd1_Sheet1.Columns(enmCol.UnsoTanCd).Visible = False
            ' The Kikaku column header takes its caption from gstrKIKAKU_TITLE at run time.
            Me.spd1_Sheet1.Columns(enmCol.Kikaku).Label = gstrKIKAKU_TITLE

            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

EXT:
        Return rtn

    End Function

#End Region
#Region "詳細ボタンクリック"
    Private Sub btnSyosai_Click(sender As Object, e As System.EventArgs) Handles btnSyosai.Click
        Dim strErr As String = ""
        Dim frmSubItiranListInput As FRM_LG02_002 = Nothing


        Try
            frmSubItiranListInput = New FRM_LG02_002
            ' Only an OK result from the modal detail form re-runs the search. Any other result
            ' leaves the grid as it is.
            Select Case frmSubItiranListInput.ShowDialog(Me)
                Case Windows.Forms.DialogResult.OK
                    btnSearch_Click(Nothing, Nothing)
            End Select


        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            ' Enabled and Cursor are restored here in case an exception left the form locked.
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' The dialog is disposed in Finally, so it is released whether it closed normally or
            ' threw.
            If frmSubItiranListInput IsNot Nothing Then
                frmSubItiranListInput.Dispose()
                frmSubItiranListInput = Nothing
            End If
        End Try
    End Sub

#End Region

#Region "データ取得表示"
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click

        Dim strErr As String = ""

        Try
            ' The cell editor is hidden first, so any edit in progress is finished before btnF5's
            ' state is read.
            HideEditor(True)

            ' An enabled F5 button means there are unsaved edits. The question defaults to No, so
            ' pressing Enter keeps the user's input and cancels the search.
            If btnF5.Enabled = True Then
                If MessageBox.Show("データが保存されていません。入力した内容は破棄されますがよろしいですか？", "入出荷予定表", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' 操作履歴
            FK01_WriteOpeLog("表示", "期間: " & Me.txtKikanFr.Text.Trim & "～" & Me.txtKikanTo.Text.Trim & ", 倉庫コード: " & Me.txtSoukoCd.Text.Trim)

            ' The form is disabled and F5 is turned off before validation. Every Exit Sub below
            ' still goes through Finally, which re-enables the form and restores the cursor.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor  ' 砂時計

            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse) '関数ボタン不能

            If FncErrCheck() < 0 Then Exit Sub

            Panel2.Visible = False
            ' 進捗画像
            ' 処理中表示(プログレスバー)
            MDL_LG02_Main.m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ表示中"})
            MDL_LG02_Main.m_frmSyori.SetBarValue(1, 0, 0)

            ' データ取得中(プログレスバー更新)
            If ReadData() < 0 Then Exit Sub
            ' ↑m_allDataにデータが入る


            If m_allData.Rows.Count = 0 Then
                ' The zero-row message goes into strErr so that Finally shows it after the
                ' progress form has been closed. Focus then returns to the start date.
                strErr = "集計結果は０件でした。"
                Me.ActiveControl = Me.txtKikanFr
                Exit Sub
            End If

            ' データ表示中(プログレスバー更新)
            MDL_LG02_Main.m_frmSyori.SetBarValue(9, 0, 0)
            ' ShowData ends by switching to Init mode. SubChangeMode(Hyoji) further down runs
            ' after it, so a successful search leaves the form in Hyoji mode.
            If ShowData() < 0 Then Exit Sub

            ' 起動していれば最前列に移動する
            Dim hdl As IntPtr = Me.Handle
            FK01_FncToTopGamen(hdl, strErr)

            ' On success the progress form is closed here and the field is cleared to Nothing, so
            ' the cleanup block in Finally is skipped.
            MDL_LG02_Main.m_frmSyori.Close()
            MDL_LG02_Main.m_frmSyori = Nothing
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' This cleanup covers the early exits and exceptions. Its own exceptions are
            ' swallowed, so the form is always re-enabled and the message box is still reached.
            Try
                ' 起動していれば最前列に移動する
                If MDL_LG02_Main.m_frmSyori IsNot Nothing Then
                    Dim hdl As IntPtr = Me.Handle
                    FK01_FncToTopGamen(hdl, "")

                    MDL_LG02_Main.m_frmSyori.Close()
                    MDL_LG02_Main.m_frmSyori = Nothing
                End If
            Catch ex2 As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErr <> "" Then
                MessageBox.Show(strErr, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Function FncErrCheck() As Integer

        Dim strErr As String = ""
        ' Returns 0 when the conditions are valid and -255 otherwise. Each message is shown here,
        ' so btnSearch_Click only needs to stop.
        Dim rtn As Integer = -255


        Try
            ' エラーチェック
            If Trim(txtKikanFr.Text) = "" Then
                Me.ActiveControl = txtKikanFr
                strErr = "期間の開始日を入力してください"
                GoTo ERR_MSG
            End If
            If Trim(txtKikanTo.Text) = "" Then
                Me.ActiveControl = txtKikanTo
                strErr = "期間の終了日を入力してください"
                GoTo ERR_MSG
            End If
            ' The dates are compared as raw text, so their order follows string comparison of
            ' whatever is in the two boxes.
            If Trim(txtKikanFr.Text) <> "" And Trim(txtKikanTo.Text) <> "" Then
                If txtKikanFr.Text > txtKikanTo.Text Then
                    Me.ActiveControl = txtKikanTo
                    strErr = "期間の範囲指定が不正です"
                    GoTo ERR_MSG
                End If
            End If
            ' With neither checkbox ticked, the message is shown directly and GoTo EXT returns
            ' -255 without going through ERR_MSG.
            If chkGetIn.Checked = False And chkGetOut.Checked = False Then
                Me.ActiveControl = chkGetOut
                MessageBox.Show("出庫と入庫はどちらか１つ以上チェックを付けてください", "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                GoTo EXT
            End If

            rtn = 0
            GoTo EXT

' Reached by GoTo from the date checks. strErr is cleared after the message box, so Finally does
' not show the same message a second time.
ERR_MSG:
            ' 他の処理を行った時にエラーメッセージが残ったままになっており画面が閉じられなくなるため
            ' エラーメッセージは表示して終了する
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(strErr, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            strErr = ""

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

EXT:

        Return rtn

    End Function

    ' データ取得
    Private Function ReadData() As Integer

        Dim strErr As String = ""
        ' Returns 0 when the data was fetched and not cancelled. The caller relies on m_allData
        ' having been filled by GetData.
        Dim rtn As Integer = -255

        Try

            ' CdCheck is run on both code boxes before their Text values are copied into the
            ' conditions.
            txtUnsoTanCd.CdCheck()
            txtSoukoCd.CdCheck()
            ' 条件設定
            Call m_Joken.SetKikanFr(Trim(txtKikanFr.Text))
            Call m_Joken.SetKikanTo(Trim(txtKikanTo.Text))

            m_Joken.unsoTanCd = txtUnsoTanCd.Text
            m_Joken.GenbaNm_Like = Trim(txtGenbaNm.Text)

            m_Joken.chkGetOut = chkGetOut.Checked
            m_Joken.chkGetIn = chkGetIn.Checked

            ' 配送済みの取得
            m_Joken.chkGetHaisoOnly = chkGetUnsoOnly.Checked

            m_Joken.SoukoCd = txtSoukoCd.Text

            ' Sort keys are read from the Tag of each combo's selected item. If any combo has
            ' nothing selected, the exception lands in Catch and shows as an error message.
            m_Joken.Key(1) = cboKey1.SelectedItem.Tag.ToString
            m_Joken.Key(2) = cboKey2.SelectedItem.Tag.ToString
            m_Joken.Key(3) = cboKey3.SelectedItem.Tag.ToString


            'データ取得中(プログレスバー更新)
            MDL_LG02_Main.m_frmSyori.SetBarValue(1, 0, 0)
            ' The previous DataSet is disposed before GetData runs again, so a new search never
            ' reuses the old one.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            If GetData(strErr) < 0 Then GoTo EXT

            ' DoEvents lets a click on the progress form's Cancel button be processed before
            ' CancelClicked is read.
            MDL_LG02_Main.m_frmSyori.CountUp(0)
            Application.DoEvents()
            If MDL_LG02_Main.m_frmSyori.CancelClicked = True Then
                ' A cancel is reported as an error, so ReadData returns -255 and the search stops.
                strErr = "処理を中止しました。"
                GoTo EXT
            End If

            rtn = 0


        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

EXT:

        Return rtn

    End Function

#End Region

#Region "データ表示"
    Private Function ShowData() As Integer
        Dim strErr As String = ""
        Dim rtn As Integer = -255

        ' Column 4 is where each date header row writes its date text and starts its column span.
        Const C_YMD As Integer = 4

        Try


            With Me.spd1_Sheet1
                ' Setting RowCount to 0 first clears the previous result. The grid is then sized
                ' to one row per data record, and header rows are inserted in front of these rows
                ' below.
                .RowCount = 0
                .RowCount = m_allData.Rows.Count

                ' All cells start with the left-aligned text style and the read-only, skip state.
                ' Number, type and quantity columns are then given their own styles, and column 10
                ' is made editable.
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(0, enmCol.JyuNo, .RowCount - 1, enmCol.JyuNo).StyleName = C_STYLENAME_TEXT_RIGHT

                .Cells(0, enmCol.OutInNm, .RowCount - 1, enmCol.OutInNm).StyleName = C_STYLENAME_TEXT_CENTER

                .Cells(0, enmCol.Sur, .RowCount - 1, enmCol.Sur).StyleName = C_STYLENAME_SUR

                SetCellState(spd1_Sheet1, 0, 0, .RowCount - 1, .ColumnCount - 1, genmCellState.UnEditable_Skip)
                SetCellState(spd1_Sheet1, 0, 10, .RowCount - 1, 10, genmCellState.Editable_NoSkip)

                ' intRecIdx is the grid row being written, while rowIdx is the data row. They
                ' drift apart by one for each header row inserted. For example, data dates A, A, B
                ' give grid rows: header A, A, A, header B, B.
                Dim intRecIdx As Integer = 0
                For rowIdx As Integer = 0 To m_allData.Rows.Count - 1
                    Dim dr As DataRow = m_allData.Rows(rowIdx)
                    Dim drBefore As DataRow = Nothing
                    If rowIdx <> 0 Then
                        drBefore = m_allData.Rows(rowIdx - 1)
                    End If

                    ' A header row is inserted whenever YMD differs from the previous record. This
                    ' groups by date only if m_allData is ordered by YMD, and a date that
                    ' reappears later gets another header.
                    If rowIdx = 0 OrElse CStr(drBefore("YMD")) <> CStr(dr("YMD")) Then
                        ' 新しい行を追加
                        .AddRows(intRecIdx, 1)
                        .Rows(intRecIdx).Height = 25
                        .Rows(intRecIdx).Font = New System.Drawing.Font(Me.Font.FontFamily, 12, Me.Font.Style)
                        .Cells(intRecIdx, 0, intRecIdx, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                        ' Header cells are tagged read-only and skip, and are shaded, so they
                        ' stand apart from data rows.
                        .Cells(intRecIdx, 0, intRecIdx, .ColumnCount - 1).Tag = genmCellState.UnEditable_Skip
                        .Cells(intRecIdx, 0, intRecIdx, .ColumnCount - 1).BackColor = Color.LightGray
                        .Cells(intRecIdx, 0, intRecIdx, .ColumnCount - 1).ForeColor = Color.Blue

                        .Cells(intRecIdx, C_YMD).Text = Com06_DayFmt(dr("YMD"))
                        ' The span is ColumnCount minus 4, starting at column 4, so it reaches the
                        ' last column. With 20 columns it covers columns 4 to 19.
                        .Cells(intRecIdx, C_YMD).ColumnSpan = .ColumnCount - 4
                        intRecIdx = intRecIdx + 1
                    End If

                    ' HenkoFlg starts at 0 for every loaded row. The hidden key columns keep
                    ' JDATA_NO, JMEI_SEQ, OUT_IN and YMD with the row.
                    .Cells(intRecIdx, enmCol.HenkoFlg).Value = 0
                    .Cells(intRecIdx, enmCol.JDataNo).Value = CInt(dr("JDATA_NO"))
                    .Cells(intRecIdx, enmCol.JMeiSeq).Value = CInt(dr("JMEI_SEQ"))
                    .Cells(intRecIdx, enmCol.OutIn).Value = CInt(dr("OUT_IN"))
                    .Cells(intRecIdx, enmCol.Ymd).Text = dr("YMD")
                    .Cells(intRecIdx, enmCol.OutInNm).Text = dr("OUT_IN_NM")
                    ' OUT_IN 0 rows get a blue cell with white text for the type name, and all
                    ' other rows get khaki with black text.
                    If CInt(dr("OUT_IN")) = 0 Then
                        .Cells(intRecIdx, enmCol.OutInNm).BackColor = Color.Blue
                        .Cells(intRecIdx, enmCol.OutInNm).ForeColor = Color.White
                    Else
                        .Cells(intRecIdx, enmCol.OutInNm).BackColor = Color.Khaki
                        .Cells(intRecIdx, enmCol.OutInNm).ForeColor = Color.Black
                    End If
                    .Cells(intRecIdx, enmCol.HaihenKbn).Text = dr("HAIHEN_NM")
                    .Cells(intRecIdx, enmCol.UnsoTime).Text = dr("UNSO_TIME")
                    .Cells(intRecIdx, enmCol.UnsoTanCd).Text = dr("UNSO_TAN_CD")
                    .Cells(intRecIdx, enmCol.UnsoTanRm).Text = dr("UNSO_TAN_RM")
                    .Cells(intRecIdx, enmCol.Memo).Text = dr("UNSO_MEMO")
                    .Cells(intRecIdx, enmCol.JyuNo).Text = dr("JYU_NO")

                    ' For OUT_IN 0 the status depends only on SYUKKA_FL: 1 means shipped, and any
                    ' other value is shown pink as not shipped. For other rows, pink 未処理 appears
                    ' only when HENK_SUR and HEN_SUMI_FL are both 0. If either is nonzero, the row
                    ' counts as returned.
                    If CInt(dr("OUT_IN")) = 0 Then
                        If CInt(dr("SYUKKA_FL")) <> 1 Then
                            .Cells(intRecIdx, enmCol.Status).Text = "未出荷"
                            .Cells(intRecIdx, enmCol.Status).BackColor = Color.Pink
                        Else
                            .Cells(intRecIdx, enmCol.Status).Text = "出荷済"
                        End If
                    Else
                        If CDec(dr("HENK_SUR")) = 0 AndAlso CDec(dr("HEN_SUMI_FL")) = 0 Then
                            .Cells(intRecIdx, enmCol.Status).Text = "未処理"
                            .Cells(intRecIdx, enmCol.Status).BackColor = Color.Pink
                        Else
                            .Cells(intRecIdx, enmCol.Status).Text = "返却済"
                        End If
                    End If

                    .Cells(intRecIdx, enmCol.TokskNm).Text = dr("TOKSK_NM")
                    .Cells(intRecIdx, enmCol.GenbaNm).Text = CStr(dr("GENBA_NM")).Trim
                    .Cells(intRecIdx, enmCol.HinNm1).Text = dr("HIN_NM1")
                    .Cells(intRecIdx, enmCol.Kikaku).Text = dr("KIKAKU")
                    .Cells(intRecIdx, enmCol.Sur).Value = CDec(dr("SUR"))

                    ' The address is the two address columns trimmed and joined with no separator.
                    .Cells(intRecIdx, enmCol.GenbaAdr).Text = CStr(dr("ADR1")).Trim & CStr(dr("ADR2")).Trim
                    .Cells(intRecIdx, enmCol.SoukoRm).Text = dr("SOUKO_RM")
                    .Cells(intRecIdx, enmCol.SirskRm).Text = CStr(dr("SIRSK_RM")).Trim
                    '---------------------------------20110526---帰り日
                    .Cells(intRecIdx, enmCol.HenkYmd).Text = Com06_DayFmt(dr("HENK_YMD"))
                    '---------------------------------20110526---帰り日
                    .Cells(intRecIdx, enmCol.Bikou).Text = dr("BIKOU")

                    ' 運送会社以外はセルの編集を不可とする
                    If CStr(dr("HAIHEN_CD")) = "2000" Then
                        ' Column 9 is editable only for HAIHEN_CD "2000". In those rows a blank
                        ' UnsoTanRm is filled with 未設定 so the cell is never empty.
                        SetCellState(spd1_Sheet1, intRecIdx, 9, genmCellState.Editable_NoSkip)
                        If .Cells(intRecIdx, enmCol.UnsoTanRm).Text.Trim = "" Then
                            .Cells(intRecIdx, enmCol.UnsoTanRm).Text = "未設定"
                        End If
                    Else
                        SetCellState(spd1_Sheet1, intRecIdx, 9, genmCellState.UnEditable_Skip)
                    End If

                    ' 入庫の場合は配送時間を編集可能にする
                    If CInt(dr("OUT_IN")) = 1 Then
                        ' Column 7 is editable only when OUT_IN is 1, and read-only and skipped
                        ' otherwise.
                        SetCellState(spd1_Sheet1, intRecIdx, 7, genmCellState.Editable_NoSkip)
                    Else
                        SetCellState(spd1_Sheet1, intRecIdx, 7, genmCellState.UnEditable_Skip)
                    End If
                    ' The grid row advances once per data record, after any header row has already
                    ' advanced it.
                    intRecIdx = intRecIdx + 1

                    ' The progress count goes up once per record. A cancel jumps to EXT with rtn
                    ' still -255, and Finally shows the cancel message.
                    If MDL_LG02_Main.m_frmSyori IsNot Nothing Then
                        'データセットIN(プログレスバー更新)
                        MDL_LG02_Main.m_frmSyori.CountUp(1)
                        Application.DoEvents()
                        If MDL_LG02_Main.m_frmSyori.CancelClicked = True Then
                            strErr = "処理を中止しました。"
                            GoTo EXT
                        End If
                    End If
                Next
            End With

            ' 先頭の行をアクティブにする
            If Me.spd1_Sheet1.RowCount > 0 Then
                ' The active cell is set and scrolled to top-left, then set again and scrolled to
                ' Nearest. The editor is then opened on the same cell.
                Me.spd1_Sheet1.SetActiveCell(0, 5)
                Me.spd1.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                Me.spd1_Sheet1.SetActiveCell(0, 5)
                Me.spd1.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

                ShowEditor(0, 5)
            End If

            ' Init mode is set here, but btnSearch_Click sets Hyoji afterwards, so the mode the
            ' user sees is Hyoji.
            SubChangeMode(MyMode.Init)
            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

EXT:

        Return rtn

    End Function

#End Region

End Class
