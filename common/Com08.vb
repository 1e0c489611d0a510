'------------------------------------------------------------------------------------------------------------
' Com08 : ファイルダイアログ・Excel マクロ
'------------------------------------------------------------------------------------------------------------
Public Module Com08

#Region "ファイルダイアログ"
    ''' <summary>
    ''' 保存先の Excel ファイルを選ぶ
    ''' </summary>
    ''' <param name="PI_Title">ダイアログのタイトル</param>
    ''' <param name="PIO_FileNm">ファイル名 (初期値・選んだ名前)</param>
    ''' <param name="PIO_DirNm">フォルダ (初期値・選んだフォルダ)</param>
    ''' <param name="PO_FullPath">選んだファイルのフルパス</param>
    ''' <returns>0:選んだ、-1:キャンセル</returns>
    Public Function COM08_ShowOpenFileDialog(ByVal PI_Title As String, ByRef PIO_FileNm As String, ByRef PIO_DirNm As String,
                                             ByRef PO_FullPath As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        PO_FullPath = ""
        ' Using disposes the dialog even on the early return for cancel.
        Using dlg As New SaveFileDialog
            dlg.Title = PI_Title
            dlg.Filter = "Excel ブック (*.xlsx)|*.xlsx|すべてのファイル (*.*)|*.*"
            dlg.FileName = If(PIO_FileNm, "")
            ' The initial folder is set only if it exists; otherwise the dialog picks its own
            ' default.
            If Com05_CheckFileExist(PIO_DirNm, True) = 0 Then dlg.InitialDirectory = Com05_NormPath(PIO_DirNm)
            dlg.OverwritePrompt = True
            ' Anything but OK returns -1 with PO_FullPath "" and leaves the caller's file and
            ' folder values untouched.
            If dlg.ShowDialog() <> DialogResult.OK Then Return -1
            PO_FullPath = dlg.FileName
        End Using
        ' The chosen folder and file name are written back through the ByRef arguments so the
        ' caller can reuse them next time. The result code is ignored because the path is not
        ' empty.
        Com05_PathSeparate(PO_FullPath, PIO_DirNm, PIO_FileNm)
        Return 0
    End Function
#End Region

#Region "Excel マクロ"
    ''' <summary>
    ''' Excel のマクロブックを開いてマクロを実行する (Excel がある環境のみ)
    ''' </summary>
    ''' <param name="PI_DirNm">マクロブックのフォルダ</param>
    ''' <param name="PI_FileNm">マクロブックのファイル名</param>
    ''' <param name="PI_MacroNm">マクロ名</param>
    ''' <param name="PI_TargetPath">処理するファイル (メッセージ用)</param>
    ''' <param name="PI_Args">マクロの引数</param>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function COM08_RunMacro2(ByVal PI_DirNm As String, ByVal PI_FileNm As String, ByVal PI_MacroNm As String,
                                    ByVal PI_TargetPath As String, ByRef PO_ErrMsg As String, ByVal PI_Args() As String) As Integer
        Dim strBook As String = ""
        Dim objXls As Object = Nothing

        PO_ErrMsg = ""
        ' If building the path fails, strBook stays "" and the existence check below reports the
        ' missing file.
        Com05_PathBuild(PI_DirNm, PI_FileNm, strBook)
        If Com05_CheckFileExist(strBook, False) <> 0 Then
            PO_ErrMsg = "マクロファイルがありません" & vbCrLf & "(" & strBook & ")"
            Return -1
        End If
        Try
            ' CreateObject resolves the ProgID Excel.Application late-bound. Com08XlsApplication
            ' carries the same ProgId and implements the members used below.
            objXls = CreateObject("Excel.Application")
            ' Alerts are turned off so that no prompt blocks the automation.
            objXls.DisplayAlerts = False
            Dim objBook As Object = objXls.Workbooks.Open(strBook)
            ' The macro is qualified with the quoted book name, as in 'book.xlsm'!Macro, and is
            ' the first argument to Run, followed by the caller's arguments.
            Dim objArg As New List(Of Object) From {"'" & objBook.Name & "'!" & PI_MacroNm}
            objArg.AddRange(If(PI_Args, New String() {}))
            ' CallByName spreads the array as separate arguments to Run.
            CallByName(objXls, "Run", CallType.Method, objArg.ToArray)
            ' The macro book is closed without saving; the macro's output is in the target file.
            objBook.Close(False)
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "Excel のマクロを実行できませんでした。" & vbCrLf & "(" & PI_TargetPath & ")" & vbCrLf & ex.Message
            Return -1
        Finally
            ' Quit runs on both success and error; if CreateObject itself failed, objXls is
            ' Nothing and this is skipped.
            If objXls IsNot Nothing Then objXls.Quit()
        End Try
    End Function
#End Region

#Region "一覧のExcel出力"
    ''' <summary>
    ''' 一覧 (表示中の行・列) を見出しと出力条件を付けて Excel ファイルに出力し、開く
    ''' 保存先は画面ごとに前回のフォルダ (プログラムINIの XlsPath) を初期値にして選ぶ。
    ''' </summary>
    ''' <param name="PI_Form">画面</param>
    ''' <param name="PI_Title">帳票名 (シート名・ファイル名)</param>
    ''' <param name="PI_Spd">一覧</param>
    ''' <param name="PI_Joken">出力条件 (1行ずつ)</param>
    ''' <returns>0:正常、-1:キャンセル・エラー</returns>
    Public Function SetExceDirectOut(ByVal PI_Form As Form, ByVal PI_Title As String, ByVal PI_Spd As FarPoint.Win.Spread.FpSpread,
                                     ByVal PI_Joken As Text.StringBuilder, ByRef PO_ErrMsg As String) As Integer
        Dim strFile As String = PI_Title & ".xlsx"
        Dim strDir As String = ""
        Dim strPath As String = ""
        Dim sht As FarPoint.Win.Spread.SheetView = PI_Spd.ActiveSheet
        Dim intRow As Integer = 1

        PO_ErrMsg = ""
        ' The last path is kept per form, using the form name as the INI section. A missing value
        ' leaves strPath "", and the result code is ignored.
        Com05_IniGet(gstrMyPgIniFullPath, PI_Form.Name, "XlsPath", strPath)
        ' A literal "" is passed as the file-name argument, so that output is discarded and only
        ' the folder is kept.
        Com05_PathSeparate(strPath, strDir, "")
        If strDir = "" Then strDir = gstrMyTmpDirNm
        ' The file name always starts as the title, while the folder comes from the INI or the
        ' temp folder. On cancel, the method returns -1 with an empty PO_ErrMsg.
        If COM08_ShowOpenFileDialog("保存先のファイルを指定してください", strFile, strDir, strPath, PO_ErrMsg) < 0 Then Return -1
        ' The path is saved before the workbook is written, so it is remembered even if the save
        ' below throws.
        Com05_IniSet(gstrMyPgIniFullPath, PI_Form.Name, "XlsPath", strPath)

        Using wb As New ClosedXML.Excel.XLWorkbook
            ' The sheet name is cut to 31 characters because Excel, and ClosedXML, reject longer
            ' names.
            Dim ws As ClosedXML.Excel.IXLWorksheet = wb.AddWorksheet(Left(PI_Title, 31))
            ws.Cell(intRow, 1).Value = PI_Title
            ws.Cell(intRow, 1).Style.Font.Bold = True
            ' Conditions are split on CRLF or LF with blank lines dropped, each going on its own
            ' row below the title.
            For Each strLine As String In If(PI_Joken, New Text.StringBuilder).ToString.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                intRow += 1
                ws.Cell(intRow, 1).Value = strLine.Trim
            Next
            ' One empty row separates the conditions from the column headers.
            intRow += 1
            For intHd As Integer = 0 To sht.ColumnHeader.RowCount - 1
                intRow += 1
                ' Header rows pass no grid row, so WriteRow writes them as text.
                WriteRow(ws, intRow, sht, Function(c) sht.ColumnHeader.Cells(intHd, c).Text)
                ws.Row(intRow).Style.Font.Bold = True
            Next
            For r As Integer = 0 To sht.RowCount - 1
                ' Hidden rows are skipped, so the Excel rows match what the user sees.
                If Not sht.Rows(r).Visible Then Continue For
                intRow += 1
                WriteRow(ws, intRow, sht, Function(c) sht.Cells(r, c).Text, r)
            Next
            ws.Columns().AdjustToContents()
            ' There is no Catch around the workbook code, so a save error reaches the caller
            ' instead of returning -1.
            wb.SaveAs(Com05_NormPath(strPath))
        End Using
        FK01_WriteOpeLog("エクセル", PI_Title & "：" & strPath)
        Try
            ' Process.Start may return Nothing, hence ?.; if opening fails, the user is told where
            ' the file was written instead.
            Process.Start(Com05_NormPath(strPath))?.Dispose()
        Catch ex As Exception
            MessageBox.Show(PI_Title & "を出力しました。" & vbCrLf & strPath, PI_Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        Return 0
    End Function

    ''' <summary>表示中の列の値を1行書く (一覧の行なら PI_SpdRow にその行)</summary>
    Private Sub WriteRow(ByVal PI_Ws As ClosedXML.Excel.IXLWorksheet, ByVal PI_Row As Integer, ByVal PI_Sht As FarPoint.Win.Spread.SheetView,
                         ByVal PI_Text As Func(Of Integer, String), Optional ByVal PI_SpdRow As Integer = -1)
        ' intCol counts only visible columns, so hidden grid columns leave no gaps in Excel.
        Dim intCol As Integer = 0
        For c As Integer = 0 To PI_Sht.ColumnCount - 1
            If Not PI_Sht.Columns(c).Visible Then Continue For
            intCol += 1
            Dim strText As String = If(PI_Text(c), "")
            ' A cell type is looked up only for data rows; header rows have none and fall to the
            ' text branch.
            Dim objType As Object = If(PI_SpdRow < 0, Nothing, PI_Sht.GetCellType(PI_SpdRow, c))
            If strText <> "" AndAlso (TypeOf objType Is FarPoint.Win.Spread.CellType.NumberCellType OrElse TypeOf objType Is FarPoint.Win.Spread.CellType.CurrencyCellType) Then
                '数値・金額のセルは数値で、一覧と同じ桁区切り・小数桁で書く
                PI_Ws.Cell(PI_Row, intCol).Value = CDbl(PI_Sht.Cells(PI_SpdRow, c).Value)
                ' The format follows the grid cell type. For example, ShowSeparator True with
                ' DecimalPlaces 2 gives "#,##0.00", and False with 0 gives "0".
                PI_Ws.Cell(PI_Row, intCol).Style.NumberFormat.Format = If(objType.ShowSeparator, "#,##0", "0") & If(objType.DecimalPlaces > 0, "." & New String("0"c, objType.DecimalPlaces), "")
            Else
                'コードなどは一覧の表示どおりの文字列で書く
                PI_Ws.Cell(PI_Row, intCol).SetValue(strText)
            End If
        Next
    End Sub
#End Region

End Module
