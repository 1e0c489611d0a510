' Builds the paged report through XlsxReport1 and handles the order-number input field. KaiPage
' and PrintKeisen share m_xlsOutRowCount, the number of rows written on the current page. Calling
' KaiPage before writing a block sets the count to 0 when a new page starts, and PrintKeisen then
' uses the count to place borders around that block. Errors raised by the report component go to
' Com02, and errors in drawing or in the picker are shown in a message box. The order-number box
' opens its lookup list on F4, Space or its drop-down button, and is padded to nine characters
' when the user leaves it.
Imports GrapeCity.Win.Editors
Imports System.Windows.Forms

Partial Public Class FRM_LG05_001
    Inherits FRM_COM01_001

#Region "定数"
#End Region

#Region "列挙体"
    ''' <summary>
    ''' Values start at zero and run without gaps, so each member can serve directly as a sheet
    ''' index.
    ''' </summary>
    Private Enum enmSht
        Mi = 0
        Sumi = 1
    End Enum
    ''' <summary>
    ''' Column positions 0 to 19 in order, kept consecutive so that each member can serve as an
    ''' index.
    ''' </summary>
    Private Enum enmCol
        JdataNo = 0
        JmeiSeq = 1
        SyukkaNo = 2
        TokskCd = 3
        TokskRm = 4
        HinCd = 5
        HinRm = 6
        ZanSur = 7
        StartYmd = 8
        SyukkaSur = 9
        HenkZan_Syukka = 10
        HinSyuRm = 11
        SoukoRm = 12
        Tanka = 13
        UriZeioff = 14
        HenkYoteiYmd = 15
        JyuNo = 16
        EndYmd = 17
        HenkYmd = 18
        HenkSur = 19
    End Enum
    Private Enum MyMode
        InitErr = 0
        Init = 1
        Hyoji = 2
    End Enum
#End Region

#Region "フィールド"
#End Region

#Region "改ページ処理"
    ''' <summary>
    ''' Returns True only when a new page was started. The page breaks when PI_MustKaiPage is set,
    ''' or when the next block would start at or beyond m_Design_PageRow, or would end past it. For
    ''' example, with StartRow 5, PageRow 26 and a two-row block, a count of 20 gives start row 25
    ''' and end row 26, which fits; a count of 21 gives start row 26 and breaks the page.
    ''' </summary>
    Private Function KaiPage(ByVal PI_MustKaiPage As Boolean) As Boolean
        KaiPage = False
        Dim kaiStartRow As Integer = m_xlsOutRowCount + m_Design_StartRow
        With XlsxReport1
            If PI_MustKaiPage = True _
            Or kaiStartRow >= m_Design_PageRow _
            Or kaiStartRow + (m_Design_Rows - 1) > m_Design_PageRow Then
                .Page.Next(True)
                ' The repeated header rows must be filled again on every new page, and the row
                ' count is reset so the next block starts just below them.
                .Page.Repeat(1, m_Design_PageRow)

                .Cell("**会社コード").Value = FK01.gstrKaiCd
                .Cell("**会社略名").Value = FK01.gstrKaiRyk
                .Cell("**条件").Value = m_prtJoken.ToString()
                .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
                m_xlsOutRowCount = 0
                KaiPage = True
            End If
        End With
    End Function
#End Region

#Region "罫線"
    ''' <summary>
    ''' Returns 0 on success and -255 if drawing fails, after showing the error. It must run after
    ''' the block's rows are written, because StartRow relies on m_xlsOutRowCount already counting
    ''' them (minus 1). When PI_topBold is set, only a medium top line is drawn and the inner right
    ''' lines are skipped.
    ''' </summary>
    Private Function PrintKeisen(Optional ByVal PI_topBold As Boolean = False) As Integer
        PrintKeisen = -255
        Dim errRtn As String = ""
        Try
            With XlsxReport1
                Dim insideHorz = AdvanceSoftware.VBReport.BorderStyle.Thin
                Dim insideVert = AdvanceSoftware.VBReport.BorderStyle.Thin
                Dim topStyle = AdvanceSoftware.VBReport.BorderStyle.Medium
                Dim C_StartCol As Integer = 1
                Dim StartRow As Integer = m_Design_StartRow + m_xlsOutRowCount - 1
                Dim EndCol As Integer = C_StartCol + m_Design_Cols - 1
                Dim EndRow As Integer = StartRow + (m_Design_Rows - 1)
                If PI_topBold Then
                    .Pos(C_StartCol, StartRow, EndCol, StartRow).Attr.LineTop(topStyle, AdvanceSoftware.VBReport.xlColor.Black)
                Else
                    .Pos(C_StartCol, StartRow, EndCol, EndRow).Attr.LineRight(insideVert, AdvanceSoftware.VBReport.xlColor.Black)
                    .Pos(C_StartCol, StartRow, EndCol, StartRow).Attr.LineTop(insideHorz, AdvanceSoftware.VBReport.xlColor.Black)
                End If
                .Pos(C_StartCol, EndRow, EndCol, EndRow).Attr.LineBottom(insideHorz, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(C_StartCol, StartRow, C_StartCol, EndRow).Attr.LineLeft(insideVert, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(EndCol, StartRow, EndCol, EndRow).Attr.LineRight(insideVert, AdvanceSoftware.VBReport.xlColor.Black)
            End With
            PrintKeisen = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errRtn = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
        Finally
            If errRtn <> "" Then
                MessageBox.Show(errRtn, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function
#End Region

    Private Sub XlsxReport1_Error(sender As Object, e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        Call Com02.Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

    ''' <summary>
    ''' The drop-down is cancelled and replaced with a simulated F4, so the button opens the same
    ''' lookup dialog as the keyboard.
    ''' </summary>
    Private Sub txtJyuNo_DropDownOpen(sender As Object, e As DropDownOpeningEventArgs) Handles txtJyuNo.DropDownOpening
        e.Cancel = True
        Call txtJyuNo_KeyDown(sender, New System.Windows.Forms.KeyEventArgs(Keys.F4))
    End Sub
    Private Sub txtJyuNo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtJyuNo.KeyDown
        Dim errMsg As String = ""
        Try
            Dim ctl As Ctl_GcColorText = sender
            ' A read-only box never opens the lookup.
            If ctl.ReadOnly = True Then Exit Try
            Dim list As New List(Of FK03Jyu.gtypFK03Jyu)
            Select Case e.KeyCode
                Case Keys.F4, Keys.Space
                    e.Handled = True
                    ' A return value of 0 means the user chose an entry, and only the first entry
                    ' in the list is copied into the box.
                    If FK03Jyu.ShowSansyo(Me, list, FK03Jyu.genmFK03InitialCond_SyukkaFl.Any, False, False, FK03Jyu.genmFK03JyuInitialCond_LogData.OutOfUse) = 0 Then
                        ctl.Text = list(0).JYU_NO
                    End If
            End Select
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_XLS_SHEET_NM,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub txtJyuNo_Validated(sender As Object, e As EventArgs) Handles txtJyuNo.Validated
        Me.txtJyuNo.Text = Trim(Me.txtJyuNo.Text)
        ' The composite format "{0, 9}" right-aligns the value to a width of nine, so "123"
        ' becomes six spaces followed by "123". Values longer than nine characters are left as
        ' they are.
        Me.txtJyuNo.Text = CStr(String.Format("{0, " & 9 & "}", Me.txtJyuNo.Text))
    End Sub
End Class
