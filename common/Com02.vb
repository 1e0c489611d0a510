'------------------------------------------------------------------------------------------------------------
' Com02 : 印刷の共通処理 (プリンタの確認、帳票部品のエラー)
'------------------------------------------------------------------------------------------------------------
Public Module Com02

#Region "プリンタ"
    ''' <summary>
    ''' 前回のプリンタが今も使えるか調べる。リモート接続のプリンタは接続ごとに名前の後ろの
    ''' 「(リダイレクト n)」「(redirected n)」が変わるので、そこを除いて比べる。
    ''' </summary>
    ''' <param name="PI_ZenkaiPrinter">前回のプリンタ名</param>
    ''' <param name="PO_DefPrinter">既定のプリンタ名</param>
    ''' <param name="PO_blnZenkai">True:前回のプリンタが見つかった</param>
    ''' <returns>使えるプリンタ名 (見つからない時は空文字)</returns>
    Public Function Com02_CheckWanPrinter(ByVal PI_ZenkaiPrinter As String, ByRef PO_DefPrinter As String, ByRef PO_blnZenkai As Boolean) As String
        ' The previous name is reduced to its comparison key once, before the loop, instead of
        ' once per installed printer.
        Dim strKey As String = WanPrinterKey(PI_ZenkaiPrinter)

        PO_blnZenkai = False
        ' FK04_GetPrinter receives PO_DefPrinter by reference and supplies the names that are
        ' searched in order.
        For Each strPrinter As String In FK04_GetPrinter(PO_DefPrinter)
            ' An empty key is never matched, so a blank or Nothing previous name cannot match a
            ' printer whose own key happens to be empty.
            If strKey <> "" AndAlso WanPrinterKey(strPrinter) = strKey Then
                PO_blnZenkai = True
                ' The current name is returned, with its current redirect number, so the caller
                ' can use it as it is now.
                Return strPrinter
            End If
        Next
        Return ""
    End Function

    ''' <summary>プリンタ名からリダイレクト番号を除いたもの</summary>
    Private Function WanPrinterKey(ByVal PI_Printer As String) As String
        ' A trailing "(リダイレクト n)" or "(redirected n)" and the spaces around it are removed,
        ' ignoring case, and Nothing becomes "". For example, "Printer A (redirected 3)" becomes
        ' "Printer A".
        Return Text.RegularExpressions.Regex.Replace(If(PI_Printer, ""), "\s*\((リダイレクト|redirected)\s*\d*\)\s*$", "",
                                                     Text.RegularExpressions.RegexOptions.IgnoreCase).Trim
    End Function
#End Region

#Region "帳票部品"
    ''' <summary>
    ''' 帳票部品 (CellReport) のエラーを表示する
    ''' </summary>
    Public Sub Com02_JudgeVBReportError(ByVal PI_Report As AdvanceSoftware.VBReport.CellReport, ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs)
        ' The error is written to the run log before the message box, so it is recorded even if
        ' the user just closes the message.
        FK01_WriteJikkoLog("帳票エラー " & e.ErrorNo.ToString & " " & e.ErrorMessage & " (" & PI_Report.FileName & ")")
        MessageBox.Show("帳票の作成でエラーが発生しました。" & vbCrLf & e.ErrorMessage & vbCrLf & "(" & e.ErrorNo.ToString & ")",
                        gstrPgNm, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub
#End Region

End Module
