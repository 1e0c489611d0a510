' Builds an Excel report titled 貸出機材確認表 from the rows of _itemSheet and the date list m_kikanList,
' and loads display colours from operational settings. On F10, SubF10Syori picks a save path,
' checks that the template exists, opens the progress form m_frmSyori and calls ExcelOut. ExcelOut
' fills the template through XlsxReport1, sends the finished document to the preview form's direct
' Excel output, and opens the saved file. m_frmSyori is shared by both methods: ExcelOut closes it
' and sets it to Nothing on success, and SubF10Syori's Finally closes it on any other path.
' m_Joken.IsDisplayed selects the template sheet and moves the first date column from 5 to 9.
Imports FarPoint.Win.Spread
Imports VBReport = AdvanceSoftware.VBReport

Partial Public Class RentalEquipmentCheckForm
    Inherits BaseCheckForm


    ' Summary:
    '   F10キー押下時の処理（リポート出力）
    Protected Overrides Sub SubF10Syori()
        Dim WW_MsgInfo As String = ""
        Dim WW_FilePath As String = ""
        Dim WW_XlsPath As String = ""
        Dim WW_XlsFName As String = ""

        Try

            ' Records the search conditions typed on screen in the operation log before any output
            ' work starts.
            FK01_WriteOpeLog("エクセル", "期間: " & txtKikanFr.Text.Trim & "～" & txtKikanTo.Text.Trim & ", 在籍倉庫コード: " & txtSoukoCd.Text.Trim & ", 商品コード: " & txtHinCd.Text.Trim)

            Dim WW_SaveFilePath As String = ""

            '----------------------------------------------------------
            ' iniファイルからファイル名を取得
            '----------------------------------------------------------
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "XlsPath", WW_XlsPath) = 0 And WW_XlsPath <> "" Then
                WW_SaveFilePath = WW_XlsPath
                Dim WW_Ret As Integer = Com05_PathSeparate(WW_SaveFilePath, WW_FilePath, WW_XlsFName)
                ' The split file name is replaced at once, so the dialog always proposes the fixed
                ' name and only the folder comes from the stored path.
                WW_XlsFName = "貸出機材確認表.xlsx"
                ' A negative result from the split falls back to the temp folder as the dialog's
                ' start folder.
                If WW_Ret < 0 Then
                    WW_FilePath = gstrMyTmpDirNm
                    WW_XlsFName = "貸出機材確認表.xlsx"
                End If
            Else
                WW_SaveFilePath = gstrMyTmpDirNm & "\貸出機材確認表.xlsx"
                WW_FilePath = gstrMyTmpDirNm
                WW_XlsFName = "貸出機材確認表.xlsx"
            End If

            'ファイル保存ダイアログの表示
            If COM08_ShowOpenFileDialog("保存先のファイルを指定してください", WW_XlsFName, WW_FilePath,
                                    WW_SaveFilePath, WW_MsgInfo) < 0 Then
                Exit Sub
            End If

            ' Stores the path as it stands after the dialog, so the next run offers it as the
            ' starting point.
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "XlsPath", WW_SaveFilePath)

            ' Input is blocked while the report is built; the Finally block restores it on every
            ' exit path.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '----------------------------------------------------------
            ' エクセルテンプレートの存在チエック
            '----------------------------------------------------------
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                WW_MsgInfo = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Sub
            End If

            '----------------------------------------------------------
            ' 一覧表生成
            '----------------------------------------------------------
            m_frmSyori = New FRM_COM09_001(Me, True, "データ出力中")
            ' Sets the progress bar maximum to the grid row count, which matches the one CountUp
            ' per row in ExcelOut.
            m_frmSyori.SetBarValue(_itemSheet.RowCount, 0, 0)

            'リポート出力
            ExcelOut(WW_SaveFilePath)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and this Sub after the exception text.
            Dim WW_Err As StackFrame = (New StackTrace()).GetFrame(0)
            WW_MsgInfo = ex.Message & vbCrLf & vbCrLf & WW_Err.GetMethod.ReflectedType.ToString & vbCrLf & WW_Err.GetMethod.Name
        Finally
            Try
                ' After a successful ExcelOut this is already Nothing; it is still set after a
                ' cancel, an error or the early template exit, and is closed here.
                If m_frmSyori IsNot Nothing Then
                    Dim WW_RT As String = ""
                    FK01_FncToTopGamen(Me.Handle, WW_RT)
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            '処理操作許可
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' Every error, cancel or template message ends up in a single message box here.
            If WW_MsgInfo <> "" Then
                MessageBox.Show(WW_MsgInfo, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ' Summary:
    '   F11キー押下時の処理
    Protected Overrides Sub SubF11Syori()

    End Sub


    ' Summary:
    '   リポート出力処理
    Private Function ExcelOut(ByVal PI_FilePath As String) As Integer
        Dim WW_MsgInfo As String = ""
        ExcelOut = -255
        Try
            With XlsxReport1
                '再出力の場合体裁を保つため行数をクリアする
                m_xlsOutRowCount = 0

                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm
                .Report.Start(VBReport.ReportMode.Create, "貸出機材確認表")
                .Report.File()

                ' The two template sheets differ by four item columns (取得日, 取得価格, 回収額, 回収率), so
                ' date columns start at column 9 with them and at column 5 without them.
                If m_Joken.IsDisplayed = True Then
                    .Page.Start(C_XLS_SHEET_NM_ARI, "1")
                Else
                    .Page.Start(C_XLS_SHEET_NM_NASHI, "1")
                End If

                .Page.Repeat(1)

                '会社名、条件等の固定情報
                .Cell("**会社コード").Value = gstrKaiCd
                .Cell("**会社略名").Value = gstrKaiRyk
                ' Combines stored conditions from m_Joken with the current text of the category
                ' boxes and their name labels.
                .Cell("**条件").Value = "期間：" & Com06_DayFmt(m_Joken.KikanFr) & "～" & Com06_DayFmt(m_Joken.KikanTo) & " " &
                                    gstrHIN_BNR1 & "：" & txtHinBnrCd1.Text & " " & ItemBanner1NameLabel.Text & gstrHIN_BNR2 & "：" & txtHinBnrCd2.Text & " " & ItemBanner2NameLabel.Text &
                                    "商品コード：" & m_Joken.ProductCode & "受注No：" & m_Joken.OrderNoFrom & "～" & m_Joken.OrderNoTo & " "

                ' Copies the template date column once per period entry; for example, 3 entries in
                ' the wider layout paste column 9 into columns 9, 10 and 11. The first paste lands
                ' on the source column itself.
                For i As Integer = 0 To m_kikanList.Count - 1
                    If m_Joken.IsDisplayed = True Then
                        .ColumnCopy(9)
                        .ColumnPaste(9 + i)
                    Else
                        .ColumnCopy(5)
                        .ColumnPaste(5 + i)
                    End If
                Next


                For i As Integer = 0 To m_kikanList.Count - 1
                    ' A ColSpan of -1 gives the column no month label. A ColSpan above 1 merges
                    ' header row 6 across that many columns and writes year and month; for
                    ' example, i=0 with ColSpan 3 merges columns 9–11. Any other value writes only
                    ' the month.
                    If m_kikanList(i).ColSpan <> -1 Then
                        '年月のセルは2日以上の場合があるので横に結合する
                        If m_kikanList(i).ColSpan > 1 Then
                            If m_Joken.IsDisplayed = True Then
                                .Pos(9 + i, 6, 9 + i + CInt(m_kikanList(i).ColSpan) - 1, 6).Attr.MergeCells = True
                            Else
                                .Pos(5 + i, 6, 5 + i + CInt(m_kikanList(i).ColSpan) - 1, 6).Attr.MergeCells = True
                            End If
                            ' InvariantInfo keeps the month digits independent of the machine's
                            ' culture.
                            .Cell("**期間月", i, 0).Value = m_kikanList(i).dateYmd.ToString("yyyy年MM月", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                        Else
                            .Cell("**期間月", i, 0).Value = m_kikanList(i).dateYmd.ToString("MM月", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                        End If
                    End If

                    ' Day and weekday are written for every column, whether or not it carries a
                    ' month label.
                    .Cell("**期間日", i, 0).Value = m_kikanList(i).dateYmd.ToString("dd")
                    .Cell("**期間曜日", i, 0).Value = m_kikanList(i).WeekdayName

                    ' Colours are chosen by the weekday text: 日 is shown in red and 土 in blue;
                    ' other days keep the template colour.
                    Select Case m_kikanList(i).WeekdayName
                        Case "日"
                            .Cell("**期間曜日", i, 0).Attr.FontColor = Drawing.Color.Red
                        Case "土"
                            .Cell("**期間曜日", i, 0).Attr.FontColor = Drawing.Color.Blue
                    End Select
                Next


                '截面行位置（横線）
                Dim WW_YColorBarCol As Integer
                Dim WW_MaxCol As Integer
                Dim WW_ColCount As Integer

                '列数調整
                If m_Joken.IsDisplayed = True Then
                    ' This is the last date column; for example, 10 entries in the wider layout
                    ' give 9 + 10 - 1 = 18.
                    WW_MaxCol = 9 + m_kikanList.Count - 1
                Else
                    WW_MaxCol = 5 + m_kikanList.Count - 1
                End If

                ' Data starts on sheet row 9 with one sheet row per grid row, so 6 grid rows end
                ' on row 14.
                Dim WW_KikanRowEnd = 9 + _itemSheet.RowCount - 1

                'タイトル
                .Cell("**単品管理番号_タイトル").Value = gstrKIKAKU_TITLE

                '-------------------------------------------------------------------------------
                '   明細データ
                '-------------------------------------------------------------------------------
                For i1 As Integer = 0 To _itemSheet.RowCount - 1

                    'エクセルItem設定
                    WW_YColorBarCol = i1  '行目カラー設定（非表示）
                    ' Grid rows come in pairs. Even rows write the item fields and merge each item
                    ' column with the row below, so one item fills two sheet rows; for example,
                    ' i1=2 merges rows 11 and 12. Odd rows get only status cells.
                    If i1 Mod 2 = 0 Then
                        .Cell("**商品コード", 0, WW_YColorBarCol).Value = _itemSheet.Cells(i1, enmColHin.HinCd).Text
                        .Cell("**商品名１", 0, WW_YColorBarCol).Value = _itemSheet.Cells(i1, enmColHin.HinNm1).Text
                        .Cell("**単品管理番号", 0, WW_YColorBarCol).Value = _itemSheet.Cells(i1, enmColHin.KanriNo).Text
                        .Cell("**倉庫", 0, WW_YColorBarCol).Value = _itemSheet.Cells(i1, enmColHin.SoukoRm_Now).Text
                        If m_Joken.IsDisplayed = True Then
                            .Cell("**取得日", 0, WW_YColorBarCol).Value = _itemSheet.Cells(i1, enmColHin.SyutokuYmd).Text
                            .Cell("**取得価格", 0, WW_YColorBarCol).Value = _itemSheet.Cells(i1, enmColHin.SyutokuKin).Text
                            .Cell("**回収額", 0, WW_YColorBarCol).Value = _itemSheet.Cells(i1, enmColHin.KaisyuKin).Text
                            .Cell("**回収率", 0, WW_YColorBarCol).Value = _itemSheet.Cells(i1, enmColHin.KaisyuRitu).Text
                        End If
                        .Pos(1, 9 + WW_YColorBarCol, 1, 9 + WW_YColorBarCol + 1).Attr.MergeCells = True
                        .Pos(2, 9 + WW_YColorBarCol, 2, 9 + WW_YColorBarCol + 1).Attr.MergeCells = True
                        .Pos(3, 9 + WW_YColorBarCol, 3, 9 + WW_YColorBarCol + 1).Attr.MergeCells = True
                        .Pos(4, 9 + WW_YColorBarCol, 4, 9 + WW_YColorBarCol + 1).Attr.MergeCells = True
                        If m_Joken.IsDisplayed = True Then
                            .Pos(5, 9 + WW_YColorBarCol, 5, 9 + WW_YColorBarCol + 1).Attr.MergeCells = True
                            .Pos(6, 9 + WW_YColorBarCol, 6, 9 + WW_YColorBarCol + 1).Attr.MergeCells = True
                            .Pos(7, 9 + WW_YColorBarCol, 7, 9 + WW_YColorBarCol + 1).Attr.MergeCells = True
                            .Pos(8, 9 + WW_YColorBarCol, 8, 9 + WW_YColorBarCol + 1).Attr.MergeCells = True
                        End If
                    End If

                    ' Status data starts at grid column 8, which maps to date column offset 0. A
                    ' background colour is copied only when the grid cell has one set, so other
                    ' cells keep the template style.
                    For col As Integer = 8 To _itemSheet.ColumnCount - 1
                        WW_ColCount = col - 8
                        .Cell("**貸出状況", WW_ColCount, WW_YColorBarCol).Value = _itemSheet.Cells(i1, col).Text
                        If _itemSheet.Cells(i1, col).BackColor <> Drawing.Color.Empty Then
                            .Cell("**貸出状況", WW_ColCount, WW_YColorBarCol).Attr.BackColor = _itemSheet.Cells(i1, col).BackColor
                        End If
                    Next

                    ' A thin top border on each even row draws a separator line between items
                    ' across the full width.
                    If i1 Mod 2 = 0 Then
                        Dim WW_CellRow As Integer
                        '一覧枠の表示
                        WW_CellRow = 9 + WW_YColorBarCol
                        .Pos(1, WW_CellRow, WW_MaxCol, WW_CellRow).Attr.LineTop(VBReport.BorderStyle.Thin, VBReport.xlColor.Black)
                    End If

                    ' DoEvents lets the progress form handle its cancel button between rows. A
                    ' cancel skips the preview and the file write, and the Finally block ends the
                    ' report.
                    m_frmSyori.CountUp(0)
                    Application.DoEvents()

                    If m_frmSyori.CancelClicked = True Then
                        WW_MsgInfo = "処理を中止しました。"
                        Exit Function
                    End If

                Next i1

                '一覧枠横線表示
                .Pos(1, 8, WW_MaxCol, WW_KikanRowEnd).Attr.LineRight(VBReport.BorderStyle.Hair, VBReport.xlColor.Black)
                '一覧枠縦線表示
                .Pos(1, 8, 1, WW_KikanRowEnd).Attr.LineLeft(VBReport.BorderStyle.Thin, VBReport.xlColor.Black)
                .Pos(WW_MaxCol, 8, WW_MaxCol, WW_KikanRowEnd).Attr.LineRight(VBReport.BorderStyle.Thin, VBReport.xlColor.Black)
                .Pos(1, WW_KikanRowEnd + 1, WW_MaxCol, WW_KikanRowEnd + 1).Attr.LineTop(VBReport.BorderStyle.Thin, VBReport.xlColor.Black)

                ' The page and report are ended before GetDocument, so the preview receives a
                ' complete document.
                .Page.Name = "貸出機材確認表"
                .Page.End()

                .Report.End()

                'プレビュー呼び出し処理(印刷、エクセル出力、キャンセル)
                FK01_FncToTopGamen(Me.Handle, WW_MsgInfo)
                m_frmSyori.Close()
                m_frmSyori = Nothing

                ' The preview form is created with the target path and is not shown. It receives
                ' the named document, runs its direct Excel output and is always disposed.
                Dim WW_Obj As New FRM_COM01_Preview("貸出機材確認表", PI_FilePath, "")

                Try
                    WW_Obj.SetDocument(XlsxReport1.GetDocument("貸出機材確認表"))
                    WW_Obj.ExcelOutDirect()
                Finally
                    WW_Obj.Dispose()
                End Try
            End With
            ' The saved file is opened with its associated application only if it exists after
            ' output; the process handle is released at once.
            If Com05_CheckFileExist(PI_FilePath, False) = 0 Then
                Dim WW_Proc As Process = System.Diagnostics.Process.Start(PI_FilePath)
                If WW_Proc IsNot Nothing Then WW_Proc.Dispose()
            End If
            Return 0
        Catch ex As Exception
            Dim WW_Err As StackFrame = (New StackTrace()).GetFrame(0)
            WW_MsgInfo = ex.Message & vbCrLf & vbCrLf & WW_Err.GetMethod.ReflectedType.ToString & vbCrLf & WW_Err.GetMethod.Name
        Finally
            Try
                ' Ends any report left open by an error or a cancel. After a successful run these
                ' calls repeat and any exception they raise is ignored.
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try

            If WW_MsgInfo <> "" Then
                MessageBox.Show(WW_MsgInfo, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Every error the report library raises is passed to Com02_JudgeVBReportError together
        ' with the report object.
        Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

    ''' <summary>
    ''' INIファイル読込
    ''' </summary>
    Private Function ReadIni() As Integer
        ' Reads seven colour settings from operational group LG03. Each value is parsed as a
        ' signed ARGB integer; for example, "-65536" becomes opaque red. An empty or unparsable
        ' value leaves the field as it was. Any message the lookups leave in WW_MsgInfo is shown
        ' by the Finally block, even when the function returns 0.
        Dim WW_MsgInfo As String = ""
        Dim WW_XlsNm As String = ""
        ReadIni = -255
        Try
            FK01_GetUnyoInfoOne("LG03", "", "ColorMitumori", WW_XlsNm, WW_MsgInfo, "", "", "")
            If WW_XlsNm <> "" Then
                Try
                    m_colorMitumori = Color.FromArgb(CInt(WW_XlsNm))
                Catch ex As Exception
                End Try
            End If
            FK01_GetUnyoInfoOne("LG03", "", "ColorJyuYoyaku", WW_XlsNm, WW_MsgInfo, "", "", "")
            If WW_XlsNm <> "" Then
                Try
                    m_colorJyuYoyaku = Color.FromArgb(CInt(WW_XlsNm))
                Catch ex As Exception
                End Try
            End If
            FK01_GetUnyoInfoOne("LG03", "", "ColorJyuZan", WW_XlsNm, WW_MsgInfo, "", "", "")
            If WW_XlsNm <> "" Then
                Try
                    m_colorJyuZan = Color.FromArgb(CInt(WW_XlsNm))
                Catch ex As Exception
                End Try
            End If
            FK01_GetUnyoInfoOne("LG03", "", "ColorJyuSumi", WW_XlsNm, WW_MsgInfo, "", "", "")
            If WW_XlsNm <> "" Then
                Try
                    m_colorJyuSumi = Color.FromArgb(CInt(WW_XlsNm))
                Catch ex As Exception
                End Try
            End If
            FK01_GetUnyoInfoOne("LG03", "", "ColorHenSumi", WW_XlsNm, WW_MsgInfo, "", "", "")
            If WW_XlsNm <> "" Then
                Try
                    m_colorHenSumi = Color.FromArgb(CInt(WW_XlsNm))
                Catch ex As Exception
                End Try
            End If
            FK01_GetUnyoInfoOne("LG03", "", "colorKokan", WW_XlsNm, WW_MsgInfo, "", "", "")
            If WW_XlsNm <> "" Then
                Try
                    m_colorKokan = Color.FromArgb(CInt(WW_XlsNm))
                Catch ex As Exception
                End Try
            End If
            FK01_GetUnyoInfoOne("LG03", "", "ColorSyuri", WW_XlsNm, WW_MsgInfo, "", "", "")
            If WW_XlsNm <> "" Then
                Try
                    m_colorSyuri = Color.FromArgb(CInt(WW_XlsNm))
                Catch ex As Exception
                End Try
            End If
            Return 0
        Catch ex As Exception
            Dim WW_Err As StackFrame = (New StackTrace()).GetFrame(0)
            WW_MsgInfo = ex.Message & vbCrLf & vbCrLf & WW_Err.GetMethod.ReflectedType.ToString & vbCrLf & WW_Err.GetMethod.Name
        Finally
            If WW_MsgInfo <> "" Then
                MessageBox.Show(WW_MsgInfo, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' INIファイル書込
    ''' </summary>
    Private Function WriteIni() As Integer
        Dim WW_MsgInfo As String = ""
        WriteIni = -255
        Try
            Return 0
        Catch ex As Exception
            Dim WW_Err As StackFrame = (New StackTrace()).GetFrame(0)
            WW_MsgInfo = ex.Message & vbCrLf & vbCrLf & WW_Err.GetMethod.ReflectedType.ToString & vbCrLf & WW_Err.GetMethod.Name
        Finally
            If WW_MsgInfo <> "" Then
                MessageBox.Show(WW_MsgInfo, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' 画面内容（データ）表示ヘッダー部
    ''' </summary>
    Private Sub spdMain_EnterCell(ByVal sender As Object, ByVal e As EnterCellEventArgs) Handles spdMain.EnterCell

        ' Each record takes two grid rows, so the integer division maps either row to the record
        ' index; for example, rows 4 and 5 both give record 2. The raw row and column are passed
        ' on as well.
        Call ShowDenpyoData(e.Row \ 2, e.Row, e.Column)

    End Sub
End Class
