' Implements the function-key actions of the delivery slip list screen. ShowData fills the grid
' from MDL_DL11_Main.m_dtDenpyo and calls SubChangeMode to enable F7, F9 and F10. Each of those
' handlers copies the selected grid rows into MDL_DL11_Main.m_dtPrintOn before uploading,
' exporting or printing. F10 calls CheckZenkaiPritner to pick up to four printers, then runs
' PrintData once per document slot that has one. Shared state lives in MDL_DL11_Main (the row
' tables, m_Joken and the progress form m_frmSyori), so each handler closes that form in its
' Finally block.
Option Strict On

Imports System.IO
Imports FarPoint.Win
Imports FarPoint.Win.Spread

Partial Public Class DeliveryPrintForm
    Inherits CommonBaseForm

    ' 印刷スキップフラグ
    '                 0:印刷
    '                 1:印刷スキップ

    ' モード

#Region "一覧表示"

    ''' <summary>
    ''' Returns 0 only after every row is shown and the mode has switched to Hyoji. It returns -255
    ''' on cancel or on an exception, and the grid then keeps whatever rows were already filled.
    ''' </summary>
    Private Function ShowData() As Integer

        Dim strErrMsg As String = ""

        Dim iRet As Integer

        Dim LI_Row As Integer

        iRet = -255

        Try

            'Sheetの設定
            With spdBody_Sheet1

                ' Grid rows match the source table one to one, so row LI_Row of the grid is row
                ' LI_Row of m_dtDenpyo; the F7, F9 and F10 handlers rely on this when they map
                ' selections back to data rows.
                .RowCount = MDL_DL11_Main.m_dtDenpyo.Rows.Count
                ' Text style is applied to the whole sheet first, then the slip number column is
                ' overridden to right-aligned text.
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(0, enmCol.DenNo, .RowCount - 1, enmCol.DenNo).StyleName = C_STYLENAME_TEXT_RIGHT

                'データの取得
                For LI_Row = 0 To MDL_DL11_Main.m_dtDenpyo.Rows.Count - 1

                    Dim dr As DataRow = MDL_DL11_Main.m_dtDenpyo.Rows(LI_Row)

                    ' Delivery date and time share one cell: the formatted HAIT_YMD, a space, then
                    ' HAIT_TIME unchanged.
                    .Cells(LI_Row, enmCol.HaitYmdTime).Text = CommonFormatter.Com06_DayFmt(dr("HAIT_YMD").ToString()) + " " + dr("HAIT_TIME").ToString()
                    .Cells(LI_Row, enmCol.DenYmd).Text = CommonFormatter.Com06_DayFmt(dr("DEN_YMD").ToString())
                    .Cells(LI_Row, enmCol.DenNo).Text = dr("DEN_NO").ToString()
                    ' Only the first name part is trimmed before the space, so trailing blanks on
                    ' the second part stay in the cell.
                    .Cells(LI_Row, enmCol.TokskNm).Text = dr("TOKSK_NM1").ToString().Trim() + " " + dr("TOKSK_NM2").ToString()
                    .Cells(LI_Row, enmCol.GenbaNm).Text = dr("GENBA_NM1").ToString().Trim() + " " + dr("GENBA_NM2").ToString()
                    .Cells(LI_Row, enmCol.HinNm1_Line1).Text = dr("HIN_NM1_Line1").ToString().Trim()
                    .Cells(LI_Row, enmCol.HinNm1_Line2).Text = dr("HIN_NM1_Line2").ToString().Trim()
                    .Cells(LI_Row, enmCol.TanNm).Text = dr("TAN_RM").ToString()
                    .Cells(LI_Row, enmCol.InpmanRm).Text = dr("INPMAN_RM").ToString()

                    ' The progress form is optional; when it exists, each row advances it by one,
                    ' and DoEvents lets its cancel button be clicked mid-loop.
                    If MDL_DL11_Main.m_frmSyori IsNot Nothing Then

                        MDL_DL11_Main.m_frmSyori.CountUp(1)
                        System.Windows.Forms.Application.DoEvents()

                        If MDL_DL11_Main.m_frmSyori.CancelClicked = True Then

                            strErrMsg = "処理を中止しました。"
                            ' Exit Try skips the mode switch and leaves iRet at -255, while
                            ' Finally still shows the cancel message.
                            Exit Try
                        End If
                    End If
                Next

            End With

            SubChangeMode(MyMode.Hyoji)
            iRet = 0

        Catch ex As Exception

            ' GetFrame(0) is the current method, so the message ends with this class and method
            ' name under the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name

        Finally

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_NOHIN, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return iRet

    End Function

