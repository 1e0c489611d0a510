' Builds the return list Excel report through the XlsxReport1 component and handles a few of the
' form's input controls. PrintData walks the rows of the first table in m_ds. For each row it
' calls KaiPage to start a new page when the next block would overrun the page, writes the row's
' values, calls PrintKeisen to frame the block, then advances m_xlsOutRowCount by m_Design_Rows.
' m_xlsOutRowCount is the shared row offset: it is reset to zero at each page start, and
' PrintKeisen reads it before PrintData advances it. The order-number box opens a reference dialog
' on Space, F4 or its drop-down, and the radio handler switches the report choices and date fields
' between the returned and not-returned views.
Partial Public Class ReturnListForm

    Inherits CommonBaseForm

    '---------------------------------------------------------------------------
    ' 列定数(返却一覧表)
    '---------------------------------------------------------------------------
    Private Enum enmCol_Henk As Integer 'Col=列
        ''' <summary>
        ''' Column order for the return list sheet; ListEnd follows the 23 data columns, so its
        ''' value, 23, is the column count.
        ''' </summary>
        JDataNo
        JMeiSeq
        UriDataNo
        SyukkaNo
        HenkYmd
        MainYmd
        MainTime
        MainSur
        HenkKbnNm
        ZanSur
        StartYmd
        EndYmd
        HinSyuRm
        OdometerStart
        OdometerEnd
        TokskCd
        TokskRm
        GenbaNm
        HinCd
        HinNm
        KIKAKU
        JyuNo
        UriDenNo
        ListEnd
    End Enum
    '---------------------------------------------------------------------------
    ' 列定数(商品毎)
    '---------------------------------------------------------------------------
    Private Enum enmCol_Hin As Integer 'Col=列
        ''' <summary>
        ''' Same 23 columns as enmCol_Henk, reordered so the product code, name and KIKAKU come
        ''' right after HenkYmd; ListEnd is again 23.
        ''' </summary>
        JDataNo
        JMeiSeq
        UriDataNo
        SyukkaNo
        HenkYmd
        HinCd
        HinNm
        KIKAKU
        MainYmd
        MainTime
        MainSur
        HenkKbnNm
        ZanSur
        StartYmd
        EndYmd
        HinSyuRm
        OdometerStart
        OdometerEnd
        TokskCd
        TokskRm
        GenbaNm
        JyuNo
        UriDenNo
        ListEnd
    End Enum
    '---------------------------------------------------------------------------
    ' 列定数(得意先毎)
    '---------------------------------------------------------------------------
    Private Enum enmCol_Toksk As Integer 'Col=列
        ''' <summary>
        ''' Same 23 columns, reordered so the customer code, short name and site name come right
        ''' after HenkYmd; ListEnd is again 23.
        ''' </summary>
        JDataNo
        JMeiSeq
        UriDataNo
        SyukkaNo
        HenkYmd
        TokskCd
        TokskRm
        GenbaNm
        MainYmd
        MainTime
        HinCd
        HinNm
        KIKAKU
        MainSur
        HenkKbnNm
        ZanSur
        StartYmd
        EndYmd
        HinSyuRm
        OdometerStart
        OdometerEnd
        JyuNo
        UriDenNo
        ListEnd
    End Enum
    '---------------------------------------------------------------------------
    ' EXCELシート定数
    '---------------------------------------------------------------------------
    Private Enum enmSht As Integer
        ''' <summary>
        ''' Henk, Toksk and Hin take the values 0, 1 and 2, in that order.
        ''' </summary>
        Henk
        Toksk
        Hin
    End Enum
    ''' <summary>
    ''' Holds one Integer field for each member name of the column enums, including ListEnd, so a
    ''' position per column name fits in one value.
    ''' </summary>
    Private Structure typColIdx
        Public JDataNo As Integer
        Public JMeiSeq As Integer
        Public UriDataNo As Integer
        Public SyukkaNo As Integer
        Public HenkYmd As Integer
        Public EndYmd As Integer
        Public HinSyuRm As Integer
        Public MainYmd As Integer
        Public MainTime As Integer
        Public MainSur As Integer
        Public HenkKbnNm As Integer
        Public ZanSur As Integer
        Public HinCd As Integer
        Public HinNm As Integer
        Public KIKAKU As Integer
        Public UriDenNo As Integer
        Public JyuNo As Integer
        Public StartYmd As Integer
        Public TokskCd As Integer
        Public TokskRm As Integer
        Public GenbaNm As Integer
        Public OdometerStart As Integer
        Public OdometerEnd As Integer
        Public ListEnd As Integer
    End Structure
    '---------------------------------------------------------------------------
    ' モード定数
    '---------------------------------------------------------------------------
    Private Enum MyMode As Integer
        ''' <summary>
        ''' Explicit values 0 to 2, so these members compare directly with plain Integers.
        ''' </summary>
        InitErr = 0
        Init = 1
        Hyoji = 2
    End Enum
    '---------------------------------------------------------------------------
    ' グローバル変数定義
    '---------------------------------------------------------------------------
    '---------------------------------------------------------------------------
    ' データ出力処理
    '   ※Return値　0 = 正常終了、0以外 = 異常終了
    '---------------------------------------------------------------------------
    Private Function PrintData(PI_ForExcel As Boolean) As Integer
        ' Set only on an exception or a cancel; the Finally shows it when it is not empty.
        Dim strErrMsg As String = ""
        Dim dtData As DataTable
        Dim cel As Integer '出力先のCELL行列Index
        ' Stays -255 unless the loop finishes, because a cancel or a failed PrintKeisen jumps past
        ' the assignment of 0.
        Dim rtn As Integer = -255
        Try
            dtData = Me.m_ds.Tables(0)
            With Me.XlsxReport1
                ' The progress maximum is the row count, and CountUp below advances it once per
                ' printed row.
                MDL_LU05_Main.m_frmSyori.SetBarValue(dtData.Rows.Count, 0, 0)
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm
                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Speed, "返却一覧表")
                .Report.File()
                ' The first page gets its header here; KaiPage writes the header on later pages.
                .Page.Start(m_Design_ShtNm, "1")
                .Page.Repeat(1, m_Design_PageRow)
                .Cell("**会社コード").Value = gstrKaiCd & "　" & gstrKaiRyk
                .Cell("**条件").Value = m_prtJoken
                ' InvariantInfo keeps the yyyy/MM/dd digits and separators fixed whatever the
                ' current culture is.
                .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
                .Cell("**単品管理番号タイトル").Value = gstrKIKAKU_TITLE

                ' With HenkStatus True the columns are titled for returned items; with False the
                ' same data columns print under delivery date, shipped quantity and planned return
                ' date titles.
                If MDL_LU05_Main.m_Joken.HenkStatus = True Then
                    .Cell("**返却一覧表タイトル").Value = "返 却 一 覧 表"
                    .Cell("**返却日タイトル").Value = "返却日"
                    .Cell("**返却数タイトル").Value = "返却数"
                    .Cell("**終了日タイトル").Value = "終了日"
                Else
                    .Cell("**返却一覧表タイトル").Value = "未 返 却 一 覧 表"
                    .Cell("**返却日タイトル").Value = "配達日"
                    .Cell("**返却数タイトル").Value = "出荷数"
                    .Cell("**終了日タイトル").Value = "返却予定日"
                End If

                ' Row offset within the current page, in sheet rows; it moves by m_Design_Rows for
                ' each record.
                m_xlsOutRowCount = 0

                ' An empty table writes only the first page header and still returns 0.
                For A_Row As Integer = 0 To dtData.Rows.Count - 1
                    ' Called with False, so a new page starts only when the next block would not
                    ' fit; when it does, m_xlsOutRowCount goes back to 0.
                    KaiPage(False)

                    ' cel is the row offset from each named template cell, so a record's values
                    ' land m_xlsOutRowCount rows below the template's first record row.
                    cel = m_xlsOutRowCount

                    .Cell("**返却数", 0, cel).Attr.Format = gstrFmtSurSyosuDisp
                    .Cell("**返却残", 0, cel).Attr.Format = gstrFmtSurSyosuDisp
                    .Cell("**入庫時距離", 0, cel).Attr.Format = "#,##0"
                    .Cell("**出庫時距離", 0, cel).Attr.Format = "#,##0"

                    ' データ印字
                    .Cell("**終了日", 0, cel).Value = Com06_DayFmt(CStr(dtData.Rows(A_Row)("END_YMD")))
                    .Cell("**返却日", 0, cel).Value = Com06_DayFmt(CStr(dtData.Rows(A_Row)("MAIN_YMD")))
                    .Cell("**返却時刻", 0, cel).Value = CStr(dtData.Rows(A_Row)("MAIN_TIME"))
                    .Cell("**返却数", 0, cel).Value = dtData.Rows(A_Row)("MAIN_SUR")
                    .Cell("**返区", 0, cel).Value = dtData.Rows(A_Row)("HENK_KBN_NM")
                    .Cell("**得意先コード", 0, cel).Value = dtData.Rows(A_Row)("TOKSK_CD")
                    .Cell("**得意先略名", 0, cel).Value = dtData.Rows(A_Row)("TOKSK_RM")
                    .Cell("**商品コード", 0, cel).Value = dtData.Rows(A_Row)("HIN_CD")
                    .Cell("**品名", 0, cel).Value = dtData.Rows(A_Row)("HIN_NM1")
                    .Cell("**単品管理番号", 0, cel).Value = dtData.Rows(A_Row)("KIKAKU")
                    .Cell("**売上伝票No", 0, cel).Value = dtData.Rows(A_Row)("DEN_NO")
                    .Cell("**受注No", 0, cel).Value = dtData.Rows(A_Row)("JYU_NO")
                    .Cell("**開始日", 0, cel).Value = Com06_DayFmt(CStr(dtData.Rows(A_Row)("START_YMD")))
                    .Cell("**返却残", 0, cel).Value = dtData.Rows(A_Row)("ZAN_SUR")
                    ' Both site name parts are trimmed and joined with no separator.
                    .Cell("**現場名", 0, cel).Value = CStr(dtData.Rows(A_Row)("GENBA_NM1")).Trim & CStr(dtData.Rows(A_Row)("GENBA_NM2")).Trim
                    .Cell("**商品種別", 0, cel).Value = dtData.Rows(A_Row)("HIN_SYU_RM")
                    .Cell("**出庫時距離", 0, cel).Value = dtData.Rows(A_Row)("ODOMETER_START")
                    .Cell("**入庫時距離", 0, cel).Value = dtData.Rows(A_Row)("ODOMETER_END")

                    '罫線出力
                    If PrintKeisen() < 0 Then GoTo PrintData_Exit
                    m_xlsOutRowCount += m_Design_Rows

                    MDL_LU05_Main.m_frmSyori.CountUp(0)
                    ' DoEvents lets the progress form process a cancel click between rows.
                    Application.DoEvents()
                    If MDL_LU05_Main.m_frmSyori.CancelClicked Then
                        strErrMsg = "処理を中止しました。"
                        GoTo PrintData_Exit
                    End If
                Next

                .Page.End()
                .Report.End()
            End With

            rtn = 0
