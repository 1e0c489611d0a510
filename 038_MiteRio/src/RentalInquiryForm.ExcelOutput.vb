' Builds the rental inquiry Excel report from a VBReport template and handles several of the
' form's input events. ExcelOut fills the header cells from the search condition m_Joken and the
' screen controls, widens the date area to one column per m_kikanList entry, then calls
' ExcelAddRow once per m_meiRent line. ExcelAddRow writes at the row offset held in
' m_xlsOutRowCount and advances it, so ExcelOut must reset that counter before the loop and read
' it afterwards to size the borders. The finished document goes to a preview form, which transfers
' it to Excel; the path is then stored in the ini file and the file is opened. The remaining
' handlers toggle dependent controls, keep the colour fields in step with the colour labels, and
' run the product code search.
Option Explicit On
Option Strict On
Imports AdvanceSoftware.VBReport
Imports FarPoint.Win.Spread

Partial Public Class RentalInquiryForm
    Inherits BaseForm

#Region " Excel出力共通 "

    ''' <summary>
    ''' Excel出力
    ''' </summary>
    ''' <param name="PI_FilePath">(I)作成するExcelのパス</param>
    ''' <returns>0=正常終了  0より小=異常終了</returns>
    Private Function ExcelOut(ByVal PI_FilePath As String) As Integer
        ' Any non-empty text left here is shown in the Finally block, so filling it is how every
        ' failure reaches the user.
        Dim WW_RtnSts As String = ""
        ' Stays -255 unless the whole success path reaches the end, including when a row fails and
        ' Exit Try leaves early.
        Dim WW_FncRtn As Integer = -255
        Dim WW_strSelect As String = ""
        Dim WW_strZan As String = ""

        Try
            With XlsxReport1

                ' ExcelAddRow uses this counter as its zero-based row offset and advances it, so
                ' it must start at 0 for each report.
                m_xlsOutRowCount = 0

                ' The template workbook is looked up in the shared Excel directory under the
                ' form's template name.
                .FileName = ScreenUtil.gstrXlsDirNm & "\" & m_ExcelTemplateNm
                .Report.Start(ReportMode.Speed, C_XLS_SHEET_NM)
                .Report.File()

                ' ページ開始
                .Page.Start(C_XLS_SHEET_NM, "1")

                ' 見出し行は毎ページに印刷する
                .Page.Repeat(1)

                '**会社コード
                '**会社略名
                .Cell("**会社コード", 0, 0).Value = ScreenUtil.gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = ScreenUtil.gstrKaiRyk

                .Cell("**期間", 0, 0).Value = "期間：" & DateUtil.Com06_DayFmt(m_Joken.KikanFr) & "～" & DateUtil.Com06_DayFmt(m_Joken.KikanTo)

                ' Syuyaku 0 groups by product and any other value by customer, and Tanpin picks
                ' the sub-grouping within that; together they choose the two column titles that
                ' match the code/name and management number/site columns ExcelAddRow fills.
                If m_Joken.Syuyaku = 0 Then
                    '集約：商品別
                    WW_strSelect = "集約：商品別"
                    If m_Joken.Tanpin = 0 Then
                        '単品別
                        .Cell("**得意先商品タイトル", 0, 0).Value = "商品[管理番号]/得意先"
                    Else
                        '現場別
                        .Cell("**得意先商品タイトル", 0, 0).Value = "商品/得意先"
                    End If
                    ' Under product grouping this column holds the site name; under customer
                    ' grouping it takes the shared planning title, because ExcelAddRow puts the
                    ' management number there instead.
                    .Cell("**管理番号現場タイトル", 0, 0).Value = "現場名１＋２"
                Else
                    '集約：得意先別
                    WW_strSelect = "集約：得意先別"
                    If m_Joken.Tanpin = 0 Then
                        '単品別
                        .Cell("**得意先商品タイトル", 0, 0).Value = "得意先[現場]/商品"
                    Else
                        '現場別
                        .Cell("**得意先商品タイトル", 0, 0).Value = "得意先/商品"
                    End If
                    .Cell("**管理番号現場タイトル", 0, 0).Value = ScreenUtil.gstrKIKAKU_TITLE
                End If

                If m_Joken.Meisai = 0 Then
                    '明細：あり
                    WW_strSelect &= "  明細：あり"
                Else
                    '明細：なし
                    WW_strSelect &= "  明細：なし"
                End If

                ' The same Tanpin flag is labelled 単品別 under product grouping and 現場別 under
                ' customer grouping, matching the label text rdoHinBetsu_CheckedChanged shows on
                ' screen.
                If m_Joken.Syuyaku = 0 Then
                    If m_Joken.Tanpin = 0 Then
                        '単品別：あり
                        WW_strSelect &= "  単品別：あり"
                    Else
                        '単品別：なし
                        WW_strSelect &= "  単品別：なし"
                    End If
                Else
                    If m_Joken.Tanpin = 0 Then
                        '現場別：あり
                        WW_strSelect &= "  現場別：あり"
                    Else
                        '現場別：なし
                        WW_strSelect &= "  現場別：なし"
                    End If
                End If

                ' Syokai 0 means all, 1 means planned lending only, and any other value means
                ' actual lending only.
                If m_Joken.Syokai = 0 Then
                    '照会内容：全て
                    WW_strSelect &= "  照会内容：全て"
                ElseIf m_Joken.Syokai = 1 Then
                    '照会内容：貸出予定のみ
                    WW_strSelect &= "  照会内容：貸出予定のみ"
                Else
                    '照会内容：貸出実績のみ
                    WW_strSelect &= "  照会内容：貸出実績のみ"
                End If

                .Cell("**選択", 0, 0).Value = WW_strSelect

                ' Each legend shows a filled square when its flag is non-zero and an empty one
                ' when it is 0. It is drawn in the same colour ExcelAddRow uses for rows of that
                ' status.
                If m_Joken.SyuZan = 0 Then
                    WW_strZan &= "□受注残　"
                Else
                    WW_strZan &= "■受注残　"
                End If

                .Cell("**受注残", 0, 0).Value = WW_strZan
                .Cell("**受注残", 0, 0).Attr.FontColor = m_colorJyuZan

                ' The buffer is cleared before each legend because the text is built with &=,
                ' which would otherwise carry the previous legend along.
                WW_strZan = ""
                If m_Joken.SyuKasi = 0 Then
                    WW_strZan &= "□貸出中　"
                Else
                    WW_strZan &= "■貸出中　"
                End If

                .Cell("**貸出中", 0, 0).Value = WW_strZan
                .Cell("**貸出中", 0, 0).Attr.FontColor = m_colorKasi

                WW_strZan = ""
                If m_Joken.SyuSumi = 0 Then
                    WW_strZan &= "□返却済　"
                Else
                    WW_strZan &= "■返却済　"
                End If

                .Cell("**返却済", 0, 0).Value = WW_strZan
                .Cell("**返却済", 0, 0).Attr.FontColor = m_colorSumi

                WW_strZan = ""

                ' The condition line is taken from the screen controls' current text, not from
                ' m_Joken, so it shows whatever is on the form when the report runs.
                .Cell("**条件", 0, 0).Value = "商品：" & txtHinCd.Text & " " & ItemRemarkLabel.Text _
                                      & "　" & ScreenUtil.gstrKIKAKU_TITLE & ":" & cboKanriNo.Text _
                                      & "　" & ScreenUtil.gstrHIN_BNR1 & ":" & txtHinBnrCd.Text & " " & lblHinBnrNm.Text _
                                      & "　倉庫：" & txtSoukoCd.Text & " " & lblSoukoRm.Text _
                                      & "　得意先：" & txtTokskCd.Text & " " & lblTokskRm.Text _
                                      & "　納品日：" & DateUtil.Com06_DayFmt(txtHaitYmd.Text) _
                                      & "　返却予定日：" & DateUtil.Com06_DayFmt(txtEndYmd.Text)

                Dim WW_EndColNo As Integer
                Dim WW_HenRow As Integer

                'Excelの明細部 日付部
                For WW_IX As Integer = 0 To m_kikanList.Count - 1
                    ' Copies the template's single date column and pastes it once per period
                    ' entry. Index 0 pastes onto itself, so 3 entries fill the start column and
                    ' the next two.
                    .ColumnCopy(C_DSN_KIKAN_START_COL)
                    .ColumnPaste(C_DSN_KIKAN_START_COL + WW_IX)
                Next

                'Excelの明細部 日付部の編集（ヘッダー）
                For WW_IX As Integer = 0 To m_kikanList.Count - 1
                    ' ColSpan -1 writes no month label for that column. A span above 1 merges the
                    ' month row across that many columns and shows year and month; for example
                    ' span 3 at index 0 merges the start column through start+2. Any other span
                    ' shows only the month.
                    If Not m_kikanList(WW_IX).ColSpan = -1 Then
                        If m_kikanList(WW_IX).ColSpan > 1 Then
                            .Pos(C_DSN_KIKAN_START_COL + WW_IX, C_DSN_KIKAN_YM_ROW, C_DSN_KIKAN_START_COL + WW_IX + CInt(m_kikanList(WW_IX).ColSpan) - 1, C_DSN_KIKAN_YM_ROW).Attr.MergeCells = True
                            .Cell("**期間月", WW_IX, 0).Value = m_kikanList(WW_IX).dateYmd.ToString("yyyy年MM月", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                        Else
                            .Cell("**期間月", WW_IX, 0).Value = m_kikanList(WW_IX).dateYmd.ToString("MM月", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                        End If
                    End If

                    ' Day and weekday are written for every column, whatever its month label.
                    .Cell("**期間日", WW_IX, 0).Value = m_kikanList(WW_IX).dateYmd.ToString("dd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                    .Cell("**期間曜日", WW_IX, 0).Value = m_kikanList(WW_IX).Youbi

                    '当日
                    If Now.ToString("yyyyMMdd") = m_kikanList(WW_IX).dateYmd.ToString("yyyyMMdd") Then
                        .Cell("**期間日", WW_IX, 0).Attr.BackColor = Color.Orange
                        .Cell("**期間曜日", WW_IX, 0).Attr.BackColor = Color.Orange
                    End If

                    '休日(日曜・土曜)
                    Select Case m_kikanList(WW_IX).Youbi
                        Case "日"
                            .Cell("**期間曜日", WW_IX, 0).Attr.FontColor = Color.Red
                        Case "土"
                            .Cell("**期間曜日", WW_IX, 0).Attr.FontColor = Color.Blue
                        Case Else
                            ' NOP
                    End Select

                    '検索開始月(ドラッグ開始セル)
                    If m_kikanList(WW_IX).Ymd = m_startYmd Then
                        .Cell("**期間日", WW_IX, 0).Attr.FontColor = Color.White
                        .Cell("**期間日", WW_IX, 0).Attr.BackColor = Color.Navy
                    End If
                Next

                ' ExcelAddRow shows its own error message, so a negative result only needs Exit
                ' Try, which leaves WW_FncRtn at -255.
                For WW_IX3 As Integer = 0 To m_meiRent.Count - 1
                    If ExcelAddRow(m_meiRent(WW_IX3), True, False) < 0 Then Exit Try
                Next

                ' Detail rows start at sheet row 9, so the last written row is 9 plus the number
                ' of rows written minus one; 5 rows give rows 9 to 13. Rows skipped by ExcelAddRow
                ' are not counted.
                WW_HenRow = 9 + m_xlsOutRowCount - 1
                WW_EndColNo = C_DSN_KIKAN_START_COL + m_kikanList.Count - 1
                ' 罫線
                .Pos(1, 9, WW_EndColNo, WW_HenRow).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Hair, xlColor.Black)
                .Pos(1, 9, WW_EndColNo, WW_HenRow).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Hair, xlColor.Black)
                ' 縦罫線
                With .Pos(1, 9, 1, WW_HenRow).Attr
                    .LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                End With
                With .Pos(WW_EndColNo, 9, WW_EndColNo, WW_HenRow).Attr
                    .LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                End With
                ' 横罫線
                With .Pos(1, WW_HenRow, WW_EndColNo, WW_HenRow).Attr
                    .LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                End With

                ' ページ終了
                .Page.End()

                ' The Finally block calls Page.End and Report.End again; there they sit inside an
                ' empty Catch, so any exception they raise is discarded and cannot replace the
                ' outcome recorded here.
                .Report.End()

            End With

            ' 帳票作成に成功したら
            Call ScreenUtil.FK01_FncToTopGamen(Me.Handle, WW_RtnSts)

            ' The processing dialog is closed before the preview form is created. On the failure
            ' path this step is not reached.
            m_frmSyori.Close()
            m_frmSyori = Nothing

            ' The preview form is given the generated sheet and the target path. ExcelOutDirect
            ' writes the file, and only after that is the path saved under this form's name with
            ' key XlsPath.
            Dim frmPreview = New FRM_COM01_Preview(C_XLS_SHEET_NM, PI_FilePath, "")
            Try
                frmPreview.SetDocument(XlsxReport1.GetDocument(C_XLS_SHEET_NM))

                ' 内容をExcelに転送する
                frmPreview.ExcelOutDirect()

                Com05.Com05_IniSet(ScreenUtil.gstrMyPgIniFullPath, Me.Name, "XlsPath", PI_FilePath)
            Finally
                ' Disposed even if the transfer throws; that exception then reaches the outer
                ' Catch and its message is shown.
                frmPreview.Dispose()
            End Try

            '自動でエクセル起動処理を追加する
            If Com05.Com05_CheckFileExist(PI_FilePath, False) = 0 Then
                'エクセルを立ち上がる
                System.Diagnostics.Process.Start(PI_FilePath)?.Dispose()
            End If

            ' Reached only after the file is written and the launch step has run.
            WW_FncRtn = 0

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message names this class and
            ' ExcelOut.
            Dim WW_Frame As StackFrame = New StackTrace().GetFrame(0)
            WW_RtnSts = ex.Message & vbCrLf & vbCrLf & WW_Frame.GetMethod.ReflectedType.ToString & vbCrLf & WW_Frame.GetMethod.Name

        Finally
            Try
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try

            'メッセージ出力
            If WW_RtnSts <> "" Then
                MessageBox.Show(WW_RtnSts, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return WW_FncRtn
    End Function

    ''' <summary>
    ''' 明細Excel追加処理
    ''' </summary>
    ''' <param name="PI_Data">(I)出力する行データ</param>
    ''' <returns>0=正常終了  0より小=異常終了</returns>
    Private Function ExcelAddRow(ByRef PI_Data As RentalDataModule.OneLine _
                               , ByVal PI_setColor As Boolean _
                               , ByVal PI_showZero As Boolean) As Integer
        Dim WW_RtnSts As String = ""
        Dim WW_XlsRow As Integer
        Dim WW_FncRtn As Integer = -255

        Try
            ' With Meisai 1 only lines with DATA_NO 0 are written; other lines return 0 without
            ' using a row.
            If m_Joken.Meisai = 1 AndAlso PI_Data.DATA_NO <> 0 Then
                '明細なし且つ、状況行はExcel出力しない

            Else
                ' The offset is read from the shared counter and increased only after the row is
                ' written, so skipped lines leave no empty rows.
                WW_XlsRow = m_xlsOutRowCount

                With XlsxReport1
                    If PI_Data.DATA_NO = 0 Then
                        '明細行
                        '受注No
                        .Cell("**受注No", 0, WW_XlsRow).Value = PI_Data.JYU_NO.Trim
                        .Cell("**受注No", 0, WW_XlsRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Left

                        ' The absolute sheet row is C_DSN_START_ROW plus the offset, used to
                        ' address columns B to N of this row in A1 style.
                        Dim WW_strRow As String = CStr(C_DSN_START_ROW + WW_XlsRow)
                        '明細ありの場合背景色
                        If m_Joken.Meisai = 0 Then
                            ' The YellowGreen background is used only when Meisai is 0; the font
                            ' is set to black either way.
                            .Cell("B" & WW_strRow & ":" & "N" & WW_strRow).Attr.BackColor = Color.YellowGreen
                        End If
                        .Cell("B" & WW_strRow & ":" & "N" & WW_strRow).Attr.FontColor = Color.Black
                        .Cell("B" & WW_strRow & ":" & "N" & WW_strRow).Attr.FontName = "ＭＳ ゴシック"
                        .Cell("B" & WW_strRow & ":" & "N" & WW_strRow).Attr.FontPoint = 10

                        ' This range does not depend on the row offset, so every call applies the
                        ' same number format and font to it again.
                        .Cell("O10", m_kikanList.Count, 1).Attr.Format = ScreenUtil.gstrFmtSurSyosuDisp
                        .Cell("O10", m_kikanList.Count, 1).Attr.FontName = "ＭＳ ゴシック"
                        .Cell("O10", m_kikanList.Count, 1).Attr.FontPoint = 10

                        '日付列のループ
                        For WW_IX As Integer = 0 To m_kikanList.Count - 1
                            ' KASI_FL holds one flag per period column. A non-zero flag writes ■.
                            ' A zero flag clears the cell only when PI_showZero is True; ExcelOut
                            ' passes False, so the template content stays.
                            If PI_Data.KASI_FL(WW_IX) = 0 Then
                                'データなし
                                If PI_showZero Then
                                    .Cell("**印", WW_IX, WW_XlsRow).Value = ""
                                End If
                            Else
                                'データあり
                                .Cell("**印", WW_IX, WW_XlsRow).Value = "■"
                            End If
                            .Cell("**印", WW_IX, WW_XlsRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Center

                            '明細ありの場合背景色
                            If m_Joken.Meisai = 0 Then
                                .Cell("**印", WW_IX, WW_XlsRow).Attr.BackColor = Color.YellowGreen
                            End If
                            .Cell("**印", WW_IX, WW_XlsRow).Attr.FontColor = Color.Black
                        Next

                    Else
                        '状況行
                        '■■受注No■■
                        .Cell("**受注No", 0, WW_XlsRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Left

                        '■■売上No■■
                        .Cell("**売上No", 0, WW_XlsRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Left

                        '■状況■
                        .Cell("**状況", 0, WW_XlsRow).Value = PI_Data.DATA_SYU
                        '■■受注No■■
                        If PI_Data.JYU_NO = "0" Then
                            .Cell("**受注No", 0, WW_XlsRow).Value = ""
                        Else
                            .Cell("**受注No", 0, WW_XlsRow).Value = PI_Data.JYU_NO
                        End If

                        ' Under product grouping the line shows customer code, name and site name;
                        ' under customer grouping it shows product code, name and management
                        ' number, matching the titles ExcelOut set.
                        If m_Joken.Syuyaku = 0 Then
                            '得意先
                            '■コード■
                            .Cell("**コード", 0, WW_XlsRow).Value = PI_Data.TOKSK_CD
                            '■名称■
                            .Cell("**名称", 0, WW_XlsRow).Value = PI_Data.TOKSK_NM

                            '管理番号現場
                            .Cell("**管理番号現場", 0, WW_XlsRow).Value = PI_Data.GENBA_NM
                        Else
                            '商品
                            '■コード■
                            .Cell("**コード", 0, WW_XlsRow).Value = PI_Data.HIN_CD
                            '■名称■
                            .Cell("**名称", 0, WW_XlsRow).Value = PI_Data.HIN_NM

                            '管理番号現場
                            .Cell("**管理番号現場", 0, WW_XlsRow).Value = PI_Data.KANRI_NO
                        End If

                        '■納品日■
                        .Cell("**納品日", 0, WW_XlsRow).Value = DateUtil.Com06_DayFmt(PI_Data.HAIT_YMD)
                        .Cell("**納品日", 0, WW_XlsRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Center
                        '■返却予定日■
                        .Cell("**返却予定日", 0, WW_XlsRow).Value = DateUtil.Com06_DayFmt(PI_Data.HENK_YMD)
                        .Cell("**返却予定日", 0, WW_XlsRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Center
                        '■全数返却日■
                        .Cell("**全数返却日", 0, WW_XlsRow).Value = DateUtil.Com06_DayFmt(PI_Data.ALL_HENK_YMD)
                        .Cell("**全数返却日", 0, WW_XlsRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Center
                        '■倉庫略名■
                        .Cell("**倉庫略名", 0, WW_XlsRow).Value = PI_Data.SOUKO_RM
                        .Cell("**倉庫略名", 0, WW_XlsRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Center
                        '■種別■
                        .Cell("**種別", 0, WW_XlsRow).Value = PI_Data.HIN_SYU_RM
                        .Cell("**種別", 0, WW_XlsRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Left
                        '■貸出数■
                        .Cell("**貸出数", 0, WW_XlsRow).Value = PI_Data.SUR.ToString(ScreenUtil.gstrFmtSurSyosuDisp)
                        .Cell("**貸出数", 0, WW_XlsRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        '■済数■
                        .Cell("**済数", 0, WW_XlsRow).Value = PI_Data.SUMI_SUR.ToString(ScreenUtil.gstrFmtSurSyosuDisp)
                        .Cell("**済数", 0, WW_XlsRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        '■残数■
                        .Cell("**残数", 0, WW_XlsRow).Value = PI_Data.ZAN_SUR.ToString(ScreenUtil.gstrFmtSurSyosuDisp)
                        .Cell("**残数", 0, WW_XlsRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right

                        '行の色
                        Dim WW_strRow As String = CStr(C_DSN_START_ROW + WW_XlsRow)
                        ' The font colour of columns B to N follows the status text; any other
                        ' status keeps the template colour. These are the same colour fields the
                        ' legend cells in ExcelOut use.
                        Select Case PI_Data.DATA_SYU
                            Case "受残"
                                .Cell("B" & WW_strRow & ":" & "N" & WW_strRow).Attr.FontColor = m_colorJyuZan
                            Case "見積"
                                .Cell("B" & WW_strRow & ":" & "N" & WW_strRow).Attr.FontColor = m_colorMitumori
                            Case "貸中"
                                .Cell("B" & WW_strRow & ":" & "N" & WW_strRow).Attr.FontColor = m_colorKasi
                            Case "返済"
                                .Cell("B" & WW_strRow & ":" & "N" & WW_strRow).Attr.FontColor = m_colorSumi
                        End Select

                        .Cell("B" & WW_strRow & ":" & "N" & WW_strRow).Attr.FontName = "ＭＳ ゴシック"
                        .Cell("B" & WW_strRow & ":" & "N" & WW_strRow).Attr.FontPoint = 10

                        .Cell("O10", m_kikanList.Count, 1).Attr.Format = ScreenUtil.gstrFmtSurSyosuDisp
                        .Cell("O10", m_kikanList.Count, 1).Attr.FontName = "ＭＳ ゴシック"
                        .Cell("O10", m_kikanList.Count, 1).Attr.FontPoint = 10

                        '日付列のループ
                        For WW_IX As Integer = 0 To m_kikanList.Count - 1
                            ' On status lines the alignment and colour are set only for marked
                            ' cells, so a ■ takes the colour of its line's status.
                            If PI_Data.KASI_FL(WW_IX) = 0 Then
                                'データなし
                                If PI_showZero Then
                                    .Cell("**印", WW_IX, WW_XlsRow).Value = ""
                                End If
                            Else
                                'データあり
                                .Cell("**印", WW_IX, WW_XlsRow).Value = "■"
                                .Cell("**印", WW_IX, WW_XlsRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Center

                                '行の色
                                Select Case PI_Data.DATA_SYU
                                    Case "受残"
                                        .Cell("**印", WW_IX, WW_XlsRow).Attr.FontColor = m_colorJyuZan
                                    Case "見積"
                                        .Cell("**印", WW_IX, WW_XlsRow).Attr.FontColor = m_colorMitumori
                                    Case "貸中"
                                        .Cell("**印", WW_IX, WW_XlsRow).Attr.FontColor = m_colorKasi
                                    Case "返済"
                                        .Cell("**印", WW_IX, WW_XlsRow).Attr.FontColor = m_colorSumi
                                End Select
                            End If
                        Next

                    End If

                End With
                ' Reached only for lines that were written, which is what keeps the border range
                ' in ExcelOut correct.
                m_xlsOutRowCount += 1
            End If

            WW_FncRtn = 0

        Catch ex As Exception
            Dim WW_Frame As StackFrame = New StackTrace().GetFrame(0)
            WW_RtnSts = ex.Message & vbCrLf & vbCrLf & WW_Frame.GetMethod.ReflectedType.ToString & vbCrLf & WW_Frame.GetMethod.Name

        Finally
            'メッセージ出力
            If WW_RtnSts <> "" Then
                MessageBox.Show(WW_RtnSts, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return WW_FncRtn

    End Function

#End Region

    ''' <summary>
    ''' Report engine errors are passed to the shared VBReport error routine.
    ''' </summary>
    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        Call Com02.Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

    ''' <summary>
    ''' The end date can be typed in only while the period-designation option is selected; otherwise
    ''' it is read-only and skipped by Tab.
    ''' </summary>
    Private Sub radKikanSitei_CheckedChanged(sender As Object, e As EventArgs) Handles radKikanSitei.CheckedChanged
        If radKikanSitei.Checked = True Then
            txtKikanTo.ReadOnly = False
            txtKikanTo.TabStop = True
        Else
            txtKikanTo.ReadOnly = True
            txtKikanTo.TabStop = False
        End If
    End Sub

    ''' <summary>
    ''' Cell tooltips on the main grid wrap at a width of 400.
    ''' </summary>
    Private Sub spdMain_TextTipFetch(sender As Object, e As TextTipFetchEventArgs) Handles spdMain.TextTipFetch
        e.WrapText = True
        e.TipWidth = 400
    End Sub

    ''' <summary>
    ''' Shared by all three lending options. Planned-only enables and checks the three planning
    ''' boxes and disables and clears the lent and returned boxes; actual-only does the reverse; all
    ''' enables and checks all five. Every switch resets the check states, so earlier user choices
    ''' are lost.
    ''' </summary>
    Private Sub rdoKasiAll_CheckedChanged(sender As Object, e As EventArgs) Handles rdoKasiJisk.CheckedChanged, rdoKasiYotei.CheckedChanged, rdoKasiAll.CheckedChanged
        If rdoKasiYotei.Checked = True Then
            UnsettledCheck.Enabled = True
            chkSyuYoyaku.Enabled = True
            BalanceCheck.Enabled = True
            chkSyuKasi.Enabled = False
            chkSyuSumi.Enabled = False
            UnsettledCheck.Checked = True
            chkSyuYoyaku.Checked = True
            BalanceCheck.Checked = True
            chkSyuKasi.Checked = False
            chkSyuSumi.Checked = False
        ElseIf rdoKasiJisk.Checked = True Then
            UnsettledCheck.Enabled = False
            chkSyuYoyaku.Enabled = False
            BalanceCheck.Enabled = False
            chkSyuKasi.Enabled = True
            chkSyuSumi.Enabled = True
            UnsettledCheck.Checked = False
            chkSyuYoyaku.Checked = False
            BalanceCheck.Checked = False
            chkSyuKasi.Checked = True
            chkSyuSumi.Checked = True
        Else
            UnsettledCheck.Enabled = True
            chkSyuYoyaku.Enabled = True
            BalanceCheck.Enabled = True
            chkSyuKasi.Enabled = True
            chkSyuSumi.Enabled = True
            UnsettledCheck.Checked = True
            chkSyuYoyaku.Checked = True
            BalanceCheck.Checked = True
            chkSyuKasi.Checked = True
            chkSyuSumi.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Shared by the five colour labels. The dialog opens on the label's current colour and changes
    ''' it only on OK. All five colour fields are then read again from the labels, even on Cancel,
    ''' so they always match the labels; the field for lent rows comes from lblColorJyuSumi.
    ''' </summary>
    Private Sub lblColorMitumori_Click(sender As Object, e As EventArgs) Handles lblColorHenSumi.Click, lblColorJyuSumi.Click, lblColorJyuZan.Click, lblColorJyuYoyaku.Click, lblColorMitumori.Click
        Dim crlSender As System.Windows.Forms.Label = CType(sender, System.Windows.Forms.Label)

        Dim dlgColor As New ColorDialog
        dlgColor.Color = crlSender.BackColor

        If dlgColor.ShowDialog() = DialogResult.OK Then
            crlSender.BackColor = dlgColor.Color
        End If
        m_colorMitumori = lblColorMitumori.BackColor
        m_colorYoyaku = lblColorJyuYoyaku.BackColor
        m_colorJyuZan = lblColorJyuZan.BackColor
        m_colorKasi = lblColorJyuSumi.BackColor
        m_colorSumi = lblColorHenSumi.BackColor

    End Sub

    Private Sub rdoHinBetsu_CheckedChanged(sender As Object, e As EventArgs) Handles rdoHinBetsu.CheckedChanged
        If rdoHinBetsu.Checked = True Then
            lblTanpin.Text = "単品別"
        Else
            lblTanpin.Text = "現場別"
        End If
    End Sub

    ''' <summary>
    ''' The editor's own drop-down is cancelled. For the product field the search runs as if F4 had
    ''' been pressed; for the warehouse field nothing else happens.
    ''' </summary>
    Private Sub NrmCtrl_DropDownOpening(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtSoukoCd.DropDownOpening, txtHinCd.DropDownOpening
        e.Cancel = True

        '対象のキー操作を設定
        Dim oKeyEvent As New System.Windows.Forms.KeyEventArgs(Keys.F4)

        Select Case CType(sender, System.Windows.Forms.Control).Name

            Case txtSoukoCd.Name

            Case txtHinCd.Name
                '商品検索(F4と同じ）
                Call txtHinCd_KeyDown(sender, oKeyEvent)

        End Select
    End Sub

    ''' <summary>
    ''' Return on an empty field opens the product search; Return always moves focus to the next
    ''' control. F4 or Space opens the same search using the typed text, unless the field is
    ''' read-only.
    ''' </summary>
    Private Sub txtHinCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtHinCd.KeyDown
        Select Case e.KeyCode

            '検索
            Case Keys.Return
                '入力無し時、SPREAD上での貸出可能商品表示
                If Trim(txtHinCd.Text) = "" Then
                    e.Handled = True

                    With ItemData.gusrFK02_SearchCondHin
                        .Initialize()
                        ' When the initial search setting is TanJigyou, the search is limited to
                        ' this form's initial business code.
                        If ScreenUtil.gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.TanJigyou Then
                            .JigyouCd = m_sKnskInitJigyouCd
                        End If
                    End With
                    If ItemData.FK02_Search_Hin(txtHinCd.Text, True, ItemData.gusrFK02_SearchCondHin _
                                              , ItemData.FK02Siyokbn.SiyoOn) = 0 Then
                        _currentItem = ItemData.gusrFK02_Hin

                        With _currentItem
                            txtHinCd.Text = .HIN_CD
                            ' The chosen code is marked as unchanged before Validating is called
                            ' directly to load the single-item flag and management number index.
                            txtHinCd.Modified = False
                            ItemRemarkLabel.Text = .HIN_RM
                            '単品管理フラグおよび管理番号インダクス取得
                            Call txtHinCd_Validating(txtHinCd, Nothing)
                        End With
                    End If

                End If

                e.Handled = True
                Call Com09.SetFocusToNextControl(Me, CType(sender, System.Windows.Forms.Control), Not (e.Shift), CType(sender, System.Windows.Forms.Control).TabStop, True)

            Case Keys.F4, Keys.Space

                If Not txtHinCd.ReadOnly Then
                    e.Handled = True

                    With ItemData.gusrFK02_SearchCondHin
                        .Initialize()
                        If ScreenUtil.gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.TanJigyou Then
                            .JigyouCd = m_sKnskInitJigyouCd
                        End If
                    End With
                    If ItemData.FK02_Search_Hin(txtHinCd.Text, True, ItemData.gusrFK02_SearchCondHin _
                                              , ItemData.FK02Siyokbn.SiyoOn) = 0 Then
                        _currentItem = ItemData.gusrFK02_Hin

                        With _currentItem
                            txtHinCd.Text = .HIN_CD
                            txtHinCd.Modified = False
                            ItemRemarkLabel.Text = .HIN_RM
                            cboKanriNo.Text = ""
                            ' For single-item products the management number list is enabled and
                            ' filled again when it is empty or its DataSource has no row for this
                            ' product code; for example, a list loaded for product A is filled
                            ' again when product B is chosen.
                            If .TANPIN_FL Then
                                cboKanriNo.Enabled = True
                                If cboKanriNo.Items.Count = 0 OrElse CType(cboKanriNo.DataSource, DataTable).Select("HIN_CD ='" & .HIN_CD & "'", "").Length = 0 Then
                                    Call FK04.FK04_SetCombo_KanriNo(.HIN_CD, "", cboKanriNo, Nothing, "")
                                End If
                            Else
                                cboKanriNo.Text = ""
                                cboKanriNo.Enabled = False
                            End If
                            '単品管理フラグおよび管理番号インダクス取得
                            Call txtHinCd_Validating(txtHinCd, Nothing)
                        End With
                    Else
                        ' When the search returns non-zero the management number list is cleared
                        ' and disabled. The Return branch does not change the list.
                        cboKanriNo.Text = ""
                        cboKanriNo.Enabled = False
                    End If
                End If

        End Select

    End Sub

End Class
