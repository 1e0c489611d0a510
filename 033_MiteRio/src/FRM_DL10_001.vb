Option Explicit On

Imports AdvanceSoftware.VBReport

'------------------------------------------------------------------------------------------------------------
' FRM_DL10_001 : 貸渡書
'
'   条件を入れて検索 (F5) し、受注ごとに印刷チェックした伝票を貸渡書に出力 (F10) して発行済にする。
'   「一括出荷即伝 <速伝マーク>」で起動された時は、画面を出さずにそのマークの明細を出力して閉じる。
'------------------------------------------------------------------------------------------------------------
Public Class FRM_DL10_001
    Inherits FRM_COM01_001

#Region "定数定義"
    ''' <summary>
    ''' Compared with the third start parameter to switch into the hidden batch-output mode.
    ''' </summary>
    Private Const C_SOKUDEN_IKKATU As String = "一括出荷即伝"
    ''' <summary>
    ''' Boolean column added to m_dtDenpyo after each search. Both the grid's check column and the
    ''' print selection read it.
    ''' </summary>
    Private Const C_COL_PRINT_ON As String = "PRINT_ON"
#End Region

#Region "メンバー変数"
    ''' <summary>
    ''' Set only in Load for batch output. It suppresses the empty-selection message and the saving
    ''' of settings on close, and it sends output to Excel instead of the printer.
    ''' </summary>
    Private m_sokuden As Boolean = False            '即伝発行中
    Private m_ds As New DataSet                     '取得データ
    ''' <summary>
    ''' Counts pages across the whole report. PrintData resets it, and MakeNewPage uses it to tell
    ''' whether a sheet is already open.
    ''' </summary>
    Private m_allPageCnt As Integer                 '総印刷ページ数
    Private m_strOutPath As String = ""             '出力ファイル

    ''' <summary>
    ''' Declared WithEvents so its Error event reaches XlsxReport1_Error.
    ''' </summary>
    Private WithEvents XlsxReport1 As CellReport
    Private WithEvents spdBody As DataGridView
    Private cmbHakkoKbn As ComboBox
    Private txtHaitYmdFr As TextBox
    Private txtHaitYmdTo As TextBox
    Private txtJyuNoFr As TextBox
    Private txtJyuNoTo As TextBox
    Private txtTokskCd As TextBox
    Private txtGenbaNm As TextBox
    Private txtHinCd As TextBox
    Private txtJigyouCd As TextBox
    Private txtBukaCd As TextBox
    Private txtTanCd As TextBox
    Private txtTekiyou As TextBox
    Private txtTokskTno As TextBox
    Private txtHinNm As TextBox
    Private txtKenmei As TextBox
    Private txtBikou As TextBox
    Private txtInpman As TextBox
    Private txtAnnai As TextBox
    Private cmbSurInji As ComboBox
    Private cmbTankaInji As ComboBox
    Private chkHanbPrint As CheckBox
#End Region