' Jump target for a cancel or a border failure; it sits after rtn = 0, so those exits return -255
' while the Finally still ends the page and the report.
PrintData_Exit:
        Catch ex As Exception
            Dim ST As New System.Diagnostics.StackTrace
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & SF.GetMethod.Name
        Finally
            '---------------------------------------------
            ' 帳票終端処理
            '---------------------------------------------
            Try
                ' Runs on every exit path; exceptions from these two calls are swallowed so that
                ' the message below can still show.
                Me.XlsxReport1.Page.End()
                Me.XlsxReport1.Report.End()
            Catch ex As Exception
            Finally
            End Try

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Starts a new page when forced, when the current row already reaches m_Design_PageRow, or
    ''' when the block's last row would pass it; returns True only when it started one.
    ''' </summary>
    Private Function KaiPage(ByVal PI_MustKaiPage As Boolean) As Boolean
        Dim blnRtn As Boolean = False
        ' Example: with m_Design_StartRow 5, m_Design_Rows 2 and m_Design_PageRow 40, an offset of
        ' 34 gives row 39, whose block ends on row 40 and fits; an offset of 36 gives row 41 and
        ' starts a new page.
        Dim intRow As Integer = m_xlsOutRowCount + m_Design_StartRow
        With Me.XlsxReport1
            If PI_MustKaiPage Or
                (intRow >= m_Design_PageRow) Or
                ((intRow + (m_Design_Rows - 1)) > m_Design_PageRow) Then
                .Page.Next(True)
                .Page.Repeat(1, Me.m_Design_PageRow)

                ' On later pages the company code and short name go into separate cells.
                .Cell("**会社コード").Value = gstrKaiCd
                .Cell("**会社略名").Value = gstrKaiRyk
                .Cell("**条件").Value = m_prtJoken
                .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
                .Cell("**単品管理番号タイトル").Value = gstrKIKAKU_TITLE

                If MDL_LU05_Main.m_Joken.HenkStatus = True Then
                    .Cell("**返却一覧表タイトル").Value = "返 却 一 覧 表"
                    .Cell("**返却日タイトル").Value = "返却日"
                    .Cell("**返却数タイトル").Value = "返却数"
                    .Cell("**終了日タイトル").Value = "終了日"
                Else
                    .Cell("**返却一覧表タイトル").Value = "未 返 却 一 覧 表"
                    .Cell("**返却日タイトル").Value = "配達日"
                    .Cell("**返却数タイトル").Value = "出荷数"
                    .Cell("**終了日タイトル").Value = "終了予定日"
                End If

                ' Resets the shared offset so the next record prints at the top of the new page's
                ' data area.
                m_xlsOutRowCount = 0
                blnRtn = True
            End If
        End With
        Return blnRtn
    End Function
    '---------------------------------------------------------------------------
    ' 罫線出力処理
    '   ※Return値　0 = 正常終了、0以外 = 異常終了
    '---------------------------------------------------------------------------
    Private Function PrintKeisen() As Integer
        ' Draws thin black borders around the current record block, from column 1 to the column of
        ' the **最右セル marker, over m_Design_Rows rows starting at the current offset.
        Dim strErrMsg As String = ""
        Dim rtn As Integer = -255
        Try
            '列数分の罫線を引く
            With Me.XlsxReport1
                Dim usedPos As Point = .GetVarNamePos("**最右セル", 0)
                Const lineStyle As AdvanceSoftware.VBReport.BorderStyle = AdvanceSoftware.VBReport.BorderStyle.Thin
                ' The row span runs from m_Design_StartRow + m_xlsOutRowCount - 1 for
                ' m_Design_Rows rows; for start row 5, offset 0 and 2 rows, that is rows 4 and 5.
                ' Right lines over the whole range give a vertical line between every pair of
                ' cells.
                .Pos(1, Me.m_Design_StartRow + m_xlsOutRowCount - 1, usedPos.X, Me.m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1)).Attr.LineRight(lineStyle, AdvanceSoftware.VBReport.xlColor.Black)
                ' Top line on the block's first row only, and bottom line on its last row only.
                .Pos(1, Me.m_Design_StartRow + m_xlsOutRowCount - 1, usedPos.X, Me.m_Design_StartRow + m_xlsOutRowCount - 1).Attr.LineTop(lineStyle, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(1, Me.m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1), usedPos.X, Me.m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1)).Attr.LineBottom(lineStyle, AdvanceSoftware.VBReport.xlColor.Black)
                ' Left edge on column 1 and right edge on the marker column close the box.
                .Pos(1, Me.m_Design_StartRow + m_xlsOutRowCount - 1, 1, Me.m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1)).Attr.LineLeft(lineStyle, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(usedPos.X, Me.m_Design_StartRow + m_xlsOutRowCount - 1, usedPos.X, Me.m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1)).Attr.LineRight(lineStyle, AdvanceSoftware.VBReport.xlColor.Black)
            End With

            ' On an exception this returns -255 after showing its own message. PrintData then
            ' stops without a second message, because its strErrMsg is still empty.
            rtn = 0
        Catch ex As Exception
            Dim ST As New System.Diagnostics.StackTrace
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & SF.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' Passes the report component's error event, together with the report object, to
    ''' Com02_JudgeVBReportError.
    ''' </summary>
    Private Sub XlsxReport1_Error(ByVal sender As Object, e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        Com02_JudgeVBReportError(Me.XlsxReport1, e)
    End Sub

    Private Sub txtJyuNo_DropDownOpen(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtJyuNo.DropDownOpening
        ' The drop-down is cancelled and the F4 path runs instead, so the reference dialog opens
        ' rather than a list.
        e.Cancel = True 'ドロップダウンは表示しない
        txtJyuNo_KeyDown(sender, New KeyEventArgs(Keys.F4))
    End Sub
    Private Sub txtJyuNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtJyuNo.KeyDown
        Dim strErrMsg As String = ""
        Try
            With CType(sender, Ctl_GcColorText)
                ' In a read-only box neither key opens the dialog.
                If .ReadOnly Then Exit Sub
                Dim SelectedData As New List(Of FK03Jyu.gtypFK03Jyu)

                Select Case e.KeyCode
                    Case Keys.Space, Keys.F4
                        e.Handled = True    'KeyPressやLeaveに行かなくなる

                        '---------------------------------------------
                        ' 参照起動
                        '---------------------------------------------
                        If FK03Jyu.ShowSansyo(Me, SelectedData, FK03Jyu.genmFK03InitialCond_SyukkaFl.Any, False, False, FK03Jyu.genmFK03JyuInitialCond_LogData.OutOfUse) = 0 Then
                            ' The first entry of SelectedData is copied into the box only when
                            ' ShowSansyo returns zero.
                            .Text = SelectedData(0).JYU_NO
                        End If

                End Select
            End With

        Catch ex As Exception
            Dim ST As New System.Diagnostics.StackTrace
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & SF.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "返却一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    Private Sub txtJyuNo_Validated(sender As Object, e As EventArgs) Handles txtJyuNo.Validated
        ' Trims, then right-aligns to a width of 9 with leading spaces: "123" becomes six spaces
        ' followed by 123, and a value longer than 9 keeps its full length.
        txtJyuNo.Text = Trim(txtJyuNo.Text)
        txtJyuNo.Text = String.Format("{0, " & CStr(9) & "}", txtJyuNo.Text)
    End Sub
    ''' <summary>
    ''' Fires on both check and uncheck, so the Else branch sets up the not-returned view.
    ''' </summary>
    Private Sub radHenkSumi_CheckedChanged(sender As Object, e As EventArgs) Handles radHenkSumi.CheckedChanged
        Dim intCboSelectIdx As Integer = -1

        If radHenkSumi.Checked Then
            With Me.cboTyohyo
                For ii As Integer = 0 To .Items.Count - 1
                    ' Items tagged below 3 belong to the returned view and the rest to the
                    ' not-returned view; the first visible item is selected, or -1 if there is
                    ' none.
                    If CInt(.Items(ii).Tag) < 3 Then
                        .Items(ii).Visible = True
                        If intCboSelectIdx = -1 Then intCboSelectIdx = ii
                    Else
                        .Items(ii).Visible = False
                    End If
                Next
                .SelectedIndex = intCboSelectIdx
            End With

            Me.lblHenkYmdTitle.Text = "返却日"
            ' The range defaults to the current month: the from date is yyyyMM01, and the to date
            ' comes from Com06_99toDD given yyyyMM99.
            Me.txtHenkYmdFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
            Me.txtHenkYmdTo.Text = Com06_99toDD(Me.txtHenkYmdFr.Text.Substring(0, 6) & "99")
            Me.txtSoukoCd_Henk.ReadOnly = False
        Else
            With Me.cboTyohyo
                For ii As Integer = 0 To .Items.Count - 1
                    If CInt(.Items(ii).Tag) < 3 Then
                        .Items(ii).Visible = False
                    Else
                        .Items(ii).Visible = True
                        If intCboSelectIdx = -1 Then intCboSelectIdx = ii
                    End If
                Next
                .SelectedIndex = intCboSelectIdx
            End With

            Me.lblHenkYmdTitle.Text = "配達日"
            ' The not-returned view clears the date range and the warehouse, then locks the
            ' warehouse code.
            Me.txtHenkYmdFr.Text = ""
            Me.txtHenkYmdTo.Text = ""
            Me.txtSoukoCd_Henk.Text = ""
            Me.lblSoukoRm_Henk.Text = ""
            Me.txtSoukoCd_Henk.ReadOnly = True
        End If
    End Sub
End Class
