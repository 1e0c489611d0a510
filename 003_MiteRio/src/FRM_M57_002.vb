''' <summary>
''' 単品マスタの出力（プレビュー、印刷、エクセル保存）
''' </summary>
Public Class FRM_M57_002

    ''' <summary>
    ''' Template file name, joined to gstrXlsDirNm to make the workbook path; SubOutput does not
    ''' check that the file exists before opening it.
    ''' </summary>
    Private Const C_XLS_TEMPLATE_NM As String = "FkHb_ListFmtM57_単品登録.xlsx"   ' 帳票テンプレート
    ''' <summary>
    ''' The same sheet name goes to Report.Start, Page.Start and both GetDocument calls, so it must
    ''' match the sheet in the template.
    ''' </summary>
    Private Const C_XLS_SHEET_NM As String = "単品リスト"                         ' シート名

#Region "イベント"
    Private Sub FRM_M57_002_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            e.Handled = True
            Close()
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        ' Mode numbers 0, 1 and 2 must agree with both the Choose index in the log line and the
        ' Select Case that picks preview, print or save.
        SubOutput(0)
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        SubOutput(1)
    End Sub

    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click
        SubOutput(2)
    End Sub
#End Region

#Region "出力"
    '****************************************************************************************************
    '*  関数名　：　SubOutput
    '*  機能　：　単品マスタを帳票テンプレートへ書き出し、プレビュー(0)・印刷(1)・エクセル保存(2)する
    '****************************************************************************************************
    Private Sub SubOutput(ByVal PI_Mode As Integer)
        Dim strMsg As String = ""
        Dim listTanpin As New List(Of CLS_M57_Tanpin.gtypTanpin)
        Dim intRet As Integer

        Try
            ' A negative result leaves the message set by GetTanpin in strMsg, and Finally shows
            ' it; 15 is treated as no rows to output.
            intRet = m_clsTanpin.GetTanpin(txtHinCd.Text, listTanpin, strMsg)
            If intRet < 0 Then Exit Try
            If intRet = 15 Then
                strMsg = "出力するデータがありません"
                Exit Try
            End If
            ' Choose is 1-based, so the mode is shifted by one; for example, mode 2 becomes index
            ' 3 and logs "エクセル出力".
            FK01_WriteOpeLog(Choose(PI_Mode + 1, "プレビュー", "印刷", "エクセル出力").ToString, "商品コード: " & txtHinCd.Text)

            Using rpt As New AdvanceSoftware.VBReport.CellReport
                rpt.FileName = gstrXlsDirNm & "\" & C_XLS_TEMPLATE_NM
                rpt.Report.Start(AdvanceSoftware.VBReport.ReportMode.Normal, C_XLS_SHEET_NM)
                rpt.Report.File()
                rpt.Page.Start(C_XLS_SHEET_NM, "1")
                ' Record i is written i rows below each "**" marker cell in the template, in the
                ' marker's column, so the first record lands on the marker row itself.
                For i As Integer = 0 To listTanpin.Count - 1
                    With listTanpin(i)
                        rpt.Cell("**商品コード", 0, i).Value = .HIN_CD
                        rpt.Cell("**商品名", 0, i).Value = .HIN_NM
                        rpt.Cell("**管理番号", 0, i).Value = .KANRI_NO
                        rpt.Cell("**在庫開始日", 0, i).Value = .ST_KAZN_YMD
                        rpt.Cell("**倉庫", 0, i).Value = .SOUKO_RM
                        rpt.Cell("**前回検査日", 0, i).Value = .KENSA_YMD_ZENKAI
                        rpt.Cell("**次回検査日", 0, i).Value = .KENSA_YMD_YOTEI
                        rpt.Cell("**在庫金額", 0, i).Value = .ZAIKO_KIN
                        rpt.Cell("**取得日", 0, i).Value = .SYUTOKU_YMD
                        rpt.Cell("**取得金額", 0, i).Value = .SYUTOKU_KIN
                        rpt.Cell("**耐用年数", 0, i).Value = .TAIYO_NENSU
                        rpt.Cell("**除却日", 0, i).Value = .JOKYAKU_YMD
                        ' The sales flag is printed as text, and a false flag leaves the cell
                        ' blank.
                        rpt.Cell("**売上済", 0, i).Value = If(.URI_SUMI_FL, "売上済", "")
                        rpt.Cell("**メーカー", 0, i).Value = .MAKER_NM
                        rpt.Cell("**型式", 0, i).Value = .MODEL_NM
                        rpt.Cell("**製造番号", 0, i).Value = .SERIAL_NO
                        rpt.Cell("**購入店", 0, i).Value = .SHOP_NM
                        rpt.Cell("**所属事業所", 0, i).Value = .SYOZOKU_JIGYOU_RM
                        rpt.Cell("**ナンバー", 0, i).Value = .CAR_LISENCE_NO
                        rpt.Cell("**車名", 0, i).Value = .CAR_NAME
                        rpt.Cell("**色", 0, i).Value = .CAR_COLOR
                        rpt.Cell("**コメント", 0, i).Value = .COMMENT
                        rpt.Cell("**更新回数", 0, i).Value = .CNTER
                    End With
                Next
                ' Page.End and Report.End close the page and the report before GetDocument reads
                ' the finished sheet.
                rpt.Page.End()
                rpt.Report.End()

                ' The preview form is used in all three modes; in print mode it prints without
                ' being shown.
                Using frmPreview As New FRM_COM01_Preview(C_MSGBOX_TITLE, gstrMyTmpDirNm & "\" & C_MSGBOX_TITLE, "")
                    frmPreview.SetDocument(rpt.GetDocument(C_XLS_SHEET_NM))
                    Select Case PI_Mode
                        Case 0 : frmPreview.ShowDialog(Me)
                        Case 1 : frmPreview.PrintDirect()
                        Case 2
                            Using dlgSave As New SaveFileDialog
                                dlgSave.Filter = "Excel ファイル (*.xlsx)|*.xlsx"
                                dlgSave.FileName = C_MSGBOX_TITLE & ".xlsx"
                                ' Cancelling the save dialog leaves the Try with strMsg still
                                ' empty, so no message appears, and the Using blocks still dispose
                                ' the dialog, preview and report.
                                If dlgSave.ShowDialog(Me) <> DialogResult.OK Then Exit Try
                                rpt.GetDocument(C_XLS_SHEET_NM).SaveAs(dlgSave.FileName)
                            End Using
                            MessageBox.Show("出力しました", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Select
                End Using
            End Using

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names SubOutput and its
            ' class, not the frame where the exception was thrown.
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine &
                     errSt.GetMethod.ReflectedType.ToString & vbNewLine & errSt.GetMethod.Name
        Finally
            ' Finally shows the fetch error, the no-data notice or the exception text; a
            ' successful run leaves strMsg empty.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

End Class