#End Region

#Region "モード切替"
    ''' <summary>
    ''' Sets which panels, grid and function keys are usable for the given mode, then stores the
    ''' mode in m_mode.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim strErrMsg As String = ""


        Try
            '-----印刷可否設定-----
            Select Case PI_Mode
                ' Initialisation failure: the condition panel is hidden and F5 to F11 are all
                ' disabled.
                Case MyMode.InitErr

                    pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Initial state: the condition panel is visible, the list panel and grid are
                ' hidden, and focus goes to rdoHakkoYet.
                Case MyMode.Init

                    pnl1.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Panel2.Visible = False
                    spdBody.Visible = False
                    Me.ActiveControl = rdoHakkoYet

                ' List display: F9 and F10 are always enabled, and F7 is enabled only when the web
                ' report option is Ari.
                Case MyMode.Hyoji

                    Panel2.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    If ParameterDefaults.gunyWEB_REPORT_OPTION = AppDefinitions.genmWebReportOption.Ari Then
                        SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    spdBody.Visible = True
                    Me.ActiveControl = spdBody
                Case Else
                    ' An unknown mode only raises a message; no control state changes.
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & _
                                    "PI_Mode = " & CStr(PI_Mode) & "  SubChangeModeプロシージャ"

            End Select

            ' This runs after the Select, so m_mode is stored even when the mode was rejected by
            ' Case Else.
            m_mode = PI_Mode

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name

        Finally

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_NOHIN, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
#End Region

#Region "F5:クリア"
    Protected Overrides Sub SubF5Syori()

        'なし

    End Sub
#End Region

#Region "F6:設定"
    Protected Overrides Sub SubF6Syori()


    End Sub
#End Region

#Region "F7:WebReport"
    ''' <summary>
    ''' Uploads the selected slips to WebReport. It checks, in order: a selection exists, at least
    ''' one target is ticked (only when m_sokuden is False), and the Excel template exists. After
    ''' that it stages rows and detail data and calls Upload_WR_Denpyo.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()

        Dim strErrMsg As String = ""
        Dim strFileDelPath As String
        Dim iUploadFl As Integer

        Try

            ' The flag is reset on every call, so only a declined prompt in this run leaves it at
            ' 1.
            m_PriSkipFl = 0


            Dim cellRange() As FarPoint.Win.Spread.Model.CellRange
            cellRange = spdBody_Sheet1.GetSelections()

            ' Exit Sub inside Try still runs Finally, so the message stored here is shown and the
            ' form is re-enabled.
            If cellRange.Length = 0 Then

                strErrMsg = "アップロード対象データが選択されていません　一覧からアップロードしたいデータを選択してください"
                Exit Sub
            End If


            ' m_sokuden skips the target-checkbox check; in that mode only the selection and the
            ' template are checked.
            If m_sokuden = False Then
                If Not MDL_DL11_Main.m_Joken.WrOn_Nouhin _
                    AndAlso Not MDL_DL11_Main.m_Joken.WrOn_NouhinHikae _
                    AndAlso Not MDL_DL11_Main.m_Joken.WrOn_Seikyu _
                    AndAlso Not MDL_DL11_Main.m_Joken.WrOn_2ren Then

                    strErrMsg = "詳細設定の「WebReport対象」のチェックのいずれかをONにしてください"
                    Exit Sub
                End If
            End If


            ' Disabled before the file work; Finally always turns it back on, even after an early
            ' exit.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor


            'デザインファイルがなかったらエラー終了
            If IniFileWriter.Com05_CheckFileExist(ParameterDefaults.gstrXlsDirNm & "\" & Me.m_ExcelTemplateNm, False) <> 0 Then

                strErrMsg = "デザインファイルがありません" & vbCrLf & _
                            "(" & ParameterDefaults.gstrXlsDirNm & "\" & Me.m_ExcelTemplateNm & ")"
                Exit Sub
            End If

            'アップロード用一時ディレクトリ
            strFileDelPath = ParameterDefaults.gstrMyTmpDirNm & "\WRUploadTemp"

            '残ってる一時ファイルを消しておく
            If Directory.Exists(strFileDelPath) Then

                ' Files left from an earlier run are deleted so that the upload sees only files
                ' created by this run.
                For Each strFileNm As String In Directory.GetFiles(strFileDelPath)

                    File.Delete(strFileNm)
                Next
            Else

                Directory.CreateDirectory(strFileDelPath)
            End If


            ' Clone copies the column layout but no rows. Each selection range is then copied in
            ' order: a range with Row 2 and RowCount 3 imports rows 2, 3 and 4. A row covered by
            ' two ranges is imported twice.
            MDL_DL11_Main.m_dtPrintOn = MDL_DL11_Main.m_dtDenpyo.Clone()

            For i As Integer = 0 To cellRange.Length - 1

                For j As Integer = 0 To cellRange(i).RowCount - 1

                    MDL_DL11_Main.m_dtPrintOn.ImportRow(MDL_DL11_Main.m_dtDenpyo.Rows(cellRange(i).Row + j))
                Next
            Next


            'データの取得
            If SlipDataAccess.GetData_Meisai(_dataSet, strErrMsg) < 0 Then Exit Sub


            ' Logs the first slip number from the detail table together with the number of
            ' selected slips.
            ParameterDefaults.FK01_WriteOpeLog("ｱｯﾌﾟﾛｰﾄﾞ", "1行目の売上No: " & CStr(MDL_DL11_Main.m_dtMeisai.Rows(0).Item("DEN_NO")).Trim & ", 指定伝票件数: " & CStr(MDL_DL11_Main.m_dtPrintOn.Rows.Count))

            iUploadFl = 0


            ' Upload_WR_Denpyo sets iUploadFl; a non-zero return ends the handler, and its error
            ' text is shown by Finally.
            If Upload_WR_Denpyo(strFileDelPath, iUploadFl, strErrMsg) <> 0 Then Exit Sub


            ' The completion message appears only when the upload flag comes back as 1.
            If iUploadFl = 1 Then

                ' In m_sokuden mode the user is asked whether to go on to printing; any answer
                ' other than Yes sets m_PriSkipFl to 1.
                If m_sokuden = True Then
                    If MessageBox.Show("電子帳簿「納品書」関連をアップロードしました。" & vbCrLf & _
                                       "続けて印刷処理を行いますか？", C_XLS_SHEET_NM_NOHIN, _
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                        MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then

                        'F7処理後、そのままの印刷スキップ
                        m_PriSkipFl = 1
                    End If
                Else

                    MessageBox.Show("電子帳簿「納品書」関連をアップロードしました", C_XLS_SHEET_NM_NOHIN, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name

        Finally

            ' Closing the shared progress form is wrapped in its own Try so that a failure here
            ' cannot hide the main error message below.
            Try
                If (MDL_DL11_Main.m_frmSyori IsNot Nothing) Then

                    If (m_sokuden = False) Then
                        ParameterDefaults.FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    MDL_DL11_Main.m_frmSyori.Close()
                    MDL_DL11_Main.m_frmSyori = Nothing
                End If

            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_NOHIN, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
#End Region

#Region "F8:CSV"
    Protected Overrides Sub SubF8Syori()

        'なし

    End Sub
#End Region

#Region "F9:Excel"
    ''' <summary>
    ''' Copies the selected rows into m_dtPrintOn and passes that table to the FRM_FK31_001 dialog
    ''' opened in Nouhin mode. Nothing is exported when no rows are selected.
    ''' </summary>
    Protected Overrides Sub SubF9Syori()

        Dim strErrMsg As String = ""
        Try

            Dim cellRange() As FarPoint.Win.Spread.Model.CellRange
            cellRange = spdBody_Sheet1.GetSelections()

            If cellRange.Length = 0 Then

                strErrMsg = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Sub
            End If


            ' Same row staging as F7: an empty clone is filled with the rows of each selection
            ' range in order.
            MDL_DL11_Main.m_dtPrintOn = MDL_DL11_Main.m_dtDenpyo.Clone()

            For i As Integer = 0 To cellRange.Length - 1

                For j As Integer = 0 To cellRange(i).RowCount - 1

                    MDL_DL11_Main.m_dtPrintOn.ImportRow(MDL_DL11_Main.m_dtDenpyo.Rows(cellRange(i).Row + j))
                Next
            Next


            ' Using disposes the dialog after ShowDialog returns, including when an exception is
            ' thrown.
            Using frmFK31 As New FRM_FK31_001(FRM_FK31_001.genmFK31_target.Nouhin)

                frmFK31.m_FK31_dt = MDL_DL11_Main.m_dtPrintOn
                frmFK31.ShowDialog(Me)
            End Using

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name

        Finally

            Try
                If (MDL_DL11_Main.m_frmSyori IsNot Nothing) Then

                    If (m_sokuden = False) Then
                        ParameterDefaults.FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    MDL_DL11_Main.m_frmSyori.Close()
                    MDL_DL11_Main.m_frmSyori = Nothing
                End If

            Catch ex As Exception

            End Try

            ' Restores the form and cursor even though this handler never disables them itself.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_NOHIN, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
#End Region

#Region "F10:印刷"
    ''' <summary>
    ''' Prints the selected slips once per ticked output slot, up to four. Each slot has its own
    ''' document name (m_docNm) and printer, and each is followed by UpdateFl_DEN_FL.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()

        Dim strErrMsg As String = ""
        ' One entry per output checkbox m_chkInsatuOn(0 to 3); an entry left empty means that slot
        ' is skipped.
        Dim strPrinterNm() As String = {"", "", "", ""}


        Try
            Dim cellRange() As FarPoint.Win.Spread.Model.CellRange
            cellRange = spdBody_Sheet1.GetSelections()

            If cellRange.Length = 0 Then

                ' In m_sokuden mode an empty selection ends the handler silently, without a
                ' message.
                If m_sokuden = True Then Exit Sub

                strErrMsg = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Sub
            End If

            If m_chkInsatuOn(0).Checked = False AndAlso m_chkInsatuOn(1).Checked = False _
                AndAlso m_chkInsatuOn(2).Checked = False AndAlso m_chkInsatuOn(3).Checked = False Then

                strErrMsg = "出力チェックのいずれかをONにしてください"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'デザインファイルがなかったらエラー終了
            If IniFileWriter.Com05_CheckFileExist(ParameterDefaults.gstrXlsDirNm & "\" & Me.m_ExcelTemplateNm, False) <> 0 Then

                strErrMsg = "デザインファイルがありません" & vbCrLf & _
                            "(" & ParameterDefaults.gstrXlsDirNm & "\" & Me.m_ExcelTemplateNm & ")"
                Exit Sub
            End If

            '全回プリンタ名取得
            If CheckZenkaiPritner(strPrinterNm, strErrMsg) < 0 Then

                Exit Sub
            End If

            MDL_DL11_Main.m_dtPrintOn = MDL_DL11_Main.m_dtDenpyo.Clone()

            For i As Integer = 0 To cellRange.Length - 1

                For j As Integer = 0 To cellRange(i).RowCount - 1

                    MDL_DL11_Main.m_dtPrintOn.ImportRow(MDL_DL11_Main.m_dtDenpyo.Rows(cellRange(i).Row + j))
                Next
            Next


            ' CInt requires DEN_NO of the first selected row to be numeric; a conversion failure
            ' lands in Catch before any data is fetched.
            ParameterDefaults.FK01_WriteOpeLog("発行", "1行目の売上No: " & CStr(CInt(MDL_DL11_Main.m_dtPrintOn.Rows(0)("DEN_NO"))) & ", 指定伝票件数: " & CStr(MDL_DL11_Main.m_dtPrintOn.Rows.Count))

            'データの取得
            If SlipDataAccess.GetData_Meisai(_dataSet, strErrMsg) < 0 Then Exit Sub

            ' Example: if only slots 0 and 2 have printer names, this loop builds, prints and
            ' flags two documents, and slots 1 and 3 are skipped.
            For i As Integer = 0 To 3

                If strPrinterNm(i) <> "" Then

                    ' PrintData and the preview read m_nowDocNm, so it must be set before they are
                    ' called.
                    m_nowDocNm = m_docNm(i)

                    'プリンタ設定を行う
                    ParameterDefaults.FK01_SetDefaultPrinter(strPrinterNm(i))

                    ' A failure or cancel in PrintData stops the remaining slots; earlier slots
                    ' are already printed and flagged.
                    If (PrintData(strErrMsg) < 0) Then Exit Sub

                    Try
                        ' PrintData creates a new progress form on each pass, so it is closed here
                        ' before the preview or print starts.
                        If MDL_DL11_Main.m_frmSyori IsNot Nothing Then

                            If m_sokuden = False Then
                                ParameterDefaults.FK01_FncToTopGamen(Me.Handle, "")
                            End If
                            MDL_DL11_Main.m_frmSyori.Close()
                            MDL_DL11_Main.m_frmSyori = Nothing
                        End If

                    Catch ex As Exception

                    End Try

                    ' The preview gets the document name, a file path under the temp directory
                    ' built from that name, and the slot's printer.
                    Dim XlsxReportPrev As New FRM_COM01_Preview(Me.m_nowDocNm, ParameterDefaults.gstrMyTmpDirNm & "\" & m_nowDocNm, _
                                                        strPrinterNm(i))
                    Try
                        XlsxReportPrev.SetDocument(XlsxReport1.GetDocument(m_nowDocNm))

                        ' With Preview ticked the user sees the document in a dialog; otherwise it
                        ' goes straight to the printer.
                        If chkPreview.Checked = True Then
                            XlsxReportPrev.ShowDialog(Me)
                        Else
                            XlsxReportPrev.PrintDirect()
                        End If

                    Finally
                        XlsxReportPrev.Dispose()
                        XlsxReportPrev = Nothing
                    End Try

                    '発行済み更新
                    If SlipDataAccess.UpdateFl_DEN_FL(strErrMsg) < 0 Then Exit Sub
                End If
            Next

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name

        Finally

            ' Runs on every exit path, including the silent early ones.
            ParameterDefaults.FK01_SetDefaultPrinter(ParameterDefaults.gstrDefaultPrinterNm)

            Try
                If MDL_DL11_Main.m_frmSyori IsNot Nothing Then

                    If m_sokuden = False Then
                        ParameterDefaults.FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    MDL_DL11_Main.m_frmSyori.Close()
                    MDL_DL11_Main.m_frmSyori = Nothing
                End If

            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_NOHIN, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
