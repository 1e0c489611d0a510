' Runs the rental-return summary search and shows its result in the spreadsheet spdMain. The
' Search button or F1 checks the date ranges, then copies the search fields into m_Joken. It
' rebuilds m_ds through four MDL_LG05_001 calls and then writes m_dtHyoji into sheet 0. The
' m_frmSyori progress form is checked for Cancel after each step and after each row. Functions
' return 0 on success and -255 otherwise, and each one shows its own message in Finally.
' SetSpdDefine must register the named styles before SetRowStyle can assign them, and closing the
' form saves its size, position and the Preview box to the ini file.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_LG05_001
    Inherits FRM_COM01_001

    '定数

    Private Sub FRM_LG05_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        '終了ログ書き込み
        FK01_WriteOpeLog("終了", "")
        'フォーム設定項目の書込み
        Com05_IniSet(gstrMyPgIniFullPath, Name, "WindowState", CStr(WindowState))
        ' Each value is saved under this form's Name as section, so any form using a different
        ' Name keeps its own entries in the same ini file.
        Com05_IniSet(gstrMyPgIniFullPath, Name, "GamenWidth", CStr(Width))
        Com05_IniSet(gstrMyPgIniFullPath, Name, "GamenHeight", CStr(Height))
        Com05_IniSet(gstrMyPgIniFullPath, Name, "GamenTop", CStr(Top))
        Com05_IniSet(gstrMyPgIniFullPath, Name, "GamenLeft", CStr(Left))
        ' The Preview checkbox is stored as the text "1" or "0", not as a Boolean.
        If chkPreview.Checked Then
            Com05_IniSet(gstrMyPgIniFullPath, Name, "Preview", "1")
        Else
            Com05_IniSet(gstrMyPgIniFullPath, Name, "Preview", "0")
        End If
    End Sub

    Private Sub FRM_LG05_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Leaves the key alone while the active control's dropdown is open, so F1 meant for the
        ' dropdown does not start a search, and does nothing while the form is disabled during a
        ' search.
        If GetCustomControlIsDroppedDown(Me.ActiveControl) = True OrElse Not Me.Enabled = True Then
            Exit Sub
        End If
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.F1
                ' Marking the key handled keeps F1 from also reaching the focused control; the
                ' search handler is called with Nothing because it never reads sender or e.
                e.Handled = True
                btnSearch_Click(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' Walks the given containers and sets DropDown.AllowDrop on each Ctl_GcColorText whose first
    ''' side button can be shown. It descends only into Panel and GroupBox children, so controls
    ''' inside any other kind of container are never visited.
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)
        Dim WK_Container As Control
        For intIndex As Integer = 0 To PI_Container.Length - 1
            For Each WK_Control As Control In PI_Container(intIndex).Controls
                Select Case True
                    'SixSeedテキストボックス   'MiteRio 
                    Case TypeOf WK_Control Is Ctl_GcColorText
                        WK_Container = CType(WK_Control, Ctl_GcColorText)
                        ' Leaves the text box unchanged when it has no side buttons or its first
                        ' side button is set to Never; only the first button is checked.
                        If CType(WK_Container, Ctl_GcColorText).SideButtons.Count = 0 _
                        OrElse (CType(WK_Container, Ctl_GcColorText).SideButtons.Count > 0 AndAlso CType(WK_Container, Ctl_GcColorText).SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.Never) _
                        Then
                            '未設定 双方向も
                        Else
                            CType(WK_Container, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If
                    ' Recurses into the nested container, so Panels and GroupBoxes inside one
                    ' another are covered at any depth.
                    Case TypeOf WK_Control Is Panel, TypeOf WK_Control Is GroupBox
                        If WK_Control.HasChildren Then
                            'コンテナ?(コントロールを含む コントロールがある) GoupBoxとPanel以外はHasChildrenがTrueにならない様子
                            InitChildCtrlAllowDrop(WK_Control)  'Panel these
                        End If
                End Select
            Next
        Next
    End Sub

    ''' <summary>
    ''' Spread見出し等の初期設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetSpdDefine() As Integer
        Dim strERR_Where As String = ""
        ' Stays -255 unless every step below succeeds, so callers can test for a negative result.
        Dim intREC As Integer = -255

        Try
            With spdMain
                .TabStripPolicy = TabStripPolicy.Always            'シートタブ
                .TabStripPlacement = TabStripPlacement.Top         'シートタブ位置
                Call SetFocusIndicator(spdMain)                    'ボタンがEnterキーで発火
                Call ChangeInputmap(spdMain)

                ' The loop variable counts sheets, not rows; every sheet gets R1C1 references,
                ' normal selection mode and no row header.
                For intRow As Integer = 0 To .Sheets.Count - 1
                    .Sheets(intRow).ReferenceStyle = ReferenceStyle.R1C1    '行列番号をＡ１形式ではなくＲ１Ｃ１形式にする。
                    .Sheets(intRow).OperationMode = OperationMode.Normal 'セルの選択モード
                    .Sheets(intRow).RowHeader.Visible = False           '行ヘッダー
                Next

                'スプレッドで使うスタイル
                If AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, strERR_Where, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center, "") <> 0 Then GoTo PROC_EXIT
                ' The styles are registered one at a time, and the first one that returns nonzero
                ' jumps to PROC_EXIT, so the later styles and the column hiding are skipped.
                If AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, strERR_Where, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, "") <> 0 Then GoTo PROC_EXIT
                If AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_CENTER, strERR_Where, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center, "") <> 0 Then GoTo PROC_EXIT
                ' The numeric styles take their bounds from these arguments: the unit-price style
                ' uses ±999,999,999 with gKetaTANKA_SYOSU_DISP decimals, the amount style
                ' ±99,999,999,999 with 0 decimals, and the quantity style ±9,999,999 with
                ' gKetaSUR_SYOSU_DISP decimals.
                If AddNamedStyle_Currency(spdMain, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True, strERR_Where, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then GoTo PROC_EXIT
                If AddNamedStyle_Currency(spdMain, C_STYLENAME_KIN, 0, -99999999999, 99999999999, True, strERR_Where, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then GoTo PROC_EXIT
                If AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, strERR_Where, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.UseRegional) <> 0 Then GoTo PROC_EXIT

                ' ShowData still writes the key values into these three columns of sheet 0 for
                ' every row; they are only hidden from view.
                .Sheets(0).Columns(enmCol.JdataNo).Visible = False
                .Sheets(0).Columns(enmCol.JmeiSeq).Visible = False
                .Sheets(0).Columns(enmCol.SyukkaNo).Visible = False

                intREC = 0
            End With

PROC_EXIT:

        Catch ex As Exception
            ' In each catch of this file, frame 0 of a new StackTrace is the method running the
            ' catch, so the message shows the exception text followed by the class and method
            ' name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strERR_Where = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' The Finally block shows any message once, whether it came from the catch or was set
            ' before the jump to PROC_EXIT.
            If strERR_Where <> "" Then
                MessageBox.Show(strERR_Where, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intREC
    End Function

    Private Sub btnSyosai_Click(sender As Object, e As EventArgs) Handles btnSyosai.Click
        Dim strERR_Where As String = ""
        Dim hidFrm As FRM_LG05_002 = Nothing

        Try
            ' Opens the detail form modally and runs the search again only when it closes with OK,
            ' so the grid then reflects whatever that form changed.
            hidFrm = New FRM_LG05_002
            '貸出一覧表(詳細)状態で表示
            If hidFrm.ShowDialog(Me) = DialogResult.OK Then
                Call btnSearch_Click(Nothing, Nothing)
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strERR_Where = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            ' Re-enables the form and resets the cursor in case the dialog failed while the form
            ' was still disabled.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally
            If strERR_Where <> "" Then
                MessageBox.Show(strERR_Where, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' on every path.
            If hidFrm IsNot Nothing Then
                hidFrm.Dispose()
                hidFrm = Nothing
            End If
        End Try
    End Sub

    '集計ボタン押下
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim strERR_Where As String = ""

        Try
            '操作ログ書込
            FK01_WriteOpeLog("集計", "得意先コード: " & txtTokskCd.Text.Trim() & " ,現場名: " & txtGenbaNm.Text.Trim() & " ,商品コード: " & txtHinCd.Text.Trim())

            ' Disabling the form blocks clicks and keys on it while Application.DoEvents runs
            ' below, so the search cannot be started twice at once.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' FncErrCheck shows its own message, so returning here shows nothing more; Exit Sub
            ' still runs Finally, which re-enables the form.
            If FncErrCheck() < 0 Then
                Exit Sub
            End If

            ' The grid stays hidden while it is filled, and Finally makes it visible again on
            ' early exits.
            spdMain.Visible = False

            '処理中フォーム表示
            m_frmSyori = New FRM_COM09_001(Me, True, "データ取得中", "データ表示中") '「更新中」を見せたくないので「データ表示中」でごまかす
            ' The first argument of SetBarValue matches how many CountUp calls follow in each
            ' phase: 3 in GetHenkItiranData and one per row in ShowData.
            m_frmSyori.SetBarValue(1, 0, 0)

            If GetHenkItiranData() < 0 Then
                Exit Sub
            End If
            ' An empty first table of m_ds ends the search with a message, and ShowData is never
            ' called with it.
            If m_ds.Tables(0).Rows.Count = 0 Then
                strERR_Where = "集計結果は０件でした。"
                Exit Sub
            End If

            If m_ds.Tables(0).Rows.Count <> 0 Then
                m_frmSyori.SetBarValue(1, 0, 0)
                If ShowData() < 0 Then
                    Exit Sub
                End If
            End If

            ' This line is reached only when ShowData returns 0; a cancel inside ShowData leaves a
            ' partly filled grid, which Finally shows.
            spdMain.Visible = True

            m_frmSyori.CountUp(1)
            ' DoEvents lets the progress form process a click on its Cancel button before
            ' CancelClicked is read.
            System.Windows.Forms.Application.DoEvents()

            'キャンセルボタンが押されたかを検出
            If m_frmSyori.CancelClicked = True Then
                strERR_Where = "処理を中止しました。"
                Exit Sub
            End If

            'アクティブセルをA1セルへ設定後、先頭へ移動
            spdMain.ActiveSheet.SetActiveCell(0, 0)
            ' Scrolls so that cell A1 is at the top left, not just selected.
            spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)

            'Me.Handle => pbyobjWnd：最前面に表示するフォームの処理
            '最前面に表示
            FK01_FncToTopGamen(Me.Handle, strERR_Where)

            '処理中フォームを閉じる(Syori：処理中)
            m_frmSyori.Close()
            ' Setting m_frmSyori to Nothing after closing it is what tells Finally that the normal
            ' path finished and no second cleanup is needed.
            m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Call SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strERR_Where = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                ' This cleanup runs only on early exits and exceptions, and errors raised while
                ' closing are ignored so the form is still re-enabled and the message still shown.
                If m_frmSyori Is Nothing = False Then
                    spdMain.Visible = True

                    '最前面に表示
                    FK01_FncToTopGamen(Me.Handle, "")

                    '処理中フォームを閉じる(Syori：処理中)
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex2 As Exception
            End Try

            ' The form is re-enabled on every path, including the validation exit that happens
            ' before m_frmSyori is created.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strERR_Where <> "" Then
                MessageBox.Show(strERR_Where, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Trims and pads the order number, then checks that each date range with both ends filled runs
    ''' forward. It returns 0 only when all ranges pass, and a range with one end empty is not
    ''' checked.
    ''' </summary>
    Private Function FncErrCheck() As Integer
        Dim strERR_Where As String = ""
        Dim intREC As Integer = -255

        Try
            txtJyuNo.Text = Trim(txtJyuNo.Text)
            ' Right-aligns the order number to width 9 with leading spaces: "123" becomes six
            ' spaces followed by "123", and an empty box becomes nine spaces; text longer than 9
            ' is left as is.
            txtJyuNo.Text = String.Format("{0, " & CStr(9) & "}", txtJyuNo.Text)

            '返却予定日の範囲指定が不正
            If (Trim(txtHenkYoteiYmdFr.Text) <> "") And (Trim(txtHenkYoteiYmdTo.Text) <> "") Then
                ' The dates are compared as strings, so the order is correct only when both use
                ' the same fixed-width, year-first layout.
                If txtHenkYoteiYmdFr.Text > txtHenkYoteiYmdTo.Text Then
                    ActiveControl = txtHenkYoteiYmdTo
                    strERR_Where = "返却予定日の範囲指定が不正です"
                    GoTo CheckExit
                End If
            End If

            '貸出期間の範囲指定が不正
            If (Trim(txtKikanYmdFr.Text) <> "") And (Trim(txtKikanYmdTo.Text) <> "") Then
                If txtKikanYmdFr.Text > txtKikanYmdTo.Text Then
                    ActiveControl = txtKikanYmdTo
                    strERR_Where = "開始日の範囲指定が不正です"
                    GoTo CheckExit
                End If
            End If

            '終了日の範囲指定が不正
            If (Trim(txtEndYmdFr.Text) <> "") And (Trim(txtEndYmdTo.Text) <> "") Then
                If txtEndYmdFr.Text > txtEndYmdTo.Text Then
                    ActiveControl = txtEndYmdTo
                    strERR_Where = "終了日の範囲指定が不正です"
                    GoTo CheckExit
                End If
            End If

            '返却日の範囲指定が不正
            If (Trim(txtHenkYmdFr.Text) <> "") And (Trim(txtHenkYmdTo.Text) <> "") Then
                If txtHenkYmdFr.Text > txtHenkYmdTo.Text Then
                    ActiveControl = txtHenkYmdTo
                    strERR_Where = "返却日の範囲指定が不正です"
                    GoTo CheckExit
                End If
            End If

            intREC = 0
            Exit Try

' Reached only by GoTo from a failed range check; focus has already moved to the offending To box.
CheckExit:
            ' The form is re-enabled before the message box so the box is not shown over a
            ' disabled form with a wait cursor.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(strERR_Where, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Clearing the message keeps Finally from showing it a second time, while intREC stays
            ' -255.
            strERR_Where = ""

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strERR_Where = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strERR_Where <> "" Then
                MessageBox.Show(strERR_Where, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intREC
    End Function

    ''' <summary>
    ''' Fills m_Joken from the screen and then rebuilds m_ds with four module calls in a fixed
    ''' order, checking for Cancel between them. A failing call or a cancel leaves -255, and its
    ''' message is shown here.
    ''' </summary>
    Private Function GetHenkItiranData() As Integer
        Dim strERR_Where As String = ""
        Dim intREC As Integer = -255

        Try
            '返却一覧集計用データ設定(スマートインターフェイス用)
            txtHinCd.CdCheck()
            txtTokskCd.CdCheck()
            m_Joken.KikanYmdFr = Trim(txtKikanYmdFr.Text)

            m_Joken.KikanYmdTo = Trim(txtKikanYmdTo.Text)
            ' The order number is passed without trimming, so the width-9 padding added by
            ' FncErrCheck reaches the search.
            m_Joken.JyuNo = txtJyuNo.Text

            m_Joken.TokskCd = Trim(txtTokskCd.Text)
            m_Joken.HinCd = Trim(txtHinCd.Text)
            m_Joken.GenbaNm_Like = Trim(txtGenbaNm.Text)
            m_Joken.HenkYoteiYmdFr = Trim(txtHenkYoteiYmdFr.Text)
            m_Joken.HenkYoteiYmdTo = Trim(txtHenkYoteiYmdTo.Text)
            ' An item must be selected in cboJigyou; otherwise this line throws and the exception
            ' is reported by the catch below.
            m_Joken.JigyouCd = CStr(cboJigyou.SelectedItem.Tag).Trim
            m_Joken.SoukoCd = Trim(txtSoukoCd.Text)
            m_Joken.chkMiHenk = chkMiHenk.Checked
            m_Joken.EndYmdFr = Trim(txtEndYmdFr.Text)
            m_Joken.EndYmdTo = Trim(txtEndYmdTo.Text)

            m_Joken.HenkYmdFr = Trim(txtHenkYmdFr.Text)
            m_Joken.HenkYmdTo = Trim(txtHenkYmdTo.Text)

            ' Sets up three progress steps, one for each CountUp(0) below; MakeSumData has no step
            ' of its own.
            m_frmSyori.SetBarValue(3, 0, 0)
            '------------------------------------------------------
            ' 主処理を呼び出し
            '------------------------------------------------------
            If Not m_ds Is Nothing Then
                ' The previous result set is disposed and replaced with a new one, so tables from
                ' an earlier search never mix with this one.
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet
            ' The four calls share m_ds and run in this order; btnSearch_Click then tests
            ' m_ds.Tables(0) for rows.
            If MDL_LG05_001.GetSumData_Syukka(m_ds, strERR_Where) < 0 Then Exit Try

            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            'キャンセルボタンが押されたかを検出
            If m_frmSyori.CancelClicked = True Then
                ' A cancel leaves intREC at -255 and shows the message here, so btnSearch_Click
                ' exits without showing it again.
                strERR_Where = "処理を中止しました。"
                Exit Try
            End If

            If MDL_LG05_001.GetData_Syukka(m_ds, strERR_Where) < 0 Then Exit Try

            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            'キャンセルボタンが押されたかを検出
            If m_frmSyori.CancelClicked = True Then
                strERR_Where = "処理を中止しました。"
                Exit Try
            End If

            If MDL_LG05_001.GetData_Henk(m_ds, strERR_Where) < 0 Then Exit Try

            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            'キャンセルボタンが押されたかを検出
            If m_frmSyori.CancelClicked = True Then
                strERR_Where = "処理を中止しました。"
                Exit Try
            End If

            If MDL_LG05_001.MakeSumData(m_ds, strERR_Where) < 0 Then Exit Try

            intREC = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strERR_Where = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strERR_Where <> "" Then
                MessageBox.Show(strERR_Where, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intREC
    End Function

    ''' <summary>
    ''' Shows only sheet 0 and rebuilds its rows from m_dtHyoji, one grid row per data row. A row
    ''' can hold a customer or site heading, item columns, shipment columns and return columns, and
    ''' each group is written only when its key field is not blank.
    ''' </summary>
    Private Function ShowData() As Integer
        Dim strERR_Where As String = ""
        Dim intREC As Integer = -255

        Dim sdr As DataRow
        '------------------------------------------------------
        ' データ取得
        '------------------------------------------------------
        'データグリッドに表示

        Try
            '第１日目を表示
            Dim intPage As Integer = 0

            With spdMain
                ' Sheet 0 is made visible before the others are hidden, so at least one sheet is
                ' always shown; ActiveSheet below is sheet 0.
                .Sheets(intPage).Visible = True
                .ActiveSheetIndex = intPage

                For intWK As Integer = 0 To .Sheets.Count - 1
                    If intWK <> intPage Then
                        .Sheets(intWK).Visible = False
                    End If
                Next
            End With

            'データ表示
            m_frmSyori.SetBarValue(m_dtHyoji.Rows.Count, 0, 0)
            With spdMain.ActiveSheet
                ' Setting RowCount to 0 first drops the old rows, so text, colors and column spans
                ' from an earlier search do not carry over.
                .RowCount = 0
                .RowCount = m_dtHyoji.Rows.Count
                Call SetRowStyle(0, .RowCount - 1)  'RowStyle・Style関連はRowCount後に設定しないとおかしなことになります
                Dim iRowIndex As Integer = 0
                ' iRowIndex grows by one for each data row, so it always equals Roop.
                For Roop As Integer = 0 To m_dtHyoji.Rows.Count - 1
                    sdr = m_dtHyoji.Rows(Roop)

                    ' A non-blank customer code makes a heading row: code and name, then the site
                    ' name in column 5 spanning columns 5 through 12, with the whole row colored.
                    If sdr.Item("TOKSK_CD").ToString.Trim <> "" Then
                        spdMain.ActiveSheet.Cells(iRowIndex, enmCol.TokskCd).Text = sdr.Item("TOKSK_CD").ToString.Trim
                        spdMain.ActiveSheet.Cells(iRowIndex, enmCol.TokskRm).Text = sdr.Item("TOKSK_RM").ToString.Trim
                        spdMain.ActiveSheet.Cells(iRowIndex, 5).Text = sdr.Item("GENBA_NM1_2").ToString.Trim
                        spdMain.ActiveSheet.Cells(iRowIndex, 5).ColumnSpan = 8
                        spdMain.ActiveSheet.Rows(iRowIndex).BackColor = Color.Lavender
                        spdMain.ActiveSheet.Rows(iRowIndex).ForeColor = Color.Blue

                    ElseIf sdr.Item("GENBA_NM1_2").ToString.Trim <> "" Then
                        spdMain.ActiveSheet.Cells(iRowIndex, 5).Text = sdr.Item("GENBA_NM1_2").ToString.Trim
                        spdMain.ActiveSheet.Cells(iRowIndex, 5).ColumnSpan = 8
                        ' A site-only heading colors the row from column 5 to the last column,
                        ' leaving the customer columns uncolored.
                        spdMain.ActiveSheet.Cells(iRowIndex, 5, iRowIndex, spdMain.ActiveSheet.ColumnCount - 1).BackColor = Color.Lavender
                        spdMain.ActiveSheet.Cells(iRowIndex, 5, iRowIndex, spdMain.ActiveSheet.ColumnCount - 1).ForeColor = Color.Blue
                    End If

                    ' Item code, name and remaining quantity are written only when the item code
                    ' is not blank.
                    If sdr.Item("HIN_CD").ToString.Trim <> "" Then
                        spdMain.ActiveSheet.Cells(iRowIndex, enmCol.HinCd).Text = sdr.Item("HIN_CD").ToString.Trim
                        spdMain.ActiveSheet.Cells(iRowIndex, enmCol.HinRm).Text = sdr.Item("HIN_NM1").ToString.Trim
                        spdMain.ActiveSheet.Cells(iRowIndex, enmCol.ZanSur).Text = sdr.Item("SUM_HENK_ZAN").ToString         '残有数
                    End If

                    ' The three hidden key columns are written for every row, including heading
                    ' rows.
                    spdMain.ActiveSheet.Cells(iRowIndex, enmCol.JdataNo).Text = sdr.Item("JDATA_NO").ToString          'JDATA_NO
                    spdMain.ActiveSheet.Cells(iRowIndex, enmCol.JmeiSeq).Text = sdr.Item("JMEI_SEQ").ToString          'JMEI_SEQ
                    spdMain.ActiveSheet.Cells(iRowIndex, enmCol.SyukkaNo).Text = sdr.Item("SYUKKA_DATA_NO").ToString    'SYUKKA_DATA_NO

                    ' Shipment details are written only when the start date, after formatting, is
                    ' not blank.
                    If Com06_DayFmt(CStr(sdr.Item("START_YMD"))).Trim() <> "" Then
                        spdMain.ActiveSheet.Cells(iRowIndex, enmCol.StartYmd).Text = Com06_DayFmt(CStr(sdr.Item("START_YMD")))        '開始日
                        spdMain.ActiveSheet.Cells(iRowIndex, enmCol.SyukkaSur).Text = sdr.Item("SYUKKA_SUR").ToString        '搬出数
                        spdMain.ActiveSheet.Cells(iRowIndex, enmCol.HenkZan_Syukka).Text = sdr.Item("SYUKKA_HENKZAN").ToString         '返却残
                        spdMain.ActiveSheet.Cells(iRowIndex, enmCol.HinSyuRm).Text = sdr.Item("HIN_SYU_RM").ToString        '単位
                        spdMain.ActiveSheet.Cells(iRowIndex, enmCol.SoukoRm).Text = sdr.Item("SOUKO_RM").ToString        '倉庫
                        spdMain.ActiveSheet.Cells(iRowIndex, enmCol.Tanka).Text = sdr.Item("TANKA").ToString        '単価
                        spdMain.ActiveSheet.Cells(iRowIndex, enmCol.UriZeioff).Text = sdr.Item("URI_ZEIOFF").ToString            '金額
                        spdMain.ActiveSheet.Cells(iRowIndex, enmCol.HenkYoteiYmd).Text = Com06_DayFmt(CStr(sdr.Item("HENK_YOTEI_YMD")))       '返却予定日
                        spdMain.ActiveSheet.Cells(iRowIndex, enmCol.JyuNo).Text = sdr.Item("JYU_NO").ToString                '受注番号
                    End If

                    ' Return details are written only when the end date, after formatting, is not
                    ' blank.
                    If Com06_DayFmt(CStr(sdr.Item("END_YMD"))).Trim() <> "" Then
                        spdMain.ActiveSheet.Cells(iRowIndex, enmCol.EndYmd).Text = Com06_DayFmt(CStr(sdr.Item("END_YMD")))       '終了日
                        spdMain.ActiveSheet.Cells(iRowIndex, enmCol.HenkYmd).Text = Com06_DayFmt(CStr(sdr.Item("HENK_YMD")))      '返却日
                        spdMain.ActiveSheet.Cells(iRowIndex, enmCol.HenkSur).Text = sdr.Item("HENK_SUR").ToString     '返却数
                    End If

                    iRowIndex += 1

                    '処理中フォーム
                    m_frmSyori.CountUp(1)
                    ' DoEvents after each row lets a Cancel click take effect; a cancel keeps the
                    ' rows already written and returns -255.
                    System.Windows.Forms.Application.DoEvents()

                    'キャンセルボタンが押されたかを検出
                    If m_frmSyori.CancelClicked = True Then
                        strERR_Where = "処理を中止しました。"
                        Exit Try
                    End If
                Next
                ' SpdWriteKeisen runs only after every row is filled, and a negative result leaves
                ' intREC at -255.
                If SpdWriteKeisen() < 0 Then Exit Try
            End With
            Call SubChangeMode(MyMode.Hyoji)

            intREC = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strERR_Where = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strERR_Where <> "" Then
                MessageBox.Show(strERR_Where, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intREC
    End Function

    ''' <summary>
    ''' Assigns named styles to the given rows; the styles must already be registered by
    ''' SetSpdDefine. Errors are only shown, because the caller gets no result back.
    ''' </summary>
    Private Sub SetRowStyle(PI_row1 As Integer, PI_row2 As Integer)
        Dim strERR_Where As String = ""
        Try
            With spdMain.ActiveSheet
                ' Every column gets the left-aligned text style first, and the assignments below
                ' replace it for particular columns, so this line must come before them.
                .Cells(PI_row1, 0, PI_row2, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(PI_row1, enmCol.JyuNo, PI_row2, enmCol.JyuNo).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(PI_row1, enmCol.HinSyuRm, PI_row2, enmCol.HinSyuRm).StyleName = C_STYLENAME_TEXT_CENTER
                .Cells(PI_row1, enmCol.ZanSur, PI_row2, enmCol.ZanSur).StyleName = C_STYLENAME_SUR              '残有数
                .Cells(PI_row1, enmCol.SyukkaSur, PI_row2, enmCol.SyukkaSur).StyleName = C_STYLENAME_SUR              '搬出数
                .Cells(PI_row1, enmCol.HenkZan_Syukka, PI_row2, enmCol.HenkZan_Syukka).StyleName = C_STYLENAME_SUR              '返却残
                .Cells(PI_row1, enmCol.HenkSur, PI_row2, enmCol.HenkSur).StyleName = C_STYLENAME_SUR              '返却数
                .Cells(PI_row1, enmCol.Tanka, PI_row2, enmCol.Tanka).StyleName = C_STYLENAME_TANKA              '単価
                .Cells(PI_row1, enmCol.UriZeioff, PI_row2, enmCol.UriZeioff).StyleName = C_STYLENAME_KIN              '金額
            End With
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strERR_Where = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strERR_Where <> "" Then
                MessageBox.Show(strERR_Where, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
