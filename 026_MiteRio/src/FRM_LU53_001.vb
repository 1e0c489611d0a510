'------------------------------------------------------------------------------------------------------------
' FRM_LU53_001 : 売上内訳表
'
'   帳票種類 (コード順・事業所別・担当者別)、対象年月、事業所・営業担当者・得意先コードの範囲を入れ、
'   F5 で得意先・締日ごとの内訳金額と締日計・グループ計・会社計を一覧に出す。
'------------------------------------------------------------------------------------------------------------
Public Class FRM_LU53_001
    Inherits FRM_COM01_001

#Region "変数"
    ''' <summary>
    ''' These controls are built in InitCtrl, so InitCtrl must run before the constructor sets
    ''' txtKikanYm and txtJigyouCd.
    ''' </summary>
    Private rdoCode As Ctl_ColorRadio
    Private rdoJigyou As Ctl_ColorRadio
    Private rdoTanto As Ctl_ColorRadio
    Private txtKikanYm As Ctl_GcColorDate
    Private txtJigyouCd As Ctl_GcCdBox
    Private txtTanCd As Ctl_GcCdBox
    Private txtTokskCdFr As Ctl_GcCdBox
    Private txtTokskCdTo As Ctl_GcCdBox
    Private spdList As FpSpread

    '一覧の列 (AllData の列名。内訳金額の列は GetData の m_ColNm の順で後に続く)
    Private ReadOnly m_strColNm() As String = {"GROUP_CD", "GROUP_RM", "SIME_YMD", "TOKSK_CD", "TOKSK_RM"}
    ''' <summary>
    ''' There are fifteen headings: the first five match m_strColNm and the other ten are the amount
    ''' columns. ShowList writes cells by index across m_strColNm followed by m_ColNm, so m_ColNm
    ''' must not have more entries than these ten amount headings.
    ''' </summary>
    Private ReadOnly m_strColHead() As String = {"コード", "グループ", "締日", "得意先", "得意先名",
                                                 "レンタル", "基本料", "補償料", "運賃", "修理", "燃料", "販売", "その他", "Wレンタル", "一括税"}
    ''' <summary>
    ''' Index of SIME_YMD in m_strColNm. ShowList reformats only this column as a date.
    ''' </summary>
    Private Const C_COL_SIME As Integer = 2
#End Region