#End Region

#Region "F11:金額"
    Protected Overrides Sub SubF11Syori()

        'なし

    End Sub
#End Region

#Region "事例部品"
    ''' <summary>
    ''' Fills PO_PrinterNm for the four output slots and returns 0 on success. It returns -255 when
    ''' no printer is usable and Preview is off, or when an exception occurs. Each ticked slot reads
    ''' its printer name from the program ini under this form's name and the slot's key.
    ''' </summary>
    Private Function CheckZenkaiPritner(ByRef PO_PrinterNm() As String, _
                                        ByRef PO_ErrMsg As String) As Integer

        Dim iRet As Integer

        iRet = -255

        Try
            PO_ErrMsg = ""

            For i1 As Integer = 0 To 3

                ' Every slot is cleared first, so an unticked slot always comes back as an empty
                ' string.
                PO_PrinterNm(i1) = ""

                Dim strPrinterName As String = ""
                Dim strIniPrinterName As String = ""

                If m_chkInsatuOn(i1).Checked = True Then

                    Dim blnWanFl As Boolean = False

                    IniFileWriter.Com05_IniGet(ParameterDefaults.gstrMyPgIniFullPath, Me.Name, MDL_DL11_Main.m_iniKeyPrinterNm(i1), strIniPrinterName)

                    Dim strWPrinterName As String = ""

                    ' The return value is tried first; only when it is empty does the
                    ' strPrinterName output become the printer used.
                    strWPrinterName = Com02.Com02_CheckWanPrinter(strIniPrinterName, strPrinterName, blnWanFl)

                    If strWPrinterName = "" Then

                        strWPrinterName = strPrinterName

                        ' Aborting here needs both Preview off and no name. With Preview on, the
                        ' slot keeps an empty name, so F10 skips that document.
                        If chkPreview.Checked = False And strWPrinterName = "" Then

                            '使えるプリンタがないとき
                            System.Windows.Forms.MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf _
                                                               & "プリンタを設定してください", C_XLS_SHEET_NM_NOHIN, Windows.Forms.MessageBoxButtons.OK)
                            ' Exit Try leaves iRet at -255 and PO_ErrMsg empty, since the user has
                            ' already been told by the dialog above.
                            Exit Try
                        End If
                    End If

                    'プリンタ名のセット
                    PO_PrinterNm(i1) = strWPrinterName

                End If
            Next

            iRet = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name

        Finally

        End Try

        Return iRet

    End Function

    ''' <summary>
    ''' Builds the report document m_nowDocNm in XlsxReport1 from the Excel template. It calls
    ''' PrintDenpyo once per row of m_dtPrintOn, in sorted order, and creates the shared progress
    ''' form that callers must close. Returns 0 only when every slip is written without cancel.
    ''' </summary>
    Protected Function PrintData(ByRef PO_ErrMsg As String) As Integer

        Dim iRet As Integer

        iRet = -255

        Try

            PO_ErrMsg = ""

            Dim dr() As DataRow

            '数が多い伝票要に以下を表示
            MDL_DL11_Main.m_frmSyori = New ProgressForm(Me, True, "データ出力中　　" & m_nowDocNm)
            MDL_DL11_Main.m_frmSyori.SetBarValue(MDL_DL11_Main.m_dtPrintOn.Rows.Count, 0, 0)

            'SORT順
            If (MDL_DL11_Main.m_Joken.SortTokskCd) Then
                ' With SortTokskCd the slips are grouped by customer and site code, newest first
                ' within each group. Otherwise they are newest date first; on equal DEN_YMD,
                ' DATA_NO 7 comes before DATA_NO 5.
                dr = MDL_DL11_Main.m_dtPrintOn.Select("", "TOKSK_CD ASC, GENBA_CD ASC, DEN_YMD DESC, DATA_NO DESC ")
            Else
                dr = MDL_DL11_Main.m_dtPrintOn.Select("", "DEN_YMD DESC, DATA_NO DESC ")
            End If

            ' Both branches write the same slips in the same way; they differ only in the progress
            ' bar setup, which here uses the row count.
            If m_sokuden = False Then

                MDL_DL11_Main.m_frmSyori.SetBarValue(MDL_DL11_Main.m_dtPrintOn.Rows.Count, 0, 0)

                With XlsxReport1

                    .FileName = ParameterDefaults.gstrXlsDirNm & "\" & m_ExcelTemplateNm
                    ' Start must come before File and the per-slip writes, and End closes the
                    ' document the preview later reads by name.
                    .Report.Start(AdvanceSoftware.VBReport.ReportMode.Normal, Me.m_nowDocNm)
                    'ファイルISSUE
                    .Report.File()

                    For i As Integer = 0 To dr.Length - 1

                        ' A failed slip stops the whole document; PO_ErrMsg stays empty unless
                        ' PrintDenpyo reported nothing, so the caller may exit without a message.
                        If PrintDenpyo(CInt(dr(i).Item("DATA_NO"))) < 0 Then Exit Try

                        If MDL_DL11_Main.m_frmSyori IsNot Nothing Then

                            'キャンセルされたら中止する
                            MDL_DL11_Main.m_frmSyori.CountUp(0)
                            System.Windows.Forms.Application.DoEvents()

                            If MDL_DL11_Main.m_frmSyori.CancelClicked = True Then

                                PO_ErrMsg = "処理を中止しました。"
                                Exit Try
                            End If
                        End If

                    Next

                    .Report.End()

                End With

            Else

                ' In m_sokuden mode the progress bar is set up with a maximum of 1 rather than the
                ' row count.
                MDL_DL11_Main.m_frmSyori.SetBarValue(1, 0, 0)

                With XlsxReport1

                    .FileName = ParameterDefaults.gstrXlsDirNm & "\" & m_ExcelTemplateNm
                    .Report.Start(AdvanceSoftware.VBReport.ReportMode.Normal, Me.m_nowDocNm)
                    'ファイルISSUE
                    .Report.File()

                    For i As Integer = 0 To dr.Length - 1

                        If PrintDenpyo(CInt(dr(i).Item("DATA_NO"))) < 0 Then Exit Try

                        If MDL_DL11_Main.m_frmSyori IsNot Nothing Then

                            'キャンセルされたら中止する
                            MDL_DL11_Main.m_frmSyori.CountUp(0)
                            System.Windows.Forms.Application.DoEvents()

                            If MDL_DL11_Main.m_frmSyori.CancelClicked = True Then

                                PO_ErrMsg = "処理を中止しました。"
                                Exit Try
                            End If
                        End If
                    Next

                    .Report.End()

                End With
            End If

            iRet = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name

        Finally

            ' Page and report are ended again in separate swallowed Trys so that a loop aborted by
            ' error or cancel does not leave the report open; on the normal path these may repeat
            ' an End already done.
            Try
                XlsxReport1.Page.End()
            Catch ex As Exception
            End Try

            Try
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try

        End Try

        Return iRet

    End Function

#End Region

End Class
