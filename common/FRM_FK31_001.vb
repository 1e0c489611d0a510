'------------------------------------------------------------------------------------------------------------
' FRM_FK31_001 : 一覧の選択行のCSV出力
'
'   呼び出し側が m_FK31_dt に出力する行を入れてから ShowDialog する。
'   出力先のファイル名を指定して「出力」で、対象ごとの列を見出し付きで書く (OK で閉じる)。
'------------------------------------------------------------------------------------------------------------
Public Class FRM_FK31_001
    Inherits System.Windows.Forms.Form

#Region "宣言"
    ''' <summary>出力対象</summary>
    Public Enum genmFK31_target As Integer
        ''' <summary>
        ''' Nouhin is the only target defined.
        ''' </summary>
        Nouhin = 0      '納品書
    End Enum

    ''' <summary>出力する行 (呼び出し側が設定する)</summary>
    Public m_FK31_dt As DataTable

    Private ReadOnly m_enmTarget As genmFK31_target
    Private WithEvents txtFileNm As TextBox
    Private WithEvents btnRef As Button
    Private WithEvents btnOut As Button
    Private WithEvents btnClose As Button
#End Region

#Region "コンストラクタ"
    ''' <param name="PI_Target">出力対象</param>
    Public Sub New(ByVal PI_Target As genmFK31_target)
        m_enmTarget = PI_Target
        ' The default file is in gstrMyTmpDirNm and named from the target with a yyyyMMddHHmmss
        ' time stamp, so repeated runs don't collide within a second.
        txtFileNm = New TextBox With {.Location = New Point(12, 32), .Size = New Size(380, 20), .Name = "txtFileNm",
                                      .Text = IO.Path.Combine(gstrMyTmpDirNm, TargetNm() & "_" & Now.ToString("yyyyMMddHHmmss") & ".csv")}
        btnRef = New Button With {.Text = "参照", .Location = New Point(398, 30), .Size = New Size(60, 24)}
        btnOut = New Button With {.Text = "出力", .Location = New Point(298, 66), .Size = New Size(75, 28), .Name = "btnOut"}
        btnClose = New Button With {.Text = "閉じる", .Location = New Point(383, 66), .Size = New Size(75, 28), .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange(New Control() {New Label With {.Text = "出力ファイル", .Location = New Point(12, 12), .AutoSize = True},
                                            txtFileNm, btnRef, btnOut, btnClose})
        Me.ClientSize = New Size(470, 106)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.AcceptButton = btnOut
        Me.CancelButton = btnClose
        Me.Text = TargetNm() & "　CSV出力"
        Me.Name = "FRM_FK31_001"
    End Sub
#End Region

#Region "処理"
    ''' <summary>出力対象の名称</summary>
    Private Function TargetNm() As String
        Return "納品書"
    End Function

    ''' <summary>出力対象の列 (列名, 見出し)</summary>
    Private Function TargetCols() As String(,)
        ' Each row is {DataTable column name, CSV header}, 14 pairs in output order; every column
        ' name must exist in m_FK31_dt, or WriteCsv fails when reading that column.
        Return {{"HAIT_YMD", "配達日"}, {"HAIT_TIME", "配達時間"}, {"DEN_YMD", "売上日"}, {"DEN_NO", "伝票No"},
                {"TOKSK_CD", "得意先コード"}, {"TOKSK_NM1", "得意先名１"}, {"TOKSK_NM2", "得意先名２"},
                {"GENBA_CD", "現場コード"}, {"GENBA_NM1", "現場名１"}, {"GENBA_NM2", "現場名２"},
                {"HIN_NM1_Line1", "１行目商品"}, {"HIN_NM1_Line2", "２行目商品"}, {"TAN_RM", "営業担当者名"}, {"INPMAN_RM", "入力担当者"}}
    End Function

    Private Sub btnRef_Click(sender As Object, e As EventArgs) Handles btnRef.Click
        Using dlg As New SaveFileDialog With {.Filter = "CSVファイル (*.csv)|*.csv", .FileName = IO.Path.GetFileName(txtFileNm.Text),
                                              .InitialDirectory = IO.Path.GetDirectoryName(txtFileNm.Text)}
            ' Cancelling the save dialog keeps the current file name.
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtFileNm.Text = dlg.FileName
        End Using
    End Sub

    Private Sub btnOut_Click(sender As Object, e As EventArgs) Handles btnOut.Click
        Dim strMsg As String = ""

        If txtFileNm.Text.Trim = "" Then
            MessageBox.Show("出力ファイルを指定してください", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Com05_NormPath is applied only to the path that is written; the log and the message show
        ' the trimmed text as typed.
        If WriteCsv(Com05_NormPath(txtFileNm.Text.Trim), strMsg) < 0 Then
            MessageBox.Show(strMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The row count is read from m_FK31_dt, which WriteCsv has already gone through.
        FK01_WriteOpeLog("CSV出力", txtFileNm.Text.Trim & ", 件数: " & m_FK31_dt.Rows.Count)
        MessageBox.Show("出力しました" & vbCrLf & txtFileNm.Text.Trim, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' Setting DialogResult to OK closes the dialog only after a successful write; on errors it
        ' stays open.
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' 行を見出し付きのCSVに書く (値はダブルクォートで囲む、日付は yyyy/MM/dd)
    ''' </summary>
    ''' <returns>0:正常、-1:エラー</returns>
    Private Function WriteCsv(ByVal PI_Path As String, ByRef PO_ErrMsg As String) As Integer
        Dim strCols(,) As String = TargetCols()
        Dim lstVal As New List(Of String)

        PO_ErrMsg = ""
        Try
            ' Append is False, so an existing file is overwritten; Encoding.UTF8 writes a
            ' byte-order mark at the start.
            Using sw As New IO.StreamWriter(PI_Path, False, System.Text.Encoding.UTF8)
                For i As Integer = 0 To strCols.GetUpperBound(0)
                    ' The header line uses column 1 of TargetCols, the display names.
                    lstVal.Add(strCols(i, 1))
                Next
                sw.WriteLine(CsvLine(lstVal))
                For Each dr As DataRow In m_FK31_dt.Rows
                    lstVal.Clear()
                    For i As Integer = 0 To strCols.GetUpperBound(0)
                        ' DBNull turns into "" through ToString, and every value is trimmed.
                        Dim strVal As String = dr(strCols(i, 0)).ToString.Trim
                        ' Only columns ending in "_YMD" (HAIT_YMD and DEN_YMD) go through
                        ' Com06_DayFmt; the rest are written as they are.
                        lstVal.Add(If(strCols(i, 0).EndsWith("_YMD"), Com06_DayFmt(strVal), strVal))
                    Next
                    sw.WriteLine(CsvLine(lstVal))
                Next
            End Using
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "CSVファイルの出力に失敗しました。" & vbCrLf & PI_Path & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    Private Shared Function CsvLine(ByVal PI_Val As List(Of String)) As String
        ' Each value is quoted and inner quotes are doubled, so ab"c becomes "ab""c", and a value
        ' with a comma such as a,b stays one field as "a,b".
        Return String.Join(",", PI_Val.Select(Function(s) """" & s.Replace("""", """""") & """"))
    End Function
#End Region

End Class
