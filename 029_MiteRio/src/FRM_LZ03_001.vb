'------------------------------------------------------------------------------------------------------------
' FRM_LZ03_001 : 修理明細表・修理合計表
'
'   帳票種類 (既定の条件と保存した条件) を選び、修理開始日・修理終了日の範囲を入れて F10 で印刷する。
'   そのほかの条件と出力項目は 詳細設定 (RepairDetailForm) で決める。
'------------------------------------------------------------------------------------------------------------
Public Class FRM_LZ03_001
    Inherits FRM_COM01_001

#Region "変数"
    Private WithEvents cboJoken As ComboBox
    Private WithEvents btnSyosai As Button
    Private txtStartYmdFr As Ctl_GcColorDate
    Private txtStartYmdTo As Ctl_GcColorDate
    Private txtEndYmdFr As Ctl_GcColorDate
    Private txtEndYmdTo As Ctl_GcColorDate
    ''' <summary>
    ''' True only while SetJokenCombo refills cboJoken, so the SelectedIndexChanged events raised by
    ''' Clear and by setting SelectedIndex do not each load a condition. SetJokenCombo then loads
    ''' the final selection once itself.
    ''' </summary>
    Private m_blnLoading As Boolean = False
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' The order matters: InitCtrl must create cboJoken, and m_defaultJoken must hold the default
    ''' names, before SetJokenCombo runs. It puts those default names at the top of the combo, and
    ''' LoadJoken tests names against them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Dim strErrMsg As String = ""

        Try
            InitCtrl()

            '既定の条件
            m_defaultJoken.Clear()
            m_defaultJoken.Add(C_DEFAULT_JOKEN_DEN_1)
            m_defaultJoken.Add(C_DEFAULT_JOKEN_GOKEI)
            ' Records how many entries at the top of the combo are defaults, two here.
            m_DefaultJokenCount = m_defaultJoken.Count

            '基底となるExcelファイル名
            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"

            ' On a negative result strErrMsg already holds the message, which Finally shows before
            ' marking the form Abort.
            If SetJokenCombo(C_DEFAULT_JOKEN_DEN_1, strErrMsg) < 0 Then Exit Try

        Catch ex As Exception
            Dim st As New StackTrace(0)
            ' StackTrace(0) frame 0 is this method, so the message gets the exception text plus
            ' the class and method name.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort lets the code that created the form see that setup failed, the same check
                ' btnSyosai_Click makes on RepairDetailForm.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>起動中画面として自分のウィンドウを登録する</summary>
    Private Sub FRM_LZ03_001_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strErrMsg As String = ""
        ' A failed registration only shows a message; the form stays open.
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>画面の部品を作る</summary>
    Private Sub InitCtrl()
        Me.Name = "FRM_LZ03_001"
        Me.Text = C_MSGBOX_TITLE
        Me.lblFrmTitle.Text = C_MSGBOX_TITLE
        Me.btnF5.Text = ""
        Me.btnF6.Text = ""
        ' Lets the form receive key events before the focused control.
        Me.KeyPreview = True

        ' TabIndex runs 0 to 5 through the combo, the detail button, then the From and To boxes of
        ' each date range.
        cboJoken = New ComboBox With {.Name = "cboJoken", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(130, 30), .Size = New Size(260, 20), .TabIndex = 0}
        btnSyosai = New Button With {.Name = "btnSyosai", .Text = "詳細設定", .Location = New Point(410, 27), .Size = New Size(100, 28), .TabIndex = 1}
        txtStartYmdFr = NewDate("txtStartYmdFr", 130, 80, 2)
        txtStartYmdTo = NewDate("txtStartYmdTo", 290, 80, 3)
        txtEndYmdFr = NewDate("txtEndYmdFr", 130, 120, 4)
        txtEndYmdTo = NewDate("txtEndYmdTo", 290, 120, 5)
        ' Each row has its label at x=30, the From box at 130, "～" at 262 and the To box at 290.
        pnl1.Controls.AddRange(New Control() {NewLabel("帳票種類", 30, 33), cboJoken, btnSyosai,
                                              NewLabel("修理開始日", 30, 83), txtStartYmdFr, NewLabel("～", 262, 83), txtStartYmdTo,
                                              NewLabel("修理終了日", 30, 123), txtEndYmdFr, NewLabel("～", 262, 123), txtEndYmdTo})

        btnF10.Text = "印刷"
        ' F5 to F9 and F11 are marked out of use, leaving F10 to print.
        For Each idx As SyoriBtnIdxCom In New SyoriBtnIdxCom() {SyoriBtnIdxCom.F5, SyoriBtnIdxCom.F6, SyoriBtnIdxCom.F7, SyoriBtnIdxCom.F8,
                                                                SyoriBtnIdxCom.F9, SyoriBtnIdxCom.F11}
            SyoriBtnChg(idx, SyoriBtnState.OutOfUse)
        Next
    End Sub

    Private Function NewLabel(ByVal PI_Text As String, ByVal PI_X As Integer, ByVal PI_Y As Integer) As Label
        Return New Label With {.Text = PI_Text, .AutoSize = True, .Location = New Point(PI_X, PI_Y)}
    End Function

    Private Function NewDate(ByVal PI_Nm As String, ByVal PI_X As Integer, ByVal PI_Y As Integer, ByVal PI_Tab As Integer) As Ctl_GcColorDate
        Return New Ctl_GcColorDate With {.Name = PI_Nm, .Location = New Point(PI_X, PI_Y), .Size = New Size(120, 20), .TabIndex = PI_Tab, .PromptChar = " "c}
    End Function
#End Region

#Region "帳票種類"
    ''' <summary>
    ''' 帳票種類に既定の条件と保存した条件を並べ、指定の条件を選ぶ (無ければ先頭)
    ''' </summary>
    Private Function SetJokenCombo(ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim lstNm As List(Of String) = Nothing

        ' A failed read returns -1 before the combo is touched, so its old entries and selection
        ' stay.
        If FK12_Joken.ReadJokenNm(lstNm, PO_ErrMsg) < 0 Then Return -1
        m_blnLoading = True
        Try
            cboJoken.Items.Clear()
            cboJoken.Items.AddRange(m_defaultJoken.ToArray)
            cboJoken.Items.AddRange(lstNm.ToArray)
            ' IndexOf gives -1 for a name no longer listed, for example one deleted in the detail
            ' dialog. Math.Max(-1, 0) = 0 then selects the first default, C_DEFAULT_JOKEN_DEN_1.
            cboJoken.SelectedIndex = Math.Max(cboJoken.Items.IndexOf(PI_JokenNm), 0)
        Finally
            ' Cleared in Finally so that, even if filling throws, later selections by the user
            ' still load.
            m_blnLoading = False
        End Try
        ' The suppressed events loaded nothing, so the selected entry is loaded here explicitly.
        Return LoadJoken(cboJoken.Text, PO_ErrMsg)
    End Function

    ''' <summary>選んだ条件を m_Joken に読む</summary>
    Private Function LoadJoken(ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        ' A default name returns SetDefaultJoken's result as is. A saved name maps any negative
        ' result to -1 and anything else to 0.
        If FK12_Joken.CheckIsDefaultJoken(PI_JokenNm, m_defaultJoken) Then
            Return SetDefaultJoken(PI_JokenNm, PO_ErrMsg)
        End If
        Return If(SetUserJoken(PI_JokenNm, PO_ErrMsg) < 0, -1, 0)
    End Function

    Private Sub cboJoken_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboJoken.SelectedIndexChanged
        Dim strErrMsg As String = ""

        If m_blnLoading Then Exit Sub
        ' The return value is not used; a failure is noticed only through strErrMsg.
        LoadJoken(cboJoken.Text, strErrMsg)
        If strErrMsg <> "" Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>詳細設定</summary>
    Private Sub btnSyosai_Click(sender As Object, e As EventArgs) Handles btnSyosai.Click
        Dim strErrMsg As String = ""

        Try
            Using frm As New RepairDetailForm(m_Joken.JokenNm)
                ' If the dialog's setup ended in Abort it is not shown, and Exit Try reaches
                ' Finally with an empty message, so the combo is not rebuilt.
                If frm.DialogResult = DialogResult.Abort Then Exit Try
                frm.ShowDialog(Me)
            End Using
            '保存・削除された条件を並べ直す (条件は詳細設定で決めたまま)
            Dim usrJoken As RepairReportModule.Joken = m_Joken
            If SetJokenCombo(m_Joken.JokenNm, strErrMsg) < 0 Then Exit Try
            m_Joken = usrJoken
        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "印刷"
    ''' <summary>印刷 (F10)</summary>
    Protected Overrides Sub SubF10Syori()
        Dim strErrMsg As String = ""
        Dim ds As New DataSet
        Dim intRet As Integer

        Try
            '画面の条件
            m_Joken.StartYmdFr = txtStartYmdFr.Text.Trim
            m_Joken.StartYmdTo = txtStartYmdTo.Text.Trim
            m_Joken.EndYmdFr = txtEndYmdFr.Text.Trim
            m_Joken.EndYmdTo = txtEndYmdTo.Text.Trim
            ' A range is checked only when both ends are filled; an empty end leaves that side
            ' open. The check compares text, so it follows date order only while both boxes give
            ' the same year-first fixed-width form.
            If m_Joken.StartYmdFr <> "" AndAlso m_Joken.StartYmdTo <> "" AndAlso m_Joken.StartYmdFr > m_Joken.StartYmdTo Then
                Me.ActiveControl = txtStartYmdTo
                MessageBox.Show("修理開始日の範囲指定が不正です", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            If m_Joken.EndYmdFr <> "" AndAlso m_Joken.EndYmdTo <> "" AndAlso m_Joken.EndYmdFr > m_Joken.EndYmdTo Then
                Me.ActiveControl = txtEndYmdTo
                MessageBox.Show("修理終了日の範囲指定が不正です", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If

            ' Finally re-enables the form on every path, including the early exits above.
            Me.Enabled = False
            ' Must exist before PrintList, which counts rows on it and polls its cancel flag.
            m_frmSyori = New FRM_COM09_001(Me, True, "データ取得中", "印刷中")
            If m_Joken.SyukeiGokei Then
                intRet = GetGokeiData(ds, strErrMsg)
                '中止・エラーの文言は GetGokeiData の中で表示済み
                If intRet < 0 Then
                    ' GetGokeiData has already shown its own message, so clearing strErrMsg stops
                    ' Finally from showing a second one.
                    strErrMsg = ""
                    Exit Try
                End If
            Else
                ' On this path a failure message is left in strErrMsg for Finally to show.
                intRet = GetData(ds, strErrMsg)
            End If
            If intRet < 0 Then Exit Try

            ' No table, or a table with no rows, ends with a message instead of an empty report.
            If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                strErrMsg = "該当するデータがありません"
                Exit Try
            End If

            ' The maximum is the row count because PrintList counts up by one per row.
            m_frmSyori.ShowProgress(1, 0, ds.Tables(0).Rows.Count)
            If PrintList(ds.Tables(0), strErrMsg) < 0 Then Exit Try
            ' The operation log is written only after PrintList returns 0.
            Call FK01_WriteOpeLog("印刷", m_Joken.JokenNm)

        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            ' Closes and releases the progress dialog after success, cancel or exception, and
            ' resets the field for the next print.
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.Close()
                m_frmSyori.Dispose()
                m_frmSyori = Nothing
            End If
            Me.Enabled = True
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 帳票を作り、詳細設定で選んだプリンタへ出す
    ''' 見出しは "**見出し" から右へ、明細は "**明細" から右・下へ (２行形式は見出しも１件も２行)
    ''' </summary>
    Private Function PrintList(ByVal PI_dt As DataTable, ByRef PO_ErrMsg As String) As Integer
        ' Each inner list is one printed line of columns. A total report has one line from
        ' MakeGokeiCellDef; a detail report has DisplayLine1, plus DisplayLine2 when LineCount is
        ' 2.
        Dim lstLine As New List(Of List(Of CellDef))
        Dim strDocNm As String = m_Joken.JokenNm
        Dim strPrinterNm As String = ""

        If m_Joken.SyukeiGokei Then
            lstLine.Add(MakeGokeiCellDef(PI_dt))
        Else
            lstLine.Add(m_Joken.DisplayLine1)
            If m_Joken.LineCount = 2 Then lstLine.Add(m_Joken.DisplayLine2)
        End If

        Using rpt As New AdvanceSoftware.VBReport.CellReport
            rpt.FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm
            ' The document name given here is the one used later to fetch the document for
            ' printing.
            rpt.Report.Start(AdvanceSoftware.VBReport.ReportMode.Normal, strDocNm)
            rpt.Report.File()
            rpt.Page.Start(m_Joken.DesignSheetNm, "1")
            rpt.Cell("**タイトル").Value = m_Joken.JokenNm
            rpt.Cell("**作成日").Value = Format(Now, "yyyy/MM/dd") & "作成"

            For intLine As Integer = 0 To lstLine.Count - 1
                For intCol As Integer = 0 To lstLine(intLine).Count - 1
                    ' Header line intLine goes intLine rows below "**見出し", column intCol to its
                    ' right.
                    rpt.Cell("**見出し", intCol, intLine).Value = lstLine(intLine)(intCol).JpnNm
                Next
            Next

            For intRow As Integer = 0 To PI_dt.Rows.Count - 1
                For intLine As Integer = 0 To lstLine.Count - 1
                    For intCol As Integer = 0 To lstLine(intLine).Count - 1
                        ' The row offset is (intRow + 1) * lines - 1 + intLine. With one line,
                        ' records land at offsets 0, 1, 2. With two lines, record 0 fills offsets
                        ' 1 and 2 and record 1 fills 3 and 4.
                        SetCellValue(rpt.Cell("**明細", intCol, (intRow + 1) * lstLine.Count - 1 + intLine), lstLine(intLine)(intCol), PI_dt.Rows(intRow))
                    Next
                Next
                m_frmSyori.CountUp(1)
                ' Cancel is checked after each record. Returning -1 skips Page.End and printing,
                ' and SubF10Syori shows the message.
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Return -1
                End If
            Next
            rpt.Page.End()
            rpt.Report.End()

            'プリンタ (詳細設定で選んだもの)
            Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", strPrinterNm)
            Using frmPreview As New FRM_COM01_Preview(strDocNm, gstrMyTmpDirNm & "\" & strDocNm, strPrinterNm)
                frmPreview.SetDocument(rpt.GetDocument(strDocNm))
                frmPreview.PrintDirect()
            End Using
        End Using
        Return 0
    End Function

    ''' <summary>合計表の列：並べ替えの項目 (コードと名称)、数量、修理費用</summary>
    Private Function MakeGokeiCellDef(ByVal PI_dt As DataTable) As List(Of CellDef)
        Dim lst As New List(Of CellDef)

        ' Blank keys are skipped, so 0 to 3 key columns come first, always followed by quantity
        ' and repair cost.
        For intKey As Integer = 1 To 3
            If m_Joken.Key(intKey) = "" Then Continue For
            Dim strCol As String = "KEY" & intKey & "_DISP"
            If Not PI_dt.Columns.Contains(strCol) Then
                ' Adds a computed column only once per table. For example, code "10" with name
                ' "ABC" gives "10 ABC", and a null name gives "10 ", trimmed to "10".
                PI_dt.Columns.Add(strCol, GetType(String), "TRIM(ISNULL(KEY" & intKey & "_CD, '') + ' ' + ISNULL(KEY" & intKey & "_NM, ''))")
            End If
            ' The heading is the key's own label; the cell reads the computed column.
            Dim cd As CellDef = MakeCellDef("")
            cd.JpnNm = m_Joken.Key(intKey)
            cd.fieldNm = strCol
            lst.Add(cd)
        Next
        Dim cdSur As CellDef = MakeCellDef("数量")
        Dim cdKin As CellDef = MakeCellDef("修理費用")
        cdKin.fieldNm = "TARGET_KIN"
        lst.Add(cdSur)
        lst.Add(cdKin)
        Return lst
    End Function

    ''' <summary>１セルの値と書式</summary>
    Private Sub SetCellValue(ByVal PI_Cell As AdvanceSoftware.VBReport.CellObject, ByVal PI_Def As CellDef, ByVal PI_dr As DataRow)
        ' With no field name, no such column, or a DBNull value, the cell is left blank.
        If PI_Def.fieldNm = "" OrElse Not PI_dr.Table.Columns.Contains(PI_Def.fieldNm) OrElse IsDBNull(PI_dr(PI_Def.fieldNm)) Then Exit Sub
        Select Case PI_Def.cellType
            ' The numeric kinds are written as Decimal and right-aligned; quantity uses
            ' gstrFmtSurSyosuDisp, while the others use "#,##0".
            Case enmCellType.Sur, enmCellType.Kin, enmCellType.Tnk
                PI_Cell.Value = CDec(PI_dr(PI_Def.fieldNm))
                PI_Cell.Attr.Format = If(PI_Def.cellType = enmCellType.Sur, gstrFmtSurSyosuDisp, "#,##0")
                PI_Cell.Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
            Case Else
                ' Day-format fields go through Com06_DayFmt; any other field is written as trimmed
                ' text.
                If PI_Def.format = enmOutFormat.day Then
                    PI_Cell.Value = Com06_DayFmt(PI_dr(PI_Def.fieldNm).ToString)
                Else
                    PI_Cell.Value = PI_dr(PI_Def.fieldNm).ToString.Trim
                End If
        End Select
    End Sub
#End Region

End Class