#Region "コンストラクタ"
    Public Sub New()
        MyBase.New()
        Me.Name = "FRM_DL10_001"
        Me.Text = C_MSGBOX_TITLE
        lblFrmTitle.Text = C_MSGBOX_TITLE
        XlsxReport1 = New CellReport()

        '検索条件
        Dim strInji() As String = {"無し", "「0」と印字", "スペース"}
        cmbHakkoKbn = NewCombo("発行区分", 0, 0, {"すべて", "未発行", "発行済"})
        txtHaitYmdFr = NewText("配日", 1, 0, 90)
        txtHaitYmdTo = NewText("～", 1, 1, 90)
        txtJyuNoFr = NewText("受付№", 2, 0, 90)
        txtJyuNoTo = NewText("～", 2, 1, 90)
        txtTokskCd = NewText("得意先", 0, 1, 90)
        txtGenbaNm = NewText("現場名", 0, 2, 120)
        txtHinCd = NewText("製品", 1, 2, 120)
        txtJigyouCd = NewText("事業所", 3, 0, 90)
        txtBukaCd = NewText("部課", 3, 1, 90)
        txtTanCd = NewText("担当者", 3, 2, 90)
        txtTekiyou = NewText("摘要", 4, 0, 90)
        txtTokskTno = NewText("取引先T番号", 4, 1, 90)
        txtHinNm = NewText("品名", 4, 2, 120)
        txtKenmei = NewText("件名", 5, 0, 90)
        txtBikou = NewText("備考", 5, 1, 90)
        txtInpman = NewText("入力者", 5, 2, 90)
        '帳票設定
        txtAnnai = NewText("案内", 0, 3, 150)
        cmbSurInji = NewCombo("数量0", 1, 3, strInji)
        cmbTankaInji = NewCombo("単価0", 2, 3, strInji)
        ' Placed by hand at row 3, column 3 of the same grid that AddItem uses.
        chkHanbPrint = New CheckBox With {.Text = "包装を印刷", .Location = New Point(76 + 3 * 195, 6 + 3 * 26), .AutoSize = True}
        pnl1.Controls.Add(chkHanbPrint)

        '一覧
        spdBody = New DataGridView With {.Location = New Point(6, 164), .Size = New Size(780, 320),
                                         .AutoGenerateColumns = False, .AllowUserToAddRows = False,
                                         .AllowUserToDeleteRows = False, .RowHeadersVisible = False,
                                         .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
        ' The check column is read-only. Clicks are handled in spdBody_CellClick so that a whole
        ' order switches on or off together.
        spdBody.Columns.Add(New DataGridViewCheckBoxColumn With {.DataPropertyName = C_COL_PRINT_ON, .HeaderText = "印刷", .Width = 40, .ReadOnly = True})
        ' Each entry is bound column, heading and width.
        For Each strCol As String() In New String()() {New String() {"HAIT_YMD", "配日", "80"}, New String() {"JYU_NO", "受付№", "70"},
                                                       New String() {"TOKSK_CD", "得意先", "70"}, New String() {"TOKSK_NM1", "得意先名", "130"},
                                                       New String() {"GENBA_NM1", "現場名", "130"}, New String() {"HIN_CD", "製品", "70"},
                                                       New String() {"HIN_NM1", "品名", "120"}, New String() {"URI_SUR", "数量", "50"}}
            spdBody.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = strCol(0), .HeaderText = strCol(1),
                                                                    .Width = CInt(strCol(2)), .ReadOnly = True})
        Next
        pnl1.Controls.Add(spdBody)

        btnF5.Text = "検索"
        btnF10.Text = "印刷"
        btnF12.Text = "終了"
        For Each ctl As Control In New Control() {btnF6, btnF7, btnF8, btnF9, btnF11, lblF6, lblF7, lblF8, lblF9, lblF11}
            ctl.Visible = False
        Next
        ' KeyPreview lets the form see function keys before the focused control does.
        Me.KeyPreview = True
    End Sub

    ''' <summary>条件の入力欄 (ラベル付き) を作る</summary>
    Private Function NewText(ByVal PI_Title As String, ByVal PI_Row As Integer, ByVal PI_Col As Integer, ByVal PI_Width As Integer) As TextBox
        Dim txt As New TextBox With {.Size = New Size(PI_Width, 20)}
        AddItem(PI_Title, PI_Row, PI_Col, txt)
        Return txt
    End Function

    ''' <summary>条件の選択欄 (ラベル付き) を作る</summary>
    Private Function NewCombo(ByVal PI_Title As String, ByVal PI_Row As Integer, ByVal PI_Col As Integer, ByVal PI_Items() As String) As ComboBox
        Dim cmb As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Size = New Size(100, 20)}
        cmb.Items.AddRange(PI_Items)
        AddItem(PI_Title, PI_Row, PI_Col, cmb)
        Return cmb
    End Function

    Private Sub AddItem(ByVal PI_Title As String, ByVal PI_Row As Integer, ByVal PI_Col As Integer, ByVal PI_Ctl As Control)
        ' The conditions sit on a grid of 195 by 26. For example, row 2, column 1 puts the label
        ' at (201, 60) and the control at (271, 58).
        Dim lbl As New Label With {.Text = PI_Title, .AutoSize = False, .Size = New Size(68, 20),
                                   .Location = New Point(6 + PI_Col * 195, 8 + PI_Row * 26)}
        PI_Ctl.Location = New Point(76 + PI_Col * 195, 6 + PI_Row * 26)
        pnl1.Controls.Add(lbl)
        pnl1.Controls.Add(PI_Ctl)
    End Sub