#Region "コンストラクタ"
    Public Sub New()
        MyBase.New()

        Dim strErrMsg As String = ""

        Try
            InitCtrl()

            '条件の初期値 (事業所は運用設定によりログイン事業所)
            m_Joken.Initialize()
            ' The default is the first day of the current month; the yyyyMM field shows only the
            ' year and month.
            txtKikanYm.Value = New Date(Today.Year, Today.Month, 1)
            txtJigyouCd.Text = m_Joken.BusinessCode
            ' A negative CdCheck means the business code could not be looked up. The message and
            ' the Abort result are then produced in Finally.
            If txtJigyouCd.CdCheck() < 0 Then strErrMsg = "事業所の読み込みに失敗しました"

        Catch ex As Exception
            Dim st As New StackTrace(0)
            ' StackTrace(0) frame 0 is this constructor, so the message ends with the class and
            ' method names.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>起動中画面として自分のウィンドウを登録する</summary>
    Private Sub FRM_LU53_001_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strErrMsg As String = ""
        ' The window handle is registered under gstrPgID. A failure only shows a message, and the
        ' form stays open.
        If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>画面の部品を作る</summary>
    Private Sub InitCtrl()
        Me.Name = "FRM_LU53_001"
        Me.Text = C_MSGBOX_TITLE
        Me.lblFrmTitle.Text = C_MSGBOX_TITLE
        Me.btnF6.Text = ""
        Me.ClientSize = New Size(1000, 640)

        ' Code order is checked at start. GetJoken maps it to ReportKind.Unspecified.
        rdoCode = New Ctl_ColorRadio With {.Name = "rdoCode", .Text = "コード順", .Size = New Size(90, 20), .Location = New Point(110, 12), .TabIndex = 0, .Checked = True}
        rdoJigyou = New Ctl_ColorRadio With {.Name = "rdoJigyou", .Text = "事業所別", .Size = New Size(90, 20), .Location = New Point(210, 12), .TabIndex = 1}
        rdoTanto = New Ctl_ColorRadio With {.Name = "rdoTanto", .Text = "担当者別", .Size = New Size(90, 20), .Location = New Point(310, 12), .TabIndex = 2}
        ' With the yyyyMM field a complete entry gives six characters of Text, which is what
        ' GetJoken tests for.
        txtKikanYm = New Ctl_GcColorDate With {.Name = "txtKikanYm", .Location = New Point(110, 42), .Size = New Size(80, 20), .TabIndex = 3, .PromptChar = " "c}
        txtKikanYm.Fields.AddRange("yyyyMM")
        txtKikanYm.DisplayFields.AddRange("yyyy/MM")
        txtKikanYm.DropDownCalendar.CalendarType = GrapeCity.Win.Editors.CalendarType.YearMonth
        ' These name labels are passed to the code boxes as orgLabelRm. The customer range boxes
        ' get Nothing and have no name label.
        Dim lblJigyouRm As Label = NewLabel("", 180, 75)
        Dim lblTanRm As Label = NewLabel("", 180, 105)
        txtJigyouCd = NewCdBox("txtJigyouCd", Ctl_GcCdBox.CdBoxMstType.Jigyou, 110, 72, 4, lblJigyouRm)
        txtTanCd = NewCdBox("txtTanCd", Ctl_GcCdBox.CdBoxMstType.Tanto, 110, 102, 5, lblTanRm)
        txtTokskCdFr = NewCdBox("txtTokskCdFr", Ctl_GcCdBox.CdBoxMstType.Toksk, 110, 132, 6, Nothing)
        txtTokskCdTo = NewCdBox("txtTokskCdTo", Ctl_GcCdBox.CdBoxMstType.Toksk, 210, 132, 7, Nothing)

        spdList = New FpSpread With {.Name = "spdList", .Location = New Point(10, 165), .Size = New Size(980, 390), .TabIndex = 8,
                                     .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
        spdList.Sheets.Add(New SheetView)
        With spdList.ActiveSheet
            .OperationMode = OperationMode.ReadOnly
            .RowCount = 0
            .ColumnCount = m_strColHead.Length
            For intCol As Integer = 0 To m_strColHead.Length - 1
                .ColumnHeader.Cells(0, intCol).Value = m_strColHead(intCol)
                ' The five text columns take widths from the inline array, which is indexed only
                ' while intCol is below m_strColNm.Length. Every amount column is 80 wide.
                .Columns(intCol).Width = If(intCol >= m_strColNm.Length, 80, {60, 90, 85, 70, 170}(intCol))
                If intCol >= m_strColNm.Length Then
                    ' The amount columns show whole numbers with separators. ShowList puts 0D here
                    ' for null values so these cells never hold empty text.
                    .Columns(intCol).CellType = New CellType.NumberCellType With {.DecimalPlaces = 0, .ShowSeparator = True}
                    .Columns(intCol).HorizontalAlignment = CellHorizontalAlignment.Right
                End If
            Next
        End With

        pnl1.Controls.AddRange(New Control() {NewLabel("帳票種類", 20, 14), rdoCode, rdoJigyou, rdoTanto,
                                              NewLabel("対象年月", 20, 45), txtKikanYm,
                                              NewLabel("事業所", 20, 75), txtJigyouCd, lblJigyouRm,
                                              NewLabel("営業担当者", 20, 105), txtTanCd, lblTanRm,
                                              NewLabel("得意先", 20, 135), txtTokskCdFr, NewLabel("～", 185, 135), txtTokskCdTo, spdList})

        btnF5.Text = "表示"
        ' F6 through F11 are disabled, leaving F5 as the display key on this screen.
        For Each idx As SyoriBtnIdxCom In New SyoriBtnIdxCom() {SyoriBtnIdxCom.F6, SyoriBtnIdxCom.F7, SyoriBtnIdxCom.F8, SyoriBtnIdxCom.F9, SyoriBtnIdxCom.F10, SyoriBtnIdxCom.F11}
            SyoriBtnChg(idx, SyoriBtnState.OutOfUse)
        Next
    End Sub

    Private Function NewLabel(ByVal PI_Text As String, ByVal PI_X As Integer, ByVal PI_Y As Integer) As Label
        Return New Label With {.Text = PI_Text, .AutoSize = True, .Location = New Point(PI_X, PI_Y)}
    End Function

    Private Function NewCdBox(ByVal PI_Nm As String, ByVal PI_Mst As Ctl_GcCdBox.CdBoxMstType, ByVal PI_X As Integer, ByVal PI_Y As Integer,
                              ByVal PI_Tab As Integer, ByVal PI_LabelRm As Label) As Ctl_GcCdBox
        Return New Ctl_GcCdBox With {.Name = PI_Nm, .orgTargetMaster = PI_Mst, .orgLabelRm = PI_LabelRm,
                                     .Location = New Point(PI_X, PI_Y), .Size = New Size(65, 20), .TabIndex = PI_Tab}
    End Function
#End Region

#Region "条件"
    ''' <summary>画面の条件を m_Joken に入れる (不正な時はメッセージを出して -1)</summary>
    Private Function GetJoken() As Integer
        Dim strMsg As String = ""

        If rdoJigyou.Checked Then
            m_Joken.SheetKind = ReportKind.ByBusiness
        ElseIf rdoTanto.Checked Then
            m_Joken.SheetKind = ReportKind.Tanto
        Else
            m_Joken.SheetKind = ReportKind.Unspecified
        End If
        m_Joken.KikanYm = txtKikanYm.Text.Trim
        m_Joken.BusinessCode = txtJigyouCd.Text.Trim
        m_Joken.TokTanCd = txtTanCd.Text.Trim
        m_Joken.TokskCdFr = txtTokskCdFr.Text.Trim
        m_Joken.TokskCdTo = txtTokskCdTo.Text.Trim

        ' A blank or partly typed month fails this check, and focus moves to the month box.
        If m_Joken.KikanYm.Length <> 6 Then
            Me.ActiveControl = txtKikanYm
            strMsg = "対象年月を入力してください"
        ElseIf m_Joken.TokskCdFr <> "" AndAlso m_Joken.TokskCdTo <> "" AndAlso m_Joken.TokskCdFr > m_Joken.TokskCdTo Then
            Me.ActiveControl = txtTokskCdTo
            strMsg = "得意先コードの範囲指定が不正です"
        End If
        If strMsg <> "" Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End If
        Return 0
    End Function
#End Region

#Region "表示"
    ''' <summary>表示 (F5)：売上内訳を読んで一覧に出す</summary>
    Protected Overrides Sub SubF5Syori()
        Dim strErrMsg As String = ""
        Dim ds As DataSet = Nothing

        Try
            ' The list is cleared first, so a run that fails validation or reading leaves an empty
            ' list.
            spdList.ActiveSheet.RowCount = 0
            ' Exit Try still runs Finally. GetJoken has already shown its own message and
            ' strErrMsg is still empty, so no second message appears.
            If GetJoken() < 0 Then Exit Try

            Me.Cursor = Cursors.WaitCursor
            ' GetData fills ds and sets strErrMsg on failure. That message is then shown in
            ' Finally.
            If GetData(ds, strErrMsg) <> RTN_OK Then Exit Try
            ' A result without an AllData table is reported as having nothing to show.
            If Not ds.Tables.Contains("AllData") Then
                strErrMsg = "出力するデータがありません"
                Exit Try
            End If
            ShowList(ds.Tables("AllData"))
            ' The operation log is written only after the list is filled, with the target month as
            ' detail.
            Call FK01_WriteOpeLog("表示", m_Joken.KikanYm)

        Catch ex As Exception
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            Me.Cursor = Cursors.Default
            ' ds can be disposed here because ShowList has already copied every value into the
            ' sheet cells.
            If ds IsNot Nothing Then ds.Dispose()
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>AllData の行を一覧に出す (区切りの空行は空欄、合計行は色を付ける)</summary>
    Private Sub ShowList(ByVal PI_dt As DataTable)
        ' This column order has to match the sheet's columns: the five fixed columns, then the
        ' amount columns.
        Dim strCol() As String = m_strColNm.Concat(m_ColNm).ToArray

        With spdList.ActiveSheet
            ' RowCount includes separator rows, so each sheet row keeps the same index as its
            ' DataTable row.
            .RowCount = PI_dt.Rows.Count
            For intRow As Integer = 0 To PI_dt.Rows.Count - 1
                Dim dr As DataRow = PI_dt.Rows(intRow)
                ' A SIME_YMD containing "_Empty" marks a separator row. It is left with blank
                ' cells and gets no total-row colour.
                If CStr(dr("SIME_YMD")).IndexOf("_Empty") >= 0 Then Continue For
                For intCol As Integer = 0 To strCol.Length - 1
                    Dim objVal As Object = dr(strCol(intCol))
                    If IsDBNull(objVal) Then
                        objVal = If(intCol >= m_strColNm.Length, CObj(0D), "")
                    ElseIf intCol = C_COL_SIME Then
                        objVal = Com06_DayFmt(Com06_99toDD(CStr(objVal)))
                    End If
                    .Cells(intRow, intCol).Value = objVal
                Next
                ' A nonzero GOKEI_ROW_FL marks a total row, such as the closing-day, group or
                ' company total, and it is shaded light yellow.
                If CInt(dr("GOKEI_ROW_FL")) <> 0 Then .Rows(intRow).BackColor = Color.LightYellow
            Next
        End With
    End Sub
#End Region

End Class
