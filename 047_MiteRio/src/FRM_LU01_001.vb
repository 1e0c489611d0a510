'------------------------------------------------------------------------------------------------------------
' FRM_LU01_001 : 売上明細表・売上合計表
'
'   帳票種類 (既定の条件と保存した条件) を選び、売上日・請求締日の範囲、並べ替え１～３と小計、税込を決めて
'   F10 で印刷する。F9 で今の条件を条件名で保存する。
'------------------------------------------------------------------------------------------------------------
Public Class FRM_LU01_001
    Inherits FRM_COM01_001

#Region "変数"
    ''' <summary>
    ''' Declared WithEvents so cboJoken_SelectedIndexChanged can react when the user picks a report
    ''' kind; while m_blnLoading is True, that handler does nothing.
    ''' </summary>
    Private WithEvents cboJoken As ComboBox
    Private txtDenYmdFr As Ctl_GcColorDate
    Private txtDenYmdTo As Ctl_GcColorDate
    Private txtSimeYmdFr As Ctl_GcColorDate
    Private txtSimeYmdTo As Ctl_GcColorDate
    Private cboKey1 As Ctl_GcColorCombo
    Private cboKey2 As Ctl_GcColorCombo
    Private cboKey3 As Ctl_GcColorCombo
    Private chkGokei1 As Ctl_ColorCheck
    Private chkGokei2 As Ctl_ColorCheck
    Private chkZeiKomi As Ctl_ColorCheck
    Private chkKaiPage As Ctl_ColorCheck
    Private txtJokenNm As TextBox
    ''' <summary>
    ''' Names of the built-in report kinds. They fill the top of cboJoken ahead of the saved names,
    ''' CheckIsDefaultJoken compares names against them, and F9 refuses to save under any of them.
    ''' </summary>
    Private m_defaultJoken As New List(Of String)
    ''' <summary>
    ''' True only while SetJokenCombo refills cboJoken, so the SelectedIndexChanged handler skips
    ''' its own LoadJoken; SetJokenCombo then calls LoadJoken itself, which makes the load happen
    ''' once.
    ''' </summary>
    Private m_blnLoading As Boolean = False
#End Region

#Region "コンストラクタ"
    Public Sub New()
        MyBase.New()

        Dim strErrMsg As String = ""

        Try
            ' InitCtrl must run first because it creates cboKey1 to cboKey3 and cboJoken, which
            ' SetSortCombo and SetJokenCombo then fill.
            InitCtrl()
            SetSortCombo(cboKey1, cboKey2, cboKey3)

            '既定の条件
            m_defaultJoken.AddRange(New String() {"得意先別売上明細表", "商品別売上明細表", "担当者別売上明細表",
                                                  "得意先別売上明細表　(２行形式)", "売上合計表", "売上合計表(消費税集計)"})
            ' Loads the first built-in kind. On failure strErrMsg is non-empty, so the Finally
            ' block shows it and sets DialogResult to Abort.
            If SetJokenCombo(m_defaultJoken(0), strErrMsg) < 0 Then Exit Try

        Catch ex As Exception
            ' StackTrace(0) frame 0 is the method running this Catch, so the message ends with
            ' this class and method name.
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>起動中画面として自分のウィンドウを登録する</summary>
    Private Sub FRM_LU01_001_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strErrMsg As String = ""
        ' A failure to register is only reported; the form still opens.
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>画面の部品を作る</summary>
    Private Sub InitCtrl()
        Me.Name = "FRM_LU01_001"
        Me.Text = C_MSGBOX_TITLE
        Me.lblFrmTitle.Text = C_MSGBOX_TITLE
        ' The F5 and F6 captions are cleared, and both buttons are also set out of use at the end
        ' of InitCtrl.
        Me.btnF5.Text = ""
        Me.btnF6.Text = ""
        Me.KeyPreview = True

        ' DropDownList lets the user pick only listed names, so cboJoken.Text always equals the
        ' selected item, which LoadJoken relies on.
        cboJoken = New ComboBox With {.Name = "cboJoken", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(130, 30), .Size = New Size(260, 20), .TabIndex = 0}
        txtDenYmdFr = NewDate("txtDenYmdFr", 130, 70, 1)
        txtDenYmdTo = NewDate("txtDenYmdTo", 290, 70, 2)
        txtSimeYmdFr = NewDate("txtSimeYmdFr", 130, 105, 3)
        txtSimeYmdTo = NewDate("txtSimeYmdTo", 290, 105, 4)
        ' NewCombo fixes X at 130 and only Y varies. Tab indices 0 to 12 follow the top-to-bottom
        ' layout.
        cboKey1 = NewCombo("cboKey1", 145, 5)
        chkGokei1 = NewCheck("chkGokei1", "小計", 300, 145, 6)
        cboKey2 = NewCombo("cboKey2", 180, 7)
        chkGokei2 = NewCheck("chkGokei2", "小計", 300, 180, 8)
        cboKey3 = NewCombo("cboKey3", 215, 9)
        chkZeiKomi = NewCheck("chkZeiKomi", "税込", 130, 255, 10)
        chkKaiPage = NewCheck("chkKaiPage", "並べ替え１で改ページ", 220, 255, 11)
        txtJokenNm = New TextBox With {.Name = "txtJokenNm", .Location = New Point(130, 295), .Size = New Size(260, 20), .TabIndex = 12}
        pnl1.Controls.AddRange(New Control() {NewLabel("帳票種類", 30, 33), cboJoken,
                                              NewLabel("売上日", 30, 73), txtDenYmdFr, NewLabel("～", 262, 73), txtDenYmdTo,
                                              NewLabel("請求締日", 30, 108), txtSimeYmdFr, NewLabel("～", 262, 108), txtSimeYmdTo,
                                              NewLabel("並べ替え１", 30, 148), cboKey1, chkGokei1, NewLabel("並べ替え２", 30, 183), cboKey2, chkGokei2,
                                              NewLabel("並べ替え３", 30, 218), cboKey3, chkZeiKomi, chkKaiPage,
                                              NewLabel("保存する条件名", 30, 298), txtJokenNm})

        btnF9.Text = "条件保存"
        btnF10.Text = "印刷"
        ' F5 to F8 and F11 are set out of use; F9 (save) and F10 (print) carry this screen's work.
        For Each idx As SyoriBtnIdxCom In New SyoriBtnIdxCom() {SyoriBtnIdxCom.F5, SyoriBtnIdxCom.F6, SyoriBtnIdxCom.F7, SyoriBtnIdxCom.F8, SyoriBtnIdxCom.F11}
            SyoriBtnChg(idx, SyoriBtnState.OutOfUse)
        Next
    End Sub

    Private Function NewLabel(ByVal PI_Text As String, ByVal PI_X As Integer, ByVal PI_Y As Integer) As Label
        Return New Label With {.Text = PI_Text, .AutoSize = True, .Location = New Point(PI_X, PI_Y)}
    End Function

    Private Function NewDate(ByVal PI_Nm As String, ByVal PI_X As Integer, ByVal PI_Y As Integer, ByVal PI_Tab As Integer) As Ctl_GcColorDate
        ' With a space as the prompt character, an empty date box trims to "" in GetJoken, and
        ' that bound is then treated as open.
        Return New Ctl_GcColorDate With {.Name = PI_Nm, .Location = New Point(PI_X, PI_Y), .Size = New Size(120, 20), .TabIndex = PI_Tab, .PromptChar = " "c}
    End Function

    Private Function NewCombo(ByVal PI_Nm As String, ByVal PI_Y As Integer, ByVal PI_Tab As Integer) As Ctl_GcColorCombo
        Return New Ctl_GcColorCombo With {.Name = PI_Nm, .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(130, PI_Y), .Size = New Size(160, 20), .TabIndex = PI_Tab}
    End Function

    Private Function NewCheck(ByVal PI_Nm As String, ByVal PI_Text As String, ByVal PI_X As Integer, ByVal PI_Y As Integer, ByVal PI_Tab As Integer) As Ctl_ColorCheck
        Return New Ctl_ColorCheck With {.Name = PI_Nm, .Text = PI_Text, .AutoSize = True, .Location = New Point(PI_X, PI_Y), .TabIndex = PI_Tab}
    End Function
#End Region

#Region "帳票種類"
    ''' <summary>
    ''' 帳票種類に既定の条件と保存した条件を並べ、指定の条件を選んで読む (無ければ先頭)
    ''' </summary>
    Private Function SetJokenCombo(ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim lstNm As List(Of String) = Nothing

        ' Saved names are read before the combo is touched, so a read failure returns -1 and
        ' leaves the current list and selection as they were.
        If FK12_Joken.ReadJokenNm(lstNm, PO_ErrMsg) < 0 Then Return -1
        m_blnLoading = True
        Try
            cboJoken.Items.Clear()
            cboJoken.Items.AddRange(m_defaultJoken.ToArray)
            cboJoken.Items.AddRange(lstNm.ToArray)
            ' IndexOf returns -1 for a name not in the list, and Math.Max turns that into 0, so
            ' the first built-in kind is chosen. A saved name sits after the six defaults, at
            ' index 6 or above.
            cboJoken.SelectedIndex = Math.Max(cboJoken.Items.IndexOf(PI_JokenNm), 0)
        Finally
            ' Resetting the flag in Finally keeps the handler working even if filling the items
            ' throws.
            m_blnLoading = False
        End Try
        ' The handler was suppressed during the refill, so the selected kind is loaded here
        ' explicitly.
        Return LoadJoken(cboJoken.Text, PO_ErrMsg)
    End Function

    ''' <summary>選んだ条件を m_Joken に読み、画面に出す</summary>
    Private Function LoadJoken(ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        ' Only the sort keys, subtotal, tax and page flags are copied back to the screen; the date
        ' boxes keep whatever the user typed when the report kind changes.
        If FK12_Joken.CheckIsDefaultJoken(PI_JokenNm, m_defaultJoken) Then
            If SetDefaultJoken(PI_JokenNm, PO_ErrMsg) < 0 Then Return -1
        ElseIf SetUserJoken(PI_JokenNm, PO_ErrMsg) < 0 Then
            Return -1
        End If
        cboKey1.Text = m_Joken.Key(1)
        cboKey2.Text = m_Joken.Key(2)
        cboKey3.Text = m_Joken.Key(3)
        chkGokei1.Checked = m_Joken.GokeiOn(1)
        chkGokei2.Checked = m_Joken.GokeiOn(2)
        chkZeiKomi.Checked = m_Joken.ZeiKomi
        chkKaiPage.Checked = m_Joken.KaiPage
        ' For a built-in kind the name box is cleared, so F9 needs a new name. For a saved kind it
        ' is prefilled, so F9 overwrites that entry.
        txtJokenNm.Text = If(FK12_Joken.CheckIsDefaultJoken(PI_JokenNm, m_defaultJoken), "", PI_JokenNm)
        Return 0
    End Function

    Private Sub cboJoken_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboJoken.SelectedIndexChanged
        Dim strErrMsg As String = ""

        If m_blnLoading Then Exit Sub
        ' The return value is ignored; an error is detected only through a non-empty message.
        LoadJoken(cboJoken.Text, strErrMsg)
        If strErrMsg <> "" Then
            MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>画面の条件を m_Joken に入れる (日付の範囲が逆の時はメッセージを出して -1)</summary>
    Private Function GetJoken() As Integer
        ' Both range checks compare the trimmed texts as strings, so they follow date order only
        ' while both bounds share the same fixed-width form. If either bound is empty, the check
        ' is skipped.
        m_Joken.DenYmdFr = txtDenYmdFr.Text.Trim
        m_Joken.DenYmdTo = txtDenYmdTo.Text.Trim
        m_Joken.SimeYmdFr = txtSimeYmdFr.Text.Trim
        m_Joken.SimeYmdTo = txtSimeYmdTo.Text.Trim
        If m_Joken.DenYmdFr <> "" AndAlso m_Joken.DenYmdTo <> "" AndAlso m_Joken.DenYmdFr > m_Joken.DenYmdTo Then
            ' Focus moves to the upper bound before the message, so the user lands on the box to
            ' correct.
            Me.ActiveControl = txtDenYmdTo
            MessageBox.Show("売上日の範囲指定が不正です", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End If
        If m_Joken.SimeYmdFr <> "" AndAlso m_Joken.SimeYmdTo <> "" AndAlso m_Joken.SimeYmdFr > m_Joken.SimeYmdTo Then
            Me.ActiveControl = txtSimeYmdTo
            MessageBox.Show("請求締日の範囲指定が不正です", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End If
        ' These are copied only after both ranges pass. On a range error m_Joken already holds the
        ' new dates but still has the old keys and flags.
        m_Joken.Key(1) = cboKey1.Text
        m_Joken.Key(2) = cboKey2.Text
        m_Joken.Key(3) = cboKey3.Text
        m_Joken.GokeiOn(1) = chkGokei1.Checked
        m_Joken.GokeiOn(2) = chkGokei2.Checked
        m_Joken.ZeiKomi = chkZeiKomi.Checked
        m_Joken.KaiPage = chkKaiPage.Checked
        Return 0
    End Function
#End Region

#Region "条件保存"
    ''' <summary>条件保存 (F9)：今の条件を条件名で保存する (同じ名前は上書き)</summary>
    Protected Overrides Sub SubF9Syori()
        Dim strErrMsg As String = ""
        Dim strNm As String = txtJokenNm.Text.Trim

        Try
            ' A blank name, or one equal to a built-in kind, is rejected, and focus is sent to the
            ' name box.
            If strNm = "" OrElse FK12_Joken.CheckIsDefaultJoken(strNm, m_defaultJoken) Then
                Me.ActiveControl = txtJokenNm
                strErrMsg = "保存する条件名を入力してください（既定の帳票種類の名前は使えません）"
                Exit Try
            End If
            ' GetJoken shows its own message and leaves strErrMsg empty, so the Finally block adds
            ' nothing.
            If GetJoken() < 0 Then Exit Try
            m_Joken.JokenNm = strNm
            If SaveUserJoken(strNm, m_Joken, strErrMsg) < 0 Then Exit Try
            Call FK01_WriteOpeLog("条件保存", strNm)
            ' Refilling the combo makes the new name appear and selects it, and the LoadJoken
            ' inside puts the name back into txtJokenNm.
            If SetJokenCombo(strNm, strErrMsg) < 0 Then Exit Try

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
            ' A range error ends the run before the form is disabled or the progress form is
            ' created.
            If GetJoken() < 0 Then Exit Try

            ' The form stays disabled while data is read and printed; Finally re-enables it on
            ' every path.
            Me.Enabled = False
            m_frmSyori = New FRM_COM09_001(Me, True, "データ取得中", "印刷中")
            ' Detail reports read through GetData; both total-report kinds read through
            ' GetGokeiData.
            If m_Joken.SyukeiGokei = enmSyukei.meisai Then
                intRet = GetData(ds, strErrMsg)
            Else
                intRet = GetGokeiData(ds, strErrMsg)
                '件数を読んだ後の中止・エラーの文言は GetGokeiData の中で表示済み
                If intRet < 0 AndAlso ds.Tables.Count > 0 Then strErrMsg = ""
            End If
            If intRet < 0 Then Exit Try

            ' No tables, or a first table with no rows, both give the "no data" message.
            If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                strErrMsg = "該当するデータがありません"
                Exit Try
            End If

            m_frmSyori.ShowProgress(1, 0, ds.Tables(0).Rows.Count)
            If PrintList(ds.Tables(0), strErrMsg) < 0 Then Exit Try
            ' The log is written only after PrintList succeeds.
            Call FK01_WriteOpeLog("印刷", m_Joken.JokenNm)

        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            ' The Nothing check covers an exception thrown before or while the progress form was
            ' being created.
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
    ''' 帳票を作って印刷する。見出しは "**見出し" から右へ、明細は "**明細" から右・下へ (２行形式は見出しも１件も２行)。
    ''' 改ページの指定がある時は並べ替え１が変わる所で新しいページ (シート) にする。
    ''' </summary>
    Private Function PrintList(ByVal PI_dt As DataTable, ByRef PO_ErrMsg As String) As Integer
        ' Each inner list is one printed line of a record: one or two for detail reports, and
        ' always one for total reports.
        Dim lstLine As New List(Of List(Of CellDef))
        Dim strDocNm As String = m_Joken.JokenNm
        ' Detail reports break pages on the column behind sort key 1; total reports break on
        ' KEY1_CD.
        Dim strPageKey As String = If(m_Joken.SyukeiGokei = enmSyukei.meisai, m_Joken.ColNm_Key(1), "KEY1_CD")
        Dim intPageRow As Integer = 0

        If m_Joken.SyukeiGokei = enmSyukei.meisai Then
            lstLine.Add(m_Joken.Hyoji_1)
            If m_Joken.LineCount = 2 Then lstLine.Add(m_Joken.Hyoji_2)
        Else
            ' MakeGokeiCellDef may add KEYn_DISP columns to PI_dt, and SetCellValue reads those
            ' columns later.
            lstLine.Add(MakeGokeiCellDef(PI_dt))
        End If

        Using rpt As New AdvanceSoftware.VBReport.CellReport
            rpt.FileName = gstrXlsDirNm & "\FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"
            rpt.Report.Start(AdvanceSoftware.VBReport.ReportMode.Normal, strDocNm)
            rpt.Report.File()

            ' A row starts a new page only when all of these hold: it is not the first row,
            ' KaiPage is on, the key column is known, it is not the last row of a total report
            ' (that row is kept on the final page), and its key differs from the previous row's
            ' key. intPageRow has no upper limit, so pages split only on key changes.
            For intRow As Integer = 0 To PI_dt.Rows.Count - 1
                '改ページ (合計表の全体計は最後のページに書く)
                If intRow > 0 AndAlso m_Joken.KaiPage AndAlso strPageKey <> "" AndAlso
                   Not (m_Joken.SyukeiGokei <> enmSyukei.meisai AndAlso intRow = PI_dt.Rows.Count - 1) AndAlso
                   PI_dt.Rows(intRow)(strPageKey).ToString <> PI_dt.Rows(intRow - 1)(strPageKey).ToString Then
                    rpt.Page.End()
                    intPageRow = 0
                End If
                ' intPageRow is 0 for the first row and right after each break, so every page gets
                ' its own title and headers.
                If intPageRow = 0 Then StartPage(rpt, lstLine)

                For intLine As Integer = 0 To lstLine.Count - 1
                    For intCol As Integer = 0 To lstLine(intLine).Count - 1
                        ' The row offset from **明細 is (intPageRow + 1) * lineCount - 1 + intLine.
                        ' With one line, records land on rows 0, 1, 2 and so on. With two lines,
                        ' record 0 fills rows 1 and 2, and record 1 fills rows 3 and 4.
                        SetCellValue(rpt.Cell("**明細", intCol, (intPageRow + 1) * lstLine.Count - 1 + intLine), lstLine(intLine)(intCol), PI_dt.Rows(intRow))
                    Next
                Next
                intPageRow += 1
                m_frmSyori.CountUp(1)
                ' Cancel is checked after every record. It returns -1 without ending the report,
                ' and the Using block still disposes rpt.
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Return -1
                End If
            Next
            ' Closes the last page; every earlier page was closed at its break.
            rpt.Page.End()
            rpt.Report.End()

            ' The finished document is printed through the preview form without being shown, under
            ' a path in the user's temporary directory named after the report.
            Using frmPreview As New FRM_COM01_Preview(strDocNm, gstrMyTmpDirNm & "\" & strDocNm, "")
                frmPreview.SetDocument(rpt.GetDocument(strDocNm))
                frmPreview.PrintDirect()
            End Using
        End Using
        Return 0
    End Function

    ''' <summary>ページ (デザインシートの写し) を始め、タイトルと見出しを書く</summary>
    Private Sub StartPage(ByVal PI_rpt As AdvanceSoftware.VBReport.CellReport, ByVal PI_lstLine As List(Of List(Of CellDef)))
        ' Each page is a copy of the design sheet named in m_Joken, with the report name and
        ' today's date in yyyy/MM/dd form.
        PI_rpt.Page.Start(m_Joken.DesignSheetNm, "1")
        PI_rpt.Cell("**タイトル").Value = m_Joken.JokenNm
        PI_rpt.Cell("**作成日").Value = Format(Now, "yyyy/MM/dd") & "作成"
        For intLine As Integer = 0 To PI_lstLine.Count - 1
            For intCol As Integer = 0 To PI_lstLine(intLine).Count - 1
                ' Headers take one row per line and one column per CellDef, matching the layout of
                ' the detail cells.
                PI_rpt.Cell("**見出し", intCol, intLine).Value = PI_lstLine(intLine)(intCol).JpnNm
            Next
        Next
    End Sub

    ''' <summary>合計表の列：並べ替えの項目 (コードと名称)、数量、金額、原価、粗利、粗利率</summary>
    Private Function MakeGokeiCellDef(ByVal PI_dt As DataTable) As List(Of CellDef)
        Dim lst As New List(Of CellDef)
        Dim strCol() As String

        For intKey As Integer = 1 To 3
            ' Unused sort keys are skipped, so a total report has only as many key columns as keys
            ' chosen.
            If m_Joken.Key(intKey) = "" Then Continue For
            Dim strNm As String = "KEY" & intKey & "_DISP"
            If Not PI_dt.Columns.Contains(strNm) Then
                ' The expression column joins code and name. ISNULL turns a null into "", and TRIM
                ' drops the space when one side is empty, so a code "001" with no name shows as
                ' "001". The Contains check avoids adding the same column twice, which would
                ' throw.
                PI_dt.Columns.Add(strNm, GetType(String), "TRIM(ISNULL(KEY" & intKey & "_CD, '') + ' ' + ISNULL(KEY" & intKey & "_NM, ''))")
            End If
            lst.Add(NewCellDef(m_Joken.Key(intKey), strNm, enmCellType.LeftTxt))
        Next
        lst.Add(NewCellDef("数量", "SUR", enmCellType.Sur))
        ' The tax summary shows the tax-excluded amount and the tax. The other total report shows
        ' four amount columns.
        If m_Joken.SyukeiGokei = enmSyukei.gokei_zei Then
            strCol = {"税抜金額", "TARGET_KIN", "消費税", "TARGET_ZEI"}
        Else
            strCol = {"金額", "NORMAL_KIN", "基本料", "KIHON_KIN", "補償料", "HOSYO_KIN", "合計金額", "TARGET_KIN"}
        End If
        ' strCol holds header and field name in pairs, so stepping by 2 reads one pair per column.
        For i As Integer = 0 To strCol.Length - 1 Step 2
            lst.Add(NewCellDef(strCol(i), strCol(i + 1), enmCellType.Kin))
        Next
        lst.Add(NewCellDef("原価", "GEN_ZEIOFF", enmCellType.Kin))
        lst.Add(NewCellDef("粗利", "ARARI", enmCellType.Kin))
        lst.Add(NewCellDef("粗利率", "ARARI_RITU", enmCellType.RightTxt))
        Return lst
    End Function

    Private Function NewCellDef(ByVal PI_JpnNm As String, ByVal PI_FieldNm As String, ByVal PI_Type As enmCellType) As CellDef
        Dim cd As New CellDef
        ' Only the header, field and type are set; format stays as Initialize leaves it.
        cd.Initialize()
        cd.JpnNm = PI_JpnNm
        cd.fieldNm = PI_FieldNm
        cd.cellType = PI_Type
        Return cd
    End Function

    ''' <summary>１セルの値と書式</summary>
    Private Sub SetCellValue(ByVal PI_Cell As AdvanceSoftware.VBReport.CellObject, ByVal PI_Def As CellDef, ByVal PI_dr As DataRow)
        ' A missing field name, a column absent from the table, or a DBNull leaves the template
        ' cell untouched.
        If PI_Def.fieldNm = "" OrElse Not PI_dr.Table.Columns.Contains(PI_Def.fieldNm) OrElse IsDBNull(PI_dr(PI_Def.fieldNm)) Then Exit Sub
        ' Decimals drop trailing zeros: 12.50 becomes "12.5" and 3.00 becomes "3".
        Dim strVal As String = If(TypeOf PI_dr(PI_Def.fieldNm) Is Decimal, CDec(PI_dr(PI_Def.fieldNm)).ToString("0.##"), PI_dr(PI_Def.fieldNm).ToString.Trim)
        Select Case PI_Def.cellType
            Case enmCellType.Sur, enmCellType.Kin, enmCellType.Tnk
                ' Numeric types write the decimal value itself, not strVal, so the cell format
                ' does the rounding: with "#,##0", 1234567.8 shows as 1,234,568.
                PI_Cell.Value = CDec(PI_dr(PI_Def.fieldNm))
                PI_Cell.Attr.Format = If(PI_Def.cellType = enmCellType.Sur, gstrFmtSurSyosuDisp, "#,##0")
                PI_Cell.Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
            Case Else
                Select Case PI_Def.format
                    Case enmOutFormat.day : strVal = Com06_DayFmt(Com06_99toDD(strVal))
                    ' Only a six-character value is reformatted, from yyyyMM to yyyy/MM; any other
                    ' length is written unchanged.
                    Case enmOutFormat.ym : If strVal.Length = 6 Then strVal = strVal.Substring(0, 4) & "/" & strVal.Substring(4, 2)
                End Select
                PI_Cell.Value = strVal
                ' LeftTxt gets no alignment setting, so it keeps the template cell's alignment.
                If PI_Def.cellType = enmCellType.RightTxt Then PI_Cell.Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                If PI_Def.cellType = enmCellType.CenterTxt Then PI_Cell.Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Center
        End Select
    End Sub
#End Region

End Class
