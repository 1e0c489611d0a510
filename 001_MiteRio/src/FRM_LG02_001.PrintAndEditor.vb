' Builds the shipping or receiving schedule as an Excel report through XlsxReport1, and runs an
' overlay editor that floats over cells of the spd1 grid. PrintData filters and sorts m_allData,
' writes the header cells and then writes two template rows per record. It calls KaiPage to start
' a new page when the carrier or the date changes, or when 48 template rows are used. For editing,
' EnterCell calls ShowEditor, which uses SetEditor to pick a control and lays it over the cell.
' LeaveCell calls HideEditor, which first calls CellUpdateFromEditor to write the value back.
' These methods share m_curRow, m_curCol, m_curEditor and m_SpdMouseDownFlg.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Buttons
Imports AdvanceSoftware

Partial Public Class FRM_LG02_001
    Inherits FRM_COM01_001

    '表示中セルの情報

    'プリント用

    '-------------------------------------------------------------------------------
    '   データ印刷
    '
    '   <<Argument>>    PI_PrintType    :0:出荷 1:入庫 
    '                   PI_ForExcel     :True:エクセル False:印刷
    '   <<Return>>      0=正常終了
    '-------------------------------------------------------------------------------
    Private Function PrintData(ByVal PI_PrintType As Integer, ByVal PI_ForExcel As Boolean) As Integer
        ' EM collects the cancel or exception text that the Finally block shows. RW is the
        ' template row offset within the current page and advances by 2 per record.
        Dim EM As String = ""
        Dim RW As Integer = 0
        Dim drPrint() As DataRow = Nothing

        ' PR_STT returns 0 on success and 15 when there is no data. It stays -255 on an exception
        ' or a cancel, because those paths leave through Exit Try before it is changed.
        Dim PR_STT As Integer = -255
        Try

            '-----------------------------------------------------------------------'
            '   １．Dataview作成
            '-----------------------------------------------------------------------'
            'PrintTypeにより、(0)or(1)でSort 
            If PI_PrintType = 0 Then
                ' Both branches sort by date, transport time and carrier code, so rows for one
                ' carrier on one day are adjacent. The page-break test in the loop relies on that.
                ' The checkbox adds a filter on HAIHEN_CD = '2000'.
                If Me.chkPrintHaisoOnly.Checked = True Then
                    drPrint = m_allData.Select("OUT_IN = 0 AND HAIHEN_CD = '2000'", "YMD ASC, UNSO_TIME ASC, UNSO_TAN_CD ASC")
                Else
                    drPrint = m_allData.Select("OUT_IN = 0", "YMD ASC, UNSO_TIME ASC, UNSO_TAN_CD ASC")
                End If
            Else
                If Me.chkPrintHaisoOnly.Checked = True Then
                    drPrint = m_allData.Select("OUT_IN = 1 AND HAIHEN_CD = '2000'", "YMD ASC, UNSO_TIME ASC, UNSO_TAN_CD ASC")
                Else
                    drPrint = m_allData.Select("OUT_IN = 1", "YMD ASC, UNSO_TIME ASC, UNSO_TAN_CD ASC")
                End If
            End If

            'nullかzeroのときは、ワーニングを出してリターンする
            If (drPrint Is Nothing) OrElse (drPrint.Length = 0) Then
                ' Exit Try still runs the Finally block, but EM is empty here, so only the
                ' information box is shown.
                PR_STT = 15
                MessageBox.Show(Me.m_DocNm & "に出力するデータはありません", "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Try
            End If

            '-----------------------------------------------------------------------'
            '   ２．印刷
            '-----------------------------------------------------------------------'
            With XlsxReport1

                '再表示したときのプログレスバーMAXの不具合対応
                m_frmSyori.SetBarValue(drPrint.Length, 0, 0)

                'EXCELファイル指定
                .FileName = gstrXlsDirNm & "\" & Me.m_ExcelTemplateNm

                'レポート開始
                .Report.Start(VBReport.ReportMode.Normal, Me.m_DocNm)
                ' The report must be started and given a new file before Page.Start can open the
                ' template sheet.
                .Report.File() 'new file

                'シート開始
                .Page.Start(C_XLS_SHEET_NM, "1")

                ' Page.Repeat sets up the repeating block of C_DSN_PAGEROW template rows. KaiPage
                ' repeats this call on every new page.
                .Page.Repeat(1, C_DSN_PAGEROW)
                m_tosiNo = 1    '通しNo
                m_xlsOutCount = 0

                '全てのEXCELシートのヘッダーをここで一旦出す。あとはカットしてもらう
                .Cell("**タイトル", 0, 0).Value = Me.m_DocNm                                                   'タイトル
                .Cell("**作成日", 0, 0).Value = Format(Now, "yyyy/MM/dd") + "作成"                             '作成日
                ' The first page header takes the date and the carrier from the first sorted
                ' record. Later pages get theirs from KaiPage, using the record that starts the
                ' page.
                .Cell("**配送日", 0, 0).Value = Com06_DayFmt(CStr(drPrint(0).Item("YMD")))                     '配送日

                ' When the carrier lookup returns 0, gusrFK02_Tanto holds the carrier record and
                ' TAN_NM is printed. Any other result prints the unset text.
                If FK02.FK02_Search_Tanto(CStr(drPrint(0)("UNSO_TAN_CD")), False, FK02.FK02Siyokbn.SiyoAll, "", "") = 0 Then
                    .Cell("**運送担当者名", 0, 0).Value = gusrFK02_Tanto.TAN_NM                                     '運送担当者
                Else
                    .Cell("**運送担当者名", 0, 0).Value = "未設定"                                                  '運送担当者
                End If

                '担当者別エクセル出力で担当者名によりシートを分ける場合は指定する。
                If PI_ForExcel = True Then
                    .Cell("**エクセル出力時改シート名", 0, 0).Value = gusrFK02_Tanto.TAN_NM                         '運送担当者
                End If

                .Cell("**型番・規格タイトル", 0, 0).Value = gstrKIKAKU_TITLE                                   '規格タイトル

                Dim drPrintB As DataRow = Nothing
                Dim drPrintA As DataRow = Nothing
                ' drPrintB is the previous record and drPrintA is the current one. drPrintB stays
                ' Nothing only for the first record, which is always printed at RW = 0.
                For intI As Integer = 0 To drPrint.Length - 1
                    If intI <> 0 Then

                        drPrintB = drPrint(intI - 1)
                    End If

                    drPrintA = drPrint(intI)

                    If Not drPrintB Is Nothing Then

                        ' A change of carrier or date starts a new page and passes PI_ForExcel, so
                        ' the sheet-name cell is rewritten only on these breaks. The serial number
                        ' and the row offset restart at 1 and 0.
                        If CStr(drPrintB("UNSO_TAN_CD")).Trim <> CStr(drPrintA("UNSO_TAN_CD")).Trim OrElse CStr(drPrintB("YMD")).Trim <> CStr(drPrintA("YMD")).Trim Then
                            KaiPage(PI_ForExcel, drPrintA)
                            m_tosiNo = 1
                            RW = 0
                            ' The jump skips the 48-row check, because RW was just reset to 0.
                            GoTo NextStep
                        End If
                    End If

                    ' Each record uses 2 rows. After 24 records RW is 48, so the 25th record opens
                    ' a new page. The serial number keeps counting across this break and the sheet
                    ' name is not changed.
                    If RW >= 48 Then
                        KaiPage(False, drPrintA)
                        RW = 0
                    End If

NextStep:

                    '数量(合計表示)
                    .Cell("**数量", 0, RW).Attr.Format = gstrFmtSurSyosuDisp
                    .Cell("**数量", 0, RW).Attr.HorizontalAlignment = VBReport.HorizontalAlignment.Right

                    '予定数通し番号
                    .Cell("**通しNo", 0, RW).Value = m_tosiNo

                    ' Customer name and phone are printed at the top of every page, and after that
                    ' only when the customer differs from the previous record, so repeated
                    ' customers show as blank cells.
                    If RW = 0 Then
                        .Cell("**得意先名", 0, RW).Value = CStr(drPrintA("TOKSK_NM"))                           '得意先名
                        .Cell("**得意先TEL", 0, RW).Value = CStr(drPrintA("TOKSK_TEL"))                         '得意先TEL
                    Else
                        If drPrintB Is Nothing OrElse (Not drPrintB Is Nothing AndAlso
                                                     CStr(drPrintB("TOKSK_NM")).Trim <> CStr(drPrintA("TOKSK_NM")).Trim
                            ) Then
                            '得意先が異なったら出力する
                            .Cell("**得意先名", 0, RW).Value = CStr(drPrintA("TOKSK_NM"))                                 '得意先名
                            .Cell("**得意先TEL", 0, RW).Value = CStr(drPrintA("TOKSK_TEL"))                          '得意先TEL
                        End If
                    End If

                    ' Site details follow the same rule. A change in any one of name, the two
                    ' address parts or phone reprints all of them.
                    If RW = 0 Then
                        .Cell("**現場名", 0, RW).Value = CStr(drPrintA("GENBA_NM"))                             '現場名
                        .Cell("**現場住所", 0, RW).Value = CStr(drPrintA("ADR1")) +
                                                          CStr(drPrintA("ADR2"))                               '現場住所
                        .Cell("**現場TEL", 0, RW).Value = CStr(drPrintA("GENBA_TEL"))                        'TEL
                    Else
                        If drPrintB Is Nothing OrElse (Not drPrintB Is Nothing AndAlso
                                                     (CStr(drPrintB("GENBA_NM")).Trim <> CStr(drPrintA("GENBA_NM")).Trim OrElse
                                                      CStr(drPrintB("ADR1")).Trim <> CStr(drPrintA("ADR1")).Trim OrElse
                                                      CStr(drPrintB("ADR2")).Trim <> CStr(drPrintA("ADR2")).Trim OrElse
                                                      CStr(drPrintB("GENBA_TEL")).Trim <> CStr(drPrintA("GENBA_TEL")).Trim
                                                     )
                            ) Then
                            '現場が異なったら出力する
                            .Cell("**現場名", 0, RW).Value = CStr(drPrintA("GENBA_NM"))                                 '現場名
                            .Cell("**現場住所", 0, RW).Value = CStr(drPrintA("ADR1")) +
                                                              CStr(drPrintA("ADR2"))                               '現場住所
                            .Cell("**現場TEL", 0, RW).Value = CStr(drPrintA("GENBA_TEL"))                        'TEL
                        End If
                    End If

                    .Cell("**受注No", 0, RW).Value = CStr(drPrintA("JYU_NO"))               '受注No
                    .Cell("**区分", 0, RW).Value = CStr(drPrintA("HAIHEN_NM"))              '出荷区分
                    .Cell("**時刻", 0, RW).Value = CStr(drPrintA("UNSO_TIME"))              '時刻
                    .Cell("**メモ", 0, RW).Value = CStr(drPrintA("UNSO_MEMO"))              'メモ
                    .Cell("**品名", 0, RW).Value = CStr(drPrintA("HIN_NM1"))                '品名
                    .Cell("**型番・規格", 0, RW).Value = CStr(drPrintA("KIKAKU"))           '規格
                    ' CDec converts SUR to a number so the quantity format set above applies to
                    ' it.
                    .Cell("**数量", 0, RW).Value = CDec(drPrintA("SUR"))
                    .Cell("**倉庫名", 0, RW).Value = CStr(drPrintA("SOUKO_RM"))             '倉庫名
                    .Cell("**備考", 0, RW).Value = CStr(drPrintA("BIKOU"))                  '備考

                    RW += 2
                    m_tosiNo += 1
                    ' The progress bar's maximum was set to drPrint.Length before the loop.
                    ' DoEvents lets the progress form handle a click on its cancel button before
                    ' CancelClicked is checked.
                    m_frmSyori.CountUp(0)
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked Then
                        ' On cancel, Exit Try skips PR_STT = 0, so the function returns -255. The
                        ' Finally block closes the report and shows this message.
                        EM = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                ' The page and the report are ended here on the normal path. The Finally block
                ' ends them again.
                .Page.End()
                .Report.End()

            End With

            PR_STT = 0
            Exit Try

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and method under the exception text.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            EM = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Ending is repeated on every path so a cancelled or failed run still closes the
            ' report. Any exception from ending an already ended report is caught and ignored, so
            ' the message display is still reached.
            Try
                Me.XlsxReport1.Page.End()
                Me.XlsxReport1.Report.End()
            Catch ex As Exception
            End Try

            If EM <> "" Then
                MessageBox.Show(EM, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return PR_STT
    End Function


    '-------------------------------------------------------------------------------
    '   改シート
    '
    '   <<Argument>>    PI_ReplaceKaiSheetNm:改シート名置換対象テキスト
    '   <<Return>>      OK,NG
    '-------------------------------------------------------------------------------
    Private Function KaiPage(ByVal PI_ReplaceKaiSheetNm As Boolean, ByRef PI_dr As DataRow) As Boolean

        ' Starts a page after a break and rewrites the header from PI_dr, the record that opens
        ' it. It always returns True.
        With Me.XlsxReport1

            ' Page.Next ends the current page. Page.Repeat must follow it so the new page gets its
            ' repeating row block.
            .Page.Next(True)

            .Page.Repeat(1, C_DSN_PAGEROW)
            .Cell("**タイトル", 0, 0).Value = m_DocNm                               'タイトル
            ' The invariant culture keeps the "/" separators literal whatever the system date
            ' settings are.
            .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd",
                                                         System.Globalization.DateTimeFormatInfo.InvariantInfo) +
                                            "作成"                                          '作成日
            .Cell("**配送日", 0, 0).Value = Com06_DayFmt(PI_dr("YMD").ToString)

            If FK02.FK02_Search_Tanto(CStr(PI_dr("UNSO_TAN_CD")), False, FK02.FK02Siyokbn.SiyoAll, "", "") = 0 Then
                .Cell("**運送担当者名", 0, 0).Value = gusrFK02_Tanto.TAN_NM                                     '運送担当者
            Else

                .Cell("**運送担当者名", 0, 0).Value = "未設定"                                              '運送担当者
            End If

            ' Only the carrier or date break passes True. The 48-row break passes False, so a page
            ' added for length keeps the sheet name already written.
            If PI_ReplaceKaiSheetNm Then
                .Cell("**エクセル出力時改シート名", 0, 0).Value = gusrFK02_Tanto.TAN_NM                         '運送担当者
            End If

            .Cell("**型番・規格タイトル", 0, 0).Value = gstrKIKAKU_TITLE                                       '規格タイトル

            m_xlsOutCount = 0

        End With

        Return True
    End Function

    Private Sub XlsxReport1_Error(sender As Object, e As VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Report errors are passed to the shared handler together with the report component.
        Com02_JudgeVBReportError(Me.XlsxReport1, e)
    End Sub

    'レイアウトの復元
    Private Function ReadIni() As Integer
        ' The Try block only sets the status, so this returns 0 unless an exception occurs. In
        ' that case it shows the message and returns -255.
        Dim EM As String = ""
        Dim PR_STT As Integer = -255

        Try

            PR_STT = 0
            Exit Try

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            EM = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If EM <> "" Then
                MessageBox.Show(EM, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return PR_STT
    End Function

    'レイアウトの記録
    Private Function WriteIni() As Integer
        ' Same pattern as ReadIni: it returns 0, or -255 with a message on an exception.
        Dim EM As String = ""
        Dim PR_STT As Integer = -255

        Try

            PR_STT = 0
            Exit Try

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            EM = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If EM <> "" Then
                MessageBox.Show(EM, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return PR_STT
    End Function

    '######################################################################################################
    '
    '   スプレッド関連処理
    '
    '######################################################################################################
#Region "スプレッド関連イベント"

    ' スプレッドクリック時（ボタン押下）
    Private Sub spdMaster_ButtonClicked(sender As Object, e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spd1.ButtonClicked
        ' Flags the clicked row as changed, tints the row header at m_curRow and enables the F5
        ' register button, as CellUpdateFromEditor does after an edit.
        spd1_Sheet1.Cells(e.Row, enmCol.HenkoFlg).Value = 1                                        '変更FLG
        spd1_Sheet1.RowHeader.Rows(m_curRow).BackColor = gcolorChangeRow               '変更行の色
        '登録ボタン有効化
        Me.SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
    End Sub

    '列幅が変わったら補正
    Private Sub spdSub_ColumnWidthChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spd1.ColumnWidthChanged
        ' A change in column width or row height moves the cell under the editor, so the editor is
        ' placed again.
        Me.ResizeEditor()
    End Sub
    '行高さが変わったら補正
    Private Sub spdSub_RowHeightChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.RowHeightChangedEventArgs) Handles spd1.RowHeightChanged
        Me.ResizeEditor()
    End Sub

    '▼▼▼フォーカス制御
    'スプレッドがフォーカスを持ったら，開いてるエディタをフォーカスへ
    Private Sub spdSub_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles spd1.Enter
        ' When the grid gets focus by keyboard while an editor is open, focus goes straight into
        ' the editor. After a mouse click, MouseDown has set the flag, so focus stays in the grid.
        ' The flag is cleared either way.
        If Me.m_SpdMouseDownFlg = False AndAlso Me.m_curEditor IsNot Nothing AndAlso Me.m_curEditor.Visible = True AndAlso Me.m_curEditor.Enabled = True Then
            Me.ActiveControl = Me.m_curEditor
        End If
        Me.m_SpdMouseDownFlg = False
    End Sub

    '入力セル変更
    Private Sub spdSub_EnterCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spd1.EnterCell
        Me.m_SpdMouseDownFlg = False    '押されてない

        ' Each move to a new cell opens the editor for that cell, if one applies.
        Call Me.ShowEditor(e.Row, e.Column)
    End Sub

    '一覧でキー操作（リターン）
    Private Sub spdSub_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spd1.KeyDown
        Me.FncItiranKeyDown(sender, e)
    End Sub

    '入力セル変更
    Private Sub spdSub_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spd1.LeaveCell
        Me.m_SpdMouseDownFlg = False
        ' Leaving a cell writes the editor's value back to the grid before the editor is hidden.
        Call Me.HideEditor()
    End Sub

    '左端が変わったら補正
    Private Sub spdSub_LeftChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spd1.LeftChange
        ' Cells in frozen columns do not move on horizontal scrolling, so only scrollable columns
        ' need the editor placed again.
        If Not Me.m_curEditor Is Nothing AndAlso Me.m_curCol >= Me.spd1.ActiveSheet.FrozenColumnCount Then
            Me.ResizeEditor()
        End If
    End Sub

    'スプレッドをマウスで操作した
    Private Sub spdSub_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spd1.MouseDown
        ' This flag is read and cleared by the Enter handler that follows the click.
        Me.m_SpdMouseDownFlg = True
    End Sub

    '高さが変わったら補正
    Private Sub spdSub_TopChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spd1.TopChange
        ' Same as the horizontal case: frozen rows do not move on vertical scrolling.
        If Not Me.m_curEditor Is Nothing AndAlso Me.m_curRow >= Me.spd1.ActiveSheet.FrozenRowCount Then
            Me.ResizeEditor()
        End If
    End Sub

    '指定位置を編集中にする
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        Dim EM As String = ""

        Try

            '範囲指定の範囲外
            If PI_Row < 0 Or Me.spd1_Sheet1.RowCount <= PI_Row Then Exit Sub
            If PI_Col < 0 Or Me.spd1_Sheet1.ColumnCount <= PI_Col Then Exit Sub

            If Me.m_curCol <> PI_Col Or Me.m_curRow <> PI_Row Then
                '行移動、非表示中のエディタをクリア
                Me.m_curCol = PI_Col
                Me.m_curRow = PI_Row
            End If
            ' m_curEditor is cleared first, so SetEditor fully decides whether this cell gets an
            ' editor.
            Me.m_curEditor = Nothing

            'セルが非表示の場合，表示のためセルを選択していく
            Me.spd1_Sheet1.SetActiveCell(PI_Row, PI_Col)
            ' Activating and scrolling to the cell makes its rectangle valid before the editor is
            ' placed over it.
            Me.spd1.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            'エディタコントロールの選択
            Me.SetEditor()
            'エディタが未設定なのか、それともセルが非表示のためエディタを出さない
            If Me.m_curEditor Is Nothing Then Exit Sub

            'Spread側の値をEditor側に設定
            If TypeOf Me.m_curEditor IsNot GcComboBox Then
                ' Combo editors are skipped because SetEditor has already selected their item from
                ' the code in the column to the left.
                Me.m_curEditor.Text = Me.spd1_Sheet1.Cells(PI_Row, PI_Col).Text              'ここ重要！！！
            End If

            'エディタ表示位置 - 現在スプレッドのセルをエディタサイズで覆う
            Dim cellRectangle As Rectangle = SpdComm.GetCellRectangle(Me.spd1, Me.spd1_Sheet1, PI_Row, PI_Col)
            ' The 3-pixel inset leaves the grid's cell border visible around the editor.
            Me.m_curEditor.Top = cellRectangle.Top + 3
            Me.m_curEditor.Left = cellRectangle.Left + 3
            Me.m_curEditor.Width = cellRectangle.Width - 3
            Me.m_curEditor.Height = cellRectangle.Height - 3

            'エディタ表示
            Me.m_curEditor.BringToFront()
            Me.m_curEditor.Show()

            ' The Finally block sets focus again. It picks the editor, or the grid when no editor
            ' applies.
            Me.ActiveControl = Me.m_curEditor

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            EM = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If EM <> "" Then MessageBox.Show(EM, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If Me.m_curEditor IsNot Nothing Then
                Me.ActiveControl = Me.m_curEditor
            Else
                '表示すべきエディタが無い場合，次のアクティブコントロールを判断するためスプレッドへフォーカス設定
                Me.ActiveControl = Me.spd1
            End If
        End Try
    End Sub

    'サイズ変更に伴ってエディタ位置再設定
    Private Sub ResizeEditor()
        ' The rectangle is taken from the active sheet at the stored row and column.
        Dim cellRectangle As Rectangle = MiteRio.SpdComm.GetCellRectangle(spd1, spd1.ActiveSheet, m_curRow, m_curCol)

        ' A left or top of 0 or less means the cell has scrolled out of view, so the editor is
        ' closed. Its value is still written back first.
        If cellRectangle.Left <= 0 Or cellRectangle.Top <= 0 Then
            'セルが非表示なのでエディタを閉じるために処理へ
            '"0"としてる理由は、上で列と行が反転している可能性
            Me.HideEditor()
        Else
            ' With no editor open, ShowEditor is tried again. This reopens the editor when the
            ' cell scrolls back into view.
            If Me.m_curEditor Is Nothing Then
                '表示中のエディタが無い場合，再表示処理
                Call Me.ShowEditor(Me.m_curRow, Me.m_curCol)
            Else
                '表示されているエディタは位置再設定
                Me.m_curEditor.Top = cellRectangle.Top + 3
                Me.m_curEditor.Left = cellRectangle.Left + 3
                Me.m_curEditor.Width = cellRectangle.Width - 3
                Me.m_curEditor.Height = cellRectangle.Height - 3
            End If
        End If
    End Sub

    '編集コントロール設定サブルーチン
    Private Sub SetEditor()
        '編集可能セルか
        If SpdComm.GetCellState_Editable(Me.spd1.ActiveSheet, m_curRow, m_curCol) = False Then
            Me.m_curEditor = Nothing
            Return
        End If

        '次のアクティブコントロールを設定
        Select Case m_curCol
            Case enmCol.UnsoTanRm
                ' The carrier name column is edited through the combo box. The carrier code in the
                ' column to its left is used to preselect the matching combo item.
                Call FK04_GetComboSelectIndex(CObj(Me.cboItiranUnsoTanto), Me.spd1.ActiveSheet.Cells(m_curRow, m_curCol - 1).Text, True, 0, 0)  '運搬担当者
                m_curEditor = Me.cboItiranUnsoTanto
            Case enmCol.UnsoTime
                m_curEditor = Me.txtItiranTime          '配送時刻
            Case enmCol.Memo
                ' The memo editor opens in Hiragana input mode and is limited to 40 characters.
                Me.txtItiranMemo.ImeMode = Windows.Forms.ImeMode.Hiragana     'IMEモード設定
                Me.txtItiranMemo.MaxLength = 40
                m_curEditor = Me.txtItiranMemo          'メモ
            Case Else
                Me.m_curEditor = Nothing                '無い場合クリア
        End Select
    End Sub

    '編集中のエディタを非表示にする
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Dim EM As String = ""

        Try
            ' With no open editor there is nothing to write back or hide.
            If m_curEditor Is Nothing Then Exit Sub

            '変更情報の取り込み
            Me.CellUpdateFromEditor()

            ' Focus moves to the grid before Hide, so the hidden editor never keeps input focus.
            Me.ActiveControl = Me.spd1
            m_curEditor.Hide()
            If PI_SpdFocus Then
                Me.ActiveControl = Me.spd1
            End If
            ' Clearing the reference is what lets ResizeEditor and the Enter handler tell that no
            ' editor is open.
            m_curEditor = Nothing

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            EM = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If EM <> "" Then MessageBox.Show(EM, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    '編集中エディタの内容をセルに適用
    Private Sub CellUpdateFromEditor()
        Dim EM As String = ""

        Dim flg_changed As Boolean = False

        Try

            If m_curEditor Is Nothing Then Exit Sub

            'フォーカスをセル操作へ移行
            Me.ActiveControl = Me.txtItiranDummy
            Me.ActiveControl = m_curEditor

            Dim shWk As SheetView = Me.spd1.ActiveSheet
            '値設定
            ' Select Case True runs the first branch whose TypeOf test matches.
            Select Case True
                Case TypeOf m_curEditor Is GcComboBox                    'コンボボックス
                    Dim cmb As GcComboBox = CType(m_curEditor, GcComboBox)
                    ' The combo's item Tag holds the code, and the code is compared with the
                    ' column to the left. When they differ, the display text goes into this column
                    ' and the code into the code column. If no item is selected, reading the Tag
                    ' throws and the Catch shows the message.
                    If shWk.Cells(m_curRow, m_curCol - 1).Text.Trim <> CStr(cmb.SelectedItem.Tag).Trim Then
                        flg_changed = True
                        shWk.Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                        shWk.Cells(m_curRow, m_curCol - 1).Text = CStr(cmb.SelectedItem.Tag).Trim
                    End If
                Case TypeOf m_curEditor Is GcDateTime
                    ' The colon is removed from the cell text before comparing it with the time
                    ' editor's text. Editor text that is only ":" means no time was entered, so
                    ' the cell is cleared.
                    If Trim(shWk.Cells(m_curRow, m_curCol).Text.Replace(":", "")) <> Trim(txtItiranTime.Text) Then
                        flg_changed = True
                        If Trim(txtItiranTime.Text) = ":" Then
                            shWk.Cells(m_curRow, m_curCol).Text = ""
                        Else
                            shWk.Cells(m_curRow, m_curCol).Text = txtItiranTime.Text
                        End If

                    End If
                Case Else
                    ' Memo text is compared and stored trimmed, so a change in spaces alone does
                    ' not mark the row as changed.
                    If Trim(shWk.Cells(m_curRow, m_curCol).Text) <> Trim(m_curEditor.Text) Then
                        flg_changed = True
                        shWk.Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If

            End Select

            'データに変更があればその旨を表示
            If flg_changed Then
                ' A real change sets the change flag to "1", tints the row header and enables the
                ' F5 register button.
                shWk.Cells(m_curRow, enmCol.HenkoFlg).Value = "1"                                 '変更FLG
                shWk.RowHeader.Rows(m_curRow).BackColor = gcolorChangeRow           '変更行の色
                '登録ボタン有効化
                Me.SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            EM = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If EM <> "" Then MessageBox.Show(EM, "入出荷予定表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' The editors hand their keys to the same routine as the grid, so key navigation behaves the
    ''' same inside and outside an editor.
    ''' </summary>
    Private Sub txtJigyouCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboItiranUnsoTanto.KeyDown, txtItiranTime.KeyDown, txtItiranMemo.KeyDown
        Me.FncItiranKeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' The time editor raises a separate arrow-key event, and it is passed to the same routine.
    ''' </summary>
    Private Sub txtJigyouCd_KeyDownArrow(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItiranTime.KeyDownArrow
        Me.FncItiranKeyDown(sender, e)
    End Sub

    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        ' Only controls whose names start with the 9 characters "txtItiran" or "cboItiran" get
        ' special handling. For them, Tab selects the next control after spd1 in tab order and
        ' returns True so the key counts as handled. Any other key, or any other control, goes to
        ' the base handling.
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then
            If keyData = Keys.Tab Then
                '一覧での動き
                Me.SelectNextControl(Me.spd1, True, True, True, True)
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
        Return True
    End Function
#End Region

End Class
