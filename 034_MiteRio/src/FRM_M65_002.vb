''' <summary>
''' 現場別商品単価の出力（エクセル出力、テキスト出力）
''' </summary>
Public Class FRM_M65_002

    ''' <summary>
    ''' Title for every message box on this form; inside the class it shadows the module's public
    ''' constant of the same name.
    ''' </summary>
    Private Const C_MSGBOX_TITLE As String = "現場別商品単価登録"
    ''' <summary>
    ''' Joined with gstrXlsDirNm in FncOutputExcel to locate the template.
    ''' </summary>
    Private Const C_XLS_TEMPLATE_NM As String = "FkHb_ListFmtM65_現場別単価.xlsx"   ' 帳票テンプレート
    ''' <summary>
    ''' Used to start both the report and its page, and again to fetch the finished document for
    ''' saving.
    ''' </summary>
    Private Const C_XLS_SHEET_NM As String = "現場別単価"                          ' シート名
    ''' <summary>
    ''' GetGenbaTnk fills the DataSet under this name, and both the Excel and the text writers read
    ''' the same table back from it.
    ''' </summary>
    Private Const C_TABLE_NM As String = "M65"

    ''' <summary>
    ''' 出力ボタン：出力先を指定して出力する
    ''' </summary>
    Private Sub btnOutput_Click(sender As Object, e As EventArgs) Handles btnOutput.Click
        ' Collects any warning; Finally shows it once. It stays empty on success and on a
        ' cancelled dialog, so neither of those shows a warning.
        Dim strMsg As String = ""

        Try
            ' Only customer and site are required. The product range txtCd1 to txtCd2 may be blank
            ' and is passed on as it is.
            If txtTokskCd.Text = "" OrElse txtGenbaCd.Text = "" Then
                strMsg = "得意先と現場を入力して下さい"
                Exit Try
            End If

            Using dlgSave As New SaveFileDialog
                If rdoExcel.Checked Then
                    dlgSave.Filter = "Excel ファイル (*.xlsx)|*.xlsx"
                    ' For customer 001 and site 02, the default name is 現場別単価_001_02.xlsx.
                    dlgSave.FileName = "現場別単価_" & txtTokskCd.Text & "_" & txtGenbaCd.Text & ".xlsx"
                Else
                    dlgSave.Filter = "テキスト ファイル (*.txt)|*.txt"
                    dlgSave.FileName = "現場別単価_" & txtTokskCd.Text & "_" & txtGenbaCd.Text & ".txt"
                End If
                ' Cancelling leaves strMsg empty, so nothing is logged and no message appears.
                If dlgSave.ShowDialog(Me) <> DialogResult.OK Then Exit Try

                ' The log entry is written before the output runs, so it records attempts that
                ' later fail.
                FK01_WriteOpeLog(If(rdoExcel.Checked, "エクセル出力", "テキスト出力"),
                                 "得意先コード: " & txtTokskCd.Text & ", 現場コード: " & txtGenbaCd.Text &
                                 ", 商品コード: " & txtCd1.Text & " ～ " & txtCd2.Text)
                ' FncOutput fills strMsg on error. A result of 15 replaces that text with the
                ' no-data message, and -255 keeps whatever FncOutput set.
                Select Case FncOutput(rdoExcel.Checked, dlgSave.FileName, strMsg)
                    Case 0
                        MessageBox.Show("出力しました", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case 15
                        strMsg = "出力するデータがありません"
                End Select
            End Using

        Catch ex As Exception
            ' Frame 0 of a trace built here is this handler, not the method that threw.
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine &
                     errSt.GetMethod.ReflectedType.ToString & vbNewLine & errSt.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '****************************************************************************************************
    '*  関数名　：　FncOutput
    '*  機能　：　画面の条件で現場別商品単価を読み、エクセルまたはタブ区切りテキストへ書き出す
    '*  戻り値　：　0 = 正常、15 = 該当データ無し、-255 = エラー
    '****************************************************************************************************
    Private Function FncOutput(ByVal PI_IsExcel As Boolean, ByVal PI_FileNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        Dim intRet As Integer

        ' -255 remains on every early exit and on any exception; only full success sets 0.
        FncOutput = -255
        PO_ErrMsg = ""
        Try
            '検索条件設定
            With m_clsGenbaTnk.m_Joken
                ' The condition object belongs to the module-level m_clsGenbaTnk and is reused
                ' across calls, so it is reinitialised and refilled from the screen every time.
                .Initialize()
                .TokskCd = txtTokskCd.Text
                .GenbaCd = txtGenbaCd.Text
                .HinCd1 = txtCd1.Text
                .HinCd2 = txtCd2.Text
            End With

            ' A result of 15 is passed on as 15; any other nonzero result leaves -255.
            intRet = m_clsGenbaTnk.GetGenbaTnk(ds, C_TABLE_NM, PO_ErrMsg)
            If intRet <> 0 Then
                If intRet = 15 Then FncOutput = 15
                Exit Try
            End If

            If PI_IsExcel Then
                If FncOutputExcel(ds.Tables(C_TABLE_NM), PI_FileNm, PO_ErrMsg) <> 0 Then Exit Try
            Else
                ' Append is False, so an existing file is overwritten. The text is written in
                ' Shift_JIS.
                Using objFile As New System.IO.StreamWriter(PI_FileNm, False, System.Text.Encoding.GetEncoding("shift_jis"))
                    ' These twelve headings match the order of the twelve fields written for each
                    ' row below.
                    objFile.WriteLine(String.Join(vbTab, {"得意先コード", "得意先名", "現場コード", "現場名", "商品コード", "商品名",
                                                          "販売単価", "一括単価", "日単価", "月単価", "基本料単価", "補償料単価"}))
                    For Each dr As DataRow In ds.Tables(C_TABLE_NM).Rows
                        ' Code and name columns go through CStr, so a null there throws and is
                        ' caught below with -255. The site name joins its two parts with a space
                        ' and trims, so "A" and "" give "A".
                        objFile.WriteLine(String.Join(vbTab, {CStr(dr("TOKSK_CD")), CStr(dr("TOKSK_RM")), CStr(dr("GENBA_CD")),
                                                              Trim(CStr(dr("GENBA_NM1")) & " " & CStr(dr("GENBA_NM2"))),
                                                              CStr(dr("HIN_CD")), CStr(dr("HIN_NM")),
                                                              FncTnkStr(dr("URI_TNK_NUKI")), FncTnkStr(dr("URI_TNK_NUKI_RENT")),
                                                              FncTnkStr(dr("URI_TNK_NUKI_HI")), FncTnkStr(dr("URI_TNK_NUKI_TUKI")),
                                                              FncTnkStr(dr("URI_TNK_NUKI_KIHON")), FncTnkStr(dr("URI_TNK_NUKI_HOSYO"))}))
                    Next
                End Using
            End If

            FncOutput = 0

        Catch ex As Exception
            Dim errSt As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        errSt.GetMethod.ReflectedType.ToString & vbNewLine & errSt.GetMethod.Name
        End Try
    End Function

    '単価の文字列化（NULL は空）
    Private Function FncTnkStr(ByVal PI_Value As Object) As String
        ' A null price becomes an empty tab-separated field.
        If IsDBNull(PI_Value) Then Return ""
        ' Invariant culture gives a period and no grouping. For example, 1500.5000 becomes
        ' "1500.5", 1200 becomes "1200", and 0.12345 rounds to "0.1235".
        Return CDec(PI_Value).ToString("0.####", Globalization.CultureInfo.InvariantCulture)
    End Function

    '****************************************************************************************************
    '*  関数名　：　FncOutputExcel
    '*  機能　：　帳票テンプレートの **項目 セルへ 1 行ずつ書き出し、ファイルに保存する
    '*  戻り値　：　0 = 正常
    '****************************************************************************************************
    Private Function FncOutputExcel(ByVal PI_Dt As DataTable, ByVal PI_FileNm As String, ByRef PO_ErrMsg As String) As Integer
        FncOutputExcel = -255
        Using rpt As New AdvanceSoftware.VBReport.CellReport
            Try
                rpt.FileName = gstrXlsDirNm & "\" & C_XLS_TEMPLATE_NM
                ' Report start, file and page start must come in this order before any cell is
                ' written.
                rpt.Report.Start(AdvanceSoftware.VBReport.ReportMode.Normal, C_XLS_SHEET_NM)
                rpt.Report.File()
                rpt.Page.Start(C_XLS_SHEET_NM, "1")

                For i As Integer = 0 To PI_Dt.Rows.Count - 1
                    Dim dr As DataRow = PI_Dt.Rows(i)
                    ' Column offset 0 and row offset i put record i on the i-th line below each
                    ' marker cell. Prices are written raw, not through FncTnkStr.
                    rpt.Cell("**得意先コード", 0, i).Value = dr("TOKSK_CD")
                    rpt.Cell("**得意先名", 0, i).Value = dr("TOKSK_RM")
                    rpt.Cell("**現場コード", 0, i).Value = dr("GENBA_CD")
                    rpt.Cell("**現場名", 0, i).Value = Trim(CStr(dr("GENBA_NM1")) & " " & CStr(dr("GENBA_NM2")))
                    rpt.Cell("**商品コード", 0, i).Value = dr("HIN_CD")
                    rpt.Cell("**商品名", 0, i).Value = dr("HIN_NM")
                    rpt.Cell("**販売単価", 0, i).Value = dr("URI_TNK_NUKI")
                    rpt.Cell("**一括単価", 0, i).Value = dr("URI_TNK_NUKI_RENT")
                    rpt.Cell("**日単価", 0, i).Value = dr("URI_TNK_NUKI_HI")
                    rpt.Cell("**月単価", 0, i).Value = dr("URI_TNK_NUKI_TUKI")
                    rpt.Cell("**基本料単価", 0, i).Value = dr("URI_TNK_NUKI_KIHON")
                    rpt.Cell("**補償料単価", 0, i).Value = dr("URI_TNK_NUKI_HOSYO")
                Next

                ' Page and report are ended before GetDocument, so the saved file holds the
                ' completed sheet.
                rpt.Page.End()
                rpt.Report.End()
                rpt.GetDocument(C_XLS_SHEET_NM).SaveAs(PI_FileNm)

                FncOutputExcel = 0

            Catch ex As Exception
                ' Only the exception text is returned, with no method name, and the result stays
                ' -255.
                PO_ErrMsg = ex.Message
            End Try
        End Using
    End Function

End Class
