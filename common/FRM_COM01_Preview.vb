'------------------------------------------------------------------------------------------------------------
' FRM_COM01_Preview : 帳票のプレビュー・印刷・Excel出力
'
'   New(帳票名, 出力ファイル, プリンタ名) → SetDocument(CellReport.GetDocument(..)) の後、
'   ShowDialog (プレビュー)、PrintDirect (印刷)、ExcelOutDirect (出力ファイルへ保存) のどれかを呼ぶ。
'   プリンタが使えない環境では、印刷は出力ファイル (.xlsx) への保存になり、保存先を知らせる。
'------------------------------------------------------------------------------------------------------------
Public Class FRM_COM01_Preview
    Inherits System.Windows.Forms.Form

#Region "変数"
    Private WithEvents lblInfo As Label
    Private WithEvents btnPrint As Button
    Private WithEvents btnClose As Button
    Private m_doc As AdvanceSoftware.VBReport.Document
    Private ReadOnly m_strDocNm As String
    Private ReadOnly m_strFilePath As String
    Private ReadOnly m_strPrinterNm As String
#End Region

#Region "コンストラクタ"
    ''' <param name="PI_DocNm">帳票名 (画面タイトル)</param>
    ''' <param name="PI_FilePath">出力ファイル (拡張子が無ければ .xlsx を付ける)</param>
    ''' <param name="PI_PrinterNm">プリンタ名</param>
    Public Sub New(ByVal PI_DocNm As String, ByVal PI_FilePath As String, ByVal PI_PrinterNm As String)
        m_strDocNm = PI_DocNm
        ' The output path is kept for the whole dialog; SaveAs, the info label and the printed
        ' message all use this same value.
        m_strFilePath = Com05_NormPath(PI_FilePath)
        ' Only a path with no extension gets one, so "report" becomes "report.xlsx" while
        ' "report.pdf" is kept as given.
        If IO.Path.GetExtension(m_strFilePath) = "" Then m_strFilePath &= ".xlsx"
        ' A Nothing printer name becomes an empty string; the name is used only in the info text.
        m_strPrinterNm = If(PI_PrinterNm, "")

        lblInfo = New Label With {.Location = New Point(12, 12), .Size = New Size(456, 60)}
        btnPrint = New Button With {.Text = "印刷", .Location = New Point(312, 80), .Size = New Size(75, 28)}
        btnClose = New Button With {.Text = "閉じる", .Location = New Point(393, 80), .Size = New Size(75, 28)}
        Me.Controls.AddRange(New Control() {lblInfo, btnPrint, btnClose})
        Me.ClientSize = New Size(480, 120)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.CancelButton = btnClose
        Me.Text = "印刷プレビュー　" & m_strDocNm
        Me.Name = "FRM_COM01_Preview"
        lblInfo.Text = "帳票：" & m_strDocNm & vbCrLf & "プリンタ：" & m_strPrinterNm & vbCrLf & "出力先：" & m_strFilePath
    End Sub
#End Region

#Region "出力"
    ''' <summary>出力する帳票を設定する</summary>
    Public Sub SetDocument(ByVal PI_Doc As AdvanceSoftware.VBReport.Document)
        ' The document must be set before ExcelOutDirect or PrintDirect, which both save this
        ' object.
        m_doc = PI_Doc
    End Sub

    ''' <summary>
    ''' 印刷する (プリンタが無いので出力ファイルに保存し、保存先を表示する)
    ''' </summary>
    Public Sub PrintDirect()
        ' Printing is always done by saving to the output file, and the message shows where it
        ' went; any error from the save propagates before the message appears.
        ExcelOutDirect()
        MessageBox.Show("印刷できるプリンタが無いため、" & m_strDocNm & "をファイルに出力しました。" & vbCrLf & m_strFilePath,
                        m_strDocNm, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>出力ファイル (.xlsx) に保存する</summary>
    Public Sub ExcelOutDirect()
        ' Saving without a document raises InvalidOperationException instead of failing inside
        ' SaveAs.
        If m_doc Is Nothing Then Throw New InvalidOperationException("帳票が設定されていません。")
        m_doc.SaveAs(m_strFilePath)
        ' Mono は実行属性のない文書をシェル (xdg-open) へ渡さないので、保存したブックに付けておく
        If Environment.OSVersion.Platform = PlatformID.Unix Then chmod(Com05_NormPath(m_strFilePath), &O755)
    End Sub

    ''' <summary>
    ''' The libc chmod is called directly because the mode must be set on Unix only; &amp;O755 is
    ''' octal, giving the owner read, write and execute and everyone else read and execute.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("libc")>
    Private Shared Function chmod(ByVal path As String, ByVal mode As Integer) As Integer
    End Function

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        PrintDirect()
        ' The dialog closes only after PrintDirect returns, so an exception from the save leaves
        ' it open.
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
#End Region

End Class