#End Region

#Region "画面イベント"
    Private Sub FRM_DL10_001_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strErrMsg As String = ""
        Try
            'アクティブPG更新
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then Exit Sub

            m_Joken.Initialize()
            ' The screen shows whatever m_Joken holds after Initialize, before any input.
            Call SetJoken()

            '一括出荷即伝：画面を出さずに、速伝マークの明細を出力して閉じる
            If gstrAddParam.Length > 3 AndAlso gstrAddParam(2) = C_SOKUDEN_IKKATU Then
                m_sokuden = True
                Me.Visible = False
                m_Joken.SokudenMark = gstrAddParam(3)
                ' Here the search runs without GetJoken, so only the initialized conditions plus
                ' the mark apply. The form closes whether or not anything was found.
                If FncSearch(strErrMsg) = 0 AndAlso m_dtDenpyo.Rows.Count > 0 Then
                    SubF10Syori()
                End If
                ' FormClosing sees m_sokuden and skips saving settings and logging.
                Me.Close()
            End If
        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>帳票設定を保存する (即伝の時は保存しない)</summary>
    Private Sub FRM_DL10_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If m_sokuden Then Exit Sub
        ' GetJoken runs first, so the current screen values are the ones saved.
        Call GetJoken()
        Call WriteUnyo_Kyoyu()
        Call FK01_WriteOpeLog("終了", "")
    End Sub

    ''' <summary>印刷チェックを受注 (PAGE_KEY) 単位で切り替える</summary>
    Private Sub spdBody_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles spdBody.CellClick
        ' Only clicks on data rows in column 0 (the check column) act. Header clicks have row
        ' index -1.
        If e.RowIndex < 0 OrElse e.ColumnIndex <> 0 OrElse m_dtDenpyo Is Nothing Then Exit Sub
        Dim dr As DataRow = CType(spdBody.Rows(e.RowIndex).DataBoundItem, DataRowView).Row
        Dim bolOn As Boolean = Not CBool(dr(C_COL_PRINT_ON))
        ' Every row of the same order gets the clicked row's flipped value. For example, clicking
        ' a checked row of a three-row order unchecks all three.
        For Each drSame As DataRow In m_dtDenpyo.Select("PAGE_KEY = '" & CStr(dr("PAGE_KEY")) & "'")
            drSame(C_COL_PRINT_ON) = bolOn
        Next
        ' Other rows of the order changed underneath the grid, so it is redrawn.
        spdBody.Invalidate()
    End Sub

    Private Sub XlsxReport1_Error(sender As Object, e As ReportErrorEventArgs) Handles XlsxReport1.Error
        Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub
#End Region

#Region "条件"
    ''' <summary>m_Joken を画面に出す</summary>
    Private Sub SetJoken()
        With m_Joken
            ' The enum values are used as indexes, so a value outside the item count would throw
            ' here.
            cmbHakkoKbn.SelectedIndex = .HakkoKbn
            txtHaitYmdFr.Text = .HaitYmdFr : txtHaitYmdTo.Text = .HaitYmdTo
            txtJyuNoFr.Text = .JyuNoFr : txtJyuNoTo.Text = .JyuNoTo
            txtTokskCd.Text = .TokskCd : txtGenbaNm.Text = .GenbaNm_Like : txtHinCd.Text = .HinCd
            txtJigyouCd.Text = .JigyouCd : txtBukaCd.Text = .BukaCd : txtTanCd.Text = .TanCd
            txtTekiyou.Text = .Tekiyou_Like : txtTokskTno.Text = .TokskTno : txtHinNm.Text = .HinNm_Like
            txtKenmei.Text = .Kenmei_Like : txtBikou.Text = .Bikou_Like : txtInpman.Text = .Inpman
            txtAnnai.Text = .Annai
            cmbSurInji.SelectedIndex = .SurInjiDecZero
            cmbTankaInji.SelectedIndex = .TankaInjiDecZero
            chkHanbPrint.Checked = .HanbPrint
        End With
    End Sub

    ''' <summary>画面の条件を m_Joken に入れる</summary>
    Private Sub GetJoken()
        With m_Joken
            .HakkoKbn = CType(cmbHakkoKbn.SelectedIndex, enmHakkoKbn)
            .HaitYmdFr = txtHaitYmdFr.Text.Trim : .HaitYmdTo = txtHaitYmdTo.Text.Trim
            .JyuNoFr = txtJyuNoFr.Text.Trim : .JyuNoTo = txtJyuNoTo.Text.Trim
            .TokskCd = txtTokskCd.Text.Trim : .GenbaNm_Like = txtGenbaNm.Text.Trim : .HinCd = txtHinCd.Text.Trim
            .JigyouCd = txtJigyouCd.Text.Trim : .BukaCd = txtBukaCd.Text.Trim : .TanCd = txtTanCd.Text.Trim
            .Tekiyou_Like = txtTekiyou.Text.Trim : .TokskTno = txtTokskTno.Text.Trim : .HinNm_Like = txtHinNm.Text.Trim
            .Kenmei_Like = txtKenmei.Text.Trim : .Bikou_Like = txtBikou.Text.Trim : .Inpman = txtInpman.Text.Trim
            ' Not trimmed, so leading spaces in the notice text reach the report.
            .Annai = txtAnnai.Text
            .SurInjiDecZero = CType(cmbSurInji.SelectedIndex, enmInjiDecimalZero)
            .TankaInjiDecZero = CType(cmbTankaInji.SelectedIndex, enmInjiDecimalZero)
            .HanbPrint = chkHanbPrint.Checked
        End With
    End Sub
#End Region

#Region "検索"
    Protected Overrides Sub SubF5Syori()
        Dim strErrMsg As String = ""
        Try
            Me.Cursor = Cursors.WaitCursor
            Call GetJoken()
            ' Exit Sub still runs Finally, which restores the cursor and shows the message from
            ' FncSearch.
            If FncSearch(strErrMsg) < 0 Then Exit Sub
            If m_dtDenpyo.Rows.Count = 0 Then strErrMsg = "該当するデータがありません"
        Finally
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>伝票データを読み、一覧に出す (全受注を印刷チェック)</summary>
    Private Function FncSearch(ByRef PO_ErrMsg As String) As Integer
        ' Unbinding first keeps the grid off the table while it is reloaded.
        spdBody.DataSource = Nothing
        If GetData_Syukka(m_ds, PO_ErrMsg) < 0 Then Return -1
        ' Adding the column throws if it already exists, so this relies on GetData_Syukka leaving
        ' m_dtDenpyo without PRINT_ON. DefaultValue covers only rows added later.
        m_dtDenpyo.Columns.Add(C_COL_PRINT_ON, GetType(Boolean)).DefaultValue = True
        ' Existing rows are set explicitly, so every order starts checked after each search.
        For Each dr As DataRow In m_dtDenpyo.Rows
            dr(C_COL_PRINT_ON) = True
        Next
        spdBody.DataSource = m_dtDenpyo
        Return 0
    End Function
#End Region

#Region "印刷"
    Protected Overrides Sub SubF10Syori()
        Dim strErrMsg As String = ""
        Try
            If m_dtDenpyo Is Nothing OrElse m_dtDenpyo.Select(C_COL_PRINT_ON & " = True").Length = 0 Then
                ' In batch mode nothing is selected only when the search found nothing, so it
                ' returns without a message.
                If Not m_sokuden Then strErrMsg = "出力対象データが選択されていません"
                Exit Sub
            End If
            Call GetJoken()
            ' The template name is built from C_PG_ID and m_DocmentNm: <xls
            ' folder>\FkHb_ListFmt<C_PG_ID>_<m_DocmentNm>.xlsx.
            Dim strTemplate As String = gstrXlsDirNm & "\FkHb_ListFmt" & C_PG_ID & "_" & m_DocmentNm & ".xlsx"
            If Com05_CheckFileExist(strTemplate, False) <> 0 Then
                strErrMsg = "デザインファイルがありません" & vbCrLf & "(" & strTemplate & ")"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            ' Clone copies only the schema. ImportRow then copies the checked rows, so the printed
            ' set is fixed before output starts.
            m_dtPrintOn_Kasi = m_dtDenpyo.Clone
            For Each dr As DataRow In m_dtDenpyo.Select(C_COL_PRINT_ON & " = True")
                m_dtPrintOn_Kasi.ImportRow(dr)
            Next
            FK01_WriteOpeLog("発行", "伝票件数: " & CStr(m_dtPrintOn_Kasi.Rows.Count))

            ' On failure m_frmSyori may still be open. Finally closes it.
            If PrintData(strTemplate, strErrMsg) < 0 Then Exit Sub

            ' The preview form is used only as the output route: direct Excel output in batch
            ' mode, otherwise direct printing.
            Dim frmPre As New FRM_COM01_Preview(m_DocmentNm, gstrMyTmpDirNm & "\" & m_DocmentNm, "")
            Try
                frmPre.SetDocument(XlsxReport1.GetDocument(m_DocmentNm))
                If m_sokuden Then
                    frmPre.ExcelOutDirect()
                Else
                    frmPre.PrintDirect()
                End If
            Finally
                frmPre.Dispose()
            End Try

            '発行済にする
            If UpdateFl_DEN_FL(strErrMsg) < 0 Then Exit Sub
            ' The search is rerun so the grid shows the new issue state, and all checks reset to
            ' on.
            If Not m_sokuden Then Call FncSearch(strErrMsg)
        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If Not m_frmSyori Is Nothing Then
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>印刷対象を受注ごとに貸渡書へ出力する</summary>
    Private Function PrintData(ByVal PI_Template As String, ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless the loop and both End calls finish, so a cancel and an exception
        ' return the same value. Only PO_ErrMsg tells them apart.
        Dim intRet As Integer = -255
        Try
            PO_ErrMsg = ""
            ' Distinct order keys in first-appearance order, which is the order the orders are
            ' printed.
            Dim lstKey As New List(Of String)
            For Each dr As DataRow In m_dtPrintOn_Kasi.Rows
                If Not lstKey.Contains(CStr(dr("PAGE_KEY"))) Then lstKey.Add(CStr(dr("PAGE_KEY")))
            Next

            m_frmSyori = New FRM_COM09_001(Me, True, {"データ出力中"})
            ' The progress bar counts orders, not pages or rows.
            m_frmSyori.SetBarValue(lstKey.Count)
            m_allPageCnt = 0
            With XlsxReport1
                .FileName = PI_Template
                .Report.Start(ReportMode.Speed, m_DocmentNm)
                .Report.File()
                For Each strKey As String In lstKey
                    Call PrintDenpyo(m_dtPrintOn_Kasi.Select("PAGE_KEY = '" & strKey & "'"))
                    m_frmSyori.CountUp()
                    ' DoEvents lets the processing window handle the cancel click between orders.
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked Then
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next
                ' Closes the last sheet opened by MakeNewPage. Earlier sheets are closed when the
                ' next order starts.
                .Page.End()
                .Report.End()
            End With
            intRet = 0
        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
        Return intRet
    End Function

    ''' <summary>1 受注分の伝票 (1 枚 m_meisaiCntArr 明細、超える分は次ページ)</summary>
    Private Sub PrintDenpyo(ByVal PI_drMei() As DataRow)
        ' intPageRow is the detail line on the current page. It is 0 at each page start, so the
        ' Mod test opens a page on the first row and after every m_meisaiCntArr rows. For example,
        ' with 5 per page, 12 rows give 3 pages of 5, 5 and 2.
        Dim intPageRow As Integer = 0
        Dim intPageNo As Integer = 0
        For Each dr As DataRow In PI_drMei
            If intPageRow Mod m_meisaiCntArr = 0 Then
                intPageNo += 1
                Call MakeNewPage(intPageNo, dr)
                intPageRow = 0
            End If
            With XlsxReport1
                ' A blank output code falls back to the product's own code. The name on the next
                ' line falls back the same way.
                .Cell("**商品コード", 0, intPageRow).Value = If(CStr(dr("OUTHIN_CD")).Trim = "", CStr(dr("HIN_CD")), CStr(dr("OUTHIN_CD")))
                .Cell("**品名", 0, intPageRow).Value = If(CStr(dr("OUTHIN_NM1")).Trim = "", CStr(dr("HIN_NM1")), CStr(dr("OUTHIN_NM1")))
                .Cell("**規格", 0, intPageRow).Value = Nz(dr("KIKAKU"))
                .Cell("**数量", 0, intPageRow).Value = FncFmtDec(dr("URI_SUR"), gKetaSUR_SYOSU_DISP, m_Joken.SurInjiDecZero)
                .Cell("**単位", 0, intPageRow).Value = Nz(dr("TANI_NM"))
                .Cell("**単価", 0, intPageRow).Value = FncFmtDec(dr("TANKA"), gKetaTANKA_SYOSU_DISP, m_Joken.TankaInjiDecZero)
                ' 補償単価 is written only when it is non-zero. A zero leaves the cell empty
                ' regardless of the 単価0 setting.
                If CDec(dr("HOSYO_TANKA")) <> 0 Then
                    .Cell("**補償単価", 0, intPageRow).Value = FncFmtDec(dr("HOSYO_TANKA"), gKetaTANKA_SYOSU_DISP, m_Joken.TankaInjiDecZero)
                End If
                .Cell("**備考", 0, intPageRow).Value = Nz(dr("BIKOU"))
            End With
            intPageRow += 1
        Next
    End Sub

    ''' <summary>ページを始め、見出しを出力する (伝票ごとに1シート、m_pageRowArr 行で1ページ)</summary>
    Private Sub MakeNewPage(ByVal PI_PageNo As Integer, ByVal PI_dr As DataRow)
        m_allPageCnt += 1
        With XlsxReport1
            '伝票の1ページ目は新しいシート、続きのページは同じシートの下へ
            If PI_PageNo = 1 Then
                ' A new order closes the previous order's sheet first. The very first page of the
                ' report has nothing to close.
                If m_allPageCnt <> 1 Then .Page.End()
                .Page.Start(m_shtNmArr, "1")
            Else
                ' Later pages of the same order continue on the same sheet.
                .Page.Next()
            End If
            .Page.Repeat(1, m_pageRowArr)
            ' Page numbers restart at 1 for each order.
            .Cell("**Page", 0, 0).Value = PI_PageNo
            .Cell("**自社名", 0, 0).Value = Nz(PI_dr("KAISYA_NM")).Trim
            .Cell("**事業所名", 0, 0).Value = Nz(PI_dr("JIGYOU_NM")).Trim
            .Cell("**印字文字１", 0, 0).Value = Nz(PI_dr("PRINT_MOJI1"))
            .Cell("**印字文字２", 0, 0).Value = Nz(PI_dr("PRINT_MOJI2"))
            .Cell("**印字文字３", 0, 0).Value = Nz(PI_dr("PRINT_MOJI3"))
            .Cell("**得意先_コード", 0, 0).Value = "(" & Nz(PI_dr("TOKSK_CD")).Trim & ")"
            ' Only the whole string is trimmed. For example, NM1 "A", a blank NM2 and 敬称 "様" give
            ' "A  様" with two spaces.
            .Cell("**得意先_名称", 0, 0).Value = (Nz(PI_dr("TOKSK_NM1")).Trim & " " & Nz(PI_dr("TOKSK_NM2")).Trim & " " & Nz(PI_dr("TOKSK_KEISYO_NM")).Trim).Trim
            .Cell("**現場_名称１", 0, 0).Value = Nz(PI_dr("GENBA_NM1")).Trim
            .Cell("**現場_名称２", 0, 0).Value = Nz(PI_dr("GENBA_NM2")).Trim
            .Cell("**現場_住所１", 0, 0).Value = Nz(PI_dr("ADR1")).Trim
            .Cell("**現場_住所２", 0, 0).Value = Nz(PI_dr("ADR2")).Trim
            .Cell("**受付No", 0, 0).Value = Nz(PI_dr("JYU_NO")).Trim
            .Cell("**配日", 0, 0).Value = ToYMDFormat(Nz(PI_dr("HAIT_YMD")).Trim, FORMAT_DATE_TYPE.SLASH_YMD)
            .Cell("**配時刻", 0, 0).Value = Nz(PI_dr("HAIT_TIME")).Trim
            .Cell("**担当者名", 0, 0).Value = Nz(PI_dr("TAN_NM")).Trim
            ' The notice text is taken from the screen, not the data, so it is the same on every
            ' page.
            .Cell("**案内文", 0, 0).Value = m_Joken.Annai
        End With
    End Sub

    ''' <summary>
    ''' 数量・単価の印字 (Nasi：小数の末尾0を出さない、Zero：0を印字、Space：末尾0をスペースで印字)
    ''' 例) 12.50 (2桁) → "12.5" / "12.50" / "12.5 "
    ''' </summary>
    Private Function FncFmtDec(ByVal PI_Value As Object, ByVal PI_Keta As Integer, ByVal PI_Kbn As enmInjiDecimalZero) As String
        If IsDBNull(PI_Value) Then Return ""
        ' InvariantCulture makes the decimal separator "." before the text goes to the formatting
        ' helpers.
        Dim strZero As String = ToCurrency(ToEffectiveDigit_Zero(CDec(PI_Value).ToString(Globalization.CultureInfo.InvariantCulture), PI_Keta))
        ' With 0 decimals there is no point, and trimming would strip integer zeros ("100" would
        ' become "1"), so the fixed form is returned.
        If PI_Keta = 0 OrElse PI_Kbn = enmInjiDecimalZero.Zero Then Return strZero
        ' Trailing zeros and then a bare point are removed: "12.50" becomes "12.5", and "10.00"
        ' becomes "10." and then "10".
        Dim strTrim As String = strZero.TrimEnd("0"c).TrimEnd("."c)
        ' Pads back to the fixed width so the column still lines up. For example, "12.00" becomes
        ' "12" plus three spaces.
        If PI_Kbn = enmInjiDecimalZero.Space Then Return strTrim.PadRight(strZero.Length)
        Return strTrim
    End Function

    Private Function Nz(ByVal PI_Value As Object) As String
        Return If(IsDBNull(PI_Value), "", CStr(PI_Value))
    End Function
#End Region

End Class
