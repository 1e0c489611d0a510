'------------------------------------------------------------------------------------------------------------
' Com08Xls : 代用品。Microsoft Excel（CreateObject("Excel.Application")）の代わり。
'
'   Excel が無い環境で COM08_RunMacro2 が使う分だけを持つ（DisplayAlerts, Workbooks.Open(...).Name/.Close, Run, Quit）。
'   Run はマクロブックの中のマクロの代わりに、名前で決まる変換を ClosedXML で行う。
'     gSubConvert_FromVBReport(出力ブック, １ページの行数, 出力開始行)
'       : ページごとに並んだ帳票を一続きの一覧にする（２ページ目以降の見出し行 1～出力開始行-1 を削除）
'------------------------------------------------------------------------------------------------------------
<System.Runtime.InteropServices.ProgId("Excel.Application")>
Public Class Com08XlsApplication

#Region "プロパティ"
    ''' <summary>
    ''' DisplayAlerts is only stored; nothing here reads it.
    ''' </summary>
    Public Property DisplayAlerts As Boolean = True
    Public ReadOnly Property Workbooks As New Com08XlsWorkbooks
#End Region

#Region "マクロ実行"
    ''' <summary>
    ''' マクロを実行する（PI_Macro は 'ブック名'!マクロ名 またはマクロ名）
    ''' </summary>
    Public Sub Run(ByVal PI_Macro As String, Optional ByVal PI_Arg1 As Object = Nothing, Optional ByVal PI_Arg2 As Object = Nothing,
                   Optional ByVal PI_Arg3 As Object = Nothing)
        ' Everything up to the last "!" is removed. For example,
        ' "'book.xlsm'!gSubConvert_FromVBReport" gives the macro name, and a string with no "!" is
        ' used whole.
        Dim strMacro As String = PI_Macro.Substring(PI_Macro.LastIndexOf("!"c) + 1)
        Select Case strMacro
            Case "gSubConvert_FromVBReport"
                ' The arguments are the output book path, the rows per page and the first data
                ' row.
                Convert_FromVBReport(CStr(PI_Arg1), CInt(PI_Arg2), CInt(PI_Arg3))
            Case Else
                ' COM08_RunMacro2 catches this exception and turns it into its error message.
                Throw New MissingMethodException("マクロ " & PI_Macro & " がありません。")
        End Select
    End Sub

    ''' <summary>
    ''' Quit has nothing to release, because no process or file is held open.
    ''' </summary>
    Public Sub Quit()
    End Sub

    ''' <summary>
    ''' ページごとの帳票を一続きの一覧にする（１ページ目の見出しは残し、以降のページの見出し行を詰める）
    ''' </summary>
    Private Sub Convert_FromVBReport(ByVal PI_Path As String, ByVal PI_PageRow As Integer, ByVal PI_StartRow As Integer)
        ' A start row of at least 2 ensures there is at least one header row to remove, and it
        ' cannot be past the page length.
        If PI_PageRow <= 0 OrElse PI_StartRow <= 1 OrElse PI_StartRow > PI_PageRow Then Throw New ArgumentException("ページの行数または出力開始行が正しくありません。")
        Using wb As New ClosedXML.Excel.XLWorkbook(Com05_NormPath(PI_Path))
            For Each ws As ClosedXML.Excel.IXLWorksheet In wb.Worksheets
                Dim rowLast As ClosedXML.Excel.IXLRow = ws.LastRowUsed(ClosedXML.Excel.XLCellsUsedOptions.All)
                If rowLast Is Nothing Then Continue For
                ' The page count is rounded up. For example, a last row of 130 with 60 rows per
                ' page gives (130 + 59) \ 60 = 3.
                Dim intPage As Integer = (rowLast.RowNumber() + PI_PageRow - 1) \ PI_PageRow
                '後ろのページから削除する（前のページの行位置が変わらないように）
                For intP As Integer = intPage - 1 To 1 Step -1
                    ' Page intP + 1 starts at row intP × PageRow + 1. With 60 rows per page and
                    ' start row 5, rows 121–124 and then 61–64 are deleted.
                    ws.Rows(intP * PI_PageRow + 1, intP * PI_PageRow + PI_StartRow - 1).Delete()
                Next
                ' The pages are now one list, so the old page breaks are removed.
                ws.PageSetup.RowBreaks.Clear()
            Next
            ' The converted book is saved in place, over the input file.
            wb.Save()
        End Using
    End Sub
#End Region

End Class

''' <summary>ブック（マクロブック）を開く</summary>
Public Class Com08XlsWorkbooks
    Public Function Open(ByVal PI_Path As String) As Com08XlsWorkbook
        Dim strPath As String = Com05_NormPath(PI_Path)
        If Not IO.File.Exists(strPath) Then Throw New IO.FileNotFoundException("ブックがありません。", strPath)
        ' Only the file's existence is checked; nothing is loaded, and Name is the only state the
        ' caller reads.
        Return New Com08XlsWorkbook With {.Name = IO.Path.GetFileName(strPath)}
    End Function
End Class

Public Class Com08XlsWorkbook
    Public Property Name As String

    ''' <summary>
    ''' Close does nothing because Open kept nothing open.
    ''' </summary>
    Public Sub Close(Optional ByVal PI_SaveChanges As Boolean = False)
    End Sub
End Class
